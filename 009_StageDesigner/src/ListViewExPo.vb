''' <summary>
''' An owner-drawn ListView that paints its rows, selection fill and grid lines itself.
''' OnDrawColumnHeader records the header bounds. OnDrawItem calls Render, which redraws every item
''' into a reusable off-screen bitmap and copies that bitmap to the control at the origin.
''' RenderListItem fills and writes one subitem at a time.
''' </summary>
Public Class ListViewExPo
    Inherits ListView

#Region "定数"
    ''' <summary>
    ''' Backing value for SelectedColor; RenderListItem fills every subitem of a selected row with
    ''' it instead of the subitem's own BackColor.
    ''' </summary>
    Dim lSelectedColor As Color = Color.Orange
    Dim lGridColor As Color = Color.Gray
#End Region
#Region "メンバー変数"
    ''' <summary>
    ''' Header bounds from the last header paint; Render uses only its Height as the y where rows
    ''' begin, which is 0 until a header has been drawn.
    ''' </summary>
    Dim columnRect As Rectangle
    ''' <summary>
    ''' Kept between paints and replaced only when the control's size changes.
    ''' </summary>
    Dim drawBackBuffer As Bitmap
#End Region
    Public Sub New()
        MyBase.New()
        ' Without OwnerDraw the ListView never calls the drawing overrides below.
        Me.OwnerDraw = True
    End Sub
    Public Property SelectedColor() As Color
        Get
            Return lSelectedColor
        End Get
        Set(ByVal value As Color)
            lSelectedColor = value
        End Set
    End Property
    Public Property GridColor() As Color
        Get
            Return lGridColor
        End Get
        Set(ByVal value As Color)
            lGridColor = value
        End Set
    End Property
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawListViewItemEventArgs)

        MyBase.OnDrawItem(e)

        e.DrawBackground()
        ' Each item paint rebuilds the whole list in the buffer, so one full repaint costs roughly
        ' items × items subitem draws.
        Me.Render(e.Graphics)
    End Sub


    'OnDrawSubItemメソッドをオーバーライドする
    Protected Overrides Sub OnDrawSubItem(ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs)
        MyBase.OnDrawSubItem(e)
        '選択項目がある時は、フォーカスの四角を描く
        If (Me.SelectedItems.Count > 0) Then
            ' The focus rectangle always surrounds the first selected item, whichever subitem is
            ' being drawn.
            e.DrawFocusRectangle(Me.SelectedItems(0).Bounds)
        End If
    End Sub

    Private Sub Render(ByVal maing As Graphics)


        Dim isMode As Boolean = False
        ' The buffer is reallocated when it is absent or no longer matches the control's current
        ' size.
        If Me.drawBackBuffer Is Nothing Then
            isMode = True
        Else
            If Me.drawBackBuffer.Width <> Me.Width Or Me.drawBackBuffer.Height <> Me.Height Then
                'モード変更
                isMode = True
            End If
        End If

        If isMode = True Then
            'バッファのアロケート
            'バッファはバッファ済み？
            If Me.drawBackBuffer IsNot Nothing Then
                ' The old bitmap is disposed first so its GDI memory is released before the new
                ' one is made.
                drawBackBuffer.Dispose()
            End If
            drawBackBuffer = New Bitmap(Me.Width, Me.Height)
        End If
        Dim g As Graphics = Graphics.FromImage(drawBackBuffer)

        Dim GridPen As New Pen(lGridColor)
        Dim i As Integer
        ' Tracks where the rows end: for example, a 20-pixel header plus three 17-pixel rows gives
        ' 71.
        Dim Kousin As Integer = Me.columnRect.Height
        g.Clear(Me.BackColor)
        For Each item As System.Windows.Forms.ListViewItem In Me.Items
            For Each subit As System.Windows.Forms.ListViewItem.ListViewSubItem In item.SubItems
                Call RenderListItem(subit, g, item.Selected)
            Next

            Dim rect As Rectangle = item.GetBounds(ItemBoundsPortion.Entire)
            ' The horizontal line sits at the top of each row and runs to the control's right
            ' edge.
            g.DrawLine(GridPen, rect.X, rect.Y, Me.Width, rect.Y)
            Kousin += rect.Height
        Next

        Dim X As Integer = 0
        Dim setH As Integer
        ' When the rows overflow the control, the column lines run to the bottom and no closing
        ' line is drawn; otherwise a line closes off the last row.
        If Me.Height < Kousin Then
            setH = Me.Height
        Else
            setH = Kousin
            g.DrawLine(GridPen, 0, Kousin, Me.Width, Kousin)
        End If


        ' Stopping at Count-2 draws a line after every column but the last: widths 100, 80 and 60
        ' give lines at x=100 and x=180, and with zero or one column there are no lines.
        For i = 0 To Me.Columns.Count - 2
            X += Me.Columns(i).Width
            g.DrawLine(GridPen, X, 0, X, setH)
        Next
        maing.DrawImage(drawBackBuffer, New Point(0, 0))
        If GridPen IsNot Nothing Then
            GridPen.Dispose()
        End If
        If g IsNot Nothing Then
            g.Dispose()
        End If

    End Sub
    '属性描画を行う
    Private Sub RenderListItem(ByVal RenderItem As System.Windows.Forms.ListViewItem.ListViewSubItem, ByVal g As Graphics, ByVal Selected As Boolean)
        With RenderItem
            Dim Rect As Rectangle = RenderItem.Bounds
            Dim DrawForeBrush As New SolidBrush(.ForeColor)
            Dim DrawBackBrush As SolidBrush
            Dim ofset As Integer = 0
            If Selected = True Then
                DrawBackBrush = New SolidBrush(lSelectedColor)
            Else
                DrawBackBrush = New SolidBrush(.BackColor)

            End If
            g.FillRectangle(DrawBackBrush, Rect.X, Rect.Y, Rect.Width, Rect.Height)

            Dim DrawText As String = .Text
            ' CRLF becomes a space so multi-line text stays on the single text line drawn 2 pixels
            ' below the cell top.
            DrawText = DrawText.Replace(vbCrLf, " ")
            g.DrawString(DrawText, .Font, DrawForeBrush, Rect.X, Rect.Y + 2)

            DrawForeBrush.Dispose()
            DrawBackBrush.Dispose()
        End With
    End Sub

    Protected Overrides Sub OnDrawColumnHeader(ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)
        MyBase.OnDrawColumnHeader(e)
        e.DrawBackground()
        e.DrawText()
        ' Stored for Render's row-end calculation.
        columnRect = e.Bounds
    End Sub
End Class
