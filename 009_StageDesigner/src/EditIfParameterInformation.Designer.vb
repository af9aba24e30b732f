<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditIfParameterInformation
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        '終了処理を実行する
        disposeitem()
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        grpCompare1 = Nothing
        lblCompareValInfo = Nothing
        pnlCompare = Nothing
        cmbCompare = Nothing
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpCompare1 = New System.Windows.Forms.GroupBox
        Me.cmbCompare = New ComboEx.NonLeakComboV2
        Me.lblCompareValInfo = New System.Windows.Forms.Label
        Me.pnlCompare = New System.Windows.Forms.Panel
        Me.grpCompare1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCompare1
        '
        Me.grpCompare1.Controls.Add(Me.cmbCompare)
        Me.grpCompare1.Controls.Add(Me.lblCompareValInfo)
        Me.grpCompare1.Controls.Add(Me.pnlCompare)
        Me.grpCompare1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCompare1.Location = New System.Drawing.Point(0, 0)
        Me.grpCompare1.Name = "grpCompare1"
        Me.grpCompare1.Size = New System.Drawing.Size(318, 109)
        Me.grpCompare1.TabIndex = 2
        Me.grpCompare1.TabStop = False
        Me.grpCompare1.Text = "比較対象１"
        '
        'cmbCompare
        '
        Me.cmbCompare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCompare.BackColor = System.Drawing.Color.White
        Me.cmbCompare.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmbCompare.Location = New System.Drawing.Point(12, 20)
        Me.cmbCompare.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCompare.Name = "cmbCompare"
        Me.cmbCompare.SelectedIndex = -1
        Me.cmbCompare.Size = New System.Drawing.Size(290, 24)
        Me.cmbCompare.TabIndex = 4
        '
        'lblCompareValInfo
        '
        Me.lblCompareValInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCompareValInfo.Location = New System.Drawing.Point(8, 48)
        Me.lblCompareValInfo.Name = "lblCompareValInfo"
        Me.lblCompareValInfo.Size = New System.Drawing.Size(294, 20)
        Me.lblCompareValInfo.TabIndex = 3
        Me.lblCompareValInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlCompare
        '
        Me.pnlCompare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCompare.Location = New System.Drawing.Point(8, 72)
        Me.pnlCompare.Name = "pnlCompare"
        Me.pnlCompare.Size = New System.Drawing.Size(294, 20)
        Me.pnlCompare.TabIndex = 2
        '
        'EditIfParameterInformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpCompare1)
        Me.Name = "EditIfParameterInformation"
        Me.Size = New System.Drawing.Size(318, 109)
        Me.grpCompare1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCompare1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCompareValInfo As System.Windows.Forms.Label
    Friend WithEvents pnlCompare As System.Windows.Forms.Panel
    Friend WithEvents cmbCompare As ComboEx.NonLeakComboV2
End Class
