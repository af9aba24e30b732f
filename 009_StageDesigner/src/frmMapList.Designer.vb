<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapList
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapList))
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnAddMap = New System.Windows.Forms.ToolStripButton
        Me.btnDeleteMap = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnUpdateMapList = New System.Windows.Forms.ToolStripButton
        Me.lstMap = New StageDesigner.MapListUI
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddMap, Me.btnDeleteMap, Me.ToolStripSeparator3, Me.btnUpdateMapList})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(210, 25)
        Me.ToolStrip2.TabIndex = 5
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnAddMap
        '
        Me.btnAddMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddMap.Image = CType(resources.GetObject("btnAddMap.Image"), System.Drawing.Image)
        Me.btnAddMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddMap.Name = "btnAddMap"
        Me.btnAddMap.Size = New System.Drawing.Size(23, 22)
        Me.btnAddMap.Text = "マップの追加"
        '
        'btnDeleteMap
        '
        Me.btnDeleteMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteMap.Image = My.Resources.Resources.Gomi
        Me.btnDeleteMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteMap.Name = "btnDeleteMap"
        Me.btnDeleteMap.Size = New System.Drawing.Size(23, 22)
        Me.btnDeleteMap.Text = "マップの削除"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnUpdateMapList
        '
        Me.btnUpdateMapList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdateMapList.Image = My.Resources.Resources.Reload
        Me.btnUpdateMapList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdateMapList.Name = "btnUpdateMapList"
        Me.btnUpdateMapList.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdateMapList.Text = "更新"
        '
        'lstMap
        '
        Me.lstMap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lstMap.EditProject = Nothing
        Me.lstMap.ImageIndex = 0
        Me.lstMap.Location = New System.Drawing.Point(0, 24)
        Me.lstMap.Name = "lstMap"
        Me.lstMap.SelectedImageIndex = 2
        Me.lstMap.Size = New System.Drawing.Size(210, 240)
        Me.lstMap.TabIndex = 4
        '
        'frmMapList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(210, 264)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.lstMap)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMapList"
        Me.ShowInTaskbar = False
        Me.Text = "マップツリー"
        Me.TopMost = True
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUpdateMapList As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstMap As MapListUI
End Class
