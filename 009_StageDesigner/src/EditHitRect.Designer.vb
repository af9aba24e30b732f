<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditHitRect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditHitRect))
        Me.MainSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer4 = New System.Windows.Forms.ToolStripContainer()
        Me.treHitRect = New StageDesigner.HitRectTreeUI()
        Me.tolHitRect = New System.Windows.Forms.ToolStrip()
        Me.btnAddHitRect = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteHitRect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSetRectColor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSetMostOutside = New System.Windows.Forms.ToolStripButton()
        Me.btnEditCoefficient = New System.Windows.Forms.ToolStripButton()
        Me.btnSetAnchor = New System.Windows.Forms.ToolStripButton()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.HelpBtn_HitRect = New StageDesigner.HelpButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.cmbRectZoom = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtOriginOffsetX = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.txtOriginOffsetY = New System.Windows.Forms.ToolStripTextBox()
        Me.grpRectProperties = New System.Windows.Forms.GroupBox()
        Me.btnSetStrTag = New System.Windows.Forms.Button()
        Me.lblDebugInfo = New System.Windows.Forms.Label()
        Me.btnShowDebugInfo = New System.Windows.Forms.Button()
        Me.btnAcceptRectHitLevel = New System.Windows.Forms.Button()
        Me.chkTrafficHitObj = New System.Windows.Forms.CheckBox()
        Me.txtHitTag = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtHitRectPositionY = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHitRectPositionX = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtHitRectHeight = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtHitRectWidth = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.RectHits = New RectPicture.RectPicture()
        Me.btnSetRectanglePicture = New System.Windows.Forms.Button()
        Me.numRectPictureFrame = New System.Windows.Forms.NumericUpDown()
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplitContainer.Panel1.SuspendLayout()
        Me.MainSplitContainer.Panel2.SuspendLayout()
        Me.MainSplitContainer.SuspendLayout()
        Me.ToolStripContainer4.ContentPanel.SuspendLayout()
        Me.ToolStripContainer4.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer4.SuspendLayout()
        Me.tolHitRect.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.grpRectProperties.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRectPictureFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainSplitContainer
        '
        Me.MainSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.MainSplitContainer.Name = "MainSplitContainer"
        '
        'MainSplitContainer.Panel1
        '
        Me.MainSplitContainer.Panel1.Controls.Add(Me.ToolStripContainer4)
        Me.MainSplitContainer.Panel1.Controls.Add(Me.Panel4)
        '
        'MainSplitContainer.Panel2
        '
        Me.MainSplitContainer.Panel2.BackColor = System.Drawing.Color.White
        Me.MainSplitContainer.Panel2.Controls.Add(Me.Label7)
        Me.MainSplitContainer.Panel2.Controls.Add(Me.ToolStrip1)
        Me.MainSplitContainer.Panel2.Controls.Add(Me.grpRectProperties)
        Me.MainSplitContainer.Panel2.Controls.Add(Me.PictureBox2)
        Me.MainSplitContainer.Panel2.Controls.Add(Me.RectHits)
        Me.MainSplitContainer.Panel2.Controls.Add(Me.btnSetRectanglePicture)
        Me.MainSplitContainer.Panel2.Controls.Add(Me.numRectPictureFrame)
        Me.MainSplitContainer.Size = New System.Drawing.Size(721, 508)
        Me.MainSplitContainer.SplitterDistance = 238
        Me.MainSplitContainer.TabIndex = 0
        '
        'ToolStripContainer4
        '
        Me.ToolStripContainer4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ToolStripContainer4.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer4.ContentPanel
        '
        Me.ToolStripContainer4.ContentPanel.Controls.Add(Me.treHitRect)
        Me.ToolStripContainer4.ContentPanel.Size = New System.Drawing.Size(238, 463)
        Me.ToolStripContainer4.LeftToolStripPanelVisible = False
        Me.ToolStripContainer4.Location = New System.Drawing.Point(0, 20)
        Me.ToolStripContainer4.Name = "ToolStripContainer4"
        Me.ToolStripContainer4.RightToolStripPanelVisible = False
        Me.ToolStripContainer4.Size = New System.Drawing.Size(238, 488)
        Me.ToolStripContainer4.TabIndex = 3
        Me.ToolStripContainer4.Text = "ToolStripContainer4"
        '
        'ToolStripContainer4.TopToolStripPanel
        '
        Me.ToolStripContainer4.TopToolStripPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripContainer4.TopToolStripPanel.Controls.Add(Me.tolHitRect)
        '
        'treHitRect
        '
        Me.treHitRect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treHitRect.EditObject = Nothing
        Me.treHitRect.Location = New System.Drawing.Point(0, 0)
        Me.treHitRect.Name = "treHitRect"
        Me.treHitRect.SelectedHitRect = Nothing
        Me.treHitRect.Size = New System.Drawing.Size(238, 463)
        Me.treHitRect.TabIndex = 0
        '
        'tolHitRect
        '
        Me.tolHitRect.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tolHitRect.Dock = System.Windows.Forms.DockStyle.None
        Me.tolHitRect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddHitRect, Me.btnDeleteHitRect, Me.ToolStripSeparator5, Me.btnSetRectColor, Me.ToolStripSeparator1, Me.btnSetMostOutside, Me.btnEditCoefficient, Me.btnSetAnchor})
        Me.tolHitRect.Location = New System.Drawing.Point(3, 0)
        Me.tolHitRect.Name = "tolHitRect"
        Me.tolHitRect.Size = New System.Drawing.Size(215, 25)
        Me.tolHitRect.TabIndex = 0
        '
        'btnAddHitRect
        '
        Me.btnAddHitRect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddHitRect.Image = CType(resources.GetObject("btnAddHitRect.Image"), System.Drawing.Image)
        Me.btnAddHitRect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddHitRect.Name = "btnAddHitRect"
        Me.btnAddHitRect.Size = New System.Drawing.Size(23, 22)
        Me.btnAddHitRect.Text = "新規に矩形を作成する"
        '
        'btnDeleteHitRect
        '
        Me.btnDeleteHitRect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteHitRect.Image = CType(resources.GetObject("btnDeleteHitRect.Image"), System.Drawing.Image)
        Me.btnDeleteHitRect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteHitRect.Name = "btnDeleteHitRect"
        Me.btnDeleteHitRect.Size = New System.Drawing.Size(23, 22)
        Me.btnDeleteHitRect.Text = "既存の矩形を消去する"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnSetRectColor
        '
        Me.btnSetRectColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetRectColor.Image = CType(resources.GetObject("btnSetRectColor.Image"), System.Drawing.Image)
        Me.btnSetRectColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetRectColor.Name = "btnSetRectColor"
        Me.btnSetRectColor.Size = New System.Drawing.Size(23, 22)
        Me.btnSetRectColor.Text = "表示枠色設定"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnSetMostOutside
        '
        Me.btnSetMostOutside.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetMostOutside.Image = My.Resources.Resources.saigaikaku
        Me.btnSetMostOutside.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetMostOutside.Name = "btnSetMostOutside"
        Me.btnSetMostOutside.Size = New System.Drawing.Size(23, 22)
        Me.btnSetMostOutside.Text = "最外郭矩形の設定"
        '
        'btnEditCoefficient
        '
        Me.btnEditCoefficient.Image = CType(resources.GetObject("btnEditCoefficient.Image"), System.Drawing.Image)
        Me.btnEditCoefficient.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditCoefficient.Name = "btnEditCoefficient"
        Me.btnEditCoefficient.Size = New System.Drawing.Size(76, 22)
        Me.btnEditCoefficient.Text = "係数設定"
        '
        'btnSetAnchor
        '
        Me.btnSetAnchor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetAnchor.Image = CType(resources.GetObject("btnSetAnchor.Image"), System.Drawing.Image)
        Me.btnSetAnchor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetAnchor.Name = "btnSetAnchor"
        Me.btnSetAnchor.Size = New System.Drawing.Size(23, 22)
        Me.btnSetAnchor.Text = "アンカー設定"
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.Controls.Add(Me.HelpBtn_HitRect)
        Me.Panel4.Controls.Add(Me.Label13)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(238, 20)
        Me.Panel4.TabIndex = 2
        '
        'HelpBtn_HitRect
        '
        Me.HelpBtn_HitRect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpBtn_HitRect.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_HitRect.FlatAppearance.BorderSize = 0
        Me.HelpBtn_HitRect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_HitRect.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_HitRect.Image = CType(resources.GetObject("HelpBtn_HitRect.Image"), System.Drawing.Image)
        Me.HelpBtn_HitRect.Location = New System.Drawing.Point(218, 0)
        Me.HelpBtn_HitRect.Name = "HelpBtn_HitRect"
        Me.HelpBtn_HitRect.OpenHelpFileName = Nothing
        Me.HelpBtn_HitRect.Size = New System.Drawing.Size(19, 19)
        Me.HelpBtn_HitRect.TabIndex = 7
        Me.HelpBtn_HitRect.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(8, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(106, 12)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "当たり判定矩形リスト"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(200, 368)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 12)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "コマ目"
        Me.Label7.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.cmbRectZoom, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.ToolStripLabel2, Me.txtOriginOffsetX, Me.ToolStripLabel3, Me.txtOriginOffsetY})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(479, 26)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.Megane
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 23)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'cmbRectZoom
        '
        Me.cmbRectZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRectZoom.Items.AddRange(New Object() {"0.1", "0.2", "0.4", "0.6", "0.8", "1", "1.2", "1.5", "2", "3", "4", "6", "8"})
        Me.cmbRectZoom.Name = "cmbRectZoom"
        Me.cmbRectZoom.Size = New System.Drawing.Size(75, 26)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 26)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(68, 23)
        Me.ToolStripLabel1.Text = "原点位置："
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(21, 23)
        Me.ToolStripLabel2.Text = "X:"
        '
        'txtOriginOffsetX
        '
        Me.txtOriginOffsetX.Name = "txtOriginOffsetX"
        Me.txtOriginOffsetX.Size = New System.Drawing.Size(40, 26)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(20, 23)
        Me.ToolStripLabel3.Text = "Y:"
        '
        'txtOriginOffsetY
        '
        Me.txtOriginOffsetY.Name = "txtOriginOffsetY"
        Me.txtOriginOffsetY.Size = New System.Drawing.Size(40, 26)
        '
        'grpRectProperties
        '
        Me.grpRectProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRectProperties.Controls.Add(Me.btnSetStrTag)
        Me.grpRectProperties.Controls.Add(Me.lblDebugInfo)
        Me.grpRectProperties.Controls.Add(Me.btnShowDebugInfo)
        Me.grpRectProperties.Controls.Add(Me.btnAcceptRectHitLevel)
        Me.grpRectProperties.Controls.Add(Me.chkTrafficHitObj)
        Me.grpRectProperties.Controls.Add(Me.txtHitTag)
        Me.grpRectProperties.Controls.Add(Me.Label1)
        Me.grpRectProperties.Controls.Add(Me.txtHitRectPositionY)
        Me.grpRectProperties.Controls.Add(Me.Label4)
        Me.grpRectProperties.Controls.Add(Me.txtHitRectPositionX)
        Me.grpRectProperties.Controls.Add(Me.Label10)
        Me.grpRectProperties.Controls.Add(Me.txtHitRectHeight)
        Me.grpRectProperties.Controls.Add(Me.Label9)
        Me.grpRectProperties.Controls.Add(Me.txtHitRectWidth)
        Me.grpRectProperties.Controls.Add(Me.Label8)
        Me.grpRectProperties.Location = New System.Drawing.Point(8, 400)
        Me.grpRectProperties.Name = "grpRectProperties"
        Me.grpRectProperties.Size = New System.Drawing.Size(458, 88)
        Me.grpRectProperties.TabIndex = 4
        Me.grpRectProperties.TabStop = False
        Me.grpRectProperties.Text = "矩形のプロパティ"
        '
        'btnSetStrTag
        '
        Me.btnSetStrTag.Location = New System.Drawing.Point(416, 16)
        Me.btnSetStrTag.Name = "btnSetStrTag"
        Me.btnSetStrTag.Size = New System.Drawing.Size(96, 32)
        Me.btnSetStrTag.TabIndex = 7
        Me.btnSetStrTag.Text = "StrTag"
        Me.btnSetStrTag.UseVisualStyleBackColor = True
        '
        'lblDebugInfo
        '
        Me.lblDebugInfo.AutoSize = True
        Me.lblDebugInfo.Location = New System.Drawing.Point(408, 56)
        Me.lblDebugInfo.Name = "lblDebugInfo"
        Me.lblDebugInfo.Size = New System.Drawing.Size(23, 12)
        Me.lblDebugInfo.TabIndex = 7
        Me.lblDebugInfo.Text = "---"
        Me.lblDebugInfo.Visible = False
        '
        'btnShowDebugInfo
        '
        Me.btnShowDebugInfo.FlatAppearance.BorderSize = 0
        Me.btnShowDebugInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowDebugInfo.Location = New System.Drawing.Point(392, 8)
        Me.btnShowDebugInfo.Name = "btnShowDebugInfo"
        Me.btnShowDebugInfo.Size = New System.Drawing.Size(19, 23)
        Me.btnShowDebugInfo.TabIndex = 8
        Me.btnShowDebugInfo.UseVisualStyleBackColor = True
        '
        'btnAcceptRectHitLevel
        '
        Me.btnAcceptRectHitLevel.Image = My.Resources.Resources.Edit
        Me.btnAcceptRectHitLevel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAcceptRectHitLevel.Location = New System.Drawing.Point(200, 56)
        Me.btnAcceptRectHitLevel.Name = "btnAcceptRectHitLevel"
        Me.btnAcceptRectHitLevel.Size = New System.Drawing.Size(75, 23)
        Me.btnAcceptRectHitLevel.TabIndex = 11
        Me.btnAcceptRectHitLevel.Text = "適用"
        Me.btnAcceptRectHitLevel.UseVisualStyleBackColor = True
        '
        'chkTrafficHitObj
        '
        Me.chkTrafficHitObj.AutoSize = True
        Me.chkTrafficHitObj.Location = New System.Drawing.Point(296, 56)
        Me.chkTrafficHitObj.Name = "chkTrafficHitObj"
        Me.chkTrafficHitObj.Size = New System.Drawing.Size(104, 28)
        Me.chkTrafficHitObj.TabIndex = 10
        Me.chkTrafficHitObj.Text = "マップチップのみに" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通行判定をする"
        Me.chkTrafficHitObj.UseVisualStyleBackColor = True
        '
        'txtHitTag
        '
        Me.txtHitTag.Location = New System.Drawing.Point(160, 56)
        Me.txtHitTag.Name = "txtHitTag"
        Me.txtHitTag.Size = New System.Drawing.Size(40, 19)
        Me.txtHitTag.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "当たり判定レベル："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHitRectPositionY
        '
        Me.txtHitRectPositionY.Location = New System.Drawing.Point(64, 24)
        Me.txtHitRectPositionY.Name = "txtHitRectPositionY"
        Me.txtHitRectPositionY.Size = New System.Drawing.Size(40, 19)
        Me.txtHitRectPositionY.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(112, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "横位置："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHitRectPositionX
        '
        Me.txtHitRectPositionX.Location = New System.Drawing.Point(160, 24)
        Me.txtHitRectPositionX.Name = "txtHitRectPositionX"
        Me.txtHitRectPositionX.Size = New System.Drawing.Size(40, 19)
        Me.txtHitRectPositionX.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "縦位置："
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHitRectHeight
        '
        Me.txtHitRectHeight.Location = New System.Drawing.Point(344, 24)
        Me.txtHitRectHeight.Name = "txtHitRectHeight"
        Me.txtHitRectHeight.Size = New System.Drawing.Size(40, 19)
        Me.txtHitRectHeight.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(296, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "高さ："
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHitRectWidth
        '
        Me.txtHitRectWidth.Location = New System.Drawing.Point(248, 24)
        Me.txtHitRectWidth.Name = "txtHitRectWidth"
        Me.txtHitRectWidth.Size = New System.Drawing.Size(40, 19)
        Me.txtHitRectWidth.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(200, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "幅："
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(128, 364)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'RectHits
        '
        Me.RectHits.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectHits.BackColor = System.Drawing.Color.White
        Me.RectHits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RectHits.Items = CType(resources.GetObject("RectHits.Items"), RectPicture.RectangleList)
        Me.RectHits.Location = New System.Drawing.Point(0, 24)
        Me.RectHits.Name = "RectHits"
        Me.RectHits.OffsetBorderColor = System.Drawing.Color.DimGray
        Me.RectHits.OffsetX = 50
        Me.RectHits.OffsetY = 50
        Me.RectHits.SelectedBorderColor = System.Drawing.Color.Black
        Me.RectHits.SelectedColor = System.Drawing.Color.White
        Me.RectHits.SelectedIndex = 0
        Me.RectHits.SelectedRectangle = Nothing
        Me.RectHits.SelectNothingEnable = False
        Me.RectHits.Size = New System.Drawing.Size(476, 336)
        Me.RectHits.TabIndex = 2
        Me.RectHits.Zoom = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSetRectanglePicture
        '
        Me.btnSetRectanglePicture.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSetRectanglePicture.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetRectanglePicture.Image = CType(resources.GetObject("btnSetRectanglePicture.Image"), System.Drawing.Image)
        Me.btnSetRectanglePicture.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetRectanglePicture.Location = New System.Drawing.Point(0, 360)
        Me.btnSetRectanglePicture.Name = "btnSetRectanglePicture"
        Me.btnSetRectanglePicture.Size = New System.Drawing.Size(120, 24)
        Me.btnSetRectanglePicture.TabIndex = 3
        Me.btnSetRectanglePicture.Text = "表示画像の設定"
        Me.btnSetRectanglePicture.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSetRectanglePicture.UseVisualStyleBackColor = True
        '
        'numRectPictureFrame
        '
        Me.numRectPictureFrame.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numRectPictureFrame.Location = New System.Drawing.Point(152, 364)
        Me.numRectPictureFrame.Name = "numRectPictureFrame"
        Me.numRectPictureFrame.Size = New System.Drawing.Size(40, 19)
        Me.numRectPictureFrame.TabIndex = 4
        Me.numRectPictureFrame.Visible = False
        '
        'EditHitRect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainSplitContainer)
        Me.Enabled = False
        Me.Name = "EditHitRect"
        Me.Size = New System.Drawing.Size(721, 508)
        Me.MainSplitContainer.Panel1.ResumeLayout(False)
        Me.MainSplitContainer.Panel2.ResumeLayout(False)
        Me.MainSplitContainer.Panel2.PerformLayout()
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplitContainer.ResumeLayout(False)
        Me.ToolStripContainer4.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer4.ResumeLayout(False)
        Me.ToolStripContainer4.PerformLayout()
        Me.tolHitRect.ResumeLayout(False)
        Me.tolHitRect.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.grpRectProperties.ResumeLayout(False)
        Me.grpRectProperties.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRectPictureFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents numRectPictureFrame As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSetRectanglePicture As System.Windows.Forms.Button
    Friend WithEvents RectHits As RectPicture.RectPicture
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ToolStripContainer4 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tolHitRect As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddHitRect As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteHitRect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSetRectColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents grpRectProperties As System.Windows.Forms.GroupBox
    Friend WithEvents txtHitRectPositionY As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtHitRectPositionX As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtHitRectHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtHitRectWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtHitTag As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSetMostOutside As System.Windows.Forms.ToolStripButton
    Friend WithEvents treHitRect As StageDesigner.HitRectTreeUI
    Friend WithEvents btnEditCoefficient As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetAnchor As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbRectZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents chkTrafficHitObj As System.Windows.Forms.CheckBox
    Friend WithEvents btnAcceptRectHitLevel As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtOriginOffsetX As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtOriginOffsetY As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents HelpBtn_HitRect As StageDesigner.HelpButton
    Friend WithEvents lblDebugInfo As System.Windows.Forms.Label
    Friend WithEvents btnShowDebugInfo As System.Windows.Forms.Button
    Friend WithEvents btnSetStrTag As System.Windows.Forms.Button
End Class
