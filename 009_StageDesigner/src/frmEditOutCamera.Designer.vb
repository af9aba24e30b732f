<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditOutCamera
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditOutCamera))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoOutCameraNone = New System.Windows.Forms.RadioButton
        Me.rdoOutCameraOK = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstEventStarts = New StageDesigner.EventStartListView
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoOutCameraNone)
        Me.GroupBox1.Controls.Add(Me.rdoOutCameraOK)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lstEventStarts)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 248)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "イベント開始条件の設定"
        '
        'rdoOutCameraNone
        '
        Me.rdoOutCameraNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoOutCameraNone.AutoSize = True
        Me.rdoOutCameraNone.Location = New System.Drawing.Point(252, 224)
        Me.rdoOutCameraNone.Name = "rdoOutCameraNone"
        Me.rdoOutCameraNone.Size = New System.Drawing.Size(80, 16)
        Me.rdoOutCameraNone.TabIndex = 3
        Me.rdoOutCameraNone.Text = "拒否に設定"
        Me.rdoOutCameraNone.UseVisualStyleBackColor = True
        '
        'rdoOutCameraOK
        '
        Me.rdoOutCameraOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoOutCameraOK.AutoSize = True
        Me.rdoOutCameraOK.Checked = True
        Me.rdoOutCameraOK.Location = New System.Drawing.Point(160, 224)
        Me.rdoOutCameraOK.Name = "rdoOutCameraOK"
        Me.rdoOutCameraOK.Size = New System.Drawing.Size(80, 16)
        Me.rdoOutCameraOK.TabIndex = 2
        Me.rdoOutCameraOK.TabStop = True
        Me.rdoOutCameraOK.Text = "許可に設定"
        Me.rdoOutCameraOK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(80, 224)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "画面外実行を"
        '
        'lstEventStarts
        '
        Me.lstEventStarts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEventStarts.Location = New System.Drawing.Point(24, 16)
        Me.lstEventStarts.Name = "lstEventStarts"
        Me.lstEventStarts.ReferenceEventStartList = Nothing
        Me.lstEventStarts.Size = New System.Drawing.Size(312, 200)
        Me.lstEventStarts.TabIndex = 0
        Me.lstEventStarts.UseCompatibleStateImageBehavior = False
        Me.lstEventStarts.View = System.Windows.Forms.View.Details
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(296, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "決定"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "配置オブジェクトがカメラの外にあるときの振る舞いを設定します。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(48, 288)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(304, 36)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "画面外実行を許可に設定するか、拒否に設定するかを選択し、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "設定したいイベント開始条件の名称をダ" & _
            "ブルクリックすると、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "変更が適用されます。"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.EventIcon
        Me.PictureBox1.Location = New System.Drawing.Point(24, 288)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'frmEditOutCamera
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 369)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditOutCamera"
        Me.Text = "画面外活動の設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdoOutCameraNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOutCameraOK As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstEventStarts As StageDesigner.EventStartListView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
