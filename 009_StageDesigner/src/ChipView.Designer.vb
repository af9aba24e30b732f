<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChipView
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        DisposeDrawObj()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChipView))
        Me.tolChip = New System.Windows.Forms.ToolStrip()
        Me.cmbChipZoom = New System.Windows.Forms.ToolStripComboBox()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.chkDraw = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.chkTrafficSet = New System.Windows.Forms.ToolStripButton()
        Me.btnMove = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ScrY = New System.Windows.Forms.VScrollBar()
        Me.ScrX = New System.Windows.Forms.HScrollBar()
        Me.DrawRect = New PictureBoxEx()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.tolChip.SuspendLayout()
        CType(Me.DrawRect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tolChip
        '
        Me.tolChip.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tolChip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbChipZoom, Me.btnUpdate, Me.chkDraw, Me.ToolStripSeparator1, Me.chkTrafficSet, Me.btnMove, Me.ToolStripSeparator2})
        Me.tolChip.Location = New System.Drawing.Point(0, 0)
        Me.tolChip.Name = "tolChip"
        Me.tolChip.Size = New System.Drawing.Size(241, 26)
        Me.tolChip.TabIndex = 1
        '
        'cmbChipZoom
        '
        Me.cmbChipZoom.IntegralHeight = False
        Me.cmbChipZoom.Items.AddRange(New Object() {"0.125", "0.25", "0.5", "1", "2", "4", "8", "16", "32"})
        Me.cmbChipZoom.Name = "cmbChipZoom"
        Me.cmbChipZoom.Size = New System.Drawing.Size(75, 26)
        Me.cmbChipZoom.Text = "1"
        '
        'btnUpdate
        '
        Me.btnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdate.Image = My.Resources.Resources.Reload
        Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(23, 23)
        Me.btnUpdate.Text = "更新"
        '
        'chkDraw
        '
        Me.chkDraw.Checked = True
        Me.chkDraw.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDraw.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.chkDraw.Image = CType(resources.GetObject("chkDraw.Image"), System.Drawing.Image)
        Me.chkDraw.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.chkDraw.Name = "chkDraw"
        Me.chkDraw.Size = New System.Drawing.Size(23, 23)
        Me.chkDraw.Text = "マーカー描画"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'chkTrafficSet
        '
        Me.chkTrafficSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.chkTrafficSet.Image = My.Resources.Resources.Trf
        Me.chkTrafficSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.chkTrafficSet.Name = "chkTrafficSet"
        Me.chkTrafficSet.Size = New System.Drawing.Size(23, 23)
        Me.chkTrafficSet.Text = "通行情報設定"
        '
        'btnMove
        '
        Me.btnMove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMove.Image = CType(resources.GetObject("btnMove.Image"), System.Drawing.Image)
        Me.btnMove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMove.Name = "btnMove"
        Me.btnMove.Size = New System.Drawing.Size(23, 23)
        Me.btnMove.Text = "移動係数を設定する"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 26)
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(16, 16)
        Me.Button1.TabIndex = 7
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ScrY
        '
        Me.ScrY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScrY.Location = New System.Drawing.Point(0, 0)
        Me.ScrY.Name = "ScrY"
        Me.ScrY.Size = New System.Drawing.Size(16, 168)
        Me.ScrY.TabIndex = 6
        '
        'ScrX
        '
        Me.ScrX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScrX.Location = New System.Drawing.Point(0, 0)
        Me.ScrX.Maximum = 15
        Me.ScrX.Name = "ScrX"
        Me.ScrX.Size = New System.Drawing.Size(225, 16)
        Me.ScrX.TabIndex = 5
        '
        'DrawRect
        '
        Me.DrawRect.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.DrawRect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DrawRect.Location = New System.Drawing.Point(0, 0)
        Me.DrawRect.Name = "DrawRect"
        Me.DrawRect.SendRequestEnable = True
        Me.DrawRect.Size = New System.Drawing.Size(225, 168)
        Me.DrawRect.TabIndex = 8
        Me.DrawRect.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DrawRect)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(241, 184)
        Me.Panel1.TabIndex = 9
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ScrY)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(225, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(16, 184)
        Me.Panel2.TabIndex = 9
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ScrX)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 168)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(225, 16)
        Me.Panel3.TabIndex = 10
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 168)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(16, 16)
        Me.Panel4.TabIndex = 11
        '
        'ChipView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.tolChip)
        Me.Name = "ChipView"
        Me.Size = New System.Drawing.Size(241, 210)
        Me.tolChip.ResumeLayout(False)
        Me.tolChip.PerformLayout()
        CType(Me.DrawRect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tolChip As System.Windows.Forms.ToolStrip
    Friend WithEvents cmbChipZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ScrX As System.Windows.Forms.HScrollBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ScrY As System.Windows.Forms.VScrollBar
    Friend WithEvents chkTrafficSet As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkDraw As System.Windows.Forms.ToolStripButton
    Friend WithEvents DrawRect As PictureBoxEx
    Friend WithEvents btnMove As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel

End Class
