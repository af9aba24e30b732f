' Keeps a list of rectangle items, paints them into a fixed 700×700 bitmap buffer with origin
' lines and the 3×3 grab handles of the selected item, then copies the visible part of that buffer
' onto the control, scaled by Zoom and scrolled by scrX and scrY. Mouse positions are converted
' from screen to buffer coordinates (divide by zoom, add scroll value), then to item coordinates
' (subtract OffsetX/OffsetY). Mouse down picks a handle or the topmost item, mouse move resizes or
' drags it, and arrow keys given to PushKey nudge it. Handles are stored, so CreateSizeChangePoint
' must run before DrawBuffer whenever the selection or its geometry changes.
<ComClass(), Serializable()>
Partial Public Class RectPicture
    Inherits System.Windows.Forms.UserControl

    ' ---------------------------------------------------------------- 
    ' 外部変数 
    ' ---------------------------------------------------------------- 
    '枠リストプロパティ 
    Private lRectList As New RectangleList

    ''' <summary>
    ''' Current selection; Nothing means no handles are drawn and keyboard nudging does nothing.
    ''' </summary>
    Private lSelectedItem As RectangleItem

    Private lSelectedColor As Color = Color.White
    Private lSelectedBorderColor As Color = Color.Black
    ''' <summary>
    ''' Used both for the two origin lines and for the 3-pixel frame around the whole buffer.
    ''' </summary>
    Private lOffsetBorderColor As Color = Color.Black

    '   サイズチェンジ用オブジェクト
    Private lSizeChangePoint(2, 2) As Rectangle
    ''' <summary>
    ''' The handle grid declared above is indexed (column, row) in buffer coordinates including the
    ''' offset; this size is in screen pixels and is divided by the zoom when the handles are built.
    ''' </summary>
    Private lSizeChangePointSize As Integer = 6

    ' ----------------------------------------------------------------
    Private lMouseDefaultButton As MouseButtons = Windows.Forms.MouseButtons.Left

    ' ---------------------------------------------------------------- 
    ' 内部変数 
    ' ---------------------------------------------------------------- 

    '   枠オフセット
    Private lOffsetX As Integer = 0
    ''' <summary>
    ''' Shift from item coordinates to buffer coordinates: an item at X is drawn at X + OffsetX, and
    ''' mouse positions have the offset subtracted before hit tests.
    ''' </summary>
    Private lOffsetY As Integer = 0

    '   枠ライン（画面でどこをoffsetとするかの罫線）用オフセット
    Private lOffsetLineX As Integer = 0
    ''' <summary>
    ''' Copied from OffsetX/OffsetY on each DrawBuffer; the two origin lines are drawn there.
    ''' </summary>
    Private lOffsetLineY As Integer = 0

    '   選択インデックス
    Private lSelectedIndex As Int32 = 0

    '   スクロール中キー入力フラグ
    Private flgScrollHabit As Boolean = False

    ''' <summary>
    ''' When True, a click on empty space or on an item that cannot move clears the selection.
    ''' </summary>
    Private flgSelectNothingEn As Boolean = False
    ''' <summary>
    ''' Set by a mouse-down on a movable item; OnMouseMove drags only while it is set and the
    ''' default button is held.
    ''' </summary>
    Private flgSelItemMoveEn As Boolean = False


    ''' <summary>
    ''' The buffer keeps this size regardless of where the items lie, so anything past 700 pixels is
    ''' not drawn.
    ''' </summary>
    Const EDITFIELD_W As Integer = 700
    Const EDITFIELD_H As Integer = 700

    ' ----------------------------------------------------------------
    ' ローカル変数 
    ' ---------------------------------------------------------------- 

    Private PictBuffer As Bitmap

    ''' <summary>
    ''' Screen pixels per buffer pixel; at 2 the buffer is shown at double size and the scroll range
    ''' is counted in buffer pixels.
    ''' </summary>
    Private lZoom As Decimal = 1

    '   ピクチャバッファのサイズにマージンを設ける
    Private Const BUFFERSIZE_MARGIN = 30
    ' ---------------------------------------------------------------- 
    ' プロパティイベント 
    ' ---------------------------------------------------------------- 
    Public Event ItemMoving(ByVal sender As Object, ByVal e As ItemEventArgs)
    ''' <summary>
    ''' ItemMoving follows each drag step or arrow-key nudge and ItemSizeChanging each resize step;
    ''' both carry the item after it has been updated.
    ''' </summary>
    Public Event ItemSizeChanging(ByVal sender As Object, ByVal e As ItemEventArgs)
    ''' <summary>
    ''' Raised only when a click selects a different item, not when the selection is cleared.
    ''' </summary>
    Public Event ItemSelectedChanged(ByVal sender As Object, ByVal e As ItemEventArgs)
    ''' <summary>
    ''' Raised on each default-button press that is not on a handle, with the hit item even if it
    ''' cannot move, or Nothing when nothing was hit.
    ''' </summary>
    Public Event ItemClick(ByVal sender As Object, ByVal e As ItemEventArgs)

    ' ---------------------------------------------------------------- 
    ' イベント 
    ' ---------------------------------------------------------------- 
    '   マウスボタンを押下しているとき
    Private PushedMouseButton As MouseButtons = Windows.Forms.MouseButtons.None
    '   サイズ変更しているとき
    Private Const NON_SIZECHANGE As Integer = -1
    ''' <summary>
    ''' 1 to 9 numbers the handle being dragged (row * 3 + column + 1, so 1 is top-left and 9
    ''' bottom-right); NON_SIZECHANGE means no resize is in progress.
    ''' </summary>
    Private flgSizeChangeNumber As Integer = NON_SIZECHANGE
    '   マウスボタンを押下した時の相対位置
    Private bufMouseItemPosition As Point

    ' ---------------------------------------------------------------- 
    ' 公開プロパティー 
    ' ---------------------------------------------------------------- 
    Public Property SelectNothingEnable As Boolean
        Get
            Return flgSelectNothingEn
        End Get
        Set(value As Boolean)
            flgSelectNothingEn = value
        End Set
    End Property

    Public Property Zoom As Decimal
        Get
            Return lZoom
        End Get
        Set(ByVal Value As Decimal)
            lZoom = Value
            ' Handles are rebuilt first so their zoom-dependent size is right; MakeBuffer then
            ' recomputes scroll ranges for the new scale before the redraw.
            ResetChangePoint()
            CreateSizeChangePoint()
            MakeBuffer()
            DrawBuffer()
        End Set
    End Property
    Public Property OffsetBorderColor As Color
        Get
            Return lOffsetBorderColor
        End Get
        Set(ByVal Value As Color)
            lOffsetBorderColor = Value
        End Set
    End Property
    Public Property SelectedIndex As Integer
        Get
            Return lSelectedIndex
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range indexes and items whose MoveEnable is False are ignored, leaving the
            ' selection unchanged.
            If Value >= 0 AndAlso Items.Count > 0 And Value < Items.Count Then
                If Items(Value).MoveEnable Then
                    lSelectedIndex = Value
                    SelectedRectangle = Items(Value)
                    CreateSizeChangePoint()
                End If
            End If
        End Set
    End Property
    Public Property SelectedRectangle As RectangleItem
        Get
            Return lSelectedItem
        End Get
        Set(ByVal Value As RectangleItem)
            ' Nothing and immovable items are ignored, so this setter cannot clear the selection;
            ' it rebuilds neither handles nor index, so outside callers follow it with
            ' SelectedRectChanged.
            If Value IsNot Nothing Then
                If Value.MoveEnable Then
                    lSelectedItem = Value
                End If
            End If
        End Set
    End Property
    Public Property OffsetX As Integer
        Get
            Return lOffsetX
        End Get
        Set(ByVal Value As Integer)
            ' Redraws but does not move the handles, which keep the old offset until the next
            ' CreateSizeChangePoint, for example via SelectedRectChanged.
            lOffsetX = Value
            DrawBuffer()
        End Set
    End Property
    Public Property OffsetY As Integer
        Get
            Return lOffsetY
        End Get
        Set(ByVal Value As Integer)
            lOffsetY = Value
            DrawBuffer()
        End Set
    End Property
    Public Property Items As RectangleList
        Get
            Return lRectList
        End Get
        Set(ByVal Value As RectangleList)
            ' Replacing the list neither clears the selection nor redraws.
            lRectList = Value
        End Set
    End Property

    '   選択枠色
    Public Property SelectedColor As Color
        Get
            Return lSelectedColor
        End Get
        Set(ByVal Value As Color)
            lSelectedColor = Value
        End Set
    End Property
    '   選択枠境界色
    Public Property SelectedBorderColor As Color
        Get
            Return lSelectedBorderColor
        End Get
        Set(ByVal Value As Color)
            lSelectedBorderColor = Value
        End Set
    End Property

    ' ---------------------------------------------------------------- 
    ' パブリックサブルーチン 
    ' ---------------------------------------------------------------- 
    Public Sub AddRect(ByVal x As Int32, ByVal y As Int32, ByVal Width As Int32, ByVal Height As Int32, ByVal Color As Color)
        ' Added in item coordinates at the end of the list, so it is drawn on top and wins hit
        ' tests.
        lRectList.Add(New RectangleItem(x, y, Width, Height, Color))
        DrawBuffer()
        MakeBuffer()
    End Sub
    Public Sub AllClearRect()
        lRectList.Clear()
        ' The field is cleared directly because the SelectedRectangle setter ignores Nothing;
        ' SelectedIndex keeps its old value.
        lSelectedItem = Nothing
        ResetChangePoint()
        DrawBuffer()
    End Sub
    '   バッファに描画
    Public Sub DrawBuffer()
        ' The buffer is created on first draw, which also sets the scroll ranges.
        Dim bufBitmap As Boolean = False
        If PictBuffer Is Nothing Then bufBitmap = True
        If bufBitmap Then
            MakeBuffer()
        End If
        '   オブジェクト宣言
        Dim grp As Graphics = Graphics.FromImage(PictBuffer)
        '   画面初期化
        Dim sb_sel1 As New SolidBrush(lSelectedColor)
        Dim p As New Pen(lSelectedBorderColor)
        Dim p_offset As New Pen(lOffsetBorderColor)
        Dim p_bege As New Pen(lOffsetBorderColor)
        Dim sb_back As New SolidBrush(Me.BackColor)

        grp.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
        grp.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        grp.FillRectangle(sb_back, 0, 0, PictBuffer.Width, PictBuffer.Height)
        '   スクロールの境界線表示
        p_bege.Width = 3
        ' The 3-pixel frame marks the buffer edge, which is also the limit of scrolling.
        grp.DrawRectangle(p_bege, 0, 0, PictBuffer.Width, PictBuffer.Height)

        '   オフセットライン分オフセットをずらす
        lOffsetLineX = OffsetX
        lOffsetLineY = OffsetY
        ' The cross lines mark where item coordinate 0 falls in the buffer.
        grp.DrawLine(p_offset, lOffsetLineX, 0, lOffsetLineX, PictBuffer.Height)
        grp.DrawLine(p_offset, 0, lOffsetLineY, PictBuffer.Width, lOffsetLineY)
        ' Items are painted in list order, so later items cover earlier ones; OnMouseDown
        ' hit-tests in reverse to match.
        For i = 0 To lRectList.Count - 1
            If Not lRectList(i).ShowBitmap Is Nothing Then
                ' A failing image draw is swallowed so the item's outline is still drawn and the
                ' loop goes on.
                Try
                    grp.DrawImage(lRectList(i).ShowBitmap, lRectList(i).lRect.X + OffsetX, lRectList(i).Y + OffsetY, lRectList(i).Width, lRectList(i).Height)
                Catch
                End Try
            End If
            grp.DrawRectangle(lRectList(i).lPen, lRectList(i).lRect.X + Me.lOffsetX, lRectList(i).lRect.Y + OffsetY, lRectList(i).lRect.Width, lRectList(i).lRect.Height)
        Next i

        '   選択枠の塗潰し
        If SelectedRectangle IsNot Nothing Then
            ' Handles come from lSizeChangePoint as last built, not from the item, so they show
            ' the item's geometry at the time CreateSizeChangePoint last ran.
            For i = 0 To 2
                For j = 0 To 2
                    grp.FillRectangle(sb_sel1, lSizeChangePoint(i, j))
                    grp.DrawRectangle(p, lSizeChangePoint(i, j))
                Next j
            Next i
        End If

        grp.Dispose()

        p.Dispose()
        sb_sel1.Dispose()

        p_offset.Dispose()
        p_bege.Dispose()
        sb_back.Dispose()

        ' Each buffer redraw is copied to the screen at once.
        Draw()
    End Sub

    ' ---------------------------------------------------------------- 
    ' オーバーライドサブルーチン 
    ' ---------------------------------------------------------------- 
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        MakeBuffer()
        DrawBuffer()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paints through DrawBuffer, whose Draw uses its own Graphics from CreateGraphics rather
        ' than e.Graphics.
        DrawBuffer()
        MyBase.OnPaint(e)
    End Sub

    '   スクロールバーを除いた描画領域の幅
    Private Shadows ReadOnly Property Width As Integer
        Get
            ' Draw and MakeBuffer use this width, so the vertical scroll bar's thickness is left
            ' out of the view.
            Return MyBase.Width - scrY.Width
        End Get
    End Property

    '   スクロールバーを除いた描画領域の高さ
    Private Shadows ReadOnly Property Height As Integer
        Get
            Return MyBase.Height - scrX.Height
        End Get
    End Property


    ' ---------------------------------------------------------------- 
    ' パブリックサブルーチン 
    ' ---------------------------------------------------------------- 
    Public Sub Draw()
        ' Nothing to copy until MakeBuffer has created the buffer.
        If PictBuffer Is Nothing Then
            Exit Sub
        End If
        '   Boxオブジェクトを定義する 
        Dim 描画先枠 As New Rectangle
        Dim 転送元枠 As New Rectangle

        '   画面の表示設定
        Dim grp As Graphics = Me.CreateGraphics
        Dim pict_w As Integer
        Dim pict_h As Integer
        grp.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
        grp.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        '   ピクチャボックスの幅を設定
        pict_w = PictBuffer.Width * lZoom
        ' Zoomed buffer size, e.g. 700 × 2 = 1400 pixels.
        pict_h = PictBuffer.Height * lZoom

        '   転送元範囲を設定
        'まず描画サイズの設定
        転送元枠.X = scrX.Value
        転送元枠.Y = scrY.Value
        ' If the zoomed buffer fits in the view the whole buffer width is copied; otherwise the
        ' expression reduces to Width / zoom, the buffer pixels that fill the view, e.g. 500 / 2 =
        ' 250 copied from scrX.Value on.
        If Width > pict_w Then
            '転送元幅が描画領域より小さいときは描画領域まで転送元幅を下げる
            転送元枠.Width = PictBuffer.Width
        Else
            転送元枠.Width = (pict_w - (pict_w - Width)) / lZoom
        End If
        ' Same rule vertically.
        If Height > pict_h Then
            '転送元高さが描画領域より小さいときは描画領域まで転送元高さを下げる
            転送元枠.Height = PictBuffer.Height
        Else
            転送元枠.Height = (pict_h - (pict_h - Height)) / lZoom
        End If

        '   転送先（貼り付ける）枠を定義する 
        '   描画サイズを拡大するケース 
        '   1:実際の大きさで書き出し 
        '   2:書き込む先を基本にする＝1×拡大率 

        '   書き込む先を基点にする

        描画先枠.X = 0
        描画先枠.Y = 0
        ' The destination is the zoomed buffer size when it fits, otherwise the full view, so
        ' DrawImage scales source to destination by exactly the zoom: 250 buffer pixels become 500
        ' screen pixels.
        If Width > pict_w Then
            '転送元がピクチャサイズより大きい時、転送先をコントロール幅までにする。
            描画先枠.Width = pict_w
        Else
            描画先枠.Width = Width
        End If
        If Height > pict_h Then
            '転送元がピクチャサイズより大きい時、転送先をコントロール幅までにする。
            描画先枠.Height = pict_h
        Else
            描画先枠.Height = Height
        End If


        grp.DrawImage(PictBuffer, 描画先枠, 転送元枠, GraphicsUnit.Pixel)
        grp.Dispose()

    End Sub

    ''' <summary>
    ''' Creates the buffer once at the fixed EDITFIELD size and, on each call, recomputes the scroll
    ''' bar ranges for the current zoom and view size.
    ''' </summary>
    Private Sub MakeBuffer()

        '   描画サイズ
        Dim toX As Int32
        Dim toY As Int32
        Dim size_x As Integer = 0
        Dim size_y As Integer = 0
        Dim flgReflesh As Boolean

        For i = 0 To lRectList.Count - 1
            Dim item As RectangleItem = lRectList(i)
            toX = item.X + item.Width + lOffsetX
            If size_x < toX Then
                size_x = toX
            End If
            toY = item.Y + item.Height + lOffsetY
            If size_y < toY Then
                size_y = toY
            End If
        Next i

        flgReflesh = False
        If PictBuffer Is Nothing Then
            flgReflesh = True
            Dim scr_w As Integer = MyBase.Width
            Dim scr_h As Integer = MyBase.Height
        Else
        End If
        If flgReflesh Then
            If PictBuffer IsNot Nothing Then
                PictBuffer.Dispose()
            End If
            PictBuffer = New Bitmap(EDITFIELD_W, EDITFIELD_H)

        End If


        Dim BufferW As Integer = PictBuffer.Width * lZoom
        Dim BufferH As Integer = PictBuffer.Height * lZoom


        ' Scroll values are in buffer pixels: at zoom 2 the 700 buffer is 1400 wide, so with a
        ' 500-pixel view the maximum is (1400 − 500) / 2 = 450, and 450 plus the 250 copied pixels
        ' reaches the buffer's right edge.
        If BufferW > Width Then

            scrX.Maximum = (BufferW - Width) / lZoom
            scrX.Minimum = 0
        Else
            ' When everything fits, scrolling is pinned at 0 so Draw copies from the buffer
            ' origin.
            scrX.Maximum = 0
            scrX.Value = 0
            scrX.Minimum = 0
        End If
        If BufferH > Height Then
            scrY.Maximum = (BufferH - Height) / lZoom
            scrY.Minimum = 0
        Else
            scrY.Maximum = 0
            scrY.Value = 0
            scrY.Minimum = 0

        End If

    End Sub

    Public Overrides Sub Refresh()
        MyBase.Refresh()
        ' Redraws the buffer after the base refresh so the control shows the current items.
        DrawBuffer()

    End Sub


    ''' <summary>
    ''' Screen to buffer coordinates: divide by zoom, add the scroll value and round to an integer;
    ''' mouse (120, 60) at zoom 2 with scroll (10, 5) gives (70, 35). With ZoomEffect False only the
    ''' scroll is added.
    ''' </summary>
    Private Sub GetCursorPosition(ByVal mouseX As Int32, ByVal mouseY As Int32, ByRef setX As Int32, ByRef setY As Int32, Optional ByVal ZoomEffect As Boolean = True)
        Dim zoom_ As Decimal
        If ZoomEffect Then
            zoom_ = lZoom
        Else
            zoom_ = 1
        End If
        setX = mouseX / zoom_ + scrX.Value
        setY = mouseY / zoom_ + scrY.Value
    End Sub

    ''' <summary>
    ''' Call after changing the selected item from outside so its handles are rebuilt before the
    ''' redraw.
    ''' </summary>
    Public Sub SelectedRectChanged()
        CreateSizeChangePoint()
        DrawBuffer()
    End Sub

    Public Sub UpKey(ByVal KeyCode As Keys)
        ' Host code calls this on key release so the scroll bars may move again.
        flgScrollHabit = False
    End Sub
    Public Sub PushKey(ByVal keyCode As Keys)
        ' Moves a movable selected item by one buffer unit per arrow key; other keys, no selection
        ' or an immovable selection do nothing.
        Dim flg As Boolean = True
        Dim addX As Integer = 0
        Dim addY As Integer = 0

        If SelectedRectangle Is Nothing Then
            Exit Sub
        Else
            If SelectedRectangle.MoveEnable = False Then
                '   移動許可でない場合リターン
                Exit Sub
            End If
        End If

        Select Case keyCode
            Case Keys.Up
                addY -= 1
            Case Keys.Down
                addY += 1
            Case Keys.Left
                addX -= 1
            Case Keys.Right
                addX += 1

            Case Else
                flg = False

        End Select

        If flg = True Then

            SelectedRectangle.X += addX
            SelectedRectangle.Y += addY

            ' Handles are rebuilt before drawing so they follow the item; ItemMoving is raised
            ' after the redraw.
            CreateSizeChangePoint()
            DrawBuffer()


            RaiseEvent ItemMoving(Me, New ItemEventArgs(SelectedRectangle))
        End If

    End Sub


    ' ---------------------------------------------------------------- 
    ' サブルーチン 
    ' ----------------------------------------------------------------

    Private Sub ResetChangePoint()
        ' Empty rectangles at (0, 0) contain no points, so cleared handles cannot be hit.
        For i = 0 To 2
            For j = 0 To 2
                lSizeChangePoint(i, j) = New Rectangle
            Next j
        Next i
    End Sub

    '   選択枠の周囲にサイズ変更用ポイントを作成する（キャンバス座標、オフセット込み）
    Private Sub CreateSizeChangePoint()
        ' Rebuilt from scratch on each call; with no selection the grid stays empty.
        ResetChangePoint()
        If SelectedRectangle Is Nothing Then
            Exit Sub
        End If
        '   拡大率に関係なく画面上で同じ大きさに見えるようにする
        Dim size As Integer = Math.Max(1, CInt(lSizeChangePointSize / lZoom))
        ' Handle size is 6 / zoom buffer pixels, at least 1, so it stays near 6 screen pixels:
        ' zoom 0.5 gives 12, zoom 10 gives 1.
        Dim r As Rectangle = SelectedRectangle.lRect
        For i = 0 To 2
            For j = 0 To 2
                ' Each handle is centred on a corner, an edge midpoint or the centre: for item
                ' (50, 40, 100, 60), offset 10 and size 6, column 2 row 1 gives (157, 77), the
                ' middle of the right edge.
                lSizeChangePoint(i, j) = New Rectangle(r.X + OffsetX + r.Width * i \ 2 - size \ 2, r.Y + OffsetY + r.Height * j \ 2 - size \ 2, size, size)
            Next j
        Next i
    End Sub

    '   オブジェクトの選択、移動開始、サイズ変更開始を行う。
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Positions are converted to buffer coordinates first; each press, with any button, starts
        ' with no drag and no resize.
        Dim x As Integer
        Dim y As Integer
        GetCursorPosition(e.X, e.Y, x, y)
        PushedMouseButton = e.Button
        flgSelItemMoveEn = False
        flgSizeChangeNumber = NON_SIZECHANGE

        ' Only the default (left) button selects, drags or resizes; other buttons are just
        ' recorded and passed on.
        If e.Button = lMouseDefaultButton Then
            '   サイズ変更ポイント（番号 = 行 * 3 + 列 + 1、中央の5は除く）
            If SelectedRectangle IsNot Nothing AndAlso SelectedRectangle.SizeChangeEnable Then
                ' Handles are tested before items so a handle over another item still resizes;
                ' centre handle 5 is skipped, and where small items make handles overlap the last
                ' match in loop order wins.
                For i = 0 To 2
                    For j = 0 To 2
                        If j * 3 + i + 1 <> 5 AndAlso lSizeChangePoint(i, j).Contains(x, y) Then
                            flgSizeChangeNumber = j * 3 + i + 1
                        End If
                    Next j
                Next i
            End If

            If flgSizeChangeNumber = NON_SIZECHANGE Then
                '   手前（後に描画されたもの）から当たり判定
                Dim hitIndex As Integer = -1
                ' Reverse order finds the topmost item, matching the drawing order; item
                ' coordinates are the buffer point minus the offset.
                For i = lRectList.Count - 1 To 0 Step -1
                    If lRectList(i).lRect.Contains(x - OffsetX, y - OffsetY) Then
                        hitIndex = i
                        Exit For
                    End If
                Next i

                If hitIndex >= 0 AndAlso lRectList(hitIndex).MoveEnable Then
                    Dim item As RectangleItem = lRectList(hitIndex)
                    ' Pressing on the already selected item keeps it without raising
                    ' ItemSelectedChanged.
                    If item IsNot SelectedRectangle Then
                        lSelectedIndex = hitIndex
                        SelectedRectangle = item
                        CreateSizeChangePoint()
                        RaiseEvent ItemSelectedChanged(Me, New ItemEventArgs(item))
                    End If
                    '   掴んだ位置を覚えて移動を許可
                    bufMouseItemPosition = New Point(x - OffsetX - item.X, y - OffsetY - item.Y)
                    ' The stored grab offset keeps the grab point under the cursor: item at (50,
                    ' 40), offset 10, pressed at (75, 60) stores (15, 10); moving to (95, 80)
                    ' later sets X to 70 and Y to 60.
                    flgSelItemMoveEn = True
                ElseIf flgSelectNothingEn Then
                    '   何もない所（または移動不可の枠）で選択解除
                    lSelectedItem = Nothing
                    ' As in AllClearRect the field is set directly, since the property setter
                    ' ignores Nothing.
                    ResetChangePoint()
                End If

                If hitIndex >= 0 Then
                    RaiseEvent ItemClick(Me, New ItemEventArgs(lRectList(hitIndex)))
                Else
                    RaiseEvent ItemClick(Me, New ItemEventArgs(Nothing))
                End If
            End If
            ' One redraw covers selection, deselection and the start of a resize alike.
            DrawBuffer()
        End If

        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        PushedMouseButton = MouseButtons.None
        ' Ends any resize; the drag flag stays set, but OnMouseMove also requires the default
        ' button, so moving without it does not drag.
        flgSizeChangeNumber = NON_SIZECHANGE

        ' Refreshes the scroll ranges after the edit; the buffer itself keeps its size.
        MakeBuffer()

    End Sub
    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        ' Releasing any key lets the scroll bars move again.
        flgScrollHabit = False
    End Sub

    '   オブジェクトの移動と拡大縮小を行う。
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim x As Integer
        Dim y As Integer
        GetCursorPosition(e.X, e.Y, x, y)

        '   サイズ変更
        If flgSizeChangeNumber <> NON_SIZECHANGE Then
            ' Each case moves only the dragged edges to the cursor in item coordinates and keeps
            ' the opposite edges: item (50, 40, 100, 60), offset 10, handle 1 dragged to buffer
            ' (70, 55) gives X 60, Y 45, width 90, height 55.
            If SelectedRectangle.SizeChangeEnable Then
                Dim sizeX As Integer = SelectedRectangle.Width
                Dim sizeY As Integer = SelectedRectangle.Height
                Dim orgX As Integer = SelectedRectangle.X
                Dim orgY As Integer = SelectedRectangle.Y
                Select Case flgSizeChangeNumber
                    Case 1
                        sizeX += -(x - OffsetX - SelectedRectangle.X)
                        SelectedRectangle.X = x - OffsetX
                        sizeY += -(y - OffsetY - SelectedRectangle.Y)
                        SelectedRectangle.Y = y - OffsetY
                    Case 2
                        sizeY += -(y - OffsetY - SelectedRectangle.Y)
                        SelectedRectangle.Y = y - OffsetY
                    Case 3
                        sizeY += -(y - OffsetY - SelectedRectangle.Y)
                        SelectedRectangle.Y = y - OffsetY
                        sizeX += x - OffsetX - (SelectedRectangle.X + SelectedRectangle.Width)
                    Case 4
                        sizeX += -(x - OffsetX - SelectedRectangle.X)
                        SelectedRectangle.X = x - OffsetX
                    Case 6
                        sizeX += x - OffsetX - (SelectedRectangle.X + SelectedRectangle.Width)
                    Case 7
                        sizeX += -(x - OffsetX - SelectedRectangle.X)
                        SelectedRectangle.X = x - OffsetX
                        sizeY += y - (SelectedRectangle.Y + OffsetY + SelectedRectangle.Height)
                    Case 8
                        sizeY += y - (SelectedRectangle.Y + OffsetY + SelectedRectangle.Height)
                    Case 9
                        sizeX += x - (SelectedRectangle.X + OffsetX + SelectedRectangle.Width)
                        sizeY += y - (SelectedRectangle.Y + OffsetY + SelectedRectangle.Height)
                End Select
                ' A size of 2 or less is rejected per axis: width or height stays and the origin
                ' is restored, so a left or top edge cannot cross the opposite one.
                If sizeX > 2 Then
                    SelectedRectangle.Width = sizeX
                Else
                    SelectedRectangle.X = orgX
                End If
                If sizeY > 2 Then
                    SelectedRectangle.Height = sizeY
                Else
                    SelectedRectangle.Y = orgY
                End If
                CreateSizeChangePoint()
                DrawBuffer()
                ' Raised on every resize step, after the redraw.
                Dim ev As New ItemEventArgs
                ev.Item = SelectedRectangle
                RaiseEvent ItemSizeChanging(Me, ev)
            End If

            '   個別サイズ変更始
        Else
            ' Dragging needs a selection, the drag flag from OnMouseDown, MoveEnable and the
            ' default button held; the item moves so the stored grab offset stays under the
            ' cursor.
            If SelectedRectangle IsNot Nothing And flgSelItemMoveEn Then
                If SelectedRectangle.MoveEnable Then
                    If e.Button = lMouseDefaultButton Then
                        SelectedRectangle.X += x - (SelectedRectangle.X + OffsetX + bufMouseItemPosition.X)
                        SelectedRectangle.Y += y - (SelectedRectangle.Y + OffsetY + bufMouseItemPosition.Y)
                        CreateSizeChangePoint()
                        DrawBuffer()
                        Dim ev As New ItemEventArgs
                        ev.Item = SelectedRectangle
                        RaiseEvent ItemMoving(Me, ev)
                    End If
                End If
            End If
        End If

        ' Redraws on every mouse move, including moves with nothing in progress.
        DrawBuffer()
    End Sub

    ''' <summary>
    ''' A key reaching a scroll bar while an item is selected sets the flag that makes the scroll
    ''' handlers undo the scroll, so arrow keys do not move the view while an item can be nudged.
    ''' </summary>
    Private Sub scrY_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles scrY.PreviewKeyDown

        If SelectedRectangle IsNot Nothing Then
            flgScrollHabit = True
        Else
            flgScrollHabit = False
        End If
    End Sub

    Private Sub scrY_Scroll(sender As Object, e As ScrollEventArgs) Handles scrY.Scroll

        ' Restoring OldValue in both the bar and the event keeps the view in place; otherwise the
        ' new scroll position is drawn.
        If flgScrollHabit Then
            scrY.Value = e.OldValue
            e.NewValue = e.OldValue
        Else
            DrawBuffer()
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the horizontal bar.
    ''' </summary>
    Private Sub scrX_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles scrX.PreviewKeyDown
        If SelectedRectangle IsNot Nothing Then
            flgScrollHabit = True
        Else
            flgScrollHabit = False
        End If
    End Sub

    Private Sub scrX_Scroll(sender As Object, e As ScrollEventArgs) Handles scrX.Scroll
        If flgScrollHabit Then
            scrX.Value = e.OldValue
            e.NewValue = e.OldValue
        Else
            DrawBuffer()
        End If
    End Sub

    Private Sub RectPicture_Click(sender As Object, e As EventArgs) Handles Me.Click
        ' Taking focus on click lets the control receive key events.
        Me.Focus()
    End Sub

    Private Sub RectPicture_KeyUp(sender As Object, e As Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    End Sub

End Class
