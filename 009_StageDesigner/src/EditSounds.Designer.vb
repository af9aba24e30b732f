<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditSounds
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.lstSounds = New StageDesigner.SoundListUI()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnAddSound = New System.Windows.Forms.ToolStripButton()
        Me.btnRenameSound = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteSound = New System.Windows.Forms.ToolStripButton()
        Me.lstSoundRules = New StageDesigner.SoundRuleList()
        Me.tolRuleTools = New System.Windows.Forms.ToolStrip()
        Me.btnSetRule = New System.Windows.Forms.ToolStripButton()
        Me.btnClearRule = New System.Windows.Forms.ToolStripButton()
        Me.btnEditRules = New System.Windows.Forms.ToolStripButton()
        Me.chkLoopPlay = New System.Windows.Forms.CheckBox()
        Me.ctlPlaySound = New StageDesigner.PlaySound()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.tolEditTools.SuspendLayout()
        Me.tolRuleTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.lstSounds)
        Me.spcMain.Panel1.Controls.Add(Me.tolEditTools)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.lstSoundRules)
        Me.spcMain.Panel2.Controls.Add(Me.tolRuleTools)
        Me.spcMain.Panel2.Controls.Add(Me.chkLoopPlay)
        Me.spcMain.Panel2.Controls.Add(Me.ctlPlaySound)
        Me.spcMain.Size = New System.Drawing.Size(560, 360)
        Me.spcMain.SplitterDistance = 250
        Me.spcMain.TabIndex = 0
        '
        'lstSounds
        '
        Me.lstSounds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSounds.HideSelection = False
        Me.lstSounds.Name = "lstSounds"
        Me.lstSounds.TabIndex = 1
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddSound, Me.btnRenameSound, Me.btnDeleteSound})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnAddSound
        '
        Me.btnAddSound.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddSound.Image = My.Resources.Resources.CD.ToBitmap()
        Me.btnAddSound.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddSound.Name = "btnAddSound"
        Me.btnAddSound.Text = "サウンドファイル（wav・ogg）をプロジェクトに追加します。"
        '
        'btnRenameSound
        '
        Me.btnRenameSound.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRenameSound.Image = My.Resources.Resources.pencil
        Me.btnRenameSound.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRenameSound.Name = "btnRenameSound"
        Me.btnRenameSound.Text = "選択されているサウンドの名称を変更します。"
        '
        'btnDeleteSound
        '
        Me.btnDeleteSound.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteSound.Image = My.Resources.Resources.Gomi
        Me.btnDeleteSound.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteSound.Name = "btnDeleteSound"
        Me.btnDeleteSound.Text = "選択されているサウンドをプロジェクトから削除します。"
        '
        'lstSoundRules
        '
        Me.lstSoundRules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSoundRules.FullRowSelect = True
        Me.lstSoundRules.HideSelection = False
        Me.lstSoundRules.MultiSelect = False
        Me.lstSoundRules.Name = "lstSoundRules"
        Me.lstSoundRules.TabIndex = 3
        Me.lstSoundRules.UseCompatibleStateImageBehavior = False
        '
        'tolRuleTools
        '
        Me.tolRuleTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSetRule, Me.btnClearRule, Me.btnEditRules})
        Me.tolRuleTools.Name = "tolRuleTools"
        Me.tolRuleTools.TabIndex = 2
        '
        'btnSetRule
        '
        Me.btnSetRule.Image = My.Resources.Resources.Ref2.ToBitmap()
        Me.btnSetRule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetRule.Name = "btnSetRule"
        Me.btnSetRule.Text = "ルールを適用"
        Me.btnSetRule.ToolTipText = "選択されている再生ルールをサウンドに適用します。"
        '
        'btnClearRule
        '
        Me.btnClearRule.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClearRule.Image = My.Resources.Resources.Delete
        Me.btnClearRule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearRule.Name = "btnClearRule"
        Me.btnClearRule.Text = "サウンドの再生ルールを解除します。"
        '
        'btnEditRules
        '
        Me.btnEditRules.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditRules.Image = My.Resources.Resources.Edit
        Me.btnEditRules.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditRules.Name = "btnEditRules"
        Me.btnEditRules.Text = "再生ルールを作成・編集します。"
        '
        'chkLoopPlay
        '
        Me.chkLoopPlay.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkLoopPlay.Name = "chkLoopPlay"
        Me.chkLoopPlay.Size = New System.Drawing.Size(300, 20)
        Me.chkLoopPlay.TabIndex = 1
        Me.chkLoopPlay.Text = "繰り返し再生する"
        '
        'ctlPlaySound
        '
        Me.ctlPlaySound.Dock = System.Windows.Forms.DockStyle.Top
        Me.ctlPlaySound.Name = "ctlPlaySound"
        Me.ctlPlaySound.Size = New System.Drawing.Size(300, 87)
        Me.ctlPlaySound.TabIndex = 0
        '
        'EditSounds
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcMain)
        Me.Name = "EditSounds"
        Me.Size = New System.Drawing.Size(560, 360)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel1.PerformLayout()
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.Panel2.PerformLayout()
        Me.spcMain.ResumeLayout(False)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.tolRuleTools.ResumeLayout(False)
        Me.tolRuleTools.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents lstSounds As StageDesigner.SoundListUI
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddSound As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRenameSound As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteSound As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstSoundRules As StageDesigner.SoundRuleList
    Friend WithEvents tolRuleTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSetRule As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearRule As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditRules As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkLoopPlay As System.Windows.Forms.CheckBox
    Friend WithEvents ctlPlaySound As StageDesigner.PlaySound

End Class
