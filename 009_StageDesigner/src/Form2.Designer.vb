<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.AnimationPicture1 = New StageDesigner.AnimationPicture()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.rtbEditText = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnSetColor = New System.Windows.Forms.ToolStripButton()
        Me.lblColor = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtSize = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBackColorChange = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddDataItem = New System.Windows.Forms.ToolStripButton()
        CType(Me.AnimationPicture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AnimationPicture1
        '
        Me.AnimationPicture1.AutoRenderEnable = True
        Me.AnimationPicture1.Location = New System.Drawing.Point(12, 12)
        Me.AnimationPicture1.Name = "AnimationPicture1"
        Me.AnimationPicture1.PlayAnimationIndex = 0
        Me.AnimationPicture1.refProject = Nothing
        Me.AnimationPicture1.SendRequestEnable = True
        Me.AnimationPicture1.ShowObject = Nothing
        Me.AnimationPicture1.Size = New System.Drawing.Size(260, 238)
        Me.AnimationPicture1.TabIndex = 0
        Me.AnimationPicture1.TabStop = False
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(101, 272)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'rtbEditText
        '
        Me.rtbEditText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbEditText.BackColor = My.MySettings.Default.EditObjStrBackColor
        Me.rtbEditText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbEditText.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", My.MySettings.Default, "EditObjStrBackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.rtbEditText.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rtbEditText.Location = New System.Drawing.Point(301, 52)
        Me.rtbEditText.Name = "rtbEditText"
        Me.rtbEditText.Size = New System.Drawing.Size(482, 170)
        Me.rtbEditText.TabIndex = 5
        Me.rtbEditText.Text = ""
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSetColor, Me.lblColor, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.txtSize, Me.ToolStripSeparator2, Me.btnUpdate, Me.ToolStripSeparator3, Me.btnBackColorChange, Me.ToolStripSeparator4, Me.btnAddDataItem})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(638, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnSetColor
        '
        Me.btnSetColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetColor.Image = CType(resources.GetObject("btnSetColor.Image"), System.Drawing.Image)
        Me.btnSetColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetColor.Name = "btnSetColor"
        Me.btnSetColor.Size = New System.Drawing.Size(23, 22)
        Me.btnSetColor.Text = "ToolStripButton2"
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Transparent
        Me.lblColor.ForeColor = System.Drawing.Color.Red
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(20, 22)
        Me.lblColor.Text = "■"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripLabel1.Text = "文字大きさ："
        '
        'txtSize
        '
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(50, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnUpdate
        '
        Me.btnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdate.Image = My.Resources.Resources.Up2
        Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdate.Text = "ToolStripButton1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnBackColorChange
        '
        Me.btnBackColorChange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBackColorChange.Image = CType(resources.GetObject("btnBackColorChange.Image"), System.Drawing.Image)
        Me.btnBackColorChange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBackColorChange.Name = "btnBackColorChange"
        Me.btnBackColorChange.Size = New System.Drawing.Size(84, 22)
        Me.btnBackColorChange.Text = "背景色の変更"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddDataItem
        '
        Me.btnAddDataItem.Image = My.Resources.Resources.lFolder3
        Me.btnAddDataItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDataItem.Name = "btnAddDataItem"
        Me.btnAddDataItem.Size = New System.Drawing.Size(148, 22)
        Me.btnAddDataItem.Text = "データアイテムの追加"
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(638, 318)
        Me.Controls.Add(Me.rtbEditText)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.AnimationPicture1)
        Me.Name = "Form2"
        Me.Text = "Form2"
        CType(Me.AnimationPicture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AnimationPicture1 As StageDesigner.AnimationPicture
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents rtbEditText As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSetColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblColor As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtSize As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBackColorChange As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddDataItem As System.Windows.Forms.ToolStripButton
End Class
