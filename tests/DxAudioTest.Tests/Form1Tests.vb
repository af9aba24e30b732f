Public Class Form1Tests
    ''' <summary>
    ''' 確認 writes Successful and キャンセル writes (User)Failed to ResultAudioTest.chk in the current directory.
    ''' </summary>
    <Fact>
    Public Sub ButtonsWriteTheResultFile()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "DxAudioTestTests")
        IO.Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
        For Each pair In {({"btnOK", "Successful"}), ({"btnCancel", "(User)Failed"})}
            Dim frm As New DxAudioTest.Form1
            frm.Show()
            CType(frm.Controls(pair(0)), Button).PerformClick()
            Assert.True(frm.IsDisposed)
            Assert.Equal({pair(1)}, IO.File.ReadAllLines("ResultAudioTest.chk"))
        Next
    End Sub
End Class
