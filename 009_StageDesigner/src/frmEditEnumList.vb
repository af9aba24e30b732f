''' <summary>
''' Lets the user manage the project-wide enum lists held in the shared
''' RunEng.Projects.StageEnumList, which this form reads and changes directly. Each list can be
''' added by name, edited through frmSetEnumVal, or deleted. After each change, UpdateList rebuilds
''' lstEnums from the shared list. Each row's Tag holds its EnumListItem, and edit and delete use it
''' to find the object again. The constructor calls UpdateList after InitializeComponent because
''' lstEnums only exists once InitializeComponent has run.
''' </summary>
Public Class frmEditEnumList

    'デフォルトコンストラクタ
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'アイテムの更新
        UpdateList()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    ''' <summary>
    ''' Clears lstEnums and rebuilds it, so any earlier selection is lost; each row shows the list's
    ''' name and, in the second column, how many values it holds.
    ''' </summary>
    Private Sub UpdateList()
        'アイテムの更新
        lstEnums.Items.Clear()
        '全てアイテムの追加
        Dim nItem As System.Windows.Forms.ListViewItem
        Dim ene As RunEng.EnumListItem
        For Each ene In RunEng.Projects.StageEnumList
            nItem = New System.Windows.Forms.ListViewItem
            nItem.Text = ene.Name
            nItem.Tag = ene
            nItem.SubItems.Add(ene.Item.Count)
            lstEnums.Items.Add(nItem)
        Next
    End Sub
    '列挙定数リストの追加
    Private Sub btnAddEnumItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddEnumItem.Click
        Using InputDiag As New frmInputDiag("名称の設定", "アイテムの名称を設定してください。")
            If InputDiag.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' An empty name is rejected with a warning and nothing is added; cancelling the
                ' dialog adds nothing either.
                If InputDiag.InputText = "" Then
                    MessageBox.Show("名称を入力してください。", "登録の失敗", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    'アイテムの追加
                    RunEng.Projects.StageEnumList.Add(InputDiag.InputText)
                    Dim TmpEmuObj As New RunEng.ItemManageList(Of RunEng.StageDataEnumItem)
                    ' Takes the last element as the entry just added, so it relies on Add
                    ' appending at the end, and gives that entry a new, empty value list.
                    CType(RunEng.Projects.StageEnumList.Item(RunEng.Projects.StageEnumList.Count - 1), RunEng.EnumListItem).Item = TmpEmuObj
                End If
            End If
        End Using
        ' Runs whether the dialog was accepted, rejected or cancelled.
        UpdateList()
    End Sub
    'フォームを閉じる
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        'フォームを閉じる
        Me.Close()
    End Sub
    '指定したアイテムの編集
    Private Sub EditItem()
        ' With several rows selected, only the first one is edited.
        If lstEnums.SelectedItems.Count = 0 Then
            Return
        End If
        Dim TmpEnumItem As RunEng.EnumListItem
        TmpEnumItem = CType(lstEnums.SelectedItems(0).Tag, RunEng.EnumListItem)
        ' The dialog receives the selected entry's value list, and the refresh after it closes
        ' shows any changed value count.
        Using diag As New frmSetEnumVal(TmpEnumItem.Item)
            diag.ShowDialog()
        End Using
        UpdateList()
    End Sub
    '編集ボタン
    Private Sub btnEditItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditItem.Click
        EditItem()
    End Sub
    'ダブルクリックでの編集
    Private Sub lstEnums_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEnums.DoubleClick
        EditItem()
    End Sub
    '選択されたアイテムの削除
    Private Sub btnDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteItem.Click
        If lstEnums.SelectedItems.Count = 0 Then
            Return
        End If
        Dim TmpEnumItem As RunEng.EnumListItem
        TmpEnumItem = CType(lstEnums.SelectedItems(0).Tag, RunEng.EnumListItem)
        '削除しますか？
        Dim ret As DialogResult
        ' Removing a list only takes it out of StageEnumList; data items that refer to it are not
        ' touched here, which is why the user is warned first.
        ret = MessageBox.Show("削除すると、関連付けられたデータアイテムに影響が及ぶ場合があります。" & vbNewLine & "処理を続行してもいいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ret = DialogResult.Yes Then
            RunEng.Projects.StageEnumList.Remove(TmpEnumItem)
            ' The list is refreshed only when the user answered Yes.
            UpdateList()
        End If
    End Sub
End Class
