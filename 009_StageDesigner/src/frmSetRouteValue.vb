' Dialog for editing one RouteStack, whose editing is shared with the embedded MoveParamUI. Finish
' writes the checkbox and end-mode choice back to the route; Cancel writes nothing. Every close
' raises EditFinished, and each edit MoveParamUI accepts raises RenderRequest.
Option Strict On
Imports RunEng
Public Class frmSetRouteValue
    Private lEditRoute As RouteStack
    Public Event EditFinished(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RenderRequest(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Property EditRoute As RouteStack
        Get
            Return lEditRoute
        End Get
        Set(ByVal value As RouteStack)
            ' The value must not be Nothing, as its AutoSlowDown is read straight into the
            ' checkbox.
            lEditRoute = value
            Me.MoveParamUI.EditRouteItem = value
            chkAutoSlowdown.Checked = lEditRoute.AutoSlowDown
        End Set
    End Property
    Public Property AutoSlowDown As Boolean
        Get
            Return Me.chkAutoSlowdown.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkAutoSlowdown.Checked = value
        End Set
    End Property
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        If lEditRoute IsNot Nothing Then
            lEditRoute.AutoSlowDown = Me.AutoSlowDown
            ' Index 0 maps to Hit and 1 to None; any other index, such as -1 with nothing chosen,
            ' leaves EndMode unchanged.
            Select Case cmbMoveEnd.SelectedIndex
                Case 0
                    lEditRoute.EndMode = RouteStack.EndModeType.Hit
                Case 1
                    lEditRoute.EndMode = RouteStack.EndModeType.None
            End Select
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fires on every close, including Finish, Cancel and the window's own close box.
    ''' </summary>
    Private Sub frmSetRouteValue_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent EditFinished(Me, New System.EventArgs)
    End Sub

    Private Sub frmSetRouteValue_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape and Q are dropped; every other key goes to MoveParamUI with the Shift state.
        Select Case e.KeyCode
            Case Keys.Escape, Keys.Q
                Exit Select
            Case Else
                MoveParamUI.SetKey(e.KeyCode, e.Shift)
        End Select
    End Sub

    Private Sub MoveParamUI_AcceptedEdit(sender As Object, e As System.EventArgs) Handles MoveParamUI.AcceptedEdit
        RaiseEvent RenderRequest(Me, New System.EventArgs)
    End Sub
End Class
