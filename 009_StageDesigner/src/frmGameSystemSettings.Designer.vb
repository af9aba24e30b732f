<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGameSystemSettings
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGameSystemSettings))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoScreenSizeSet = New System.Windows.Forms.RadioButton
        Me.pnlSetDisplaySize = New System.Windows.Forms.Panel
        Me.txtDisplaySizeX = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtDisplaySizeY = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.rdoScreen640_480 = New System.Windows.Forms.RadioButton
        Me.rdoScreen320_240 = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.grp = New System.Windows.Forms.GroupBox
        Me.chkReleaseZoom = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtZoomVal = New System.Windows.Forms.TextBox
        Me.chkUseZoom = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.cmbStartMap = New StageDesigner.MapCombo
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtGravityAcceleration = New System.Windows.Forms.TextBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.hBtn_Disp = New StageDesigner.HelpButton
        Me.hBtn_StartMap = New StageDesigner.HelpButton
        Me.hBtn_SetGravity = New StageDesigner.HelpButton
        Me.GroupBox1.SuspendLayout()
        Me.pnlSetDisplaySize.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grp.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.hBtn_Disp)
        Me.GroupBox1.Controls.Add(Me.rdoScreenSizeSet)
        Me.GroupBox1.Controls.Add(Me.pnlSetDisplaySize)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.rdoScreen640_480)
        Me.GroupBox1.Controls.Add(Me.rdoScreen320_240)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 132)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "表示領域設定"
        '
        'rdoScreenSizeSet
        '
        Me.rdoScreenSizeSet.AutoSize = True
        Me.rdoScreenSizeSet.Location = New System.Drawing.Point(84, 60)
        Me.rdoScreenSizeSet.Name = "rdoScreenSizeSet"
        Me.rdoScreenSizeSet.Size = New System.Drawing.Size(119, 16)
        Me.rdoScreenSizeSet.TabIndex = 6
        Me.rdoScreenSizeSet.Text = "任意の大きさに設定"
        Me.rdoScreenSizeSet.UseVisualStyleBackColor = True
        '
        'pnlSetDisplaySize
        '
        Me.pnlSetDisplaySize.Controls.Add(Me.txtDisplaySizeX)
        Me.pnlSetDisplaySize.Controls.Add(Me.Label9)
        Me.pnlSetDisplaySize.Controls.Add(Me.txtDisplaySizeY)
        Me.pnlSetDisplaySize.Controls.Add(Me.Label8)
        Me.pnlSetDisplaySize.Enabled = False
        Me.pnlSetDisplaySize.Location = New System.Drawing.Point(100, 72)
        Me.pnlSetDisplaySize.Name = "pnlSetDisplaySize"
        Me.pnlSetDisplaySize.Size = New System.Drawing.Size(156, 28)
        Me.pnlSetDisplaySize.TabIndex = 11
        '
        'txtDisplaySizeX
        '
        Me.txtDisplaySizeX.Location = New System.Drawing.Point(24, 4)
        Me.txtDisplaySizeX.Name = "txtDisplaySizeX"
        Me.txtDisplaySizeX.Size = New System.Drawing.Size(48, 19)
        Me.txtDisplaySizeX.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(84, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(12, 12)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Y"
        '
        'txtDisplaySizeY
        '
        Me.txtDisplaySizeY.Location = New System.Drawing.Point(100, 4)
        Me.txtDisplaySizeY.Name = "txtDisplaySizeY"
        Me.txtDisplaySizeY.Size = New System.Drawing.Size(48, 19)
        Me.txtDisplaySizeY.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "X"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(32, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "この設定でカメラ領域が決定します。"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 104)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'rdoScreen640_480
        '
        Me.rdoScreen640_480.AutoSize = True
        Me.rdoScreen640_480.Location = New System.Drawing.Point(84, 40)
        Me.rdoScreen640_480.Name = "rdoScreen640_480"
        Me.rdoScreen640_480.Size = New System.Drawing.Size(71, 16)
        Me.rdoScreen640_480.TabIndex = 2
        Me.rdoScreen640_480.Text = "640×480"
        Me.rdoScreen640_480.UseVisualStyleBackColor = True
        '
        'rdoScreen320_240
        '
        Me.rdoScreen320_240.AutoSize = True
        Me.rdoScreen320_240.Checked = True
        Me.rdoScreen320_240.Location = New System.Drawing.Point(84, 20)
        Me.rdoScreen320_240.Name = "rdoScreen320_240"
        Me.rdoScreen320_240.Size = New System.Drawing.Size(71, 16)
        Me.rdoScreen320_240.TabIndex = 1
        Me.rdoScreen320_240.TabStop = True
        Me.rdoScreen320_240.Text = "320×240"
        Me.rdoScreen320_240.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(100, 340)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(184, 340)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(344, 320)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grp)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(336, 293)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "画面表示設定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grp
        '
        Me.grp.Controls.Add(Me.chkReleaseZoom)
        Me.grp.Controls.Add(Me.Label10)
        Me.grp.Controls.Add(Me.txtZoomVal)
        Me.grp.Controls.Add(Me.chkUseZoom)
        Me.grp.Location = New System.Drawing.Point(16, 157)
        Me.grp.Name = "grp"
        Me.grp.Size = New System.Drawing.Size(304, 120)
        Me.grp.TabIndex = 1
        Me.grp.TabStop = False
        Me.grp.Text = "画面拡大機能"
        '
        'chkReleaseZoom
        '
        Me.chkReleaseZoom.AutoSize = True
        Me.chkReleaseZoom.Location = New System.Drawing.Point(36, 80)
        Me.chkReleaseZoom.Name = "chkReleaseZoom"
        Me.chkReleaseZoom.Size = New System.Drawing.Size(193, 16)
        Me.chkReleaseZoom.TabIndex = 3
        Me.chkReleaseZoom.Text = "発行時に画面拡大機能を提供する"
        Me.chkReleaseZoom.UseVisualStyleBackColor = True
        Me.chkReleaseZoom.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(64, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 12)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "拡大率："
        '
        'txtZoomVal
        '
        Me.txtZoomVal.Location = New System.Drawing.Point(116, 48)
        Me.txtZoomVal.Name = "txtZoomVal"
        Me.txtZoomVal.Size = New System.Drawing.Size(48, 19)
        Me.txtZoomVal.TabIndex = 1
        '
        'chkUseZoom
        '
        Me.chkUseZoom.AutoSize = True
        Me.chkUseZoom.Location = New System.Drawing.Point(36, 24)
        Me.chkUseZoom.Name = "chkUseZoom"
        Me.chkUseZoom.Size = New System.Drawing.Size(148, 16)
        Me.chkUseZoom.TabIndex = 0
        Me.chkUseZoom.Text = "画面拡大機能を使用する"
        Me.chkUseZoom.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.ImageIndex = 1
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(336, 293)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "ゲーム速度"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.PictureBox3)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(304, 76)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "描画更新速度（FPS）"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.DarkRed
        Me.Label4.Location = New System.Drawing.Point(48, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(172, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "1秒間あたりの描画更新回数です。"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(28, 48)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 6
        Me.PictureBox3.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(96, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(56, 19)
        Me.TextBox1.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(156, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "FPS"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.ImageIndex = 2
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(336, 293)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "構成管理"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.hBtn_StartMap)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.PictureBox4)
        Me.GroupBox4.Controls.Add(Me.cmbStartMap)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(304, 112)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "実行開始マップ"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.DarkRed
        Me.Label6.Location = New System.Drawing.Point(44, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "設定します。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.DarkRed
        Me.Label5.Location = New System.Drawing.Point(44, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "ゲームを開始するときに表示するマップを"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(20, 60)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.TabIndex = 6
        Me.PictureBox4.TabStop = False
        '
        'cmbStartMap
        '
        Me.cmbStartMap.FormattingEnabled = True
        Me.cmbStartMap.Location = New System.Drawing.Point(44, 28)
        Me.cmbStartMap.Name = "cmbStartMap"
        Me.cmbStartMap.RefProject = Nothing
        Me.cmbStartMap.Size = New System.Drawing.Size(172, 20)
        Me.cmbStartMap.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(336, 293)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "マップ環境"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.hBtn_SetGravity)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.txtGravityAcceleration)
        Me.GroupBox5.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(304, 60)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "マップ重力設定"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(84, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "重力加速度"
        '
        'txtGravityAcceleration
        '
        Me.txtGravityAcceleration.Location = New System.Drawing.Point(156, 24)
        Me.txtGravityAcceleration.Name = "txtGravityAcceleration"
        Me.txtGravityAcceleration.Size = New System.Drawing.Size(88, 19)
        Me.txtGravityAcceleration.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Monitor.ico")
        Me.ImageList1.Images.SetKeyName(1, "tokei.ico")
        Me.ImageList1.Images.SetKeyName(2, "Play.ico")
        '
        'hBtn_Disp
        '
        Me.hBtn_Disp.BackColor = System.Drawing.Color.Transparent
        Me.hBtn_Disp.FlatAppearance.BorderSize = 0
        Me.hBtn_Disp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.hBtn_Disp.ForeColor = System.Drawing.Color.Transparent
        Me.hBtn_Disp.Image = CType(resources.GetObject("hBtn_Disp.Image"), System.Drawing.Image)
        Me.hBtn_Disp.Location = New System.Drawing.Point(272, 16)
        Me.hBtn_Disp.Name = "hBtn_Disp"
        Me.hBtn_Disp.OpenHelpFileName = Nothing
        Me.hBtn_Disp.Size = New System.Drawing.Size(19, 19)
        Me.hBtn_Disp.TabIndex = 12
        Me.hBtn_Disp.UseVisualStyleBackColor = False
        '
        'hBtn_StartMap
        '
        Me.hBtn_StartMap.BackColor = System.Drawing.Color.Transparent
        Me.hBtn_StartMap.FlatAppearance.BorderSize = 0
        Me.hBtn_StartMap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.hBtn_StartMap.ForeColor = System.Drawing.Color.Transparent
        Me.hBtn_StartMap.Image = CType(resources.GetObject("hBtn_StartMap.Image"), System.Drawing.Image)
        Me.hBtn_StartMap.Location = New System.Drawing.Point(272, 16)
        Me.hBtn_StartMap.Name = "hBtn_StartMap"
        Me.hBtn_StartMap.OpenHelpFileName = Nothing
        Me.hBtn_StartMap.Size = New System.Drawing.Size(19, 19)
        Me.hBtn_StartMap.TabIndex = 13
        Me.hBtn_StartMap.UseVisualStyleBackColor = False
        '
        'hBtn_SetGravity
        '
        Me.hBtn_SetGravity.BackColor = System.Drawing.Color.Transparent
        Me.hBtn_SetGravity.FlatAppearance.BorderSize = 0
        Me.hBtn_SetGravity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.hBtn_SetGravity.ForeColor = System.Drawing.Color.Transparent
        Me.hBtn_SetGravity.Image = CType(resources.GetObject("hBtn_SetGravity.Image"), System.Drawing.Image)
        Me.hBtn_SetGravity.Location = New System.Drawing.Point(272, 16)
        Me.hBtn_SetGravity.Name = "hBtn_SetGravity"
        Me.hBtn_SetGravity.OpenHelpFileName = Nothing
        Me.hBtn_SetGravity.Size = New System.Drawing.Size(19, 19)
        Me.hBtn_SetGravity.TabIndex = 14
        Me.hBtn_SetGravity.UseVisualStyleBackColor = False
        '
        'frmGameSystemSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(361, 376)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGameSystemSettings"
        Me.ShowInTaskbar = False
        Me.Text = "ゲーム動作システム設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlSetDisplaySize.ResumeLayout(False)
        Me.pnlSetDisplaySize.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grp.ResumeLayout(False)
        Me.grp.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoScreen640_480 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoScreen320_240 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbStartMap As StageDesigner.MapCombo
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtGravityAcceleration As System.Windows.Forms.TextBox
    Friend WithEvents rdoScreenSizeSet As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSetDisplaySize As System.Windows.Forms.Panel
    Friend WithEvents txtDisplaySizeX As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDisplaySizeY As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents grp As System.Windows.Forms.GroupBox
    Friend WithEvents chkReleaseZoom As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtZoomVal As System.Windows.Forms.TextBox
    Friend WithEvents chkUseZoom As System.Windows.Forms.CheckBox
    Friend WithEvents hBtn_Disp As StageDesigner.HelpButton
    Friend WithEvents hBtn_StartMap As StageDesigner.HelpButton
    Friend WithEvents hBtn_SetGravity As StageDesigner.HelpButton
End Class
