<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRunningObjValue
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditRunningObjValue))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlChipMoveVal = New System.Windows.Forms.Panel()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtRightRep = New System.Windows.Forms.TextBox()
        Me.txtLeftRep = New System.Windows.Forms.TextBox()
        Me.txtBottomRep = New System.Windows.Forms.TextBox()
        Me.txtTopRep = New System.Windows.Forms.TextBox()
        Me.txtRightFric = New System.Windows.Forms.TextBox()
        Me.txtLeftFric = New System.Windows.Forms.TextBox()
        Me.txtBottomFric = New System.Windows.Forms.TextBox()
        Me.txtTopFric = New System.Windows.Forms.TextBox()
        Me.tmrRender = New System.Windows.Forms.Timer(Me.components)
        Me.dteObjectValues = New TableEditor.DataListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rdoRunningOnly = New ToolStripRadioButton()
        Me.rdoAll = New ToolStripRadioButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treChipTree = New ChipTree()
        Me.chpChipView = New ChipView()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlChipMoveVal.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "btmfric.ico")
        Me.ImageList1.Images.SetKeyName(1, "topfric.ico")
        Me.ImageList1.Images.SetKeyName(2, "rightfric.ico")
        Me.ImageList1.Images.SetKeyName(3, "leftfric.ico")
        Me.ImageList1.Images.SetKeyName(4, "bottomrep.ico")
        Me.ImageList1.Images.SetKeyName(5, "toprep.ico")
        Me.ImageList1.Images.SetKeyName(6, "leftrep.ico")
        Me.ImageList1.Images.SetKeyName(7, "rightrep.ico")
        Me.ImageList1.Images.SetKeyName(8, "statbottom.ico")
        Me.ImageList1.Images.SetKeyName(9, "stattop.ico")
        Me.ImageList1.Images.SetKeyName(10, "statright.ico")
        Me.ImageList1.Images.SetKeyName(11, "statleft.ico")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefresh, Me.ToolStripSeparator1, Me.rdoRunningOnly, Me.rdoAll})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(602, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = My.Resources.Resources.Reload
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(23, 22)
        Me.btnRefresh.Text = "更新"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(616, 205)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dteObjectValues)
        Me.TabPage1.Controls.Add(Me.ToolStrip1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(608, 179)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "オブジェクト移動係数設定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Controls.Add(Me.pnlChipMoveVal)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(608, 179)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "マップチップ移動係数設定"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlChipMoveVal
        '
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox8)
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox7)
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox6)
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox5)
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox4)
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox3)
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox2)
        Me.pnlChipMoveVal.Controls.Add(Me.PictureBox1)
        Me.pnlChipMoveVal.Controls.Add(Me.txtRightRep)
        Me.pnlChipMoveVal.Controls.Add(Me.txtLeftRep)
        Me.pnlChipMoveVal.Controls.Add(Me.txtBottomRep)
        Me.pnlChipMoveVal.Controls.Add(Me.txtTopRep)
        Me.pnlChipMoveVal.Controls.Add(Me.txtRightFric)
        Me.pnlChipMoveVal.Controls.Add(Me.txtLeftFric)
        Me.pnlChipMoveVal.Controls.Add(Me.txtBottomFric)
        Me.pnlChipMoveVal.Controls.Add(Me.txtTopFric)
        Me.pnlChipMoveVal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlChipMoveVal.Enabled = False
        Me.pnlChipMoveVal.Location = New System.Drawing.Point(3, 149)
        Me.pnlChipMoveVal.Name = "pnlChipMoveVal"
        Me.pnlChipMoveVal.Size = New System.Drawing.Size(602, 27)
        Me.pnlChipMoveVal.TabIndex = 0
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(533, 4)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox8.TabIndex = 15
        Me.PictureBox8.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(464, 4)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox7.TabIndex = 14
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(396, 4)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox6.TabIndex = 13
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(328, 4)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox5.TabIndex = 12
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(216, 4)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox4.TabIndex = 11
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(148, 4)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.TabIndex = 10
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(80, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'txtRightRep
        '
        Me.txtRightRep.Location = New System.Drawing.Point(552, 4)
        Me.txtRightRep.Name = "txtRightRep"
        Me.txtRightRep.Size = New System.Drawing.Size(40, 19)
        Me.txtRightRep.TabIndex = 7
        '
        'txtLeftRep
        '
        Me.txtLeftRep.Location = New System.Drawing.Point(484, 4)
        Me.txtLeftRep.Name = "txtLeftRep"
        Me.txtLeftRep.Size = New System.Drawing.Size(40, 19)
        Me.txtLeftRep.TabIndex = 6
        '
        'txtBottomRep
        '
        Me.txtBottomRep.Location = New System.Drawing.Point(416, 4)
        Me.txtBottomRep.Name = "txtBottomRep"
        Me.txtBottomRep.Size = New System.Drawing.Size(40, 19)
        Me.txtBottomRep.TabIndex = 5
        '
        'txtTopRep
        '
        Me.txtTopRep.Location = New System.Drawing.Point(348, 4)
        Me.txtTopRep.Name = "txtTopRep"
        Me.txtTopRep.Size = New System.Drawing.Size(40, 19)
        Me.txtTopRep.TabIndex = 4
        '
        'txtRightFric
        '
        Me.txtRightFric.Location = New System.Drawing.Point(236, 4)
        Me.txtRightFric.Name = "txtRightFric"
        Me.txtRightFric.Size = New System.Drawing.Size(40, 19)
        Me.txtRightFric.TabIndex = 3
        '
        'txtLeftFric
        '
        Me.txtLeftFric.Location = New System.Drawing.Point(168, 4)
        Me.txtLeftFric.Name = "txtLeftFric"
        Me.txtLeftFric.Size = New System.Drawing.Size(40, 19)
        Me.txtLeftFric.TabIndex = 2
        '
        'txtBottomFric
        '
        Me.txtBottomFric.Location = New System.Drawing.Point(100, 4)
        Me.txtBottomFric.Name = "txtBottomFric"
        Me.txtBottomFric.Size = New System.Drawing.Size(40, 19)
        Me.txtBottomFric.TabIndex = 1
        '
        'txtTopFric
        '
        Me.txtTopFric.Location = New System.Drawing.Point(32, 4)
        Me.txtTopFric.Name = "txtTopFric"
        Me.txtTopFric.Size = New System.Drawing.Size(40, 19)
        Me.txtTopFric.TabIndex = 0
        '
        'tmrRender
        '
        Me.tmrRender.Enabled = True
        Me.tmrRender.Interval = 500
        '
        'dteObjectValues
        '
        Me.dteObjectValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader10, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.dteObjectValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dteObjectValues.FullRowSelect = True
        Me.dteObjectValues.Location = New System.Drawing.Point(3, 28)
        Me.dteObjectValues.Name = "dteObjectValues"
        Me.dteObjectValues.OwnerDraw = True
        Me.dteObjectValues.Size = New System.Drawing.Size(602, 148)
        Me.dteObjectValues.SmallImageList = Me.ImageList1
        Me.dteObjectValues.TabIndex = 2
        Me.dteObjectValues.UseCompatibleStateImageBehavior = False
        Me.dteObjectValues.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "オブジェクト名"
        Me.ColumnHeader1.Width = 114
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "矩形名称"
        Me.ColumnHeader10.Width = 93
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 50
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ""
        Me.ColumnHeader3.Width = 50
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = ""
        Me.ColumnHeader4.Width = 51
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = ""
        Me.ColumnHeader5.Width = 50
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = ""
        Me.ColumnHeader6.Width = 50
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = ""
        Me.ColumnHeader7.Width = 50
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = ""
        Me.ColumnHeader8.Width = 50
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = ""
        Me.ColumnHeader9.Width = 50
        '
        'rdoRunningOnly
        '
        Me.rdoRunningOnly.Checked = True
        Me.rdoRunningOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rdoRunningOnly.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.rdoRunningOnly.Name = "rdoRunningOnly"
        Me.rdoRunningOnly.Size = New System.Drawing.Size(180, 22)
        Me.rdoRunningOnly.Text = "実行中のオブジェクトのみ表示"
        '
        'rdoAll
        '
        Me.rdoAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(156, 22)
        Me.rdoAll.Text = "全てのオブジェクトを表示"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.treChipTree)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.chpChipView)
        Me.SplitContainer1.Size = New System.Drawing.Size(602, 146)
        Me.SplitContainer1.SplitterDistance = 200
        Me.SplitContainer1.TabIndex = 1
        '
        'treChipTree
        '
        Me.treChipTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treChipTree.EditChipList = Nothing
        Me.treChipTree.FilterEnable = False
        Me.treChipTree.Location = New System.Drawing.Point(0, 0)
        Me.treChipTree.Name = "treChipTree"
        Me.treChipTree.Size = New System.Drawing.Size(200, 146)
        Me.treChipTree.TabIndex = 1
        '
        'chpChipView
        '
        Me.chpChipView.BackColor = System.Drawing.Color.Gray
        Me.chpChipView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chpChipView.DrawChip = Nothing
        Me.chpChipView.EditEnable = False
        Me.chpChipView.EditHeight = 0
        Me.chpChipView.EditWidth = 0
        Me.chpChipView.Location = New System.Drawing.Point(0, 0)
        Me.chpChipView.MarkerShow = True
        Me.chpChipView.MultiSelect = False
        Me.chpChipView.Name = "chpChipView"
        Me.chpChipView.Not_rect = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.chpChipView.OK_Rect = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.chpChipView.ShowSubSelRectEnable = False
        Me.chpChipView.Size = New System.Drawing.Size(398, 146)
        Me.chpChipView.TabIndex = 0
        '
        'frmEditRunningObjValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 205)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditRunningObjValue"
        Me.Text = "値編集ウインドウ"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlChipMoveVal.ResumeLayout(False)
        Me.pnlChipMoveVal.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents dteObjectValues As TableEditor.DataListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rdoRunningOnly As StageDesigner.ToolStripRadioButton
    Friend WithEvents rdoAll As StageDesigner.ToolStripRadioButton
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents treChipTree As StageDesigner.ChipTree
    Friend WithEvents chpChipView As StageDesigner.ChipView
    Friend WithEvents pnlChipMoveVal As System.Windows.Forms.Panel
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtRightRep As System.Windows.Forms.TextBox
    Friend WithEvents txtLeftRep As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomRep As System.Windows.Forms.TextBox
    Friend WithEvents txtTopRep As System.Windows.Forms.TextBox
    Friend WithEvents txtRightFric As System.Windows.Forms.TextBox
    Friend WithEvents txtLeftFric As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomFric As System.Windows.Forms.TextBox
    Friend WithEvents txtTopFric As System.Windows.Forms.TextBox
    Friend WithEvents tmrRender As System.Windows.Forms.Timer
End Class
