<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectChipUI
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectChipUI))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treChips = New StageDesigner.ChipTree()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.ChipSelect = New StageDesigner.ChipView()
        Me.chkEmptyChip = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.treChips)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkEmptyChip)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ChipSelect)
        Me.SplitContainer1.Size = New System.Drawing.Size(240, 450)
        Me.SplitContainer1.SplitterDistance = 162
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'treChips
        '
        Me.treChips.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treChips.EditChipList = Nothing
        Me.treChips.Location = New System.Drawing.Point(0, 25)
        Me.treChips.Name = "treChips"
        Me.treChips.Size = New System.Drawing.Size(240, 137)
        Me.treChips.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnUpdate})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(240, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnUpdate
        '
        Me.btnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdate.Image = Global.StageDesigner.My.Resources.Resources.Reload
        Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdate.Text = "リストを更新する"
        '
        'ChipSelect
        '
        Me.ChipSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChipSelect.DrawChip = Nothing
        Me.ChipSelect.EditEnable = False
        Me.ChipSelect.EditHeight = 0
        Me.ChipSelect.EditWidth = 0
        Me.ChipSelect.Location = New System.Drawing.Point(0, 0)
        Me.ChipSelect.MarkerShow = False
        Me.ChipSelect.Name = "ChipSelect"
        Me.ChipSelect.Not_rect = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.ChipSelect.OK_Rect = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.ChipSelect.Size = New System.Drawing.Size(240, 256)
        Me.ChipSelect.TabIndex = 0
        '
        'chkEmptyChip
        '
        Me.chkEmptyChip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEmptyChip.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEmptyChip.Image = CType(resources.GetObject("chkEmptyChip.Image"), System.Drawing.Image)
        Me.chkEmptyChip.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkEmptyChip.Location = New System.Drawing.Point(0, 256)
        Me.chkEmptyChip.Name = "chkEmptyChip"
        Me.chkEmptyChip.Size = New System.Drawing.Size(240, 24)
        Me.chkEmptyChip.TabIndex = 1
        Me.chkEmptyChip.Text = "空のチップを配置する"
        Me.chkEmptyChip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkEmptyChip.UseVisualStyleBackColor = True
        '
        'SelectChipUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "SelectChipUI"
        Me.Size = New System.Drawing.Size(240, 450)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ChipSelect As ChipView
    Friend WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents treChips As ChipTree
    Friend WithEvents chkEmptyChip As System.Windows.Forms.CheckBox

End Class
