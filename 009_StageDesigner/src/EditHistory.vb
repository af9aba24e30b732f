''' <summary>
''' 編集履歴（Undo）の一覧を表示し、選択した操作まで元に戻すコントロール
''' </summary>
Public Class EditHistory
    ''' <summary>表示する履歴。履歴が増減すると一覧を作り直す</summary>
    Private WithEvents lHistories As ManageUndoRedo

    Public Property Histories As ManageUndoRedo
        Get
            Return lHistories
        End Get
        Set(ByVal value As ManageUndoRedo)
            ' Because lHistories is declared WithEvents, assigning here moves the Handles-clause
            ' event handlers from the old history object to the new one. The list itself is not
            ' rebuilt until UpdateList is called or one of the handled events fires.
            lHistories = value
        End Set
    End Property

    ''' <summary>
    ''' 行 i は Groups(i)。最後の行が最新の操作で、選択状態にする
    ''' </summary>
    Public Sub UpdateList()
        lstHistory.Items.Clear()
        If lHistories Is Nothing Then Exit Sub
        For i As Integer = 0 To lHistories.Groups.Count - 1
            ' The first column is the 1-based position, so Groups(0) is shown as "1".
            Dim lvi As New ListViewItem(CStr(i + 1))
            ' A group with empty text still gets a readable label in the second column.
            If lHistories.Groups(i).Text = "" Then
                lvi.SubItems.Add("(操作)")
            Else
                lvi.SubItems.Add(lHistories.Groups(i).Text)
            End If
            lstHistory.Items.Add(lvi)
        Next
        If lstHistory.Items.Count > 0 Then
            lstHistory.Items(lstHistory.Items.Count - 1).Selected = True
            lstHistory.Items(lstHistory.Items.Count - 1).EnsureVisible()
        End If
    End Sub

    ''' <summary>選択した操作とそれ以降の操作を、新しいものから順に一つずつ元に戻す</summary>
    Private Sub UndoToSelected()
        If lHistories Is Nothing OrElse lstHistory.SelectedIndices.Count = 0 Then Exit Sub
        Dim idx As Integer = lstHistory.SelectedIndices(0)
        ' The loop stops only once Groups.Count has dropped to idx, so each UndoOneStep call must
        ' remove one group. With 5 groups and row "3" (idx 2) selected, it runs three times and
        ' leaves groups 0 and 1. Selecting the first row undoes every group.
        Do While lHistories.Groups.Count > idx
            lHistories.UndoOneStep()
        Loop
        UpdateList()
    End Sub

    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        UndoToSelected()
    End Sub

    Private Sub lstHistory_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstHistory.DoubleClick
        UndoToSelected()
    End Sub

    ''' <summary>
    ''' All three history events lead to a full rebuild, so the list follows Undo and Redo made from
    ''' elsewhere as well as from this control.
    ''' </summary>
    Private Sub lHistories_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles lHistories.UndoItemAdd, lHistories.UndoItemNone, lHistories.RedoItemAdd
        UpdateList()
    End Sub
End Class
