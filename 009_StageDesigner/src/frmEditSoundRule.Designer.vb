<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditSoundRule
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditSoundRule))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnNewSoundRule = New System.Windows.Forms.ToolStripButton
        Me.btnEditSoundRule = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnDeleteSoundRule = New System.Windows.Forms.ToolStripButton
        Me.btnClose = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.grpSoundRuleItem = New System.Windows.Forms.GroupBox
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnNewSoundRuleItem = New System.Windows.Forms.ToolStripButton
        Me.btnEditSoundRuleItem = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnDeleteSoundRuleItem = New System.Windows.Forms.ToolStripButton
        Me.lstSoundRuleItem = New StageDesigner.SoundRuleItemList
        Me.lstSoundRule = New StageDesigner.SoundRuleList
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpSoundRuleItem.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewSoundRule, Me.btnEditSoundRule, Me.ToolStripSeparator1, Me.btnDeleteSoundRule})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 15)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(210, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnNewSoundRule
        '
        Me.btnNewSoundRule.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewSoundRule.Image = CType(resources.GetObject("btnNewSoundRule.Image"), System.Drawing.Image)
        Me.btnNewSoundRule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewSoundRule.Name = "btnNewSoundRule"
        Me.btnNewSoundRule.Size = New System.Drawing.Size(23, 22)
        Me.btnNewSoundRule.Text = "サウンドルールの新規作成"
        '
        'btnEditSoundRule
        '
        Me.btnEditSoundRule.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditSoundRule.Image = My.Resources.Resources.Edit
        Me.btnEditSoundRule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditSoundRule.Name = "btnEditSoundRule"
        Me.btnEditSoundRule.Size = New System.Drawing.Size(23, 22)
        Me.btnEditSoundRule.Text = "サウンドルールの編集"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnDeleteSoundRule
        '
        Me.btnDeleteSoundRule.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteSoundRule.Image = My.Resources.Resources.Gomi
        Me.btnDeleteSoundRule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteSoundRule.Name = "btnDeleteSoundRule"
        Me.btnDeleteSoundRule.Size = New System.Drawing.Size(23, 22)
        Me.btnDeleteSoundRule.Text = "サウンドルールの削除"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(472, 291)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(83, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lstSoundRule)
        Me.GroupBox1.Controls.Add(Me.ToolStrip1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 272)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "サウンドルール"
        '
        'grpSoundRuleItem
        '
        Me.grpSoundRuleItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSoundRuleItem.Controls.Add(Me.ToolStrip2)
        Me.grpSoundRuleItem.Controls.Add(Me.lstSoundRuleItem)
        Me.grpSoundRuleItem.Enabled = False
        Me.grpSoundRuleItem.Location = New System.Drawing.Point(232, 8)
        Me.grpSoundRuleItem.Name = "grpSoundRuleItem"
        Me.grpSoundRuleItem.Size = New System.Drawing.Size(328, 272)
        Me.grpSoundRuleItem.TabIndex = 4
        Me.grpSoundRuleItem.TabStop = False
        Me.grpSoundRuleItem.Text = "サウンドルールの中身"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewSoundRuleItem, Me.btnEditSoundRuleItem, Me.ToolStripSeparator2, Me.btnDeleteSoundRuleItem})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 15)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(322, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnNewSoundRuleItem
        '
        Me.btnNewSoundRuleItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewSoundRuleItem.Image = CType(resources.GetObject("btnNewSoundRuleItem.Image"), System.Drawing.Image)
        Me.btnNewSoundRuleItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewSoundRuleItem.Name = "btnNewSoundRuleItem"
        Me.btnNewSoundRuleItem.Size = New System.Drawing.Size(23, 22)
        Me.btnNewSoundRuleItem.Text = "サウンドルールの新規作成"
        '
        'btnEditSoundRuleItem
        '
        Me.btnEditSoundRuleItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditSoundRuleItem.Image = My.Resources.Resources.Edit
        Me.btnEditSoundRuleItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditSoundRuleItem.Name = "btnEditSoundRuleItem"
        Me.btnEditSoundRuleItem.Size = New System.Drawing.Size(23, 22)
        Me.btnEditSoundRuleItem.Text = "サウンドルールの編集"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnDeleteSoundRuleItem
        '
        Me.btnDeleteSoundRuleItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteSoundRuleItem.Image = My.Resources.Resources.Gomi
        Me.btnDeleteSoundRuleItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteSoundRuleItem.Name = "btnDeleteSoundRuleItem"
        Me.btnDeleteSoundRuleItem.Size = New System.Drawing.Size(23, 22)
        Me.btnDeleteSoundRuleItem.Text = "サウンドルールの削除"
        '
        'lstSoundRuleItem
        '
        Me.lstSoundRuleItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSoundRuleItem.Location = New System.Drawing.Point(16, 48)
        Me.lstSoundRuleItem.Name = "lstSoundRuleItem"
        Me.lstSoundRuleItem.ReferenceSoundData = Nothing
        Me.lstSoundRuleItem.ReferenceSoundRuleItem = Nothing
        Me.lstSoundRuleItem.Size = New System.Drawing.Size(296, 208)
        Me.lstSoundRuleItem.TabIndex = 0
        Me.lstSoundRuleItem.UseCompatibleStateImageBehavior = False
        Me.lstSoundRuleItem.View = System.Windows.Forms.View.Details
        '
        'lstSoundRule
        '
        Me.lstSoundRule.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSoundRule.Location = New System.Drawing.Point(16, 48)
        Me.lstSoundRule.Name = "lstSoundRule"
        Me.lstSoundRule.ReferenceSoundRules = Nothing
        Me.lstSoundRule.Size = New System.Drawing.Size(184, 208)
        Me.lstSoundRule.TabIndex = 0
        Me.lstSoundRule.UseCompatibleStateImageBehavior = False
        Me.lstSoundRule.View = System.Windows.Forms.View.List
        '
        'frmEditSoundRule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 334)
        Me.Controls.Add(Me.grpSoundRuleItem)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditSoundRule"
        Me.ShowInTaskbar = False
        Me.Text = "サウンドルールの設定"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpSoundRuleItem.ResumeLayout(False)
        Me.grpSoundRuleItem.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstSoundRule As StageDesigner.SoundRuleList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewSoundRule As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditSoundRule As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDeleteSoundRule As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpSoundRuleItem As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewSoundRuleItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditSoundRuleItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDeleteSoundRuleItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstSoundRuleItem As StageDesigner.SoundRuleItemList
End Class
