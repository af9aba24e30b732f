<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRunGame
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRunGame))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "EDGE6.ico")
        Me.ImageList1.Images.SetKeyName(1, "EDGE7.ico")
        Me.ImageList1.Images.SetKeyName(2, "bikkuri.ico")
        Me.ImageList1.Images.SetKeyName(3, "anim.ico")
        Me.ImageList1.Images.SetKeyName(4, "Button.ico")
        Me.ImageList1.Images.SetKeyName(5, "juuji.ico")
        Me.ImageList1.Images.SetKeyName(6, "2.ico")
        Me.ImageList1.Images.SetKeyName(7, "New1.ico")
        Me.ImageList1.Images.SetKeyName(8, "menu3-3.ico")
        Me.ImageList1.Images.SetKeyName(9, "Pause.ico")
        Me.ImageList1.Images.SetKeyName(10, "Play.ico")
        Me.ImageList1.Images.SetKeyName(11, "Monitor.ico")
        Me.ImageList1.Images.SetKeyName(12, "lFolder3.ico")
        Me.ImageList1.Images.SetKeyName(13, "down.ico")
        Me.ImageList1.Images.SetKeyName(14, "yazi2.ico")
        Me.ImageList1.Images.SetKeyName(15, "000.ico")
        Me.ImageList1.Images.SetKeyName(16, "Gomi.ico")
        Me.ImageList1.Images.SetKeyName(17, "pencil.ico")
        '
        'frmRunGame
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(217, 105)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRunGame"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TestPlay"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
