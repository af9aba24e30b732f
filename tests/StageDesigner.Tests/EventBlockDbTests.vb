Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' イベントブロック・データベース・定数リスト・検索を、編集画面の部品を通して確かめます。
''' </summary>
Public Class EventBlockDbTests
    Implements IDisposable

    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly lForms As New List(Of Form)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In lForms : f.Dispose() : Next
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
    End Sub

    Private Function OpenProject(name As String) As Projects
        PictureResourceList.ResourceItems.Clear()
        Projects.ChipPictures?.Clear()
        Projects.StageKey.Clear()
        Projects.SoundDatas?.Clear()
        Projects.StageEnumList.Clear()
        Dim p As New Projects(IO.Path.Combine(lDir, name, name & ".prj"), True, True)
        MapEditInterface.EditProjects = p
        Return p
    End Function

    Private Function Host(Of T As Control)(c As T) As T
        Dim frm As New Form With {.Size = New Size(900, 650)}
        lForms.Add(frm)
        c.Dock = DockStyle.Fill
        frm.Controls.Add(c)
        frm.Show()
        Return c
    End Function

    Private Shared Function Ctl(Of T)(c As Object, name As String) As T
        Return CType(c.GetType.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(c), T)
    End Function

    Private Shared Sub Click(c As Object, name As String)
        Dim b = Ctl(Of Object)(c, name)
        If TypeOf b Is ToolStripItem Then CType(b, ToolStripItem).PerformClick() Else CType(b, Button).PerformClick()
    End Sub

    ''' <summary>次に開くフォーム T に act をさせるよう予約します（モーダルの間にタイマーで動く）。</summary>
    Private Shared Sub WhenShown(Of T As Form)(act As Action(Of T), Optional typeName As String = Nothing)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is T AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType.Name = typeName) Then
                                         tmr.Stop()
                                         act(CType(f, T))
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    Private Shared Sub AnswerName(name As String)
        WhenShown(Of frmInputDiag)(Sub(f)
                                       f.Controls.Find("txtInput", True)(0).Text = name
                                       CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                   End Sub)
    End Sub

    ''' <summary>次のメッセージボックス（Mono の MessageBoxForm）に result で答えます。</summary>
    Private Shared Sub AnswerMessage(result As DialogResult)
        WhenShown(Of Form)(Sub(f) f.DialogResult = result, "MessageBoxForm")
    End Sub

    ''' <summary>共有データベースの編集（EditFlag）でデータアイテムを作ります。</summary>
    Private Function AddSharedItem(p As Projects, name As String) As StageDatabaseItem
        Dim ed = Host(New EditFlag)
        ed.EditProject = p
        AnswerName(name)
        Click(ed, "btnAddDataItem")
        Return Ctl(Of StageDataBaseViewEx)(ed, "treDataBaseView").SelectedDataItem
    End Function

    ''' <summary>コマンドツリーで type のコマンドを選んでダブルクリックします。</summary>
    Private Shared Sub AddCommand(ed As EditEvent, type As Type)
        Dim tree = Ctl(Of EventPartsTreeUI)(ed, "treEventParts")
        tree.SelectedNode = FindNode(tree.Nodes, type)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {EventArgs.Empty})
    End Sub

    Private Shared Function FindNode(nodes As TreeNodeCollection, type As Type) As TreeNode
        For Each n As TreeNode In nodes
            If TypeOf n.Tag Is EventDBItem AndAlso CType(n.Tag, EventDBItem).RunEventObject.GetType Is type Then Return n
            Dim found = FindNode(n.Nodes, type)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>次のデータアイテム選択（frmSelectDataItem）で item を選んで OK を押します。</summary>
    Private Shared Sub PickDataItem(item As StageDatabaseItem)
        WhenShown(Of frmSelectDataItem)(Sub(f)
                                            Dim tre = Ctl(Of StageDataBaseView)(f, "treSelectDataItem")
                                            tre.ExpandAll()
                                            tre.FindDataItem(item)
                                            Console.WriteLine("pick " & (tre.SelectedDataItem Is Nothing) & " nodes " & tre.Nodes.Count & " " & tre.Enabled)
                                            Click(f, "btnOK")
                                        End Sub)
    End Sub

    ''' <summary>最後のコマンドのパラメータ row に、データアイテム選択（frmSelectDataItem）で item を設定します。</summary>
    Private Shared Sub SetDataParam(ed As EditEvent, row As Integer, item As StageDatabaseItem)
        Dim prm = Ctl(Of EditEventParameter)(ed, "lstEventParameter")
        Dim lst = Ctl(Of ListView)(prm, "lstParameter")
        lst.Items(row).Selected = True
        WhenShown(Of frmSelectDataItem)(Sub(f)
                                            Dim tre = Ctl(Of StageDataBaseView)(f, "treSelectDataItem")
                                            tre.ExpandAll()
                                            tre.FindDataItem(item)
                                            Click(f, "btnOK")
                                        End Sub)
        Click(prm, "btnSetDataBaseItem")
    End Sub

    ''' <summary>オブジェクト一覧の「新規作成」でオブジェクトを作り、frmMain と同じ順にイベント編集へ渡します。</summary>
    Private Function NewObjectEditor(p As Projects, name As String) As EditEvent
        Dim lst = Host(New EditObjectList)
        lst.EditProject = p
        lst.ObjectFileList = p.ObjectFileList
        lst.EditEnable = True
        AnswerName(name)
        Click(lst, "btnNewObject")
        Dim ed = Host(New EditEvent)
        ed.EditProject = p
        ed.ShowStartInformation = True
        ed.EditEventStarts = lst.SelectedObject.EventStartInformation
        ed.EditObject = lst.SelectedObject
        Return ed
    End Function

    ''' <summary>イベントブロックの一覧で block をダブルクリックしてイベントに加えます。</summary>
    Private Shared Sub AddBlockCall(ed As EditEvent, block As EventStartList.EventStartListItem)
        Ctl(Of TabControl)(ed, "tabEventParts").SelectedTab = Ctl(Of TabPage)(ed, "tbpEventBlock")
        Dim lst = Ctl(Of EventBlocksListUI)(ed, "lstEventBlocks")
        lst.UpdateList()
        lst.FindEventBlock(block)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lst, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Explore()
        Dim p = OpenProject("A")
        Dim hp = AddSharedItem(p, "HP")
        Dim frm As New frmEditEventBlock(p)
        lForms.Add(frm)
        frm.Show()
        AnswerName("Boss")
        Click(frm, "btnNew")
        Dim block = p.EventBlocks.Item(0)
        Dim ed = Ctl(Of EditEvent)(frm, "EditEventUI")
        AddCommand(ed, GetType(StageEvent_IntDataBaseValueAdd))
        SetDataParam(ed, 0, hp)
        Dim prm = CType(block.Events.Item(0).Parameter, Param_IntDBValAddEvent)
        Assert.Same(hp, prm.lEditListItem(0).setValue.ReferenceDataItem)
        For Each name In {"hero", "enemy"}
            Dim oed = NewObjectEditor(p, name)
            AddCommand(oed, GetType(StageEvent_IntDataBaseValueAdd))
            SetDataParam(oed, 0, hp)
            AddBlockCall(oed, block)
        Next
        Assert.Equal(-1, p.ObjectFileList.SearchObjFromName("enemy").EventStartInformation.Item(0).Events.Item(1).EventID)
        Dim refs As New List(Of String)
        WhenShown(Of frmFindReference)(Sub(f)
                                           For Each it As ListViewItem In Ctl(Of ListView)(f, "lstResult").Items
                                               refs.Add(it.Text)
                                           Next
                                           f.Close()
                                       End Sub)
        Ctl(Of EventBlocksListUI)(frm, "lstEventBlocks").FindEventBlock(block)
        Click(frm, "btnFindReference")
        Assert.Equal({"hero", "enemy"}, refs)
        ' data item references
        Dim dbed = Host(New EditFlag)
        dbed.EditProject = p
        Ctl(Of StageDataBaseViewEx)(dbed, "treDataBaseView").FindDataItem(hp)
        Click(dbed, "btnFindReference")
        Dim res = Application.OpenForms.OfType(Of frmResultFindReferenceDataItem).First
        For Each it As ListViewItem In Ctl(Of ListView)(res, "lstResult").Items
            Console.WriteLine(String.Join("|", it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text)))
        Next
        res.Close()
        Dim fd As New frmFindDataItem(p)
        lForms.Add(fd)
        fd.Show()
        Ctl(Of TextBox)(fd, "txtFindItemName").Text = "HP"
        Click(fd, "btnFind")
        For Each it As ListViewItem In Ctl(Of ListView)(fd, "lstResult").Items
            Console.WriteLine(String.Join("|", it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text)))
        Next
        p.SaveProject()
        Dim p2 = OpenProject("A")
        Assert.Equal("Boss", p2.EventBlocks.Item(0).Name)
        Dim prm2 = p2.EventBlocks.Item(0).Events.Item(0).Parameter
        prm2.RunProject = p2
        Assert.Equal("HP", prm2.lEditListItem(0).setValue.ReferenceDataItem.Name)
        ' export
        Dim frm2 As New frmEditEventBlock(p2)
        lForms.Add(frm2)
        frm2.Show()
        Ctl(Of EventBlocksListUI)(frm2, "lstEventBlocks").FindEventBlock(p2.EventBlocks.Item(0))
        Dim outDir = IO.Path.Combine(lDir, "out")
        IO.Directory.CreateDirectory(outDir)
        WhenShown(Of Form)(Sub(f) Console.WriteLine("shown " & f.GetType.Name & " " & f.Text))
        Dim blk = New EventBlockIO(p2, True, ConflictMode.Check, SameNameMode.Check)
        Assert.True(blk.ExportBlock(p2.EventBlocks.Item(0), IO.Path.Combine(outDir, "Boss.blk")))
        Dim pb = OpenProject("B")
        Dim hpB = AddSharedItem(pb, "HP")
        Dim io2 = New EventBlockIO(pb, True, ConflictMode.Check, SameNameMode.Check)
        Dim nb As EventStartList.EventStartListItem = Nothing
        io2.StartImport()
        Assert.True(io2.ImportBlock(nb, IO.Path.Combine(outDir, "Boss.blk"), Nothing))
        io2.EndImport()
        Assert.Equal("Boss", pb.EventBlocks.Item(0).Name)
        Dim prmB = pb.EventBlocks.Item(0).Events.Item(0).Parameter
        prmB.RunProject = pb
        Assert.Same(hpB, prmB.lEditListItem(0).setValue.ReferenceDataItem)
    End Sub
    <Fact>
    Public Sub ExploreDb()
        Dim p = OpenProject("D")
        Dim ed = Host(New EditFlag)
        ed.EditProject = p
        Dim tre = Ctl(Of StageDataBaseViewEx)(ed, "treDataBaseView")
        AnswerName("HP")
        Click(ed, "btnAddDataItem")
        tre.SelectedNode = tre.Nodes(0)
        AnswerName("Enemy")
        Click(ed, "btnAddDataBase")
        AnswerName("Power")
        Click(ed, "btnAddDataItem")
        Ctl(Of TextBox)(ed, "txtName").Text = "Attack"
        Dim types = Ctl(Of StageDataTypeList)(ed, "lstDataType")
        For Each it As ListViewItem In types.Items
            it.Selected = (TypeOf it.Tag Is StageData_Double)
        Next
        Ctl(Of TextBox)(ed, "txtValue").Text = "2.5"
        Click(ed, "btnAccept")
        tre.SelectedNode = tre.Nodes(0).Nodes(0)
        Assert.Equal("HP", tre.SelectedDataItem.Name)
        AnswerMessage(DialogResult.Yes)
        Click(ed, "btnDelete")
        p.SaveProject()
        Dim p2 = OpenProject("D")
        Assert.Null(p2.StageDatas.SearchItemFromNames({"HP"}))
        Dim atk = p2.StageDatas.SearchItemFromNames({"Enemy", "Attack"})
        Assert.Equal(2.5, CDbl(atk.Value.GetData))
    End Sub
    <Fact>
    Public Sub ExploreEnum()
        Dim p = OpenProject("E")
        Dim frm As New frmEditEnumList
        lForms.Add(frm)
        frm.Show()
        AnswerName("Dir")
        Click(frm, "btnAddEnumItem")
        Dim lst = Ctl(Of ListView)(frm, "lstEnums")
        lst.Items(0).Selected = True
        WhenShown(Of frmSetEnumVal)(Sub(f)
                                        For Each kv In {("Left", "1"), ("Right", "2")}
                                            Dim k = kv
                                            WhenShown(Of frmMakeEnumItemDiag)(Sub(m)
                                                                                  Ctl(Of TextBox)(m, "txtName").Text = k.Item1
                                                                                  Ctl(Of TextBox)(m, "txtValue").Text = k.Item2
                                                                                  Click(m, "btnOK")
                                                                              End Sub)
                                            Click(f, "btnAddValue")
                                        Next
                                        Click(f, "btnOK")
                                    End Sub)
        Click(frm, "btnEditItem")
        Assert.Equal("2", lst.Items(0).SubItems(1).Text)
        p.SaveProject()
        OpenProject("E")
        Dim dir = Projects.StageEnumList.Item(0)
        Assert.Equal({"Dir", "Left", "2"}, {dir.Name, dir.Item.Item(0).Name, CStr(dir.Item.Item(1).Value)})
    End Sub
    <Fact>
    Public Sub ExploreIf()
        Dim p = OpenProject("F")
        Dim hp = AddSharedItem(p, "HP")
        Dim ed = NewObjectEditor(p, "hero")
        AddCommand(ed, GetType(StageEvent_If))
        Dim prm = Ctl(Of EditEventParameter)(ed, "lstEventParameter")
        Ctl(Of ListView)(prm, "lstParameter").Items(0).Selected = True
        WhenShown(Of EditIfParamDiagV2)(Sub(f)
                                            Dim c1 = Ctl(Of EditIfParameterInformation)(f, "EditIfParameterInformation1")
                                            Dim c2 = Ctl(Of EditIfParameterInformation)(f, "EditIfParameterInformation2")
                                            Ctl(Of ComboEx.NonLeakComboV2)(c1, "cmbCompare").SelectedIndex = 0
                                            WhenShown(Of frmSelectDataItem)(Sub(d)
                                                                                Ctl(Of StageDataBaseView)(d, "treSelectDataItem").FindDataItem(hp)
                                                                                Click(d, "btnOK")
                                                                                Dim cmb2 = Ctl(Of ComboEx.NonLeakComboV2)(c2, "cmbCompare")
                                                                                Console.WriteLine("c2 items " & cmb2.Items.Count)
                                                                                cmb2.SelectedIndex = 0
                                                                                Ctl(Of TextBox)(c2, "txtSetText").Text = "3"
                                                                                Ctl(Of ComboBox)(f, "cmbOperator").SelectedIndex = 4
                                                                                Click(f, "btnOK")
                                                                            End Sub)
                                            Click(c1, "btnSetDataBaseButton")
                                        End Sub)
        Click(prm, "btnEditIfParam")
        Dim ifp = CType(p.ObjectFileList.Item(0).EventStartInformation.Item(0).Events.Item(0).Parameter, Param_If)
        Console.WriteLine(ifp.Compare1.GetType.Name & " " & ifp.Compare2.GetType.Name & " " & ifp.CompareOperator.ToString)
    End Sub
    <Fact>
    Public Sub ExploreRaise()
        Dim p = OpenProject("G")
        Dim ed = NewObjectEditor(p, "hero")
        AnswerName("Attack")
        Ctl(Of Button)(ed, "btnAddStartItem").PerformClick()
        Ctl(Of EventStartUI)(ed, "cmbEventStart").SelectedIndex = 0
        AddCommand(ed, GetType(StageEvent_RaiseEvent))
        Dim prm = Ctl(Of EditEventParameter)(ed, "lstEventParameter")
        Dim lst = Ctl(Of ListView)(prm, "lstParameter")
        For Each it As ListViewItem In lst.Items
            Console.WriteLine(it.Text & " | " & If(it.SubItems.Count > 1, it.SubItems(1).Text, ""))
        Next
        lst.Items(0).Selected = True
        WhenShown(Of frmSelectEventStartItem)(Sub(f)
                                                  Click(f, "btnSetMe")
                                                  Ctl(Of EventStartUI)(f, "cmbEventStart").SelectedIndex = 0
                                                  Click(f, "btnOK")
                                              End Sub)
        Click(prm, "btnSetEventStartItem")
        For Each it As ListViewItem In lst.Items
            Console.WriteLine(it.Text & " | " & If(it.SubItems.Count > 1, it.SubItems(1).Text, ""))
        Next
        Dim ev = p.ObjectFileList.Item(0).EventStartInformation.Item(0).Events.Item(0)
        Console.WriteLine(ev.Parameter.OutputSaveStr)
    End Sub
    <Fact>
    Public Sub ExploreExpr()
        Dim p = OpenProject("H")
        Dim hp = AddSharedItem(p, "HP")
        Dim ed = NewObjectEditor(p, "hero")
        WhenShown(Of frmEditExpression)(Sub(f)
                                            PickDataItem(hp)
                                            Click(f, "btnSetInDataItem")
                                            PickDataItem(hp)
                                            Click(f, "btnAddDataItem")
                                            Dim t = Ctl(Of TextBox)(f, "txtInput")
                                            Console.WriteLine("txt " & t.Text)
                                            t.Text &= "*2+1"
                                            Click(f, "btnAccept")
                                        End Sub)
        Click(ed, "btnAddCalc")
        Dim ev = p.ObjectFileList.Item(0).EventStartInformation.Item(0).Events.Item(0)
        Console.WriteLine(ev.EventID & " " & ev.Parameter.OutputSaveStr)
        CType(hp.Value, StageData_Int).Value = 5
    End Sub
    <Fact>
    Public Sub ExploreSel()
        Dim p = OpenProject("I")
        Dim hp = AddSharedItem(p, "HP")
        Using d As New frmSelectDataItem(p, Nothing, Nothing, Nothing, False)
            d.SetFilter(EventParameter.EditEventItem.FILTER_VALUE_NONREFERENCE)
            PickDataItem(hp)
            Dim n0 As TreeNode = Nothing
            AddHandler Ctl(Of StageDataBaseView)(d, "treSelectDataItem").AfterSelect, Sub(o, e) n0 = Ctl(Of StageDataBaseView)(d, "treSelectDataItem").Nodes(0)
            d.ShowDialog()
            Console.WriteLine("same " & (n0 Is Ctl(Of StageDataBaseView)(d, "treSelectDataItem").Nodes(0)))
            Dim tre = Ctl(Of StageDataBaseView)(d, "treSelectDataItem")
            Console.WriteLine("after " & tre.IsHandleCreated & " " & (tre.SelectedNode Is Nothing) & " " & tre.Nodes.Count)
        End Using
    End Sub
    <Fact>
    Public Sub ExploreRich()
        Dim p = OpenProject("J")
        Dim hp = AddSharedItem(p, "HP")
        Dim ed = NewObjectEditor(p, "hero")
        AddCommand(ed, GetType(StageEvent_ObjectText))
        Dim prm = Ctl(Of EditEventParameter)(ed, "lstEventParameter")
        Dim lst = Ctl(Of ListView)(prm, "lstParameter")
        Dim ev = p.ObjectFileList.Item(0).EventStartInformation.Item(0).Events.Item(0)
        Dim row = ev.Parameter.lEditListItem.FindIndex(Function(x) x.EditMode = EventParameter.EditEventItem.ParamEditMode.RichText)
        Console.WriteLine("row " & row)
        lst.Items(row).Selected = True
        WhenShown(Of frmEditRichText)(Sub(f)
                                          Dim rtb = Ctl(Of RichTextBox)(f, "rtbEditText")
                                          rtb.Text = "HP="
                                          rtb.SelectionStart = 3
                                          PickDataItem(hp)
                                          Click(f, "btnAddDataItem")
                                          Console.WriteLine("rtb " & rtb.Text)
                                          Click(f, "btnAccept")
                                      End Sub)
        Click(prm, "btnSetRichText")
        Console.WriteLine("val " & CStr(ev.Parameter.lEditListItem(row).setValue))
        For Each it As ListViewItem In lst.Items
            Console.WriteLine(it.Text & " | " & If(it.SubItems.Count > 1, it.SubItems(1).Text, ""))
        Next
    End Sub
    <Fact>
    Public Sub ExploreFind()
        Dim p = OpenProject("K")
        Dim frm As New frmEditEventBlock(p)
        lForms.Add(frm)
        frm.Show()
        AnswerName("Boss")
        Click(frm, "btnNew")
        AnswerName("Other")
        Click(frm, "btnNew")
        Dim boss = p.EventBlocks.Item(0)
        Dim ed = Ctl(Of EditEvent)(frm, "EditEventUI")
        ed.TabChange_DataBase()
        Dim local = Ctl(Of EditFlag)(ed, "EditLocalDB")
        Console.WriteLine("local root " & (local.EditRootBase Is p.EventBlocks.Item(1).Events.Datas))
        Ctl(Of EventBlocksListUI)(frm, "lstEventBlocks").FindEventBlock(boss)
        Console.WriteLine("local root boss " & (local.EditRootBase Is boss.Events.Datas))
        AnswerName("Cnt")
        Click(local, "btnAddDataItem")
        Dim fd As New frmFindDataItem(p)
        lForms.Add(fd)
        fd.Show()
        Ctl(Of TextBox)(fd, "txtFindItemName").Text = "Cnt"
        Click(fd, "btnFind")
        Dim res = Ctl(Of ListView)(fd, "lstResult")
        Console.WriteLine(res.Items(0).SubItems(1).Text)
        res.Items(0).Selected = True
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(res, {EventArgs.Empty})
        Dim opened = Application.OpenForms.OfType(Of frmEditEventBlock).Last
        Console.WriteLine("opened new " & (opened IsNot frm))
        Dim sel = Ctl(Of EventBlocksListUI)(opened, "lstEventBlocks").SelectedEventBlock
        Console.WriteLine("sel " & If(sel Is Nothing, "-", sel.Name))
        Dim l2 = Ctl(Of EditFlag)(Ctl(Of EditEvent)(opened, "EditEventUI"), "EditLocalDB")
        Dim si = Ctl(Of StageDataBaseViewEx)(l2, "treDataBaseView").SelectedDataItem
        Console.WriteLine("item " & If(si Is Nothing, "-", si.Name))
    End Sub
    <Fact>
    Public Sub ExploreCopy()
        Dim p = OpenProject("L")
        Dim hero = NewObjectEditor(p, "hero")
        Dim heroObj = p.ObjectFileList.SearchObjFromName("hero")
        Dim info = Host(New EditObjectInfo)
        info.EditProject = p
        info.EditObject = heroObj
        Ctl(Of CheckBox)(info, "chkObjectDataBase").Checked = True
        Click(info, "btnEditObjectDatabase")
        Dim dbf = Application.OpenForms.OfType(Of frmEditDataBase).Last
        Dim odb = Ctl(Of EditFlag)(dbf, "EditDatas")
        AnswerName("Power")
        Click(odb, "btnAddDataItem")
        dbf.Close()
        Dim power = heroObj.ObjectDataBase.SearchItemFromNames({"Power"})
        Console.WriteLine("power " & (power IsNot Nothing) & " enable " & heroObj.ObjectDatabaseEnable)
        AddCommand(hero, GetType(StageEvent_IntDataBaseValueAdd))
        Dim prm = Ctl(Of EditEventParameter)(hero, "lstEventParameter")
        Ctl(Of ListView)(prm, "lstParameter").Items(0).Selected = True
        WhenShown(Of frmSelectDataItem)(Sub(f)
                                            Ctl(Of ComboBox)(f, "cmbUseDataBase").SelectedIndex = 2
                                            Dim tre = Ctl(Of StageDataBaseView)(f, "treSelectDataItem")
                                            tre.FindDataItem(power)
                                            Console.WriteLine("found " & (tre.SelectedDataItem IsNot Nothing))
                                            Click(f, "btnOK")
                                        End Sub)
        Click(prm, "btnSetDataBaseItem")
        Dim flow = Ctl(Of EventListUIVer2)(hero, "EventFlow")
        For Each row In flow.Item
            row.Selected = True
        Next
        Click(hero, "btnCopy")
        NewObjectEditor(p, "enemy")
        Dim enemyObj = p.ObjectFileList.SearchObjFromName("enemy")
        hero.EditEventStarts = enemyObj.EventStartInformation
        hero.EditObject = enemyObj
        Click(hero, "btnPaste")
        Dim ev = p.ObjectFileList.SearchObjFromName("enemy").EventStartInformation.Item(0).Events
        Console.WriteLine("pasted " & ev.Count & " children " & ev.Datas.ChildItem.Count)
        For Each c As StageDatabase In ev.Datas.ChildItem
            Console.WriteLine(" child " & c.Name & " items " & c.Count)
        Next
        Dim pp = ev.Item(0).Parameter
        Dim dbp = CType(pp.lEditListItem(0).setValue, StageEventParam_DataBase)
        Console.WriteLine("use " & dbp.UseDataBase.ToString & " " & If(dbp.ReferenceDataItem Is Nothing, "-", dbp.ReferenceDataItem.Name & " in " & dbp.ReferenceDataItem.ParentBase.Name))
    End Sub
End Class
