''' <summary>
''' バージョン情報を表示するダイアログ。
''' </summary>
Public Class frmVersionInfo
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblVersion.Text = RunEng.Define.AppVersion_addBugFixStr
    End Sub
End Class
