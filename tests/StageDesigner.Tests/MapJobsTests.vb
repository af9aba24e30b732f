Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' マップ編集の仕事（チップ・レイヤー・配置オブジェクト・接続点・斜面・カメラ・保存と読み込み）を、
''' frmMain がつなぐとおり EditMapControl（キャンバスへのマウス）とその道具、MapEditInterface を通して確かめます。
''' </summary>
Public Class MapJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, because xUnit creates a
    ''' new instance for every test and calls Dispose after it.
    ''' </summary>
    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private lForm As Form
    Private lCtl As EditMapControl
    Private lChip As MapChips

    ''' <summary>
    ''' Disposing the form also disposes the EditMapControl placed on it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If lForm IsNot Nothing Then lForm.Dispose()
        ' Delete errors are swallowed, so a leftover locked file cannot turn a passing test into a
        ' failure.
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
    End Sub

    ''' <summary>プロジェクト（64×64 の絵から 32 のチップ 2×2、オブジェクト 32×32）を作り、10×8 マス（32）の新規マップを開きます。</summary>
    Private Function OpenNewMap() As MapEditInterface
        ' 通行マーカーの絵（ID 30）は一度しか足されないので残します。
        Dim marker As PictureResource = PictureResourceList.ResourceItems(30)
        ' The picture list is reached through the type and is shared across tests, so it is
        ' emptied to keep resources from earlier tests out. Only the marker picture is put back.
        PictureResourceList.ResourceItems.Clear()
        If marker IsNot Nothing Then PictureResourceList.ResourceItems.Add(marker)
        ' ?. skips the clear when no chip list exists yet.
        Projects.ChipPictures?.Clear()
        Dim p As New Projects(IO.Path.Combine(lDir, "Map", "Map.prj"), True, True)
        MapEditInterface.EditProjects = p
        Dim pict As String = IO.Path.Combine(p.ProjectPath, "Resources", "Pictures", "tile.png")
        Using bmp As New Bitmap(64, 64)
            bmp.Save(pict, Imaging.ImageFormat.Png)
        End Using
        ' The tile saved above is registered as a picture resource before the chip set built on it
        ' is created.
        PictureResourceList.Add(pict, 1, True)
        lChip = New MapChips(1, 0, True, 32, 32)
        Projects.ChipPictures.Add(lChip)
        p.ObjectFileList.Add("enemy", 32, 32)
        lForm = New Form With {.Width = 400, .Height = 300}
        lCtl = New EditMapControl With {.Dock = DockStyle.Fill}
        lForm.Controls.Add(lCtl)
        lForm.Show()
        ' Each cell is 32 px, so canvas pixel p lies in cell p \ 32. The tests below rely on this:
        ' x=40 is column 1, x=80 is column 2 and x=140 is column 4.
        lCtl.NewMap("stage1.map", 10, 8, 32, 32, New PictureBoxEx(), Nothing)
        Threading.Thread.Sleep(600)   ' 開始直後 500ms のマウスは読み捨てられる
        Application.DoEvents()
        Return lCtl.EditInterface
    End Function

    Private Function Canvas() As PictureBoxEx
        ' Searches depth-first through nested child controls for the first PictureBoxEx. It
        ' returns Nothing if there is none, and Mouse would then fail on Invoke.
        Dim todo As New Stack(Of Control)({lCtl})
        While todo.Count > 0
            Dim c = todo.Pop()
            If TypeOf c Is PictureBoxEx Then Return c
            For Each k As Control In c.Controls : todo.Push(k) : Next
        End While
        Return Nothing
    End Function

    ''' <summary>キャンバスにマウスの出来事を送ります（kind は MouseDown / MouseMove / MouseUp）。</summary>
    Private Sub Mouse(kind As String, x As Integer, y As Integer, Optional b As MouseButtons = MouseButtons.Left)
        ' Control's protected OnMouseDown, OnMouseMove and OnMouseUp are called by reflection.
        ' Invoke dispatches virtually, so the canvas's overrides and handlers run as for a real
        ' event, with one click and no wheel delta.
        GetType(Control).GetMethod("On" & kind, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Canvas(), {New MouseEventArgs(b, 1, x, y, 0)})
    End Sub

    ''' <summary>押して（4 px 刻みで）動かして離し、ボタンなしで一度動かします。</summary>
    Private Sub Drag(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, Optional b As MouseButtons = MouseButtons.Left)
        Mouse("MouseDown", x1, y1, b)
        ' One move is sent per 4 px of the longer axis, and at least one. Dragging from 40,40 to
        ' 80,40 gives 40 \ 4 = 10 moves, with the last landing exactly on 80,40, so no cell in
        ' between is skipped.
        Dim n As Integer = Math.Max(1, Math.Max(Math.Abs(x2 - x1), Math.Abs(y2 - y1)) \ 4)
        For k As Integer = 1 To n
            Mouse("MouseMove", x1 + (x2 - x1) * k \ n, y1 + (y2 - y1) * k \ n, b)
        Next
        Mouse("MouseUp", x2, y2, b)
        ' A move with no button follows the release, as a real mouse would send.
        Mouse("MouseMove", x2, y2, MouseButtons.None)
    End Sub

    Private Sub Click(x As Integer, y As Integer, Optional b As MouseButtons = MouseButtons.Left)
        Mouse("MouseDown", x, y, b)
        Mouse("MouseUp", x, y, b)
        Mouse("MouseMove", x, y, MouseButtons.None)
    End Sub

    ''' <summary>編集レイヤーのセルのチップ（絵の中の位置、空なら "-"）。</summary>
    Private Function Cell(x As Integer, y As Integer) As String
        ' MapData is indexed by cell, not by pixel.
        Dim c As PutChips = lCtl.EditInterface.EditLayer.MapData(x, y)
        If c.ChipPicture Is Nothing Then Return "-"
        Return c.PicturePointX & "," & c.PicturePointY
    End Function

    Private Sub Use(mode As EditMapControl.EditMode, Optional chipX As Integer = -1, Optional chipY As Integer = 0)
        ' A negative chipX keeps the chip already chosen. Otherwise StartX and StartY pick one
        ' chip inside the 2×2 set.
        If chipX >= 0 Then lCtl.MainPutChip = New SelChipInfo With {.ChipInfo = lChip, .StartX = chipX, .StartY = chipY}
        lCtl.MapEditMode = mode
    End Sub

    <Fact>
    Public Sub Pen_PutsChosenChip_UndoRedoRestoreCells()
        Dim eIF = OpenNewMap()
        Use(EditMapControl.EditMode.ChipPut_Pen, 1, 0)
        ' Cells (1,1) and (2,1) are covered. Cell (3,1) starts at x=96, past the end of the drag,
        ' so it must stay empty.
        Drag(40, 40, 80, 40)
        Assert.Equal({"1,0", "1,0", "-"}, {Cell(1, 1), Cell(2, 1), Cell(3, 1)})
        ' The whole drag is one undo step, so a single UndoOneStep clears both cells.
        eIF.MapEditHistory.UndoOneStep()
        Assert.Equal({"-", "-"}, {Cell(1, 1), Cell(2, 1)})
        eIF.MapEditHistory.RedoOneStep()
        Assert.Equal({"1,0", "1,0"}, {Cell(1, 1), Cell(2, 1)})
    End Sub

    <Fact>
    Public Sub Rect_FillsDraggedCells()
        Dim eIF = OpenNewMap()
        Use(EditMapControl.EditMode.ChipPut_Rect, 0, 1)
        ' The range 40..100 by 40..70 covers columns 1 to 3 and rows 1 to 2. Cells (4,2) and (1,3)
        ' fall just outside it.
        Drag(40, 40, 100, 70)
        Assert.Equal({"0,1", "0,1", "-", "-"}, {Cell(1, 1), Cell(3, 2), Cell(4, 2), Cell(1, 3)})
        eIF.MapEditHistory.UndoOneStep()
        Assert.Equal("-", Cell(3, 2))
    End Sub

    <Fact>
    Public Sub Fill_FillsOnlyTheConnectedCells()
        Dim eIF = OpenNewMap()
        Use(EditMapControl.EditMode.ChipPut_Rect, 1, 1)
        Drag(69, 5, 69, 250)                 ' 列 2 を縦に埋めて左右を分ける
        Use(EditMapControl.EditMode.ChipPut_Fill, 0, 0)
        Click(5, 5)
        ' The fill started in cell (0,0) spreads through columns 0 and 1 only. Column 3, beyond
        ' the wall, stays empty, and the wall itself keeps chip 1,1.
        Assert.Equal({"0,0", "0,0", "1,1", "-"}, {Cell(0, 0), Cell(1, 7), Cell(2, 3), Cell(3, 3)})
        ' The whole fill is one undo step.
        eIF.MapEditHistory.UndoOneStep()
        Assert.Equal("-", Cell(1, 7))
    End Sub

    <Fact>
    Public Sub Copy_PastesSelectionWhereItIsDropped()
        OpenNewMap()
        Use(EditMapControl.EditMode.ChipPut_Pen, 1, 0)
        Click(40, 40)
        Use(EditMapControl.EditMode.ChipPut_Select)
        ' A tiny drag inside cell (1,1) selects just that cell.
        Drag(35, 35, 40, 40)                 ' セル (1,1) を選び
        Drag(40, 40, 140, 140)               ' (4,4) へずらして
        Click(140, 140, MouseButtons.Right)  ' 右クリックで貼り付け
        ' The copy leaves the source cell untouched.
        Assert.Equal({"1,0", "1,0"}, {Cell(1, 1), Cell(4, 4)})
    End Sub

    <Fact>
    Public Sub Move_MovesSelection_LeavingSubChip_OneUndoStep()
        Dim eIF = OpenNewMap()
        Use(EditMapControl.EditMode.ChipPut_Rect, 1, 0)
        Drag(5, 5, 60, 5)                    ' (0,0)-(1,0)
        Use(EditMapControl.EditMode.ChipPut_Move)
        Drag(5, 5, 60, 5)
        ' 32 px is exactly one column, so the moved pair overlaps its old position at column 1.
        Drag(10, 10, 42, 10)                 ' 1 マス右へ（元と重なる）
        Click(42, 10, MouseButtons.Right)
        ' Cell (0,0) is empty after the drop, so nothing of the moved chip stays behind.
        Assert.Equal({"-", "1,0", "1,0"}, {Cell(0, 0), Cell(1, 0), Cell(2, 0)})
        ' Selecting, moving and dropping together make up one undo step.
        eIF.MapEditHistory.UndoOneStep()
        Assert.Equal({"1,0", "1,0", "-"}, {Cell(0, 0), Cell(1, 0), Cell(2, 0)})
        ' やり直しは記録した順に戻すので、重なったセルも移動後のとおりになる
        eIF.MapEditHistory.RedoOneStep()
        Assert.Equal({"-", "1,0", "1,0"}, {Cell(0, 0), Cell(1, 0), Cell(2, 0)})
    End Sub

    <Fact>
    Public Sub Move_ClickOutsideAfterTheDrop_LeavesTheSelectionWhereItWasDropped()
        OpenNewMap()
        Use(EditMapControl.EditMode.ChipPut_Rect, 1, 0)
        Drag(5, 5, 60, 5)                    ' (0,0)-(1,0)
        Use(EditMapControl.EditMode.ChipPut_Move)
        Drag(5, 5, 60, 5)
        ' 96 px is three columns, so the pair lands on columns 3 and 4.
        Drag(10, 10, 106, 10)                ' 3 マス右へ
        Click(200, 200)                      ' 外を左クリックすると選択は取り消され、落とした所に置かれる
        ' Cell (6,6), under the outside click, also stays empty, so that click put nothing down.
        Assert.Equal({"-", "-", "1,0", "1,0", "-"}, {Cell(0, 0), Cell(1, 0), Cell(3, 0), Cell(4, 0), Cell(6, 6)})
    End Sub

    <Fact>
    Public Sub TrafficMarks_LeftPutsOne_RightPutsZero()
        Dim eIF = OpenNewMap()
        Use(EditMapControl.EditMode.TrafficInfoPut)
        Drag(40, 40, 80, 40)
        ' The right click sets (1,1) back to 0, while (2,1) keeps the 1 from the left drag.
        Click(40, 40, MouseButtons.Right)
        Assert.Equal({0, 1}, {eIF.EditMap.ThroughInformation(1, 1), eIF.EditMap.ThroughInformation(2, 1)})
        ' Only the right click is undone, so (1,1) returns to 1.
        eIF.MapEditHistory.UndoOneStep()
        Assert.Equal(1, eIF.EditMap.ThroughInformation(1, 1))
    End Sub

    <Fact>
    Public Sub Replace_ChangesEveryCellOfTheFoundChip_WithPassability()
        Dim eIF = OpenNewMap()
        ' Chip 1,1 gets passability 1, so the replace must carry the chip's passability into the
        ' map.
        lChip.SetThroughInfo(1, 1) = 1
        Use(EditMapControl.EditMode.ChipPut_Rect, 0, 0)
        ' The range 5..40 covers cells (0,0) to (1,1) with chip 0,0, and (2,2) stays empty.
        Drag(5, 5, 40, 40)
        ' In this method the local find hides the Find helper, because Visual Basic names ignore
        ' case. The button below is therefore looked up with Controls.Find directly.
        Dim find As New SelChipInfo With {.ChipInfo = lChip, .StartX = 0, .StartY = 0}
        Using f As New frmReplace(eIF, find, Nothing)
            AddHandler f.Shown, Sub()
                                    Dim pick As New SelChipInfo With {.ChipInfo = lChip, .StartX = 1, .StartY = 1}
                                    ' The replacement chip is written into the form's private
                                    ' field setReplaceChip, without going through the picker,
                                    ' before OK applies the replace.
                                    f.GetType().GetField("setReplaceChip", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, pick)
                                    CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                End Sub
            f.ShowDialog()
        End Using
        Assert.Equal({"1,1", "1,1", "-"}, {Cell(0, 0), Cell(1, 1), Cell(2, 2)})
        Assert.Equal(1, eIF.EditMap.ThroughInformation(1, 1))
    End Sub

    <Fact>
    Public Sub Layers_ListedByRank_RankUpSwaps_UndoRestores()
        Dim eIF = OpenNewMap()
        ' The new layer is appended after FirstLayer.
        eIF.AddLayer("upper")
        Using f As New frmLayerSelect(MapEditInterface.EditProjects, eIF.EditMap, False) With {.EditControl = eIF}
            f.Show()
            Dim rows = f.Controls.Find("lstMapLayer", True)(0)
            Dim names = Function() String.Join(",", CType(rows, ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Assert.Equal("FirstLayer,upper", names())
            CType(rows, ListView).Items(1).Selected = True
            ' Moving the second row up swaps the two layers, and the list shows the new order at
            ' once.
            f.ChangeLayerRank(frmLayerSelect.RankChange.Up)
            Assert.Equal("upper,FirstLayer", names())
            ' The list refreshes after an undo as well, not only after the rank button.
            eIF.MapEditHistory.UndoOneStep()
            Assert.Equal("FirstLayer,upper", names())
        End Using
    End Sub

    <Fact>
    Public Sub PlacedObjects_PutDragKeysDelete_AndUndo()
        Dim eIF = OpenNewMap()
        lCtl.PutObject = MapEditInterface.EditProjects.ObjectFileList.Item(0)
        Use(EditMapControl.EditMode.ObjectPutandMove)
        ' Objects are 32×32, and each asserted position is the click minus 16 on both axes: 150,60
        ' gives 134,44 and 250,200 gives 234,184.
        Click(150, 60)                        ' 置くと選ばれる
        ' A right click on an empty spot clears the selection, so the next click places a second
        ' object instead of moving the first.
        Click(30, 230, MouseButtons.Right)    ' 右ボタンで選択を外す
        Click(250, 200)
        Dim a As MapPutObject = eIF.EditMap.PutObjects.Item(0), b As MapPutObject = eIF.EditMap.PutObjects.Item(1)
        Assert.Equal({134, 44, 234, 184}, {a.X, a.Y, b.X, b.Y})
        ' Grabbing at 150,60 and releasing at 190,80 shifts the object by 40,20, to 174,64,
        ' keeping the grab point under the cursor.
        Drag(150, 60, 190, 80)                ' 掴んだ位置のまま動く
        Assert.Equal({174, 64}, {a.X, a.Y})
        ' One press of the Right arrow moves the selected object by 1 px.
        eIF.SetKeyDn_ObjEdit(Keys.Right, False, False)
        eIF.SetKeyUp_ObjEdit(Keys.Right, False, False)
        Assert.Equal(175, a.X)
        ' Two undo steps revert the key move and the drag, bringing X back to 134.
        eIF.MapEditHistory.UndoOneStep()
        eIF.MapEditHistory.UndoOneStep()
        Assert.Equal(134, a.X)
        ' Key_Del deletes the selected object, and undo puts it back.
        eIF.SetKeyDn_ObjEdit(EditInformation.Key_Del.KeyInfo, False, False)
        Assert.Equal(1, eIF.EditMap.PutObjects.Count)
        eIF.MapEditHistory.UndoOneStep()
        Assert.Equal(2, eIF.EditMap.PutObjects.Count)
    End Sub

    <Fact>
    Public Sub SavedMap_LoadsBackWithLayersObjectsGroupPointLineAndCamera()
        Dim eIF = OpenNewMap()
        ' As in the replace test, chip 1,1 carries passability 1, which must survive saving and
        ' loading.
        lChip.SetThroughInfo(1, 1) = 1
        Use(EditMapControl.EditMode.ChipPut_Rect, 1, 1)
        Drag(5, 5, 40, 40)
        eIF.AddLayer("upper")
        eIF.EditLayer = eIF.EditMap.Layer.Item(1)
        Use(EditMapControl.EditMode.ChipPut_Pen, 0, 1)
        ' The pen on layer 1 covers cells (3,3) and (3,4) with chip 0,1.
        Drag(100, 100, 100, 130)
        lCtl.PutObject = MapEditInterface.EditProjects.ObjectFileList.Item(0)
        Use(EditMapControl.EditMode.ObjectPutandMove)
        Click(150, 60)
        ' The right click deselects the first object. The click at 250,200 then places the second
        ' one, which stays selected.
        Click(300, 60, MouseButtons.Right)
        Click(250, 200)
        ' The Down arrow moves that second object by 1 px, which is why its Y loads back as 185
        ' rather than 184.
        eIF.SetKeyDn_ObjEdit(Keys.Down, False, False)
        eIF.EditPutObject(1) = eIF.EditMap.PutObjects.Item(0)   ' 右クリックのメニューと同じく選択に足す
        eIF.SetGroupFromSelObjs()
        Use(EditMapControl.EditMode.ConnectPoint)
        Click(300, 40)
        Use(EditMapControl.EditMode.HitLine_make)
        ' The two clicks give the start and end of one hit line, stored in pixel coordinates
        ' exactly as clicked.
        Click(64, 160)
        Click(160, 128)
        ' Adds one camera work, and its name is then set directly.
        eIF.EditMap.Camera.CameraRoutes.Add(-1)
        eIF.EditMap.Camera.CameraRoutes.Item(0).Name = "cam"
        eIF.SaveMap()
        ' Placed objects are written to a separate file next to the map.
        Assert.True(IO.File.Exists(eIF.EditMap.FullFileName & "-PutObjects.pob"))

        Dim again As New EditMapControl
        lForm.Controls.Add(again)
        ' A second control loads the saved file from disk, so every assertion below checks what
        ' was written, not the objects still in memory.
        again.LoadMap(eIF.EditMap.FullFileName, New PictureBoxEx(), Nothing)
        Dim m As Maps = again.EditInterface.EditMap
        Assert.Equal({2, 2, 1, 1, 1}, {m.Layer.Count, m.PutObjects.Count, m.ConnectPoints.Count, m.HitLines.Count, m.Camera.CameraRoutes.Count})
        Assert.Equal("upper", m.Layer.Item(1).Name)
        Assert.Equal({1, 0}, {m.Layer.Item(0).MapData(1, 1).PicturePointX, m.Layer.Item(1).MapData(3, 4).PicturePointX})
        Assert.Same(lChip, m.Layer.Item(1).MapData(3, 3).ChipPicture)
        ' ThroughInformation(0,1) is 1 because cell (0,1) on the first layer holds chip 1,1.
        Assert.Equal(1, m.ThroughInformation(0, 1))
        Assert.Equal({134, 44, 234, 185}, {m.PutObjects.Item(0).X, m.PutObjects.Item(0).Y, m.PutObjects.Item(1).X, m.PutObjects.Item(1).Y})
        Assert.Equal({64, 160, 160, 128}, {m.HitLines.Item(0).StartPosX, m.HitLines.Item(0).StartPosY, m.HitLines.Item(0).EndPosX, m.HitLines.Item(0).EndPosY})
        Assert.Equal("cam", m.Camera.CameraRoutes.Item(0).Name)
        ' グループは編集情報（.mei）から戻る
        again.EditInterface.EditPutObject(0) = m.PutObjects.Item(0)
        Assert.Equal(2, again.EditInterface.GetGroupFromSelObjs().Objs.Count)
    End Sub

    ''' <summary>編集するマップを付け直すと、グループはそのマップの編集情報（.mei）のものだけになります。</summary>
    <Fact>
    Public Sub EditMapReassigned_KeepsOnlyThatMapsGroups()
        Dim eIF = OpenNewMap()
        lCtl.PutObject = MapEditInterface.EditProjects.ObjectFileList.Item(0)
        Use(EditMapControl.EditMode.ObjectPutandMove)
        Click(150, 60)
        Click(300, 60, MouseButtons.Right)
        Click(250, 200)
        eIF.EditPutObject(1) = eIF.EditMap.PutObjects.Item(0)
        eIF.SetGroupFromSelObjs()
        eIF.SaveMap()
        ' Reads the map's edit information file from the project's EditInformation folder, using
        ' the map's file name.
        Dim mei = Function(m As Maps) IO.File.ReadAllLines(IO.Path.Combine(MapEditInterface.EditProjects.ProjectPath, "EditInformation", m.FileName & ".mei"))
        Dim saved As String() = mei(eIF.EditMap)
        ' Assigning the same map again must reload its groups, so saving it again leaves the file
        ' unchanged.
        eIF.EditMap = eIF.EditMap             ' 同じマップをもう一度
        eIF.SaveMap()
        Assert.Equal(saved, mei(eIF.EditMap))
        Dim other As New EditMapControl
        lForm.Controls.Add(other)
        other.NewMap("stage2.map", 10, 8, 32, 32, New PictureBoxEx(), Nothing)
        ' The other map has no .mei, so after the reassignment the saved file must not carry the
        ' first map's group, and its first line reads 0.
        eIF.EditMap = other.EditInterface.EditMap   ' 別のマップ（.mei なし）
        eIF.SaveMap()
        Assert.Equal("0", mei(eIF.EditMap)(0))
    End Sub

    ''' <summary>マップの選択欄（モーション編集のテスト用マップ）は、選んだマップを変更の知らせで渡します。</summary>
    <Fact>
    Public Sub MapComboBox_ChangeEvent_CarriesTheChosenMap()
        Dim eIF = OpenNewMap()
        ' The saved map becomes entry 0 of MapFileList, and the combo box lists maps from there.
        eIF.SaveMap()
        Dim item As MapListItem = MapEditInterface.EditProjects.MapFileList.Item(0)
        Dim cmb As New MapComboBox
        lForm.Controls.Add(cmb)
        cmb.EditProject = MapEditInterface.EditProjects  ' EditMotion.SetupForm と同じ
        Dim got As MapComboBox.SelectedMapEventArgs = Nothing
        AddHandler cmb.SelectedMapChanged, Sub(s, e) got = e
        ' Setting SelectedIndex in code must raise SelectedMapChanged. If it does not, got stays
        ' Nothing, and ?. turns the first assertion into a plain failure instead of an exception.
        cmb.SelectedIndex = 0
        Assert.Equal(item.FullFileName, got.Map?.FullFileName)
        Assert.Equal(item.ID, got.Map.MapID)
        Assert.Same(got.Map, cmb.SelectedMap)
    End Sub

    Private Shared Function Find(Of T)(c As Control, name As String) As T
        ' CObj routes the conversion through Object, because a Control cannot be converted
        ' directly to an unconstrained type parameter.
        Return CType(CObj(c.Controls.Find(name, True)(0)), T)
    End Function

    <Fact>
    Public Sub MapProperty_OkResizesMapAndSetsGroup()
        Dim eIF = OpenNewMap()
        Dim p As Projects = MapEditInterface.EditProjects
        Dim cave As New MapGroupDataItem With {.Name = "洞窟"}
        p.MapGroups.Add(cave)
        Using f As New frmMapProperty(eIF.EditMap, p)
            AddHandler f.Shown, Sub()
                                    ' A width of 12 with the height left at 8 is expected to give
                                    ' a canvas width of 12 × 32 = 384 px.
                                    Find(Of TextBox)(f, "txtEditMapWidth").Text = "12"
                                    Find(Of EditMapGroup)(f, "MapGroupUI").SelectedGroupItem = cave
                                    Find(Of Button)(f, "btnOK").PerformClick()
                                End Sub
            Assert.Equal(DialogResult.OK, f.ShowDialog())
        End Using
        Assert.Equal({12, 8, 12 * 32, cave.ID}, {eIF.EditMap.EditCampusWidth, eIF.EditMap.EditCampusHeight, eIF.EditMap.CampusWidth, eIF.EditMap.GroupId})
    End Sub

    ''' <summary>マップの大きさに数字でない値を入れて OK を押すと、エラーのあともダイアログは開いたままで、直して OK を押すと入ります。</summary>
    <Fact>
    Public Sub MapProperty_NonNumericSize_StaysOpenUntilFixed()
        Dim eIF = OpenNewMap()
        Dim p As Projects = MapEditInterface.EditProjects
        Dim cave As New MapGroupDataItem With {.Name = "洞窟"}
        p.MapGroups.Add(cave)
        Using f As New frmMapProperty(eIF.EditMap, p)
            AddHandler f.Shown, Sub()
                                    Find(Of EditMapGroup)(f, "MapGroupUI").SelectedGroupItem = cave
                                    ' "abc" is not a number, so the first OK must not close the
                                    ' dialog. The final OK result and width 12 can only come from
                                    ' the second press.
                                    Find(Of TextBox)(f, "txtEditMapWidth").Text = "abc"
                                    AnswerMessage()
                                    Find(Of Button)(f, "btnOK").PerformClick()
                                    WhenShown(Of frmMapProperty)(Sub(g)
                                                                     Find(Of TextBox)(g, "txtEditMapWidth").Text = "12"
                                                                     Find(Of Button)(g, "btnOK").PerformClick()
                                                                 End Sub)
                                End Sub
            Assert.Equal(DialogResult.OK, f.ShowDialog())
        End Using
        StopWaiting()
        Assert.Equal({12, cave.ID}, {eIF.EditMap.EditCampusWidth, eIF.EditMap.GroupId})
    End Sub

    <Fact>
    Public Sub MapGroups_RankUpSwapsOrder_AndIsSavedWithProject()
        OpenNewMap()
        Dim p As Projects = MapEditInterface.EditProjects
        p.MapGroups.Add(New MapGroupDataItem With {.Name = "洞窟"})
        Dim ui As New EditMapGroupRank With {.EditMapGroup = p.MapGroups, .EditProject = p}
        lForm.Controls.Add(ui)
        Dim rows As ListView = Find(Of ListView)(ui, "lstMapGroups")
        ' The list starts with the default group in row 0, so the added group is row 1. Clearing
        ' first keeps the selection to that single row.
        rows.SelectedItems.Clear() : rows.Items(1).Selected = True
        ' Toolbar buttons are reached through the ToolStrip's Items, because ToolStripItems are
        ' not controls that Controls.Find can see.
        CType(Find(Of ToolStrip)(ui, "tolEditTools").Items("btnRankUp"), ToolStripButton).PerformClick()
        Assert.Equal({"洞窟", "ステージ"}, rows.Items.Cast(Of ListViewItem).Select(Function(r) r.Text).ToArray())
        p.SaveProject()
        Dim again As New MapGroupDatas
        ' The saved order is read back from MapGroup.mgr into a fresh MapGroupDatas.
        again.Load(p.ProjectPath & "\Resources\MapGroup.mgr")
        Assert.Equal("洞窟", again.Item(0).Name)
    End Sub

    <Fact>
    Public Sub MapGroups_RankPressedTwice_MovesTheSameGroupTwoRows_AndIsSaved()
        OpenNewMap()
        Dim p As Projects = MapEditInterface.EditProjects
        p.MapGroups.Add(New MapGroupDataItem With {.Name = "洞窟"})
        p.MapGroups.Add(New MapGroupDataItem With {.Name = "城"})
        Dim ui As New EditMapGroupRank With {.EditMapGroup = p.MapGroups, .EditProject = p}
        lForm.Controls.Add(ui)
        Dim rows As ListView = Find(Of ListView)(ui, "lstMapGroups")
        Dim press = Sub(name As String) CType(Find(Of ToolStrip)(ui, "tolEditTools").Items(name), ToolStripButton).PerformClick()
        Dim names = Function() rows.Items.Cast(Of ListViewItem).Select(Function(r) r.Text).ToArray()
        rows.SelectedItems.Clear() : rows.Items(2).Selected = True
        ' The selection follows the moved row, so two presses take the last group to the top.
        press("btnRankUp") : press("btnRankUp")
        Assert.Equal({"城", "ステージ", "洞窟"}, names())
        ' Two presses down bring the same group back to the bottom, restoring the starting order.
        press("btnRankDown") : press("btnRankDown")
        Assert.Equal({"ステージ", "洞窟", "城"}, names())
        rows.SelectedItems.Clear() : rows.Items(0).Selected = True
        ' The first group moves down two rows to the end.
        press("btnRankDown") : press("btnRankDown")
        Assert.Equal({"洞窟", "城", "ステージ"}, names())
        p.SaveProject()
        Dim again As New MapGroupDatas
        again.Load(p.ProjectPath & "\Resources\MapGroup.mgr")
        Assert.Equal({"洞窟", "城", "ステージ"}, {again.Item(0).Name, again.Item(1).Name, again.Item(2).Name})
    End Sub

    <Fact>
    Public Sub CameraWork_NewSelectDragStartAndName()
        Dim eIF = OpenNewMap()
        ' EditCamera ties the list to the map's camera, where new camera works are stored.
        Dim works As New CameraWorkList With {.EditCamera = eIF.EditMap.Camera}
        Dim values As New EditCameraValue
        lForm.Controls.Add(works) : lForm.Controls.Add(values)
        ' frmMain.CameraRoute_SelectedCameraWorkChanged と同じつなぎ
        AddHandler works.SelectedCameraWorkChanged, Sub()
                                                         values.EditCameraWork = works.SelectedMapCamera
                                                         lCtl.SetCameraRoute = works.SelectedMapCamera
                                                     End Sub
        CType(Find(Of ToolStrip)(works, "tolEditTools").Items("btnNewCameraWork"), ToolStripButton).PerformClick()
        Find(Of ListView)(works, "lstRoutes").Items(0).Selected = True
        ' These are set through the type, so the size stays in effect for later tests in the same
        ' process.
        Projects.DisplaySizeWidth = 160 : Projects.DisplaySizeHeight = 120   ' 枠の大きさは画面サイズ
        Use(EditMapControl.EditMode.CameraPut)
        AddHandler lCtl.ChangeCameraPosition, Sub() values.SetupForm()   ' frmMain.SelectedMapTool_ChangeCameraPosition
        ' A drag of 64,32 moves the camera frame by 64,32, and that offset is the position checked
        ' below.
        Drag(10, 10, 74, 42)
        ' Typing in the name box writes the name to the selected camera work, with no OK needed.
        Find(Of TextBox)(values, "txtName").Text = "opening"
        Dim cam As CameraRoute = eIF.EditMap.Camera.CameraRoutes.Item(0)
        Assert.Equal({"opening", "64", "32"}, {cam.Name, CStr(cam.X), CStr(cam.Y)})
    End Sub

    <Fact>
    Public Sub SetPutObject_PicksAPlacedObjectFromTheMapTree()
        Dim eIF = OpenNewMap()
        ' The object is placed at 100,100 and read back at 84,84, the same minus-16 offset as for
        ' clicks.
        eIF.PutObjectIntoMap(100, 100, MapEditInterface.EditProjects.ObjectFileList.Item(0).ID)
        ' The form reads maps from the project on disk, so the map is saved first.
        eIF.SaveMap()
        Using f As New frmSetPutObject With {.ReferenceProject = MapEditInterface.EditProjects}
            f.Show()
            Dim tree As MapListUI = Find(Of MapListUI)(f, "lstMap")
            tree.SelectedNode = tree.Nodes(0).Nodes(0)        ' グループ「ステージ」の stage1
            Assert.Equal({84, 84}, {f.SelectedPutObj.X, f.SelectedPutObj.Y})
        End Using
    End Sub

    <Fact>
    Public Sub View_ZoomKeepsCentre_FindAndMiddleDragScroll()
        Dim eIF = OpenNewMap()
        ' Changing the zoom moves the camera position away from 0,0.
        eIF.EditMap.Camera.Zoom = 2                          ' frmMain.cmbZoom_SelectedIndexChanged
        Dim cam = Function() eIF.EditMap.Camera.X & "," & eIF.EditMap.Camera.Y
        Dim zoomed As String = cam()
        Assert.NotEqual("0,0", zoomed)
        ' SeePoint moves the view so that the given point is shown, changing the camera position
        ' again.
        lCtl.SeePoint(300, 200)                              ' 一覧の「探す」
        Dim found As String = cam()
        ' Dragging with the middle button scrolls the view, which must change the camera position
        ' once more.
        Drag(200, 150, 180, 150, MouseButtons.Middle)
        Assert.NotEqual(found, cam())
    End Sub
End Class
