''' <summary>
''' Both tests set the current directory, so they stay in one class (run one after the other).
''' </summary>
Public Class StgDesignerRunTestTests
    Private Shared Function NewDir(ByVal name As String) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "testprograms"))
        Environment.CurrentDirectory = dir
        Return dir
    End Function

    ''' <summary>
    ''' The graphics button runs testprograms\DxGraphicTest.exe (here a script writing the given first line)
    ''' and colours the panel from what it left; an earlier result never counts.
    ''' </summary>
    <Fact>
    Public Sub GraphicPanelFollowsTheResultLine()
        Dim exe As String = IO.Path.Combine(NewDir("StgDesignerRunTestTests"), "testprograms", "DxGraphicTest.exe")
        Dim frm As New StgDesignerRunTest.Form1
        frm.Show()
        For Each c In {({"Successful", "YellowGreen", "テストに成功しました。"}), ({"Load", "Orange", "アプリケーション実行エラー"}),
                       ({"(User)Failed", "Orange", "ユーザーによる失敗判定"}), ({Nothing, "Red", "DirectX9が正常にインストール"})}
            IO.File.WriteAllText(exe, "#!/bin/sh" & vbLf & If(c(0) Is Nothing, "", "echo '" & c(0) & "' > ResultGraphicTest.chk") & vbLf)
            Shell("chmod +x " & exe, AppWinStyle.Hide, True)
            CType(frm.Controls("btnTestGraphic"), Button).PerformClick()
            Assert.Equal(Color.FromName(c(1)), frm.Controls("pnlCheckGraphic").BackColor)
            Assert.StartsWith(c(2), frm.Controls("pnlCheckGraphic").Controls("lblChkGraphic").Text)
        Next
        frm.Close()
    End Sub

    ''' <summary>
    ''' DxGraphicTest: 確認 writes Successful and キャンセル writes (User)Failed to ResultGraphicTest.chk.
    ''' </summary>
    <Fact>
    Public Sub GraphicTestButtonsWriteTheResultFile()
        NewDir("DxGraphicTestTests")
        For Each pair In {({"btnOK", "Successful"}), ({"btnCancel", "(User)Failed"})}
            Dim frm As New DxGraphicTest.Form1
            frm.Show()
            CType(frm.Controls(pair(0)), Button).PerformClick()
            Assert.True(frm.IsDisposed)
            Assert.Equal({pair(1)}, IO.File.ReadAllLines("ResultGraphicTest.chk"))
        Next
    End Sub
End Class
