''' <summary>
''' Shows a help web page in an embedded browser, with back and forward buttons, a button that
''' copies the current address to the clipboard, and a check box that keeps the window on top.
''' CheckNaviBtn is the one place that syncs the two navigation buttons with the browser history. It
''' runs after construction, after each button press and on every Navigated event.
''' </summary>
Public Class frmHelpDiag
    ''' <summary>押されたボタンの値。</summary>
    Public Enum Buttons
        ''' <summary>押されたボタンはOK、はい。</summary>
        OK = 1

        ''' <summary>押されたボタンはキャンセル。</summary>
        Cancel
    End Enum

    ''' <summary>表示するヘルプのURL。</summary>
    Private lUrl As String

    Private lPushedButton As Buttons ' 押されたボタン

    ''' <summary>どのボタンが押されたか。</summary>
    Public ReadOnly Property PushedButton() As Buttons
        Get
            Return lPushedButton
        End Get
    End Property

    ''' <summary>表示するURL</summary>
    Public Property ShowHelpURL() As String
        Get
            ' Reads the browser's current address, so after link clicks it can differ from the
            ' value last set.
            Return WebBrowser1.Url.ToString
        End Get
        Set(ByVal Value As String)
            ' Assigning Url starts navigation, and System.Uri throws on a relative or malformed
            ' string.
            WebBrowser1.Url = New System.Uri(Value)
        End Set
    End Property

    Sub New(ByVal ShowURL As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.ShowHelpURL = ShowURL
        ' Navigation finishes asynchronously, so the Navigated handler repeats this refresh once
        ' the page loads.
        Call CheckNaviBtn()
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        ' OK is the only value ever stored here, so closing the window any other way leaves the
        ' field at its default 0, which is no Buttons member.
        lPushedButton = Buttons.OK
        Me.Close()
    End Sub

    Private Sub CheckNaviBtn()
        Me.btnBack.Enabled = Me.WebBrowser1.CanGoBack
        ' btnPrev follows CanGoForward and drives forward navigation.
        Me.btnPrev.Enabled = Me.WebBrowser1.CanGoForward
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If Me.WebBrowser1.CanGoBack Then
            Me.WebBrowser1.GoBack()
        End If
        Call CheckNaviBtn()
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        If Me.WebBrowser1.CanGoForward Then
            Me.WebBrowser1.GoForward()
        End If
        Call CheckNaviBtn()
    End Sub

    Private Sub WebBrowser1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        ' Link clicks inside the page also reach this handler, so the buttons follow them too.
        Call CheckNaviBtn()
    End Sub

    Private Sub btnSetFileAddr_Click(sender As System.Object, e As System.EventArgs) Handles btnSetFileAddr.Click
        System.Windows.Forms.Clipboard.SetText(Me.WebBrowser1.Url.ToString)
    End Sub

    Private Sub frmHelpDiag_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub chkTopMost_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTopMost.CheckedChanged
        Me.TopMost = Me.chkTopMost.Checked
    End Sub
End Class
