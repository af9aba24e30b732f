Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' マップ編集の仕事（チップ・レイヤー・配置オブジェクト・保存と読み込み）を、frmMain がつなぐとおり
''' EditMapControl とその道具、MapEditInterface を通して確かめます。
''' </summary>
Public Class MapJobsTests
    Implements IDisposable

    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private lForm As Form
    Private lCtl As EditMapControl
    Private lChip As MapChips

    Public Sub Dispose() Implements IDisposable.Dispose
        If lForm IsNot Nothing Then lForm.Dispose()
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
    End Sub

    ''' <summary>プロジェクトと 64×64 の絵（32 のチップ 2×2）を作り、10×8 マス（32）の新規マップを開いた EditMapControl を返します。</summary>
    Private Function OpenNewMap() As EditMapControl
        PictureResourceList.ResourceItems.Clear()
        Projects.ChipPictures?.Clear()
        Dim p As New Projects(IO.Path.Combine(lDir, "Map", "Map.prj"), True, True)
        MapEditInterface.EditProjects = p
        Dim pict As String = IO.Path.Combine(p.ProjectPath, "Resources", "Pictures", "tile.png")
        Using bmp As New Bitmap(64, 64)
            bmp.Save(pict, Imaging.ImageFormat.Png)
        End Using
        PictureResourceList.Add(pict, 1, True)
        lChip = New MapChips(1, 0, True, 32, 32)
        Projects.ChipPictures.Add(lChip)
        p.ObjectFileList.Add("enemy", 32, 32)
        lForm = New Form With {.Width = 400, .Height = 300}
        lCtl = New EditMapControl With {.Dock = DockStyle.Fill}
        lForm.Controls.Add(lCtl)
        lForm.Show()
        Dim dev As DxDrawSet = Nothing
        lCtl.NewMap("stage1.map", 10, 8, 32, 32, New PictureBoxEx(), dev)
        Threading.Thread.Sleep(600)   ' 開始直後 500ms のマウスは読み捨てられる
        Application.DoEvents()
        Return lCtl
    End Function

    ''' <summary>キャンバスにマウスを送ります（MouseDown/MouseMove/MouseUp の順は呼び出し側）。</summary>
    Private Sub Mouse(kind As String, x As Integer, y As Integer, Optional b As MouseButtons = MouseButtons.Left)
        GetType(Control).GetMethod("On" & kind, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Canvas(), {New MouseEventArgs(b, 1, x, y, 0)})
    End Sub

    Private Function Canvas() As PictureBoxEx
        Dim todo As New Stack(Of Control)({lCtl})
        While todo.Count > 0
            Dim c = todo.Pop()
            If TypeOf c Is PictureBoxEx Then Return c
            For Each k As Control In c.Controls : todo.Push(k) : Next
        End While
        Return Nothing
    End Function

    Private Function Cell(x As Integer, y As Integer) As String
        Dim c As PutChips = lCtl.EditInterface.EditLayer.MapData(x, y)
        If c.ChipPicture Is Nothing Then Return "-"
        Return c.PicturePointX & "," & c.PicturePointY
    End Function

    <Fact>
    Public Sub Pen_PutsChosenChip_UndoRedoRestore()
        Dim ctl = OpenNewMap()
        ctl.MainPutChip = New SelChipInfo With {.ChipInfo = lChip, .StartX = 1, .StartY = 0}
        ctl.MapEditMode = EditMapControl.EditMode.ChipPut_Pen
        Mouse("MouseDown", 40, 40)
        Mouse("MouseMove", 80, 40)
        Mouse("MouseUp", 80, 40)
        Mouse("MouseMove", 80, 40, MouseButtons.None)
        Assert.Equal("1,0", Cell(1, 1))
        Assert.Equal("1,0", Cell(2, 1))
        Assert.Equal("-", Cell(3, 1))
        ctl.EditInterface.MapEditHistory.UndoOneStep()
        Assert.Equal("-", Cell(1, 1))
        ctl.EditInterface.MapEditHistory.RedoOneStep()
        Assert.Equal("1,0", Cell(2, 1))
    End Sub
End Class
