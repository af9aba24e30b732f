Imports RunEng.ProgList
Partial Public Class EditEvent
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.INotifyPropertyChanged

    Dim lEditOutsideEventList As Boolean = False
    Dim InitializingNew As Boolean = True
    ''' <summary>
    ''' A comment viewer created with the control and disposed in EditEvent_Disposed.
    ''' </summary>
    Dim frmShowComment As New frmShowText("", "コメント", True, False)
    ''' <summary>
    ''' Backs EventBlockModeEn. When True, the start-condition settings button is hidden.
    ''' </summary>
    Dim flgEventBlockMode As Boolean = False
    ''' <summary>
    ''' Undo/redo history for the event on display. SetEventList reinitializes it, so switching
    ''' events discards earlier steps.
    ''' </summary>
    Friend WithEvents EventEditHistory As New ManageUndoRedo()
    ''' <summary>
    ''' A new CopyEvent is made for each paste from another event. WithEvents routes its
    ''' MadeDataItem and MadeChildDataBase events to status messages.
    ''' </summary>
    Dim WithEvents copyProc As CopyEventTools.CopyEvent
    ''' <summary>
    ''' Deep clones of the commands last copied. They stay across event switches so they can be
    ''' pasted into another event.
    ''' </summary>
    Dim CopyEventBuffer As New RunEng.CounterList(Of RunEng.EventList.EventListItem)
#Region "分割長の処理系"

    ''' <summary>
    ''' -1 means no distance is waiting to be applied. Values set before Load are kept here and
    ''' applied in EditEvent_Load.
    ''' </summary>
    Dim bufSplitDist_Main As Integer = -1
    ''' <summary>
    ''' Same buffering as bufSplitDist_Main, for SplitContainer1 (SplitDistance_RightPain) and
    ''' SplitContainer2 (SplitDistance_Param).
    ''' </summary>
    Dim bufSplitDist_Right As Integer = -1
    Dim bufSplitDist_Param As Integer = -1
    ''' <summary>
    ''' Set in EditEvent_Load. Until then every SplitDistance setter only buffers its value.
    ''' </summary>
    Dim isLoaded As Boolean = False

    ''' <summary>
    ''' 上下に画面を分割している部分の境界線のYの場所
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>隠す設定時は現在の境界線の場所を控えておき、復帰時に、控えておいた場所に境界線を戻します。</remarks>
    Public Property SplitDistance_Main As Integer
        Get
            ' Before Load this returns the buffered value, which is -1 if nothing has been set
            ' yet.
            If isLoaded Then
                Return Me.spcObjectEvent.SplitterDistance
            Else
                Return bufSplitDist_Main
            End If
        End Get
        Set(value As Integer)
            If isLoaded Then
                ' Only a Successful check moves the splitter. Any other result leaves the splitter
                ' and the buffer unchanged and raises no PropertyChanged.
                Select Case ChkSplitContainer.CheckIsSplitChangePossibility(Me.spcObjectEvent, value)
                    Case ChkSplitContainer.CheckResult.Successful
                        Me.spcObjectEvent.SplitterDistance = value
                        ' Cleared so a value that has already been applied does not count as
                        ' pending.
                        bufSplitDist_Main = -1
                        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance_Main"))
                End Select
            Else
                ' Before Load only the last value set is kept. The splitter is not touched until
                ' Load runs.
                bufSplitDist_Main = value
            End If
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Set when parameter editing starts from the keyboard, so that accepting with Enter returns
    ''' focus to EventFlow.
    ''' </summary>
    Dim flgFocusAfterAcceptParam As Boolean = False
    ''' <summary>
    ''' True while lstEventParameter_ChangeEdit refreshes EventFlow, so the SelectedIndexChanged
    ''' this triggers does not reload the parameter display.
    ''' </summary>
    Dim flgProcessChange As Boolean = False
    ''' <summary>
    ''' True while txtFindBox has text and the tree shows search results instead of categories.
    ''' </summary>
    Dim SearchMode As Boolean = False

    Public Sub New()
        ' Stays True only while the constructor runs; it is set to False once the component is
        ' built.
        InitializingNew = True
        InitializeComponent()
        ' The parts tree lists the commands registered in RunEng.EventEngine.EventDB.
        treEventParts.ShowParts = RunEng.EventEngine.EventDB
        ' The control starts disabled and is only enabled outside this constructor.
        Me.Enabled = False
        pnlStartInfo.Visible = True
        InitializingNew = False
        btnAddrGet.Visible = False
    End Sub

    Private Sub EditEvent_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Set before the buffered values are applied, because the setters only buffer again while
        ' this flag is False.
        isLoaded = True
        ' The right pane is applied first, then Main, then Param. Each value goes through its
        ' setter, so it must still pass CheckIsSplitChangePossibility.
        If bufSplitDist_Right > 0 Then
            SplitDistance_RightPain = bufSplitDist_Right
        End If
        ' Only positive values are applied, so 0 or the -1 default leaves the splitter where the
        ' designer put it.
        If bufSplitDist_Main > 0 Then
            SplitDistance_Main = bufSplitDist_Main
        End If
        If bufSplitDist_Param > 0 Then
            SplitDistance_Param = bufSplitDist_Param
        End If
    End Sub

#Region "編集対象"
    ''' <summary>
    ''' Backs ShowStartInformation. It starts True to match pnlStartInfo being visible after the
    ''' constructor.
    ''' </summary>
    Dim lShowStartInfo As Boolean = True

    Public Property EditProject As RunEng.Projects
        Get
            Return lEditProject
        End Get
        Set(value As RunEng.Projects)
            ' The child controls receive the project, even Nothing, before the early exit. Only
            ' the block list and the command tree need a real project.
            lEditProject = value
            EventFlow.EditProject = value
            lstEventParameter.EditProject = value
            EditLocalDB.EditProject = value
            If value Is Nothing Then Exit Property
            lstEventBlocks.ReferenceBlocks = value.EventBlocks
            ' コマンドはプロジェクトを開いたときに登録されるので、ここでツリーを作り直す
            treEventParts.UpdateList()
        End Set
    End Property

    Public Property EditObject As RunEng.MapObjects
        Get
            Return lEditObject
        End Get
        Set(value As RunEng.MapObjects)
            lEditObject = value
            EditLocalDB.EditObject = value
            ' 表示中のパラメータを新しいオブジェクトで読み直す
            ShowParam()
        End Set
    End Property

    Public Property EditMap As RunEng.Maps
        Get
            Return lEditMap
        End Get
        Set(value As RunEng.Maps)
            lEditMap = value
            lstEventParameter.EditMap = value
        End Set
    End Property

    ''' <summary>開始条件を持たないイベント（イベントブロックなど）を直接編集します。</summary>
    Public Property EditEventList As RunEng.EventList
        Get
            Return lEditEventList
        End Get
        Set(value As RunEng.EventList)
            SetEventList(value)
        End Set
    End Property

    ''' <summary>オブジェクトのイベント開始条件一覧。選択された開始条件のイベントを編集します。</summary>
    Public Property EditEventStarts As RunEng.EventStartList
        Get
            Return lStartInfo
        End Get
        Set(value As RunEng.EventStartList)
            ' ID of the start condition shown before the switch, or -1 when none was selected.
            Dim beforeID As Integer = -1
            If cmbEventStart.SelectedStartItem IsNot Nothing Then beforeID = cmbEventStart.SelectedStartItem.ID
            lStartInfo = value
            cmbEventStart.ShowEventStartList = value
            ' A Nothing list empties the combo box and disables editing through
            ' SetEventList(Nothing).
            If value Is Nothing Then
                cmbEventStart.Items.Clear()
                SetEventList(Nothing)
            ElseIf value(beforeID) IsNot Nothing Then
                ' 別のオブジェクトでも同じ開始条件を開いたままにする
                cmbEventStart.SelectedStartItem = value(beforeID)
            ElseIf cmbEventStart.Items.Count > 0 Then
                ' With an empty new list, no start condition is selected here.
                cmbEventStart.SelectedIndex = 0
            End If
        End Set
    End Property

    Public Property AutoRender As Boolean
        Get
            ' AutoRender is the timer's Enabled flag. While it is on, tmrDrawManage_Tick redraws
            ' EventFlow on every tick.
            Return tmrDrawManage.Enabled
        End Get
        Set(value As Boolean)
            tmrDrawManage.Enabled = value
        End Set
    End Property

    Public Property ShowStartInformation As Boolean
        Get
            Return lShowStartInfo
        End Get
        Set(value As Boolean)
            lShowStartInfo = value
            pnlStartInfo.Visible = value
            pnlJumpEvents.Visible = value
        End Set
    End Property

    ''' <summary>イベントブロック編集時は開始条件の多重起動設定がありません。</summary>
    Public Property EventBlockModeEn As Boolean
        Get
            Return flgEventBlockMode
        End Get
        Set(value As Boolean)
            flgEventBlockMode = value
            tolSetEventStart.Visible = Not value
        End Set
    End Property

    Private Sub SetEventList(ByVal value As RunEng.EventList)
        ' Every child that edits the event is pointed at the same list. A Nothing list disables
        ' the whole control, its parts tab and the local database.
        lEditEventList = value
        ' 履歴は表示中のイベント単位
        EventEditHistory.Initialize()
        Me.Enabled = value IsNot Nothing
        tabEventParts.Enabled = value IsNot Nothing
        EditLocalDB.Enabled = value IsNot Nothing
        EditLocalDB.EditEventList = value
        ' Datas is read only when the list exists, so a Nothing list also clears the database
        ' root.
        EditLocalDB.EditRootBase = If(value Is Nothing, Nothing, value.Datas)
        lstEventParameter.EditEventList = value
        ' Parameter rows from the previous event are cleared. ShowParam fills them again once a
        ' row is selected.
        lstEventParameter.ClearList()
        EventFlow.EditEventList = value
    End Sub
#End Region

#Region "分割長"
    Public Property SplitDistance_RightPain As Integer
        Get
            ' Same before-Load buffering as SplitDistance_Main, carried out by SetSplit.
            Return If(isLoaded, SplitContainer1.SplitterDistance, bufSplitDist_Right)
        End Get
        Set(value As Integer)
            SetSplit(SplitContainer1, bufSplitDist_Right, value, "SplitDistance_RightPain")
        End Set
    End Property

    Public Property SplitDistance_Param As Integer
        Get
            Return If(isLoaded, SplitContainer2.SplitterDistance, bufSplitDist_Param)
        End Get
        Set(value As Integer)
            SetSplit(SplitContainer2, bufSplitDist_Param, value, "SplitDistance_Param")
        End Set
    End Property

    Public Property SplitDistance_DataBase As Integer
        Get
            ' Delegated to EditLocalDB; nothing is buffered in this control for the database
            ' splitters.
            Return EditLocalDB.SplitDistance_Main
        End Get
        Set(value As Integer)
            EditLocalDB.SplitDistance_Main = value
        End Set
    End Property

    Public Property SplitDistance_DataBaseComment As Integer
        Get
            Return EditLocalDB.SplitDistance_Comment
        End Get
        Set(value As Integer)
            EditLocalDB.SplitDistance_Comment = value
        End Set
    End Property

    ''' <summary>SplitDistance_Main と同じく、Load 前の値は控えておき Load で反映します。</summary>
    Private Sub SetSplit(ByVal sc As SplitContainer, ByRef buf As Integer, ByVal value As Integer, ByVal name As String)
        ' buf is passed ByRef so the caller's field is written: the pending value before Load, and
        ' -1 once the value is applied.
        If Not isLoaded Then
            buf = value
        ElseIf ChkSplitContainer.CheckIsSplitChangePossibility(sc, value) = ChkSplitContainer.CheckResult.Successful Then
            sc.SplitterDistance = value
            buf = -1
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
        End If
    End Sub

    Private Sub Split_SplitterMoved(sender As Object, e As EventArgs) Handles spcObjectEvent.SplitterMoved, SplitContainer1.SplitterMoved, SplitContainer2.SplitterMoved
        ' Any sender other than the two named containers is spcObjectEvent, so Main is the
        ' default. Listeners thus see splitter drags as well as setter changes.
        Dim name As String = "SplitDistance_Main"
        If sender Is SplitContainer1 Then name = "SplitDistance_RightPain"
        If sender Is SplitContainer2 Then name = "SplitDistance_Param"
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub
#End Region

#Region "公開メソッド"
    Public Sub UpdateEventList()
        ' 選択行は保たれ、SelectedIndexChanged でパラメータも読み直される
        EventFlow.UpdateList()
        ' The local database list is refreshed only when an event is loaded.
        If lEditEventList IsNot Nothing Then EditLocalDB.UpdateList()
    End Sub

    Public Sub UpdateEventBlockList()
        If lstEventBlocks.ReferenceBlocks IsNot Nothing Then lstEventBlocks.UpdateList()
    End Sub

    ''' <summary>オブジェクト obj の開始条件 eventId のイベントを表示します。</summary>
    Public Sub JumpEvent(ByVal eventId As Integer, ByVal obj As RunEng.MapObjects)
        ' RaiseEvent runs the host's handlers before it returns, so the lookup below sees
        ' lStartInfo as those handlers left it.
        If obj IsNot lEditObject Then RaiseEvent ObjectChangeRequest(Me, New ObjectChangeRequestEventArgs(obj))
        ' An unknown ID or a missing start list leaves the current selection unchanged.
        If lStartInfo IsNot Nothing AndAlso lStartInfo(eventId) IsNot Nothing Then cmbEventStart.SelectedStartItem = lStartInfo(eventId)
    End Sub

    Public Sub FindEventDataBaseItem(ByVal item As RunEng.StageDatabaseItem)
        EditLocalDB.treDataBaseView.FindDataItem(item)
    End Sub

    Public Sub TabChange_DataBase()
        tbcEdit.SelectedTab = tbpEditEventDataBase
    End Sub

    Public Sub SetKeyDn(ByVal key As Keys, ByVal ctrl As Boolean, ByVal shift As Boolean)
        ' While the database tab is shown, every key goes to EditLocalDB and nothing reaches
        ' EventFlow or the parameter list.
        If tbcEdit.SelectedTab Is tbpEditEventDataBase Then
            EditLocalDB.SetKey(key, False, ctrl)
            Exit Sub
        End If
        ' Command shortcuts apply only while EventFlow has focus.
        If EventFlow.Focused Then
            Select Case key
                Case EditInformation.Key_Del.KeyInfo
                    DeleteCommand()
                Case EditInformation.Key_Help.KeyInfo
                    ShowCommandHelp()
                Case EditInformation.Key_Refresh.KeyInfo
                    UpdateEventList()
            End Select
            If ctrl Then
                Select Case key
                    Case EditInformation.KeyC_Copy.KeyInfo
                        CopyCommand()
                    ' Cut and redo are fixed to Ctrl+X and Ctrl+Y, unlike the other shortcuts,
                    ' which are read from EditInformation.
                    Case Keys.X
                        CutCommand()
                    Case EditInformation.KeyC_Paste.KeyInfo
                        PasteCommand()
                    Case EditInformation.KeyC_Undo.KeyInfo
                        UndoEdit()
                    Case Keys.Y
                        RedoEdit()
                    Case EditInformation.KeyC_Event_CommentOut.KeyInfo
                        ' Disabling and enabling go through DoEdit so they can be undone.
                        DoEdit("イベントの無効化", AddressOf EventFlow.SelectedEventDisable)
                    Case EditInformation.KeyC_Event_CommentDel.KeyInfo
                        DoEdit("イベントの有効化", AddressOf EventFlow.SelectedEventEnable)
                End Select
            End If
        End If
        ' Runs for every key outside the database tab, whether or not EventFlow has focus, so
        ' EventFlow and the parameter list also see keys that triggered a shortcut.
        EventFlow.setKeyDown(New KeyEventArgs(key))
        lstEventParameter.SetKey(key, shift)
    End Sub

    Public Sub SetKeyUp(ByVal key As Keys, ByVal ctrl As Boolean)
        EventFlow.setKeyUp(New KeyEventArgs(key))
    End Sub

    Private Sub EditEvent_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        SetKeyDn(e.KeyCode, e.Control, e.Shift)
    End Sub

    Private Sub EditEvent_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        SetKeyUp(e.KeyCode, e.Control)
    End Sub
#End Region

#Region "履歴（元に戻す・やり直し）"
    ''' <summary>
    ''' 履歴の値：{イベント, イベントの保存文字列, 選択行}。保存文字列はイベント開始条件の保存形式
    ''' （EventStartListItem.OutputSaveStr）で、戻すときは InputLoadStr で読み直します。
    ''' </summary>
    Private Function MakeHistoryValue() As ArrayList
        ' A temporary start item wraps the event so that OutputSaveStr can turn the whole command
        ' list into one string.
        Dim si As New RunEng.EventStartList.EventStartListItem(True)
        si.Events = lEditEventList
        si.StringTag = ""
        Dim sel As Integer = -1
        ' Index of the first selected row, or -1 when nothing is selected.
        If EventFlow.SelectedItems.Count > 0 Then sel = EventFlow.SelectedItems(0).Index
        ' Element 0 keeps a reference to the event, so undo writes back into that same list even
        ' after another event is shown.
        Return New ArrayList From {lEditEventList, si.OutputSaveStr(), sel}
    End Function

    Private Sub AddHistory(ByVal text As String, ByVal undoVal As ArrayList)
        Dim redoVal As ArrayList = MakeHistoryValue()
        ' Only the saved strings are compared, not the selected row. An edit that leaves the
        ' event's content unchanged adds no step and shows no message.
        If CStr(undoVal(1)) = CStr(redoVal(1)) Then Exit Sub
        EventEditHistory.GroupStart(text)
        ' Each step holds the values from before and after the edit, and undo_SetEventList
        ' restores whichever one the history passes back.
        EventEditHistory.Add(undoVal, redoVal, AddressOf undo_SetEventList)
        EventEditHistory.GroupEnd()
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(text & "を行いました。"))
    End Sub

    ''' <summary>表示中のイベントへの編集を、その前後の内容とともに履歴に残します。</summary>
    Private Sub DoEdit(ByVal text As String, ByVal editProc As Action)
        If lEditEventList Is Nothing Then Exit Sub
        Dim undoVal As ArrayList = MakeHistoryValue()
        editProc()
        AddHistory(text, undoVal)
    End Sub

    Private Function undo_SetEventList(ByVal Value As ArrayList) As Object
        ' Value(0) is the list captured in MakeHistoryValue, which is not always the one shown
        ' now.
        Dim target As RunEng.EventList = Value(0)
        Dim si As New RunEng.EventStartList.EventStartListItem(True)
        ' Parsing the saved string builds new command objects, so the restored commands are not
        ' the objects that were in target before.
        si.InputLoadStr(CStr(Value(1)))
        target.Clear()
        For i As Integer = 0 To si.Events.Count - 1
            ' Clearing and re-adding replaces only the contents, so target stays the same
            ' EventList object that the start item and other holders point to.
            target.Add(si.Events.Item(i), False)
        Next
        ' The selected row is restored only while the event is still on display.
        If target Is lEditEventList Then SelectRow(Value(2))
        Return Nothing
    End Function

    Private Sub UndoEdit()
        If Not EventEditHistory.CanUndo Then Exit Sub
        Dim text As String = EventEditHistory.LastGroup.Text
        EventEditHistory.UndoOneStep()
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("元に戻す操作：" & text))
    End Sub

    Private Sub RedoEdit()
        If Not EventEditHistory.CanRedo Then Exit Sub
        EventEditHistory.RedoOneStep()
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("やり直し操作：" & EventEditHistory.LastGroup.Text))
    End Sub

    Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles btnUndo.Click, mnuUndo.Click
        UndoEdit()
    End Sub

    Private Sub btnRedo_Click(sender As Object, e As EventArgs) Handles btnRedo.Click, mnuRedo.Click
        RedoEdit()
    End Sub

    Private Sub EventEditHistory_Changed(sender As Object, e As EventArgs) Handles EventEditHistory.UndoItemAdd, EventEditHistory.UndoItemNone, EventEditHistory.RedoItemAdd, EventEditHistory.RedoItemNone
        ' The buttons and menu items follow CanUndo and CanRedo whenever the history gains or runs
        ' out of steps.
        btnUndo.Enabled = EventEditHistory.CanUndo
        mnuUndo.Enabled = EventEditHistory.CanUndo
        btnRedo.Enabled = EventEditHistory.CanRedo
        mnuRedo.Enabled = EventEditHistory.CanRedo
    End Sub
#End Region

#Region "処理内容の編集"
    ''' <summary>行 index を選択し、そのパラメータを表示します。</summary>
    Private Sub SelectRow(ByVal index As Integer)
        ' All rows are deselected first, so at most the row at index ends up selected.
        For Each row As ProgramListUI.ProgramListItem In EventFlow.Item
            row.Selected = False
        Next
        If index >= 0 AndAlso index < EventFlow.Item.Count Then EventFlow.Item(index).Selected = True
        EventFlow.UpdateList()
        ' With a valid index, the SelectedIndexChanged raised by UpdateList reloads the
        ' parameters. An out-of-range index, such as -1, clears them through ShowParam instead.
        If index < 0 OrElse index >= EventFlow.Item.Count Then ShowParam()
    End Sub

    Private Sub ShowParam()
        Dim item As RunEng.EventList.EventListItem = Nothing
        ' With no event loaded there is no selected item, so the parameter view is cleared.
        If lEditEventList IsNot Nothing Then item = EventFlow.SelectedEventListItem
        With lstEventParameter
            .EditProject = lEditProject
            .EditObject = lEditObject
            .EditMap = lEditMap
            .EditEventList = lEditEventList
            If item Is Nothing Then
                .ClearList()
                lblVal.Text = ""
                Exit Sub
            End If
            ' EventID -1 marks a row that calls an event block rather than a command from EventDB.
            If item.EventID = -1 Then
                ' イベントブロックの呼び出しは、ブロックのデータベースを参照して値を並べる
                item.Parameter.RunProject = lEditProject
                item.UpdateEventBlockEditParam()
            End If
            .EditEventId = item.EventID
            .EditParameter = item.Parameter
        End With
    End Sub

    ''' <summary>イベントデータベースのコマンドを追加モードなら末尾に、挿入モードなら選択行の次に加えます。</summary>
    Private Function AddCommand(ByVal part As RunEng.EventDBItem) As RunEng.EventList.EventListItem
        Dim index As Integer = -1
        ' AddEventParts fills index with the new row's position, and SelectRow then selects that
        ' row.
        Dim item As RunEng.EventList.EventListItem = EventFlow.AddEventParts(part, rdoInsert.Checked, index)
        SelectRow(index)
        Return item
    End Function

    Private Shared Function FindPart(ByVal eventType As Type) As RunEng.EventDBItem
        ' A linear search for the first EventDB entry whose command object has exactly eventType.
        ' A subclass does not match, and Nothing is returned when there is no match.
        For i As Integer = 0 To RunEng.EventEngine.EventDB.Count - 1
            If RunEng.EventEngine.EventDB.Item(i).RunEventObject.GetType Is eventType Then Return RunEng.EventEngine.EventDB.Item(i)
        Next
        Return Nothing
    End Function

    Private Sub treEventParts_DoubleClick(sender As Object, e As EventArgs) Handles treEventParts.DoubleClick
        If treEventParts.SelectedParts Is Nothing Then Exit Sub
        ' SelectedParts is read again inside the lambda when DoEdit runs it, right after the
        ' history snapshot is taken.
        DoEdit("コマンド「" & treEventParts.SelectedParts.RunEventObject.Name & "」の追加", Sub() AddCommand(treEventParts.SelectedParts))
    End Sub

    Private Sub lstEventBlocks_DoubleClick(sender As Object, e As EventArgs) Handles lstEventBlocks.DoubleClick
        Dim block As RunEng.EventStartList.EventStartListItem = lstEventBlocks.SelectedEventBlock
        If block Is Nothing Then Exit Sub
        DoEdit("イベントブロック「" & block.Name & "」の追加", Sub()
            Dim index As Integer = -1
            EventFlow.AddEventBlock(block, rdoInsert.Checked, index)
            SelectRow(index)
        End Sub)
    End Sub

    Private Sub btnComment_Click(sender As Object, e As EventArgs) Handles btnComment.Click
        If lEditEventList Is Nothing Then Exit Sub
        Using dlg As New frmAddEventComment
            ' Cancelling returns before DoEdit, so no history step is added.
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' 1 行を 1 つのコメントコマンドにする
            DoEdit("コメントの追加", Sub()
                For Each line As String In dlg.CommentLineList
                    ' Each AddCommand selects the row it added, so in insert mode every comment
                    ' line goes after the previous one and the lines keep their order.
                    Dim item As RunEng.EventList.EventListItem = AddCommand(FindPart(GetType(RunEng.StageEvent_Comment)))
                    ' The comment text goes into the first edit item, and AcceptEdit(0) commits it
                    ' to the parameter.
                    item.Parameter.lEditListItem(0).setValue = line
                    item.Parameter.AcceptEdit(0)
                Next
                EventFlow.UpdateList()
            End Sub)
        End Using
    End Sub

    Private Sub btnAddCalc_Click(sender As Object, e As EventArgs) Handles btnAddCalc.Click
        If lEditEventList Is Nothing Then Exit Sub
        Using dlg As New frmEditExpression(lEditProject, lEditEventList, lEditObject)
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            DoEdit("プログラム計算の追加", Sub()
                ' AddCommand returns the new row, whose default parameter is replaced by the
                ' dialog's OutputEventParam.
                AddCommand(FindPart(GetType(RunEng.StageEvent_IntDataBaseProgramCalc))).Parameter = dlg.OutputEventParam
                EventFlow.UpdateList()
            End Sub)
        End Using
    End Sub

    Private Sub DeleteCommand()
        DoEdit("コマンドの削除", AddressOf EventFlow.SelectedItemDelete)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click, mnuDelete.Click
        DeleteCommand()
    End Sub

    Private Sub btnCommandUp_Click(sender As Object, e As EventArgs) Handles btnCommandUp.Click
        DoEdit("コマンドの移動", Sub() EventFlow.ItemPositionChange(EventListUIVer2.ItemUpDn.Up))
    End Sub

    Private Sub btnCommandDn_Click(sender As Object, e As EventArgs) Handles btnCommandDn.Click
        DoEdit("コマンドの移動", Sub() EventFlow.ItemPositionChange(EventListUIVer2.ItemUpDn.Down))
    End Sub

    Private Sub btnDisableEvent_Click(sender As Object, e As EventArgs) Handles btnDisableEvent.Click
        DoEdit("イベントの無効化", AddressOf EventFlow.SelectedEventDisable)
    End Sub

    Private Sub btnEnableEvent_Click(sender As Object, e As EventArgs) Handles btnEnableEvent.Click
        DoEdit("イベントの有効化", AddressOf EventFlow.SelectedEventEnable)
    End Sub

    ''' <summary>
    ''' 並列（NextRunQuick = True）は次のコマンドを同じフレームで続けて実行します。
    ''' 並列のみ・直列のみのコマンドはその設定のままにします。
    ''' </summary>
    Private Sub SetRunQuick(ByVal item As RunEng.EventList.EventListItem, ByVal value As Boolean)
        ' Event-block calls (EventID -1) have no EventDB entry, so they take value as given.
        If item.EventID <> -1 Then
            Select Case RunEng.EventEngine.EventDB(item.EventID).RunEventObject.RunEnMode
                ' Example: asking for False on a PararellOnly command still stores True.
                Case RunEng.IStageEvent.RunMode.PararellOnly
                    value = True
                Case RunEng.IStageEvent.RunMode.SerialOnly
                    value = False
            End Select
        End If
        item.NextRunQuick = value
    End Sub

    Private Sub btnAllSerial_Click(sender As Object, e As EventArgs) Handles btnAllSerial.Click, btnAllPararel.Click
        ' One handler serves both buttons, and the sender decides between parallel and serial.
        Dim pararel As Boolean = sender Is btnAllPararel
        DoEdit(If(pararel, "全コマンドの並列化", "全コマンドの直列化"), Sub()
            For i As Integer = 0 To lEditEventList.Count - 1
                SetRunQuick(lEditEventList.Item(i), pararel)
            Next
            EventFlow.UpdateList()
        End Sub)
    End Sub

    ''' <summary>行番号欄のクリック：左ボタンで並列/直列、右ボタンで一時停止ポイントを切り替えます。</summary>
    Private Sub EventFlow_FlagChanged(sender As Object, e As ProgramListUI.FlagChangedEventArgs) Handles EventFlow.FlagChanged
        ' e.Index is a row of the event list. If no item is found there, the handler ends without
        ' a history step.
        Dim item As RunEng.EventList.EventListItem = lEditEventList.Item(e.Index)
        If item Is Nothing Then Exit Sub
        DoEdit("実行設定の変更", Sub()
            ' A right click toggles BreakPoint. Any other button flips parallel/serial through
            ' SetRunQuick, so a SerialOnly command stays serial.
            If e.MouseButton = MouseButtons.Right Then
                item.BreakPoint = Not item.BreakPoint
            Else
                SetRunQuick(item, Not item.NextRunQuick)
            End If
            EventFlow.UpdateList()
        End Sub)
    End Sub

    Private Sub mnuSetBreakpoint_Click(sender As Object, e As EventArgs) Handles mnuSetBreakpoint.Click
        DoEdit("一時停止ポイントの設定", Sub()
            For Each row As ProgramListUI.ProgramListItem In EventFlow.SelectedItems
                ' Each row's Tag is its EventListItem. Selected rows are toggled one by one, so a
                ' mix of on and off rows swaps states.
                Dim item As RunEng.EventList.EventListItem = row.Tag
                item.BreakPoint = Not item.BreakPoint
            Next
            EventFlow.UpdateList()
        End Sub)
    End Sub

    Private Sub EventFlow_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EventFlow.SelectedIndexChanged
        ' パラメータ編集の反映中は、編集中のパラメータ表示を読み直さない
        If Not flgProcessChange Then ShowParam()
    End Sub

    ''' <summary>Mono では EventFlow の Load が起きないことがあるので、この画面の Load でも付ける。</summary>
    Private Sub EventFlow_Load(sender As Object, e As EventArgs) Handles EventFlow.Load, MyBase.Load
        ' The handler runs for both Load events, so the menu is attached whichever one fires.
        EventFlow.ContextMenuStrip = mnuEventEditTools
    End Sub

    Private Sub btnUpdateEventFlow_Click(sender As Object, e As EventArgs) Handles btnUpdateEventFlow.Click, mnuUpdateList.Click
        UpdateEventList()
    End Sub

    Private Sub tmrDrawManage_Tick(sender As Object, e As EventArgs) Handles tmrDrawManage.Tick, tbcEdit.Resize
        ' Also runs when the tab control is resized, so the list is redrawn at its new size even
        ' when AutoRender is off.
        EventFlow.Render(True)
    End Sub
#End Region

#Region "コピー・貼り付け"
    Private Sub CopyCommand()
        If lEditEventList Is Nothing OrElse EventFlow.SelectedItems.Count = 0 Then Exit Sub
        CopyEventBuffer.Clear()
        For Each row As ProgramListUI.ProgramListItem In EventFlow.SelectedItems
            ' Clones are stored, so later edits to the original commands do not change what gets
            ' pasted.
            CopyEventBuffer.Add(CType(row.Tag, RunEng.EventList.EventListItem).DeepClone)
        Next
        ' The source event, its database and its object are recorded so PasteCommand can detect a
        ' paste into another event and relink data items.
        CopySource = lEditEventList
        CopyEventData = lEditEventList.Datas
        CopyObjectData = lEditObject
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CopyEventBuffer.Count & "個のコマンドをコピーしました。"))
    End Sub

    Private Sub CutCommand()
        If EventFlow.SelectedItems.Count = 0 Then Exit Sub
        ' The commands are copied first and then deleted inside DoEdit, so undo restores the rows
        ' while the buffer still holds them.
        CopyCommand()
        DoEdit("切り取り", AddressOf EventFlow.SelectedItemDelete)
    End Sub

    ''' <summary>
    ''' 別のイベントから貼り付けた場合は、コマンドが参照するデータアイテムを CopyEvent で
    ''' 貼り付け先のイベントデータベースへ複製し、参照を付け替えます。
    ''' </summary>
    Private Sub PasteCommand()
        If lEditEventList Is Nothing OrElse CopyEventBuffer.Count = 0 Then Exit Sub
        DoEdit("貼り付け", Sub()
            Dim pasted As New List(Of RunEng.EventList.EventListItem)
            Dim index As Integer = -1
            For Each item As RunEng.EventList.EventListItem In CopyEventBuffer
                ' AddEventListItem fills index with the pasted row's position, which is used to
                ' reach the pasted row in lEditEventList.
                EventFlow.AddEventListItem(item, rdoInsert.Checked, True, index)
                ' DeepClone では編集項目（lEditListItem）が元のコマンドと共有のままで、CopyEvent の付け替えが
                ' 元のコマンドに掛かるので、保存文字列から貼り付けたコマンド自身のパラメータを作り直す。
                If item.EventID <> -1 Then
                    lEditEventList.Item(index).Parameter = RunEng.EventEngine.EventDB(item.EventID).RunEventObject.CreateParamObject(True)
                    lEditEventList.Item(index).Parameter.InputLoadStr(item.Parameter.OutputSaveStr)
                End If
                ' Rows are read back from lEditEventList at index, so relinking works on what the
                ' event now holds.
                pasted.Add(lEditEventList.Item(index))
            Next
            ' Within the same event the references already point into its own database, so no
            ' relinking is done.
            If CopySource IsNot lEditEventList Then
                copyProc = New CopyEventTools.CopyEvent
                ' LinkList wraps the source and destination commands into lists aligned row by
                ' row, each with its database, so row i of the copy is matched to row i of the
                ' paste.
                copyProc.LinkEventDataItem(LinkList(CopyEventBuffer, CopyEventData), CopyObjectData, LinkList(pasted, lEditEventList.Datas), lEditObject)
                EditLocalDB.UpdateList()
            End If
            ' The last pasted row ends up selected.
            SelectRow(index)
        End Sub)
    End Sub

    ''' <summary>CopyEvent は 2 つのイベントを行ごとに対応させるので、コマンドの並びだけのイベントを作ります。</summary>
    Private Shared Function LinkList(ByVal items As IEnumerable(Of RunEng.EventList.EventListItem), ByVal datas As RunEng.StageDatabase) As RunEng.EventList
        Dim list As New RunEng.EventList
        list.Datas = datas
        For Each item As RunEng.EventList.EventListItem In items
            ' Rows are numbered by their position in the new list and share the given Parameter
            ' objects, so relinking changes the parameters of the items passed in.
            Dim row As New RunEng.EventList.EventListItem(list.Count, True)
            row.EventID = item.EventID
            row.Parameter = item.Parameter
            list.Add(row, False)
        Next
        Return list
    End Function

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click, mnuCopy.Click
        CopyCommand()
    End Sub

    Private Sub btnCut_Click(sender As Object, e As EventArgs) Handles btnCut.Click, mnuCut.Click
        CutCommand()
    End Sub

    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click, mnuPaste.Click
        PasteCommand()
    End Sub

    Private Sub copyProc_MadeDataItem(sender As Object, e As CopyDataBase.MadeDataItemEventArgs) Handles copyProc.MadeDataItem
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("データアイテム「" & e.Item.Name & "」を複製しました。"))
    End Sub

    Private Sub copyProc_MadeChildDataBase(sender As Object, e As CopyDataBase.MadeDatabaseEventArgs) Handles copyProc.MadeChildDataBase
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("データベース「" & e.ChildBase.Name & "」を複製しました。"))
    End Sub
#End Region

#Region "パラメータの編集"
    Private Sub lstEventParameter_BeginEdit(sender As Object, e As EventArgs) Handles lstEventParameter.BeginEditParameter, lstEventParameter.BeginEditEvent
        ' The state before editing is captured when the edit begins, and ChangeEdit pairs it with
        ' the state after.
        If lEditEventList IsNot Nothing Then ParamUVal = MakeHistoryValue()
    End Sub

    Private Sub lstEventParameter_ChangeEdit(sender As Object, e As EventArgs) Handles lstEventParameter.ChangeEditParameter, lstEventParameter.ChangeEditEvent
        ' Without a begin snapshot, for example when no event is loaded, no history step is
        ' recorded.
        If ParamUVal Is Nothing Then Exit Sub
        ' 表示行を新しい値に更新してから、編集後の内容を控える
        flgProcessChange = True
        EventFlow.UpdateList()
        flgProcessChange = False
        ' ParamUVal is reset afterwards, so each begin/change pair produces at most one step.
        AddHistory("パラメータの変更", ParamUVal)
        ParamUVal = Nothing
    End Sub

    Private Sub lstEventParameter_SelectedItemChanged(sender As Object, e As EventArgs) Handles lstEventParameter.SelectedItemChanged, lstEventParameter.UpdateParamList
        lblVal.Text = lstEventParameter.SelectedParamValueInfo
    End Sub

    Private Sub lstEventParameter_f_StartEdit_Key(sender As Object, e As EventArgs) Handles lstEventParameter.f_StartEdit_Key
        ' キーで編集を始めたときは、確定後にイベント一覧へ戻る
        flgFocusAfterAcceptParam = True
    End Sub

    Private Sub lstEventParameter_f_ClickList(sender As Object, e As EventArgs) Handles lstEventParameter.f_ClickList
        ' A mouse click in the list cancels the return-to-EventFlow behaviour.
        flgFocusAfterAcceptParam = False
    End Sub

    Private Sub lstEventParameter_f_AcceptEdit_EnterKey(sender As Object, e As EventArgs) Handles lstEventParameter.f_AcceptEdit_EnterKey
        ' Enter returns focus to EventFlow only when editing was started from the keyboard.
        If flgFocusAfterAcceptParam Then EventFlow.Focus()
    End Sub

    Private Sub lstEventParameter_f_EventListRequest(sender As Object, e As EventArgs) Handles lstEventParameter.f_EventListRequest
        EventFlow.Focus()
    End Sub
#End Region

#Region "開始条件"
    Private Sub cmbEventStart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEventStart.SelectedIndexChanged
        Dim si As RunEng.EventStartList.EventStartListItem = cmbEventStart.SelectedStartItem
        If si Is Nothing Then Exit Sub
        ' 既定の開始条件は、編集されるまでイベントを持たない
        If si.Events Is Nothing Then
            ' The new event list is tagged with the start item's ID, matching what AddStartItem
            ' does.
            si.Events = New RunEng.EventList
            si.Events.ListID = si.ID
        End If
        ' SetEventList resets the undo history, so switching start condition discards its undo
        ' steps.
        SetEventList(si.Events)
        btnMultiRun_Obj.Checked = si.MultiRunEnable_Obj
        btnMultiRun_PutObj.Checked = si.MultiRunEnable_PutObj
        ' Built-in start conditions (IsNotConst False) cannot be deleted or renamed.
        btnDeleteStartItem.Enabled = si.IsNotConst
        btnNameChangeStartItem.Enabled = si.IsNotConst
    End Sub

    Private Function InputName(ByVal title As String, ByVal name As String) As String
        Using dlg As New frmInputDiag(title, "イベント開始条件の名称を入力してください。")
            dlg.txtInput.Text = name
            ' Cancel returns an empty string, which AddStartItem and the rename handler treat as
            ' no change.
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.InputText
        End Using
        Return ""
    End Function

    ''' <summary>名前 name の開始条件を加えて表示します。events を渡すとそれを持たせます。</summary>
    Private Sub AddStartItem(ByVal name As String, ByVal events As RunEng.EventList)
        If lStartInfo Is Nothing OrElse name = "" Then Exit Sub
        ' Add appends, so the new item is read back from the last position.
        lStartInfo.Add(name)
        Dim si As RunEng.EventStartList.EventStartListItem = lStartInfo.Item(lStartInfo.Count - 1)
        ' events is Nothing for a new, empty condition and a deep clone when duplicating.
        si.Events = If(events, New RunEng.EventList)
        si.Events.ListID = si.ID
        si.CreateStringTag()
        cmbEventStart.UpdateList()
        cmbEventStart.SelectedStartItem = si
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("イベント開始条件「" & name & "」を追加しました。"))
    End Sub

    Private Sub btnAddStartItem_Click(sender As Object, e As EventArgs) Handles btnAddStartItem.Click
        AddStartItem(InputName("イベント開始条件の追加", ""), Nothing)
    End Sub

    Private Sub btnCopyEventStartItem_Click(sender As Object, e As EventArgs) Handles btnCopyEventStartItem.Click
        Dim si As RunEng.EventStartList.EventStartListItem = cmbEventStart.SelectedStartItem
        If si Is Nothing Then Exit Sub
        ' データベースごと複製するので、コマンドの参照先はそのまま使える
        AddStartItem(InputName("イベント開始条件の複製", si.Name & "のコピー"), si.Events.DeepClone)
    End Sub

    Private Sub btnDeleteStartItem_Click(sender As Object, e As EventArgs) Handles btnDeleteStartItem.Click
        Dim si As RunEng.EventStartList.EventStartListItem = cmbEventStart.SelectedStartItem
        If si Is Nothing OrElse Not si.IsNotConst Then Exit Sub
        If MessageBox.Show("イベント開始条件「" & si.Name & "」を削除してもいいですか？", "", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
        ' After removal the first remaining condition is shown. An empty list leaves nothing
        ' selected.
        lStartInfo.Remove(si)
        cmbEventStart.UpdateList()
        If cmbEventStart.Items.Count > 0 Then cmbEventStart.SelectedIndex = 0
    End Sub

    Private Sub btnNameChangeStartItem_Click(sender As Object, e As EventArgs) Handles btnNameChangeStartItem.Click
        Dim si As RunEng.EventStartList.EventStartListItem = cmbEventStart.SelectedStartItem
        If si Is Nothing OrElse Not si.IsNotConst Then Exit Sub
        Dim name As String = InputName("イベント開始条件の名称変更", si.Name)
        If name = "" Then Exit Sub
        si.Name = name
        cmbEventStart.UpdateList()
        cmbEventStart.SelectedStartItem = si
    End Sub

    Private Sub btnMultiRun_Click(sender As Object, e As EventArgs) Handles btnMultiRun_Obj.Click, btnMultiRun_PutObj.Click
        Dim si As RunEng.EventStartList.EventStartListItem = cmbEventStart.SelectedStartItem
        If si Is Nothing Then Exit Sub
        Dim menu As ToolStripMenuItem = sender
        ' The checkmark is toggled in code and copied into the matching flag on the start item.
        menu.Checked = Not menu.Checked
        If sender Is btnMultiRun_Obj Then si.MultiRunEnable_Obj = menu.Checked Else si.MultiRunEnable_PutObj = menu.Checked
    End Sub

    ''' <summary>よく使う開始条件の名前を控え、ダブルクリックでその開始条件へ移ります（オブジェクトをまたいで使えます）。</summary>
    Private Sub btnAddQuick_Click(sender As Object, e As EventArgs) Handles btnAddQuick.Click
        Dim si As RunEng.EventStartList.EventStartListItem = cmbEventStart.SelectedStartItem
        ' The name serves as both key and text, and duplicates are skipped. Matching by name lets
        ' an entry work across objects.
        If si Is Nothing OrElse lstQuickStartItem.Items.ContainsKey(si.Name) Then Exit Sub
        lstQuickStartItem.Items.Add(si.Name, si.Name, "")
    End Sub

    Private Sub btnDelQuickStartItem_Click(sender As Object, e As EventArgs) Handles btnDelQuickStartItem.Click
        For Each item As ListViewItem In lstQuickStartItem.SelectedItems
            lstQuickStartItem.Items.Remove(item)
        Next
    End Sub

    Private Sub lstQuickStartItem_DoubleClick(sender As Object, e As EventArgs) Handles lstQuickStartItem.DoubleClick
        If lStartInfo Is Nothing OrElse lstQuickStartItem.SelectedItems.Count = 0 Then Exit Sub
        ' Looked up by name in the current object's start list. If no condition matches, nothing
        ' happens.
        Dim si As RunEng.EventStartList.EventStartListItem = lStartInfo.SearchItemFromName(lstQuickStartItem.SelectedItems(0).Text)
        If si IsNot Nothing Then cmbEventStart.SelectedStartItem = si
    End Sub
#End Region

#Region "コマンドツリー・イベントブロック・メニュー"
    Private Sub txtFindBox_TextChanged(sender As Object, e As EventArgs) Handles txtFindBox.TextChanged, btnSearchCmd.Click
        ' Any non-empty text runs a search, and an empty box rebuilds the category tree.
        SearchMode = txtFindBox.Text <> ""
        If SearchMode Then treEventParts.FindCommand(txtFindBox.Text) Else treEventParts.UpdateList()
    End Sub

    Private Sub treEventParts_UpdateTree(sender As Object, e As EventArgs) Handles treEventParts.UpdateTree
        ' 分類ツリーに戻ったので検索語を消す
        If SearchMode Then txtFindBox.Text = ""
    End Sub

    Private Sub btnUpdateEventBlocks_Click(sender As Object, e As EventArgs) Handles btnUpdateEventBlocks.Click
        UpdateEventBlockList()
    End Sub

    Private Sub mnuEventEditTools_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuEventEditTools.Opening
        Dim selected As Boolean = EventFlow.SelectedItems.Count > 0
        mnuCut.Enabled = selected
        mnuCopy.Enabled = selected
        mnuDelete.Enabled = selected
        mnuSetBreakpoint.Enabled = selected
        mnuJumpEvent.Enabled = selected
        mnuShowHelp.Enabled = selected
        ' Paste depends only on the buffer, not on the selection.
        mnuPaste.Enabled = CopyEventBuffer.Count > 0
    End Sub

    Private Sub mnuEventEditTools_Closed(sender As Object, e As EventArgs) Handles mnuEventEditTools.Closed
        ' メニュー表示中に離された Shift が届かないことがあるので、複数選択を解く
        EventFlow.UnlockMultiSelect()
    End Sub

    ''' <summary>選択コマンドが呼び出すイベントブロック、または起動するイベントへ移ります。</summary>
    Private Sub mnuJumpEvent_Click(sender As Object, e As EventArgs) Handles mnuJumpEvent.Click
        Dim item As RunEng.EventList.EventListItem = EventFlow.SelectedEventListItem
        If item Is Nothing OrElse lEditProject Is Nothing Then Exit Sub
        If item.EventID = -1 Then
            tabEventParts.SelectedTab = tbpEventBlock
            ' InsideEventBlockID picks the called block from the project's EventBlocks, which the
            ' block list then finds.
            lstEventBlocks.FindEventBlock(lEditProject.EventBlocks(item.InsideEventBlockID))
            Exit Sub
        End If
        If item.Parameter.lEditListItem Is Nothing Then Exit Sub
        For Each param As RunEng.EventParameter.EditEventItem In item.Parameter.lEditListItem
            ' Only the first parameter that holds an event-start reference is used. The loop exits
            ' after it whether or not a jump happens.
            Dim startParam As RunEng.StageEventParam_EventStartItem = TryCast(param.setValue, RunEng.StageEventParam_EventStartItem)
            If startParam Is Nothing Then Continue For
            Dim obj As RunEng.MapObjects = Nothing
            ' The target object comes from the parameter when it names one, otherwise from the
            ' object being edited.
            If startParam.ObjectInfo IsNot Nothing Then obj = startParam.ObjectInfo.GetObject(lEditProject.ObjectFileList)
            If obj Is Nothing Then obj = lEditObject
            ' With no object at all, the jump is abandoned.
            If obj Is Nothing Then Exit Sub
            Dim si As RunEng.EventStartList.EventStartListItem = startParam.GetEventStartItem(obj.EventStartInformation)
            If si IsNot Nothing Then JumpEvent(si.ID, obj)
            Exit Sub
        Next
    End Sub

    ''' <summary>コマンドのヘルプは Help フォルダの「コマンドの型名.html」。無ければオブジェクトイベントのヘルプ。</summary>
    Private Function CommandHelpFile() As String
        Dim item As RunEng.EventList.EventListItem = EventFlow.SelectedEventListItem
        ' Block calls and an empty selection fall back to the object-event help page.
        If item Is Nothing OrElse item.EventID = -1 Then Return RunEng.Define.HelpFile_ObjEvent
        ' Example: a command class named StageEvent_Comment maps to StageEvent_Comment.html in the
        ' folder of MainPage.
        Return IO.Path.Combine(IO.Path.GetDirectoryName(RunEng.Define.MainPage), RunEng.EventEngine.EventDB(item.EventID).RunEventObject.GetType.Name & ".html")
    End Function

    Private Sub ShowCommandHelp()
        Dim file As String = CommandHelpFile()
        ' A missing per-command page also falls back to the general page.
        If Not IO.File.Exists(file) Then file = RunEng.Define.HelpFile_ObjEvent
        ' Shown modeless, so each call opens another window.
        Dim help As New frmHelpDiag(file)
        help.Show()
    End Sub

    Private Sub btnShowSelectedEventComandHelp_Click(sender As Object, e As EventArgs) Handles btnShowSelectedEventComandHelp.Click, mnuShowHelp.Click
        ShowCommandHelp()
    End Sub

    ''' <summary>ヘルプ作成用：選択コマンドのヘルプファイルの場所をクリップボードへ写します。</summary>
    Private Sub btnAddrGet_Click(sender As Object, e As EventArgs) Handles btnAddrGet.Click
        Clipboard.SetText(CommandHelpFile())
    End Sub

    Private Sub Tool_MouseMove(sender As Object, e As EventArgs) Handles btnAddCalc.MouseMove, btnAddQuick.MouseMove, btnAddStartItem.MouseMove,
            btnAllPararel.MouseMove, btnAllSerial.MouseMove, btnCommandDn.MouseMove, btnCommandUp.MouseMove, btnComment.MouseMove,
            btnCopy.MouseMove, btnCopyEventStartItem.MouseMove, btnCut.MouseMove, btnDelQuickStartItem.MouseMove, btnDelete.MouseMove,
            btnDeleteStartItem.MouseMove, btnDisableEvent.MouseMove, btnEnableEvent.MouseMove, btnMultiRun_Obj.MouseMove,
            btnMultiRun_PutObj.MouseMove, btnNameChangeStartItem.MouseMove, btnPaste.MouseMove, btnRedo.MouseMove,
            btnShowSelectedEventComandHelp.MouseMove, btnUndo.MouseMove, btnUpdateEventBlocks.MouseMove, btnUpdateEventFlow.MouseMove,
            rdoAdd.MouseMove, rdoInsert.MouseMove
        Dim msg As String
        ' sender is used late-bound to read Name and Text. Listed buttons get fixed descriptions,
        ' and the rest show their own Text followed by a full stop.
        Select Case CStr(sender.Name)
            Case "btnCut" : msg = "選択されたコマンドを切り取ります。"
            Case "btnCopy" : msg = "選択されたコマンドをコピーします。"
            Case "btnPaste" : msg = "コピーしたコマンドを貼り付けます。"
            Case "btnDelete" : msg = "選択されたコマンドを削除します。"
            Case "btnUndo" : msg = "直前の編集を元に戻します。"
            Case "btnRedo" : msg = "元に戻した編集をやり直します。"
            Case "rdoAdd" : msg = "コマンドを処理内容の最後に追加します。"
            Case "rdoInsert" : msg = "コマンドを選択されたコマンドの次に挿入します。"
            Case "btnAddStartItem" : msg = "イベント開始条件を追加します。"
            Case "btnDeleteStartItem" : msg = "選択されたイベント開始条件を削除します。"
            Case "btnNameChangeStartItem" : msg = "選択されたイベント開始条件の名称を変更します。"
            Case "btnCopyEventStartItem" : msg = "選択されたイベント開始条件を複製します。"
            Case "btnAddQuick" : msg = "表示中のイベント開始条件をクイックリストに登録します。"
            Case "btnDelQuickStartItem" : msg = "クイックリストで選択された項目を削除します。"
            Case "btnShowSelectedEventComandHelp" : msg = "選択されたコマンドのヘルプを表示します。"
            Case "btnUpdateEventBlocks" : msg = "イベントブロックのリストを更新します。"
            Case Else : msg = sender.Text & "。"
        End Select
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(msg))
    End Sub

    Private Sub Tool_MouseLeave(sender As Object, e As EventArgs) Handles btnAddCalc.MouseLeave, btnAddQuick.MouseLeave, btnAddStartItem.MouseLeave,
            btnAllPararel.MouseLeave, btnAllSerial.MouseLeave, btnCommandDn.MouseLeave, btnCommandUp.MouseLeave, btnComment.MouseLeave,
            btnCopy.MouseLeave, btnCopyEventStartItem.MouseLeave, btnCut.MouseLeave, btnDelQuickStartItem.MouseLeave, btnDelete.MouseLeave,
            btnDeleteStartItem.MouseLeave, btnDisableEvent.MouseLeave, btnEnableEvent.MouseLeave, btnMultiRun_Obj.MouseLeave,
            btnMultiRun_PutObj.MouseLeave, btnNameChangeStartItem.MouseLeave, btnPaste.MouseLeave, btnRedo.MouseLeave,
            btnShowSelectedEventComandHelp.MouseLeave, btnUndo.MouseLeave, btnUpdateEventBlocks.MouseLeave, btnUpdateEventFlow.MouseLeave,
            rdoAdd.MouseLeave, rdoInsert.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub EditEvent_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The comment window and the history belong to this control, so they are disposed along
        ' with it.
        frmShowComment.Dispose()
        EventEditHistory.Dispose()
    End Sub
#End Region

End Class
