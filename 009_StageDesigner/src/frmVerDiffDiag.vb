''' <summary>
''' Dialog that lets the user back up the project folder before continuing, and tells its caller
''' through DialogResult whether to go on (OK) or stop (Cancel). The backup copies the whole project
''' directory into a new folder under the application's startup directory, then moves that folder
''' inside the project directory under a name not yet taken there.
''' </summary>
Public Class frmVerDiffDiag
    Private lProjectDirPath As String = ""
    Private BACKUP_DIR_NAME As String = "Backup Project"

    Public Sub New(ByVal setProjDirPath As String)
        lProjectDirPath = setProjDirPath
        InitializeComponent()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnCreate_Click(sender As System.Object, e As System.EventArgs) Handles btnCreate.Click
        Dim GoalPath As String
        Dim CreatePath As String
        Dim lDirName As String
        Dim UpperCount As Integer


        '作るフォルダ名を決める
        lDirName = BACKUP_DIR_NAME
        UpperCount = 0
        ' Copying straight into a subfolder of the project would put the destination inside the
        ' source being copied, so the copy is built outside under the startup path and moved in
        ' only once complete.
        Try
            Do While True
                CreatePath = Application.StartupPath & "\" & lDirName
                GoalPath = lProjectDirPath & "\" & lDirName
                ' A name is free only if it does not exist in the project folder: "Backup Project"
                ' is tried first, then "Backup Project1", "Backup Project2" and so on.
                If IO.Directory.Exists(GoalPath) Then
                    '指定されたフォルダが存在する場合、次のフォルダ名を調べる
                    UpperCount += 1
                    lDirName = BACKUP_DIR_NAME & CStr(UpperCount)
                Else
                    'フォルダが存在しない場合、そのパスを使用する
                    Exit Do
                End If
            Loop

            'フォルダを作る
            IO.Directory.CreateDirectory(CreatePath)

            'まず、1個目に作る場所にコピーする
            My.Computer.FileSystem.CopyDirectory(lProjectDirPath, CreatePath)

            '作り終ったら、移動する
            My.Computer.FileSystem.MoveDirectory(CreatePath, GoalPath)

            MessageBox.Show("コピーが完了しました。バックアップしたプロジェクトフォルダは、" & vbCrLf &
                            "元のプロジェクトフォルダ内の" & lDirName & "フォルダに" & vbCrLf &
                            "保存されました。", "バックアップの完了", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Catch ex As Exception
            MessageBox.Show("バックアップに失敗しました。" & vbCrLf &
                            "このアプリケーションを操作する前に、プロジェクトフォルダごとコピーを作成することで" & vbCrLf &
                            "手動でバックアップができます。", "バックアップの失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)

            '失敗している可能性があるので、後を掃除する
            If IO.Directory.Exists(CreatePath) = True Then
                ' On failure the partial copy under the startup path is deleted; if that delete
                ' fails it only breaks into an attached debugger and is otherwise ignored.
                Try
                    IO.Directory.Delete(CreatePath, True)
                Catch ex2 As Exception
                    If Debugger.IsAttached Then Debugger.Break()
                End Try
            End If
        End Try

        ' The dialog closes after any backup attempt, whether it succeeded or failed.
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' The caller reads Cancel from this button and OK from btnEnd to decide whether to
        ' proceed.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnEnd_Click(sender As System.Object, e As System.EventArgs) Handles btnEnd.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
