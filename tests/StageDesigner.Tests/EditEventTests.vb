Imports RunEng
Imports StageDesigner

''' <summary>
''' オブジェクトのイベント編集（EditEvent）を frmMain の配線どおりに使い、編集されたイベントを確かめます。
''' </summary>
Public Class EditEventTests
    ''' <summary>
    ''' Shared by every test in the class and created on the first Wire call, so all tests edit
    ''' their fresh objects against this one project instance.
    ''' </summary>
    Private Shared proj As Projects
    ''' <summary>
    ''' Compared with the runtime types returned by Commands, so each assertion checks which command
    ''' sits at which position.
    ''' </summary>
    Private Shared ReadOnly GameEnd As Type = GetType(StageEvent_GameEnd)
    Private Shared ReadOnly Dispose As Type = GetType(StageEvent_ThisEventDispose)
    Private Shared ReadOnly Wait As Type = GetType(StageEvent_Wait)

    ''' <summary>frmMain と同じ順に、プロジェクト・開始条件一覧・オブジェクトを渡します。</summary>
    Private Shared Function Wire(frm As Form, obj As MapObjects) As EditEvent
        ' The random folder name makes the project path differ on each run; after the first call
        ' the existing project is reused.
        If proj Is Nothing Then proj = New Projects(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName(), "test.prj"), False, True)
        ' The form is sized and shown before any editor property is set, so the editor receives
        ' its project, start list and object while already on a visible form.
        Dim ed As New EditEvent With {.Dock = DockStyle.Fill}
        frm.Size = New Size(900, 600)
        frm.Controls.Add(ed)
        frm.Show()
        ed.EditProject = proj
        ed.ShowStartInformation = True
        ' EditEventStarts comes from obj itself, so every edit made through the editor lands in
        ' obj.EventStartInformation, which the tests then read directly.
        ed.EditEventStarts = obj.EventStartInformation
        ed.EditObject = obj
        Return ed
    End Function

    Private Shared Function NewObject() As MapObjects
        ' Every call returns a separate object, although all of them share one path under the temp
        ' folder; the tests only read its in-memory EventStartInformation.
        Return New MapObjects(IO.Path.Combine(IO.Path.GetTempPath(), "EditEventTests", "obj.obj"), IO.Path.GetTempPath(), 32, 32, 1, True)
    End Function

    ''' <summary>コマンドツリーで type のコマンドを選んでダブルクリックします。</summary>
    Private Shared Sub AddFromTree(ed As EditEvent, type As Type)
        Dim tree = Ctl(Of EventPartsTreeUI)(ed, "treEventParts")
        ' Double-clicking the selected node adds that command: it is appended by default, or
        ' placed after the selected row when rdoInsert is chosen.
        tree.SelectedNode = FindNode(tree.Nodes, type)
        DoubleClick(tree)
    End Sub

    Private Shared Sub SelectRow(ed As EditEvent, index As Integer)
        Dim flow = Ctl(Of EventListUIVer2)(ed, "EventFlow")
        ' Every row is visited, so the row at index ends up as the only selected row and any
        ' earlier selection is cleared; an index past the end leaves no row selected.
        For Each row In flow.Item
            row.Selected = (row.Index = index)
        Next
    End Sub

    ''' <summary>次に開くダイアログ T の入力欄 box に text を入れて OK を押すよう予約します。</summary>
    Private Shared Function AnswerDialog(Of T As Form)(box As String, text As String) As Timer
        ' Polls every 100 ms because the dialog is opened modally by the caller's next action;
        ' ticks keep running on the UI thread inside that dialog's message loop, which lets the
        ' answer be typed while the caller is blocked.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If TypeOf f Is T Then
                                            ' Stops the timer before filling in the answer, so a
                                            ' later tick cannot answer again while PerformClick
                                            ' closes the dialog.
                                            answer.Stop()
                                            ' Takes the first control named box anywhere inside
                                            ' the dialog; indexing (0) throws if the dialog has no
                                            ' such control.
                                            f.Controls.Find(box, True)(0).Text = text
                                            CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        answer.Start()
        ' Returned so the caller can dispose it in a Using block, which also ends the polling if
        ' no dialog of type T ever opened.
        Return answer
    End Function

    Private Shared Function Commands(list As EventList) As Type()
        ' Maps each item's EventID through EventEngine.EventDB to its run object and returns the
        ' runtime types in list order; parameters are ignored.
        Return Enumerable.Range(0, list.Count).Select(Function(i) EventEngine.EventDB(list.Item(i).EventID).RunEventObject.GetType).ToArray()
    End Function

    <Fact>
    Public Sub AddAppendsAndInsertPutsAfterSelectedCommand()
        Using frm As New Form
            Dim obj = NewObject()
            Dim ed = Wire(frm, obj)
            Dim list = obj.EventStartInformation.Item(0).Events
            ' With no row selected, new commands are appended: GameEnd and then Dispose give
            ' {GameEnd, Dispose}.
            AddFromTree(ed, GameEnd)
            AddFromTree(ed, Dispose)
            Assert.Equal({GameEnd, Dispose}, Commands(list))
            SelectRow(ed, 0)
            ' With insert mode on and row 0 selected, Wait goes directly after GameEnd, which
            ' gives {GameEnd, Wait, Dispose}.
            Click(ed, "rdoInsert")
            AddFromTree(ed, Wait)
            Assert.Equal({GameEnd, Wait, Dispose}, Commands(list))
        End Using
    End Sub

    <Fact>
    Public Sub MoveAndDeleteSelectedCommand()
        Using frm As New Form
            Dim obj = NewObject()
            Dim ed = Wire(frm, obj)
            Dim list = obj.EventStartInformation.Item(0).Events
            For Each t In {GameEnd, Dispose, Wait}
                AddFromTree(ed, t)
            Next
            SelectRow(ed, 0)
            ' Trace: {GameEnd, Dispose, Wait} with row 0 moved down becomes {Dispose, GameEnd,
            ' Wait}; moving row 2 up swaps Wait and GameEnd; deleting row 0 then drops Dispose.
            Click(ed, "btnCommandDn")
            Assert.Equal({Dispose, GameEnd, Wait}, Commands(list))
            SelectRow(ed, 2)
            Click(ed, "btnCommandUp")
            Assert.Equal({Dispose, Wait, GameEnd}, Commands(list))
            SelectRow(ed, 0)
            Click(ed, "btnDelete")
            Assert.Equal({Wait, GameEnd}, Commands(list))
        End Using
    End Sub

    <Fact>
    Public Sub CopyPasteAddsCopiesAndCutRemoves()
        Using frm As New Form
            Dim obj = NewObject()
            Dim ed = Wire(frm, obj)
            Dim list = obj.EventStartInformation.Item(0).Events
            AddFromTree(ed, GameEnd)
            AddFromTree(ed, Wait)
            SelectRow(ed, 0)
            Click(ed, "btnCopy")
            Click(ed, "btnPaste")
            Assert.Equal({GameEnd, Wait, GameEnd}, Commands(list))
            ' A paste must create a new item rather than reuse the instance that was copied.
            Assert.NotSame(list.Item(0), list.Item(2))
            SelectRow(ed, 1)
            ' Cutting row 1 removes Wait, leaving {GameEnd, GameEnd}; the paste then puts Wait
            ' back after them.
            Click(ed, "btnCut")
            Click(ed, "btnPaste")
            Assert.Equal({GameEnd, GameEnd, Wait}, Commands(list))
            ' 別の開始条件のイベントへの貼り付け（データアイテムの付け替えを通る）
            Ctl(Of EventStartUI)(ed, "cmbEventStart").SelectedIndex = 1
            ' Index 1 is the second start condition, whose list starts empty, so this paste shows
            ' that the cut Wait is still on the clipboard after one paste and a change of start
            ' condition.
            Click(ed, "btnPaste")
            Assert.Equal({Wait}, Commands(obj.EventStartInformation.Item(1).Events))
        End Using
    End Sub

    <Fact>
    Public Sub PasteIntoAnotherObjectPointsTheCommandAtTheCopiedEventItem()
        Using frm As New Form
            Dim hero = NewObject()
            Dim ed = Wire(frm, hero)
            Dim own = hero.EventStartInformation.Item(0).Events
            ' The input dialog opened by adding a data item is answered with "Score", which
            ' becomes own.Datas.Item(0) for the later checks.
            Using AnswerDialog(Of frmInputDiag)("txtInput", "Score")
                Ctl(Of ToolStripItem)(Ctl(Of EditFlag)(ed, "EditLocalDB"), "btnAddDataItem").PerformClick()
            End Using
            AddFromTree(ed, GetType(StageEvent_IntDataBaseValueAdd))
            ' 計算結果の代入先に、イベントデータベースの Score を選ぶ
            Using pick As New Timer With {.Interval = 100}
                AddHandler pick.Tick, Sub()
                                          Dim f = Application.OpenForms.OfType(Of frmSelectDataItem).FirstOrDefault
                                          ' Ticks that come before the selection dialog has opened
                                          ' do nothing.
                                          If f Is Nothing Then Return
                                          pick.Stop()
                                          ' Index 1 switches the dialog's tree to the database
                                          ' that holds own.Datas, so that FindDataItem can select
                                          ' Score in it.
                                          Ctl(Of ComboBox)(f, "cmbUseDataBase").SelectedIndex = 1
                                          Ctl(Of StageDataBaseView)(f, "treSelectDataItem").FindDataItem(own.Datas.Item(0))
                                          Ctl(Of Button)(f, "btnOK").PerformClick()
                                      End Sub
                pick.Start()
                Ctl(Of Button)(Ctl(Of EditEventParameter)(ed, "lstEventParameter"), "btnSetDataBaseItem").PerformClick()
            End Using
            Click(ed, "btnCopy")
            Dim enemy = NewObject()
            ' Switches the same editor to a new object, start list first and then the object,
            ' while the clipboard still holds hero's command.
            ed.EditEventStarts = enemy.EventStartInformation
            ed.EditObject = enemy
            Click(ed, "btnPaste")
            ' 貼り付けたコマンドは Enemy のイベントデータベースに複製された Score(<日時>) を指し、Hero のコマンドは Score のまま
            Dim list = enemy.EventStartInformation.Item(0).Events
            ' The row text embeds the name of enemy's first event data item, which is the copy of
            ' Score made by the paste.
            Assert.Equal("加減算する(" & list.Datas.Item(0).Name & "=0+0)", Ctl(Of EventListUIVer2)(ed, "EventFlow").Item(0).Text)
            ' Both checks compare references: the pasted command points at enemy's copied item,
            ' and hero's command still points at hero's Score, so the paste neither shares nor
            ' rewires the source reference.
            Assert.Same(list.Datas.Item(0), CType(list.Item(0).Parameter, Param_IntDBValAddEvent).refItem)
            Assert.Same(own.Datas.Item(0), CType(own.Item(0).Parameter, Param_IntDBValAddEvent).refItem)
        End Using
    End Sub

    <Fact>
    Public Sub UndoAndRedoRestoreTheEventList()
        Using frm As New Form
            Dim obj = NewObject()
            Dim ed = Wire(frm, obj)
            Dim list = obj.EventStartInformation.Item(0).Events
            ' A freshly wired editor has nothing to undo.
            Assert.False(Ctl(Of ToolStripItem)(ed, "btnUndo").Enabled)
            AddFromTree(ed, GameEnd)
            AddFromTree(ed, Wait)
            SelectRow(ed, 0)
            Click(ed, "btnDelete")
            ' Each undo reverses one edit, newest first: the first brings back the deleted
            ' GameEnd, giving {GameEnd, Wait}, and the second removes the added Wait, giving
            ' {GameEnd}.
            Click(ed, "btnUndo")
            Assert.Equal({GameEnd, Wait}, Commands(list))
            Click(ed, "btnUndo")
            Assert.Equal({GameEnd}, Commands(list))
            Assert.True(Ctl(Of ToolStripItem)(ed, "btnRedo").Enabled)
            ' The two redos replay the Wait add and then the delete of row 0, which leaves {Wait},
            ' and the redo history is then empty.
            Click(ed, "btnRedo")
            Click(ed, "btnRedo")
            Assert.Equal({Wait}, Commands(list))
            Assert.False(Ctl(Of ToolStripItem)(ed, "btnRedo").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DisableAndEnableSelectedCommand()
        Using frm As New Form
            Dim obj = NewObject()
            Dim ed = Wire(frm, obj)
            Dim list = obj.EventStartInformation.Item(0).Events
            AddFromTree(ed, GameEnd)
            SelectRow(ed, 0)
            ' Disabling keeps the command in the list but clears RunEnable, and the flow row is
            ' shown prefixed with "//".
            Click(ed, "btnDisableEvent")
            Assert.False(list.Item(0).RunEnable)
            Assert.StartsWith("//", Ctl(Of EventListUIVer2)(ed, "EventFlow").Item(0).Text)
            Click(ed, "btnEnableEvent")
            Assert.True(list.Item(0).RunEnable)
        End Using
    End Sub

    <Fact>
    Public Sub AddedStartItemGetsItsOwnEventList()
        Using frm As New Form
            Dim obj = NewObject()
            Dim ed = Wire(frm, obj)
            ' The count is taken after wiring, so the assertion measures only the start item added
            ' through the dialog.
            Dim before = obj.EventStartInformation.Count
            ' GameEnd goes into start item 0 before the new item exists; this is used later to
            ' show that the two lists stay separate.
            AddFromTree(ed, GameEnd)
            Using AnswerDialog(Of frmInputDiag)("txtInput", "ボス戦")
                Ctl(Of Button)(ed, "btnAddStartItem").PerformClick()
            End Using
            Assert.Equal(before + 1, obj.EventStartInformation.Count)
            Dim added = obj.EventStartInformation.SearchItemFromName("ボス戦")
            Assert.True(added.IsNotConst)
            ' After the add the editor is on the new start item, so Wait lands in its own empty
            ' list and not in item 0.
            AddFromTree(ed, Wait)
            Assert.Equal({Wait}, Commands(added.Events))
            ' Switching back to index 0 sends new commands to the original list again, which keeps
            ' GameEnd and gains Dispose.
            Ctl(Of EventStartUI)(ed, "cmbEventStart").SelectedIndex = 0
            AddFromTree(ed, Dispose)
            Assert.Equal({GameEnd, Dispose}, Commands(obj.EventStartInformation.Item(0).Events))
        End Using
    End Sub

    <Fact>
    Public Sub CommentLinesAndParameterEditAreUndoable()
        Using frm As New Form
            Dim obj = NewObject()
            Dim ed = Wire(frm, obj)
            Dim list = obj.EventStartInformation.Item(0).Events
            Using AnswerDialog(Of frmAddEventComment)("txtComment", "一行目" & vbCrLf & "二行目")
                Click(ed, "btnComment")
            End Using
            ' A two-line comment becomes two consecutive comment commands, each saving the text of
            ' one line.
            Assert.Equal({"一行目", "二行目"}, {list.Item(0).Parameter.OutputSaveStr, list.Item(1).Parameter.OutputSaveStr})
            ' 追加したコメントのパラメータが表示されているので、書き換えて Enter で確定する
            Dim box = FindText(Ctl(Of EditEventParameter)(ed, "lstEventParameter"))
            box.Text = "変更"
            ' Enter sent through SetKeyDn commits the typed text to the second comment's
            ' parameter.
            ed.SetKeyDn(Keys.Enter, False, False)
            Assert.Equal("変更", list.Item(1).Parameter.OutputSaveStr)
            ' The first undo reverts only the parameter edit; the second removes both comment rows
            ' at once, so the two-line insert is a single undo step and the list ends up empty.
            Click(ed, "btnUndo")
            Assert.Equal("二行目", list.Item(1).Parameter.OutputSaveStr)
            Click(ed, "btnUndo")
            Assert.Equal(0, list.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ToolsShowTheirMessageAndLeavingClearsIt()
        Using frm As New Form
            Dim ed = Wire(frm, NewObject())
            Dim messages As New List(Of String)
            ' Records each StringInfo raised by SendEditMessage, in the order raised.
            AddHandler ed.SendEditMessage, Sub(s, e) messages.Add(e.StringInfo)
            Dim move = New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)
            ' OnMouseMove is protected, so it is invoked through reflection: on ToolStripItem for
            ' the toolbar item and on Control for the button, which raises each hover message
            ' without a real mouse.
            GetType(ToolStripItem).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(Of ToolStripItem)(ed, "btnAllSerial"), {move})
            GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(Of Button)(ed, "btnAddStartItem"), {move})
            ' Leaving the button sends "操作待ち", the third expected message.
            GetType(Control).GetMethod("OnMouseLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(Of Button)(ed, "btnAddStartItem"), {EventArgs.Empty})
            Assert.Equal({"全てのイベントコマンドを直列モードにする。", "イベント開始条件を追加します。", "操作待ち"}, messages)
        End Using
    End Sub

    Private Shared Function FindText(parent As Control) As TextBox
        ' Each child is checked before the walk descends into it; the first TextBox found wins,
        ' and Nothing is returned when the subtree has none.
        For Each c As Control In parent.Controls
            If TypeOf c Is TextBox Then Return CType(c, TextBox)
            Dim found = FindText(c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Class
