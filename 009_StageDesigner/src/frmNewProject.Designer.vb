<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewProject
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewProject))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtProjectPath = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.txtOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRef = New System.Windows.Forms.Button()
        Me.HelpButton1 = New StageDesigner.HelpButton()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Gold
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(336, 128)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 31)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "キャンセル"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtProjectPath
        '
        Me.txtProjectPath.Location = New System.Drawing.Point(104, 64)
        Me.txtProjectPath.Name = "txtProjectPath"
        Me.txtProjectPath.Size = New System.Drawing.Size(312, 19)
        Me.txtProjectPath.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(64, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 12)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "場所："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "プロジェクト名："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(249, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "プロジェクト名を入力し、決定ボタンを押してください。"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(104, 88)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(312, 19)
        Me.txtProjectName.TabIndex = 15
        '
        'txtOK
        '
        Me.txtOK.BackColor = System.Drawing.Color.Gold
        Me.txtOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.txtOK.Location = New System.Drawing.Point(432, 128)
        Me.txtOK.Name = "txtOK"
        Me.txtOK.Size = New System.Drawing.Size(91, 31)
        Me.txtOK.TabIndex = 14
        Me.txtOK.Text = "決定"
        Me.txtOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gold
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(540, 24)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "プロジェクトの新規作成"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRef
        '
        Me.btnRef.BackColor = System.Drawing.Color.White
        Me.btnRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRef.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRef.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnRef.Image = My.Resources.Resources.lFolder
        Me.btnRef.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRef.Location = New System.Drawing.Point(416, 64)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(64, 19)
        Me.btnRef.TabIndex = 21
        Me.btnRef.Text = "参照"
        Me.btnRef.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRef.UseVisualStyleBackColor = False
        '
        'HelpButton1
        '
        Me.HelpButton1.BackColor = System.Drawing.Color.Transparent
        Me.HelpButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpButton1.ForeColor = System.Drawing.Color.Transparent
        Me.HelpButton1.Image = CType(resources.GetObject("HelpButton1.Image"), System.Drawing.Image)
        Me.HelpButton1.Location = New System.Drawing.Point(264, 32)
        Me.HelpButton1.Name = "HelpButton1"
        Me.HelpButton1.OpenHelpFileName = Nothing
        Me.HelpButton1.Size = New System.Drawing.Size(19, 19)
        Me.HelpButton1.TabIndex = 23
        Me.HelpButton1.UseVisualStyleBackColor = True
        '
        'frmNewProject
        '
        Me.AcceptButton = Me.txtOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(540, 177)
        Me.Controls.Add(Me.HelpButton1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRef)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtProjectPath)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtProjectName)
        Me.Controls.Add(Me.txtOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNewProject"
        Me.Text = "プロジェクトの新規作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtProjectPath As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Friend WithEvents txtOK As System.Windows.Forms.Button
    Friend WithEvents btnRef As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HelpButton1 As StageDesigner.HelpButton
End Class
