Imports RunEng

''' <summary>
''' プロジェクトのサウンド（SoundData）の一覧・試聴・再生ルールの設定。
''' 一覧は SoundListUI、試聴は PlaySound、再生ルールは SoundRuleList と frmEditSoundRule に任せる
''' </summary>
Public Class EditSounds
    ''' <summary>
    ''' When this is Nothing, adding a sound and editing rules do nothing.
    ''' </summary>
    Private lEditSoundData As SoundData
    ''' <summary>
    ''' -1 marks "not set"; the value is held here until Load applies it.
    ''' </summary>
    Private bufSplitDist As Integer = -1
    ''' <summary>
    ''' Becomes True in Load; from then on SplitDistance goes straight to the split container
    ''' instead of the buffer.
    ''' </summary>
    Private isLoaded As Boolean = False
    ''' <summary>選択の反映中は繰り返し再生のチェック変更をサウンドへ書き戻さない</summary>
    Private flgSetting As Boolean = False

    ''' <summary>
    ''' Raised after each add, rename, delete, rule set or clear, and rule edit.
    ''' </summary>
    Public Event SaveRequest(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Property EditSoundData As SoundData
        Get
            Return lEditSoundData
        End Get
        Set(ByVal value As SoundData)
            lEditSoundData = value
            If value Is Nothing Then Exit Property
            ' Both child lists must be given their data before ShowSelectedSound, which reads the
            ' selected sound and the rule rows.
            lstSounds.EditSoundList = value
            lstSoundRules.ReferenceSoundRules = value.PlaySoundRuleList
            ShowSelectedSound()
        End Set
    End Property

    ''' <summary>読み込み前に設定された値は Load で反映する</summary>
    Public Property SplitDistance As Integer
        Get
            ' Before Load this returns the buffered value, which may still be -1.
            If isLoaded Then Return spcMain.SplitterDistance
            Return bufSplitDist
        End Get
        Set(ByVal value As Integer)
            If isLoaded Then
                ChkSplitContainer.SetSplitDist(spcMain, value)
            Else
                bufSplitDist = value
            End If
        End Set
    End Property

    Private Sub EditSounds_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        isLoaded = True
        ' Applies a distance set before the control was loaded, so that value is not lost.
        ChkSplitContainer.SetSplitDist(spcMain, bufSplitDist)
    End Sub

    Public Sub StopSoundRequest()
        ctlPlaySound.StopSoundRequest()
    End Sub

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Only while the sound list has focus; there is no copy shortcut here.
        If Not lstSounds.Focused Then Exit Sub
        Select Case key
            Case EditInformation.Key_Del.KeyInfo
                DeleteSound()
            Case EditInformation.KeyC_New.KeyInfo
                If flgCtrl Then AddSound()
            Case EditInformation.KeyC_Edit.KeyInfo
                If flgCtrl Then RenameSound()
        End Select
    End Sub

    ''' <summary>選択中のサウンドを試聴欄・繰り返し・再生ルールに表示する</summary>
    Private Sub ShowSelectedSound()
        Dim item As SoundDataItem = lstSounds.SelectedItem
        ' Playback is stopped before the preview switches to another item, so the old sound does
        ' not keep playing.
        StopSoundRequest()
        ctlPlaySound.ReferenceSoundItem = item
        ' Setting Checked fires CheckedChanged; the flag keeps that handler from writing the shown
        ' value back into the sound. With no item, the box is disabled and unchecked.
        flgSetting = True
        chkLoopPlay.Enabled = item IsNot Nothing
        chkLoopPlay.Checked = item IsNot Nothing AndAlso item.LoopPlay
        flgSetting = False
        For Each lvi As ListViewItem In lstSoundRules.Items
            ' Each row whose rule ID equals the sound's RuleId is shown in gold; with no item
            ' selected, every row is white.
            Dim isRule As Boolean = item IsNot Nothing AndAlso CType(lvi.Tag, PlaySoundRuleItem).ID = item.RuleId
            lvi.BackColor = If(isRule, Color.Gold, Color.White)
        Next
    End Sub

    ''' <summary>
    ''' ファイルをサウンドフォルダへ複写して加える。同名のファイルがあれば「名前(1).wav」のように番号を付ける
    ''' </summary>
    Private Sub AddSound()
        If lEditSoundData Is Nothing Then Exit Sub
        Using dlg As New OpenFileDialog
            dlg.Filter = "サウンドファイル(*.wav;*.ogg)|*.wav;*.ogg"
            dlg.Title = "サウンドの選択"
            If IO.Directory.Exists(EditInformation.SoundFolder) Then dlg.InitialDirectory = EditInformation.SoundFolder
            If dlg.ShowDialog <> DialogResult.OK OrElse Not IO.File.Exists(dlg.FileName) Then Exit Sub
            Dim fName As String = IO.Path.GetFileName(dlg.FileName)
            Dim baseName As String = IO.Path.GetFileNameWithoutExtension(fName)
            Dim ext As String = IO.Path.GetExtension(fName)
            Dim cnt As Integer = 0
            ' Numbers are added until the name is free: if bgm.wav exists, the file becomes
            ' bgm(1).wav, and if that also exists, bgm(2).wav. baseName is never changed, so
            ' numbers never pile up as bgm(1)(2).
            Do While IO.File.Exists(IO.Path.Combine(lEditSoundData.RootSoundDir, fName))
                cnt += 1
                fName = baseName & "(" & cnt & ")" & ext
            Loop
            ' The folder is created only now; when it is missing, the loop above simply finds no
            ' file.
            If Not IO.Directory.Exists(lEditSoundData.RootSoundDir) Then IO.Directory.CreateDirectory(lEditSoundData.RootSoundDir)
            IO.File.Copy(dlg.FileName, IO.Path.Combine(lEditSoundData.RootSoundDir, fName))

            Dim item As SoundDataItem
            ' The extension is compared in lower case, so .OGG also gives an Ogg item; any other
            ' extension gives a Wave item.
            If ext.ToLower = ".ogg" Then
                item = New SoundDataItem_Ogg(lEditSoundData.RootSoundDir, lEditSoundData)
            Else
                item = New SoundDataItem_Wave(lEditSoundData.RootSoundDir, lEditSoundData)
            End If
            ' The display name is the original base name, while FileName may carry the number:
            ' bgm(1).wav is named "bgm".
            item.Name = baseName
            item.FileName = fName
            item.InitialVolume = 100   ' 音量は百分率（PlaySound のスクロールバーの左端）
            ' The ID is taken from SetID before the item is added to the list.
            item.ID = lEditSoundData.SetID()
            lEditSoundData.Add(item)
            lstSounds.UpdateList()
            RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("サウンド「" & baseName & "」を追加しました。", True))
            RaiseEvent SaveRequest(Me, New EventArgs)
        End Using
    End Sub

    Private Sub RenameSound()
        Dim item As SoundDataItem = lstSounds.SelectedItem
        If item Is Nothing Then Exit Sub
        Using diag As New frmInputDiag("名称の変更", "サウンドの名称を入力してください。")
            diag.txtInput.Text = item.Name
            ' Cancel or an empty name leaves the sound unchanged.
            If diag.ShowDialog = DialogResult.OK AndAlso diag.InputText <> "" Then
                item.Name = diag.InputText
                lstSounds.UpdateList()
                RaiseEvent SaveRequest(Me, New EventArgs)
            End If
        End Using
    End Sub

    ''' <summary>一覧から外すだけで、サウンドフォルダのファイルは残す</summary>
    Private Sub DeleteSound()
        Dim item As SoundDataItem = lstSounds.SelectedItem
        If item Is Nothing Then Exit Sub
        If MessageBox.Show("サウンド「" & item.Name & "」を削除しますか？", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' Playback is stopped before the item leaves the list.
        StopSoundRequest()
        lEditSoundData.Remove(item)
        lstSounds.UpdateList()
        ' After the list update, the preview and the rule highlight follow whatever is selected
        ' now.
        ShowSelectedSound()
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("サウンドを削除しました。", True))
        RaiseEvent SaveRequest(Me, New EventArgs)
    End Sub

    Private Sub SetRule(ByVal ruleID As Integer)
        Dim item As SoundDataItem = lstSounds.SelectedItem
        If item Is Nothing Then Exit Sub
        item.RuleId = ruleID
        ' Redraws the gold highlight; this also stops any playing preview.
        ShowSelectedSound()
        RaiseEvent SaveRequest(Me, New EventArgs)
    End Sub

    Private Sub btnAddSound_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSound.Click
        AddSound()
    End Sub

    Private Sub btnRenameSound_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRenameSound.Click
        RenameSound()
    End Sub

    Private Sub btnDeleteSound_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteSound.Click
        DeleteSound()
    End Sub

    ''' <summary>
    ''' Both the button and a double-click on the rule list assign the selected rule.
    ''' </summary>
    Private Sub btnSetRule_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetRule.Click, lstSoundRules.DoubleClick
        If lstSoundRules.SelectedSoundRuleItem Is Nothing Then Exit Sub
        SetRule(lstSoundRules.SelectedSoundRuleItem.ID)
    End Sub

    ''' <summary>RuleId -1 はルールなし</summary>
    Private Sub btnClearRule_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearRule.Click
        SetRule(-1)
    End Sub

    Private Sub btnEditRules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditRules.Click
        If lEditSoundData Is Nothing Then Exit Sub
        Using diag As New frmEditSoundRule(lEditSoundData)
            diag.ShowDialog()
        End Using
        ' Rules may have been added or removed in the dialog, so the rule list is reloaded before
        ' the highlight is redone.
        lstSoundRules.UpdateList()
        ShowSelectedSound()
        RaiseEvent SaveRequest(Me, New EventArgs)
    End Sub

    Private Sub lstSounds_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles lstSounds.AfterSelect
        ShowSelectedSound()
    End Sub

    Private Sub chkLoopPlay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLoopPlay.CheckedChanged
        ' Ignores changes made during ShowSelectedSound and changes made while no sound is
        ' selected.
        If flgSetting OrElse lstSounds.SelectedItem Is Nothing Then Exit Sub
        lstSounds.SelectedItem.LoopPlay = chkLoopPlay.Checked
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddSound.MouseMove, btnRenameSound.MouseMove, btnDeleteSound.MouseMove, btnSetRule.MouseMove, btnClearRule.MouseMove, btnEditRules.MouseMove
        Dim item As ToolStripItem = CType(sender, ToolStripItem)
        ' ToolTipText is preferred; Text is used only when the tooltip is empty.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(If(item.ToolTipText <> "", item.ToolTipText, item.Text)))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSound.MouseLeave, btnRenameSound.MouseLeave, btnDeleteSound.MouseLeave, btnSetRule.MouseLeave, btnClearRule.MouseLeave, btnEditRules.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
