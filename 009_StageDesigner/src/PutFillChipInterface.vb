' A flood-fill tool for the map editor. Starting from the clicked cell, it replaces the connected
' region of cells that equal the starting chip with the chosen chip, and can also set through
' info. RunFillChips snapshots the start cell, and FillChip paints one cell and returns its
' matching four neighbours. RunFillChips then works through that queue until it is empty. The
' whole fill is one history group, and drawing is turned off while it runs.
Imports RunEng

''' <summary>
''' マップチップを塗りつぶし配置するクラス
''' </summary>
''' <remarks></remarks>
Public Class PutFillChipInterface
    Inherits MapEditTool

    Public Sub New(EditInterface As MapEditInterface, ByVal getShowDevice As DxDrawSet)
        MyBase.New(EditInterface, getShowDevice)
    End Sub

    Public Sub Run(ByVal MouseX As Integer, ByVal MouseY As Integer, ByVal MouseButton As MouseButtons, ByVal PutChip As SelChipInfo, ByVal SetTraffic As Boolean)
        ' The mouse position in pixels and the camera offset are turned into map cell coordinates.
        Dim PutMapX As Integer = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, MouseX)
        Dim PutMapY As Integer = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, MouseY)

        Call RunFillChips(PutMapX, PutMapY, MouseButton, PutChip, SetTraffic)
    End Sub

    ''' <summary>
    ''' One queued cell: its coordinates, the chip to put, and the original chip to match. The last
    ''' two are carried along so every step uses the same targets.
    ''' </summary>
    Public Class FillInfo
        Public PutX As Integer
        Public PutY As Integer
        Public putChip As SelChipInfo
        Public ChangeChip As PutChips
        Public setTraffic As Boolean

        Public Sub New(ByVal setPutX As Integer, ByVal setPutY As Integer, ByVal setPutChip As SelChipInfo, ByVal setChangeChip As PutChips, ByVal setsetTraffic As Boolean)
            PutX = setPutX
            PutY = setPutY
            putChip = setPutChip
            ChangeChip = setChangeChip
            setTraffic = setsetTraffic
        End Sub
    End Class

    Public Sub RunFillChips(ByVal StartX As Integer, ByVal StartY As Integer, ByVal MouseButton As MouseButtons, ByVal PutChip As SelChipInfo, ByVal SetTraffic As Boolean, Optional ByVal flgMakeHistory As Boolean = True)
        Static bMouseReleased As Boolean = False
        ' A call with no mouse button does nothing.
        If Not MouseButton = Windows.Forms.MouseButtons.None Then
            Dim lps As PutChips = Nothing
            Dim bGroupStarted As Boolean = False
            Try
                ' A PutChip of Nothing means erase, so the fill stops at once if the start cell is
                ' already empty.
                If PutChip Is Nothing Then
                    If lI_FMapEdit.EditLayer.MapData(StartX, StartY) Is Nothing Then
                        Exit Sub
                    End If
                Else
                    ' The fill stops when the start cell already shows the chosen picture at the
                    ' same source point with a texture, so no history group is opened for it.
                    If lI_FMapEdit.EditLayer.MapData(StartX, StartY).PicturePointX = PutChip.StartX And _
                        lI_FMapEdit.EditLayer.MapData(StartX, StartY).PicturePointY = PutChip.StartY And _
                        lI_FMapEdit.EditLayer.MapData(StartX, StartY).ChipPicture Is PutChip.ChipInfo And _
                        Not lI_FMapEdit.EditLayer.MapData(StartX, StartY).Chip.Texture Is Nothing Then
                        Exit Sub
                    End If
                End If
                Call lI_FMapEdit.MapEditHistory.GroupStart("ペンでチップ配置")
                bGroupStarted = True
                ' The start cell is cloned before any painting, because the first FillChip
                ' overwrites it and all later matches compare against this copy.
                lps = lI_FMapEdit.EditLayer.MapData(StartX, StartY).Clone

                ' Drawing is turned back on after the loop and also in Catch.
                lI_FMapEdit.DrawEnable = False
                Dim lList As CounterList(Of FillInfo) = FillChip(StartX, StartY, PutChip, lps, SetTraffic)

                ' Breadth-first queue: take the first entry, append its matching neighbours,
                ' remove it. A cell queued twice is skipped once it no longer matches, so it adds
                ' nothing.
                If lList.Count > 0 Then
                    Do
                        ' For example, cell (3,4) may be queued from both (2,4) and (3,3). It is
                        ' painted on its first turn, and its second entry fails this test.
                        If lI_FMapEdit.EditLayer.MapData(lList(0).PutX, lList(0).PutY).EqualsChip(lList(0).ChangeChip) Then
                            Dim lList2 As CounterList(Of FillInfo) = FillChip(lList(0).PutX, lList(0).PutY, lList(0).putChip, lList(0).ChangeChip, lList(0).setTraffic)
                            lList.AddRange(lList2)
                        End If
                        lList.RemoveAt(0)
                    Loop Until lList.Count = 0
                End If
                lI_FMapEdit.DrawEnable = True

                ' The flag is cleared before GroupEnd, so if GroupEnd throws, Catch does not close
                ' the group a second time.
                bGroupStarted = False
                Call lI_FMapEdit.MapEditHistory.GroupEnd()
                lList = Nothing
            Catch
                ' Any exception ends the fill quietly, with drawing restored and the history group
                ' closed if it was opened.
                lI_FMapEdit.DrawEnable = True
                If bGroupStarted Then
                    Call lI_FMapEdit.MapEditHistory.GroupEnd()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Param holds X, Y, the chip, the layer and the traffic flag, in that order. This switches the
    ''' edit layer to the stored one, then repeats the fill as a left click with flgMakeHistory set
    ''' to False, and returns 0.
    ''' </summary>
    Private Function undo_FillChips(ByVal Param As ArrayList)
        '座標、設置チップ、通行情報設置フラグ
        Dim lChipX As Integer = CInt(Param(0))
        Dim lChipY As Integer = CInt(Param(1))
        Dim lPutChip As SelChipInfo = CType(Param(2), SelChipInfo)
        Dim lPutLayer As MapLayer = CType(Param(3), MapLayer)
        Dim lSetTraffic As Boolean = CBool(Param(4))


        'カーソルユニット変更
        lI_FMapEdit.EditLayer = lPutLayer

        Call RunFillChips(lChipX, lChipY, System.Windows.Forms.MouseButtons.Left, lPutChip, lSetTraffic, False)

        Return 0
    End Function

    ''' <summary>
    ''' 指定されたＩｎｆｏのチップを指定座標の関連したチップに置き換える
    ''' </summary>
    ''' <param name="PutX">変換開始地点[X]</param>
    ''' <param name="PutY">変換開始地点[Y]</param>
    ''' <param name="putChip">設置するチップ</param>
    ''' <param name="ChangeChip">変換するチップ</param>
    ''' <param name="setTraffic">通行情報設置フラグ</param>
    ''' <remarks></remarks>
    Private Function FillChip(ByVal PutX As Integer, ByVal PutY As Integer, putChip As SelChipInfo, ByVal ChangeChip As PutChips, ByVal setTraffic As Boolean) As CounterList(Of FillInfo)
        Dim flgResult As Boolean
        Dim lPutInfo As New CounterList(Of FillInfo)
        '指定座標をフィル
        If Not putChip Is Nothing Then
            ' A Nothing chip is placed as picture Nothing at source point 0,0, which erases the
            ' cell.
            flgResult = lI_FMapEdit.PutMapChips(PutX, PutY, putChip.StartX, putChip.StartY, putChip.ChipInfo, True, True)
        Else
            flgResult = lI_FMapEdit.PutMapChips(PutX, PutY, 0, 0, Nothing, True, True)
        End If

        ' If nothing was placed, an empty list is returned, so no neighbours are queued and this
        ' branch of the fill ends.
        If flgResult = False Then
            Return lPutInfo
        End If

        '通行フラグの変更
        If setTraffic Then
            If Not putChip Is Nothing Then
                If Not putChip.ChipInfo Is Nothing Then
                    ' Through info comes from the chip sheet at the chip's source point. With no
                    ' chip or no sheet, 0 is set.
                    lI_FMapEdit.SetThroughInfo(PutX, PutY, putChip.ChipInfo.SetThroughInfo(putChip.StartX, putChip.StartY), True, True)
                Else
                    lI_FMapEdit.SetThroughInfo(PutX, PutY, 0, True, True)
                End If
            Else
                lI_FMapEdit.SetThroughInfo(PutX, PutY, 0, True, True)
            End If
        End If

        '上に一致するチップがあればリストへ
        If PutY - 1 >= 0 Then
            If lI_FMapEdit.EditLayer.MapData(PutX, PutY - 1).EqualsChip(ChangeChip) Then
                lPutInfo.Add(New FillInfo(PutX, PutY - 1, putChip, ChangeChip, setTraffic))
            End If
        End If

        '右に一致するチップがあればリストへ
        If PutX + 1 < lI_FMapEdit.EditMap.EditCampusWidth Then
            If lI_FMapEdit.EditLayer.MapData(PutX + 1, PutY).EqualsChip(ChangeChip) Then
                lPutInfo.Add(New FillInfo(PutX + 1, PutY, putChip, ChangeChip, setTraffic))
            End If
        End If

        '下に一致するチップがあればリストへ
        If PutY + 1 < lI_FMapEdit.EditMap.EditCampusHeight Then
            If lI_FMapEdit.EditLayer.MapData(PutX, PutY + 1).EqualsChip(ChangeChip) Then
                lPutInfo.Add(New FillInfo(PutX, PutY + 1, putChip, ChangeChip, setTraffic))
            End If
        End If

        '左に一致するチップがあればリストへ
        If PutX - 1 >= 0 Then
            If lI_FMapEdit.EditLayer.MapData(PutX - 1, PutY).EqualsChip(ChangeChip) Then
                lPutInfo.Add(New FillInfo(PutX - 1, PutY, putChip, ChangeChip, setTraffic))
            End If
        End If

        Return lPutInfo
    End Function

End Class
