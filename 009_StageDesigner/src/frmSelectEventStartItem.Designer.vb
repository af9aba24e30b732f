<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectEventStartItem
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        '明示的に参照を解放
        Me.lEditObj = Nothing
        Me.lEditProject = Nothing
        Me.lEditEventList = Nothing
        Me.lRunMapInfo = Nothing
        Me.lRunPutObjID = Nothing
        Me.lRunObj = Nothing
        Me.lRunEventStartID = Nothing
        Me.lStrTag = Nothing
        Me.lRefObjItem = Nothing

        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectEventStartItem))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSetFromDataBase = New System.Windows.Forms.Button()
        Me.btnSetMe = New System.Windows.Forms.Button()
        Me.lblInformation = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnSetPutObject = New System.Windows.Forms.Button()
        Me.grpStartInfo = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbEventStart = New EventStartUI()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.HelpBtn_EventStart = New HelpButton()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStartInfo.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSetFromDataBase)
        Me.GroupBox1.Controls.Add(Me.btnSetMe)
        Me.GroupBox1.Controls.Add(Me.lblInformation)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.btnSetPutObject)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 176)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "呼び出し先配置オブジェクト設定"
        '
        'btnSetFromDataBase
        '
        Me.btnSetFromDataBase.Location = New System.Drawing.Point(48, 80)
        Me.btnSetFromDataBase.Name = "btnSetFromDataBase"
        Me.btnSetFromDataBase.Size = New System.Drawing.Size(208, 24)
        Me.btnSetFromDataBase.TabIndex = 8
        Me.btnSetFromDataBase.Text = "データベースから設定"
        Me.btnSetFromDataBase.UseVisualStyleBackColor = True
        '
        'btnSetMe
        '
        Me.btnSetMe.Location = New System.Drawing.Point(48, 104)
        Me.btnSetMe.Name = "btnSetMe"
        Me.btnSetMe.Size = New System.Drawing.Size(208, 24)
        Me.btnSetMe.TabIndex = 7
        Me.btnSetMe.Text = "自身を設定する"
        Me.btnSetMe.UseVisualStyleBackColor = True
        '
        'lblInformation
        '
        Me.lblInformation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblInformation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInformation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblInformation.Location = New System.Drawing.Point(48, 136)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.Size = New System.Drawing.Size(208, 28)
        Me.lblInformation.TabIndex = 6
        Me.lblInformation.Text = "---"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(32, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(190, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "開始条件を呼び出す配置オブジェクトを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "設定してください。"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.EventIcon
        Me.PictureBox1.Location = New System.Drawing.Point(12, 20)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'btnSetPutObject
        '
        Me.btnSetPutObject.Location = New System.Drawing.Point(48, 56)
        Me.btnSetPutObject.Name = "btnSetPutObject"
        Me.btnSetPutObject.Size = New System.Drawing.Size(208, 24)
        Me.btnSetPutObject.TabIndex = 3
        Me.btnSetPutObject.Text = "マップから設定する"
        Me.btnSetPutObject.UseVisualStyleBackColor = True
        '
        'grpStartInfo
        '
        Me.grpStartInfo.Controls.Add(Me.PictureBox2)
        Me.grpStartInfo.Controls.Add(Me.Label2)
        Me.grpStartInfo.Controls.Add(Me.cmbEventStart)
        Me.grpStartInfo.Enabled = False
        Me.grpStartInfo.Location = New System.Drawing.Point(16, 208)
        Me.grpStartInfo.Name = "grpStartInfo"
        Me.grpStartInfo.Size = New System.Drawing.Size(288, 80)
        Me.grpStartInfo.TabIndex = 1
        Me.grpStartInfo.TabStop = False
        Me.grpStartInfo.Text = "呼び出す開始条件"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.EventIcon
        Me.PictureBox2.Location = New System.Drawing.Point(12, 20)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(32, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(189, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "呼び出す開始条件を設定してください。"
        '
        'cmbEventStart
        '
        Me.cmbEventStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEventStart.FormattingEnabled = True
        Me.cmbEventStart.IsHideDefaultEventStartItem = True
        Me.cmbEventStart.Location = New System.Drawing.Point(32, 48)
        Me.cmbEventStart.Name = "cmbEventStart"
        Me.cmbEventStart.SelectedStartItem = Nothing
        Me.cmbEventStart.ShowEventNothingEnable = False
        Me.cmbEventStart.ShowEventStartList = Nothing
        Me.cmbEventStart.Size = New System.Drawing.Size(232, 20)
        Me.cmbEventStart.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(160, 304)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(232, 304)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'HelpBtn_EventStart
        '
        Me.HelpBtn_EventStart.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EventStart.FlatAppearance.BorderSize = 0
        Me.HelpBtn_EventStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_EventStart.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EventStart.Image = CType(resources.GetObject("HelpBtn_EventStart.Image"), System.Drawing.Image)
        Me.HelpBtn_EventStart.Location = New System.Drawing.Point(296, 8)
        Me.HelpBtn_EventStart.Name = "HelpBtn_EventStart"
        Me.HelpBtn_EventStart.OpenHelpFileName = Nothing
        Me.HelpBtn_EventStart.Size = New System.Drawing.Size(19, 19)
        Me.HelpBtn_EventStart.TabIndex = 4
        Me.HelpBtn_EventStart.UseVisualStyleBackColor = True
        '
        'frmSelectEventStartItem
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(323, 350)
        Me.Controls.Add(Me.HelpBtn_EventStart)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpStartInfo)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectEventStartItem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "イベント開始条件の設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStartInfo.ResumeLayout(False)
        Me.grpStartInfo.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnSetPutObject As System.Windows.Forms.Button
    Friend WithEvents grpStartInfo As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbEventStart As EventStartUI
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblInformation As System.Windows.Forms.Label
    Friend WithEvents btnSetMe As System.Windows.Forms.Button
    Friend WithEvents btnSetFromDataBase As System.Windows.Forms.Button
    Friend WithEvents HelpBtn_EventStart As HelpButton
End Class
