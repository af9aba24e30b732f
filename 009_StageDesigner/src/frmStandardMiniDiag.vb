''' <summary>
''' Hosts an edit control, docked into pnlControl, below an information label and under a supplied
''' window title. OK and Cancel close the form with the matching DialogResult. When the hosted
''' control is a ComboBox, the digit keys 1 to 9 act as shortcuts that select items.
''' </summary>
Public Class frmStandardMiniDiag
    Private editControl As Control

    Public Sub New(ByVal setCtrl As Control, _
                   ByVal setInformation As String, _
                   ByVal setTitle As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        pnlControl.Controls.Add(setCtrl)
        setCtrl.Dock = DockStyle.Fill
        ' Kept so the KeyDown handler can check whether the hosted control is a ComboBox.
        editControl = setCtrl
        lblInformation.Text = setInformation
        Me.Text = setTitle

    End Sub
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmStandardMiniDiag_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If TypeOf (editControl) Is ComboBox Then
            ' This assignment relies on the TypeOf check above, which guarantees the control is a
            ' ComboBox.
            Dim editCombo As ComboBox = editControl
            ' Top-row and keypad digits map to the zero-based index one lower, so pressing 3
            ' selects the third item (index 2). Other keys, including 0, do nothing.
            Select Case e.KeyCode
                Case Keys.D1, Keys.NumPad1
                    ' Each count check skips digits past the last item. With four items, keys 1 to
                    ' 4 select indices 0 to 3, and keys 5 to 9 leave the selection unchanged.
                    If editCombo.Items.Count >= 1 Then editCombo.SelectedIndex = 0
                Case Keys.D2, Keys.NumPad2
                    If editCombo.Items.Count >= 2 Then editCombo.SelectedIndex = 1
                Case Keys.D3, Keys.NumPad3
                    If editCombo.Items.Count >= 3 Then editCombo.SelectedIndex = 2
                Case Keys.D4, Keys.NumPad4
                    If editCombo.Items.Count >= 4 Then editCombo.SelectedIndex = 3
                Case Keys.D5, Keys.NumPad5
                    If editCombo.Items.Count >= 5 Then editCombo.SelectedIndex = 4
                Case Keys.D6, Keys.NumPad6
                    If editCombo.Items.Count >= 6 Then editCombo.SelectedIndex = 5
                Case Keys.D7, Keys.NumPad7
                    If editCombo.Items.Count >= 7 Then editCombo.SelectedIndex = 6
                Case Keys.D8, Keys.NumPad8
                    If editCombo.Items.Count >= 8 Then editCombo.SelectedIndex = 7
                Case Keys.D9, Keys.NumPad9
                    If editCombo.Items.Count >= 9 Then editCombo.SelectedIndex = 8
            End Select
        End If
    End Sub
End Class
