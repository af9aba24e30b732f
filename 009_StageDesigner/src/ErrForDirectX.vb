''' <summary>
''' DirectXErrInfo が表示する初期化エラーのダイアログ。
''' </summary>
Public Class ErrForDirectX
    ''' <param name="setTitle">ダイアログのタイトル</param>
    ''' <param name="setMessage">表示するメッセージ</param>
    Public Sub New(ByVal setTitle As String, ByVal setMessage As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = setTitle
        lblMessage.Text = setMessage
    End Sub
End Class
