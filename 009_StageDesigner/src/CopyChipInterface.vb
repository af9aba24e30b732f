' Copies a selected map rectangle and pastes it through the shared edit interface: Run feeds mouse
' input to the inherited SelectRect, and its events drive the copy on SetRect and the paste on
' ActionRect.
Imports RunEng

Public Class CopyChipInterface
    Inherits MapEditTool

    Public Sub New(ByVal EditInterface As MapEditInterface, ByVal getShowDevice As DxDrawSet)
        MyBase.New(EditInterface, getShowDevice)

        ' A finished selection can be moved, and the secondary mouse button is ignored.
        SelectRect.MoveEnable = True
        SelectRect.SubMouseButtonEnable = False
    End Sub

    Public Overridable Sub Run(ByVal MouseX As Integer, ByVal MouseY As Integer, ByVal MouseButton As System.Windows.Forms.MouseButtons)

        ' Each mouse update goes to the selection, which raises the events handled below.
        SelectRect.Checks(MouseButton, MouseX, MouseY)
    End Sub

    Private Sub SelectRect_CancelRect(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectRect.CancelRect
        CancelRect()
    End Sub

    Private Sub SelectRect_SetRect(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectRect.SetRect
        SetRect()
    End Sub

    Protected Overridable Sub CancelRect()

    End Sub

    Protected Overridable Sub SetRect()
        lI_FMapEdit.CopyMapData()

    End Sub

    Protected Overridable Sub ActionRect()
        lI_FMapEdit.PasteMapData(True)
        ' The copied block is dropped right after pasting.
        lI_FMapEdit.CopyData = Nothing
    End Sub

    Private Sub SelectRect_ActionRect(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectRect.ActionRect

        ActionRect()

    End Sub

End Class
