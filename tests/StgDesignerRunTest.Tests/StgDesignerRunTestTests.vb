''' <summary>
''' The tests set the current directory, so they stay in one class (run one after the other).
''' </summary>
Public Class StgDesignerRunTestTests
    Private Shared Function NewDir(ByVal name As String) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "testprograms"))
        Environment.CurrentDirectory = dir
        Return dir
    End Function

    ''' <summary>
    ''' A check button runs its program in testprograms (here a script writing the given first line)
    ''' and colours its panel from what it left; an earlier result never counts.
    ''' </summary>
    Private Shared Sub PanelFollowsTheResultLine(exeName As String, chkName As String, button As String, panel As String, label As String, missing As String)
        Dim exe As String = IO.Path.Combine(NewDir("StgDesignerRunTestTests"), "testprograms", exeName)
        Dim frm As New StgDesignerRunTest.Form1
        frm.Show()
        For Each c In {({"Successful", "YellowGreen", "テストに成功しました。"}), ({"Load", "Orange", "アプリケーション実行エラー"}),
                       ({"(User)Failed", "Orange", "ユーザーによる失敗判定"}), ({Nothing, "Red", missing})}
            IO.File.WriteAllText(exe, "#!/bin/sh" & vbLf & If(c(0) Is Nothing, "", "echo '" & c(0) & "' > " & chkName) & vbLf)
            Shell("chmod +x " & exe, AppWinStyle.Hide, True)
            CType(frm.Controls(button), Button).PerformClick()
            Assert.Equal(Color.FromName(c(1)), frm.Controls(panel).BackColor)
            Assert.StartsWith(c(2), frm.Controls(panel).Controls(label).Text)
        Next
        frm.Close()
    End Sub

    <Fact>
    Public Sub GraphicPanelFollowsTheResultLine()
        PanelFollowsTheResultLine("DxGraphicTest.exe", "ResultGraphicTest.chk", "btnTestGraphic", "pnlCheckGraphic", "lblChkGraphic", "DirectX9が正常にインストール")
    End Sub

    <Fact>
    Public Sub SoundPanelFollowsTheResultLine()
        PanelFollowsTheResultLine("DxAudioTest.exe", "ResultAudioTest.chk", "btnTestSound", "pnlCheckSound", "lblCheckSound", "オーディオデバイスが使用できていない")
    End Sub

    ''' <summary>
    ''' With no test program in testprograms, each button shows the red 'could not run' result
    ''' instead of throwing.
    ''' </summary>
    <Fact>
    Public Sub MissingProgramShowsRedPanel()
        NewDir("StgDesignerRunTestMissing")
        Dim frm As New StgDesignerRunTest.Form1
        frm.Show()
        For Each c In {({"btnTestGraphic", "pnlCheckGraphic", "lblChkGraphic", "DirectX9が正常にインストール"}),
                       ({"btnTestSound", "pnlCheckSound", "lblCheckSound", "オーディオデバイスが使用できていない"})}
            CType(frm.Controls(c(0)), Button).PerformClick()
            Assert.Equal(Color.Red, frm.Controls(c(1)).BackColor)
            Assert.StartsWith(c(3), frm.Controls(c(1)).Controls(c(2)).Text)
        Next
        frm.Close()
    End Sub
End Class
