Partial Class EditEvent
    Inherits System.Windows.Forms.UserControl

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditEvent))
        Me.mnuEventEditTools = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetBreakpoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJumpEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdateList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDrawManage = New System.Windows.Forms.Timer(Me.components)
        Me.spcObjectEvent = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tabEventParts = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.treEventParts = New StageDesigner.EventPartsTreeUI()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtFindBox = New System.Windows.Forms.TextBox()
        Me.btnSearchCmd = New System.Windows.Forms.Button()
        Me.tbpEventBlock = New System.Windows.Forms.TabPage()
        Me.lstEventBlocks = New StageDesigner.EventBlocksListUI()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnUpdateEventBlocks = New System.Windows.Forms.ToolStripButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAddrGet = New System.Windows.Forms.Button()
        Me.btnShowSelectedEventComandHelp = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lstEventParameter = New StageDesigner.EditEventParameter()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblVal = New System.Windows.Forms.Label()
        Me.tbcEdit = New System.Windows.Forms.TabControl()
        Me.tbpEditEventList = New System.Windows.Forms.TabPage()
        Me.EventFlow = New StageDesigner.EventListUIVer2()
        Me.imgFlagImage = New System.Windows.Forms.ImageList(Me.components)
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnCut = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCommandUp = New System.Windows.Forms.ToolStripButton()
        Me.btnCommandDn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.rdoAdd = New StageDesigner.ToolStripRadioButton()
        Me.rdoInsert = New StageDesigner.ToolStripRadioButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUpdateEventFlow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAllSerial = New System.Windows.Forms.ToolStripButton()
        Me.btnAllPararel = New System.Windows.Forms.ToolStripButton()
        Me.btnDisableEvent = New System.Windows.Forms.ToolStripButton()
        Me.btnEnableEvent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnComment = New System.Windows.Forms.ToolStripButton()
        Me.btnAddCalc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tolSetEventStart = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnMultiRun_Obj = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMultiRun_PutObj = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbpEditEventDataBase = New System.Windows.Forms.TabPage()
        Me.EditLocalDB = New StageDesigner.EditFlag()
        Me.pnlJumpEvents = New System.Windows.Forms.Panel()
        Me.lstQuickStartItem = New System.Windows.Forms.ListView()
        Me.btnDelQuickStartItem = New System.Windows.Forms.Button()
        Me.btnAddQuick = New System.Windows.Forms.Button()
        Me.pnlStartInfo = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlEditView = New System.Windows.Forms.Panel()
        Me.btnCopyEventStartItem = New System.Windows.Forms.Button()
        Me.btnAddStartItem = New System.Windows.Forms.Button()
        Me.btnDeleteStartItem = New System.Windows.Forms.Button()
        Me.btnNameChangeStartItem = New System.Windows.Forms.Button()
        Me.cmbEventStart = New StageDesigner.EventStartUI()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.mnuEventEditTools.SuspendLayout()
        CType(Me.spcObjectEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcObjectEvent.Panel1.SuspendLayout()
        Me.spcObjectEvent.Panel2.SuspendLayout()
        Me.spcObjectEvent.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabEventParts.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tbpEventBlock.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tbcEdit.SuspendLayout()
        Me.tbpEditEventList.SuspendLayout()
        Me.tolEditTools.SuspendLayout()
        Me.tbpEditEventDataBase.SuspendLayout()
        Me.pnlJumpEvents.SuspendLayout()
        Me.pnlStartInfo.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlEditView.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuEventEditTools
        '
        Me.mnuEventEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo, Me.ToolStripSeparator9, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.ToolStripMenuItem1, Me.mnuSetBreakpoint, Me.mnuJumpEvent, Me.mnuUpdateList, Me.ToolStripMenuItem2, Me.mnuShowHelp, Me.ToolStripSeparator10, Me.mnuDelete})
        Me.mnuEventEditTools.Name = "mnuEventEditTools"
        Me.mnuEventEditTools.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuEventEditTools.Size = New System.Drawing.Size(317, 248)
        '
        'mnuUndo
        '
        Me.mnuUndo.Enabled = False
        Me.mnuUndo.Image = My.Resources.Resources.yleft
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.Size = New System.Drawing.Size(316, 22)
        Me.mnuUndo.Text = "元に戻す"
        '
        'mnuRedo
        '
        Me.mnuRedo.Enabled = False
        Me.mnuRedo.Image = My.Resources.Resources.yright
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.Size = New System.Drawing.Size(316, 22)
        Me.mnuRedo.Text = "やり直し"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(313, 6)
        '
        'mnuCut
        '
        Me.mnuCut.Image = CType(resources.GetObject("mnuCut.Image"), System.Drawing.Image)
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(316, 22)
        Me.mnuCut.Text = "切り取り"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = My.Resources.Resources.cpy
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(316, 22)
        Me.mnuCopy.Text = "コピー"
        '
        'mnuPaste
        '
        Me.mnuPaste.Image = My.Resources.Resources.Paste
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(316, 22)
        Me.mnuPaste.Text = "貼り付け"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(313, 6)
        '
        'mnuSetBreakpoint
        '
        Me.mnuSetBreakpoint.Image = CType(resources.GetObject("mnuSetBreakpoint.Image"), System.Drawing.Image)
        Me.mnuSetBreakpoint.Name = "mnuSetBreakpoint"
        Me.mnuSetBreakpoint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuSetBreakpoint.Size = New System.Drawing.Size(316, 22)
        Me.mnuSetBreakpoint.Text = "一時停止ポイント設定"
        '
        'mnuJumpEvent
        '
        Me.mnuJumpEvent.Image = My.Resources.Resources.Megane
        Me.mnuJumpEvent.Name = "mnuJumpEvent"
        Me.mnuJumpEvent.Size = New System.Drawing.Size(316, 22)
        Me.mnuJumpEvent.Text = "選択されたイベントへジャンプ"
        '
        'mnuUpdateList
        '
        Me.mnuUpdateList.Image = My.Resources.Resources.Reload
        Me.mnuUpdateList.Name = "mnuUpdateList"
        Me.mnuUpdateList.Size = New System.Drawing.Size(316, 22)
        Me.mnuUpdateList.Text = "更新"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(313, 6)
        '
        'mnuShowHelp
        '
        Me.mnuShowHelp.Image = My.Resources.Resources.Help
        Me.mnuShowHelp.Name = "mnuShowHelp"
        Me.mnuShowHelp.Size = New System.Drawing.Size(316, 22)
        Me.mnuShowHelp.Text = "選択されたイベントコマンドのヘルプを表示"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(313, 6)
        '
        'mnuDelete
        '
        Me.mnuDelete.Image = My.Resources.Resources.Gomi
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDelete.Size = New System.Drawing.Size(316, 22)
        Me.mnuDelete.Text = "削除"
        '
        'tmrDrawManage
        '
        Me.tmrDrawManage.Interval = 500
        '
        'spcObjectEvent
        '
        Me.spcObjectEvent.BackColor = System.Drawing.Color.Silver
        Me.spcObjectEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcObjectEvent.Location = New System.Drawing.Point(0, 0)
        Me.spcObjectEvent.Name = "spcObjectEvent"
        '
        'spcObjectEvent.Panel1
        '
        Me.spcObjectEvent.Panel1.BackColor = System.Drawing.Color.White
        Me.spcObjectEvent.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'spcObjectEvent.Panel2
        '
        Me.spcObjectEvent.Panel2.Controls.Add(Me.tbcEdit)
        Me.spcObjectEvent.Panel2.Controls.Add(Me.pnlJumpEvents)
        Me.spcObjectEvent.Panel2.Controls.Add(Me.pnlStartInfo)
        Me.spcObjectEvent.Size = New System.Drawing.Size(745, 468)
        Me.spcObjectEvent.SplitterDistance = 238
        Me.spcObjectEvent.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabEventParts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(238, 468)
        Me.SplitContainer1.SplitterDistance = 204
        Me.SplitContainer1.TabIndex = 0
        '
        'tabEventParts
        '
        Me.tabEventParts.Controls.Add(Me.TabPage3)
        Me.tabEventParts.Controls.Add(Me.tbpEventBlock)
        Me.tabEventParts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabEventParts.Enabled = False
        Me.tabEventParts.Location = New System.Drawing.Point(0, 20)
        Me.tabEventParts.Name = "tabEventParts"
        Me.tabEventParts.SelectedIndex = 0
        Me.tabEventParts.Size = New System.Drawing.Size(238, 184)
        Me.tabEventParts.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.treEventParts)
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(230, 158)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "イベントコマンド"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'treEventParts
        '
        Me.treEventParts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treEventParts.HideEventTypeNameList = CType(resources.GetObject("treEventParts.HideEventTypeNameList"), System.Collections.Generic.List(Of String))
        Me.treEventParts.Location = New System.Drawing.Point(3, 23)
        Me.treEventParts.Name = "treEventParts"
        Me.treEventParts.ShowParts = Nothing
        Me.treEventParts.Size = New System.Drawing.Size(224, 132)
        Me.treEventParts.TabIndex = 7
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.txtFindBox)
        Me.Panel3.Controls.Add(Me.btnSearchCmd)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(224, 20)
        Me.Panel3.TabIndex = 2
        '
        'txtFindBox
        '
        Me.txtFindBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFindBox.Location = New System.Drawing.Point(0, 0)
        Me.txtFindBox.Name = "txtFindBox"
        Me.txtFindBox.Size = New System.Drawing.Size(156, 19)
        Me.txtFindBox.TabIndex = 2
        '
        'btnSearchCmd
        '
        Me.btnSearchCmd.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSearchCmd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearchCmd.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSearchCmd.Image = My.Resources.Resources.Megane4
        Me.btnSearchCmd.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSearchCmd.Location = New System.Drawing.Point(156, 0)
        Me.btnSearchCmd.Name = "btnSearchCmd"
        Me.btnSearchCmd.Size = New System.Drawing.Size(68, 20)
        Me.btnSearchCmd.TabIndex = 2
        Me.btnSearchCmd.Text = "検索"
        Me.btnSearchCmd.UseVisualStyleBackColor = True
        '
        'tbpEventBlock
        '
        Me.tbpEventBlock.Controls.Add(Me.lstEventBlocks)
        Me.tbpEventBlock.Controls.Add(Me.ToolStrip1)
        Me.tbpEventBlock.Location = New System.Drawing.Point(4, 22)
        Me.tbpEventBlock.Name = "tbpEventBlock"
        Me.tbpEventBlock.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpEventBlock.Size = New System.Drawing.Size(230, 158)
        Me.tbpEventBlock.TabIndex = 1
        Me.tbpEventBlock.Text = "イベントブロック"
        Me.tbpEventBlock.UseVisualStyleBackColor = True
        '
        'lstEventBlocks
        '
        Me.lstEventBlocks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstEventBlocks.FullRowSelect = True
        Me.lstEventBlocks.Location = New System.Drawing.Point(3, 28)
        Me.lstEventBlocks.Name = "lstEventBlocks"
        Me.lstEventBlocks.ReferenceBlocks = Nothing
        Me.lstEventBlocks.Size = New System.Drawing.Size(224, 127)
        Me.lstEventBlocks.TabIndex = 2
        Me.lstEventBlocks.UseCompatibleStateImageBehavior = False
        Me.lstEventBlocks.View = System.Windows.Forms.View.List
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnUpdateEventBlocks})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(224, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnUpdateEventBlocks
        '
        Me.btnUpdateEventBlocks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdateEventBlocks.Image = My.Resources.Resources.Reload
        Me.btnUpdateEventBlocks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdateEventBlocks.Name = "btnUpdateEventBlocks"
        Me.btnUpdateEventBlocks.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdateEventBlocks.Text = "リストの更新"
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Controls.Add(Me.btnAddrGet)
        Me.Panel2.Controls.Add(Me.btnShowSelectedEventComandHelp)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(238, 20)
        Me.Panel2.TabIndex = 1
        '
        'btnAddrGet
        '
        Me.btnAddrGet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddrGet.Location = New System.Drawing.Point(80, 0)
        Me.btnAddrGet.Name = "btnAddrGet"
        Me.btnAddrGet.Size = New System.Drawing.Size(20, 23)
        Me.btnAddrGet.TabIndex = 2
        Me.btnAddrGet.Text = "A"
        Me.btnAddrGet.UseVisualStyleBackColor = True
        '
        'btnShowSelectedEventComandHelp
        '
        Me.btnShowSelectedEventComandHelp.BackColor = System.Drawing.Color.Transparent
        Me.btnShowSelectedEventComandHelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnShowSelectedEventComandHelp.FlatAppearance.BorderColor = System.Drawing.Color.Navy
        Me.btnShowSelectedEventComandHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowSelectedEventComandHelp.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnShowSelectedEventComandHelp.ForeColor = System.Drawing.Color.Navy
        Me.btnShowSelectedEventComandHelp.Image = My.Resources.Resources.Help
        Me.btnShowSelectedEventComandHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowSelectedEventComandHelp.Location = New System.Drawing.Point(118, 0)
        Me.btnShowSelectedEventComandHelp.Name = "btnShowSelectedEventComandHelp"
        Me.btnShowSelectedEventComandHelp.Size = New System.Drawing.Size(120, 20)
        Me.btnShowSelectedEventComandHelp.TabIndex = 2
        Me.btnShowSelectedEventComandHelp.Text = "選択イベントのヘルプ"
        Me.btnShowSelectedEventComandHelp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnShowSelectedEventComandHelp.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(8, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "処理系リスト"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lstEventParameter)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.AutoScroll = True
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblVal)
        Me.SplitContainer2.Size = New System.Drawing.Size(238, 260)
        Me.SplitContainer2.SplitterDistance = 208
        Me.SplitContainer2.TabIndex = 2
        '
        'lstEventParameter
        '
        Me.lstEventParameter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstEventParameter.EditEventId = -1
        Me.lstEventParameter.EditEventList = Nothing
        Me.lstEventParameter.EditMap = Nothing
        Me.lstEventParameter.EditObject = Nothing
        Me.lstEventParameter.EditParameter = Nothing
        Me.lstEventParameter.EditProject = Nothing
        Me.lstEventParameter.Enabled = False
        Me.lstEventParameter.Location = New System.Drawing.Point(0, 20)
        Me.lstEventParameter.Name = "lstEventParameter"
        Me.lstEventParameter.Size = New System.Drawing.Size(238, 188)
        Me.lstEventParameter.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 20)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(8, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "イベントパラメータ設定"
        '
        'lblVal
        '
        Me.lblVal.AutoSize = True
        Me.lblVal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblVal.Location = New System.Drawing.Point(6, 8)
        Me.lblVal.Name = "lblVal"
        Me.lblVal.Size = New System.Drawing.Size(208, 12)
        Me.lblVal.TabIndex = 2
        Me.lblVal.Text = "(ここに値情報およびコメントが表示されます)"
        '
        'tbcEdit
        '
        Me.tbcEdit.Controls.Add(Me.tbpEditEventList)
        Me.tbcEdit.Controls.Add(Me.tbpEditEventDataBase)
        Me.tbcEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcEdit.Location = New System.Drawing.Point(0, 20)
        Me.tbcEdit.Multiline = True
        Me.tbcEdit.Name = "tbcEdit"
        Me.tbcEdit.SelectedIndex = 0
        Me.tbcEdit.Size = New System.Drawing.Size(503, 428)
        Me.tbcEdit.TabIndex = 7
        '
        'tbpEditEventList
        '
        Me.tbpEditEventList.Controls.Add(Me.EventFlow)
        Me.tbpEditEventList.Controls.Add(Me.tolEditTools)
        Me.tbpEditEventList.Location = New System.Drawing.Point(4, 22)
        Me.tbpEditEventList.Name = "tbpEditEventList"
        Me.tbpEditEventList.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpEditEventList.Size = New System.Drawing.Size(495, 402)
        Me.tbpEditEventList.TabIndex = 0
        Me.tbpEditEventList.Text = "処理内容"
        Me.tbpEditEventList.UseVisualStyleBackColor = True
        '
        'EventFlow
        '
        Me.EventFlow.AutoColor1 = System.Drawing.Color.WhiteSmoke
        Me.EventFlow.AutoColor2 = System.Drawing.Color.Gainsboro
        Me.EventFlow.AutoFlagChange = False
        Me.EventFlow.BackColor = System.Drawing.Color.White
        Me.EventFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EventFlow.EditEventList = Nothing
        Me.EventFlow.EditProject = Nothing
        Me.EventFlow.Enabled = False
        Me.EventFlow.FlagImageItem = Me.imgFlagImage
        Me.EventFlow.ItemFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.EventFlow.ItemSelectedColor = System.Drawing.Color.Orange
        Me.EventFlow.LineNumberBackColor = System.Drawing.Color.WhiteSmoke
        Me.EventFlow.LineNumberForeColor = System.Drawing.Color.Black
        Me.EventFlow.Location = New System.Drawing.Point(3, 28)
        Me.EventFlow.MaxCheckCount = 3
        Me.EventFlow.Name = "EventFlow"
        Me.EventFlow.ShowLineNumber = True
        Me.EventFlow.Size = New System.Drawing.Size(489, 371)
        Me.EventFlow.TabIndex = 1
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
        'tolEditTools
        '
        Me.tolEditTools.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCut, Me.btnCopy, Me.btnPaste, Me.ToolStripSeparator4, Me.btnDelete, Me.ToolStripSeparator1, Me.btnCommandUp, Me.btnCommandDn, Me.ToolStripSeparator8, Me.btnUndo, Me.btnRedo, Me.ToolStripSeparator2, Me.rdoAdd, Me.rdoInsert, Me.ToolStripSeparator3, Me.btnUpdateEventFlow, Me.ToolStripSeparator5, Me.btnAllSerial, Me.btnAllPararel, Me.btnDisableEvent, Me.btnEnableEvent, Me.ToolStripSeparator6, Me.btnComment, Me.btnAddCalc, Me.ToolStripSeparator7, Me.tolSetEventStart})
        Me.tolEditTools.Location = New System.Drawing.Point(3, 3)
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.Size = New System.Drawing.Size(489, 25)
        Me.tolEditTools.TabIndex = 0
        '
        'btnCut
        '
        Me.btnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCut.Image = CType(resources.GetObject("btnCut.Image"), System.Drawing.Image)
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(23, 22)
        Me.btnCut.Text = "切り取り"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy.Text = "コピー"
        '
        'btnPaste
        '
        Me.btnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPaste.Image = My.Resources.Resources.Paste
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(23, 22)
        Me.btnPaste.Text = "貼り付け"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(23, 22)
        Me.btnDelete.Text = "コマンドを削除"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnCommandUp
        '
        Me.btnCommandUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCommandUp.Image = CType(resources.GetObject("btnCommandUp.Image"), System.Drawing.Image)
        Me.btnCommandUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCommandUp.Name = "btnCommandUp"
        Me.btnCommandUp.Size = New System.Drawing.Size(23, 22)
        Me.btnCommandUp.Text = "選択コマンドを上に上げる"
        '
        'btnCommandDn
        '
        Me.btnCommandDn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCommandDn.Image = CType(resources.GetObject("btnCommandDn.Image"), System.Drawing.Image)
        Me.btnCommandDn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCommandDn.Name = "btnCommandDn"
        Me.btnCommandDn.Size = New System.Drawing.Size(23, 22)
        Me.btnCommandDn.Text = "選択コマンドを下に下げる"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Enabled = False
        Me.btnUndo.Image = My.Resources.Resources.yleft
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 22)
        Me.btnUndo.Text = "元に戻す"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Enabled = False
        Me.btnRedo.Image = My.Resources.Resources.yright
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 22)
        Me.btnRedo.Text = "やりなおす"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'rdoAdd
        '
        Me.rdoAdd.Checked = True
        Me.rdoAdd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rdoAdd.Image = CType(resources.GetObject("rdoAdd.Image"), System.Drawing.Image)
        Me.rdoAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.rdoAdd.Name = "rdoAdd"
        Me.rdoAdd.Size = New System.Drawing.Size(52, 22)
        Me.rdoAdd.Text = "追加"
        '
        'rdoInsert
        '
        Me.rdoInsert.Image = CType(resources.GetObject("rdoInsert.Image"), System.Drawing.Image)
        Me.rdoInsert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.rdoInsert.Name = "rdoInsert"
        Me.rdoInsert.Size = New System.Drawing.Size(52, 22)
        Me.rdoInsert.Text = "挿入"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnUpdateEventFlow
        '
        Me.btnUpdateEventFlow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdateEventFlow.Image = My.Resources.Resources.Reload
        Me.btnUpdateEventFlow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdateEventFlow.Name = "btnUpdateEventFlow"
        Me.btnUpdateEventFlow.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdateEventFlow.Text = "処理内容を更新する"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnAllSerial
        '
        Me.btnAllSerial.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAllSerial.Image = CType(resources.GetObject("btnAllSerial.Image"), System.Drawing.Image)
        Me.btnAllSerial.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAllSerial.Name = "btnAllSerial"
        Me.btnAllSerial.Size = New System.Drawing.Size(23, 22)
        Me.btnAllSerial.Text = "全てのイベントコマンドを直列モードにする"
        '
        'btnAllPararel
        '
        Me.btnAllPararel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAllPararel.Image = CType(resources.GetObject("btnAllPararel.Image"), System.Drawing.Image)
        Me.btnAllPararel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAllPararel.Name = "btnAllPararel"
        Me.btnAllPararel.Size = New System.Drawing.Size(23, 22)
        Me.btnAllPararel.Text = "全てのイベントコマンドを並列処理に設定"
        '
        'btnDisableEvent
        '
        Me.btnDisableEvent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDisableEvent.Image = My.Resources.Resources.DisableEvent
        Me.btnDisableEvent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDisableEvent.Name = "btnDisableEvent"
        Me.btnDisableEvent.Size = New System.Drawing.Size(23, 22)
        Me.btnDisableEvent.Text = "選択イベントを無効にする"
        '
        'btnEnableEvent
        '
        Me.btnEnableEvent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEnableEvent.Image = My.Resources.Resources.EventIcon
        Me.btnEnableEvent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEnableEvent.Name = "btnEnableEvent"
        Me.btnEnableEvent.Size = New System.Drawing.Size(23, 22)
        Me.btnEnableEvent.Text = "選択イベントを有効にする"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btnComment
        '
        Me.btnComment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnComment.Image = CType(resources.GetObject("btnComment.Image"), System.Drawing.Image)
        Me.btnComment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(23, 20)
        Me.btnComment.Text = "コメントを追加/挿入"
        '
        'btnAddCalc
        '
        Me.btnAddCalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddCalc.Image = CType(resources.GetObject("btnAddCalc.Image"), System.Drawing.Image)
        Me.btnAddCalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddCalc.Name = "btnAddCalc"
        Me.btnAddCalc.Size = New System.Drawing.Size(23, 20)
        Me.btnAddCalc.Text = "プログラム計算を追加/挿入"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'tolSetEventStart
        '
        Me.tolSetEventStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tolSetEventStart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMultiRun_Obj, Me.btnMultiRun_PutObj})
        Me.tolSetEventStart.Image = CType(resources.GetObject("tolSetEventStart.Image"), System.Drawing.Image)
        Me.tolSetEventStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tolSetEventStart.Name = "tolSetEventStart"
        Me.tolSetEventStart.Size = New System.Drawing.Size(72, 22)
        Me.tolSetEventStart.Text = "多重起動"
        '
        'btnMultiRun_Obj
        '
        Me.btnMultiRun_Obj.Name = "btnMultiRun_Obj"
        Me.btnMultiRun_Obj.Size = New System.Drawing.Size(304, 22)
        Me.btnMultiRun_Obj.Text = "オブジェクト単位での多重起動を許可"
        '
        'btnMultiRun_PutObj
        '
        Me.btnMultiRun_PutObj.Name = "btnMultiRun_PutObj"
        Me.btnMultiRun_PutObj.Size = New System.Drawing.Size(304, 22)
        Me.btnMultiRun_PutObj.Text = "配置オブジェクト単位での多重起動を許可"
        '
        'tbpEditEventDataBase
        '
        Me.tbpEditEventDataBase.Controls.Add(Me.EditLocalDB)
        Me.tbpEditEventDataBase.Location = New System.Drawing.Point(4, 22)
        Me.tbpEditEventDataBase.Name = "tbpEditEventDataBase"
        Me.tbpEditEventDataBase.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpEditEventDataBase.Size = New System.Drawing.Size(495, 402)
        Me.tbpEditEventDataBase.TabIndex = 1
        Me.tbpEditEventDataBase.Text = "処理データ"
        Me.tbpEditEventDataBase.UseVisualStyleBackColor = True
        '
        'EditLocalDB
        '
        Me.EditLocalDB.BackColor = System.Drawing.Color.Transparent
        Me.EditLocalDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditLocalDB.EditDataBaseMode = StageDesigner.EditFlag.EditMode.EventBase
        Me.EditLocalDB.EditEnable = True
        Me.EditLocalDB.EditEventList = Nothing
        Me.EditLocalDB.EditObject = Nothing
        Me.EditLocalDB.EditProject = Nothing
        Me.EditLocalDB.EditRootBase = Nothing
        Me.EditLocalDB.Enabled = False
        Me.EditLocalDB.Location = New System.Drawing.Point(3, 3)
        Me.EditLocalDB.Name = "EditLocalDB"
        Me.EditLocalDB.RunningMode = False
        Me.EditLocalDB.ShowEditCheckMsg = True
        Me.EditLocalDB.Size = New System.Drawing.Size(489, 396)
        Me.EditLocalDB.SplitDistance_Comment = 275
        Me.EditLocalDB.SplitDistance_Main = 202
        Me.EditLocalDB.TabIndex = 0
        '
        'pnlJumpEvents
        '
        Me.pnlJumpEvents.Controls.Add(Me.lstQuickStartItem)
        Me.pnlJumpEvents.Controls.Add(Me.btnDelQuickStartItem)
        Me.pnlJumpEvents.Controls.Add(Me.btnAddQuick)
        Me.pnlJumpEvents.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlJumpEvents.Location = New System.Drawing.Point(0, 448)
        Me.pnlJumpEvents.Name = "pnlJumpEvents"
        Me.pnlJumpEvents.Size = New System.Drawing.Size(503, 20)
        Me.pnlJumpEvents.TabIndex = 11
        '
        'lstQuickStartItem
        '
        Me.lstQuickStartItem.BackColor = System.Drawing.Color.Gainsboro
        Me.lstQuickStartItem.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstQuickStartItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstQuickStartItem.Location = New System.Drawing.Point(20, 0)
        Me.lstQuickStartItem.Name = "lstQuickStartItem"
        Me.lstQuickStartItem.Size = New System.Drawing.Size(463, 20)
        Me.lstQuickStartItem.TabIndex = 9
        Me.lstQuickStartItem.UseCompatibleStateImageBehavior = False
        Me.lstQuickStartItem.View = System.Windows.Forms.View.SmallIcon
        '
        'btnDelQuickStartItem
        '
        Me.btnDelQuickStartItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelQuickStartItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelQuickStartItem.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelQuickStartItem.Location = New System.Drawing.Point(0, 0)
        Me.btnDelQuickStartItem.Name = "btnDelQuickStartItem"
        Me.btnDelQuickStartItem.Size = New System.Drawing.Size(20, 20)
        Me.btnDelQuickStartItem.TabIndex = 8
        Me.btnDelQuickStartItem.Text = "×"
        Me.btnDelQuickStartItem.UseVisualStyleBackColor = True
        '
        'btnAddQuick
        '
        Me.btnAddQuick.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAddQuick.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddQuick.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAddQuick.Location = New System.Drawing.Point(483, 0)
        Me.btnAddQuick.Name = "btnAddQuick"
        Me.btnAddQuick.Size = New System.Drawing.Size(20, 20)
        Me.btnAddQuick.TabIndex = 10
        Me.btnAddQuick.Text = "＋"
        Me.btnAddQuick.UseVisualStyleBackColor = True
        '
        'pnlStartInfo
        '
        Me.pnlStartInfo.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.pnlStartInfo.Controls.Add(Me.Panel4)
        Me.pnlStartInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStartInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlStartInfo.Name = "pnlStartInfo"
        Me.pnlStartInfo.Size = New System.Drawing.Size(503, 20)
        Me.pnlStartInfo.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(503, 20)
        Me.Panel4.TabIndex = 2
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnlEditView, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbEventStart, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox8, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(503, 20)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'pnlEditView
        '
        Me.pnlEditView.Controls.Add(Me.btnCopyEventStartItem)
        Me.pnlEditView.Controls.Add(Me.btnAddStartItem)
        Me.pnlEditView.Controls.Add(Me.btnDeleteStartItem)
        Me.pnlEditView.Controls.Add(Me.btnNameChangeStartItem)
        Me.pnlEditView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditView.Location = New System.Drawing.Point(423, 0)
        Me.pnlEditView.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlEditView.Name = "pnlEditView"
        Me.pnlEditView.Size = New System.Drawing.Size(80, 20)
        Me.pnlEditView.TabIndex = 4
        '
        'btnCopyEventStartItem
        '
        Me.btnCopyEventStartItem.BackColor = System.Drawing.Color.Silver
        Me.btnCopyEventStartItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopyEventStartItem.Image = My.Resources.Resources.cpy
        Me.btnCopyEventStartItem.Location = New System.Drawing.Point(40, 0)
        Me.btnCopyEventStartItem.Name = "btnCopyEventStartItem"
        Me.btnCopyEventStartItem.Size = New System.Drawing.Size(21, 20)
        Me.btnCopyEventStartItem.TabIndex = 5
        Me.btnCopyEventStartItem.UseVisualStyleBackColor = False
        '
        'btnAddStartItem
        '
        Me.btnAddStartItem.BackColor = System.Drawing.Color.Gold
        Me.btnAddStartItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddStartItem.Image = My.Resources.Resources.AddMap
        Me.btnAddStartItem.Location = New System.Drawing.Point(0, 0)
        Me.btnAddStartItem.Name = "btnAddStartItem"
        Me.btnAddStartItem.Size = New System.Drawing.Size(21, 20)
        Me.btnAddStartItem.TabIndex = 2
        Me.btnAddStartItem.UseVisualStyleBackColor = False
        '
        'btnDeleteStartItem
        '
        Me.btnDeleteStartItem.BackColor = System.Drawing.Color.Silver
        Me.btnDeleteStartItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteStartItem.Image = My.Resources.Resources.Gomi
        Me.btnDeleteStartItem.Location = New System.Drawing.Point(60, 0)
        Me.btnDeleteStartItem.Name = "btnDeleteStartItem"
        Me.btnDeleteStartItem.Size = New System.Drawing.Size(21, 20)
        Me.btnDeleteStartItem.TabIndex = 3
        Me.btnDeleteStartItem.UseVisualStyleBackColor = False
        '
        'btnNameChangeStartItem
        '
        Me.btnNameChangeStartItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnNameChangeStartItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNameChangeStartItem.Image = My.Resources.Resources.Edit
        Me.btnNameChangeStartItem.Location = New System.Drawing.Point(20, 0)
        Me.btnNameChangeStartItem.Name = "btnNameChangeStartItem"
        Me.btnNameChangeStartItem.Size = New System.Drawing.Size(21, 20)
        Me.btnNameChangeStartItem.TabIndex = 4
        Me.btnNameChangeStartItem.UseVisualStyleBackColor = False
        '
        'cmbEventStart
        '
        Me.cmbEventStart.DisplayMember = "Text"
        Me.cmbEventStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbEventStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEventStart.FormattingEnabled = True
        Me.cmbEventStart.IsHideDefaultEventStartItem = False
        Me.cmbEventStart.Location = New System.Drawing.Point(100, 0)
        Me.cmbEventStart.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbEventStart.Name = "cmbEventStart"
        Me.cmbEventStart.SelectedStartItem = Nothing
        Me.cmbEventStart.ShowEventNothingEnable = False
        Me.cmbEventStart.ShowEventStartList = Nothing
        Me.cmbEventStart.Size = New System.Drawing.Size(323, 20)
        Me.cmbEventStart.TabIndex = 3
        '
        'PictureBox8
        '
        Me.PictureBox8.BackgroundImage = CType(resources.GetObject("PictureBox8.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox8.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox8.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(100, 20)
        Me.PictureBox8.TabIndex = 1
        Me.PictureBox8.TabStop = False
        '
        'EditEvent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcObjectEvent)
        Me.Name = "EditEvent"
        Me.Size = New System.Drawing.Size(745, 468)
        Me.mnuEventEditTools.ResumeLayout(False)
        Me.spcObjectEvent.Panel1.ResumeLayout(False)
        Me.spcObjectEvent.Panel2.ResumeLayout(False)
        CType(Me.spcObjectEvent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcObjectEvent.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabEventParts.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tbpEventBlock.ResumeLayout(False)
        Me.tbpEventBlock.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tbcEdit.ResumeLayout(False)
        Me.tbpEditEventList.ResumeLayout(False)
        Me.tbpEditEventList.PerformLayout()
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.tbpEditEventDataBase.ResumeLayout(False)
        Me.pnlJumpEvents.ResumeLayout(False)
        Me.pnlStartInfo.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlEditView.ResumeLayout(False)
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
