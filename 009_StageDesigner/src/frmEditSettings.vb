''' <summary>
''' Settings dialog that loads values from EditInformation and My.Settings into its controls when
''' constructed, and writes them back only when OK is pressed. OK sets the result and then saves
''' before closing, while Cancel closes without writing anything. Key presses on the form reach the
''' shortcut-key list only while that list has focus.
''' </summary>
Public Class frmEditSettings

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.txtEditPictureAppPath.Text = EditInformation.PictureEditAppPath
        Me.chkAutoSave.Checked = EditInformation.AutoSave
        Me.pathObjInput.Path = EditInformation.ObjectImportFolder
        Me.pathPicture.Path = EditInformation.PictureFolder
        Me.pathProject.Path = EditInformation.ProjectFolder
        Me.pathSound.Path = EditInformation.SoundFolder
        Me.lstKeys.ReferenceKeyList = EditInformation.lEditShortcutKeys
        ' The undo count is shown as text and is parsed back with CInt when the dialog is
        ' accepted.
        Me.txtMaxUndoCount.Text = CStr(My.Settings.UndoRedoCount)
    End Sub

    Private Sub AcceptInformation()
        EditInformation.PictureEditAppPath = Me.txtEditPictureAppPath.Text
        EditInformation.AutoSave = Me.chkAutoSave.Checked
        EditInformation.ObjectImportFolder = Me.pathObjInput.Path
        EditInformation.PictureFolder = Me.pathPicture.Path
        EditInformation.ProjectFolder = Me.pathProject.Path
        EditInformation.SoundFolder = Me.pathSound.Path
        ' The key list was given EditInformation.lEditShortcutKeys in the constructor, and this
        ' call runs before EditInformation.Save.
        Me.lstKeys.AcceptEditKey()
        EditInformation.Save()
        ' If the text is not a valid integer, CInt throws and the exception is swallowed, so the
        ' previous UndoRedoCount stays. EditInformation has already been saved by then.
        Try
            My.Settings.UndoRedoCount = CInt(Me.txtMaxUndoCount.Text)
        Catch
        End Try
    End Sub

    Private Sub btnReferenceEditPictTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReferenceEditPictTool.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "実行可能ファイル(*.exe)|*.exe"
            dlg.Title = "画像編集ソフトの選択"
            If dlg.ShowDialog = DialogResult.OK Then
                Me.txtEditPictureAppPath.Text = dlg.FileName
            End If
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.AcceptInformation()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmEditSettings_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' SetKey is called only while the list has focus, so typing in other controls does not
        ' change a shortcut.
        If Me.lstKeys.Focused Then
            Me.lstKeys.SetKey(e.KeyCode)
        End If
    End Sub

    Private Sub frmEditSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.HelpBtn_EditSettings.OpenHelpFileName = RunEng.Define.HelpFile_EditSettings
    End Sub
End Class
