<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditHitLine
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
        Me.lstHitLines = New StageDesigner.HitLineListUI()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewLine = New System.Windows.Forms.ToolStripButton()
        Me.btnCancelLine = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditLine = New System.Windows.Forms.ToolStripButton()
        Me.btnChangeDirection = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteLine = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFindLine = New System.Windows.Forms.ToolStripButton()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstHitLines
        '
        Me.lstHitLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstHitLines.FullRowSelect = True
        Me.lstHitLines.HideSelection = False
        Me.lstHitLines.MultiSelect = False
        Me.lstHitLines.Name = "lstHitLines"
        Me.lstHitLines.TabIndex = 1
        Me.lstHitLines.UseCompatibleStateImageBehavior = False
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewLine, Me.btnCancelLine, Me.ToolStripSeparator1, Me.btnEditLine, Me.btnChangeDirection, Me.btnDeleteLine, Me.ToolStripSeparator2, Me.btnFindLine})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnNewLine
        '
        Me.btnNewLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewLine.Image = My.Resources.Resources.pencil
        Me.btnNewLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewLine.Name = "btnNewLine"
        Me.btnNewLine.Text = "マップ上に斜面線分を新しく引きます。"
        '
        'btnCancelLine
        '
        Me.btnCancelLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCancelLine.Image = My.Resources.Resources.StopIcon
        Me.btnCancelLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelLine.Name = "btnCancelLine"
        Me.btnCancelLine.Text = "引きかけの斜面線分を取り消します。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnEditLine
        '
        Me.btnEditLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditLine.Image = My.Resources.Resources.Edit
        Me.btnEditLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditLine.Name = "btnEditLine"
        Me.btnEditLine.Text = "選択されている斜面線分の名称と摩擦係数を設定します。"
        '
        'btnChangeDirection
        '
        Me.btnChangeDirection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnChangeDirection.Image = My.Resources.Resources.Up2
        Me.btnChangeDirection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnChangeDirection.Name = "btnChangeDirection"
        Me.btnChangeDirection.Text = "選択されている斜面線分の補正方向（上・下）を切り替えます。"
        '
        'btnDeleteLine
        '
        Me.btnDeleteLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteLine.Image = My.Resources.Resources.Gomi
        Me.btnDeleteLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteLine.Name = "btnDeleteLine"
        Me.btnDeleteLine.Text = "選択されている斜面線分を削除します。"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'btnFindLine
        '
        Me.btnFindLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindLine.Image = My.Resources.Resources.Megane
        Me.btnFindLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindLine.Name = "btnFindLine"
        Me.btnFindLine.Text = "選択されている斜面線分をマップ上で表示します。"
        '
        'EditHitLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstHitLines)
        Me.Controls.Add(Me.tolEditTools)
        Me.Name = "EditHitLine"
        Me.Size = New System.Drawing.Size(360, 300)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstHitLines As StageDesigner.HitLineListUI
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancelLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEditLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnChangeDirection As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFindLine As System.Windows.Forms.ToolStripButton

End Class
