''' <summary>
''' A dialog that collects a name and an integer value, either prefilled for changing an existing
''' item or blank for creating one; the caller reads SetName and SetValue after an OK result.
''' </summary>
Public Class frmMakeEnumItemDiag
    Private lVal As Integer

    Public ReadOnly Property SetName As String
        Get
            Return txtName.Text
        End Get
    End Property

    Public ReadOnly Property SetValue As Integer
        Get
            Return lVal
        End Get
    End Property

    Public Sub New(setName As String, setVal As Integer)
        MyBase.New()
        Me.InitializeComponent()
        txtName.Text = setName
        txtValue.Text = CStr(setVal)
        MyBase.Text = "アイテムの値を変更"
    End Sub

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        MyBase.Text = "アイテムの新規作成"
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Try
            ' CInt throws on non-numeric text, which leaves the dialog open; it rounds halves to
            ' even, so 2.5 gives 2. SetValue stays 0 until OK succeeds, even when a value was
            ' prefilled.
            lVal = CInt(txtValue.Text)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("整数値を設定してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
