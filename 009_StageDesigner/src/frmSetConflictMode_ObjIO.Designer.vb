<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetConflictMode_ObjIO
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpSameName = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.rdoSameIsIgnore = New System.Windows.Forms.RadioButton
        Me.rdoSameCheck = New System.Windows.Forms.RadioButton
        Me.rdoCheck = New System.Windows.Forms.RadioButton
        Me.grpSkip = New System.Windows.Forms.GroupBox
        Me.rdoDisconnect = New System.Windows.Forms.RadioButton
        Me.rdoConnect = New System.Windows.Forms.RadioButton
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.grpSameName.SuspendLayout()
        Me.grpSkip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(232, 280)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(91, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Hako
        Me.PictureBox1.Location = New System.Drawing.Point(16, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(429, 48)
        Me.Panel1.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(64, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "取り込みモードを設定してください。"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(328, 280)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(91, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpSameName
        '
        Me.grpSameName.Controls.Add(Me.RadioButton1)
        Me.grpSameName.Controls.Add(Me.rdoSameIsIgnore)
        Me.grpSameName.Controls.Add(Me.rdoSameCheck)
        Me.grpSameName.Controls.Add(Me.rdoCheck)
        Me.grpSameName.Location = New System.Drawing.Point(16, 56)
        Me.grpSameName.Name = "grpSameName"
        Me.grpSameName.Size = New System.Drawing.Size(400, 120)
        Me.grpSameName.TabIndex = 6
        Me.grpSameName.TabStop = False
        Me.grpSameName.Text = "同一名称のオブジェクトが取り込まれようとしたとき"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(32, 96)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(139, 16)
        Me.RadioButton1.TabIndex = 8
        Me.RadioButton1.Text = "無条件にすべて取り込む"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'rdoSameIsIgnore
        '
        Me.rdoSameIsIgnore.AutoSize = True
        Me.rdoSameIsIgnore.Location = New System.Drawing.Point(32, 72)
        Me.rdoSameIsIgnore.Name = "rdoSameIsIgnore"
        Me.rdoSameIsIgnore.Size = New System.Drawing.Size(270, 16)
        Me.rdoSameIsIgnore.TabIndex = 7
        Me.rdoSameIsIgnore.Text = "内容が同一かどうかを確認し、同一なら取り込まない"
        Me.rdoSameIsIgnore.UseVisualStyleBackColor = True
        '
        'rdoSameCheck
        '
        Me.rdoSameCheck.AutoSize = True
        Me.rdoSameCheck.Location = New System.Drawing.Point(32, 48)
        Me.rdoSameCheck.Name = "rdoSameCheck"
        Me.rdoSameCheck.Size = New System.Drawing.Size(314, 16)
        Me.rdoSameCheck.TabIndex = 6
        Me.rdoSameCheck.Text = "内容が同一かどうかを確認し、同一なら取り込むかどうかを聞く"
        Me.rdoSameCheck.UseVisualStyleBackColor = True
        '
        'rdoCheck
        '
        Me.rdoCheck.AutoSize = True
        Me.rdoCheck.Location = New System.Drawing.Point(32, 24)
        Me.rdoCheck.Name = "rdoCheck"
        Me.rdoCheck.Size = New System.Drawing.Size(128, 16)
        Me.rdoCheck.TabIndex = 5
        Me.rdoCheck.Text = "取り込むかどうかを聞く"
        Me.rdoCheck.UseVisualStyleBackColor = True
        '
        'grpSkip
        '
        Me.grpSkip.Controls.Add(Me.rdoDisconnect)
        Me.grpSkip.Controls.Add(Me.rdoConnect)
        Me.grpSkip.Location = New System.Drawing.Point(16, 192)
        Me.grpSkip.Name = "grpSkip"
        Me.grpSkip.Size = New System.Drawing.Size(400, 72)
        Me.grpSkip.TabIndex = 7
        Me.grpSkip.TabStop = False
        Me.grpSkip.Text = "取り込みをスキップした時の動作"
        '
        'rdoDisconnect
        '
        Me.rdoDisconnect.AutoSize = True
        Me.rdoDisconnect.Location = New System.Drawing.Point(32, 48)
        Me.rdoDisconnect.Name = "rdoDisconnect"
        Me.rdoDisconnect.Size = New System.Drawing.Size(76, 16)
        Me.rdoDisconnect.TabIndex = 10
        Me.rdoDisconnect.Text = "接続しない"
        Me.rdoDisconnect.UseVisualStyleBackColor = True
        '
        'rdoConnect
        '
        Me.rdoConnect.AutoSize = True
        Me.rdoConnect.Location = New System.Drawing.Point(32, 24)
        Me.rdoConnect.Name = "rdoConnect"
        Me.rdoConnect.Size = New System.Drawing.Size(271, 16)
        Me.rdoConnect.TabIndex = 9
        Me.rdoConnect.Text = "既にプロジェクトに存在するオブジェクトと接続を試みる"
        Me.rdoConnect.UseVisualStyleBackColor = True
        '
        'frmSetConflictMode_ObjIO
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(429, 311)
        Me.Controls.Add(Me.grpSkip)
        Me.Controls.Add(Me.grpSameName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetConflictMode_ObjIO"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "取り込みモードの設定"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpSameName.ResumeLayout(False)
        Me.grpSameName.PerformLayout()
        Me.grpSkip.ResumeLayout(False)
        Me.grpSkip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoCheck As System.Windows.Forms.RadioButton
    Friend WithEvents grpSameName As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSameIsIgnore As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSameCheck As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents grpSkip As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDisconnect As System.Windows.Forms.RadioButton
    Friend WithEvents rdoConnect As System.Windows.Forms.RadioButton
End Class
