<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditMapGroupRank
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditMapGroupRank))
        Me.lstMapGroups = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRankUp = New System.Windows.Forms.ToolStripButton()
        Me.btnRankDown = New System.Windows.Forms.ToolStripButton()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstMapGroups
        '
        Me.lstMapGroups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lstMapGroups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstMapGroups.FullRowSelect = True
        Me.lstMapGroups.Location = New System.Drawing.Point(0, 24)
        Me.lstMapGroups.Name = "lstMapGroups"
        Me.lstMapGroups.Size = New System.Drawing.Size(320, 304)
        Me.lstMapGroups.TabIndex = 0
        Me.lstMapGroups.UseCompatibleStateImageBehavior = False
        Me.lstMapGroups.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "グループ名称"
        Me.ColumnHeader1.Width = 146
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "内部管理ID"
        Me.ColumnHeader2.Width = 84
        '
        'tolEditTools
        '
        Me.tolEditTools.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAdd, Me.btnDelete, Me.ToolStripSeparator1, Me.btnRankUp, Me.btnRankDown})
        Me.tolEditTools.Location = New System.Drawing.Point(0, 0)
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.Size = New System.Drawing.Size(322, 25)
        Me.tolEditTools.TabIndex = 1
        Me.tolEditTools.Text = "ToolStrip1"
        '
        'btnAdd
        '
        Me.btnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(23, 22)
        Me.btnAdd.Text = "ToolStripButton1"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(23, 22)
        Me.btnDelete.Text = "ToolStripButton2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnRankUp
        '
        Me.btnRankUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRankUp.Image = CType(resources.GetObject("btnRankUp.Image"), System.Drawing.Image)
        Me.btnRankUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRankUp.Name = "btnRankUp"
        Me.btnRankUp.Size = New System.Drawing.Size(23, 22)
        Me.btnRankUp.Text = "ToolStripButton3"
        '
        'btnRankDown
        '
        Me.btnRankDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRankDown.Image = CType(resources.GetObject("btnRankDown.Image"), System.Drawing.Image)
        Me.btnRankDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRankDown.Name = "btnRankDown"
        Me.btnRankDown.Size = New System.Drawing.Size(23, 22)
        Me.btnRankDown.Text = "ToolStripButton4"
        '
        'EditMapGroupRank
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tolEditTools)
        Me.Controls.Add(Me.lstMapGroups)
        Me.Name = "EditMapGroupRank"
        Me.Size = New System.Drawing.Size(322, 329)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstMapGroups As System.Windows.Forms.ListView
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRankUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRankDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader

End Class
