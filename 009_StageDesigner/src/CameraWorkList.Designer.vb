<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CameraWorkList
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CameraWorkList))
        Me.lstRoutes = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStripContainer7 = New System.Windows.Forms.ToolStripContainer()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewCameraWork = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteCameraWork = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditRoute = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFindCameraPos = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer7.ContentPanel.SuspendLayout()
        Me.ToolStripContainer7.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer7.SuspendLayout()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstRoutes
        '
        Me.lstRoutes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstRoutes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRoutes.FullRowSelect = True
        Me.lstRoutes.Location = New System.Drawing.Point(0, 0)
        Me.lstRoutes.Name = "lstRoutes"
        Me.lstRoutes.Size = New System.Drawing.Size(281, 300)
        Me.lstRoutes.TabIndex = 1
        Me.lstRoutes.UseCompatibleStateImageBehavior = False
        Me.lstRoutes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ルート名称"
        Me.ColumnHeader1.Width = 119
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "位置"
        Me.ColumnHeader2.Width = 83
        '
        'ToolStripContainer7
        '
        '
        'ToolStripContainer7.ContentPanel
        '
        Me.ToolStripContainer7.ContentPanel.Controls.Add(Me.lstRoutes)
        Me.ToolStripContainer7.ContentPanel.Size = New System.Drawing.Size(281, 300)
        Me.ToolStripContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer7.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer7.Name = "ToolStripContainer7"
        Me.ToolStripContainer7.Size = New System.Drawing.Size(281, 325)
        Me.ToolStripContainer7.TabIndex = 2
        Me.ToolStripContainer7.Text = "ToolStripContainer7"
        '
        'ToolStripContainer7.TopToolStripPanel
        '
        Me.ToolStripContainer7.TopToolStripPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripContainer7.TopToolStripPanel.Controls.Add(Me.tolEditTools)
        '
        'tolEditTools
        '
        Me.tolEditTools.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tolEditTools.Dock = System.Windows.Forms.DockStyle.None
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewCameraWork, Me.btnDeleteCameraWork, Me.ToolStripSeparator7, Me.btnEditRoute, Me.ToolStripSeparator1, Me.btnFindCameraPos})
        Me.tolEditTools.Location = New System.Drawing.Point(3, 0)
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.Size = New System.Drawing.Size(147, 25)
        Me.tolEditTools.TabIndex = 0
        Me.tolEditTools.Text = "tolEditTools"
        '
        'btnNewCameraWork
        '
        Me.btnNewCameraWork.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewCameraWork.Image = My.Resources.Resources.NewIcon
        Me.btnNewCameraWork.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewCameraWork.Name = "btnNewCameraWork"
        Me.btnNewCameraWork.Size = New System.Drawing.Size(23, 22)
        Me.btnNewCameraWork.Text = "カメラワークの新規作成"
        '
        'btnDeleteCameraWork
        '
        Me.btnDeleteCameraWork.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteCameraWork.Image = My.Resources.Resources.Gomi
        Me.btnDeleteCameraWork.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteCameraWork.Name = "btnDeleteCameraWork"
        Me.btnDeleteCameraWork.Size = New System.Drawing.Size(23, 22)
        Me.btnDeleteCameraWork.Text = "削除"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'btnEditRoute
        '
        Me.btnEditRoute.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditRoute.Image = CType(resources.GetObject("btnEditRoute.Image"), System.Drawing.Image)
        Me.btnEditRoute.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditRoute.Name = "btnEditRoute"
        Me.btnEditRoute.Size = New System.Drawing.Size(23, 22)
        Me.btnEditRoute.Text = "ルート設定"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnFindCameraPos
        '
        Me.btnFindCameraPos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindCameraPos.Image = CType(resources.GetObject("btnFindCameraPos.Image"), System.Drawing.Image)
        Me.btnFindCameraPos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindCameraPos.Name = "btnFindCameraPos"
        Me.btnFindCameraPos.Size = New System.Drawing.Size(23, 22)
        Me.btnFindCameraPos.Text = "カメラルートの始点を見つける"
        '
        'CameraWorkList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer7)
        Me.Name = "CameraWorkList"
        Me.Size = New System.Drawing.Size(281, 325)
        Me.ToolStripContainer7.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer7.ResumeLayout(False)
        Me.ToolStripContainer7.PerformLayout()
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstRoutes As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripContainer7 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewCameraWork As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteCameraWork As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEditRoute As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFindCameraPos As System.Windows.Forms.ToolStripButton

End Class
