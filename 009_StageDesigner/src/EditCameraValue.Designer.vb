<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditCameraValue
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtX = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtY = New System.Windows.Forms.TextBox
        Me.chkSetAutoPos = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(48, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(136, 19)
        Me.txtName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "名称："
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(48, 32)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(44, 19)
        Me.txtX.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "X位置："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(100, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Y位置："
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(140, 32)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(44, 19)
        Me.txtY.TabIndex = 5
        '
        'chkSetAutoPos
        '
        Me.chkSetAutoPos.AutoSize = True
        Me.chkSetAutoPos.Location = New System.Drawing.Point(4, 60)
        Me.chkSetAutoPos.Name = "chkSetAutoPos"
        Me.chkSetAutoPos.Size = New System.Drawing.Size(199, 16)
        Me.chkSetAutoPos.TabIndex = 6
        Me.chkSetAutoPos.Text = "ルート実行時、開始点にカメラを移動"
        Me.chkSetAutoPos.UseVisualStyleBackColor = True
        '
        'EditCameraValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkSetAutoPos)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtName)
        Me.Name = "EditCameraValue"
        Me.Size = New System.Drawing.Size(202, 83)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents txtX As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents chkSetAutoPos As System.Windows.Forms.CheckBox

End Class
