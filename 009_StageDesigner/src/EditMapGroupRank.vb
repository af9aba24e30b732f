' Shows a project's map groups in a list view where they can be added, deleted and reordered, and
' reports selection changes through ChangedSelectedGroupItem. EditMapGroup must be set before the
' buttons are used, because the button handlers edit that collection and then call UpdateList to
' rebuild the rows from it. EditProject is read only by the delete handler, to look up maps that
' still use a group. EditEnable shows or hides the edit toolbar.
Imports RunEng

Public Class EditMapGroupRank
    Private lEditMapGroup As MapGroupDatas
    Private lEditProject As Projects
    ''' <summary>
    ''' True by default, so the edit toolbar is visible unless a caller turns it off.
    ''' </summary>
    Private lEditEnable As Boolean = True

    Public Event ChangedSelectedGroupItem(ByVal sender As Object, ByVal e As EventArgs)

    Public Property EditEnable() As Boolean
        Get
            Return lEditEnable
        End Get
        Set(ByVal value As Boolean)
            lEditEnable = value
            ' Applies the new value at once by showing or hiding the toolbar.
            SetupEditMode()
        End Set
    End Property

    Public Property EditMapGroup() As MapGroupDatas
        Get
            Return Me.lEditMapGroup
        End Get
        Set(ByVal value As MapGroupDatas)
            Me.lEditMapGroup = value
            ' Rows are rebuilt only for a non-null collection; setting Nothing leaves the old rows
            ' on screen.
            If value IsNot Nothing Then Call UpdateList()
        End Set
    End Property

    Public Property EditProject() As Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As Projects)
            lEditProject = value
        End Set
    End Property
    Public ReadOnly Property SelectedGroupItem() As MapGroupDataItem
        Get

            If Me.lstMapGroups.SelectedItems.Count = 0 Then Return Nothing

            ' Tag holds the MapGroupDataItem that UpdateList attached to the row, so the caller
            ' gets the data object rather than the list view item. Only the first selected row is
            ' used.
            Return Me.lstMapGroups.SelectedItems(0).Tag
        End Get
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        SetupEditMode()

    End Sub

    Private Sub SetupEditMode()
        Me.tolEditTools.Visible = lEditEnable

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Using frm As New frmInputDiag

            frm.Text = "名称の設定"
            frm.lblInfo.Text = "追加するグループの名称を入力してください。"

            ' A group is added only when the dialog returns OK, and its ID is not set here. The
            ' list is refreshed either way.
            If frm.ShowDialog = DialogResult.OK Then
                Dim grp As New MapGroupDataItem
                grp.Name = frm.txtInput.Text
                Me.lEditMapGroup.Add(grp)

            End If


        End Using
        Call UpdateList()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Me.lstMapGroups.SelectedItems.Count = 0 Then Return

        Dim itm As MapGroupDataItem = Me.lstMapGroups.SelectedItems(0).Tag

        'Pjマップグループ使用チェック
        Dim isDeleteOK As Boolean = True
        ' Compares the GroupId of each map in the project with the selected group's ID. A match
        ' clears isDeleteOK and blocks deletion. The comparison sits inside the loop over
        ' MapGroups.
        For i As Integer = 0 To Me.lEditProject.MapFileList.Count - 1
            Dim mapItem As MapListItem = Me.lEditProject.MapFileList.Item(i)

            For j As Integer = 0 To Me.lEditProject.MapGroups.Count - 1
                If itm.ID = mapItem.GroupId Then isDeleteOK = False
            Next

        Next

        ' The confirmation defaults to No (Button2), so pressing Enter keeps the group.
        If isDeleteOK Then
            If MessageBox.Show("選択されているマップグループを削除してもいいですか？", _
                        "", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = _
                        Windows.Forms.DialogResult.Yes Then

                Me.lEditMapGroup.Remove(itm)
            End If

            Call UpdateList()
        Else
            MessageBox.Show("選択されているマップグループはマップに割り当てられているため" & vbNewLine & "削除できません。" & vbNewLine & _
                            "割り当てを解除してから再試行してください。", _
                         "", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

    Public Sub UpdateList()
        ' Defaults to 0, so with no prior selection the first row gets selected after the rebuild.
        Dim id As Integer
        If lstMapGroups.SelectedItems.Count > 0 Then
            id = lstMapGroups.SelectedItems(0).Index
        End If
        ' Rows are rebuilt from scratch, so they follow the collection's current order.
        Me.lstMapGroups.Items.Clear()

        For i As Integer = 0 To Me.lEditMapGroup.Count - 1
            Dim itm As New ListViewItem
            itm.Text = Me.lEditMapGroup.Item(i).Name
            itm.Tag = Me.lEditMapGroup.Item(i)
            itm.SubItems.Add(Me.lEditMapGroup.Item(i).ID)
            Me.lstMapGroups.Items.Add(itm)
        Next

        ' Reselects by position, not by item. If index 3 was selected and a deletion leaves three
        ' rows, 3 > 3 fails and nothing is selected.
        If lstMapGroups.Items.Count > id Then lstMapGroups.Items(id).Selected = True

    End Sub
    Private Sub btnRankUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRankUp.Click

        If Me.lstMapGroups.SelectedItems.Count = 0 Then Return
        ' Index of the row just above the selection. For the top row this is -1.
        Dim NewID As Integer = Me.lstMapGroups.SelectedItems(0).Index - 1

        Try
            ' Reversing the two entries that start at NewID swaps the selected group with the one
            ' above. The selection is moved to NewID before UpdateList reads it back, so after
            ' moving row 2 up the same group stays selected at row 1. Any exception here is
            ' swallowed, and the list is rebuilt regardless.
            Me.lEditMapGroup.Reverse(NewID, 2)
            Me.lstMapGroups.Items(NewID + 1).Selected = False
            Me.lstMapGroups.Items(NewID).Selected = True
        Catch
        End Try
        Call UpdateList()

    End Sub

    Private Sub btnRankDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRankDown.Click
        If Me.lstMapGroups.SelectedItems.Count = 0 Then Return
        Dim currID As Integer = Me.lstMapGroups.SelectedItems(0).Index

        Try
            ' Uses the same swap as moving up, but on the selected entry and the one below it. On
            ' the last row currID + 1 is past the end; any exception is caught, so UpdateList
            ' still runs with the old selection.
            Me.lEditMapGroup.Reverse(currID, 2)
            Me.lstMapGroups.Items(currID).Selected = False
            Me.lstMapGroups.Items(currID + 1).Selected = True
        Catch
        End Try
        Call UpdateList()

    End Sub

    Private Sub lstMapGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMapGroups.SelectedIndexChanged
        ' Fires for each selection change, including the deselect and select steps in the rank
        ' buttons, so a listener may get more than one call per click.
        RaiseEvent ChangedSelectedGroupItem(Me, New EventArgs)
    End Sub
End Class
