''' <summary>
''' 集団移動解除イベント
''' </summary>
''' <remarks></remarks>
Public Class StageEvent_GroupListClear : Implements IStageEvent

#Region "イベント実装"
    ''' <summary>イベントID</summary>
    ''' <remarks></remarks>
    Public Const Event_ID As Integer = 69
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>イベント名</summary>
    ''' <remarks></remarks>
    Public Const Event_Name As String = "集団移動をすべて解除する"
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    ''' イベントパラメータークラスを作成して返す。
    ''' </summary>
    ''' <param name="setEditMode">編集モードかのフラグ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        '作る
        Dim tmpParam As New Param_GroupListClear(setEditMode)
        ' Each call returns a new parameter, so the event class keeps no per-use state.
        Return tmpParam
    End Function

    ''' <summary>自分のディープコピーを返す。</summary>
    ''' <remarks>パラメータークラスの代入同期イベントではディープコピーが必要</remarks>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        '自分を返す
        Return Me
    End Function

    '----------------------------------------------------------------------------------------------------
    '処理カテゴリ・処理位置初期設定

    ''' <summary>
    ''' イベントの種類
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>  
    ''' イベントのグループ分け情報LEVEL.1
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Level 0 gives 1 and level 1 gives 9; any index outside the 0..1 range that
            ' CategoryLength reports gives 0.
            Select Case index
                Case 0 : Return 1
                Case 1 : Return 9
                Case Else : Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' イベントのグループ分け情報LEVEL.xの総数
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    ''' <summary>リスト表示する文字列を返す関数</summary>
    ''' <param name="setParam">自身と紐づけされたパラメータークラス</param>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            'パラメータークラスを変換して取得
            Dim p As Param_GroupListClear = DirectCast(setParam, Param_GroupListClear)
            ' The text names the first placed object the selector resolves, using its object
            ' information's name; e.g. a parent named Box gives 親：Box, and when nothing resolves,
            ' なし is shown.
            Dim obj As MapPutObject = p.CtrlMainObject
            If obj Is Nothing Then Return "集団移動を解除する（親：なし）"
            Return "集団移動を解除する（親：" & obj.ObjectInformation.Name & "）"
        End Get
    End Property

    ''' <summary>
    ''' リストに表示する際に設定する色
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ''' <summary>
    ''' イベントのRunモード
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' イベントを実行
    ''' </summary>
    ''' <param name="Param"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke

        '変換
        Dim p As Param_GroupListClear = DirectCast(Param, Param_GroupListClear)

        '対象のオブジェクトを取得(リセット動作)
        p.Reset()

        'オブジェクトがない場合は終了
        If p.CtrlMainObject Is Nothing = True Then
            ' With no parent object the event only logs a message and ends with Done, not an error
            ' code.
            p.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", p.RunEventList) : Return IStageEvent.RunInfo.Done
        End If

        'グループのオブジェクトをすべて削除
        p.CtrlMainObject.GroupPutObjs.Clear()

        ' Clearing the parent's group list is the whole effect, and the former members are not
        ' otherwise touched here. Only the first selected object is affected, and Done is returned
        ' even when the list was already empty.
        Return IStageEvent.RunInfo.Done

    End Function
#End Region

#Region "イベントパラメータークラス"
    ''' <summary>
    ''' イベントパラメータークラス
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class Param_GroupListClear : Inherits EventParameter

        '------------------------------------------
        ''オーバライド関数
        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone would share the selector with the original, so it is replaced by a
            ' deep copy. Its parent is not set here; Reset points it to the right instance before
            ' Invoke uses it.
            Dim PM As Param_GroupListClear = DirectCast(Me.MemberwiseClone(), Param_GroupListClear)

            '親配置オブジェクトが配置オブジェクトの配列条件ならば、それ以外（代入されると規定される）
            PM.SetMainObj = Me.SetMainObj.DeepClone

            '終了
            Return PM
        End Function

        '------------------------------------------
        ''新規メンバー
        Protected Friend SetMainObj As New StageEventParam_WhoObject(Me)
        ''' <summary>
        ''' Set once by the constructor. Edit items exist only when it is True, so InputLoadStr and
        ''' ChangeEditValue check it before indexing lEditListItem.
        ''' </summary>
        Private flgEditMode As Boolean

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            ' In edit mode item 0 is the parent selector, the only index ChangeEditValue handles,
            ' and its data filter is limited to the StageData_PutObj type name.
            If Me.flgEditMode = True Then

                '共通のアイテム
                MakeEditListItem()

                '親配置オブジェクトへの参照を設定する。
                lEditListItem.Add(New EditEventItem("親配置オブジェクト（グループ内のオブジェクトの動きを先導する）", Me.SetMainObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                '配置オブジェクトに絞り込み
                Me.lEditListItem(0).DataSelectFilter = GetType(StageData_PutObj).FullName

            End If

            Me.lCloneNecessary = False '参照が無い場合はディープコピー不要にする
        End Sub

        ''' <summary>
        ''' リセット動作
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset()
            ' Invoke calls this before reading CtrlMainObject. A selector assigned by
            ' ChangeEditValue or produced by DeepClone is pointed back to this instance here.
            Me.SetMainObj.ParentParameter = Me
        End Sub

        '------------------------------------------

        ''' <summary>
        ''' データを保存するためのアウトプット
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            ' The saved form is just the selector's text, so InputLoadStr hands the entire string
            ' back to it.
            Dim ret As String = ""
            ret &= SetMainObj.OutputSaveStr

            Return ret
        End Function

        ''' <summary>
        ''' データをロードするためのインプット関数
        ''' </summary>
        ''' <param name="Str"></param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As System.IO.StringReader = New System.IO.StringReader(Str)
            ' Any exception is swallowed, and the edit item is then not refreshed.
            Try
                '変数比較では、更新の有無に関わらず
                ' 操作する数値を設定する。（更新している場合もあるし、変数収得の場合もある）
                Dim buf As String = SR.ReadToEnd
                Me.SetMainObj.InputLoadStr(buf, 0)

                '再設定
                If Me.flgEditMode = True Then
                    ' Refreshes edit item 0 so the editor shows the loaded selector.
                    Me.lEditListItem(0).setValue = Me.SetMainObj
                End If

            Catch ex As Exception
                '読み込み失敗
            End Try
        End Sub

        ''' <summary>
        ''' パラメータークラスで設定した編集項目の値が変更された時に呼ばれる関数
        ''' </summary>
        ''' <param name="Index">変更された項目のIndex</param>
        ''' <remarks></remarks>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ' Defaults to Err, so outside edit mode the result is Err. Index 0 takes the selector
            ' from the edit item, any other index returns OK without a change, and a failed cast
            ' returns Err.
            ChangeEditValue = AcceptInfo.Err

            If Me.flgEditMode = True Then
                Try
                    '要素の数だけ定義する
                    Select Case Index

                        '親元となる配置オブジェクト
                        Case 0 : Me.SetMainObj = DirectCast(Me.lEditListItem(Index).setValue, StageEventParam_WhoObject)

                    End Select

                    ChangeEditValue = AcceptInfo.OK
                Catch ex As Exception
                    ChangeEditValue = AcceptInfo.Err
                End Try
            End If

        End Function

        '------------------------------------------
        ''プロパティ

        ''' <summary>制御する配置オブジェクト</summary>
        Public ReadOnly Property CtrlMainObject() As MapPutObject
            Get
                ' Takes element 0 of the list the selector resolves on each read, so only the
                ' first selected object acts as the parent. ShowListString and each of Invoke's
                ' reads trigger their own lookup.
                Return Me.SetMainObj.UsePutObjects(Me)(0)

            End Get
        End Property

    End Class

#End Region

End Class
