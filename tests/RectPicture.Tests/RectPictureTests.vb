''' <summary>
''' Checks the RectPicture control by feeding it mouse events through a subclass that calls its
''' protected handlers, then reading back selection, raised events and item rectangles. Each test
''' builds the same picture with Make and selects the hit rect with a first press, so any later
''' press lands on that rect's handle or on empty space.
''' </summary>
Public Class RectPictureTests

    ' Drives the control's own mouse handlers, as a click and drag in 009's EditHitRect would.
    Private Class Pict
        Inherits Global.RectPicture.RectPicture
        Public Sub Down(x As Integer, y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
        ''' <summary>
        ''' A move with the left button held, then a release at the same point, makes one drag over
        ''' the whole distance.
        ''' </summary>
        Public Sub DragTo(x As Integer, y As Integer)
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, x, y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
    End Class

    ' Like EditHitRect: offset 50, an unmovable frame as item 0, one hit rect at 10,10 30x20.
    Private Function Make(zoom As Decimal) As Pict
        Dim p As New Pict
        p.OffsetX = 50
        p.OffsetY = 50
        p.AddRect(0, 0, 100, 80, Color.Gray)
        p.Items(0).MoveEnable = False
        p.AddRect(10, 10, 30, 20, Color.Black)
        p.Zoom = zoom
        Return p
    End Function

    <Fact>
    Public Sub ClickSelectsItemAndRaisesEvents()
        Dim p = Make(1)
        Dim clicked As Object = Nothing, changed As Object = Nothing
        AddHandler p.ItemClick, Sub(s, e) clicked = e.Item
        AddHandler p.ItemSelectedChanged, Sub(s, e) changed = e.Item
        ' (70,65) lies inside both the frame (50..150, 50..130 on screen) and the hit rect
        ' (60..90, 60..80); item 1 is the one expected to be chosen.
        p.Down(70, 65)
        Assert.Same(p.Items(1), p.SelectedRectangle)
        Assert.Equal(1, p.SelectedIndex)
        Assert.Same(p.Items(1), clicked)
        Assert.Same(p.Items(1), changed)
    End Sub

    <Fact>
    Public Sub DragMovesByMouseDistanceAtZoom1And2()
        For Each z As Integer In {1, 2}
            Dim p = Make(z)
            ' At zoom 2 the press at (140,130) and release at (164,142) differ by 24,12 screen
            ' pixels, which halve to 12,6, so X goes from 10 to 22 and Y from 10 to 16, as at zoom
            ' 1.
            p.Down(70 * z, 65 * z)
            p.DragTo(82 * z, 71 * z)
            Assert.Equal(22, p.Items(1).X)
            Assert.Equal(16, p.Items(1).Y)
        Next
    End Sub

    <Fact>
    Public Sub DragOnTopLeftHandleResizes()
        Dim p = Make(1)
        p.Down(70, 65)
        ' (60,60) is the selected rect's top-left corner on screen; dragging it by -5,-2 moves X,Y
        ' to 5,8 and grows the size to 35x22.
        p.Down(60, 60)
        p.DragTo(55, 58)
        Assert.Equal(New Rectangle(5, 8, 35, 22), p.Items(1).lRect)
    End Sub

    <Fact>
    Public Sub HandleDraggedPastOppositeEdgeKeepsRect()
        ' Left handle past the right edge, then top handle past the bottom edge.
        For Each d In {({59, 69, 95, 69}), ({74, 59, 74, 90})}
            Dim p = Make(1)
            p.Down(70, 65)
            p.Down(d(0), d(1))
            p.DragTo(d(2), d(3))
            Assert.Equal(New Rectangle(10, 10, 30, 20), p.Items(1).lRect)
        Next
    End Sub

    <Fact>
    Public Sub EmptyClickClearsOnlyWhenSelectNothingEnabled()
        Dim p = Make(1)
        p.Down(70, 65)
        ' (200,200) lies outside every item; with SelectNothingEnable off the selection stays.
        p.Down(200, 200)
        Assert.Same(p.Items(1), p.SelectedRectangle)
        p.SelectNothingEnable = True
        p.Down(200, 200)
        Assert.Null(p.SelectedRectangle)
    End Sub
End Class
