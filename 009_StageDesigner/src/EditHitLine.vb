Imports RunEng

''' <summary>
''' マップの斜面線分（HitLine）の一覧と編集。線分の操作は HitLineEditManage に任せ、履歴に残す
''' </summary>
Public Class EditHitLine
    ''' <summary>
    ''' Stays Nothing until the EditHitLineManage property is set. The edit, direction and delete
    ''' handlers exit early while it is Nothing.
    ''' </summary>
    Private lEditHitLineManage As HitLineEditManage

    Public Event EditNewLine(ByVal sender As Object, ByVal e As EventArgs)
    Public Event EditCancelRequest(ByVal sender As Object, ByVal e As EventArgs)
    Public Event RenderRequest(ByVal sender As Object, ByVal e As EventArgs)
    Public Event FindHitLineRequest(ByVal sender As Object, ByVal e As FindHitLineEventArgs)
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    ''' <summary>表示・編集するマップの線分リスト</summary>
    Public Property EditHitLineList As HitLineList
        Get
            ' The list is held by the lstHitLines control itself, so this property only passes it
            ' through.
            Return lstHitLines.EditHitLineList
        End Get
        Set(ByVal value As HitLineList)
            lstHitLines.EditHitLineList = value
        End Set
    End Property

    ''' <summary>線分の削除・変更を履歴付きで行うマップの管理クラス。未設定の間は編集できない</summary>
    Public Property EditHitLineManage As HitLineEditManage
        Get
            Return lEditHitLineManage
        End Get
        Set(ByVal value As HitLineEditManage)
            lEditHitLineManage = value
        End Set
    End Property

    Public Sub UpdateList()
        ' The selected line is read before the rebuild so the same HitLine object can be found
        ' again among the new rows.
        Dim line As HitLine = lstHitLines.SelectedItem
        lstHitLines.UpdateList()
        For Each item As ListViewItem In lstHitLines.Items
            ' Rows are matched by reference through Tag. If the line was deleted, or nothing was
            ' selected, no row ends up selected.
            If item.Tag Is line Then item.Selected = True
        Next
    End Sub

    ''' <summary>選択中の線分だけ IsSelected にして描画を頼む</summary>
    Private Sub lstHitLines_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstHitLines.SelectedIndexChanged
        If EditHitLineList Is Nothing Then Exit Sub
        For Each line As HitLine In EditHitLineList
            ' Every line's flag is recomputed, so the previous selection is cleared as well. When
            ' nothing is selected, the comparison with Nothing is False for all lines.
            line.IsSelected = line Is lstHitLines.SelectedItem
        Next
        RaiseEvent RenderRequest(Me, New EventArgs)
    End Sub

    Private Sub btnNewLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewLine.Click
        RaiseEvent EditNewLine(Me, New EventArgs)
        ' WaitShow is True, so the click prompt stays on screen while the user works on the map
        ' instead of being replaced at once.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("線分の始点をクリックしてください。", True))
    End Sub

    Private Sub btnCancelLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelLine.Click
        RaiseEvent EditCancelRequest(Me, New EventArgs)
        RaiseEvent RenderRequest(Me, New EventArgs)
    End Sub

    ''' <summary>名称と摩擦係数をダイアログで変え、変更前の値を履歴に残す</summary>
    Private Sub btnEditLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditLine.Click, lstHitLines.DoubleClick
        Dim line As HitLine = lstHitLines.SelectedItem
        If line Is Nothing OrElse lEditHitLineManage Is Nothing Then Exit Sub
        ' The old name and friction are read before the dialog opens because the dialog receives
        ' the line object itself. They go into the history only when the dialog returns OK.
        Dim oldName As String = line.Name
        Dim oldFric As Double = line.MoveCoefficient.TopFrictionValue
        Using diag As New EditHitLineParam(line)
            If diag.ShowDialog = DialogResult.OK Then
                ' The history entry is written after the dialog, when the line already holds the
                ' new values, using the saved old ones.
                lEditHitLineManage.setEditHistory_Value(line, oldName, oldFric)
                lstHitLines.SelectedItemUpdate()
                RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("線分の名称・摩擦係数を変更しました。", True))
            End If
        End Using
    End Sub

    Private Sub btnChangeDirection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangeDirection.Click
        If lstHitLines.SelectedItem Is Nothing OrElse lEditHitLineManage Is Nothing Then Exit Sub
        lEditHitLineManage.ChangeFaceDirection(lstHitLines.SelectedItem)
        ' Only the selected row is refreshed, because changing the direction keeps the line in the
        ' list.
        lstHitLines.SelectedItemUpdate()
        RaiseEvent RenderRequest(Me, New EventArgs)
    End Sub

    Private Sub btnDeleteLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteLine.Click
        If lstHitLines.SelectedItem Is Nothing OrElse lEditHitLineManage Is Nothing Then Exit Sub
        lEditHitLineManage.DeleteLine(lstHitLines.SelectedItem)
        ' A full rebuild is needed here because the row's line is gone. The earlier selection
        ' cannot be restored, so no row stays selected.
        UpdateList()
        RaiseEvent RenderRequest(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("線分を削除しました。", True))
    End Sub

    Private Sub btnFindLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindLine.Click
        ' Finding a line only needs a selection, not the manager, so it also works before
        ' EditHitLineManage is set.
        If lstHitLines.SelectedItem Is Nothing Then Exit Sub
        RaiseEvent FindHitLineRequest(Me, New FindHitLineEventArgs(lstHitLines.SelectedItem))
    End Sub

    ''' <summary>ボタンの説明（Text）を表示し、離れたら「操作待ち」に戻す</summary>
    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewLine.MouseMove, btnCancelLine.MouseMove, btnEditLine.MouseMove, btnChangeDirection.MouseMove, btnDeleteLine.MouseMove, btnFindLine.MouseMove
        ' Every button in the Handles list must be a ToolStripItem for this cast to work. The
        ' one-argument constructor leaves WaitShow False, so the hint is transient.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewLine.MouseLeave, btnCancelLine.MouseLeave, btnEditLine.MouseLeave, btnChangeDirection.MouseLeave, btnDeleteLine.MouseLeave, btnFindLine.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
