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
    Private Shared Sub WhenShown(Of T As Form)(act As Action(Of T))
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is T AndAlso f.Visible Then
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
        WhenShown(Of Form)(Sub(f) f.DialogResult = DialogResult.Yes)
        Click(ed, "btnDelete")
        p.SaveProject()
        Dim p2 = OpenProject("D")
        Assert.Null(p2.StageDatas.SearchItemFromNames({"HP"}))
        Dim atk = p2.StageDatas.SearchItemFromNames({"Enemy", "Attack"})
        Assert.Equal(2.5, CDbl(atk.Value.GetData))
    End Sub
End Class
