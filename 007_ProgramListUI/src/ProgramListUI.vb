' A scrolling list control that paints every row of a ProgList into one tall off-screen bitmap and
' copies only the slice picked by the vertical scrollbar onto the window. The scrollbar value
' counts whole rows, so DrawBuffer lays row i at i times the row height and Render reads from
' scrollbar value times row height. Clicks in the left column cycle an item's check flag, and
' clicks in the text area select rows, with Shift extending from the last clicked row. Arrow-key
' navigation runs through the public setKeyDown and setKeyUp rather than the key overrides. Row
' height, visible row count, buffer capacity and scroll range are shared fields that ResetBuffer,
' CheckScrollBar and DrawBuffer recompute, and lItemHeight must be nonzero before any of them
' divide by it.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices
<ComClass()> _
Public Class ProgramListUI
    Inherits UserControl

    ''' <summary>
    ''' WithEvents lets SetScrollBar and lItem_RemoveItem handle the list's AddItem and RemoveItem
    ''' events; assigning a new list through Item moves those handlers to the new list.
    ''' </summary>
    Private WithEvents lItem As New ProgList
    ''' <summary>
    ''' Holds all rows at once, not just the visible ones; DrawBuffer sizes and fills it, Render
    ''' copies a window of it, and ResetBuffer discards it.
    ''' </summary>
    Private lImageBuffer As Bitmap
    Private lShowLineNumber As Boolean = True
    Private lLineNumberBackColor As Color = Color.WhiteSmoke
    Private lLineNumberForeColor As Color = Color.Black
    Private lItemSelectedColor As Color = Color.Orange
    Private lMaxCheckCount As Integer = 1
    Private lFlagImageItem As ImageList
    ''' <summary>
    ''' Set by setKeyDown when Shift goes down and cleared by setKeyUp or UnlockMultiSelect; while
    ''' set, clicks and arrow keys add to the selection instead of replacing it.
    ''' </summary>
    Private flgShift As Boolean = False
    Private lAutoFlagChange As Boolean = True
    ''' <summary>
    ''' Row index of the last clicked item, used as the anchor of a Shift range; -1 means no anchor
    ''' and is restored whenever the list is replaced or an item is removed.
    ''' </summary>
    Private BeforeSelIndex As Integer = -1
    Private lMainMouseButton As MouseButtons = MouseButtons.Left
    ''' <summary>
    ''' A click with this button inside the span of the current selection keeps that selection (see
    ''' OnMouseDown).
    ''' </summary>
    Private lSubMouseButton As MouseButtons = MouseButtons.Right
    ''' <summary>
    ''' Background of even-numbered rows whose AutoColor is set; COLOR_AUTO2 is used for odd rows.
    ''' </summary>
    Private COLOR_AUTO1 As Color = Color.WhiteSmoke
    Private COLOR_AUTO2 As Color = Color.Gainsboro

    Private Const LINENUM_MARGIN As Integer = 5
    ''' <summary>
    ''' Width of the left column holding line numbers and flag images; it is also the only area
    ''' where flag clicks register, and it drops to zero when line numbers are hidden.
    ''' </summary>
    Private Const LINENUM_WIDTH As Integer = 40
    Private Const ITEMFONT_MARGIN_X As Integer = 5
    Private Const ITEMFONT_MARGIN_Y As Integer = 1

    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FlagChanged(sender As Object, e As FlagChangedEventArgs)
    Public Event MouseDownAtList(sender As Object, e As System.Windows.Forms.MouseEventArgs)

#Region """Properties"""
    Public Property AutoFlagChange As Boolean
        Get
            Return lAutoFlagChange
        End Get
        Set(value As Boolean)
            lAutoFlagChange = value
        End Set
    End Property

    'Flag Image Item Property
    Public Property FlagImageItem As ImageList
        Get
            Return lFlagImageItem
        End Get
        Set(value As ImageList)
            lFlagImageItem = value
        End Set
    End Property

    'Max Check Count to change checkflag of using FlagImageItem
    Public Property MaxCheckCount As Integer
        Get
            Return lMaxCheckCount
        End Get
        Set(value As Integer)
            lMaxCheckCount = value
        End Set
    End Property

    'Scrollbar Property
    Public Property ScrollBar As ScrollBar
        Get
            Return scrY
        End Get
        Set(value As ScrollBar)
            scrY = value
        End Set
    End Property

    Public Property AutoColor1 As Color
        Get
            Return COLOR_AUTO1
        End Get
        Set(value As Color)
            COLOR_AUTO1 = value
        End Set
    End Property

    Public Property AutoColor2 As Color
        Get
            Return COLOR_AUTO2
        End Get
        Set(value As Color)
            COLOR_AUTO2 = value
        End Set
    End Property
    'Selected Items
    Public ReadOnly Property SelectedItems As ProgList
        Get
            ' Builds a new list on every read by scanning all items in order, so element 0 is the
            ' selected item nearest the top; callers that read it inside a loop rescan each time.
            Dim prog As New ProgList
            For i As Integer = 0 To lItem.Count - 1
                If lItem.Item(i).Selected Then prog.Add(lItem.Item(i))
            Next
            Return prog
        End Get
    End Property

    Public Property ItemSelectedColor As Color
        Get
            Return lItemSelectedColor
        End Get
        Set(value As Color)
            lItemSelectedColor = value
        End Set
    End Property

    'Line Number ForeColor Property
    Public Property LineNumberForeColor As Color
        Get
            Return lLineNumberForeColor
        End Get
        Set(value As Color)
            lLineNumberForeColor = value
            ' Redraws only the off-screen buffer; the window shows the change at the next Render
            ' or paint.
            DrawBuffer()
        End Set
    End Property

    'Line Number BackColor Property
    Public Property LineNumberBackColor As Color
        Get
            Return lLineNumberBackColor
        End Get
        Set(value As Color)
            lLineNumberBackColor = value
            DrawBuffer()
        End Set
    End Property

    'ShowLineNumber Property
    Public Property ShowLineNumber As Boolean
        Get
            Return lShowLineNumber
        End Get
        Set(value As Boolean)
            lShowLineNumber = value
            DrawBuffer()
        End Set
    End Property

    'ProgList Property
    Public Property Item As ProgList
        Get
            Return lItem
        End Get
        Set(value As ProgList)
            ' Replacing the list drops the Shift anchor, which would index the old list, and
            ' recomputes the scroll range; nothing is redrawn until the next DrawBuffer.
            lItem = value
            BeforeSelIndex = -1
            CheckScrollBar()
        End Set
    End Property

    'Item Font Property
    Private BGAllowItemCount As Integer = lItem.Count 'BGバッファが許す現在のアイテム数
    Private lItemFontSize As Integer = 9
    Private lItemHeight As Integer 'アイテムリストの１行の高さ
    Private BGScreenAddCount As Integer = 25 'このアイテム数分追加する
    Private lFont As Font = New Font("FixedSys", lItemFontSize, FontStyle.Regular, GraphicsUnit.Point)
    Public Property ItemFont As Font
        Get
            Return lFont
        End Get
        Set(value As Font)
            lFont = value
            If Not value Is Nothing Then
                ' Row height depends on the font, and buffer height and visible row count depend
                ' on row height, so both are recomputed before the redraw.
                lItemFontSize = value.Size : setItemHeight()
                ResetBuffer()
            End If
            DrawBuffer()
        End Set
    End Property
#End Region

#Region """Protected Methods"""

    Protected Overridable Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        RaiseEvent SelectedIndexChanged(Me, e)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        ' Taking focus on click lets the Me.Focused test in setKeyDown and setKeyUp pass
        ' afterwards.
        Me.Focus()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)

        ' Each wheel notch reports a Delta of 120, so this yields rows per notch: Delta 120 gives
        ' 1 and moves the view up one row, Delta -240 gives -2 and moves it down two.
        Dim beforeScrVal As Integer = e.Delta / 120
        Dim nowScrVal As Integer = scrY.Value - beforeScrVal
        SetScrollBarValue(nowScrVal)
    End Sub

    'スクロールバー値の設定
    Public Sub SetScrollBarValue(setVal As Integer)
        ' A value outside the scrollbar range is ignored rather than clamped, so wheeling past the
        ' top or bottom does nothing.
        If scrY.Maximum >= setVal And scrY.Minimum <= setVal Then
            scrY.Value = setVal
            Render()
        End If
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData
            ' Treating arrows as input keys keeps them from moving focus to another control, so
            ' they reach the key events.
            Case Keys.Down, Keys.Right, Keys.Up, Keys.Left
                Return True
            Case Else
                Return MyBase.IsInputKey(keyData)
        End Select
    End Function

    'To move into displayed area
    Public Sub CheckSelItemInDisp()
        If SelectedItems.Count <= 0 Then Exit Sub
        Try
            ' Compares pixel tops in buffer space: with a row height of 20, a control height of
            ' 200 and scroll value 5, tops from 100 to 280 count as visible, so a selection at
            ' index 15 (top 300) scrolls down one row.
            Dim selPosY As Integer = SelectedItems(0).Index * lItemHeight
            Dim visibleStart As Integer = scrY.Value * lItemHeight
            Dim visibleEnd As Integer = visibleStart + Me.Height - lItemHeight

            If selPosY < visibleStart Then
                ' Moves only one row per call, matching one arrow-key step; a value outside the
                ' scrollbar range throws and is swallowed by the empty Catch.
                scrY.Value -= 1 : Exit Sub
            ElseIf selPosY > visibleEnd Then
                scrY.Value += 1 : Exit Sub
            End If
        Catch
        End Try
    End Sub

    Public Sub setKeyDown(e As KeyEventArgs)
        Dim selectedHeadIndex As Integer = -1
        ' Renumbers every item first so the Index values compared below match list positions.
        For i As Integer = 0 To lItem.Count - 1
            lItem.Item(i).lIndex = i
        Next

        Try
            If SelectedItems.Count > 0 Then selectedHeadIndex = SelectedItems(0).Index

            Select Case e.KeyCode
                Case Keys.ShiftKey
                    ' Shift stays latched until setKeyUp sees its release or UnlockMultiSelect is
                    ' called.
                    flgShift = True
                Case Keys.Down 'Down Key
                    If SelectedItems.Count > 0 And (Me.Focused Or scrY.Focused) Then
                        selectedHeadIndex = SelectedItems(0).Index
                        ' Finds the bottom-most selected row so Down moves past the whole
                        ' selection.
                        For i As Integer = 0 To SelectedItems.Count - 1
                            If selectedHeadIndex < SelectedItems.Item(i).Index Then selectedHeadIndex = SelectedItems.Item(i).Index
                        Next
                        ' Without Shift the selection collapses to the single row below.
                        If flgShift = False Then
                            For i As Integer = 0 To Item.Count - 1
                                lItem.Item(i).Selected = False
                            Next
                        End If
                        Dim selectingIndex As Integer = selectedHeadIndex + 1
                        If selectingIndex < Item.Count Then
                            If Not flgShift Then Item.Item(selectedHeadIndex).Selected = False
                            Item.Item(selectingIndex).Selected = True
                            CheckSelItemInDisp()
                            DrawBuffer()
                            Render()
                        Else
                            ' At the last row the clear above has already deselected everything,
                            ' so the current row is reselected; nothing is redrawn in this case.
                            Item.Item(selectedHeadIndex).Selected = True
                        End If
                    End If

                Case Keys.Up 'Up Key
                    If SelectedItems.Count > 0 And (Me.Focused Or scrY.Focused) Then
                        selectedHeadIndex = SelectedItems(0).Index
                        ' Mirror of Down: starts from the top-most selected row and steps up,
                        ' reselecting row 0 when already at the top.
                        For i As Integer = 0 To SelectedItems.Count - 1
                            If selectedHeadIndex > SelectedItems.Item(i).Index Then selectedHeadIndex = SelectedItems.Item(i).Index
                        Next
                        If flgShift = False Then
                            For i As Integer = 0 To Item.Count - 1
                                lItem.Item(i).Selected = False
                            Next
                        End If
                        Dim selectingIndex As Integer = selectedHeadIndex - 1
                        If selectingIndex >= 0 Then
                            If Not flgShift Then Item.Item(selectedHeadIndex).Selected = False
                            Item.Item(selectingIndex).Selected = True
                            CheckSelItemInDisp()
                            DrawBuffer()
                            Render()
                        Else
                            Item.Item(selectedHeadIndex).Selected = True
                        End If
                    End If

            End Select
        Catch ex As Exception

        End Try
    End Sub

    Public Sub setKeyUp(e As KeyEventArgs)
        ' Raises this control's KeyUp event before acting.
        MyBase.OnKeyUp(e)

        'rendering processes
        Select Case e.KeyCode
            Case Keys.ShiftKey
                flgShift = False
            Case Keys.Up, Keys.Down
                If SelectedItems.Count > 0 And (Me.Focused Or scrY.Focused) Then
                    ' The selection change is reported once on key release rather than on each
                    ' repeated key-down.
                    RaiseEvent SelectedIndexChanged(Me, New EventArgs)
                End If
        End Select
    End Sub

#End Region

#Region """Public Methods"""
    Public Sub UnlockMultiSelect()
        flgShift = False
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Render()
        MyBase.OnPaint(e)
    End Sub

    Public Sub Render(Optional DrawBufferEn As Boolean = False)
        ' Pass True to rebuild the buffer before copying, after item data or selection changed.
        If DrawBufferEn Then DrawBuffer()
        If Not lImageBuffer Is Nothing Then
            Dim grp As Graphics
            ' The destination excludes the scrollbar strip on the right.
            Dim dst As New Rectangle(0, 0, Me.Width - scrY.Width, Me.Height)
            Dim src As Rectangle
            ' Near the end of the buffer the visible slice would run past it, so source and
            ' destination are cut to what remains: buffer 500 high, offset 400 and control 200
            ' high give a 100-pixel copy.
            If scrY.Value * lItemHeight + Me.Height <= lImageBuffer.Height Then
                src = New Rectangle(0, scrY.Value * lItemHeight, Me.Width - scrY.Width, Me.Height)

            Else
                src = New Rectangle(0, scrY.Value * lItemHeight, Me.Width - scrY.Width, lImageBuffer.Height - scrY.Value * lItemHeight)
                dst.Height = src.Height
            End If
            ' Draws straight onto the window through its handle instead of a paint event's
            ' Graphics, so scroll, key and mouse handlers can call it at any time.
            grp = Graphics.FromHwnd(Me.Handle)
            grp.DrawImage(lImageBuffer, dst, src, GraphicsUnit.Pixel)
            grp.Dispose()
        End If
    End Sub
#End Region

#Region """Private/Help Methods"""

    ''' <summary>
    ''' Each item added to the list changes the scroll range; no redraw happens here.
    ''' </summary>
    Private Sub SetScrollBar(sender As ProgList, e As EventArgs) Handles lItem.AddItem
        CheckScrollBar()
    End Sub

    Private Sub CheckScrollBar()
        Dim scrMax, scrVal As Integer
        scrVal = scrY.Value

        SetDrawCounter()
        ' The range counts whole rows: 30 items with 10 visible rows give a maximum of 20, while a
        ' list that fits entirely pins the scrollbar to 0.
        If lDrawLineCount < lItem.Count Then
            scrMax = lItem.Count - lDrawLineCount
        Else
            scrMax = 0
            scrVal = 0
        End If

        scrY.Maximum = scrMax
        ' The previous position is kept when still in range, otherwise the view jumps back to the
        ' top.
        If scrMax >= scrVal Then
            scrY.Value = scrVal
        Else
            scrY.Value = 0
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        'Selected Index Changed flg (for raise event)
        Dim SelectedIndexChangedFlg As Boolean = False

        'Select target item
        Dim FlagAreaWidth As Integer
        If lShowLineNumber Then
            FlagAreaWidth = LINENUM_WIDTH
        Else
            FlagAreaWidth = 0
        End If
        Dim startVal, endVal As Integer
        ' Only rows currently on screen are hit-tested; when all items fit, the range ends at the
        ' last item.
        If lDrawLineCount > lItem.Count Then
            startVal = 0
            endVal = lItem.Count - 1
        Else
            startVal = scrY.Value
            endVal = startVal + lDrawLineCount - 1
        End If

        Dim ItemAreaPosX As Integer = FlagAreaWidth
        Dim ItemAreaWidth As Integer = Me.Width - FlagAreaWidth - scrY.Width
        Dim ItemAreaHeight As Integer = lItemHeight

        Dim selClickFlg As Boolean = True

        If SelectedItems.Count > 0 Then 'If selected
            Dim upPx As Integer
            '=================== include No Flag Area =====================

            Dim upIndex As Integer = SelectedItems(0).Index
            Dim lowIndex As Integer = SelectedItems(0).Index
            For Each selTarget As ProgramListItem In SelectedItems
                If selTarget.Index < upIndex Then upIndex = selTarget.Index
                If selTarget.Index > lowIndex Then lowIndex = selTarget.Index
            Next
            upPx = (upIndex - scrY.Value) * lItemHeight

            '================================================================

            Dim lowPx As Integer = (lowIndex - scrY.Value) * lItemHeight
            ' A sub-button click in the item column between the top edges of the top-most and
            ' bottom-most selected rows keeps the selection; with a single selected row that span
            ' is empty.
            If (e.X > ItemAreaPosX And e.Y > upPx And e.X < ItemAreaPosX + ItemAreaWidth And e.Y < lowPx) AndAlso e.Button = lSubMouseButton Then
                selClickFlg = False
            End If

        End If

        ' Otherwise a click replaces the selection; with Shift held it adds to it.
        If Not flgShift And selClickFlg Then 'Shift Lockが解除されている場合
            For i As Integer = 0 To Item.Count - 1
                lItem.Item(i).Selected = False
            Next
        End If

        For i As Integer = startVal To endVal
            Dim PosY As Integer = (i - scrY.Value) * lItemHeight
            If e.X > ItemAreaPosX And e.Y > PosY And e.X < ItemAreaPosX + ItemAreaWidth And e.Y < PosY + ItemAreaHeight Then
                lItem.Item(i).Selected = True
                SelectedIndexChangedFlg = True
                If flgShift Then
                    Dim I_start, I_end, I_step As Integer
                    ' Fills the rows strictly between anchor and click: anchor 2 and click 6 step
                    ' from 5 down to 3. With no anchor (-1) the else branch runs from i-1 down to
                    ' 0, selecting every row above the click.
                    If BeforeSelIndex > i Then
                        I_step = 1
                        I_start = i + 1
                        I_end = BeforeSelIndex - 1
                    Else
                        I_step = -1
                        I_start = i - 1
                        I_end = BeforeSelIndex + 1
                    End If

                    For k As Integer = I_start To I_end Step I_step
                        lItem.Item(k).Selected = True
                    Next
                End If

                ' The clicked row becomes the anchor for the next Shift click.
                BeforeSelIndex = i

                RaiseEvent MouseDownAtList(Me, e)

            ElseIf e.X > 0 And e.Y > PosY And e.X < FlagAreaWidth And e.Y < PosY + ItemAreaHeight Then
                ' The flag cycles 0 up to MaxCheckCount and back to 0, so with MaxCheckCount 2
                ' clicks give 1, 2, 0. FlagChanged is raised even with AutoFlagChange off, and
                ' with line numbers hidden this branch cannot match.
                If lAutoFlagChange Then
                    If lItem.Item(i).CheckFlag >= lMaxCheckCount Then
                        lItem.Item(i).CheckFlag = 0
                    Else
                        lItem.Item(i).CheckFlag += 1
                    End If
                End If
                RaiseEvent FlagChanged(Me, New FlagChangedEventArgs(i, e.Button))
            End If
        Next

        ' Redrawn before SelectedIndexChanged is raised, so the screen already shows the new
        ' selection when handlers run.
        DrawBuffer()
        Render()
        If SelectedIndexChangedFlg Then RaiseEvent SelectedIndexChanged(Me, New EventArgs)
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ' A new height changes how many rows fit, and so the buffer size and scroll range.
        ResetBuffer()
        DrawBuffer()
        Render()
    End Sub

    ''' <summary>
    ''' Drops the buffer and recounts the rows and the scroll range for the current height and row
    ''' height, after a resize or a font change.
    ''' </summary>
    Private Sub ResetBuffer()
        'Clear Image Buffer for repaint
        If lImageBuffer IsNot Nothing Then lImageBuffer.Dispose()
        ' With the buffer gone, the next DrawBuffer allocates a new one sized for the current row
        ' height.
        lImageBuffer = Nothing

        'About Buffer Height and draw lines count at a time
        BGAllowItemCount = Math.Floor(Me.Height / lItemHeight)
        SetDrawCounter()

        'Checking scrollbar
        CheckScrollBar()
    End Sub

    ''' <summary>
    ''' Number of whole rows that fit: a 210-pixel control with 20-pixel rows gives 10, with the
    ''' partial bottom row not counted. The zero default makes DrawBuffer compute it on first use.
    ''' </summary>
    Private lDrawLineCount As Integer = 0
    Private Sub SetDrawCounter()
        ' Assigning Math.Floor of a Double to an Integer: a zero row height would give Infinity
        ' and fail the conversion.
        lDrawLineCount = Math.Floor(Me.Height / lItemHeight)
    End Sub

    Public Sub ClearBuffer()
        ' Needs an existing buffer; it only blanks the bitmap and does not update the window.
        Dim g As Graphics = Graphics.FromImage(lImageBuffer)
        g.Clear(Me.BackColor)
        g.Dispose()
    End Sub

    Private flgGraphicInitialized As Boolean = False
    Public Sub DrawBuffer()
        If lDrawLineCount = 0 Then SetDrawCounter()
        If BGAllowItemCount = 0 Then BGAllowItemCount = Math.Floor(Me.Height / lItemHeight)
        ' Grows the buffer when the list outgrows it, adding 25 spare rows: a 200-pixel control
        ' with 20-pixel rows starts at 10 rows, 30 items make it 35 rows (200 + 700 = 900 pixels
        ' high), and 50 items jump to 75 rows. It never shrinks here; only ResetBuffer drops it.
        If lImageBuffer Is Nothing Or BGAllowItemCount < lItem.Count Then
            If lImageBuffer IsNot Nothing Then lImageBuffer.Dispose()
            BGAllowItemCount = BGAllowItemCount + BGScreenAddCount
            If BGAllowItemCount < lItem.Count Then BGAllowItemCount = lItem.Count + BGScreenAddCount
            lImageBuffer = New Bitmap(Me.Width, Me.Height + (BGAllowItemCount * lItemHeight))
        End If

        Dim g As Graphics = Graphics.FromImage(lImageBuffer)

        Try
            'Clear Buffer
            Dim bgBrush As New SolidBrush(Me.BackColor)
            ' Every call repaints the whole bitmap, including rows far outside the view.
            g.FillRectangle(bgBrush, 0, 0, lImageBuffer.Width, lImageBuffer.Height)
            bgBrush.Dispose()

            Dim FlagAreaWidth As Integer
            If lShowLineNumber Then
                FlagAreaWidth = LINENUM_WIDTH
                Dim LineNumberBackBrush As New SolidBrush(lLineNumberBackColor)
                g.FillRectangle(LineNumberBackBrush, 0, 0, LINENUM_WIDTH, lImageBuffer.Height)
                LineNumberBackBrush.Dispose()
            Else
                FlagAreaWidth = 0
            End If

            Dim startVal As Integer = 0
            Dim endVal As Integer = lItem.Count - 1
            For i As Integer = startVal To endVal
                Dim tmp As ProgramListItem = lItem.Item(i)
                ' Index is assigned here and in setKeyDown, so the Index values read by the mouse
                ' handler match list positions only after DrawBuffer has run since the list last
                ' changed.
                tmp.lIndex = i

                Dim ItemPosY As Integer = (i * lItemHeight)
                Dim ItemAreaPosX As Integer = FlagAreaWidth
                Dim ItemAreaWidth As Integer = Me.Width
                Dim ItemAreaHeight As Integer = lItemHeight

                Dim fntPosX As Integer = FlagAreaWidth + ITEMFONT_MARGIN_X
                Dim fntPosY As Integer = ItemPosY + ITEMFONT_MARGIN_Y

                With lItem.Item(i)
                    Dim itemFrontBrush As New SolidBrush(.ForeColor)
                    Dim itemBackBrush As SolidBrush

                    ' Selection outranks alternating colors, which outrank the item's own
                    ' BackColor; alternation follows the row position i.
                    If .Selected Then '選択されている場合
                        itemBackBrush = New SolidBrush(lItemSelectedColor)
                    ElseIf .AutoColor Then
                        If i Mod 2 = 0 Then
                            itemBackBrush = New SolidBrush(COLOR_AUTO1)
                        Else
                            itemBackBrush = New SolidBrush(COLOR_AUTO2)
                        End If
                    Else
                        itemBackBrush = New SolidBrush(.BackColor)
                    End If

                    'draw back color
                    g.FillRectangle(itemBackBrush, ItemAreaPosX, ItemPosY, ItemAreaWidth, ItemAreaHeight)

                    'draw font color
                    g.DrawString(.Text, Me.lFont, itemFrontBrush, fntPosX, fntPosY)

                    'draw ImageFlag
                    If Not lFlagImageItem Is Nothing Then
                        ' CheckFlag is used as an image index and drawn only when that index
                        ' exists, right-aligned against the edge of the left column.
                        If tmp.CheckFlag < lFlagImageItem.Images.Count Then g.DrawImage(lFlagImageItem.Images.Item(tmp.CheckFlag), FlagAreaWidth - lFlagImageItem.ImageSize.Width, ItemPosY)
                    End If

                    'dispose items
                    itemFrontBrush.Dispose()
                    If Not itemBackBrush Is Nothing Then itemBackBrush.Dispose()
                End With

                If lShowLineNumber Then
                    Dim lineNumBrush As New SolidBrush(lLineNumberForeColor)
                    ' Line numbers are zero-based list positions.
                    g.DrawString(i, lFont, lineNumBrush, LINENUM_MARGIN, fntPosY)
                    lineNumBrush.Dispose()
                End If
            Next

        Finally
            g.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Scrolling only moves the copied window, since the buffer already holds every row.
    ''' </summary>
    Private Sub scrY_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrY.Scroll
        Render()
    End Sub

    Private Sub setItemHeight()
        ' The sample mixes a full-width character with a capital and a descender so the height
        ' covers all of them; two pixels are added as row spacing.
        Dim SizeVal As Size = System.Windows.Forms.TextRenderer.MeasureText("あAg", lFont)
        lItemHeight = SizeVal.Height + 2
    End Sub

    Private Sub lItem_RemoveItem(sender As ProgList, e As System.EventArgs) Handles lItem.RemoveItem
        ' A removal can shift positions, so the Shift anchor is dropped.
        BeforeSelIndex = -1
    End Sub
#End Region

    Public Sub New()
        ' Row height is set before InitializeComponent so any resize during setup finds a nonzero
        ' divisor in SetDrawCounter and ResetBuffer.
        setItemHeight()
        InitializeComponent()
    End Sub

End Class
