<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditMapControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Me.pnlRender.Controls.Clear()
        Try
            If flgAddEditMapList Then
                MapEditInterface.EditMapList.Remove(Me.lI_FMapEdit.EditMap)
            End If
        Catch
        End Try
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
        Me.components = New System.ComponentModel.Container()
        Me.btnDebug = New System.Windows.Forms.Button()
        Me.MapScrollY = New System.Windows.Forms.VScrollBar()
        Me.MapScrollX = New System.Windows.Forms.HScrollBar()
        Me.mnuCursorPutObjs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlRender = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.mnuCursorPutObjs.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDebug
        '
        Me.btnDebug.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDebug.Location = New System.Drawing.Point(0, 0)
        Me.btnDebug.Name = "btnDebug"
        Me.btnDebug.Size = New System.Drawing.Size(16, 16)
        Me.btnDebug.TabIndex = 5
        Me.btnDebug.UseVisualStyleBackColor = True
        '
        'MapScrollY
        '
        Me.MapScrollY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapScrollY.LargeChange = 32
        Me.MapScrollY.Location = New System.Drawing.Point(0, 0)
        Me.MapScrollY.Name = "MapScrollY"
        Me.MapScrollY.Size = New System.Drawing.Size(16, 308)
        Me.MapScrollY.SmallChange = 16
        Me.MapScrollY.TabIndex = 2
        '
        'MapScrollX
        '
        Me.MapScrollX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapScrollX.LargeChange = 16
        Me.MapScrollX.Location = New System.Drawing.Point(0, 0)
        Me.MapScrollX.Maximum = 15
        Me.MapScrollX.Name = "MapScrollX"
        Me.MapScrollX.Size = New System.Drawing.Size(397, 16)
        Me.MapScrollX.SmallChange = 16
        Me.MapScrollX.TabIndex = 4
        '
        'mnuCursorPutObjs
        '
        Me.mnuCursorPutObjs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AToolStripMenuItem})
        Me.mnuCursorPutObjs.Name = "mnuCursorPutObjs"
        Me.mnuCursorPutObjs.Size = New System.Drawing.Size(84, 26)
        '
        'AToolStripMenuItem
        '
        Me.AToolStripMenuItem.Name = "AToolStripMenuItem"
        Me.AToolStripMenuItem.Size = New System.Drawing.Size(83, 22)
        Me.AToolStripMenuItem.Text = "a"
        '
        'pnlRender
        '
        Me.pnlRender.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRender.Location = New System.Drawing.Point(0, 0)
        Me.pnlRender.Name = "pnlRender"
        Me.pnlRender.Size = New System.Drawing.Size(413, 324)
        Me.pnlRender.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MapScrollY)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(397, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(16, 324)
        Me.Panel1.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.MapScrollX)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 308)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(397, 16)
        Me.Panel2.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnDebug)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 308)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(16, 16)
        Me.Panel3.TabIndex = 0
        '
        'EditMapControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlRender)
        Me.Name = "EditMapControl"
        Me.Size = New System.Drawing.Size(413, 324)
        Me.mnuCursorPutObjs.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDebug As System.Windows.Forms.Button
    Friend WithEvents MapScrollY As System.Windows.Forms.VScrollBar
    Friend WithEvents MapScrollX As System.Windows.Forms.HScrollBar
    Friend WithEvents mnuCursorPutObjs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlRender As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
