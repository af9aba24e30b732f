<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditIfParamDiagV2
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        Try
            FocusEditItem = Nothing
            EditIfParameterInformation1.UnderPairEditParamInfo = Nothing
            EditIfParameterInformation1.UpperPairEditParamInfo = Nothing
            EditIfParameterInformation2.UnderPairEditParamInfo = Nothing
            EditIfParameterInformation2.UpperPairEditParamInfo = Nothing

            EditIfParameterInformation1.CloseItem()
            EditIfParameterInformation2.CloseItem()

            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditIfParamDiagV2))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpOperator = New System.Windows.Forms.GroupBox()
        Me.cmbOperator = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.HelpBtn_IfEdit = New StageDesigner.HelpButton()
        Me.EditIfParameterInformation2 = New StageDesigner.EditIfParameterInformation()
        Me.EditIfParameterInformation1 = New StageDesigner.EditIfParameterInformation()
        Me.grpOperator.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(151, 393)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(160, 344)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 15)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "であれば処理を実行する"
        '
        'grpOperator
        '
        Me.grpOperator.Controls.Add(Me.cmbOperator)
        Me.grpOperator.Location = New System.Drawing.Point(24, 312)
        Me.grpOperator.Name = "grpOperator"
        Me.grpOperator.Size = New System.Drawing.Size(128, 64)
        Me.grpOperator.TabIndex = 18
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
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(136, 152)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(192, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 12)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "が"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(240, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 25
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'HelpBtn_IfEdit
        '
        Me.HelpBtn_IfEdit.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_IfEdit.FlatAppearance.BorderSize = 0
        Me.HelpBtn_IfEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_IfEdit.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_IfEdit.Image = CType(resources.GetObject("HelpBtn_IfEdit.Image"), System.Drawing.Image)
        Me.HelpBtn_IfEdit.Location = New System.Drawing.Point(296, 8)
        Me.HelpBtn_IfEdit.Name = "HelpBtn_IfEdit"
        Me.HelpBtn_IfEdit.OpenHelpFileName = Nothing
        Me.HelpBtn_IfEdit.Size = New System.Drawing.Size(16, 16)
        Me.HelpBtn_IfEdit.TabIndex = 24
        Me.HelpBtn_IfEdit.UseVisualStyleBackColor = True
        '
        'EditIfParameterInformation2
        '
        Me.EditIfParameterInformation2.Caption = "比較対象２"
        Me.EditIfParameterInformation2.EditEventList = Nothing
        Me.EditIfParameterInformation2.EditObject = Nothing
        Me.EditIfParameterInformation2.EditProject = Nothing
        Me.EditIfParameterInformation2.Location = New System.Drawing.Point(32, 192)
        Me.EditIfParameterInformation2.Name = "EditIfParameterInformation2"
        Me.EditIfParameterInformation2.Size = New System.Drawing.Size(288, 112)
        Me.EditIfParameterInformation2.TabIndex = 23
        Me.EditIfParameterInformation2.UnderPairEditParamInfo = Nothing
        Me.EditIfParameterInformation2.UpperPairEditParamInfo = Me.EditIfParameterInformation1
        '
        'EditIfParameterInformation1
        '
        Me.EditIfParameterInformation1.Caption = "比較対象１"
        Me.EditIfParameterInformation1.EditEventList = Nothing
        Me.EditIfParameterInformation1.EditObject = Nothing
        Me.EditIfParameterInformation1.EditProject = Nothing
        Me.EditIfParameterInformation1.Location = New System.Drawing.Point(24, 24)
        Me.EditIfParameterInformation1.Name = "EditIfParameterInformation1"
        Me.EditIfParameterInformation1.Size = New System.Drawing.Size(288, 112)
        Me.EditIfParameterInformation1.TabIndex = 22
        Me.EditIfParameterInformation1.UnderPairEditParamInfo = Me.EditIfParameterInformation2
        Me.EditIfParameterInformation1.UpperPairEditParamInfo = Nothing
        '
        'EditIfParamDiagV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(341, 439)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.HelpBtn_IfEdit)
        Me.Controls.Add(Me.EditIfParameterInformation2)
        Me.Controls.Add(Me.EditIfParameterInformation1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.grpOperator)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "test"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "条件分岐エディタ"
        Me.grpOperator.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpOperator As System.Windows.Forms.GroupBox
    Friend WithEvents cmbOperator As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EditIfParameterInformation1 As StageDesigner.EditIfParameterInformation
    Friend WithEvents EditIfParameterInformation2 As StageDesigner.EditIfParameterInformation
    Friend WithEvents HelpBtn_IfEdit As StageDesigner.HelpButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
