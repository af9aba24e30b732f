''' <summary>
''' FindHitLineEventArgs carries one hit line. The EditHitLineParam dialog loads the given line's
''' name and top friction value into text boxes. On OK it saves the name only if the friction text
''' converts. Cancel closes without changes.
''' </summary>
Public Class FindHitLineEventArgs
    Public findLine As RunEng.HitLine
    Public Sub New(ByVal setFindLine As RunEng.HitLine)
        findLine = setFindLine
    End Sub
End Class

Public Class EditHitLineParam
    Private lEditHitLine As RunEng.HitLine

    Public Sub New(ByVal setEditLine As RunEng.HitLine)
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lEditHitLine = setEditLine

        txtName.Text = lEditHitLine.Name
        txtFrictionCoefficient.Text = lEditHitLine.MoveCoefficient.TopFrictionValue

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim isSafe As Boolean = True

        Try
            ' Assigning text to the friction value relies on implicit conversion, so non-numeric
            ' input throws. The catch then keeps the dialog open.
            lEditHitLine.MoveCoefficient.TopFrictionValue = txtFrictionCoefficient.Text
        Catch ex As Exception
            isSafe = False
        End Try

        If isSafe Then
            ' The name is written only after the friction value is accepted, so a rejected entry
            ' leaves the name unchanged.
            lEditHitLine.Name = txtName.Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("摩擦係数の値が正しくありません。" & vbCrLf & _
                            "整数もしくは小数値を、半角数字で入力してください。", _
                              "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
