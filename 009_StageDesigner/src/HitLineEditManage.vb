' Edits the slope hit lines of one map from mouse input: dragging an endpoint of an existing line,
' placing a new line with two clicks, deleting a line, flipping its face direction and recording
' value changes. Each edit is recorded in the shared ManageUndoRedo as a named group. That group
' holds two parameter lists and one or two undo_ callbacks, which write the state from before or
' after the edit back from those lists. The two Invoke methods keep their progress in Static
' locals, so callers must keep feeding them cursor positions and button states until the edit
' ends. After each change ChangeHitLine is raised, and status text goes out through
' SendEditMessage.
Imports DxLib
Imports DxLib.DxVector
Imports RunEng

Public Class HitLineEditManage
''' <summary>
''' The map whose HitLines collection the edit methods change; the undo callbacks take their map
''' from their params instead.
''' </summary>
Dim lEditMap As Maps

''' <summary>
''' Crosshair of the cursor marker, built by MakeNowPosLineObject and drawn by Render only while
''' flgDrawItemInitialized is set.
''' </summary>
Dim LineX As CHIP
Dim LineY As CHIP
''' <summary>
''' Crosshair marking the pending start point of a new line, drawn only while
''' flgStartMarkInitialized is set.
''' </summary>
Dim StartMarkX As CHIP
Dim StartMarkY As CHIP

Dim lMarkColor As Integer = &HFFFF0000
Dim lStartMarkColor As Integer = &HFF0000FF

Public HistoryList As ManageUndoRedo

Dim flgMouseUp As Boolean = True
''' <summary>
''' While True, EditMoveLineInvoke ignores all input; MouseUp clears it.
''' </summary>
Dim flgProhibitMove As Boolean = False
''' <summary>
''' Each crosshair arm runs from pos minus 8 to pos plus 8, so a marker is 16 pixels across.
''' </summary>
Const MARKSIZE_LEN As Integer = 8
Const MARKSIZE_LINEW As Integer = 1
Dim flgDrawItemInitialized As Boolean = False

Dim flgStartMarkInitialized As Boolean = False

''' <summary>
''' Set by CancelNewLine and consumed by the next EditNewLineInvoke call, which then discards the
''' start point and both markers.
''' </summary>
Dim flgEditCanceled As Boolean = False
Public Sub New(ByVal setMap As Maps, ByVal setHistory As ManageUndoRedo)
    lEditMap = setMap
    HistoryList = setHistory
End Sub

Public Event ChangeHitLine(ByVal sender As Object, ByVal e As System.EventArgs)
Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

''' <summary>
''' Builds the cursor crosshair at a map pixel position, horizontal arm into LineX and vertical arm
''' into LineY, and enables it for Render.
''' </summary>
Private Sub MakeNowPosLineObject(lShowDevice As DxDrawSet, posX As Integer, posY As Integer)
    lShowDevice.DxObj.AddLine(LineX, posX - MARKSIZE_LEN, posY, posX + MARKSIZE_LEN, posY, MARKSIZE_LINEW, lMarkColor)
    lShowDevice.DxObj.AddLine(LineY, posX, posY - MARKSIZE_LEN, posX, posY + MARKSIZE_LEN, MARKSIZE_LINEW, lMarkColor)
    flgDrawItemInitialized = True
End Sub
Private Sub MakeStartPosLineObject(lShowDevice As DxDrawSet, posX As Integer, posY As Integer)
    lShowDevice.DxObj.AddLine(StartMarkX, posX - MARKSIZE_LEN, posY, posX + MARKSIZE_LEN, posY, MARKSIZE_LINEW, lStartMarkColor)
    lShowDevice.DxObj.AddLine(StartMarkY, posX, posY - MARKSIZE_LEN, posX, posY + MARKSIZE_LEN, MARKSIZE_LINEW, lStartMarkColor)
    flgStartMarkInitialized = True
End Sub

Public Sub MouseUp()
    flgProhibitMove = False
    flgMouseUp = True
End Sub

''' <summary>
''' Records a name and friction change already applied to editLine. The caller passes the old
''' values, and the new ones are read back from editLine, so this must be called after the edit.
''' Both lists go to undo_ChangeValue.
''' </summary>
Public Sub setEditHistory_Value(ByVal editLine As HitLine, ByVal oldName As String, ByVal oldFricVal As Double)
    HistoryList.GroupStart("斜面線分の値変更")

    Dim lHist As New System.Collections.ArrayList
    Dim hist_do As New System.Collections.ArrayList

    lHist.Add(editLine)
    lHist.Add(oldName)
    lHist.Add(oldFricVal)

    hist_do.Add(editLine)
    hist_do.Add(editLine.Name)
    hist_do.Add(editLine.MoveCoefficient.TopFrictionValue)

    HistoryList.Add(lHist, hist_do, AddressOf Me.undo_ChangeValue)
    HistoryList.GroupEnd()
End Sub

Public Enum EditStatus
    Changed
    Doing
    None
End Enum
Public Enum PushedButton
    MainButton
    SubButton
    None
End Enum
''' <summary>
''' Drags an endpoint of an existing line. A main-button call with nothing selected hit-tests the
''' cursor against each line's endpoint rectangles. Later main-button calls move the held endpoint
''' to the snapped cell. The first call with no button records the whole drag as one undo step and
''' clears the selection.
''' </summary>
Public Function EditMoveLineInvoke(ByVal CursorPointX As Integer, ByVal CursorPointY As Integer, ByVal PushInfo As PushedButton, ByVal lShowDev As DxDrawSet) As EditStatus

    If flgProhibitMove Then Return EditStatus.None
    flgMouseUp = False

    Dim lStatus As EditStatus = EditStatus.Doing

    Dim MapPosX As Integer = GetMapPixelPositionX(lEditMap, CursorPointX)
    Dim MapPosY As Integer = GetMapPixelPositionY(lEditMap, CursorPointY)

    ' Snaps to the nearest cell boundary, since CInt rounds the Double quotient with halves going
    ' to even. With EditWidth 16, a MapPosX of 37 gives 2.3125, then 2, then 32, and 56 gives 3.5,
    ' then 4, then 64.
    Dim CellPosX As Integer = CInt(MapPosX / lEditMap.EditWidth) * lEditMap.EditWidth
    Dim CellPosY As Integer = CInt(MapPosY / lEditMap.EditHeight) * lEditMap.EditHeight

    ' These Static locals keep the drag state between calls on this instance: the selected line,
    ' which end is held, and a clone of the line from before the drag.
    Static SelectLine As HitLine = Nothing
    Static flgSelectedStartPos As Boolean
    Static orgPointInfo As HitLine = Nothing


    ' The comparisons are strict, so a cursor exactly on a rectangle edge selects nothing.
    ' PointRectangle1 is tested first, so where both rectangles cover the cursor the start point
    ' wins, and the first matching line in HitLines wins.
    If SelectLine Is Nothing And PushInfo = PushedButton.MainButton Then
        For Each tmpHitLine As HitLine In lEditMap.HitLines
            Dim MulRect As Rectangle = tmpHitLine.PointRectangle1
            Dim MulRect2 As Rectangle = tmpHitLine.PointRectangle2
            If MulRect.X < MapPosX And MulRect.Right > MapPosX And MulRect.Y < MapPosY And MulRect.Bottom > MapPosY Then
                SelectLine = tmpHitLine
                flgSelectedStartPos = True
                orgPointInfo = SelectLine.Clone
                Exit For
            ElseIf MulRect2.X < MapPosX And MulRect2.Right > MapPosX And MulRect2.Y < MapPosY And MulRect2.Bottom > MapPosY Then
                SelectLine = tmpHitLine
                flgSelectedStartPos = False
                orgPointInfo = SelectLine.Clone
                Exit For
            End If
        Next

    End If
    If SelectLine IsNot Nothing Then
        If PushInfo = PushedButton.MainButton Then
            If flgSelectedStartPos Then
                ' If the held start point passes to the right of the end point, the flag flips, so
                ' later calls in this drag go through SetEndPointPosition; the Else branch mirrors
                ' this.
                If CellPosX > SelectLine.EndPosX Then
                    flgSelectedStartPos = Not flgSelectedStartPos
                End If
                SelectLine.SetStartPointPosition(CellPosX, CellPosY)
            Else
                If SelectLine.StartPosX > CellPosX Then
                    flgSelectedStartPos = Not flgSelectedStartPos
                End If
                SelectLine.SetEndPointPosition(CellPosX, CellPosY)
            End If
        ElseIf PushInfo = PushedButton.None Then
            If SelectLine IsNot Nothing Then
                HistoryList.GroupStart("斜面線分の位置変更")

                '履歴の追加（undo-redo対応）
                Dim hist_do As New System.Collections.ArrayList
                Dim hist_undo As New System.Collections.ArrayList
                hist_do.Add(lEditMap)
                hist_do.Add(SelectLine)
                ' The first list gets the coordinates of the clone taken at selection and the
                ' second the coordinates after the drag; undo_Position writes either set onto the
                ' same SelectLine.
                hist_do.Add(orgPointInfo.StartPosX)
                hist_do.Add(orgPointInfo.StartPosY)
                hist_do.Add(orgPointInfo.EndPosX)
                hist_do.Add(orgPointInfo.EndPosY)
                hist_undo.Add(lEditMap)
                hist_undo.Add(SelectLine)
                hist_undo.Add(SelectLine.StartPosX)
                hist_undo.Add(SelectLine.StartPosY)
                hist_undo.Add(SelectLine.EndPosX)
                hist_undo.Add(SelectLine.EndPosY)

                HistoryList.Add(hist_do, hist_undo, AddressOf undo_Position)

                HistoryList.GroupEnd()

                RaiseEvent ChangeHitLine(Me, New System.EventArgs)
            End If
            ' Clearing both statics ends the drag, so the next main-button call hit-tests again.
            SelectLine = Nothing
            orgPointInfo = Nothing

        End If
    End If

    Return lStatus

End Function

''' <summary>
''' Makes a new line: the first main-button press sets the start point, the second the end point,
''' and the line is added to the map with an undo-redo entry. The sub button drops the start point.
''' </summary>
Public Function EditNewLineInvoke(ByVal CursorPointX As Integer, ByVal CursorPointY As Integer, ByVal PushInfo As PushedButton, ByVal lShowDev As DxDrawSet) As EditStatus
    ' These Static locals hold the pending start point and the button state of the previous call.
    Static flgStartSet As Boolean = False
    Static startX As Integer
    Static startY As Integer
    Static beforePush As PushedButton = PushedButton.None

    ' CancelNewLine drops a start point set earlier.
    If flgEditCanceled Then
        flgEditCanceled = False
        flgStartSet = False
        flgStartMarkInitialized = False
        flgDrawItemInitialized = False
    End If

    Dim MapPosX As Integer = GetMapPixelPositionX(lEditMap, CursorPointX)
    Dim MapPosY As Integer = GetMapPixelPositionY(lEditMap, CursorPointY)
    ' Same snapping as EditMoveLineInvoke.
    Dim CellPosX As Integer = CInt(MapPosX / lEditMap.EditWidth) * lEditMap.EditWidth
    Dim CellPosY As Integer = CInt(MapPosY / lEditMap.EditHeight) * lEditMap.EditHeight

    ' The cursor crosshair is rebuilt on every call, pressed or not, so it follows the cursor.
    MakeNowPosLineObject(lShowDev, CellPosX, CellPosY)

    ' Only the press itself counts, not the moves while the button is held.
    Dim flgPressed As Boolean = (PushInfo <> PushedButton.None And PushInfo <> beforePush)
    ' For example, MainButton on three calls in a row counts as a press only on the first, and a
    ' None call in between lets the next MainButton count again.
    beforePush = PushInfo
    ' Before any press is handled, the status is Doing while a start point is pending and None
    ' otherwise.
    Dim lStatus As EditStatus = If(flgStartSet, EditStatus.Doing, EditStatus.None)
    If Not flgPressed Then Return lStatus

    ' A sub-button press drops the pending start point and its marker but leaves the cursor marker
    ' drawn; it sends the message even when no start point was set.
    If PushInfo = PushedButton.SubButton Then
        flgStartSet = False
        flgStartMarkInitialized = False
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("線分の始点を取り消しました。"))
        Return EditStatus.None
    End If

    ' The first press stores the start point, shows its marker and prompts for the end point.
    If Not flgStartSet Then
        startX = CellPosX
        startY = CellPosY
        flgStartSet = True
        MakeStartPosLineObject(lShowDev, startX, startY)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("線分の終点をクリックしてください。（右クリック：取り消し）", True))
        Return EditStatus.Doing
    End If

    ' A line needs two different points.
    If startX = CellPosX And startY = CellPosY Then Return EditStatus.Doing

    Dim newLine As New HitLine
    ' The start point is kept on the left, as EditMoveLineInvoke keeps it.
    If CellPosX < startX Then
        newLine.SetPointPosition(CellPosX, CellPosY, startX, startY)
    Else
        newLine.SetPointPosition(startX, startY, CellPosX, CellPosY)
    End If
    lEditMap.HitLines.Add(newLine)
    ' The name is built from ID only after Add has put the line into HitLines.
    newLine.Name = "線分" & newLine.ID

    HistoryList.GroupStart("斜面線分の新規作成")
    Dim hist_do As New System.Collections.ArrayList
    Dim hist_undo As New System.Collections.ArrayList
    hist_do.Add(lEditMap)
    hist_do.Add(newLine)
    hist_undo.Add(lEditMap)
    hist_undo.Add(newLine)
    ' Undo removes the new line and redo adds the same instance again.
    HistoryList.Add(hist_do, hist_undo, AddressOf undo_DelHitLine, AddressOf undo_SetHitLine)
    HistoryList.GroupEnd()

    ' Resetting the flags ends this line and hides both markers until the next call rebuilds the
    ' cursor marker.
    flgStartSet = False
    flgStartMarkInitialized = False
    flgDrawItemInitialized = False
    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
    Return EditStatus.Changed
End Function

''' <summary>
''' Only sets a flag, so both markers stay drawn until the next EditNewLineInvoke call does the
''' reset.
''' </summary>
Public Sub CancelNewLine()
    flgEditCanceled = True
End Sub

''' <summary>
''' History is recorded before the line is removed. The first callback, undo_SetHitLine, puts the
''' same instance back, and the second, undo_DelHitLine, removes it again.
''' </summary>
Public Sub DeleteLine(ByVal delLine As HitLine)

    HistoryList.GroupStart("斜面線分の削除")

    '履歴の追加（undo-redo対応）
    Dim hist_do As New System.Collections.ArrayList
    Dim hist_undo As New System.Collections.ArrayList
    hist_do.Add(lEditMap)
    hist_do.Add(delLine)

    hist_undo.Add(lEditMap)
    hist_undo.Add(delLine)

    HistoryList.Add(hist_do, hist_undo, AddressOf undo_SetHitLine, AddressOf undo_DelHitLine)

    HistoryList.GroupEnd()


    lEditMap.HitLines.Remove(delLine)
    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
End Sub

''' <summary>
''' Toggles between Up and Dn; any value other than Up becomes Up.
''' </summary>
Public Sub ChangeFaceDirection(ByVal setLine As HitLine)

    Dim afterDirection As HitLine.dirInfo
    If setLine.FaceDirection = HitLine.dirInfo.Up Then
        afterDirection = HitLine.dirInfo.Dn
    Else
        afterDirection = HitLine.dirInfo.Up
    End If

    HistoryList.GroupStart("斜面線分の修正方向変更")

    '履歴の追加（undo-redo対応）
    Dim hist_do As New System.Collections.ArrayList
    Dim hist_undo As New System.Collections.ArrayList
    hist_do.Add(setLine)
    ' The first list holds the direction before the toggle and the second the one after;
    ' undo_ChangeFaceDirection applies whichever it is given.
    hist_do.Add(setLine.FaceDirection)
    hist_undo.Add(setLine)
    hist_undo.Add(afterDirection)
    HistoryList.Add(hist_do, hist_undo, AddressOf undo_ChangeFaceDirection)

    HistoryList.GroupEnd()


    setLine.FaceDirection = afterDirection
    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
End Sub

Public Sub Render(ByVal lShowDevice As DxDrawSet)

    If flgDrawItemInitialized Then
        lShowDevice.DxObj.RenderPolygone(LineX)
        lShowDevice.DxObj.RenderPolygone(LineY)
    End If
    If flgStartMarkInitialized Then
        lShowDevice.DxObj.RenderPolygone(StartMarkX)
        lShowDevice.DxObj.RenderPolygone(StartMarkY)
    End If

End Sub


#Region "Undo-Redo"

''' <summary>
''' Writes a name and friction value back onto a line from either list built by
''' setEditHistory_Value. A Nothing line is skipped, but both events still fire. Every undo_ method
''' here returns 0.
''' </summary>
Public Function undo_ChangeValue(ByVal param As System.Collections.ArrayList) As Integer
    Dim setLine As HitLine = param(0)

    Dim setName As String = CStr(param(1))
    Dim setFricVal As Double = CDbl(param(2))

    If setLine IsNot Nothing Then
        setLine.Name = setName
        setLine.MoveCoefficient.TopFrictionValue = setFricVal
    End If

    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
    ' The text from getStrCtrlKind is put in front of each undo_ message.
    RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "線分の名称または摩擦係数を変更しました。", True))
    Return 0
End Function


Public Function undo_ChangeFaceDirection(ByVal param As System.Collections.ArrayList) As Integer
    Dim setLine As HitLine = param(0)

    ' The enum value was stored boxed in the ArrayList, so it is converted back through CInt.
    Dim setFaceDirection As HitLine.dirInfo = CInt(param(1))

    setLine.FaceDirection = setFaceDirection
    RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "線分の配置オブジェクト補正方向を変更しました。", True))
    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
    Return 0
End Function

Public Function undo_DelHitLine(ByVal param As System.Collections.ArrayList) As Integer

    Dim setMap As Maps = param(0)
    Dim setObj As HitLine = param(1)

    setMap.HitLines.Remove(setObj)
    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
    RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "線分を削除しました。", True))
    Return 0

End Function
Public Function undo_SetHitLine(ByVal Param As System.Collections.ArrayList) As Integer
    Dim setMap As Maps = Param(0)
    Dim setObj As HitLine = Param(1)
    ' Add_nonSetId is used here, not the Add that EditNewLineInvoke uses for a brand-new line.
    setMap.HitLines.Add_nonSetId(setObj)
    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
    RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "線分を配置しました。", True))
    Return 0
End Function
Public Function undo_Position(ByVal Param As System.Collections.ArrayList) As Integer

    Dim setMap As Maps = Param(0)
    Dim setObj As HitLine = Param(1)

    ' Param(2) to Param(5) hold start X, start Y, end X and end Y, converted implicitly from
    ' Object. They are written straight onto the fields, not through SetStartPointPosition or
    ' SetEndPointPosition.
    Dim startPosX As Integer = Param(2)
    Dim startPosY As Integer = Param(3)
    Dim EndPosX As Integer = Param(4)
    Dim EndPosY As Integer = Param(5)

    setObj.StartPosX = startPosX
    setObj.StartPosY = startPosY
    setObj.EndPosX = EndPosX
    setObj.EndPosY = EndPosY

    RaiseEvent ChangeHitLine(Me, New System.EventArgs)
    RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "線分の位置を変更しました。", True))
    Return 0
End Function

#End Region


End Class
