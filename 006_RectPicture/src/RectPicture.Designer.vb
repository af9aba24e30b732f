<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RectPicture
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
        Me.scrY = New System.Windows.Forms.VScrollBar()
        Me.scrX = New System.Windows.Forms.HScrollBar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'scrY
        '
        Me.scrY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scrY.Location = New System.Drawing.Point(0, 0)
        Me.scrY.Name = "scrY"
        Me.scrY.Size = New System.Drawing.Size(16, 255)
        Me.scrY.TabIndex = 0
        '
        'scrX
        '
        Me.scrX.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.scrX.Location = New System.Drawing.Point(0, 255)
        Me.scrX.Name = "scrX"
        Me.scrX.Size = New System.Drawing.Size(297, 16)
        Me.scrX.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button1.Location = New System.Drawing.Point(0, 255)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(16, 16)
        Me.Button1.TabIndex = 2
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.scrY)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(297, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(16, 271)
        Me.Panel1.TabIndex = 3
        '
        'RectPicture
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.scrX)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "RectPicture"
        Me.Size = New System.Drawing.Size(313, 271)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents scrY As System.Windows.Forms.VScrollBar
    Friend WithEvents scrX As System.Windows.Forms.HScrollBar
    Friend WithEvents Button1 As Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
