''' <summary>
''' Shows text in a window whose caption and topmost state come from the constructor.
''' </summary>
Public Class frmShowText

    Private lClose As Boolean = True

    Public Sub New(ByVal ShowText As String, ByVal FormCaption As String, ByVal WindowTopMost As Boolean, ByVal Close As Boolean)
        Call Me.InitializeComponent()

        Me.txtText.Text = ShowText
        Me.TopMost = WindowTopMost
        Me.Text = FormCaption
        Me.lClose = Close
    End Sub

    Public Sub SetText(ByVal val As String)
        Me.txtText.Text = val
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' When the constructor's Close flag is False the button only hides the form, so the same
        ' instance can be shown again and updated through SetText.
        If Me.lClose Then
            Me.Close()
        Else
            Me.Visible = False
        End If
    End Sub

    Private Sub frmShowText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = True
    End Sub
End Class
