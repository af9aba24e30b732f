''' <summary>
''' Runs a manual graphics check on pnlDraw. When the form is first shown it creates a DxLib.DxTest
''' device, sets the background and builds four chips: three 56-pixel squares in a row and one
''' 3-pixel-wide line. DrawTest renders all four between RenderStart and RenderEnd on Shown and on
''' every Paint, and does nothing until the device exists. OK and Cancel record the user's verdict
''' in ResultGraphicTest.chk and close the form, which disposes the device.
''' </summary>
Public Class Form1
	Dim dev As DxLib.DxTest
	''' <summary>
	''' Upper bound 3, so four chips: indexes 0 to 2 are the squares and 3 is the line; DrawTest
	''' loops over all of them.
	''' </summary>
	Dim chips(3) As DxLib.DxVector.CHIP
	Const OUTFILENAME As String = "ResultGraphicTest.chk"

	Private Sub GraphicChk_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		If ( (dev Is Nothing) = False ) Then
			dev.Dispose()
		End If
	End Sub

	Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		'テスト画像（赤・緑・青の四角形と黄色の線）を作成
		dev = New DxLib.DxTest(pnlDraw.Handle)
		dev.InitDevice()
		dev.ChangeBackColor(0, 0, 64)
		dev.AddVertex(chips(0), 16, 16, 56, 56)
		dev.SetColor(255, 255, 0, 0, chips(0))
		dev.AddVertex(chips(1), 88, 16, 56, 56)
		dev.SetColor(255, 0, 255, 0, chips(1))
		dev.AddVertex(chips(2), 160, 16, 56, 56)
		dev.SetColor(255, 0, 0, 255, chips(2))
		dev.AddLine(chips(3), 16, 96, 216, 96, 3, Color.Yellow.ToArgb())
		DrawTest()
	End Sub

	Private Sub pnlDraw_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDraw.Paint
		DrawTest()
	End Sub

	Private Sub DrawTest()
		If dev Is Nothing Then Exit Sub
		dev.RenderStart()
		For i As Integer = 0 To chips.Length - 1
			dev.RenderPolygone(chips(i))
		Next
		dev.RenderEnd()
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' The StreamWriter(String) constructor overwrites any existing file, so the file only ever
		' holds the latest verdict.
		Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(OUTFILENAME)
		writer.WriteLine("Successful")
		writer.Close()
		writer.Dispose()
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(OUTFILENAME)
		writer.WriteLine("(User)Failed")
		writer.Close()
		writer.Dispose()
		Me.Close()
	End Sub

End Class
