' Dialog that edits a map's canvas width and height, its group and its camera lock. The
' constructor builds the controls, keeps the map and project, then fills the controls from them.
' OK copies the control values back into the map and closes only if every step succeeds. Cancel
' closes without writing anything back.
Imports RunEng

Public Class frmMapProperty
    Private lEditMap As RunEng.Maps
    Private lEditProject As RunEng.Projects

    '編集対象マップ情報の読み込み、書き込み
    Public Property EditMap() As RunEng.Maps
        Get
            Return Me.lEditMap
        End Get
        Set(ByVal value As RunEng.Maps)
            Me.lEditMap = value
        End Set
    End Property

    'New以上優先処理
    Public Sub New(ByVal setMap As RunEng.Maps, ByVal setProject As RunEng.Projects)
        ' Must run first, because SetupForm writes into the controls this creates.
        Me.InitializeComponent()
        lEditMap = setMap
        lEditProject = setProject
        '各項目の初期登録
        Call SetupForm()
        Me.HelpBtn_SetMap.OpenHelpFileName = RunEng.Define.HelpFile_EditMapInfo
    End Sub

    '各項目の初期登録
    Private Sub SetupForm()
        Me.txtEditMapWidth.Text = Me.lEditMap.EditCampusWidth
        Me.txtEditMapHeight.Text = Me.lEditMap.EditCampusHeight
        MapGroupUI.EditMapGroup = lEditProject.MapGroups
        Me.chkLockCamera.Checked = lEditMap.LockCameraEnable

        ' The group is looked up in the shared MapEditInterface.EditProjects list by the map's
        ' GroupId, not in the project passed to the constructor.
        Me.MapGroupUI.SelectedGroupItem = MapEditInterface.EditProjects.MapGroups.SearchIDItem(Me.lEditMap.GroupId)
    End Sub

    'データをコントロールから反映
    Private Sub AcceptEditInfo()
        Try
            ' Any exception here skips the remaining assignments, shows the error
            ' message and keeps the dialog open.
            Dim selGroupId = Me.MapGroupUI.SelectedGroupItem.ID
            ' The size is applied before the group check, so it changes even when the selected
            ' group is rejected.
            lEditMap.ChangeMapSize(txtEditMapWidth.Text, Me.txtEditMapHeight.Text)
            ' Group IDs below 1 leave the map's current group unchanged; for example, a selected
            ' ID of 0 keeps the old GroupId.
            If selGroupId >= 1 Then
                lEditMap.GroupId = selGroupId
            End If

            '操作系
            Me.EditMap.LockCameraEnable = Me.chkLockCamera.Checked
            ' Set last, so OK is recorded only after every assignment above has run; btnOK_Click
            ' reads it to decide whether to close.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MessageBox.Show("設定項目に不備がありました。設定をしなおしてください。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'OKを押した場合、情報を編集マップに反映
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'データの反映
        AcceptEditInfo()
        ' After an error DialogResult is not OK, so the dialog stays open for correction.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Me.Close()
        End If
    End Sub

    'キャンセルの場合、閉じる（変更しない)
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub HelpBtn_SetMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpBtn_SetMap.Click

    End Sub
End Class
