' Modal text-input dialog: the two-argument constructor sets the window title and the info label,
' and after OK or Cancel sets DialogResult and closes the form, the caller reads InputText.
Imports System.Windows.Forms
Public Class frmInputDiag
    Public ReadOnly Property InputText As String
        Get
            Return txtInput.Text
        End Get
    End Property
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
    Public Sub New(ByVal Title As String, ByVal Info As String)
        InitializeComponent()
        Me.Text = Title
        lblInfo.Text = Info
    End Sub
    '决定ボタン
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    'キャンセルボタン
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub frmInputDiag_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
