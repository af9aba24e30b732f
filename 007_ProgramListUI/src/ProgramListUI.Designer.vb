Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgramListUI
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not (lFont Is Nothing) Then lFont.Dispose()
        If Not (lImageBuffer Is Nothing) Then lImageBuffer.Dispose()
        If Not (lFlagImageItem Is Nothing) Then lFlagImageItem.Dispose()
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
        Me.scrY = New System.Windows.Forms.VScrollBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'scrY
        '
        Me.scrY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scrY.LargeChange = 1
        Me.scrY.Location = New System.Drawing.Point(0, 0)
        Me.scrY.Maximum = 0
        Me.scrY.Name = "scrY"
        Me.scrY.Size = New System.Drawing.Size(16, 115)
        Me.scrY.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.scrY)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(213, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(16, 115)
        Me.Panel1.TabIndex = 3
        '
        'ProgramListUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ProgramListUI"
        Me.Size = New System.Drawing.Size(229, 115)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents scrY As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
