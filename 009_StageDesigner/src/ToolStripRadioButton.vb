''' <summary>
''' Makes tool strip buttons behave as a radio group bounded by separators. Clicking one checks it,
''' then unchecks every ToolStripRadioButton while scanning forward to the next separator or the
''' end. It then scans backward from the item before it to the previous separator or the start,
''' skipping other item types, before the base Click handling runs.
''' </summary>
Public Class ToolStripRadioButton
    Inherits System.Windows.Forms.ToolStripButton
    '自分より前と更に前が存在しなくなるまで検索を完了しない
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        Dim selectIDX As Integer = Me.Parent.Items.IndexOf(Me)
        Me.Checked = True
        Dim fIDX As Integer = 1
        Dim reverse As Boolean = False
        Dim loopend As Boolean = False
        Dim idx As Integer = selectIDX + 1
        fIDX = 1
        ' Example: with items A, separator, B, C, D and C clicked, D is cleared, reaching the end
        ' switches the scan to B, and the separator stops it, so A is untouched.
        While True
            If idx < 0 Then
                Exit While
            End If
            If idx > Me.Parent.Items.Count - 1 Then
                loopend = True
            Else
                If TypeOf Me.Parent.Items(idx) Is ToolStripSeparator Then
                    loopend = True
                ElseIf TypeOf Me.Parent.Items(idx) Is ToolStripRadioButton Then
                    Dim rbtn = CType(Me.Parent.Items(idx), System.Windows.Forms.ToolStripButton)
                    If rbtn.Checked Then
                        rbtn.Checked = False
                    End If
                End If
            End If
            '最後尾についた場合は逆方向に検索(前方にいく)
            If loopend Then
                fIDX = -1
                If reverse Then
                    Exit While
                End If
                idx = selectIDX - 1
                reverse = True
                loopend = False
            Else
                idx = idx + fIDX
            End If
        End While
        MyBase.OnClick(e)
    End Sub
End Class
