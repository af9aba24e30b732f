' Publishes a project as a standalone game folder. The output location comes from the FileName
' argument or from a folder dialog. A fresh subfolder named after the project is created there,
' and the project directory is copied into it. The project file is copied again as RunGame.prj,
' and the launcher, engine and library files are copied from the application's startup folder. A
' topmost wait form is shown during the work and disposed in Finally, and any exception in that
' phase produces one failure message.
Imports System.IO

Public Class ReleaseGame
    'リリースファイル一覧(※仮処置※　本来はdllパスから取得）
    Const FN_RELEASE_EXE As String = "RunWnd.exe"                                       'ランチャーexeファイル
    Const FN_RELEASE_DXDLL As String = "DxLibPackTest.dll"                              'dxlibdll
    Const FN_RELEASE_SEDLL As String = "XAudioPack.dll"                                 'sedll
    Const FN_RELEASE_ENGDLL As String = "RunEng.dll"                                    'エンジンdll
    Const FN_RELEASE_COMMONPROC As String = "CommonProc.dll"
    'スタンドイン・NuGetのdllとMono用のdllmap設定
    Shared ReadOnly FN_RELEASE_LIBS As String() = {"NVorbis.dll", "System.Memory.dll", "System.Buffers.dll", "System.Numerics.Vectors.dll",
        "System.Runtime.CompilerServices.Unsafe.dll", "System.ValueTuple.dll", "System.Resources.Extensions.dll", "libwin32stub.so", "RunEng.dll.config"}

    ''' <summary>
    ''' プロジェクトからゲームを発行する
    ''' </summary>
    ''' <param name="setProj">発行するプロジェクト</param>
    ''' <param name="FileName">出力するディレクトリ(入力した場合はダイアログを表示しない)</param>
    ''' <remarks></remarks>
    Public Shared Sub ReleaseGameFromProject(ByVal setProj As RunEng.Projects, Optional ByVal FileName As String = "")
        Dim savedir As String = ""
        Dim selPath As String = ""
        Dim isErr As Boolean = False
        ' An empty FileName opens the dialog; cancelling it returns silently.
        If FileName = "" Then
            Using f As New FolderBrowserDialog
                f.Description = "ゲームを出力する場所を選択してください。"
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    selPath = f.SelectedPath
                Else
                    Exit Sub
                End If
            End Using
        Else
            selPath = FileName
        End If

            ' An empty or nonexistent location also returns without any message.
            If selPath = "" Then
                isErr = True
            ElseIf Not System.IO.Directory.Exists(selPath) Then
                isErr = True
            End If
            If isErr = True Then
                Exit Sub
            End If
            Dim frm As New frmWaitRelease
            Try
            frm.TopMost = True
            frm.Show()
            ' Lets the wait form paint before the copying blocks the UI thread.
            Application.DoEvents()
            savedir = selPath & "\" & setProj.ProjectName
            If Not System.IO.Directory.Exists(savedir) Then
                System.IO.Directory.CreateDirectory(savedir)
            Else
                ' Example: if "...\Stage" exists, "...\Stage(1)" is tried, then "...\Stage(2)" and
                ' so on, taking the first name not in use.
                Dim i As Integer = 1
                While True
                    Dim bname = savedir & "(" & i & ")"
                    If Not System.IO.Directory.Exists(bname) Then
                        savedir = bname
                        System.IO.Directory.CreateDirectory(savedir)
                        Exit While
                    End If
                    i += 1
                End While
            End If

                My.Computer.FileSystem.CopyDirectory(setProj.ProjectPath, savedir)
                ' Needs a file named exactly like the project inside its folder. File.Copy does
                ' not overwrite, so an existing RunGame.prj there also fails the publish.
                IO.File.Copy(savedir & "\" & setProj.ProjectName, savedir & "\" & "RunGame.prj")
                IO.File.Copy(Application.StartupPath & "\" & FN_RELEASE_DXDLL, savedir & "\" & FN_RELEASE_DXDLL)
                IO.File.Copy(Application.StartupPath & "\" & FN_RELEASE_SEDLL, savedir & "\" & FN_RELEASE_SEDLL)
                IO.File.Copy(Application.StartupPath & "\" & FN_RELEASE_ENGDLL, savedir & "\" & FN_RELEASE_ENGDLL)
                IO.File.Copy(Application.StartupPath & "\" & FN_RELEASE_EXE, savedir & "\" & FN_RELEASE_EXE)
                IO.File.Copy(Application.StartupPath & "\" & FN_RELEASE_COMMONPROC, savedir & "\" & FN_RELEASE_COMMONPROC)
                For Each fn As String In FN_RELEASE_LIBS
                    IO.File.Copy(Application.StartupPath & "\" & fn, savedir & "\" & fn)
                Next
                MessageBox.Show("ゲームは以下の場所に正しく発行されました。" & vbCrLf & savedir, "",
                                System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch
                MessageBox.Show("ゲームの発行に失敗しました。", "", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                frm.Dispose()
            End Try
    End Sub

End Class
