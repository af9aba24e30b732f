''' <summary>
''' A debugging window for a running project that shows data bases in DataView and event lists in
''' lstEvents, where lines can be marked as breakpoints. When execution hits a breakpoint,
''' SendBreakPoint loads the stopped list and switches to the event tab, and the draw timer paints
''' the stopped line gold. btnNext sets a one-shot breakpoint on the following line and records it
''' in the shared ReserveNextPoints; the next SendBreakPoint clears it again. Shared fields hold
''' state across instances: the breakpoint-receive switch, pending step points and the window's last
''' position. RunProject must be set before SetBase, which does nothing without a project.
''' </summary>
Public Class DataItemViewer
    ''' <summary>
    ''' Chooses what drives DataView: the project's common stage data, a selected placed object's
    ''' database, or a selected running event list's data.
    ''' </summary>
    Public Enum DataViewMode
        CommonBase = 0
        EventBase = 1
        PutObjBase = 2
    End Enum
    Private lRunProject As RunEng.Projects
    Public Property RunProject As RunEng.Projects
        Get
            Return lRunProject
        End Get
        Set(ByVal value As RunEng.Projects)
            ' Hands the same project to every child control so they all view one project; value
            ' must not be Nothing, because ObjectFileList is read from it.
            Me.lRunProject = value
            Me.DataView.EditProject = Me.lRunProject
            Me.RunningEvents.RunProject = Me.lRunProject
            Me.lstRunningEvents.RunProject = lRunProject
            Me.PutObjs.RunProject = lRunProject

            Me.lstObjects.EditProject = Me.lRunProject
            Me.lstObjects.ObjectFileList = Me.lRunProject.ObjectFileList
        End Set
    End Property

    Sub New(ByVal setProj As RunEng.Projects)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' Must follow InitializeComponent because the setter reaches designer controls, and must
        ' precede SetBase, which exits while no project is set.
        Me.RunProject = setProj
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.SetBase()

        ' btnNext_Click has no Handles clause, so this line is its only wiring.
        AddHandler btnNext.Click, AddressOf btnNext_Click
    End Sub

    ''' <summary>
    ''' Starts as CommonBase, so the constructor's SetBase points DataView at StageDatas.
    ''' </summary>
    Private DataBaseMode As DataViewMode = DataViewMode.CommonBase

    ''' <summary>
    ''' These two list controls are created once per viewer; SetBase only moves them in and out of
    ''' pnlSelDataView.
    ''' </summary>
    Private WithEvents PutObjs As New RunningPutObjInfo
    Private WithEvents RunningEvents As New RunningEventViewer


    ''' <summary>
    ''' Shared, so turning breakpoints off in one viewer affects every instance; Load copies it into
    ''' btnBreakCancel.
    ''' </summary>
    Public Shared Property BreakPointEnable As Boolean
        Get
            Return DataItemViewer.flgBreakPointRcvEn
        End Get
        Set(value As Boolean)
            DataItemViewer.flgBreakPointRcvEn = value
        End Set
    End Property

    ''' <summary>
    ''' Set by SendBreakPoint; together with lBreakItem it tells the timer whether to paint the
    ''' stopped line.
    ''' </summary>
    Private flgBreak As Boolean = False
    ''' <summary>
    ''' The list lstEvents showed right after the break, which may be the editor's copy rather than
    ''' the runtime list.
    ''' </summary>
    Private lBreakItem As RunEng.EventList
    Private BreakLine As Integer = 0
    Private RunLineColor As Color = Color.Gold

    Private Shared flgBreakPointRcvEn As Boolean = True

    ''' <summary>
    ''' Called when the run stops at a line; returns at once while receiving is disabled.
    ''' </summary>
    Public Sub SendBreakPoint(ByVal RunList As RunEng.EventList, ByVal Pos As Integer)
        If Not flgBreakPointRcvEn Then Return
        ' ReserveNextPoints
        Dim i As ReserveNextPointItem
        ' A reserved step point matches only when both ListID and the very same ObjectInformation
        ' instance agree; its BreakPoint is cleared so the one-shot stop does not remain as a user
        ' breakpoint.
        For Each i In ReserveNextPoints
            If Not RunList.ListID = i.EventListID Then Continue For
            If Not RunList.PutObject.ObjectInformation Is i.ObjectInfo Then Continue For
            RunList(i.LineNumber).BreakPoint = False
        Next

        Me.lblEventInfo.Text = RunList.PutObject.ObjectInformation.Name & "->" & RunList.ListName
        Me.UpdateEventList(RunList)
        ' Read after UpdateEventList, because that call may show the editor's list found by name
        ' instead of RunList.
        Me.lBreakItem = Me.lstEvents.EditEventList
        Me.tabMain.SelectedTab = Me.tbpEvent
        Me.BreakLine = Pos
        Me.flgBreak = True
        ' Keeps the runtime list itself; btnNext and btnShowPutObjData work on it.
        Me.lRunningEventList = RunList
        Me.btnNext.Enabled = True
    End Sub

    Private lShowEventList As RunEng.EventList
    ''' <summary>
    ''' Shared because btnNext closes this viewer, and the next break may be delivered to another
    ''' instance.
    ''' </summary>
    Private Shared ReserveNextPoints As New RunEng.CounterList(Of ReserveNextPointItem)

    ''' <summary>
    ''' Clears the panel, then adds the one control the mode needs; in CommonBase the panel stays
    ''' empty and DataView shows StageDatas directly, while the other modes leave DataView alone
    ''' until a selection is made.
    ''' </summary>
    Private Sub SetBase()
        If Me.lRunProject Is Nothing Then Exit Sub
        Me.pnlSelDataView.Controls.Clear()
        Select Case Me.DataBaseMode
            Case DataViewMode.CommonBase
                Me.DataView.EditRootBase = Me.lRunProject.StageDatas
            Case DataViewMode.PutObjBase
                Me.pnlSelDataView.Controls.Add(Me.PutObjs)
                Me.PutObjs.Dock = DockStyle.Fill
                Me.PutObjs.UpdateList()
            Case DataViewMode.EventBase
                Me.pnlSelDataView.Controls.Add(Me.RunningEvents)
                Me.RunningEvents.Dock = DockStyle.Fill
                Me.RunningEvents.UpdateList()
        End Select
    End Sub

    ''' <summary>
    ''' Sets both the root base and EditObject so DataView knows which object owns the data shown.
    ''' </summary>
    Private Sub RunningEvents_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RunningEvents.SelectedIndexChanged
        If Me.RunningEvents.SelectedEventList Is Nothing Then Return
        Me.DataView.EditRootBase = Me.RunningEvents.SelectedEventList.Datas
        Me.DataView.EditObject = Me.RunningEvents.SelectedEventList.PutObject.ObjectInformation
    End Sub
    Private Sub PutObjs_SelectedPutObjChanged(sender As Object, e As EventArgs) Handles PutObjs.SelectePutObjectChanged
        If Me.PutObjs.SelectedPutObject Is Nothing Then Return
        Me.DataView.EditRootBase = Me.PutObjs.SelectedPutObject.PutObjDatabase
        Me.DataView.EditObject = Me.PutObjs.SelectedPutObject.ObjectInformation
    End Sub


    ''' <summary>
    ''' Each radio button sets its mode and rebuilds the panel through SetBase.
    ''' </summary>
    Private Sub rdoCommonBase_CheckedChanged(sender As Object, e As EventArgs) Handles rdoCommonBase.CheckedChanged
        Me.DataBaseMode = DataViewMode.CommonBase
        Me.SetBase()
    End Sub

    Private Sub rdoPutObjBase_CheckedChanged(sender As Object, e As EventArgs) Handles rdoPutObjBase.CheckedChanged
        Me.DataBaseMode = DataViewMode.PutObjBase
        Me.SetBase()
    End Sub

    Private Sub rdoEventBase_CheckedChanged(sender As Object, e As EventArgs) Handles rdoEventBase.CheckedChanged
        Me.DataBaseMode = DataViewMode.EventBase
        Me.SetBase()
    End Sub
    'オートフラグの処理
    Private Sub lstEvents_FlagChanged(ByVal sender As Object, ByVal e As ProgramListUI.FlagChangedEventArgs) Handles lstEvents.FlagChanged
        ' Tag carries the event item behind the clicked row.
        Dim lNow As RunEng.EventList.EventListItem = Me.lstEvents.Item(e.Index).Tag
        Dim lList As RunEng.EventList = Me.lShowEventList


        ' Flips the breakpoint bit (value 2) and keeps the other bit: 0 and 2 swap, 1 and 3 swap.
        ' For example 1 becomes 3, so lFlag below is True.
        Select Case Me.lstEvents.Item(e.Index).CheckFlag
            Case 0
                Me.lstEvents.Item(e.Index).CheckFlag = 2
            Case 2
                Me.lstEvents.Item(e.Index).CheckFlag = 0
            Case 1
                Me.lstEvents.Item(e.Index).CheckFlag = 3
            Case 3
                Me.lstEvents.Item(e.Index).CheckFlag = 1
        End Select
        Dim lFlag As Boolean
        If Me.lstEvents.Item(e.Index).CheckFlag = 3 Or Me.lstEvents.Item(e.Index).CheckFlag = 2 Then lFlag = True Else lFlag = False
        'bp設定
        lNow.BreakPoint = lFlag
        ' lShowEventList is set only when a runtime list was shown; Nothing means the list came
        ' from the object and event-start selection.
        If Not lList Is Nothing Then
            'nact
            If Not lList.PutObject Is Nothing Then
                ' Copies the flag to every running copy of the same object and list name, at the
                ' same index, so each instance of the object stops there.
                For Each s As RunEng.EventList In RunEng.Projects.RunEventEngine.EventPool
                    If s.PutObject IsNot Nothing AndAlso s.PutObject.ObjectInformation Is lList.PutObject.ObjectInformation AndAlso s.ListName = lList.ListName Then
                        If s.Item(e.Index) IsNot Nothing Then
                            s.Item(e.Index).BreakPoint = lFlag
                        End If
                    End If
                Next
            End If
            ' Also marks the editor's definition so the breakpoint stays on the design; a failed
            ' lookup is ignored.
            Try
                lList.PutObject.ObjectInformation.EventStartInformation.SearchItemFromName(lList.ListName).Events.Item(e.Index).BreakPoint = lFlag
            Catch ex As Exception
            End Try
        Else
            Try
                ' Design-time case: the flag goes onto the event start chosen in cmbEventStart.
                Me.cmbEventStart.SelectedStartItem.Events.Item(e.Index).BreakPoint = lFlag
            Catch ex As Exception

            End Try

        End If

        ' Marks the edited object unsaved so the breakpoint change gets saved; lookup failures are
        ' swallowed.
        If Not lList Is Nothing Then
            Try
                Dim lNacID As Integer = lList.PutObject.ObjectInformation.ID
                Dim NewObj As RunEng.MapObjects = MapEditInterface.EditProjects.ObjectFileList.SearchIDItem(lNacID)
                NewObj.EditSaved = False
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private lRunningEventList As RunEng.EventList


    ''' <summary>
    ''' Paints only while a break is active and lstEvents still shows the list from the break; the
    ''' count check keeps BreakLine in range, and AutoColor is turned off so the gold is not
    ''' repainted over.
    ''' </summary>
    Private Sub tmrDrawManage_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDrawManage.Tick
        If Me.flgBreak And (Me.lstEvents.EditEventList Is Me.lBreakItem) Then
            If Me.lstEvents.Item.Count > Me.BreakLine Then
                Me.lstEvents.Item(Me.BreakLine).AutoColor = False
                Me.lstEvents.Item(Me.BreakLine).BackColor = Me.RunLineColor
            End If
        End If
        Me.lstEvents.Render(True)
    End Sub

    ''' <summary>
    ''' Selecting an object fills cmbEventStart, whose change event then loads the event list.
    ''' </summary>
    Private Sub lstObjects_ChangeSelectedObject(ByVal sender As Object, ByVal e As ObjectListEventArgs) Handles lstObjects.ChangeSelectedObject
        If Me.lstObjects.SelectedObject Is Nothing Then Exit Sub
        Me.cmbEventStart.ShowEventStartList = Me.lstObjects.SelectedObject.EventStartInformation
    End Sub

    Private Sub cmbEventStart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEventStart.SelectedIndexChanged
        If Me.cmbEventStart.SelectedStartItem Is Nothing Then Exit Sub
        Me.UpdateEventList()
        If Me.lstEvents.Item.Count > 0 Then
            ' Marks the line at the list's NowRunLine.
            Me.lstEvents.Item(Me.cmbEventStart.SelectedStartItem.Events.NowRunLine).BackColor = Me.RunLineColor
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer so it cannot tick on a closed form, and saves the position in shared fields
    ''' for the next viewer's Load.
    ''' </summary>
    Private Sub DataItemViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.tmrDrawManage.Enabled = False
        Me.tmrDrawManage.Stop()
        StartPositionBuffer = New Point(Me.Left, Me.Top)
        SetStartPosition = True
    End Sub

    ''' <summary>
    ''' Keys reach lstEvents only while it has focus.
    ''' </summary>
    Private Sub DataItemViewer_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Me.lstEvents.Focused Then
            Me.lstEvents.setKeyDown(e)
        End If
    End Sub

    Private Sub DataItemViewer_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If Me.lstEvents.Focused Then
            Me.lstEvents.setKeyUp(e)
        End If
    End Sub

    ''' <summary>
    ''' Looks the object up by ID in the editing project and finds the event start with the same
    ''' list name; the editor's list is shown if found, otherwise the runtime list itself.
    ''' </summary>
    Private Sub UpdateEventList(ByVal setEventList As RunEng.EventList)
        Dim NewID As Integer = setEventList.PutObject.ObjectInformation.ID
        Dim NewObj As RunEng.MapObjects = MapEditInterface.EditProjects.ObjectFileList.SearchIDItem(NewID)
        Dim NewStartItem As RunEng.EventStartList.EventStartListItem = NewObj.EventStartInformation.SearchItemFromName(setEventList.ListName)
        'べんり変数
        Dim lNewEventList As RunEng.EventList
        If NewStartItem Is Nothing Then
            lNewEventList = setEventList
        Else
            lNewEventList = NewStartItem.Events
        End If
        'パラメータリスト
        Me.lstEventParameter.EditObject = NewObj
        Me.lstEventParameter.EditProject = MapEditInterface.EditProjects
        Me.lstEventParameter.EditEventList = lNewEventList
        'イベントリスト
        Me.lstEvents.EditEventList = lNewEventList
        Me.lstEvents.EditProject = MapEditInterface.EditProjects
        ' Keeps the runtime list even when the editor's copy is displayed; FlagChanged and
        ' btnShowEventDataItem rely on it.
        Me.lShowEventList = setEventList

        ' Each item's EventID and Parameter passes through lstEventParameter in turn, then both
        ' are reset so no item is left selected for editing.
        For i As Integer = 0 To (Me.lstEvents.Item.Count - 1)
            Me.lstEventParameter.EditEventId = lNewEventList.Item(i).EventID
            Me.lstEventParameter.EditParameter = lNewEventList.Item(i).Parameter
        Next
        Me.lstEventParameter.EditParameter = Nothing
        Me.lstEventParameter.EditEventId = -1
        Me.lstEvents.ClearBuffer()
        Me.lstEvents.Refresh()
        Me.lstEvents.UpdateList()

        ' Gives each runtime parameter the running project.
        For Each s As RunEng.EventList.EventListItem In Me.lShowEventList
            s.Parameter.RunProject = Me.lRunProject
        Next
        Me.lstEvents.Render(False)
    End Sub
    ''' <summary>
    ''' Design-time variant; it needs a selected object and event start.
    ''' </summary>
    Private Sub UpdateEventList()
        Dim NewID As Integer = Me.lstObjects.SelectedObject.ID
        Dim NewObj As RunEng.MapObjects = MapEditInterface.EditProjects.ObjectFileList.SearchIDItem(NewID)
        Dim NewStartItem As RunEng.EventStartList.EventStartListItem = NewObj.EventStartInformation.SearchItemFromName(Me.cmbEventStart.SelectedStartItem.Name)
        'このオブジェクトをセット
        'パラメータリスト
        Me.lstEventParameter.EditObject = NewObj
        Me.lstEventParameter.EditProject = MapEditInterface.EditProjects
        Me.lstEventParameter.EditEventList = NewStartItem.Events


        'イベントリスト
        Me.lstEvents.EditEventList = NewStartItem.Events
        Me.lstEvents.EditProject = MapEditInterface.EditProjects
        ' Nothing here sends FlagChanged to the cmbEventStart branch and makes
        ' btnShowEventDataItem report that no database exists.
        Me.lShowEventList = Nothing

        For i As Integer = 0 To (Me.lstEvents.Item.Count - 1)
            Me.lstEventParameter.EditEventId = NewStartItem.Events.Item(i).EventID
            Me.lstEventParameter.EditParameter = NewStartItem.Events.Item(i).Parameter
        Next
        Me.lstEventParameter.EditParameter = Nothing
        Me.lstEventParameter.EditEventId = -1
        Me.lstEvents.ClearBuffer()
        Me.lstEvents.Refresh()
        Me.lstEvents.UpdateList()
        Me.lstEvents.Render(False)
    End Sub

    ''' <summary>
    ''' Shows a chosen running list but disables Next, since BreakLine and lRunningEventList still
    ''' refer to the stopped list.
    ''' </summary>
    Private Sub lstRunningEvents_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRunningEvents.SelectedIndexChanged
        If Me.lstRunningEvents.SelectedEventList Is Nothing Then Exit Sub
        Me.lblEventInfo.Text = Me.lstRunningEvents.SelectedEventList.PutObject.ObjectInformation.Name & "->" & Me.lstRunningEvents.SelectedEventList.ListName
        Me.UpdateEventList(Me.lstRunningEvents.SelectedEventList)
        Me.btnNext.Enabled = False
    End Sub

    ''' <summary>
    ''' Reserves a one-off breakpoint on the line after the break and closes the viewer, so the run
    ''' goes on and stops again at the next line. SendBreakPoint clears the reserved breakpoint.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.flgBreak AndAlso Me.lRunningEventList IsNot Nothing AndAlso Me.lRunningEventList.PutObject IsNot Nothing Then
            Dim nextLine As Integer = Me.BreakLine + 1
            If nextLine < Me.lRunningEventList.Count AndAlso Not Me.lRunningEventList.Item(nextLine).BreakPoint Then
                Me.lRunningEventList.Item(nextLine).BreakPoint = True
                ReserveNextPoints.Add(New ReserveNextPointItem(nextLine, Me.lRunningEventList.PutObject.ObjectInformation, _
                                                               Me.lRunningEventList.ListID, Me.lRunningEventList.PutObject.Name))
            End If
        End If
        Me.btnNext.Enabled = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' The checked button means breakpoints are ignored, so the shared switch is the inverse.
    ''' </summary>
    Private Sub btnBreakCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBreakCancel.Click
        Me.btnBreakCancel.Checked = Not Me.btnBreakCancel.Checked
        DataItemViewer.flgBreakPointRcvEn = Not Me.btnBreakCancel.Checked
    End Sub

    ''' <summary>
    ''' Asks the project to end the game, then closes the viewer.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Me.lRunProject.ReserveGameEnd()
        Me.Close()
    End Sub

    Private Sub btnUpdateEventList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateEventList.Click
        Me.lstEvents.UpdateList()


    End Sub

    Private Shared StartPositionBuffer As Point
    Private Shared SetStartPosition As Boolean


    ''' <summary>
    ''' Shows the data of the runtime list behind the displayed events, if it has any.
    ''' </summary>
    Private Sub btnShowEventDataItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowEventDataItem.Click

        If Me.lShowEventList Is Nothing OrElse Me.lShowEventList.Datas Is Nothing Then
            MessageBox.Show("表示しているイベントのイベントデータベースはありません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.DataView.EditRootBase = Me.lShowEventList.Datas
            Me.tabMain.SelectedTab = Me.tbpDataItem
        End If


    End Sub
    ''' <summary>
    ''' Restores the position saved at the last close once, then clears the flag until the next
    ''' close sets it again.
    ''' </summary>
    Private Sub DataItemViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If SetStartPosition Then
            Me.Left = StartPositionBuffer.X
            Me.Top = StartPositionBuffer.Y
            SetStartPosition = False
        End If
        Me.btnBreakCancel.Checked = Not DataItemViewer.flgBreakPointRcvEn
    End Sub

    ''' <summary>
    ''' Uses lRunningEventList, which only SendBreakPoint sets; any exception while reading it shows
    ''' a failure message instead.
    ''' </summary>
    Private Sub btnShowPutObjData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowPutObjData.Click
        Try
            If Me.lRunningEventList.PutObject Is Nothing Then
                MessageBox.Show("このイベント開始条件はオブジェクトに属していません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Not Me.lRunningEventList.PutObject.PutObjDatabase Is Nothing Then
                Me.DataView.EditRootBase = Me.lRunningEventList.PutObject.PutObjDatabase
                Me.tabMain.SelectedTab = Me.tbpDataItem
            Else
                MessageBox.Show("この配置オブジェクトはオブジェクトデータベースを持っていません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch
            MessageBox.Show("データベースの取得に失敗しました。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try


    End Sub

End Class
