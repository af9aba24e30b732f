<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChkRectFilter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChkRectFilter))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoRectAll = New System.Windows.Forms.RadioButton()
        Me.rdoRectSelect = New System.Windows.Forms.RadioButton()
        Me.grpSelectRect = New System.Windows.Forms.GroupBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.HitRects = New StageDesigner.HitRectTreeUI()
        Me.GroupBox1.SuspendLayout()
        Me.grpSelectRect.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoRectAll)
        Me.GroupBox1.Controls.Add(Me.rdoRectSelect)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(336, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "判定矩形の範囲"
        '
        'rdoRectAll
        '
        Me.rdoRectAll.AutoSize = True
        Me.rdoRectAll.Checked = True
        Me.rdoRectAll.Location = New System.Drawing.Point(64, 24)
        Me.rdoRectAll.Name = "rdoRectAll"
        Me.rdoRectAll.Size = New System.Drawing.Size(162, 16)
        Me.rdoRectAll.TabIndex = 1
        Me.rdoRectAll.TabStop = True
        Me.rdoRectAll.Text = "すべての判定矩形を確認する"
        Me.rdoRectAll.UseVisualStyleBackColor = True
        '
        'rdoRectSelect
        '
        Me.rdoRectSelect.AutoSize = True
        Me.rdoRectSelect.Location = New System.Drawing.Point(64, 48)
        Me.rdoRectSelect.Name = "rdoRectSelect"
        Me.rdoRectSelect.Size = New System.Drawing.Size(178, 16)
        Me.rdoRectSelect.TabIndex = 2
        Me.rdoRectSelect.Text = "特定の判定矩形のみを確認する"
        Me.rdoRectSelect.UseVisualStyleBackColor = True
        '
        'grpSelectRect
        '
        Me.grpSelectRect.Controls.Add(Me.HitRects)
        Me.grpSelectRect.Enabled = False
        Me.grpSelectRect.Location = New System.Drawing.Point(16, 104)
        Me.grpSelectRect.Name = "grpSelectRect"
        Me.grpSelectRect.Size = New System.Drawing.Size(336, 168)
        Me.grpSelectRect.TabIndex = 1
        Me.grpSelectRect.TabStop = False
        Me.grpSelectRect.Text = "確認する判定矩形の選択"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(200, 288)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(280, 288)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'HitRects
        '
        Me.HitRects.EditObject = Nothing
        Me.HitRects.Location = New System.Drawing.Point(24, 24)
        Me.HitRects.Name = "HitRects"
        Me.HitRects.SelectedHitRect = Nothing
        Me.HitRects.Size = New System.Drawing.Size(296, 136)
        Me.HitRects.TabIndex = 0
        '
        'ChkRectFilter
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(372, 327)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpSelectRect)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChkRectFilter"
        Me.ShowInTaskbar = False
        Me.Text = "判定矩形の選択"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpSelectRect.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoRectAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRectSelect As System.Windows.Forms.RadioButton
    Friend WithEvents grpSelectRect As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents HitRects As StageDesigner.HitRectTreeUI
End Class
