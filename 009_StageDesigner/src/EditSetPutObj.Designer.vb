Partial Class EditSetPutObj
    Inherits frmSetPutObject

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTag As System.Windows.Forms.TextBox
    Friend WithEvents btnHelp_ChipList As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditSetPutObj))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTag = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnHelp_ChipList = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(16, 288)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "識別タグを設定してください。"
        '
        'txtTag
        '
        Me.txtTag.Location = New System.Drawing.Point(152, 308)
        Me.txtTag.Name = "txtTag"
        Me.txtTag.Size = New System.Drawing.Size(100, 19)
        Me.txtTag.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(96, 312)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "識別タグ："
        '
        'btnHelp_ChipList
        '
        Me.btnHelp_ChipList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHelp_ChipList.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnHelp_ChipList.FlatAppearance.BorderSize = 0
        Me.btnHelp_ChipList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp_ChipList.Image = CType(resources.GetObject("btnHelp_ChipList.Image"), System.Drawing.Image)
        Me.btnHelp_ChipList.Location = New System.Drawing.Point(156, 280)
        Me.btnHelp_ChipList.Name = "btnHelp_ChipList"
        Me.btnHelp_ChipList.Size = New System.Drawing.Size(25, 20)
        Me.btnHelp_ChipList.TabIndex = 7
        Me.btnHelp_ChipList.UseVisualStyleBackColor = True
        '
        'EditSetPutObj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(442, 358)
        Me.Controls.Add(Me.btnHelp_ChipList)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTag)
        Me.Name = "EditSetPutObj"
        Me.Controls.SetChildIndex(Me.txtTag, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.btnHelp_ChipList, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
