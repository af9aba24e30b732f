<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditCommonChip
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
        Me.lstChips = New StageDesigner.MapChipsListUI()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewChip = New System.Windows.Forms.ToolStripButton()
        Me.btnRenameChip = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteChip = New System.Windows.Forms.ToolStripButton()
        Me.viewChip = New StageDesigner.ChipView()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.lstChips)
        Me.spcMain.Panel1.Controls.Add(Me.tolEditTools)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.viewChip)
        Me.spcMain.Size = New System.Drawing.Size(600, 400)
        Me.spcMain.SplitterDistance = 180
        Me.spcMain.TabIndex = 0
        '
        'lstChips
        '
        Me.lstChips.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstChips.HideSelection = False
        Me.lstChips.MultiSelect = False
        Me.lstChips.Name = "lstChips"
        Me.lstChips.TabIndex = 1
        Me.lstChips.UseCompatibleStateImageBehavior = False
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewChip, Me.btnRenameChip, Me.btnDeleteChip})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnNewChip
        '
        Me.btnNewChip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewChip.Image = My.Resources.Resources.NewIcon
        Me.btnNewChip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewChip.Name = "btnNewChip"
        Me.btnNewChip.Text = "画像からマップチップを新しく作成します。"
        '
        'btnRenameChip
        '
        Me.btnRenameChip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRenameChip.Image = My.Resources.Resources.pencil
        Me.btnRenameChip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRenameChip.Name = "btnRenameChip"
        Me.btnRenameChip.Text = "選択されているマップチップの名称を変更します。"
        '
        'btnDeleteChip
        '
        Me.btnDeleteChip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteChip.Image = My.Resources.Resources.Gomi
        Me.btnDeleteChip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteChip.Name = "btnDeleteChip"
        Me.btnDeleteChip.Text = "選択されているマップチップを削除します。"
        '
        'viewChip
        '
        Me.viewChip.BackColor = System.Drawing.Color.Gray
        Me.viewChip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.viewChip.Name = "viewChip"
        Me.viewChip.TabIndex = 0
        '
        'EditCommonChip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcMain)
        Me.Name = "EditCommonChip"
        Me.Size = New System.Drawing.Size(600, 400)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel1.PerformLayout()
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.ResumeLayout(False)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents lstChips As StageDesigner.MapChipsListUI
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewChip As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRenameChip As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteChip As System.Windows.Forms.ToolStripButton
    Friend WithEvents viewChip As StageDesigner.ChipView

End Class
