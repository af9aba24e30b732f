<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReplace
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReplace))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoCustom = New System.Windows.Forms.RadioButton
        Me.rdoSubChip = New System.Windows.Forms.RadioButton
        Me.rdoMainChip = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnSetFindChip = New System.Windows.Forms.Button
        Me.piccFindChip = New StageDesigner.ChipPictureBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnSetReplaceChip = New System.Windows.Forms.Button
        Me.piccReplaceChip = New StageDesigner.ChipPictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkSetTraffic = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.piccFindChip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.piccReplaceChip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoCustom)
        Me.GroupBox1.Controls.Add(Me.rdoSubChip)
        Me.GroupBox1.Controls.Add(Me.rdoMainChip)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 96)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "置換するマップチップ"
        '
        'rdoCustom
        '
        Me.rdoCustom.AutoSize = True
        Me.rdoCustom.Location = New System.Drawing.Point(48, 72)
        Me.rdoCustom.Name = "rdoCustom"
        Me.rdoCustom.Size = New System.Drawing.Size(71, 16)
        Me.rdoCustom.TabIndex = 2
        Me.rdoCustom.Text = "新規選択"
        Me.rdoCustom.UseVisualStyleBackColor = True
        '
        'rdoSubChip
        '
        Me.rdoSubChip.AutoSize = True
        Me.rdoSubChip.Location = New System.Drawing.Point(48, 48)
        Me.rdoSubChip.Name = "rdoSubChip"
        Me.rdoSubChip.Size = New System.Drawing.Size(163, 16)
        Me.rdoSubChip.TabIndex = 1
        Me.rdoSubChip.Text = "選択されているサブマップチップ"
        Me.rdoSubChip.UseVisualStyleBackColor = True
        '
        'rdoMainChip
        '
        Me.rdoMainChip.AutoSize = True
        Me.rdoMainChip.Checked = True
        Me.rdoMainChip.Location = New System.Drawing.Point(48, 24)
        Me.rdoMainChip.Name = "rdoMainChip"
        Me.rdoMainChip.Size = New System.Drawing.Size(170, 16)
        Me.rdoMainChip.TabIndex = 0
        Me.rdoMainChip.TabStop = True
        Me.rdoMainChip.Text = "選択されているメインマップチップ"
        Me.rdoMainChip.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSetFindChip)
        Me.GroupBox2.Controls.Add(Me.piccFindChip)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 112)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(112, 128)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "検索対象チップ"
        '
        'btnSetFindChip
        '
        Me.btnSetFindChip.Enabled = False
        Me.btnSetFindChip.Location = New System.Drawing.Point(24, 96)
        Me.btnSetFindChip.Name = "btnSetFindChip"
        Me.btnSetFindChip.Size = New System.Drawing.Size(72, 24)
        Me.btnSetFindChip.TabIndex = 8
        Me.btnSetFindChip.Text = "設定"
        Me.btnSetFindChip.UseVisualStyleBackColor = True
        '
        'piccFindChip
        '
        Me.piccFindChip.Location = New System.Drawing.Point(16, 24)
        Me.piccFindChip.Name = "piccFindChip"
        Me.piccFindChip.ReferenceLayer = Nothing
        Me.piccFindChip.SendRequestEnable = True
        Me.piccFindChip.ShowChipInformation = Nothing
        Me.piccFindChip.Size = New System.Drawing.Size(64, 64)
        Me.piccFindChip.TabIndex = 0
        Me.piccFindChip.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnSetReplaceChip)
        Me.GroupBox3.Controls.Add(Me.piccReplaceChip)
        Me.GroupBox3.Location = New System.Drawing.Point(152, 112)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(112, 128)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "置換後のチップ"
        '
        'btnSetReplaceChip
        '
        Me.btnSetReplaceChip.Location = New System.Drawing.Point(24, 96)
        Me.btnSetReplaceChip.Name = "btnSetReplaceChip"
        Me.btnSetReplaceChip.Size = New System.Drawing.Size(72, 24)
        Me.btnSetReplaceChip.TabIndex = 9
        Me.btnSetReplaceChip.Text = "設定"
        Me.btnSetReplaceChip.UseVisualStyleBackColor = True
        '
        'piccReplaceChip
        '
        Me.piccReplaceChip.Location = New System.Drawing.Point(16, 24)
        Me.piccReplaceChip.Name = "piccReplaceChip"
        Me.piccReplaceChip.ReferenceLayer = Nothing
        Me.piccReplaceChip.SendRequestEnable = True
        Me.piccReplaceChip.ShowChipInformation = Nothing
        Me.piccReplaceChip.Size = New System.Drawing.Size(64, 64)
        Me.piccReplaceChip.TabIndex = 1
        Me.piccReplaceChip.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(128, 152)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 24)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(128, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(200, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkSetTraffic
        '
        Me.chkSetTraffic.AutoSize = True
        Me.chkSetTraffic.Checked = True
        Me.chkSetTraffic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSetTraffic.Location = New System.Drawing.Point(16, 248)
        Me.chkSetTraffic.Name = "chkSetTraffic"
        Me.chkSetTraffic.Size = New System.Drawing.Size(181, 16)
        Me.chkSetTraffic.TabIndex = 8
        Me.chkSetTraffic.Text = "通行可否情報も同時に置換する"
        Me.chkSetTraffic.UseVisualStyleBackColor = True
        '
        'frmReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(285, 307)
        Me.Controls.Add(Me.chkSetTraffic)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReplace"
        Me.Text = "マップチップの置換"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.piccFindChip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.piccReplaceChip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoMainChip As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCustom As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSubChip As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents piccFindChip As StageDesigner.ChipPictureBox
    Friend WithEvents piccReplaceChip As StageDesigner.ChipPictureBox
    Friend WithEvents btnSetFindChip As System.Windows.Forms.Button
    Friend WithEvents btnSetReplaceChip As System.Windows.Forms.Button
    Friend WithEvents chkSetTraffic As System.Windows.Forms.CheckBox
End Class
