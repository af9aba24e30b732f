<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataItemViewer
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataItemViewer))
        Me.tmrDrawManage = New System.Windows.Forms.Timer(Me.components)
        Me.tbpEvent = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstObjects = New StageDesigner.EditObjectList()
        Me.lstEvents = New StageDesigner.EventListUIVer2()
        Me.imgFlagImage = New System.Windows.Forms.ImageList(Me.components)
        Me.lstEventParameter = New StageDesigner.EditEventParameter()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnNext = New System.Windows.Forms.ToolStripButton()
        Me.btnStop = New System.Windows.Forms.ToolStripButton()
        Me.btnShowEventDataItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBreakCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUpdateEventList = New System.Windows.Forms.ToolStripButton()
        Me.btnShowPutObjData = New System.Windows.Forms.ToolStripButton()
        Me.lstRunningEvents = New StageDesigner.RunningEventViewer()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cmbEventStart = New StageDesigner.EventStartUI()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblEventInfo = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tbpDataItem = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.DataView = New StageDesigner.EditFlag()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlSelDataView = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.rdoPutObjBase = New System.Windows.Forms.RadioButton()
        Me.rdoCommonBase = New System.Windows.Forms.RadioButton()
        Me.rdoEventBase = New System.Windows.Forms.RadioButton()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnHelp_ObjectEvent = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tbpEvent.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tbpDataItem.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrDrawManage
        '
        Me.tmrDrawManage.Enabled = True
        Me.tmrDrawManage.Interval = 500
        '
        'tbpEvent
        '
        Me.tbpEvent.Controls.Add(Me.SplitContainer2)
        Me.tbpEvent.Controls.Add(Me.Panel5)
        Me.tbpEvent.Controls.Add(Me.Panel2)
        Me.tbpEvent.Location = New System.Drawing.Point(4, 22)
        Me.tbpEvent.Name = "tbpEvent"
        Me.tbpEvent.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpEvent.Size = New System.Drawing.Size(818, 530)
        Me.tbpEvent.TabIndex = 1
        Me.tbpEvent.Text = "イベント"
        Me.tbpEvent.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 27)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lstRunningEvents)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel4)
        Me.SplitContainer2.Size = New System.Drawing.Size(812, 500)
        Me.SplitContainer2.SplitterDistance = 586
        Me.SplitContainer2.TabIndex = 7
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstObjects)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstEvents)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstEventParameter)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Size = New System.Drawing.Size(586, 500)
        Me.SplitContainer1.SplitterDistance = 200
        Me.SplitContainer1.TabIndex = 4
        '
        'lstObjects
        '
        Me.lstObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstObjects.EditEnable = False
        Me.lstObjects.ObjectFileList = Nothing
        Me.lstObjects.EditProject = Nothing
        Me.lstObjects.Location = New System.Drawing.Point(0, 0)
        Me.lstObjects.Name = "lstObjects"
        Me.lstObjects.SelectedObject = Nothing
        Me.lstObjects.Size = New System.Drawing.Size(200, 500)
        Me.lstObjects.TabIndex = 1
        '
        'lstEvents
        '
        Me.lstEvents.AutoColor1 = System.Drawing.Color.WhiteSmoke
        Me.lstEvents.AutoColor2 = System.Drawing.Color.Gainsboro
        Me.lstEvents.AutoFlagChange = False
        Me.lstEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstEvents.EditEventList = Nothing
        Me.lstEvents.EditProject = Nothing
        Me.lstEvents.Enabled = False
        Me.lstEvents.FlagImageItem = Me.imgFlagImage
        Me.lstEvents.ItemFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lstEvents.ItemSelectedColor = System.Drawing.Color.Orange
        Me.lstEvents.LineNumberBackColor = System.Drawing.Color.WhiteSmoke
        Me.lstEvents.LineNumberForeColor = System.Drawing.Color.Black
        Me.lstEvents.Location = New System.Drawing.Point(0, 25)
        Me.lstEvents.MaxCheckCount = 1
        Me.lstEvents.Name = "lstEvents"
        Me.lstEvents.ShowLineNumber = True
        Me.lstEvents.Size = New System.Drawing.Size(382, 475)
        Me.lstEvents.TabIndex = 0
        '
        'imgFlagImage
        '
        Me.imgFlagImage.ImageStream = CType(resources.GetObject("imgFlagImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgFlagImage.TransparentColor = System.Drawing.Color.Transparent
        Me.imgFlagImage.Images.SetKeyName(0, "Empty.ico")
        Me.imgFlagImage.Images.SetKeyName(1, "Yazi3.ico")
        Me.imgFlagImage.Images.SetKeyName(2, "break.ico")
        Me.imgFlagImage.Images.SetKeyName(3, "breakonyazi.ico")
        '
        'lstEventParameter
        '
        Me.lstEventParameter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEventParameter.EditEventId = -1
        Me.lstEventParameter.EditEventList = Nothing
        Me.lstEventParameter.EditMap = Nothing
        Me.lstEventParameter.EditObject = Nothing
        Me.lstEventParameter.EditParameter = Nothing
        Me.lstEventParameter.EditProject = Nothing
        Me.lstEventParameter.Enabled = False
        Me.lstEventParameter.Location = New System.Drawing.Point(144, 280)
        Me.lstEventParameter.Name = "lstEventParameter"
        Me.lstEventParameter.Size = New System.Drawing.Size(297, 456)
        Me.lstEventParameter.TabIndex = 3
        Me.lstEventParameter.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNext, Me.btnStop, Me.btnShowEventDataItem, Me.btnShowPutObjData, Me.ToolStripSeparator1, Me.btnBreakCancel, Me.ToolStripSeparator2, Me.btnUpdateEventList})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(382, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnNext
        '
        Me.btnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNext.Enabled = False
        Me.btnNext.Image = CType(resources.GetObject("btnNext.Image"), System.Drawing.Image)
        Me.btnNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(23, 22)
        Me.btnNext.Text = "次のイベントを実行する"
        '
        'btnStop
        '
        Me.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(23, 22)
        Me.btnStop.Text = "ゲームの実行を停止させる"
        '
        'btnShowEventDataItem
        '
        Me.btnShowEventDataItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowEventDataItem.Image = My.Resources.Resources.lFolder3
        Me.btnShowEventDataItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowEventDataItem.Name = "btnShowEventDataItem"
        Me.btnShowEventDataItem.Size = New System.Drawing.Size(23, 22)
        Me.btnShowEventDataItem.Text = "イベントデータアイテムを表示する"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnBreakCancel
        '
        Me.btnBreakCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBreakCancel.Image = CType(resources.GetObject("btnBreakCancel.Image"), System.Drawing.Image)
        Me.btnBreakCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBreakCancel.Name = "btnBreakCancel"
        Me.btnBreakCancel.Size = New System.Drawing.Size(23, 22)
        Me.btnBreakCancel.Text = "ブレークポイントの無視"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnUpdateEventList
        '
        Me.btnUpdateEventList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdateEventList.Image = My.Resources.Resources.Reload
        Me.btnUpdateEventList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdateEventList.Name = "btnUpdateEventList"
        Me.btnUpdateEventList.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdateEventList.Text = "イベントのリストを更新する"
        '
        'btnShowPutObjData
        '
        Me.btnShowPutObjData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowPutObjData.Image = My.Resources.Resources.folder_with_box
        Me.btnShowPutObjData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowPutObjData.Name = "btnShowPutObjData"
        Me.btnShowPutObjData.Size = New System.Drawing.Size(23, 22)
        Me.btnShowPutObjData.Text = "配置オブジェクトデータアイテムを表示する"
        '
        'lstRunningEvents
        '
        Me.lstRunningEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRunningEvents.Location = New System.Drawing.Point(0, 0)
        Me.lstRunningEvents.Name = "lstRunningEvents"
        Me.lstRunningEvents.RunProject = Nothing
        Me.lstRunningEvents.Size = New System.Drawing.Size(222, 500)
        Me.lstRunningEvents.TabIndex = 4
        Me.lstRunningEvents.UseCompatibleStateImageBehavior = False
        Me.lstRunningEvents.View = System.Windows.Forms.View.Details
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(221, 20)
        Me.Panel4.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(8, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "実行イベントリスト"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.cmbEventStart)
        Me.Panel5.Controls.Add(Me.PictureBox8)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(812, 24)
        Me.Panel5.TabIndex = 8
        '
        'cmbEventStart
        '
        Me.cmbEventStart.DisplayMember = "Text"
        Me.cmbEventStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbEventStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEventStart.FormattingEnabled = True
        Me.cmbEventStart.IsHideDefaultEventStartItem = False
        Me.cmbEventStart.Location = New System.Drawing.Point(104, 0)
        Me.cmbEventStart.Name = "cmbEventStart"
        Me.cmbEventStart.SelectedStartItem = Nothing
        Me.cmbEventStart.ShowEventNothingEnable = False
        Me.cmbEventStart.ShowEventStartList = Nothing
        Me.cmbEventStart.Size = New System.Drawing.Size(708, 20)
        Me.cmbEventStart.TabIndex = 6
        '
        'PictureBox8
        '
        Me.PictureBox8.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(104, 24)
        Me.PictureBox8.TabIndex = 5
        Me.PictureBox8.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Lavender
        Me.Panel2.Controls.Add(Me.lblEventInfo)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(0, -2228)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(0, 20)
        Me.Panel2.TabIndex = 2
        '
        'lblEventInfo
        '
        Me.lblEventInfo.AutoSize = True
        Me.lblEventInfo.Location = New System.Drawing.Point(92, 4)
        Me.lblEventInfo.Name = "lblEventInfo"
        Me.lblEventInfo.Size = New System.Drawing.Size(23, 12)
        Me.lblEventInfo.TabIndex = 3
        Me.lblEventInfo.Text = "---"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Location = New System.Drawing.Point(-72, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(160, 24)
        Me.Panel3.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(92, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "実行情報"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.Location = New System.Drawing.Point(136, 3)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.Size = New System.Drawing.Size(420, 25)
        Me.miniToolStrip.TabIndex = 1
        '
        'tbpDataItem
        '
        Me.tbpDataItem.Controls.Add(Me.SplitContainer3)
        Me.tbpDataItem.Location = New System.Drawing.Point(4, 22)
        Me.tbpDataItem.Name = "tbpDataItem"
        Me.tbpDataItem.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpDataItem.Size = New System.Drawing.Size(818, 530)
        Me.tbpDataItem.TabIndex = 0
        Me.tbpDataItem.Text = "データアイテム"
        Me.tbpDataItem.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.DataView)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer3.Size = New System.Drawing.Size(812, 524)
        Me.SplitContainer3.SplitterDistance = 383
        Me.SplitContainer3.TabIndex = 2
        '
        'DataView
        '
        Me.DataView.BackColor = System.Drawing.Color.Transparent
        Me.DataView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataView.EditDataBaseMode = StageDesigner.EditFlag.EditMode.Other
        Me.DataView.EditEnable = False
        Me.DataView.EditEventList = Nothing
        Me.DataView.EditObject = Nothing
        Me.DataView.EditProject = Nothing
        Me.DataView.EditRootBase = Nothing
        Me.DataView.Location = New System.Drawing.Point(0, 0)
        Me.DataView.Name = "DataView"
        Me.DataView.RunningMode = True
        Me.DataView.Size = New System.Drawing.Size(812, 383)
        Me.DataView.SplitDistance_Comment = 284
        Me.DataView.SplitDistance_Main = 525
        Me.DataView.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlSelDataView)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.Panel14)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(812, 137)
        Me.Panel1.TabIndex = 1
        '
        'pnlSelDataView
        '
        Me.pnlSelDataView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelDataView.Location = New System.Drawing.Point(148, 20)
        Me.pnlSelDataView.Name = "pnlSelDataView"
        Me.pnlSelDataView.Size = New System.Drawing.Size(664, 117)
        Me.pnlSelDataView.TabIndex = 9
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.GroupBox1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 20)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(6)
        Me.Panel6.Size = New System.Drawing.Size(148, 117)
        Me.Panel6.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.rdoPutObjBase)
        Me.GroupBox1.Controls.Add(Me.rdoCommonBase)
        Me.GroupBox1.Controls.Add(Me.rdoEventBase)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 105)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "　　　閲覧対象"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.lFolder3
        Me.PictureBox1.Location = New System.Drawing.Point(12, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'rdoPutObjBase
        '
        Me.rdoPutObjBase.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoPutObjBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rdoPutObjBase.Location = New System.Drawing.Point(16, 44)
        Me.rdoPutObjBase.Name = "rdoPutObjBase"
        Me.rdoPutObjBase.Size = New System.Drawing.Size(104, 24)
        Me.rdoPutObjBase.TabIndex = 2
        Me.rdoPutObjBase.Text = "配置オブジェクト"
        Me.rdoPutObjBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoPutObjBase.UseVisualStyleBackColor = True
        '
        'rdoCommonBase
        '
        Me.rdoCommonBase.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoCommonBase.Checked = True
        Me.rdoCommonBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rdoCommonBase.Location = New System.Drawing.Point(16, 20)
        Me.rdoCommonBase.Name = "rdoCommonBase"
        Me.rdoCommonBase.Size = New System.Drawing.Size(104, 24)
        Me.rdoCommonBase.TabIndex = 0
        Me.rdoCommonBase.TabStop = True
        Me.rdoCommonBase.Text = "共有"
        Me.rdoCommonBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoCommonBase.UseVisualStyleBackColor = True
        '
        'rdoEventBase
        '
        Me.rdoEventBase.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoEventBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rdoEventBase.Location = New System.Drawing.Point(16, 68)
        Me.rdoEventBase.Name = "rdoEventBase"
        Me.rdoEventBase.Size = New System.Drawing.Size(104, 24)
        Me.rdoEventBase.TabIndex = 1
        Me.rdoEventBase.Text = "イベント"
        Me.rdoEventBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoEventBase.UseVisualStyleBackColor = True
        '
        'Panel14
        '
        Me.Panel14.BackgroundImage = CType(resources.GetObject("Panel14.BackgroundImage"), System.Drawing.Image)
        Me.Panel14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel14.Controls.Add(Me.Button1)
        Me.Panel14.Controls.Add(Me.btnHelp_ObjectEvent)
        Me.Panel14.Controls.Add(Me.Label17)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(812, 20)
        Me.Panel14.TabIndex = 11
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.DimGray
        Me.Button1.Location = New System.Drawing.Point(782, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 20)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "▼"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnHelp_ObjectEvent
        '
        Me.btnHelp_ObjectEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp_ObjectEvent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHelp_ObjectEvent.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnHelp_ObjectEvent.FlatAppearance.BorderSize = 0
        Me.btnHelp_ObjectEvent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp_ObjectEvent.Image = CType(resources.GetObject("btnHelp_ObjectEvent.Image"), System.Drawing.Image)
        Me.btnHelp_ObjectEvent.Location = New System.Drawing.Point(754, 0)
        Me.btnHelp_ObjectEvent.Name = "btnHelp_ObjectEvent"
        Me.btnHelp_ObjectEvent.Size = New System.Drawing.Size(25, 20)
        Me.btnHelp_ObjectEvent.TabIndex = 7
        Me.btnHelp_ObjectEvent.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(8, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(118, 12)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "データアイテム閲覧対象"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tbpDataItem)
        Me.tabMain.Controls.Add(Me.tbpEvent)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(826, 556)
        Me.tabMain.TabIndex = 1
        '
        'DataItemViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 556)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "DataItemViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "データビュー"
        Me.tbpEvent.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tbpDataItem.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrDrawManage As System.Windows.Forms.Timer
    Friend WithEvents tbpEvent As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstObjects As StageDesigner.EditObjectList
    Friend WithEvents lstEvents As StageDesigner.EventListUIVer2
    Friend WithEvents lstEventParameter As StageDesigner.EditEventParameter
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowEventDataItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBreakCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUpdateEventList As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstRunningEvents As StageDesigner.RunningEventViewer
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmbEventStart As StageDesigner.EventStartUI
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblEventInfo As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tbpDataItem As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataView As StageDesigner.EditFlag
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSelDataView As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents rdoPutObjBase As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCommonBase As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEventBase As System.Windows.Forms.RadioButton
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnHelp_ObjectEvent As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents imgFlagImage As System.Windows.Forms.ImageList
    Friend WithEvents btnShowPutObjData As System.Windows.Forms.ToolStripButton
End Class
