<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLayerSelect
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLayerSelect))
        Me.lstMapLayer = New System.Windows.Forms.ListView()
        Me.Col1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Col2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Col3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Col4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuLayer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniLayerProperty = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgProjExp = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewLayer = New System.Windows.Forms.ToolStripButton()
        Me.btnDelLayer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRankUpLayer = New System.Windows.Forms.ToolStripButton()
        Me.btnRankDownLayer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditProperty = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddBackPictureLayer = New System.Windows.Forms.ToolStripButton()
        Me.mnuLayer.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstMapLayer
        '
        Me.lstMapLayer.AllowColumnReorder = True
        Me.lstMapLayer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstMapLayer.CheckBoxes = True
        Me.lstMapLayer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Col1, Me.Col2, Me.Col3, Me.Col4, Me.ColumnHeader1})
        Me.lstMapLayer.ContextMenuStrip = Me.mnuLayer
        Me.lstMapLayer.FullRowSelect = True
        Me.lstMapLayer.GridLines = True
        Me.lstMapLayer.LargeImageList = Me.imgProjExp
        Me.lstMapLayer.Location = New System.Drawing.Point(0, 0)
        Me.lstMapLayer.MultiSelect = False
        Me.lstMapLayer.Name = "lstMapLayer"
        Me.lstMapLayer.Size = New System.Drawing.Size(240, 280)
        Me.lstMapLayer.SmallImageList = Me.imgProjExp
        Me.lstMapLayer.TabIndex = 5
        Me.lstMapLayer.UseCompatibleStateImageBehavior = False
        Me.lstMapLayer.View = System.Windows.Forms.View.Details
        '
        'Col1
        '
        Me.Col1.Text = "レイヤー名"
        Me.Col1.Width = 121
        '
        'Col2
        '
        Me.Col2.Text = "順位"
        '
        'Col3
        '
        Me.Col3.Text = "編集単位幅"
        '
        'Col4
        '
        Me.Col4.Text = "編集単位高さ"
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "内部ID"
        '
        'mnuLayer
        '
        Me.mnuLayer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniLayerProperty})
        Me.mnuLayer.Name = "mnuLayer"
        Me.mnuLayer.Size = New System.Drawing.Size(197, 26)
        '
        'mniLayerProperty
        '
        Me.mniLayerProperty.Name = "mniLayerProperty"
        Me.mniLayerProperty.Size = New System.Drawing.Size(196, 22)
        Me.mniLayerProperty.Text = "レイヤーのプロパティ"
        '
        'imgProjExp
        '
        Me.imgProjExp.ImageStream = CType(resources.GetObject("imgProjExp.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgProjExp.TransparentColor = System.Drawing.Color.Transparent
        Me.imgProjExp.Images.SetKeyName(0, "KamiDai.ico")
        Me.imgProjExp.Images.SetKeyName(1, "LAYER.ico")
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lstMapLayer)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(241, 281)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(241, 306)
        Me.ToolStripContainer1.TabIndex = 6
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tolEditTools)
        '
        'tolEditTools
        '
        Me.tolEditTools.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tolEditTools.Dock = System.Windows.Forms.DockStyle.None
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewLayer, Me.btnDelLayer, Me.ToolStripSeparator1, Me.btnRankUpLayer, Me.btnRankDownLayer, Me.ToolStripSeparator2, Me.btnEditProperty, Me.ToolStripSeparator3, Me.btnAddBackPictureLayer})
        Me.tolEditTools.Location = New System.Drawing.Point(3, 0)
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.Size = New System.Drawing.Size(199, 25)
        Me.tolEditTools.TabIndex = 0
        '
        'btnNewLayer
        '
        Me.btnNewLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewLayer.Image = CType(resources.GetObject("btnNewLayer.Image"), System.Drawing.Image)
        Me.btnNewLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewLayer.Name = "btnNewLayer"
        Me.btnNewLayer.Size = New System.Drawing.Size(23, 22)
        Me.btnNewLayer.Text = "レイヤーを新規作成する"
        '
        'btnDelLayer
        '
        Me.btnDelLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelLayer.Image = Global.StageDesigner.My.Resources.Resources.Gomi
        Me.btnDelLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelLayer.Name = "btnDelLayer"
        Me.btnDelLayer.Size = New System.Drawing.Size(23, 22)
        Me.btnDelLayer.Text = "選択されたレイヤーを削除する"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnRankUpLayer
        '
        Me.btnRankUpLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRankUpLayer.Image = CType(resources.GetObject("btnRankUpLayer.Image"), System.Drawing.Image)
        Me.btnRankUpLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRankUpLayer.Name = "btnRankUpLayer"
        Me.btnRankUpLayer.Size = New System.Drawing.Size(23, 22)
        Me.btnRankUpLayer.Text = "選択されたレイヤーの順位を上げる"
        '
        'btnRankDownLayer
        '
        Me.btnRankDownLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRankDownLayer.Image = CType(resources.GetObject("btnRankDownLayer.Image"), System.Drawing.Image)
        Me.btnRankDownLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRankDownLayer.Name = "btnRankDownLayer"
        Me.btnRankDownLayer.Size = New System.Drawing.Size(23, 22)
        Me.btnRankDownLayer.Text = "選択されたレイヤーの順位を下げる"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnEditProperty
        '
        Me.btnEditProperty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditProperty.Image = Global.StageDesigner.My.Resources.Resources.Edit
        Me.btnEditProperty.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditProperty.Name = "btnEditProperty"
        Me.btnEditProperty.Size = New System.Drawing.Size(23, 22)
        Me.btnEditProperty.Text = "選択されたレイヤーの設定を変更する"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddBackPictureLayer
        '
        Me.btnAddBackPictureLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddBackPictureLayer.Image = CType(resources.GetObject("btnAddBackPictureLayer.Image"), System.Drawing.Image)
        Me.btnAddBackPictureLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddBackPictureLayer.Name = "btnAddBackPictureLayer"
        Me.btnAddBackPictureLayer.Size = New System.Drawing.Size(23, 22)
        Me.btnAddBackPictureLayer.Text = "背景エディタ"
        '
        'frmLayerSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(241, 306)
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLayerSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.mnuLayer.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstMapLayer As System.Windows.Forms.ListView
    Friend WithEvents Col1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgProjExp As System.Windows.Forms.ImageList
    Friend WithEvents mnuLayer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniLayerProperty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRankUpLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRankDownLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEditProperty As System.Windows.Forms.ToolStripButton
    Friend WithEvents Col3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Col4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddBackPictureLayer As System.Windows.Forms.ToolStripButton
End Class
