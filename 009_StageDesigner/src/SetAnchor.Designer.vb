<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetAnchor
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetAnchor))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.chkTop = New System.Windows.Forms.CheckBox()
        Me.chkBottom = New System.Windows.Forms.CheckBox()
        Me.chkRight = New System.Windows.Forms.CheckBox()
        Me.chkLeft = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(64, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(96, 104)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'chkTop
        '
        Me.chkTop.AutoSize = True
        Me.chkTop.Location = New System.Drawing.Point(88, 48)
        Me.chkTop.Name = "chkTop"
        Me.chkTop.Size = New System.Drawing.Size(48, 16)
        Me.chkTop.TabIndex = 2
        Me.chkTop.Text = "上部"
        Me.chkTop.UseVisualStyleBackColor = True
        '
        'chkBottom
        '
        Me.chkBottom.AutoSize = True
        Me.chkBottom.Location = New System.Drawing.Point(88, 152)
        Me.chkBottom.Name = "chkBottom"
        Me.chkBottom.Size = New System.Drawing.Size(48, 16)
        Me.chkBottom.TabIndex = 3
        Me.chkBottom.Text = "下部"
        Me.chkBottom.UseVisualStyleBackColor = True
        '
        'chkRight
        '
        Me.chkRight.AutoSize = True
        Me.chkRight.Location = New System.Drawing.Point(168, 104)
        Me.chkRight.Name = "chkRight"
        Me.chkRight.Size = New System.Drawing.Size(48, 16)
        Me.chkRight.TabIndex = 4
        Me.chkRight.Text = "右部"
        Me.chkRight.UseVisualStyleBackColor = True
        '
        'chkLeft
        '
        Me.chkLeft.AutoSize = True
        Me.chkLeft.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLeft.Location = New System.Drawing.Point(16, 104)
        Me.chkLeft.Name = "chkLeft"
        Me.chkLeft.Size = New System.Drawing.Size(48, 16)
        Me.chkLeft.TabIndex = 5
        Me.chkLeft.Text = "左部"
        Me.chkLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLeft.UseVisualStyleBackColor = True
        '
        'SetAnchor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkLeft)
        Me.Controls.Add(Me.chkRight)
        Me.Controls.Add(Me.chkBottom)
        Me.Controls.Add(Me.chkTop)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "SetAnchor"
        Me.Size = New System.Drawing.Size(218, 228)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkTop As System.Windows.Forms.CheckBox
    Friend WithEvents chkBottom As System.Windows.Forms.CheckBox
    Friend WithEvents chkRight As System.Windows.Forms.CheckBox
    Friend WithEvents chkLeft As System.Windows.Forms.CheckBox

End Class
