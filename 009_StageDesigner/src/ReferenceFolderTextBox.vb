' Pairs the text box txtPath with a browse button: a folder chosen in the dialog replaces its
' text, cancelling leaves it unchanged, and Path reads or writes that same text directly.
Partial Public Class ReferenceFolderTextBox
    Dim lInitialPath As String = ""
    Dim lExt As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "プロパティ"
    Public Property Path() As String
        Get
            Return txtPath.Text
        End Get
        Set(ByVal value As String)
            txtPath.Text = value
        End Set
    End Property
#End Region

    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRef.Click
        Using f As New FolderBrowserDialog
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtPath.Text = f.SelectedPath
            End If
        End Using

    End Sub
End Class
