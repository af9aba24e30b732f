' Moves a selected block of map chips by building on the copy tool, with dragging of the selection
' turned on. When a selection is made, SetRect opens a history group and fills the selected cells
' through PutRectChipInterface with the chip given to Run, and that fill opens no group of its
' own. ActionRect or CancelRect then pastes the copy data and closes the group, so each SetRect
' must be followed by one of them.
Option Strict On
Option Explicit On

Imports RunEng

Public Class MoveChipInterface : Inherits CopyChipInterface

    Private flgTrafficPut As Boolean

    Public Sub New(ByVal EditInterface As MapEditInterface, ByVal getShowDevice As DxDrawSet)
        MyBase.New(EditInterface, getShowDevice)

        SelectRect.MoveEnable = True    ' マップ選択範囲の移動を許可
        ' Only the main button starts a new selection, but the sub button still acts on an
        ' existing one.
        SelectRect.SubMouseButtonEnable = False
    End Sub

    Protected Overrides Sub CancelRect()
        MyBase.CancelRect()

        lI_FMapEdit.PasteMapData(False)

        lI_FMapEdit.MapEditHistory.GroupEnd()
    End Sub

    Protected Overrides Sub ActionRect()
        lI_FMapEdit.PasteMapData(False)

        lI_FMapEdit.CopyData = Nothing

        lI_FMapEdit.MapEditHistory.GroupEnd()
    End Sub

    ''' <summary>
    ''' マップチップの移動
    ''' </summary>
    ''' <param name="MouseX">マウスのX座標</param>
    ''' <param name="MouseY">マウスのY座標</param>
    ''' <param name="MouseButton">ボタンの状態</param>
    ''' <param name="pChip">配置するチップ情報</param>
    ''' <param name="setPutWithTrafficInfo">通行情報と共に配置するか</param>
    Public Overloads Sub Run(ByVal MouseX As Integer, ByVal MouseY As Integer, _
                              ByVal MouseButton As MouseButtons, ByVal pChip As SelChipInfo, _
                              ByVal setPutWithTrafficInfo As Boolean)

        ' The base call comes first, so if it raises SetRect, the fill uses the chip and traffic
        ' flag stored by the previous Run.
        MyBase.Run(MouseX, MouseY, MouseButton)

        Me.flgTrafficPut = setPutWithTrafficInfo
        Me.SetChip = pChip
    End Sub

    Protected Overrides Sub SetRect()
        MyBase.SetRect()

        lI_FMapEdit.MapEditHistory.GroupStart("マップチップの移動")

        With New PutRectChipInterface(lI_FMapEdit, Me.lShowDevice)
            .PutMapChipsRect(lI_FMapEdit.SelectRect.SelStartX, lI_FMapEdit.SelectRect.SelStartY, _
                             lI_FMapEdit.SelectRect.SelEndX, lI_FMapEdit.SelectRect.SelEndY, _
                             SetChip, flgTrafficPut, False)
        End With

    End Sub

End Class
