''' <summary>
''' 起動時に表示するダイアログ。押されたボタンを PushedButton で返します。
''' </summary>
Public Class frmOpening
    ''' <summary>押されたボタンの値。</summary>
    Public Enum PushInfo
        ''' <summary>プロジェクトの新規作成</summary>
        NewProjectButton
        ''' <summary>既存プロジェクトを開く</summary>
        OpenProjectButton
        ''' <summary>終了</summary>
        ExitButton
    End Enum

    ''' <summary>
    ''' Closing from the title bar counts as the Exit button, so frmMain's start-up loop ends.
    ''' </summary>
    Private lPushedButton As PushInfo = PushInfo.ExitButton

    ''' <summary>どのボタンが押されたか。</summary>
    Public ReadOnly Property PushedButton() As PushInfo
        Get
            Return lPushedButton
        End Get
    End Property

    Private Sub btnNewProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewProject.Click
        lPushedButton = PushInfo.NewProjectButton
        Me.Close()
    End Sub

    Private Sub btnOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenProject.Click
        lPushedButton = PushInfo.OpenProjectButton
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        lPushedButton = PushInfo.ExitButton
        Me.Close()
    End Sub
End Class
