' Each test button runs a checker program from the testprograms folder, waits for it to exit, and
' then reads the first line of the result file it should have written there to set a panel color
' and label text. Deleting the old result file before each run means that any file found
' afterwards came from that run. When no file exists after the run, the checker either did not
' start or did not write a result. The graphic and audio handlers follow the same steps, each with
' its own executable, result file and controls.
Imports System.IO

Public Class Form1

    ''' <summary>
    ''' GetFullPath resolves "testprograms" against the current directory when the form is
    ''' constructed, so later changes to the current directory do not move it.
    ''' </summary>
    Private ReadOnly DIR_PROC As String = System.IO.Path.GetFullPath("testprograms")
    Private Const OUTFILE_G As String = "ResultGraphicTest.chk"
    Private Const OUTFILE_S As String = "ResultAudioTest.chk"

    'アプリケーション終了ボタン
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    'グラフィックのチェック
    Private Sub btnTestGraphic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestGraphic.Click

        ' The checker is expected to write this file inside DIR_PROC, which is also its working
        ' directory.
        Dim checkerOutFile As String = DIR_PROC & "\" & OUTFILE_G

        'チェックを行う前に以前のファイルを削除
        If System.IO.File.Exists(checkerOutFile) Then
            System.IO.File.Delete(checkerOutFile)
        End If
        Dim CheckerProc As System.Diagnostics.Process = New System.Diagnostics.Process

        '作業は"testprograms"ディレクトリで行う
        CheckerProc.StartInfo = New System.Diagnostics.ProcessStartInfo(System.IO.Path.Combine(DIR_PROC, "DxGraphicTest.exe"))
        '作業ディレクトリを変更する
        CheckerProc.StartInfo.WorkingDirectory = DIR_PROC
        ' The executable is named by its full path: Mono looks a bare name up in the current
        ' directory, not in WorkingDirectory, and takes a "\" in it for part of the file name.
        Try
            CheckerProc.Start()
            ' WaitForExit blocks the UI thread until the checker closes, which guarantees that the
            ' result file is complete before it is read below.
            CheckerProc.WaitForExit()
        Catch ex As System.ComponentModel.Win32Exception
            ' Could not start; the missing result file below reports it.
        Finally
            CheckerProc.Dispose()
        End Try

        If System.IO.File.Exists(checkerOutFile) Then
            'プロセスがきちんと終了していればファイルが生成されているはず
            Dim checkerReader As System.IO.StreamReader
            Dim readLine As String
            checkerReader = New System.IO.StreamReader(checkerOutFile)
            ' Only the first line matters: "Successful" means pass, "Load" means an application
            ' run error, and anything else means the user judged the test a failure. An empty file
            ' makes ReadLine return Nothing, which matches neither string and so takes the
            ' user-failure branch.
            readLine = checkerReader.ReadLine()
            If readLine = "Successful" Then
                pnlCheckGraphic.BackColor = Color.YellowGreen
                lblChkGraphic.Text = "テストに成功しました。"
            ElseIf readLine = "Load" Then
                pnlCheckGraphic.BackColor = Color.Orange
                lblChkGraphic.Text = "アプリケーション実行エラー" & vbCrLf & "開発元へお問い合わせください。"
            Else
                pnlCheckGraphic.BackColor = Color.Orange
                lblChkGraphic.Text = "ユーザーによる失敗判定" & vbCrLf & "Direct3Dが使用できない可能性あり。"
            End If
            checkerReader.Close()
            checkerReader.Dispose()

        Else
            pnlCheckGraphic.BackColor = Color.Red
            ' ForeColor is changed only in this branch; the other branches set only BackColor and
            ' Text.
            lblChkGraphic.ForeColor = Color.White
            lblChkGraphic.Text = "DirectX9が正常にインストール" & vbCrLf & "されていない可能性があります。"
        End If
    End Sub
    'サウンドのチェック
    Private Sub btnTestSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestSound.Click

        ' The steps match the graphic check but use DxAudioTest.exe, ResultAudioTest.chk and the
        ' sound panel and label.
        Dim checkerOutFile As String = DIR_PROC & "\" & OUTFILE_S

        'チェックを行う前に以前のファイルを削除
        If System.IO.File.Exists(checkerOutFile) Then
            System.IO.File.Delete(checkerOutFile)
        End If
        Dim CheckerProc As System.Diagnostics.Process = New System.Diagnostics.Process

        '作業は"testprograms"ディレクトリで行う
        CheckerProc.StartInfo = New System.Diagnostics.ProcessStartInfo(System.IO.Path.Combine(DIR_PROC, "DxAudioTest.exe"))
        '作業ディレクトリを変更する
        CheckerProc.StartInfo.WorkingDirectory = DIR_PROC
        Try
            CheckerProc.Start()
            ' As in the graphic check, the UI waits here so that the file is complete before it is
            ' read.
            CheckerProc.WaitForExit()
        Catch ex As System.ComponentModel.Win32Exception
            ' Could not start; the missing result file below reports it.
        Finally
            CheckerProc.Dispose()
        End Try

        If System.IO.File.Exists(checkerOutFile) Then
            'プロセスがきちんと終了していればファイルが生成されているはず
            Dim checkerReader As System.IO.StreamReader
            Dim readLine As String
            checkerReader = New System.IO.StreamReader(checkerOutFile)
            readLine = checkerReader.ReadLine()
            ' The same three first-line outcomes apply, so an empty result file also ends in the
            ' orange user-failure branch.
            If readLine = "Successful" Then
                pnlCheckSound.BackColor = Color.YellowGreen
                lblCheckSound.Text = "テストに成功しました。"
            ElseIf readLine = "Load" Then
                pnlCheckSound.BackColor = Color.Orange
                lblCheckSound.Text = "アプリケーション実行エラー" & vbCrLf & "開発元へお問い合わせください。"
            Else
                pnlCheckSound.BackColor = Color.Orange
                lblCheckSound.Text = "ユーザーによる失敗判定" & vbCrLf & "オーディオデバイスが使用できない可能性あり。"
            End If
            checkerReader.Close()
            checkerReader.Dispose()

        Else
            pnlCheckSound.BackColor = Color.Red
            ' As in the graphic check, only this branch changes the label's ForeColor.
            lblCheckSound.ForeColor = Color.White
            lblCheckSound.Text = "オーディオデバイスが使用できていない" & vbCrLf & "可能性があります。"
        End If
    End Sub
End Class
