<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnTestGraphic = New System.Windows.Forms.Button
        Me.btnTestSound = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnlCheckGraphic = New System.Windows.Forms.Panel
        Me.lblChkGraphic = New System.Windows.Forms.Label
        Me.pnlCheckSound = New System.Windows.Forms.Panel
        Me.lblCheckSound = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCheckGraphic.SuspendLayout()
        Me.pnlCheckSound.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gold
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(489, 32)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(56, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "ステージデザイナー動作確認プログラム"
        '
        'btnTestGraphic
        '
        Me.btnTestGraphic.Location = New System.Drawing.Point(40, 104)
        Me.btnTestGraphic.Name = "btnTestGraphic"
        Me.btnTestGraphic.Size = New System.Drawing.Size(136, 40)
        Me.btnTestGraphic.TabIndex = 1
        Me.btnTestGraphic.Text = "グラフィックの動作確認"
        Me.btnTestGraphic.UseVisualStyleBackColor = True
        '
        'btnTestSound
        '
        Me.btnTestSound.Location = New System.Drawing.Point(40, 152)
        Me.btnTestSound.Name = "btnTestSound"
        Me.btnTestSound.Size = New System.Drawing.Size(136, 40)
        Me.btnTestSound.TabIndex = 2
        Me.btnTestSound.Text = "サウンドの動作確認"
        Me.btnTestSound.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(48, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(344, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "このプログラムでは、DirectXによる起動トラブルを調査することができます。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(48, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(328, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "下のボタンを押すことで、各機能が正常に動作しているかどうかを確認"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(376, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "してください。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(184, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 12)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "※音がでます。"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(168, 224)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(136, 24)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlCheckGraphic
        '
        Me.pnlCheckGraphic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCheckGraphic.Controls.Add(Me.lblChkGraphic)
        Me.pnlCheckGraphic.Location = New System.Drawing.Point(184, 104)
        Me.pnlCheckGraphic.Name = "pnlCheckGraphic"
        Me.pnlCheckGraphic.Size = New System.Drawing.Size(280, 40)
        Me.pnlCheckGraphic.TabIndex = 8
        '
        'lblChkGraphic
        '
        Me.lblChkGraphic.AutoSize = True
        Me.lblChkGraphic.Location = New System.Drawing.Point(8, 8)
        Me.lblChkGraphic.Name = "lblChkGraphic"
        Me.lblChkGraphic.Size = New System.Drawing.Size(105, 12)
        Me.lblChkGraphic.TabIndex = 10
        Me.lblChkGraphic.Text = "←左のボタンをクリック"
        '
        'pnlCheckSound
        '
        Me.pnlCheckSound.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCheckSound.Controls.Add(Me.lblCheckSound)
        Me.pnlCheckSound.Location = New System.Drawing.Point(184, 152)
        Me.pnlCheckSound.Name = "pnlCheckSound"
        Me.pnlCheckSound.Size = New System.Drawing.Size(280, 40)
        Me.pnlCheckSound.TabIndex = 9
        '
        'lblCheckSound
        '
        Me.lblCheckSound.AutoSize = True
        Me.lblCheckSound.Location = New System.Drawing.Point(8, 8)
        Me.lblCheckSound.Name = "lblCheckSound"
        Me.lblCheckSound.Size = New System.Drawing.Size(105, 12)
        Me.lblCheckSound.TabIndex = 11
        Me.lblCheckSound.Text = "←左のボタンをクリック"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(489, 266)
        Me.Controls.Add(Me.pnlCheckSound)
        Me.Controls.Add(Me.pnlCheckGraphic)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnTestSound)
        Me.Controls.Add(Me.btnTestGraphic)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "ステージデザイナー動作確認プログラム"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCheckGraphic.ResumeLayout(False)
        Me.pnlCheckGraphic.PerformLayout()
        Me.pnlCheckSound.ResumeLayout(False)
        Me.pnlCheckSound.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnTestGraphic As System.Windows.Forms.Button
    Friend WithEvents btnTestSound As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlCheckGraphic As System.Windows.Forms.Panel
    Friend WithEvents lblChkGraphic As System.Windows.Forms.Label
    Friend WithEvents pnlCheckSound As System.Windows.Forms.Panel
    Friend WithEvents lblCheckSound As System.Windows.Forms.Label

End Class
