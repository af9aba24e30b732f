''' <summary>
''' A dialog for editing an enumerated integer setting, either through its own list of name/value
''' items or by picking one of the project's shared enum lists. The constructor that takes a
''' StageData_EnumInt works on clones of its items and writes them back only on OK in item-edit
''' mode. The constructor that takes an item list edits that list directly and disables shared-list
''' mode. The flgSetup flag keeps UpdateList idle until construction ends, and both radio buttons go
''' through SetupValueForm, which swaps the visible group and refills its list.
''' </summary>
Public Class frmSetEnumVal

    Dim lEditItem As RunEng.StageData_EnumInt
    Dim lEditEnumList As RunEng.ItemManageList(Of RunEng.StageDataEnumItem)
    ''' <summary>
    ''' Starts True so radio changes made by SetupForm, whose handlers reach UpdateList, fill
    ''' nothing early; each constructor clears it before one explicit refresh.
    ''' </summary>
    Dim flgSetup As Boolean = True

    Public Sub New(ByVal setItem As RunEng.StageData_EnumInt)
        Me.InitializeComponent()
        lEditItem = setItem

        'デフォルトで作成
        lEditEnumList = New RunEng.ItemManageList(Of RunEng.StageDataEnumItem)
        ' Clones are edited so cancelling leaves setItem.EnumItem unchanged.
        For i As Integer = 0 To setItem.EnumItem.Count - 1
            lEditEnumList.Add(setItem.EnumItem.Item(i).Clone)
        Next

        SetupForm()

        flgSetup = False
        Call UpdateList()
    End Sub

    Public Sub New(ByVal setItem As RunEng.ItemManageList(Of RunEng.StageDataEnumItem))
        Me.InitializeComponent()
        ' No copy is made, so adds, deletes and edits reach the caller's list even if the dialog
        ' is cancelled.
        lEditEnumList = setItem
        lEditItem = Nothing

        SetupForm()

        flgSetup = False
        Call UpdateList()
    End Sub

    Private Sub SetupForm()
        ' With no item there is no EnumListID to set, so shared-list mode is turned off.
        If (lEditItem Is Nothing) Then
            rdoSetEnum.Enabled = False
            pnlSelMode.Enabled = False
        ElseIf (lEditItem.EnumListID >= 1) Then
            rdoSetEnum.Checked = True
        Else
            rdoEditEnumItem.Checked = True
        End If


        Call SetupValueForm()
    End Sub

    Private Sub UpdateList()
        If flgSetup Then Return

        ' Only the list belonging to the current mode is refilled.
        If rdoEditEnumItem.Checked Then
            lstValues.Items.Clear()
            For i As Integer = 0 To lEditEnumList.Count - 1
                Dim newItem As New ListViewItem()
                newItem.Text = lEditEnumList.Item(i).Name
                newItem.SubItems.Add(CStr(lEditEnumList.Item(i).Value))
                lstValues.Items.Add(newItem)
            Next
        Else
            lstEnumList.Items.Clear()
            For i As Integer = 0 To RunEng.Projects.StageEnumList.Count - 1
                lstEnumList.Items.Add(RunEng.Projects.StageEnumList.Item(i).Name)
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' In shared-list mode nothing is done here because lstEnumList_SelectedIndexChanged
        ' already wrote EnumListID; -1 marks the item as using its own list.
        If rdoEditEnumItem.Checked AndAlso lEditItem IsNot Nothing Then
            lEditItem.EnumListID = -1
            lEditItem.EnumItem = lEditEnumList
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAddValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddValue.Click
        Using diag As New frmMakeEnumItemDiag
            If diag.ShowDialog = DialogResult.OK Then
                Dim newItem As New RunEng.StageDataEnumItem
                With newItem
                    .Value = diag.SetValue
                    .Name = diag.SetName
                    .ID = lEditEnumList.SetID
                End With
                lEditEnumList.Add(newItem)
                Call UpdateList()
            End If
        End Using
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Keeps at least one item: with a count of 1 the message appears even when nothing is
        ' selected.
        If lEditEnumList.Count = 1 Then
            MessageBox.Show("項目の数を0にすることはできません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If lstValues.SelectedItems.Count > 0 Then
            ' The ListView row index equals the list index because UpdateList adds rows in list
            ' order.
            lEditEnumList.RemoveAt(lstValues.SelectedItems(0).Index)
        End If
        Call UpdateList()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If lstValues.SelectedItems.Count = 0 Then Return
        Dim selIndex As Integer = lstValues.SelectedItems(0).Index

        ' The dialog opens prefilled, and the chosen item is changed in place.
        Using diag As New frmMakeEnumItemDiag(lEditEnumList.Item(selIndex).Name, lEditEnumList.Item(selIndex).Value)
            If diag.ShowDialog = DialogResult.OK Then
                With lEditEnumList.Item(selIndex)
                    .Value = diag.SetValue
                    .Name = diag.SetName
                End With
                Call UpdateList()
            End If
        End Using
    End Sub

    Private Sub SetupValueForm()
        If rdoEditEnumItem.Checked Then
            grpEditEnumItem.Visible = True
            grpSetEnum.Visible = False
            ' Both groups are moved to pnlEditField's position so the shown one fills the same
            ' slot.
            grpEditEnumItem.Left = pnlEditField.Left
            grpEditEnumItem.Top = pnlEditField.Top
        Else
            grpEditEnumItem.Visible = False
            grpSetEnum.Visible = True
            grpSetEnum.Left = pnlEditField.Left
            grpSetEnum.Top = pnlEditField.Top
        End If
        Call UpdateList()
    End Sub

    Private Sub rdoEditEnumItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEditEnumItem.CheckedChanged
        Call SetupValueForm()
    End Sub

    Private Sub rdoSetEnum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSetEnum.CheckedChanged
        Call SetupValueForm()
    End Sub

    Private Sub lstEnumList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstEnumList.SelectedIndexChanged
        If lstEnumList.SelectedIndex < 0 Then Return
        ' The list box index matches StageEnumList because UpdateList adds names in order; the ID
        ' is written at once, not on OK.
        lEditItem.EnumListID = RunEng.Projects.StageEnumList.Item(lstEnumList.SelectedIndex).ID
    End Sub
End Class
