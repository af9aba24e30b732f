<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditSettings))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnReferenceEditPictTool = New System.Windows.Forms.Button
        Me.txtEditPictureAppPath = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkAutoSave = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.pathObjInput = New StageDesigner.ReferenceFolderTextBox
        Me.pathSound = New StageDesigner.ReferenceFolderTextBox
        Me.pathProject = New StageDesigner.ReferenceFolderTextBox
        Me.pathPicture = New StageDesigner.ReferenceFolderTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.txtMaxUndoCount = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lstKeys = New StageDesigner.CommonShortcutKeySettingList
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.HelpBtn_EditSettings = New StageDesigner.HelpButton
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(0, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "設定"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(96, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(129, 320)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(192, 32)
        Me.Panel1.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnReferenceEditPictTool)
        Me.GroupBox1.Controls.Add(Me.txtEditPictureAppPath)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 72)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "画像編集ソフト設定"
        '
        'btnReferenceEditPictTool
        '
        Me.btnReferenceEditPictTool.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReferenceEditPictTool.Image = Global.StageDesigner.My.Resources.Resources.lFolder3
        Me.btnReferenceEditPictTool.Location = New System.Drawing.Point(332, 32)
        Me.btnReferenceEditPictTool.Name = "btnReferenceEditPictTool"
        Me.btnReferenceEditPictTool.Size = New System.Drawing.Size(28, 23)
        Me.btnReferenceEditPictTool.TabIndex = 6
        Me.btnReferenceEditPictTool.UseVisualStyleBackColor = True
        '
        'txtEditPictureAppPath
        '
        Me.txtEditPictureAppPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEditPictureAppPath.Location = New System.Drawing.Point(32, 36)
        Me.txtEditPictureAppPath.Name = "txtEditPictureAppPath"
        Me.txtEditPictureAppPath.Size = New System.Drawing.Size(300, 19)
        Me.txtEditPictureAppPath.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "画像編集ソフトの場所を設定します。"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAutoSave)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 56)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "そのほかの設定"
        '
        'chkAutoSave
        '
        Me.chkAutoSave.AutoSize = True
        Me.chkAutoSave.Location = New System.Drawing.Point(32, 24)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.Size = New System.Drawing.Size(199, 16)
        Me.chkAutoSave.TabIndex = 0
        Me.chkAutoSave.Text = "ゲーム実行時に編集内容を保存する"
        Me.chkAutoSave.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pathObjInput)
        Me.GroupBox3.Controls.Add(Me.pathSound)
        Me.GroupBox3.Controls.Add(Me.pathProject)
        Me.GroupBox3.Controls.Add(Me.pathPicture)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 88)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 128)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "デフォルトフォルダ設定"
        '
        'pathObjInput
        '
        Me.pathObjInput.Location = New System.Drawing.Point(128, 92)
        Me.pathObjInput.Name = "pathObjInput"
        Me.pathObjInput.Path = ""
        Me.pathObjInput.Size = New System.Drawing.Size(232, 22)
        Me.pathObjInput.TabIndex = 14
        '
        'pathSound
        '
        Me.pathSound.Location = New System.Drawing.Point(128, 68)
        Me.pathSound.Name = "pathSound"
        Me.pathSound.Path = ""
        Me.pathSound.Size = New System.Drawing.Size(232, 22)
        Me.pathSound.TabIndex = 13
        '
        'pathProject
        '
        Me.pathProject.Location = New System.Drawing.Point(128, 44)
        Me.pathProject.Name = "pathProject"
        Me.pathProject.Path = ""
        Me.pathProject.Size = New System.Drawing.Size(232, 22)
        Me.pathProject.TabIndex = 12
        '
        'pathPicture
        '
        Me.pathPicture.Location = New System.Drawing.Point(128, 20)
        Me.pathPicture.Name = "pathPicture"
        Me.pathPicture.Path = ""
        Me.pathPicture.Size = New System.Drawing.Size(232, 22)
        Me.pathPicture.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "オブジェクト入力パス："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(40, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "サウンドパス："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(40, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "プロジェクトパス："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "画像パス："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(8, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(424, 296)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(416, 270)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "各種パス設定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.PictureBox1)
        Me.TabPage2.Controls.Add(Me.txtMaxUndoCount)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(416, 270)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "編集設定"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(48, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(307, 24)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "元に戻すことのできる最大回数を増やすと、それだけ多くのメモリを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "消費するこ" & _
            "とに注意してください。"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.StageDesigner.My.Resources.Resources.EventIcon
        Me.PictureBox1.Location = New System.Drawing.Point(24, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'txtMaxUndoCount
        '
        Me.txtMaxUndoCount.Location = New System.Drawing.Point(180, 20)
        Me.txtMaxUndoCount.Name = "txtMaxUndoCount"
        Me.txtMaxUndoCount.Size = New System.Drawing.Size(52, 19)
        Me.txtMaxUndoCount.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(24, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(156, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "元に戻すことのできる最大回数："
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.lstKeys)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(416, 270)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "ショートカットキー"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Maroon
        Me.Label9.Location = New System.Drawing.Point(16, 240)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(375, 24)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "「Ctrl+」となっている項目は、Ctrlキーと同時押しで使用します。登録時はCtrlは" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "押さずに、Ctrl" & _
            "キーと同時に使用したいキーを押下して設定してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(8, 224)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(397, 12)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "キーを登録するには、上のリストから対象の機能を選択して、キーを押下してください。"
        '
        'lstKeys
        '
        Me.lstKeys.Location = New System.Drawing.Point(16, 8)
        Me.lstKeys.Name = "lstKeys"
        Me.lstKeys.ReferenceKeyList = Nothing
        Me.lstKeys.Size = New System.Drawing.Size(384, 208)
        Me.lstKeys.TabIndex = 0
        Me.lstKeys.UseCompatibleStateImageBehavior = False
        Me.lstKeys.View = System.Windows.Forms.View.Details
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(416, 270)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "そのほか"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'HelpBtn_EditSettings
        '
        Me.HelpBtn_EditSettings.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EditSettings.FlatAppearance.BorderSize = 0
        Me.HelpBtn_EditSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_EditSettings.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EditSettings.Image = CType(resources.GetObject("HelpBtn_EditSettings.Image"), System.Drawing.Image)
        Me.HelpBtn_EditSettings.Location = New System.Drawing.Point(416, 8)
        Me.HelpBtn_EditSettings.Name = "HelpBtn_EditSettings"
        Me.HelpBtn_EditSettings.OpenHelpFileName = Nothing
        Me.HelpBtn_EditSettings.Size = New System.Drawing.Size(19, 19)
        Me.HelpBtn_EditSettings.TabIndex = 9
        Me.HelpBtn_EditSettings.UseVisualStyleBackColor = True
        '
        'frmEditSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 363)
        Me.Controls.Add(Me.HelpBtn_EditSettings)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmEditSettings"
        Me.Text = "編集設定"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEditPictureAppPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnReferenceEditPictTool As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pathObjInput As StageDesigner.ReferenceFolderTextBox
    Friend WithEvents pathSound As StageDesigner.ReferenceFolderTextBox
    Friend WithEvents pathProject As StageDesigner.ReferenceFolderTextBox
    Friend WithEvents pathPicture As StageDesigner.ReferenceFolderTextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtMaxUndoCount As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents lstKeys As StageDesigner.CommonShortcutKeySettingList
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents HelpBtn_EditSettings As StageDesigner.HelpButton
End Class
