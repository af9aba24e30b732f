Imports ProgramListUI

Public Class ProgramListUITests
    ''' <summary>
    ''' Exposes the protected OnMouseDown so a test can press the left button at a chosen point
    ''' without a real mouse.
    ''' </summary>
    Private Class ClickableList
        Inherits ProgramListUI.ProgramListUI
        Public Sub ClickAt(x As Integer, y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
    End Class

    ''' <summary>
    ''' Each test starts from a shown 300 x 200 list with line numbers on, holding three lines, with
    ''' DrawBuffer called after they are added.
    ''' </summary>
    Private Function MakeList(frm As Form) As ClickableList
        Dim lst As New ClickableList With {.Width = 300, .Height = 200, .ShowLineNumber = True}
        frm.Controls.Add(lst)
        frm.Show()
        For Each t In {"first", "second", "third"}
            lst.Item.Add(New ProgramListItem With {.Text = t})
        Next
        lst.DrawBuffer()
        Return lst
    End Function

    <Fact>
    Public Sub LinesAddedShowInOrder()
        Using frm As New Form
            Dim lst = MakeList(frm)
            Assert.Equal({"first", "second", "third"}, lst.Item.Select(Function(i) i.Text).ToArray())
            Assert.Equal({0, 1, 2}, lst.Item.Select(Function(i) i.Index).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ClickSelectsLineAndFlagColumnCyclesFlag()
        Using frm As New Form
            Dim lst = MakeList(frm)
            lst.AutoFlagChange = True : lst.MaxCheckCount = 1
            Dim selChanged = 0, flagged As New List(Of Integer)
            AddHandler lst.SelectedIndexChanged, Sub(s, e) selChanged += 1
            AddHandler lst.FlagChanged, Sub(s, e) flagged.Add(e.Index)
            lst.ClickAt(150, 3)
            Assert.Equal(1, selChanged)
            Assert.Equal("first", lst.SelectedItems.Single().Text)
            lst.ClickAt(3, 3)
            lst.ClickAt(3, 3)
            Assert.Equal({0, 0}, flagged.ToArray())
            Assert.Equal(0, lst.Item(0).CheckFlag)
            lst.ClickAt(3, 3)
            Assert.Equal(1, lst.Item(0).CheckFlag)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftClickAfterShorterListSelectsRowsAbove()
        Using frm As New Form
            Dim lst = MakeList(frm)
            For k As Integer = 3 To 9
                lst.Item.Add(New ProgramListItem With {.Text = "row" & k})
            Next
            lst.DrawBuffer()
            ' Row height as the control hit-tests it: the first y past it selects row 1.
            Dim h As Integer = 0
            Do
                h += 1
                lst.ClickAt(150, h)
            Loop Until lst.Item(1).Selected
            ' h is now one below the first y that selected row 1. It is used as the row pitch to
            ' aim at the middle of row 8 and, later, row 2.
            h -= 1
            lst.ClickAt(150, h * 8 + h \ 2)
            Assert.Equal("row8", lst.SelectedItems.Single().Text)
            Dim shorter As New ProgList
            For Each t In {"a", "b", "c"}
                shorter.Add(New ProgramListItem With {.Text = t})
            Next
            ' The selection still sits at index 8, past the end of this three-line list.
            lst.Item = shorter
            lst.DrawBuffer()
            ' setKeyDown marks Shift as held for the next click. The assert requires the shift
            ' range to cover rows 0 through 2.
            lst.setKeyDown(New KeyEventArgs(Keys.ShiftKey))
            lst.ClickAt(150, h * 2 + h \ 2)
            Assert.Equal({"a", "b", "c"}, lst.SelectedItems.Select(Function(i) i.Text).ToArray())
        End Using
    End Sub
End Class
