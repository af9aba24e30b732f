<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NonLeakComboV2
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            Try
                '抜け漏れを防ぐ
                Do Until Me.mnuItem.Items.Count = 0
                    Me.mnuItem.Items(0).Dispose()
                Loop
            Catch ex As Exception
                Debugger.Break()
            End Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnDropDown = New System.Windows.Forms.Button()
        Me.mnuItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnSelList = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnDropDown
        '
        Me.btnDropDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnDropDown.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDropDown.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnDropDown.FlatAppearance.BorderSize = 0
        Me.btnDropDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDropDown.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDropDown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnDropDown.Location = New System.Drawing.Point(208, 0)
        Me.btnDropDown.Name = "btnDropDown"
        Me.btnDropDown.Size = New System.Drawing.Size(22, 22)
        Me.btnDropDown.TabIndex = 0
        Me.btnDropDown.Text = "▼"
        Me.btnDropDown.UseVisualStyleBackColor = False
        '
        'mnuItem
        '
        Me.mnuItem.AutoSize = False
        Me.mnuItem.Name = "mnuItem"
        Me.mnuItem.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuItem.ShowImageMargin = False
        Me.mnuItem.Size = New System.Drawing.Size(36, 4)
        '
        'btnSelList
        '
        Me.btnSelList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSelList.FlatAppearance.BorderSize = 0
        Me.btnSelList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSelList.Location = New System.Drawing.Point(0, 0)
        Me.btnSelList.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSelList.Name = "btnSelList"
        Me.btnSelList.Size = New System.Drawing.Size(208, 22)
        Me.btnSelList.TabIndex = 1
        Me.btnSelList.Text = "---"
        Me.btnSelList.UseVisualStyleBackColor = True
        '
        'NonLeakComboV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.btnSelList)
        Me.Controls.Add(Me.btnDropDown)
        Me.Name = "NonLeakComboV2"
        Me.Size = New System.Drawing.Size(230, 22)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnDropDown As System.Windows.Forms.Button
    Friend WithEvents mnuItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnSelList As System.Windows.Forms.Button

End Class
