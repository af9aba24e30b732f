<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditIfParameter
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditIfParameter))
		Me.Label1 = New System.Windows.Forms.Label
		Me.grpOperator = New System.Windows.Forms.GroupBox
		Me.cmbOperator = New System.Windows.Forms.ComboBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.HelpBtn_IfEdit = New StageDesigner.HelpButton
		Me.EditIfParameterInformation2 = New StageDesigner.EditIfParameterInformation
		Me.EditIfParameterInformation1 = New StageDesigner.EditIfParameterInformation
		Me.grpOperator.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(192, 136)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(15, 12)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "が"
		'
		'grpOperator
		'
		Me.grpOperator.Controls.Add(Me.cmbOperator)
		Me.grpOperator.Location = New System.Drawing.Point(8, 296)
		Me.grpOperator.Name = "grpOperator"
		Me.grpOperator.Size = New System.Drawing.Size(128, 64)
		Me.grpOperator.TabIndex = 4
		Me.grpOperator.TabStop = False
		Me.grpOperator.Text = "比較演算子"
		'
		'cmbOperator
		'
		Me.cmbOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbOperator.FormattingEnabled = True
		Me.cmbOperator.Location = New System.Drawing.Point(16, 24)
		Me.cmbOperator.Name = "cmbOperator"
		Me.cmbOperator.Size = New System.Drawing.Size(96, 20)
		Me.cmbOperator.TabIndex = 1
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label4.Location = New System.Drawing.Point(144, 328)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(152, 15)
		Me.Label4.TabIndex = 5
		Me.Label4.Text = "であれば処理を実行する"
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(216, 376)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(80, 24)
		Me.btnOK.TabIndex = 7
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(128, 376)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(80, 24)
		Me.btnCancel.TabIndex = 8
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(136, 128)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(48, 32)
		Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox1.TabIndex = 9
		Me.PictureBox1.TabStop = False
		'
		'HelpBtn_IfEdit
		'
		Me.HelpBtn_IfEdit.BackColor = System.Drawing.Color.Transparent
		Me.HelpBtn_IfEdit.FlatAppearance.BorderSize = 0
		Me.HelpBtn_IfEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.HelpBtn_IfEdit.ForeColor = System.Drawing.Color.Transparent
		Me.HelpBtn_IfEdit.Image = CType(resources.GetObject("HelpBtn_IfEdit.Image"), System.Drawing.Image)
		Me.HelpBtn_IfEdit.Location = New System.Drawing.Point(296, 4)
		Me.HelpBtn_IfEdit.Name = "HelpBtn_IfEdit"
		Me.HelpBtn_IfEdit.OpenHelpFileName = Nothing
		Me.HelpBtn_IfEdit.Size = New System.Drawing.Size(16, 16)
		Me.HelpBtn_IfEdit.TabIndex = 12
		Me.HelpBtn_IfEdit.UseVisualStyleBackColor = True
		'
		'EditIfParameterInformation2
		'
		Me.EditIfParameterInformation2.Caption = "比較対象２"
		Me.EditIfParameterInformation2.EditEventList = Nothing
		Me.EditIfParameterInformation2.EditObject = Nothing
		Me.EditIfParameterInformation2.EditProject = Nothing
		Me.EditIfParameterInformation2.Location = New System.Drawing.Point(16, 160)
		Me.EditIfParameterInformation2.Name = "EditIfParameterInformation2"
		Me.EditIfParameterInformation2.Size = New System.Drawing.Size(288, 112)
		Me.EditIfParameterInformation2.TabIndex = 11
		Me.EditIfParameterInformation2.UnderPairEditParamInfo = Nothing
		Me.EditIfParameterInformation2.UpperPairEditParamInfo = Nothing
		'
		'EditIfParameterInformation1
		'
		Me.EditIfParameterInformation1.Caption = "比較対象１"
		Me.EditIfParameterInformation1.EditEventList = Nothing
		Me.EditIfParameterInformation1.EditObject = Nothing
		Me.EditIfParameterInformation1.EditProject = Nothing
		Me.EditIfParameterInformation1.Location = New System.Drawing.Point(16, 8)
		Me.EditIfParameterInformation1.Name = "EditIfParameterInformation1"
		Me.EditIfParameterInformation1.Size = New System.Drawing.Size(288, 112)
		Me.EditIfParameterInformation1.TabIndex = 10
		Me.EditIfParameterInformation1.UnderPairEditParamInfo = Nothing
		Me.EditIfParameterInformation1.UpperPairEditParamInfo = Nothing
		'
		'EditIfParameter
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.White
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(318, 415)
		Me.Controls.Add(Me.HelpBtn_IfEdit)
		Me.Controls.Add(Me.EditIfParameterInformation2)
		Me.Controls.Add(Me.EditIfParameterInformation1)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.grpOperator)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "EditIfParameter"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "条件分岐エディタ"
		Me.grpOperator.ResumeLayout(False)
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents grpOperator As System.Windows.Forms.GroupBox
	Friend WithEvents cmbOperator As System.Windows.Forms.ComboBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents EditIfParameterInformation1 As StageDesigner.EditIfParameterInformation
	Friend WithEvents EditIfParameterInformation2 As StageDesigner.EditIfParameterInformation
	Friend WithEvents HelpBtn_IfEdit As StageDesigner.HelpButton
End Class
