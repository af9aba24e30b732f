''' <summary>
''' Counts the animations of an object picked through an object-info selector and writes that count
''' into a chosen database item. The outer class gives the event its fixed ID, name, list text and
''' category codes, and creates the nested parameter. That parameter holds the target data item and
''' the object selector. Invoke calls Reset before resolving the data item, then reads the object
''' through CtrlObj. The parameter saves the selector on the first line and the data item after it.
''' In edit mode it mirrors both into edit items 0 and 1.
''' </summary>
<Serializable()>
Public Class StageEvent_GetObjAnimationCountFromObjInfo
    Implements IStageEvent

#Region "イベント実装"
    ''' <summary>イベントID</summary>
    ''' <remarks></remarks>
    Public Const Event_ID As Integer = 87
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>イベント名</summary>
    ''' <remarks></remarks>
    Public Const Event_Name As String = "アニメーションの総数を(オブジェクトから)取得する"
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
        Dim tmpParam As New Param_GetCount(setEditMode)
        ' Each call returns a new parameter, and the edit flag decides whether its editor list is
        ' built.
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
            ' Level 0 gives 1 and level 1 gives 8, as the inline note marks; indices outside 0..1,
            ' the range CategoryLength reports, give 0.
            Select Case index
                Case 0 : Return 1
                Case 1 : Return 8 '(データ取得系)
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
            ' Fixed text; setParam is not read, so the list entry does not name the chosen object.
            Return "アニメーションの総数を（オブジェクトから）取得する"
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
        Dim p As Param_GetCount = DirectCast(Param, Param_GetCount)

        '対象のオブジェクトを取得(リセット動作)
        p.Reset()

        'オブジェクトがない場合は終了
        If p.CtrlObj Is Nothing = True Then
            ' A missing object is only logged, and the event ends with Done, not an error code.
            p.RunProject.SetDebugMsg("オブジェクトが見つからないか、存在しません。", p.RunEventList) : Return IStageEvent.RunInfo.Done
        End If
        ' Counts the animations held directly by the resolved object; e.g. an object with 6
        ' animations writes 6.
        Dim varAnimationTotal As Integer = p.CtrlObj.Animations.Count

        'データがない場合
        If p.setDataItem Is Nothing = True Then
            ' A missing target item returns the error code. It is checked only after the object,
            ' so when both are missing Done is returned first.
            Return IStageEvent.RunInfo.Err_ProgramError
        Else
            'データある場合
            If p.setDataItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
                ' An Int item receives the count as it is and a Dbl item the widened value; any
                ' other type is left untouched while the event still returns Done.
                DirectCast(p.setDataItem.Value, StageData_Int).Value = varAnimationTotal
            ElseIf p.setDataItem.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                DirectCast(p.setDataItem.Value, StageData_Double).Value = varAnimationTotal
            End If
        End If

        Return IStageEvent.RunInfo.Done

    End Function
#End Region

#Region "イベントパラメータークラス"
    ''' <summary>
    ''' イベントパラメータークラス
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Class Param_GetCount
        Inherits EventParameter

        ''メンバーの初期化動作
        ''' <summary>代入するデータアイテムの参照値</summary>
        Friend lRefDataItem As New StageEventParam_DataBase(Me)
        ''' <summary>参照するオブジェクト。</summary>
        Protected lObjInfo As New Param_ObjectInfo

#Region "実装手続き"

        'ハンドル参照がある場合は、ディープコピーが必要
        Public Overrides Function DeepClone() As EventParameter
            'クローンを作り、作成した自身のハンドル保持メンバーは、ハンドルをクローンに変更する
            Dim MySelf As Param_GetCount = DirectCast(Me.MemberwiseClone, Param_GetCount)
            ' MemberwiseClone left the clone sharing this data-item parameter, so a deep copy is
            ' assigned and re-parented; the clone then resolves its data item against itself.
            MySelf.lRefDataItem = DirectCast(Me.lRefDataItem.DeepClone, StageEventParam_DataBase)
            MySelf.lRefDataItem.ParentEventParameter = MySelf

            '終了
            Return MySelf
        End Function

#End Region

        '------------------------------------------
        ''オーバーライド手続き
        '------------------------------------------

        '手続き・条件

        '------------------------------------------

        ''' <summary>
        ''' イベント開始時の動作
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnIntoEvent()
            'オブジェクトの動作を初期化する。
            Me.lRefDataItem.Reset()
        End Sub

        '------------------------------------------
        ''新規メンバー・手続き
        '------------------------------------------

        '------------------------------------------

        Private flgEditMode As Boolean

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal setEditMode As Boolean)
            'メンバーの初期化
            flgEditMode = setEditMode
            ' Edit items are only built in edit mode. Their order fixes the indices that
            ' ChangeEditValue and InputLoadStr rely on: 0 is the data item and 1 is the object
            ' selector.
            If setEditMode = True Then
                MakeEditListItem()

                '毎回選択を行うデータアイテム
                lEditListItem.Add(New EditEventItem("代入するデータアイテム", Me.lRefDataItem, EditEventItem.ParamEditMode.DataBase, -1))

                '確認するオブジェクト
                lEditListItem.Add(New EditEventItem("確認対象オブジェクト", Me.lObjInfo, EditEventItem.ParamEditMode.SelectObj, -1))

                '参照にフィルター
                lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_VALUE

            End If
            Me.lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' リセット動作
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset()
            ' Called by Invoke before setDataItem is read, so the data-item parameter is reset and
            ' points back to this instance even when ChangeEditValue has replaced it with the edit
            ' item's value.
            Me.lRefDataItem.Reset()
            Me.lRefDataItem.ParentEventParameter = Me
        End Sub

        '------------------------------------------

        ''' <summary>
        ''' データを保存するためのアウトプット
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ' The first line is the selector's text and the remainder is the data item's.
            ' InputLoadStr reads one line and then the rest, so the selector's text must fit on a
            ' single line.
            ret &= Me.lObjInfo.OutputSaveStr & vbNewLine
            ret &= Me.lRefDataItem.OutputSaveStr

            Return ret
        End Function

        ''' <summary>
        ''' データをロードするためのインプット関数
        ''' </summary>
        ''' <param name="Str"></param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As System.IO.StringReader = New System.IO.StringReader(Str)

            ' Any exception is swallowed. Members loaded before it keep the new values, later ones
            ' keep their old values, and the edit items are not refreshed.
            Try
                ' Exactly one line goes to the selector and everything after it goes to the data
                ' item, mirroring OutputSaveStr.
                Me.lObjInfo.InputLoadStr(SR.ReadLine) '1行

                Dim Buf As String = SR.ReadToEnd
                Me.lRefDataItem.InputLoadStr(Buf, 0)

                '変数比較では、更新の有無に関わらず
                ' 操作する数値を設定する。（更新している場合もあるし、変数収得の場合もある）

                '再設定
                If Me.flgEditMode = True Then
                    ' In edit mode the editor items are pointed at the loaded members so they show
                    ' the loaded state.
                    Me.lEditListItem(0).setValue = Me.lRefDataItem
                    Me.lEditListItem(1).setValue = Me.lObjInfo
                End If

            Catch ex As Exception
                '読み込み失敗
            End Try
        End Sub

        '--------------------------------------
        'パラメーター編集処理

        '関数　
        'なし

        ''' <summary>変更された値を受け取る用</summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ' Err is the default, so outside edit mode nothing changes and Err is returned. Index
            ' 0 or 1 replaces the data item or the selector, other indices return OK without a
            ' change, and a failed cast returns Err.
            ChangeEditValue = AcceptInfo.Err

            If Me.flgEditMode = True Then
                Try

                    '要素の数だけ定義する
                    Select Case Index
                        Case 0 : Me.lRefDataItem = DirectCast(Me.lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 1 : Me.lObjInfo = DirectCast(Me.lEditListItem(Index).setValue, Param_ObjectInfo)
                    End Select

                    ChangeEditValue = AcceptInfo.OK
                Catch ex As Exception
                    ChangeEditValue = AcceptInfo.Err
                End Try
            End If

        End Function

        '--------------------------------------
        ''プロパティ

        ''' <summary>操作する数値</summary>
        Public ReadOnly Property setDataItem() As StageDatabaseItem
            Get
                ' Resolved on each read; Nothing makes Invoke return the program-error code.
                Return Me.lRefDataItem.ReferenceDataItem
            End Get
        End Property

        ''' <summary>操作するオブジェクト</summary>
        Public ReadOnly Property CtrlObj() As MapObjects
            Get
                ' Asks the selector for the object each time it is read, passing this parameter
                ' for the lookup; Invoke reads it twice, so two lookups happen.
                Return Me.lObjInfo.GetObject(Me)
            End Get
        End Property

    End Class

#End Region

End Class
