<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnimationList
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
        Me.lstAnimation = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnAddAnimation = New System.Windows.Forms.ToolStripButton()
        Me.btnEditAnimation = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteAnimation = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopyAnimation = New System.Windows.Forms.ToolStripButton()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstAnimation
        '
        Me.lstAnimation.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstAnimation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAnimation.FullRowSelect = True
        Me.lstAnimation.HideSelection = False
        Me.lstAnimation.MultiSelect = False
        Me.lstAnimation.Name = "lstAnimation"
        Me.lstAnimation.TabIndex = 1
        Me.lstAnimation.UseCompatibleStateImageBehavior = False
        Me.lstAnimation.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "アニメーション名"
        Me.ColumnHeader1.Width = 160
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ID"
        Me.ColumnHeader2.Width = 40
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "フレーム数"
        Me.ColumnHeader3.Width = 70
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddAnimation, Me.btnEditAnimation, Me.btnDeleteAnimation, Me.ToolStripSeparator1, Me.btnCopyAnimation})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnAddAnimation
        '
        Me.btnAddAnimation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddAnimation.Image = My.Resources.Resources.NewIcon
        Me.btnAddAnimation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddAnimation.Name = "btnAddAnimation"
        Me.btnAddAnimation.Text = "アニメーションを新しく作成します。"
        '
        'btnEditAnimation
        '
        Me.btnEditAnimation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditAnimation.Image = My.Resources.Resources.Edit
        Me.btnEditAnimation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditAnimation.Name = "btnEditAnimation"
        Me.btnEditAnimation.Text = "選択されているアニメーションを編集します。"
        '
        'btnDeleteAnimation
        '
        Me.btnDeleteAnimation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteAnimation.Image = My.Resources.Resources.Gomi
        Me.btnDeleteAnimation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteAnimation.Name = "btnDeleteAnimation"
        Me.btnDeleteAnimation.Text = "選択されているアニメーションを削除します。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnCopyAnimation
        '
        Me.btnCopyAnimation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyAnimation.Image = My.Resources.Resources.cpy
        Me.btnCopyAnimation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyAnimation.Name = "btnCopyAnimation"
        Me.btnCopyAnimation.Text = "ほかのオブジェクトのアニメーションを複写して追加します。"
        '
        'AnimationList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstAnimation)
        Me.Controls.Add(Me.tolEditTools)
        Me.Name = "AnimationList"
        Me.Size = New System.Drawing.Size(300, 300)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstAnimation As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddAnimation As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditAnimation As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteAnimation As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopyAnimation As System.Windows.Forms.ToolStripButton

End Class
