<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectMotionList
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
        Me.lstMotion = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewMotion = New System.Windows.Forms.ToolStripButton()
        Me.btnRenameMotion = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteMotion = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditRoute = New System.Windows.Forms.ToolStripButton()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstMotion
        '
        Me.lstMotion.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstMotion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMotion.FullRowSelect = True
        Me.lstMotion.HideSelection = False
        Me.lstMotion.MultiSelect = False
        Me.lstMotion.Name = "lstMotion"
        Me.lstMotion.TabIndex = 1
        Me.lstMotion.UseCompatibleStateImageBehavior = False
        Me.lstMotion.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "モーション名"
        Me.ColumnHeader1.Width = 140
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ID"
        Me.ColumnHeader2.Width = 40
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "経路数"
        Me.ColumnHeader3.Width = 60
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewMotion, Me.btnRenameMotion, Me.btnDeleteMotion, Me.ToolStripSeparator1, Me.btnEditRoute})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnNewMotion
        '
        Me.btnNewMotion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewMotion.Image = My.Resources.Resources.NewIcon
        Me.btnNewMotion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewMotion.Name = "btnNewMotion"
        Me.btnNewMotion.Text = "モーションを新しく作成します。"
        '
        'btnRenameMotion
        '
        Me.btnRenameMotion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRenameMotion.Image = My.Resources.Resources.pencil
        Me.btnRenameMotion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRenameMotion.Name = "btnRenameMotion"
        Me.btnRenameMotion.Text = "選択されているモーションの名称を変更します。"
        '
        'btnDeleteMotion
        '
        Me.btnDeleteMotion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteMotion.Image = My.Resources.Resources.Gomi
        Me.btnDeleteMotion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteMotion.Name = "btnDeleteMotion"
        Me.btnDeleteMotion.Text = "選択されているモーションを削除します。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnEditRoute
        '
        Me.btnEditRoute.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditRoute.Image = My.Resources.Resources.Walk1.ToBitmap()
        Me.btnEditRoute.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditRoute.Name = "btnEditRoute"
        Me.btnEditRoute.Text = "選択されているモーションの移動経路を編集します。"
        '
        'ObjectMotionList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstMotion)
        Me.Controls.Add(Me.tolEditTools)
        Me.Name = "ObjectMotionList"
        Me.Size = New System.Drawing.Size(263, 322)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstMotion As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewMotion As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRenameMotion As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteMotion As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEditRoute As System.Windows.Forms.ToolStripButton

End Class
