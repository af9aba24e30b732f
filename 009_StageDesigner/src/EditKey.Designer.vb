<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditKey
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
        Me.lstKeys = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewKey = New System.Windows.Forms.ToolStripButton()
        Me.btnEditKey = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteKey = New System.Windows.Forms.ToolStripButton()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstKeys
        '
        Me.lstKeys.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lstKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstKeys.FullRowSelect = True
        Me.lstKeys.HideSelection = False
        Me.lstKeys.MultiSelect = False
        Me.lstKeys.Name = "lstKeys"
        Me.lstKeys.TabIndex = 1
        Me.lstKeys.UseCompatibleStateImageBehavior = False
        Me.lstKeys.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "名称"
        Me.ColumnHeader1.Width = 120
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "キー"
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ID"
        Me.ColumnHeader3.Width = 40
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "説明"
        Me.ColumnHeader4.Width = 200
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewKey, Me.btnEditKey, Me.btnDeleteKey})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnNewKey
        '
        Me.btnNewKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewKey.Image = My.Resources.Resources.NewIcon
        Me.btnNewKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewKey.Name = "btnNewKey"
        Me.btnNewKey.Text = "キーを新しく登録します。"
        '
        'btnEditKey
        '
        Me.btnEditKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditKey.Image = My.Resources.Resources.Edit
        Me.btnEditKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditKey.Name = "btnEditKey"
        Me.btnEditKey.Text = "選択されているキーの設定を変更します。"
        '
        'btnDeleteKey
        '
        Me.btnDeleteKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteKey.Image = My.Resources.Resources.Gomi
        Me.btnDeleteKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteKey.Name = "btnDeleteKey"
        Me.btnDeleteKey.Text = "選択されているキーを削除します。"
        '
        'EditKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstKeys)
        Me.Controls.Add(Me.tolEditTools)
        Me.Name = "EditKey"
        Me.Size = New System.Drawing.Size(360, 300)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstKeys As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewKey As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditKey As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteKey As System.Windows.Forms.ToolStripButton

End Class
