Imports RunEng

''' <summary>
''' ゲームで使うキー（KeyDataBase）の一覧と登録・変更・削除。選択ダイアログとしても使う。
''' 変更するとプロジェクトの保存時にキー情報も書き出されるよう Projects.KeyDataSaved を下ろす
''' </summary>
Public Class EditKey
    ''' <summary>
    ''' The setter of EditKeyDataBase rebuilds the list at once, so setting it to Nothing empties
    ''' the list.
    ''' </summary>
    Private lEditKeyDataBase As KeyDataBase

    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Property EditKeyDataBase As KeyDataBase
        Get
            Return lEditKeyDataBase
        End Get
        Set(ByVal value As KeyDataBase)
            lEditKeyDataBase = value
            UpdateList()
        End Set
    End Property

    ''' <summary>選択されているキーのID。選択がなければ 0</summary>
    Public ReadOnly Property SelectedKeyID As Integer
        Get
            ' Callers that use this as a selection dialog receive 0 when no row is selected.
            If SelectedKey Is Nothing Then Return 0
            Return SelectedKey.ID
        End Get
    End Property

    Private ReadOnly Property SelectedKey As KeyDataBaseItem
        Get
            If lstKeys.SelectedItems.Count = 0 Then Return Nothing
            ' Tag always holds the KeyDataBaseItem that UpdateList stored for that row.
            Return CType(lstKeys.SelectedItems(0).Tag, KeyDataBaseItem)
        End Get
    End Property

    Private Sub UpdateList()
        ' The selection must be read before Clear, because SelectedKey looks at the list's items
        ' and would return Nothing afterwards.
        Dim sel As KeyDataBaseItem = SelectedKey
        lstKeys.Items.Clear()
        If lEditKeyDataBase Is Nothing Then Exit Sub
        For Each ki As KeyDataBaseItem In lEditKeyDataBase
            Dim lvi As New ListViewItem(ki.Name)
            lvi.SubItems.Add(ki.KeyCode.ToString)
            lvi.SubItems.Add(CStr(ki.ID))
            lvi.SubItems.Add(ki.KeyInformation)
            lvi.Tag = ki
            lstKeys.Items.Add(lvi)
            ' The earlier selection is restored by reference, so a key removed from the database
            ' simply leaves nothing selected.
            If ki Is sel Then lvi.Selected = True
        Next
    End Sub

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Shortcut keys only act while the key list has focus, so the same keys pressed elsewhere
        ' in the form are ignored here.
        If Not lstKeys.Focused Then Exit Sub
        Select Case key
            ' Delete works without a modifier, while new and edit also need Ctrl to be held.
            Case EditInformation.Key_Del.KeyInfo
                DeleteKey()
            Case EditInformation.KeyC_New.KeyInfo
                If flgCtrl Then NewKey()
            Case EditInformation.KeyC_Edit.KeyInfo
                If flgCtrl Then EditSelectedKey()
        End Select
    End Sub

    Private Sub NewKey()
        If lEditKeyDataBase Is Nothing Then Exit Sub
        Using diag As New frmEditKeyInfo()
            diag.ShowDialog()
            If diag.PushedButton = frmEditKeyInfo.Buttons.OK Then
                lEditKeyDataBase.Add(diag.SetKeyItem)
                Projects.KeyDataSaved = False
                UpdateList()
                RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("キー「" & diag.SetKeyItem.Name & "」を登録しました。", True))
            End If
        End Using
    End Sub

    ''' <summary>写しを渡して OK のときだけ書き戻す</summary>
    Private Sub EditSelectedKey()
        Dim ki As KeyDataBaseItem = SelectedKey
        If ki Is Nothing Then Exit Sub
        ' The dialog edits a copy with the same ID. The stored item is therefore untouched when
        ' the dialog is cancelled.
        Dim work As New KeyDataBaseItem(ki.ID) With {.Name = ki.Name, .KeyInformation = ki.KeyInformation, .KeyCode = ki.KeyCode}
        Using diag As New frmEditKeyInfo(work)
            diag.ShowDialog()
            ' Exit Sub inside the Using block still disposes the dialog.
            If diag.PushedButton <> frmEditKeyInfo.Buttons.OK Then Exit Sub
        End Using
        ' The values are copied back field by field, so the object already in the database keeps
        ' its identity and ID.
        ki.Name = work.Name : ki.KeyInformation = work.KeyInformation : ki.KeyCode = work.KeyCode
        Projects.KeyDataSaved = False
        UpdateList()
    End Sub

    Private Sub DeleteKey()
        If SelectedKey Is Nothing Then Exit Sub
        If MessageBox.Show("キー「" & SelectedKey.Name & "」を削除しますか？", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        lEditKeyDataBase.Remove(SelectedKey)
        ' Clearing the flag marks the key data as changed, so the key information is written out
        ' again the next time the project is saved.
        Projects.KeyDataSaved = False
        UpdateList()
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("キーを削除しました。", True))
    End Sub

    Private Sub btnNewKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewKey.Click
        NewKey()
    End Sub

    Private Sub btnEditKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditKey.Click
        EditSelectedKey()
    End Sub

    Private Sub btnDeleteKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteKey.Click
        DeleteKey()
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewKey.MouseMove, btnEditKey.MouseMove, btnDeleteKey.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewKey.MouseLeave, btnEditKey.MouseLeave, btnDeleteKey.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
