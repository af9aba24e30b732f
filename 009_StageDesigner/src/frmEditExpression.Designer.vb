<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditExpression
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If ErrDiag IsNot Nothing Then
                ErrDiag.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditExpression))
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.grpExpression = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnAddDataItem = New System.Windows.Forms.ToolStripButton()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSetInDataItem = New System.Windows.Forms.Button()
        Me.lblSetDataItemName = New System.Windows.Forms.Label()
        Me.HelpBtn_ProgramCalc = New HelpButton()
        Me.grpExpression.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtInput
        '
        Me.txtInput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInput.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInput.Location = New System.Drawing.Point(26, 18)
        Me.txtInput.Multiline = True
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(503, 58)
        Me.txtInput.TabIndex = 0
        '
        'grpExpression
        '
        Me.grpExpression.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpExpression.Controls.Add(Me.Label1)
        Me.grpExpression.Controls.Add(Me.txtInput)
        Me.grpExpression.Location = New System.Drawing.Point(12, 94)
        Me.grpExpression.Name = "grpExpression"
        Me.grpExpression.Size = New System.Drawing.Size(551, 110)
        Me.grpExpression.TabIndex = 3
        Me.grpExpression.TabStop = False
        Me.grpExpression.Text = "数式"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(24, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "空白や改行は無視されます。"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddDataItem})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(587, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnAddDataItem
        '
        Me.btnAddDataItem.Image = My.Resources.Resources.lFolder3
        Me.btnAddDataItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDataItem.Name = "btnAddDataItem"
        Me.btnAddDataItem.Size = New System.Drawing.Size(167, 22)
        Me.btnAddDataItem.Text = "データアイテムの挿入(&Q)"
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAccept.Location = New System.Drawing.Point(418, 220)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 5
        Me.btnAccept.Text = "挿入"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(498, 220)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnSetInDataItem)
        Me.GroupBox2.Controls.Add(Me.lblSetDataItemName)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 28)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(551, 60)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "代入先データアイテム"
        '
        'btnSetInDataItem
        '
        Me.btnSetInDataItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetInDataItem.Location = New System.Drawing.Point(450, 21)
        Me.btnSetInDataItem.Name = "btnSetInDataItem"
        Me.btnSetInDataItem.Size = New System.Drawing.Size(79, 27)
        Me.btnSetInDataItem.TabIndex = 1
        Me.btnSetInDataItem.Text = "設定する(&A)"
        Me.btnSetInDataItem.UseVisualStyleBackColor = True
        '
        'lblSetDataItemName
        '
        Me.lblSetDataItemName.AutoSize = True
        Me.lblSetDataItemName.Location = New System.Drawing.Point(24, 28)
        Me.lblSetDataItemName.Name = "lblSetDataItemName"
        Me.lblSetDataItemName.Size = New System.Drawing.Size(102, 12)
        Me.lblSetDataItemName.TabIndex = 0
        Me.lblSetDataItemName.Text = "設定されていません..."
        '
        'HelpBtn_ProgramCalc
        '
        Me.HelpBtn_ProgramCalc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpBtn_ProgramCalc.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_ProgramCalc.FlatAppearance.BorderSize = 0
        Me.HelpBtn_ProgramCalc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_ProgramCalc.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_ProgramCalc.Image = CType(resources.GetObject("HelpBtn_ProgramCalc.Image"), System.Drawing.Image)
        Me.HelpBtn_ProgramCalc.Location = New System.Drawing.Point(556, 6)
        Me.HelpBtn_ProgramCalc.Name = "HelpBtn_ProgramCalc"
        Me.HelpBtn_ProgramCalc.OpenHelpFileName = Nothing
        Me.HelpBtn_ProgramCalc.Size = New System.Drawing.Size(19, 19)
        Me.HelpBtn_ProgramCalc.TabIndex = 8
        Me.HelpBtn_ProgramCalc.UseVisualStyleBackColor = True
        '
        'frmEditExpression
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(587, 255)
        Me.Controls.Add(Me.HelpBtn_ProgramCalc)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grpExpression)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmEditExpression"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "数式の編集"
        Me.grpExpression.ResumeLayout(False)
        Me.grpExpression.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents grpExpression As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddDataItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetInDataItem As System.Windows.Forms.Button
    Friend WithEvents lblSetDataItemName As System.Windows.Forms.Label
    Friend WithEvents HelpBtn_ProgramCalc As StageDesigner.HelpButton
End Class
