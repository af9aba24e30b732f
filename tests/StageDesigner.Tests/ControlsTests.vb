Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' 編集画面のユーザーコントロールを、frmMain・エディタが配線するとおりに使って確かめます。
''' </summary>
Public Class ControlsTests
    Implements IDisposable

    ''' <summary>
    ''' One random folder under the system temp path, shared by every test in the class; tests that
    ''' build a project give it its own subfolder ("flag", "put", "objs") so their files stay apart,
    ''' while NewObject writes straight into this folder.
    ''' </summary>
    Private Shared ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' Holds each form that Host creates so that Dispose can close it; xUnit builds a new instance
    ''' of the class for every test, so this list covers one test only.
    ''' </summary>
    Private ReadOnly lForms As New List(Of Form)

    ''' <summary>共有のチップ一覧は前のテストのプロジェクトのものなので、ほかのテストと同じく空にしてから始めます。</summary>
    Public Sub New()
        ' The null-conditional call skips clearing when no shared chip list exists yet.
        Projects.ChipPictures?.Clear()
    End Sub

    ''' <summary>開いたフォームを閉じます（開いたままだと、後のテストで作るフォームが Mono で使えなくなります）。</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In lForms : f.Dispose() : Next
    End Sub

    ''' <summary>コントロールをフォームに載せて表示します。</summary>
    Private Function Host(Of T As Control)(c As T) As T
        ' The 800×600 form gives the docked control room to lay out its child lists and buttons.
        Dim frm As New Form With {.Size = New Size(800, 600)}
        lForms.Add(frm)
        c.Dock = DockStyle.Fill
        frm.Controls.Add(c)
        ' Showing the form creates the window handles, so item selection and button clicks behave
        ' as they do in the running editor.
        frm.Show()
        Return c
    End Function

    ''' <summary>ボタンを押し、それで開く名称入力ダイアログに name を入力して OK を押します。</summary>
    Private Shared Sub ClickAndAnswer(c As Control, button As String, name As String)
        ' The answer is arranged before the click, because the click opens the modal naming dialog
        ' and returns only after that dialog closes.
        AnswerName(name)
        Click(c, button)
        StopWaiting()
    End Sub

    Private Shared Function NewObject() As MapObjects
        ' Each call makes a new, unsaved object with the same file path, so tests that use it
        ' share no object state.
        Return New MapObjects(IO.Path.Combine(Dir, "obj.obj"), Dir, 32, 32, 1, True)
    End Function

    <Fact>
    Public Sub EditFlag_AddsChildDatabaseAndItem_ToProjectDatabase_AndAcceptsValue()
        ' Every project lives in its own subfolder of Dir, so the tests' project files never
        ' overlap.
        Dim proj As New Projects(IO.Path.Combine(Dir, "flag", "test.prj"), False, True)
        Dim ed = Host(New EditFlag)
        ed.EditProject = proj  ' frmMain.SetupProject と同じく、プロジェクトだけを渡す
        ClickAndAnswer(ed, "btnAddDataBase", "Enemies")
        ClickAndAnswer(ed, "btnAddDataItem", "HP")
        ' The first database added becomes child 0, and the item added next becomes that child's
        ' item 0.
        Dim child As StageDatabase = proj.StageDatas.ChildItem(0)
        Assert.Equal("Enemies", child.Name)
        Dim item As StageDatabaseItem = child(0)
        Assert.Equal("HP", item.Name)
        Assert.Same(child, item.ParentBase)

        ' 追加したデータアイテムが選ばれていて、値を入れて反映すると書き込まれる
        Dim accepted As StageDatabaseItem = Nothing
        ' The handler is attached before Accept is pressed, so it captures the item the control
        ' passes out.
        AddHandler ed.AcceptDataItemEdit, Sub(s, e) accepted = e.EditDataItem
        ' The value is typed as text; after Accept the item holds it as the number 12.
        Ctl(Of TextBox)(ed, "txtValue").Text = "12"
        Ctl(Of Button)(ed, "btnAccept").PerformClick()
        Assert.Same(item, accepted)
        Assert.Equal(12, CInt(item.Value.GetData))
        ' Accepting a value leaves the project database marked unsaved.
        Assert.False(proj.StageDatas.DataBaseSaved)
    End Sub

    <Fact>
    Public Sub PutObjectProperty_ListsPlacedObjects_AndChangesThemWithUndo()
        Dim obj = NewObject()
        obj.Name = "Enemy"
        ' EditProjects is shared, so it is set before the map and its put objects are built.
        MapEditInterface.EditProjects = New Projects(IO.Path.Combine(Dir, "put", "test.prj"), False, True)
        Dim map As New Maps(1, "tag", True, IO.Path.Combine(Dir, "map.map"), 320, 240, 32, 32, False, Nothing, Nothing)
        ' Two placed objects, "A" and "B", share one object kind, which gives the list one row for
        ' each in PutObjects order.
        For Each n In {"A", "B"}
            Dim po As New MapPutObject(Nothing, True) With {.Name = n}
            po.ObjectInformation = obj
            map.PutObjects.Add(po)
        Next
        Dim tool As New MapEditInterface(Nothing) With {.EditMap = map}
        Dim ui = Host(New lstPutObjectProperty)
        ' As in the editor, editing is enabled before the tool is handed over, and the tool
        ' supplies the map whose objects fill the list.
        ui.EditEnable = True : ui.MapEditInterfaceTool = tool  ' frmMain.2 / SetupFormCampus
        Dim changed As Integer = 0
        AddHandler ui.ChangedSelectedPutObject, Sub(s, e) changed += 1
        Dim rows = Ctl(Of lstPutObjs)(ui, "lstPutObjects")
        Assert.Equal(2, rows.Items.Count)
        ' Selecting row 1 must select PutObjects item 1 ("B"), which shows that rows follow list
        ' order.
        rows.Items(1).Selected = True
        Dim b As MapPutObject = map.PutObjects.Item(1)
        Assert.Same(b, ui.SelectedPutObject)
        Assert.True(changed > 0)

        Dim visible As Boolean = b.Visible
        ' Ticking the box changes the object at once and records the change in the tool's history,
        ' so one UndoOneStep brings back the old value.
        Ctl(Of CheckBox)(ui, "chkVisible").Checked = Not visible
        Assert.Equal(Not visible, b.Visible)
        tool.MapEditHistory.UndoOneStep()
        Assert.Equal(visible, b.Visible)
    End Sub

    <Fact>
    Public Sub EditObjectList_AddsAndRenamesObjectKind_InProject()
        Dim proj As New Projects(IO.Path.Combine(Dir, "objs", "test.prj"), False, True)
        Dim lst = Host(New EditObjectList)
        ' The object list is handed over apart from the project, as frmMain does.
        lst.EditEnable = True : lst.EditProject = proj : lst.ObjectFileList = proj.ObjectFileList
        Dim selected As MapObjects = Nothing
        Dim updated As Integer = 0
        AddHandler lst.ChangeSelectedObject, Sub(s, e) selected = e.SelectedObject
        AddHandler lst.UpdateObjects, Sub(s, e) updated += 1

        ' A new kind is added to the project's object list, selected, and reported through both
        ' events.
        ClickAndAnswer(lst, "btnNewObject", "Enemy")
        Assert.Equal(1, proj.ObjectFileList.Count)
        Dim obj As MapObjects = proj.ObjectFileList.Item(0)
        Assert.Equal("Enemy", obj.Name)
        Assert.Same(obj, selected)
        Assert.Same(obj, lst.SelectedObject)

        ClickAndAnswer(lst, "btnRenameObject", "Boss")
        Assert.Equal("Boss", obj.Name)
        ' Adding and renaming each raise UpdateObjects once: 1 + 1 = 2.
        Assert.Equal(2, updated)
    End Sub

    <Fact>
    Public Sub AnimationList_ListsObjectAnimations_AndRaisesSelection()
        Dim obj = NewObject()
        ' Two animations are added and the second, at index 1, is named, so the selected row can
        ' be matched by index and by identity.
        obj.Animations.Add(1) : obj.Animations.Add(1)
        obj.Animations.Item(1).Name = "Walk"
        Dim lst = Host(New AnimationList)
        ' Setting MapObject alone does not fill the list; UpdateList is called after it, as the
        ' animation editor does.
        lst.MapObject = obj : lst.UpdateList()  ' EditAnimation.SetupForm と同じ
        Dim changed As Integer = 0
        AddHandler lst.SelectedItemChanged, Sub(s, e) changed += 1
        Ctl(Of ListView)(lst, "lstAnimation").Items(1).Selected = True
        Assert.Equal(1, lst.SelectedIndex)
        Assert.Same(obj.Animations.Item(1), lst.SelectedAnimation)
        Assert.True(changed > 0)
    End Sub

    <Fact>
    Public Sub ObjectMotionList_ListsAndAddsMotions_AndAsksRender()
        Dim obj = NewObject()
        obj.Routes.Add("Walk")
        Dim lst = Host(New ObjectMotionList)
        ' Setting EditObject fills the motion list from obj.Routes, one row per route.
        lst.EditObject = obj  ' EditMotion.SetupObject
        Dim renders As Integer = 0
        AddHandler lst.RenderRequest, Sub(s, e) renders += 1
        ' Selecting a motion also asks the host to redraw through RenderRequest.
        Ctl(Of ListView)(lst, "lstMotion").Items(0).Selected = True
        Assert.Same(obj.Routes.Item(0), lst.SelectedRoute)
        Assert.True(renders > 0)

        ClickAndAnswer(lst, "btnNewMotion", "Jump")
        Assert.Equal(2, obj.Routes.Count)
        Assert.Equal("Jump", lst.SelectedRoute.Name)
        ' A motion added through the dialog becomes the selected route and carries a tag that is
        ' not TAGSTATE_NONE.
        Assert.NotEqual(Param_Motion.TAGSTATE_NONE, lst.SelectedRoute.MotionIdentity.StringTag)
    End Sub

    <Fact>
    Public Sub EditKey_And_ConnectPointList_ReturnTheSelectedItem()
        Dim keyBase As New KeyDataBase
        keyBase.Add("Jump", Keys.Z)
        Dim keyUI = Host(New EditKey)
        keyUI.EditKeyDataBase = keyBase  ' frmMain.2 / EditEventParameter.SetKeyButton
        ' Before any row is selected, SelectedKeyID reads 0.
        Assert.Equal(0, keyUI.SelectedKeyID)
        Ctl(Of ListView)(keyUI, "lstKeys").Items(0).Selected = True
        Assert.Equal(keyBase.Item(0).ID, keyUI.SelectedKeyID)

        Dim points As New ConnectPointList
        points.Add("Door", 10, 20)
        Dim pointUI = Host(New ConnectPointListUI)
        pointUI.EditPoints = points
        Dim found As ConnectPoint = Nothing
        AddHandler pointUI.FindConnectPointRequest, Sub(s, e) found = e.findPoint
        Ctl(Of ListView)(pointUI, "lstPoints").Items(0).Selected = True
        ' Selecting a row marks the matching ConnectPoint itself as selected, and Find then passes
        ' that same point out.
        Assert.True(points.Item(0).IsSelected)
        Click(pointUI, "btnFind")
        Assert.Same(points.Item(0), found)
        Assert.Same(points.Item(0), pointUI.SelectedPoint)
    End Sub

    <Fact>
    Public Sub EventStartUI_WithTheDefaultEntriesHidden_SelectsTheAssignedEntry()
        Dim obj = NewObject()
        obj.EventStartInformation.Add("Attack")
        obj.EventStartInformation.Add("Guard")
        Dim cmb = Host(New EventStartUI)
        ' The hide flag is set before the list is assigned, in the order frmSelectEventStartItem
        ' uses.
        cmb.IsHideDefaultEventStartItem = True  ' frmSelectEventStartItem と同じ
        cmb.ShowEventStartList = obj.EventStartInformation
        Dim guard = obj.EventStartInformation.SearchItemFromName("Guard")
        cmb.SelectedStartItem = guard
        Assert.Same(guard, cmb.SelectedStartItem)
    End Sub

    <Fact>
    Public Sub EditSounds_ListsSounds_AndSetsPlayRule()
        Dim sounds As New SoundData(Dir)
        Dim bgm As New SoundDataItem_Wave(Dir, sounds) With {.Name = "Bgm"}
        ' The ID is taken from SetID before the sound is added to the list.
        bgm.ID = sounds.SetID() : sounds.Add(bgm)
        Dim rule As New PlaySoundRuleItem With {.Name = "Solo"}
        sounds.PlaySoundRuleList.Add(rule)
        Dim ui = Host(New EditSounds)
        ui.EditSoundData = sounds  ' frmMain.2 MakeProj
        Dim saves As Integer = 0
        AddHandler ui.SaveRequest, Sub(s, e) saves += 1

        Dim tree = Ctl(Of SoundListUI)(ui, "lstSounds")
        ' Each sound appears as a child of the first top-level node of the tree.
        Assert.Equal("Bgm", tree.Nodes(0).Nodes(0).Text)
        tree.SelectedNode = tree.Nodes(0).Nodes(0)
        Ctl(Of SoundRuleList)(ui, "lstSoundRules").Items(0).Selected = True
        ' With a sound and a rule both selected, Set writes the rule's ID into the sound and asks
        ' once for a save; Clear then sets RuleId back to -1.
        Click(ui, "btnSetRule")
        Assert.Equal(rule.ID, bgm.RuleId)
        Assert.Equal(1, saves)
        Click(ui, "btnClearRule")
        Assert.Equal(-1, bgm.RuleId)
    End Sub

    <Fact>
    Public Sub EditCommonChip_RenamesChip_AndRaisesUpdateChips()
        Dim chips As New MapChipList(True)
        Dim chip As New MapChips(True) With {.Name = "Grass"}
        chips.Add(chip)
        ' The shared chip list is swapped only for this test and always restored in Finally.
        Dim before As MapChipList = Projects.ChipPictures  ' 共有のチップ一覧は後で戻す（絵のないチップは保存できない）
        Projects.ChipPictures = chips
        Try
            Dim ui = Host(New EditCommonChip)
            ui.EditChipList = Projects.ChipPictures  ' frmMain.2
            Dim updates As Integer = 0
            AddHandler ui.UpdateChips, Sub(s, e) updates += 1
            Ctl(Of ListView)(ui, "lstChips").Items(0).Selected = True
            ' Rename acts on the chip that is selected, so row 0 is selected first.
            ClickAndAnswer(ui, "btnRenameChip", "Sand")
            Assert.Equal("Sand", chip.Name)
            Assert.Equal(1, updates)
        Finally
            Projects.ChipPictures = before
        End Try
    End Sub

    <Fact>
    Public Sub EditHitLine_ListsLines_AndAsksToFindTheSelectedLine()
        Dim lines As New HitLineList
        Dim line As New HitLine With {.Name = "Slope", .StartPosX = 0, .StartPosY = 10, .EndPosX = 40, .EndPosY = 30}
        lines.Add(line)
        Dim ui = Host(New EditHitLine)
        ui.EditHitLineList = lines  ' frmMain.3 SetupFormCampus
        Dim found As HitLine = Nothing
        Dim newLine As Integer = 0
        AddHandler ui.FindHitLineRequest, Sub(s, e) found = e.findLine
        AddHandler ui.EditNewLine, Sub(s, e) newLine += 1
        Ctl(Of ListView)(ui, "lstHitLines").Items(0).Selected = True
        Assert.True(line.IsSelected)
        Click(ui, "btnFindLine")
        Assert.Same(line, found)
        ' New Line only raises EditNewLine, once for each click.
        Click(ui, "btnNewLine")
        Assert.Equal(1, newLine)
    End Sub

    <Fact>
    Public Sub EditHistory_UndoesBackToTheChosenStep()
        Dim history As New ManageUndoRedo
        Dim value As String = "C"
        ' Both the do and undo steps write their first argument into value, so value shows which
        ' arguments were last applied.
        Dim setValue As UndoRedoItem.DoEvent = Function(p) As Object
                                                   value = CStr(p(0))
                                                   Return 0
                                               End Function
        ' Two groups are recorded, "A" first and then "B"; the asserts show the first list is the
        ' one applied on undo, so value never becomes "x".
        For Each step2 In {"A", "B"}
            history.GroupStart("名前変更")
            history.Add(New ArrayList From {step2}, New ArrayList From {"x"}, setValue)
            history.GroupEnd()
        Next
        Dim ui = Host(New EditHistory)
        ui.Histories = history : ui.UpdateList()  ' frmMain.3 と同じ
        Dim rows = Ctl(Of ListView)(ui, "lstHistory")
        Assert.Equal(2, rows.Items.Count)
        ' Row 0 is the older group: undoing back to it runs B's undo (value "B") and then A's
        ' (value "A"), leaving no groups and an empty list.
        rows.Items(0).Selected = True
        Click(ui, "btnUndo")
        Assert.Equal("A", value)
        Assert.Equal(0, history.Groups.Count)
        Assert.Equal(0, rows.Items.Count)
    End Sub

    <Fact>
    Public Sub ShortcutKeyList_AssignsPressedKey_OnlyWhenAccepted()
        Dim key As New ShortcutKeyButton("削除", Keys.Delete, False, 1)
        Dim list As New CounterList(Of ShortcutKeyButton)
        list.Add(New ShortcutKeyButton("基本設定", Keys.None, False, 0, True)) : list.Add(key)
        Dim lst = Host(New CommonShortcutKeySettingList)
        lst.ReferenceKeyList = list  ' frmEditSettings と同じ
        ' OnDoubleClick is protected, so it is called through reflection to start key editing on
        ' the selected row.
        Dim dbl As MethodInfo = GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        lst.Items(0).Selected = True : dbl.Invoke(lst, {EventArgs.Empty})
        ' Row 0 was built as a heading, so pressing D while it is selected leaves its key at None.
        lst.SetKey(Keys.D)  ' 見出し行には割り当てない
        lst.Items(1).Selected = True : dbl.Invoke(lst, {EventArgs.Empty})
        ' A modifier pressed alone does not end the entry, and D becomes the pending key; the
        ' button keeps Delete until AcceptEditKey is called.
        lst.SetKey(Keys.ShiftKey)
        lst.SetKey(Keys.D)
        Assert.Equal(Keys.Delete, key.KeyInfo)
        lst.AcceptEditKey()
        Assert.Equal(Keys.D, key.KeyInfo)
        Assert.Equal(Keys.None, list(0).KeyInfo)
    End Sub
End Class
