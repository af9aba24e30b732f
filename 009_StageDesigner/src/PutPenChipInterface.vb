Imports RunEng

''' <summary>
''' マップチップをペンで書く形で配置するクラス
''' </summary>
''' <remarks></remarks>
Public Class PutPenChipInterface
    Inherits MapEditTool

    ''' <summary>
    ''' Implements a pen tool for the map editor: each Run call outlines the cursor cell in red,
    ''' sized to the current chip selection, and while a mouse button is held it stamps that
    ''' selection at the cursor. A stroke runs from the first call with a button down to the first
    ''' call with none, and every chip placed in between is recorded in one undo history group.
    ''' PutMapChips copies the selected block cell by cell and, when map and layer cell sizes match,
    ''' also writes passage values through PutThroughInfo, which takes screen coordinates and
    ''' converts them back to cells.
    ''' </summary>
    Public Sub New(ByVal EditInterface As MapEditInterface, ByVal getShowDevice As DxDrawSet)
        MyBase.New(EditInterface, getShowDevice)
    End Sub

    ''' <summary>
    ''' マウス位置チップの選択状態を表示
    ''' </summary>
    ''' <param name="MouseX"></param>
    ''' <param name="MouseY"></param>
    ''' <param name="MouseButton"></param>
    ''' <param name="PutChip"></param>
    ''' <remarks></remarks>
    Public Sub Run(ByVal MouseX As Integer, ByVal MouseY As Integer, ByVal MouseButton As MouseButtons, ByVal PutChip As SelChipInfo, ByVal setTrafficInfo As Boolean)
        ' Keeps its value between calls. It marks a stroke in progress from button press to the
        ' first call with no button.
        Static bMouseOn As Boolean = False

        '配置範囲の作成
        Dim PutMapX As Integer = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, MouseX)
        Dim PutMapY As Integer = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, MouseY)
        ' With no selection, a 1x1 box marks the single cell that the clearing branch of
        ' PutMapChips would empty.
        If PutChip Is Nothing Then
            '指定がなし
            lShowDevice.DrawBox(&HFF0000, PutMapX, PutMapY, 1, 1)
        Else
            '選択があればその範囲を表示
            With PutChip
                ' Size in cells, for example StartX 2 and EndX 4 give a width of 3.
                Dim lChipWidth As Integer = .EndX - .StartX + 1
                Dim lChipHeight As Integer = .EndY - .StartY + 1
                ' The box is drawn in cell units at the cursor cell, so it covers the area the
                ' stamp will overwrite.
                lShowDevice.DrawBox(&HFF0000, PutMapX, PutMapY, lChipWidth, lChipHeight)
            End With
        End If

        '１回目ならＵｎｄｏリストに追加の為のキャラクター位置格納
        If Not MouseButton = Windows.Forms.MouseButtons.None And bMouseOn = False Then
            ' The group opens only on the first pressed call of a stroke, so one undo reverts the
            ' whole stroke.
            Call lI_FMapEdit.MapEditHistory.GroupStart("ペンでチップ配置")
            ' Placement also happens on this same call, so the pressed cell is drawn at once.
            bMouseOn = True
        ElseIf MouseButton = Windows.Forms.MouseButtons.None And bMouseOn = True Then
            ' The flag is cleared before closing, and a release with no open stroke never calls
            ' GroupEnd.
            bMouseOn = False
            Call lI_FMapEdit.MapEditHistory.GroupEnd()
        End If

        '押されていればチップ置き換え
        If bMouseOn = True Then
            '今の場所に入っているマウス座標にチップが選択されていれば選択されたチップを表示する
            Call PutMapChips(MouseX, MouseY, PutChip, setTrafficInfo)
        End If
    End Sub

    ''' <summary>
    ''' 指定位置にチップを配置する関数
    ''' </summary>
    ''' <param name="mouseX"></param>
    ''' <param name="mouseY"></param>
    ''' <param name="SelectedChipInfo"></param>
    ''' <remarks></remarks>
    Public Sub PutMapChips(ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal SelectedChipInfo As SelChipInfo, ByVal setTrafficInfo As Boolean)
        ' Any exception in placement is discarded, and cells already placed in this call stay
        ' placed.
        Try
            Dim lMapChipX As Integer = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, mouseX)
            Dim lMapChipY As Integer = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, mouseY)

            If Not lI_FMapEdit.EditLayer Is Nothing Then
                ' With no selection, the branch below places Nothing at the cursor cell and writes
                ' passage value 0.
                If Not SelectedChipInfo Is Nothing Then
                    '選択されたチップをコピー
                    For PutX As Integer = SelectedChipInfo.StartX To SelectedChipInfo.EndX
                        For PutY As Integer = SelectedChipInfo.StartY To SelectedChipInfo.EndY
                            ' Example: selection columns 2 to 4 with the cursor on column 10
                            ' copies source columns 2, 3 and 4 to map columns 10, 11 and 12.
                            Call lI_FMapEdit.PutMapChips(lMapChipX + (PutX - SelectedChipInfo.StartX), _
                                                        lMapChipY + (PutY - SelectedChipInfo.StartY), _
                                                        PutX, PutY, _
                                                        SelectedChipInfo.ChipInfo, True, False)
                            '通行情報設置が利用可能ならば設置
                            If setTrafficInfo And lI_FMapEdit.EditMap.EditWidth = lI_FMapEdit.EditLayer.EditWidth And lI_FMapEdit.EditMap.EditHeight = lI_FMapEdit.EditLayer.EditHeight And Not SelectedChipInfo.ChipInfo Is Nothing Then
                                ' The cell offset is scaled by the layer cell size back into
                                ' screen pixels; with EditWidth 32 and offset 1, mouseX plus 32
                                ' converts to the next map column.
                                Call PutThroughInfo(mouseX + ((PutX - SelectedChipInfo.StartX) * lI_FMapEdit.EditLayer.EditWidth), mouseY + ((PutY - SelectedChipInfo.StartY) * lI_FMapEdit.EditLayer.EditHeight), SelectedChipInfo.ChipInfo.SetThroughInfo(PutX, PutY))
                            End If
                        Next
                    Next
                Else
                    '指定がなければNothingで描画
                    Call lI_FMapEdit.PutMapChips(lMapChipX, lMapChipY, 0, 0, Nothing, True, False)

                    '通行情報設置が利用可能ならば設置
                    If lI_FMapEdit.EditMap.EditWidth = lI_FMapEdit.EditLayer.EditWidth And lI_FMapEdit.EditMap.EditHeight = lI_FMapEdit.EditLayer.EditHeight Then
                        ' This branch writes 0 whenever the cell sizes match, without checking
                        ' setTrafficInfo.
                        Call PutThroughInfo(mouseX, mouseY, 0)
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' マウス位置からマップに通行情報を配置する関数
    ''' </summary>
    ''' <param name="mouseX">配置ポイント[X]</param>
    ''' <param name="mouseY">配置ポイント[Y]</param>
    ''' <param name="Value">配置する値</param>
    ''' <remarks></remarks>
    Public Sub PutThroughInfo(ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal Value As Integer)
        ' Converts the screen point to a map cell the same way the callers do, using the camera
        ' position.
        Dim lMapChipX As Integer = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, mouseX)
        Dim lMapChipY As Integer = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, mouseY)

        ' Nothing is written when there is no project or it holds no map files.
        If MapEditInterface.EditProjects Is Nothing Then Exit Sub
        If MapEditInterface.EditProjects.MapFileList.Count = 0 Then Exit Sub

        If lI_FMapEdit.EditMap Is Nothing Then Exit Sub
        Call lI_FMapEdit.SetThroughInfo(lMapChipX, lMapChipY, Value, True, False)
    End Sub
End Class
