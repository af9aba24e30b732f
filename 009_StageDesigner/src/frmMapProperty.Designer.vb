<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapProperty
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapProperty))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.txtEditMapHeight = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtEditMapWidth = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.MapGroupUI = New StageDesigner.EditMapGroup
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkLockCamera = New System.Windows.Forms.CheckBox
        Me.HelpBtn_SetMap = New StageDesigner.HelpButton
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.txtEditMapHeight)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtEditMapWidth)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "編集系の設定"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(52, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(210, 12)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "マップ大きさは編集単位で入力してください。"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.EventIcon
        Me.PictureBox1.Location = New System.Drawing.Point(32, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'txtEditMapHeight
        '
        Me.txtEditMapHeight.Location = New System.Drawing.Point(196, 24)
        Me.txtEditMapHeight.Name = "txtEditMapHeight"
        Me.txtEditMapHeight.Size = New System.Drawing.Size(40, 19)
        Me.txtEditMapHeight.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(168, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "高さ"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(96, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "幅"
        '
        'txtEditMapWidth
        '
        Me.txtEditMapWidth.Location = New System.Drawing.Point(116, 24)
        Me.txtEditMapWidth.Name = "txtEditMapWidth"
        Me.txtEditMapWidth.Size = New System.Drawing.Size(40, 19)
        Me.txtEditMapWidth.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "マップ大きさ："
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(152, 304)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(224, 304)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.MapGroupUI)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 128)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 64)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "マップグループの設定"
        '
        'MapGroupUI
        '
        Me.MapGroupUI.EditMapGroup = Nothing
        Me.MapGroupUI.Location = New System.Drawing.Point(56, 24)
        Me.MapGroupUI.Name = "MapGroupUI"
        Me.MapGroupUI.SelectedGroupItem = Nothing
        Me.MapGroupUI.Size = New System.Drawing.Size(192, 24)
        Me.MapGroupUI.TabIndex = 21
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkLockCamera)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 216)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(288, 72)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "そのほかの設定"
        '
        'chkLockCamera
        '
        Me.chkLockCamera.AutoSize = True
        Me.chkLockCamera.Location = New System.Drawing.Point(32, 32)
        Me.chkLockCamera.Name = "chkLockCamera"
        Me.chkLockCamera.Size = New System.Drawing.Size(73, 16)
        Me.chkLockCamera.TabIndex = 20
        Me.chkLockCamera.Text = "カメラ固定"
        Me.chkLockCamera.UseVisualStyleBackColor = True
        '
        'HelpBtn_SetMap
        '
        Me.HelpBtn_SetMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpBtn_SetMap.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_SetMap.FlatAppearance.BorderSize = 0
        Me.HelpBtn_SetMap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_SetMap.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_SetMap.Image = CType(resources.GetObject("HelpBtn_SetMap.Image"), System.Drawing.Image)
        Me.HelpBtn_SetMap.Location = New System.Drawing.Point(292, 4)
        Me.HelpBtn_SetMap.Name = "HelpBtn_SetMap"
        Me.HelpBtn_SetMap.OpenHelpFileName = Nothing
        Me.HelpBtn_SetMap.Size = New System.Drawing.Size(19, 19)
        Me.HelpBtn_SetMap.TabIndex = 13
        Me.HelpBtn_SetMap.UseVisualStyleBackColor = True
        '
        'frmMapProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 341)
        Me.Controls.Add(Me.HelpBtn_SetMap)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMapProperty"
        Me.Text = "マップ情報"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEditMapHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEditMapWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents MapGroupUI As StageDesigner.EditMapGroup
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLockCamera As System.Windows.Forms.CheckBox
    Friend WithEvents HelpBtn_SetMap As StageDesigner.HelpButton
End Class
