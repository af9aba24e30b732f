''' <summary>
''' ウィンドウ位置保存イベント
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class StageEvent_HoldWindowPosition
    Implements IStageEvent

#Region "イベント実装"
    ''' <summary>イベントID</summary>
    ''' <remarks></remarks>
    Public Const Event_ID As Integer = 29
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>イベント名</summary>
    ''' <remarks></remarks>
    Public Const Event_Name As String = "画面上で固定・解除する"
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
        Dim tmpParam As New Param_HoldWindowPositionEvent(setEditMode)
        ' Each call returns a new parameter, and setEditMode decides whether its editor list is
        ' built.
        Return tmpParam
    End Function

    ''' <summary>自分のディープコピーを返す。</summary>
    ''' <remarks>パラメータークラスの代入同期イベントではディープコピーが必要</remarks>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        '自分を返す
        Return DirectCast(Me.MemberwiseClone(), StageEvent_HoldWindowPosition)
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
            ' Every index yields 1, and CategoryLength reports a single level, so this event sits
            ' only in group 1.
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' イベントのグループ分け情報LEVEL.xの総数
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    ''' <summary>リスト表示する文字列を返す関数</summary>
    ''' <param name="setParam">自身と紐づけされたパラメータークラス</param>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            'パラメータークラスを変換して取得
            Dim p As Param_HoldWindowPositionEvent = DirectCast(setParam, Param_HoldWindowPositionEvent)

            Dim HoldTag As String
            ' Only Yes produces 固定する; No or any other stored value produces 解除する. This matches
            ' Invoke, which unlocks for anything but Yes.
            If p.SetHold = EventParameter.EditEventItem.ParamYesNo.Yes Then
                HoldTag = "固定する"
            Else
                HoldTag = "解除する"
            End If

            Return "オブジェクトを画面上で" & HoldTag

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
        Dim p As Param_HoldWindowPositionEvent = DirectCast(Param, Param_HoldWindowPositionEvent)

        '対象のオブジェクトを取得(リセット動作)
        p.Reset()

        'オブジェクトがない場合はイベントを終了する。
        If p.CtrlObjects.Count = 0 Then
            ' An empty selection is logged, and the event ends with Done rather than an error
            ' code.
            p.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", p.RunEventList) : Return IStageEvent.RunInfo.Done
        End If

        '対象のオブジェクトに行う。
        For Each MyObj As MapPutObject In p.CtrlObjects
            ' Every resolved object gets the same setting. Yes sets the lock flag True and any
            ' other value sets it False; e.g. three objects selected with Yes all end up locked,
            ' and running it again leaves them locked.
            If p.SetHold = EventParameter.EditEventItem.ParamYesNo.Yes Then
                MyObj.LockWindowPositionEnable = True
            Else
                MyObj.LockWindowPositionEnable = False
            End If
        Next

        Return IStageEvent.RunInfo.Done

    End Function

#End Region

#Region "イベントパラメータークラス"
    ''' <summary>
    ''' イベントパラメータークラス
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Class Param_HoldWindowPositionEvent
        Inherits EventParameter

        '------------------------------------------
        ''オーバーライド手続き
        '------------------------------------------

        ''' <summary>
        ''' ディープコピーを返す手続き
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies lSetHold and flgEditMode by value, but the selector would be
            ' shared, so it gets its own deep copy. Reset points it to the right parent before
            ' Invoke reads CtrlObjects.
            Dim PM As Param_HoldWindowPositionEvent = DirectCast(Me.MemberwiseClone, Param_HoldWindowPositionEvent)
            PM.SetObj = Me.SetObj.DeepClone '内部参照のディープコピー
            Return PM
        End Function

        '------------------------------------------
        ''新規メンバー・手続き
        '------------------------------------------

        ''' <summary>操作する配置オブジェクトの選択権</summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        ''' <summary>
        ''' 画面上で固定するかどうか
        ''' </summary>
        ''' <remarks></remarks>
        Protected lSetHold As EventParameter.EditEventItem.ParamYesNo

        ''' <summary>
        ''' Set only in the constructor. The edit items exist only when it is True, so loading and
        ''' editing check it before indexing lEditListItem.
        ''' </summary>
        Private flgEditMode As Boolean

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal setEditMode As Boolean)
            'メンバーの初期化
            flgEditMode = setEditMode
            If setEditMode = True Then
                MakeEditListItem()

                ' Item 0 is handed lSetHold's value at this moment and cannot follow the field
                ' later. ChangeEditValue copies edits back at index 0, InputLoadStr pushes loaded
                ' values in, and item 1 is the selector.
                lEditListItem.Add(New EditEventItem("画面上で固定する", Me.lSetHold, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("操作対象オブジェクト", Me.SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
            End If
            Me.lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' リセット動作
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset()
            ' Invoke calls this first. A selector replaced by ChangeEditValue or DeepClone is
            ' pointed back to this instance before CtrlObjects resolves it.
            Me.SetObj.ParentParameter = Me
        End Sub

        '------------------------------------------

        ''' <summary>
        ''' データを保存するためのアウトプット
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ' The enum is written as its numeric text on the first line, followed by the
            ' selector's text, which InputLoadStr reads as the rest.
            ret &= Me.lSetHold & vbNewLine
            ret &= Me.SetObj.OutputSaveStr

            Return ret
        End Function

        ''' <summary>
        ''' データをロードするためのインプット関数
        ''' </summary>
        ''' <param name="Str"></param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)

            '文字列を区切るリーダーに変換
            Dim SR As System.IO.StringReader = New System.IO.StringReader(Str)
            ' The first line is turned into the enum by implicit conversion. Text that is not a
            ' number throws, the catch swallows it, and the selector and edit items keep their
            ' previous state.
            Try
                'データの設定
                Me.lSetHold = SR.ReadLine
                Me.SetObj.InputLoadStr(SR.ReadToEnd, 0)
                If Me.flgEditMode = True Then
                    ' Edit item 0 stores the flag as an Integer, matching the CInt read in
                    ' ChangeEditValue.
                    Me.lEditListItem(0).setValue = CInt(Me.lSetHold)
                    Me.lEditListItem(1).setValue = Me.SetObj
                End If

            Catch ex As Exception
                '読み込みに失敗
            End Try
        End Sub

        '--------------------------------------
        'パラメーター編集処理

        ''' <summary>変更された値を受け取る用</summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ' Defaults to Err, so outside edit mode nothing changes. Index 0 converts the edited
            ' value with CInt into the flag, index 1 replaces the selector, other indices return
            ' OK without a change, and any conversion failure returns Err.
            ChangeEditValue = AcceptInfo.Err

            If Me.flgEditMode = True Then
                Try

                    '要素の数だけ定義する
                    Select Case Index
                        Case 0 : Me.lSetHold = CInt(Me.lEditListItem(Index).setValue)
                        Case 1 : Me.SetObj = DirectCast(Me.lEditListItem(Index).setValue, StageEventParam_WhoObject)
                    End Select

                    ChangeEditValue = AcceptInfo.OK
                Catch ex As Exception
                    ChangeEditValue = AcceptInfo.Err
                End Try
            End If

        End Function

        '--------------------------------------
        ''プロパティ

        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                ' Resolved afresh on each read. Invoke reads it twice, once for the count check
                ' and once for the loop.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

        ''' <summary>
        ''' Read by both ShowListString and Invoke, so the list text and the run result follow the
        ''' same value.
        ''' </summary>
        Public ReadOnly Property SetHold() As EventParameter.EditEventItem.ParamYesNo
            Get
                Return Me.lSetHold
            End Get
        End Property

    End Class

#End Region

End Class
