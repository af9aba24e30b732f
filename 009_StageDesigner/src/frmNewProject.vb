''' <summary>
''' A modal dialog that collects a project name and a parent folder, validates them, and builds a
''' path ending in ".prj" under that folder. Callers read PushedButton after the form closes and use
''' ProjectPath only when it is OK. Each failed check shows an error message and leaves the form
''' open.
''' </summary>
Public Class frmNewProject

    Public ProjectPath As String = ""

    Public Enum Buttons
        OK
        Cancel
    End Enum

    ''' <summary>
    ''' Starts as Cancel, so closing the form by any route other than the OK button reports Cancel.
    ''' </summary>
    Private lPushedButton As Buttons = Buttons.Cancel

    Public ReadOnly Property PushedButton() As Buttons
        Get
            Return (lPushedButton)
        End Get
    End Property

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        '別スレッドで起動するため、この記述が必須です。
        HelpButton1.OpenHelpFileName = RunEng.Define.HelpFile_NewProject

    End Sub

    '参照ボタンクリック時
    Private Sub btnRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRef.Click
        Using ff As New FolderBrowserDialog
            If ff.ShowDialog() = DialogResult.OK Then
                txtProjectPath.Text = ff.SelectedPath
            End If
        End Using
    End Sub

    '決定ボタンのクリックイベント
    Private Sub txtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOK.Click

        'プロジェクトの名称入力チェック
        If txtProjectName.Text = "" Then

            '失敗メッセージ
            MessageBox.Show("プロジェクトの名称を設定してください。", "作成失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'プロジェクトの生成場所入力チェック
        If txtProjectPath.Text = "" Then

            '失敗メッセージ
            MessageBox.Show("プロジェクトを作成する場所を設定してください。", "作成失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'フォルダの存在性チェック
        If IO.Directory.Exists(txtProjectPath.Text) = False Then

            '失敗メッセージ
            MessageBox.Show("プロジェクトを作成する場所を正しく設定してください。", "作成失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '文字種の正当性チェック
        Dim lArrayInvalidChar As Char() = System.IO.Path.GetInvalidFileNameChars()
        ' IndexOfAny returns -1 when the name contains none of the invalid characters.
        If txtProjectName.Text.IndexOfAny(lArrayInvalidChar) >= 0 Then

            '失敗メッセージ
            MessageBox.Show("ファイル名として使用できない文字が含まれています。", "作成失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'プロジェクトファイルの生成場所を記憶する
        ProjectPath = txtProjectPath.Text & "\" & txtProjectName.Text & ".prj"

        'プロジェクトファイルの存在性チェック
        If IO.Directory.Exists(ProjectPath) = True Then
            MessageBox.Show("同名のディレクトリが存在します。プロジェクト上書きの可能性があるため処理を中断します。名前を変更してください。", "作成失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'ボタン状態をOKに設定
        lPushedButton = Buttons.OK

        'フォームを閉じる
        Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '作成を停止する

        'ボタン状態をCancelに設定
        lPushedButton = Buttons.Cancel

        'フォームを閉じる
        Close()

    End Sub
End Class
