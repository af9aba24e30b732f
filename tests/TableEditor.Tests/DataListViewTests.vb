Imports TableEditor

''' <summary>
''' Puts a one-row list on a real shown form, edits the value cell with simulated mouse input, and
''' checks ItemValueChanged and the cell text.
''' </summary>
Public Class DataListViewTests
    ' Drives the protected mouse handlers as a user's pointer would.
    Private Class ClickableList
        Inherits DataListView
        Public Sub ClickAt(p As Point)
            ' Follows a pointer's order: it moves over the point, selects the row and lets it
            ' repaint, then clicks at the same point.
            OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0))
            Items(0).Selected = True
            Refresh() : Application.DoEvents()
            OnMouseClick(New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        End Sub
        Public Sub Commit(text As String)
            ' The visible TextBox child is taken as the cell editor; a mouse-down elsewhere in the
            ' list then ends the edit.
            Controls.OfType(Of TextBox)().First(Function(t) t.Visible).Text = text
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        End Sub
    End Class

    ''' <summary>
    ''' Returns the value cell's text after committing "55"; args receives the event arguments, or
    ''' Nothing if the event never fired.
    ''' </summary>
    Private Function EditCell(cancel As Boolean, ByRef args As ItemValChangedEventArgs) As String
        Dim frm As New Form With {.Width = 400, .Height = 200}
        Dim lst As New ClickableList With {.Dock = DockStyle.Fill}
        lst.Columns.Add("name", 80) : lst.Columns.Add("value", 120)
        Dim item As New ListViewItem("row") With {.Tag = "parent"}
        item.SubItems.Add("10").Tag = "cell"
        lst.Items.Add(item)
        frm.Controls.Add(lst)
        frm.Show() : Application.DoEvents()
        Dim got As ItemValChangedEventArgs = Nothing
        AddHandler lst.ItemValueChanged, Sub(s, e)
                                             got = e
                                             ' Setting ChangeCancel from the handler decides
                                             ' whether the new text is kept.
                                             e.ChangeCancel = cancel
                                         End Sub
        Dim b = item.SubItems(1).Bounds
        ' Clicks 5 pixels inside the cell's left edge at its vertical middle, e.g. Y + 18 \ 2 = Y
        ' + 9 for an 18-pixel-high row.
        lst.ClickAt(New Point(b.X + 5, b.Y + b.Height \ 2))
        lst.Commit("55")
        args = got
        Dim result = item.SubItems(1).Text
        frm.Close()
        Return result
    End Function

    <Fact>
    Public Sub EditOfCellRaisesItemValueChangedWithNewValue()
        Dim e As ItemValChangedEventArgs = Nothing
        Assert.Equal("55", EditCell(False, e))
        Assert.Equal("55", e.InputText)
        Assert.Equal(1, e.ColumnIndex)
        Assert.Equal("cell", e.Tag)
        Assert.Equal("parent", e.ParentTag)
    End Sub

    <Fact>
    Public Sub ChangeCancelKeepsOldValue()
        Dim e As ItemValChangedEventArgs = Nothing
        Assert.Equal("10", EditCell(True, e))
        ' Even when cancelled, the event still reports the text that was typed.
        Assert.Equal("55", e.InputText)
    End Sub
End Class
