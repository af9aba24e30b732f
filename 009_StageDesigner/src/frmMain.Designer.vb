Partial Class frmMain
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.新規作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRelease = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ツールTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.munGameSystemSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMapGroupLayer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchDataItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.イベントブロックEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEventBlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.実行RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.テストプレイ設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowDebugWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDebugMsgEn = New System.Windows.Forms.ToolStripMenuItem()
        Me.TesutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowTraceList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ツールTToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetEditInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenHelpFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainContainer = New System.Windows.Forms.ToolStripContainer()
        Me.tolMainTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewMap = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveMap = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnShowMapList = New System.Windows.Forms.ToolStripButton()
        Me.btnEditMapInformation = New System.Windows.Forms.ToolStripButton()
        Me.btnCloseSelectedMap = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPlayGame = New System.Windows.Forms.ToolStripButton()
        Me.btnRelease = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditEventBlock = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSearchDataItem = New System.Windows.Forms.ToolStripButton()
        Me.tolMapEditTools = New System.Windows.Forms.ToolStrip()
        Me.rdoEditPutChip = New StageDesigner.ToolStripRadioButton()
        Me.rdoEditPutThroughInfo = New StageDesigner.ToolStripRadioButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.rdoEditPen = New StageDesigner.ToolStripRadioButton()
        Me.rdoEditRect = New StageDesigner.ToolStripRadioButton()
        Me.rdoFill = New StageDesigner.ToolStripRadioButton()
        Me.rdoEditCopy = New StageDesigner.ToolStripRadioButton()
        Me.rdoEditMove = New StageDesigner.ToolStripRadioButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnChipWithTraffic = New System.Windows.Forms.ToolStripButton()
        Me.btnReplaceChip = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.rdoShowMarker = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbZoom = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnGroup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReloadPutObj = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbcEditField = New System.Windows.Forms.TabControl()
        Me.tbpStage = New System.Windows.Forms.TabPage()
        Me.splitMapEdit = New System.Windows.Forms.SplitContainer()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tbcChip = New System.Windows.Forms.TabPage()
        Me.SelectChip = New StageDesigner.SelectChipUI()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.piccMainChip = New StageDesigner.ChipPictureBox()
        Me.piccSubChip = New StageDesigner.ChipPictureBox()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.HelpBtn_MapChip = New StageDesigner.HelpButton()
        Me.tbcPutObject = New System.Windows.Forms.TabPage()
        Me.tabObjTools = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PutObjects = New StageDesigner.EditObjectList()
        Me.tolObjectPutTools = New System.Windows.Forms.ToolStrip()
        Me.btnPutObjectGrid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtPutObjectGridWidth = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.txtPutObjectGridHeight = New System.Windows.Forms.ToolStripTextBox()
        Me.btnMoveOnly = New System.Windows.Forms.ToolStripButton()
        Me.btnReloadPutObjList = New System.Windows.Forms.ToolStripButton()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.HelpBtn_MapEdit_ObjectList = New StageDesigner.HelpButton()
        Me.tbpPutObjEdit = New System.Windows.Forms.TabPage()
        Me.LstPutObjectInformation = New StageDesigner.lstPutObjectProperty()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.HelpBtn_MapEdit_PutObjects = New StageDesigner.HelpButton()
        Me.tbpLayer = New System.Windows.Forms.TabPage()
        Me.tbcCameraWork = New System.Windows.Forms.TabPage()
        Me.SplitContainer14 = New System.Windows.Forms.SplitContainer()
        Me.lstCameraWork = New StageDesigner.CameraWorkList()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.pnlLabel = New System.Windows.Forms.Label()
        Me.HelpBtn_EditMap_CameraWorkList = New StageDesigner.HelpButton()
        Me.EditCameraValue = New StageDesigner.EditCameraValue()
        Me.lblCameraInfo = New System.Windows.Forms.Label()
        Me.tbpConnectPoint = New System.Windows.Forms.TabPage()
        Me.lstConnectPoints = New StageDesigner.ConnectPointListUI()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.HelpBtn_EditMap_ConnectPoint = New StageDesigner.HelpButton()
        Me.tbpHitLine = New System.Windows.Forms.TabPage()
        Me.EditHitLineUI = New StageDesigner.EditHitLine()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HelpBtn_Slope = New StageDesigner.HelpButton()
        Me.tbcMapTool = New System.Windows.Forms.TabControl()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblNowEditLayerName = New System.Windows.Forms.Label()
        Me.btnSetLayer = New System.Windows.Forms.Button()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.chkGrid = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.pnlGridSet = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.HelpBtn_MapEdit = New StageDesigner.HelpButton()
        Me.tbpObject = New System.Windows.Forms.TabPage()
        Me.spconObj = New System.Windows.Forms.SplitContainer()
        Me.EditObjects = New StageDesigner.EditObjectList()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbcObjectSet = New System.Windows.Forms.TabControl()
        Me.tbpObjectInfo = New System.Windows.Forms.TabPage()
        Me.EditObjectInformation = New StageDesigner.EditObjectInfo()
        Me.pnlObjectInfo = New System.Windows.Forms.Panel()
        Me.HelpBtn_EditObj_ObjInfo = New StageDesigner.HelpButton()
        Me.tbpObjectAnimation = New System.Windows.Forms.TabPage()
        Me.EditAnimationUI = New StageDesigner.EditAnimation()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.HelpBtn_Animation = New StageDesigner.HelpButton()
        Me.HelpBtn_EditObj_Animation = New StageDesigner.HelpButton()
        Me.tbpObjectMotion = New System.Windows.Forms.TabPage()
        Me.EditObjectMotion = New StageDesigner.EditMotion()
        Me.tbpHitRect = New System.Windows.Forms.TabPage()
        Me.EditObjHitRectangle = New StageDesigner.EditHitRect()
        Me.tbpObjectEvent = New System.Windows.Forms.TabPage()
        Me.EditObjectEvent = New StageDesigner.EditEvent()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.HelpBtn_EditObj_Event = New StageDesigner.HelpButton()
        Me.tbpResource = New System.Windows.Forms.TabPage()
        Me.tbcEditResource = New System.Windows.Forms.TabControl()
        Me.tbpCommonDB = New System.Windows.Forms.TabPage()
        Me.EditStageDataBase = New StageDesigner.EditFlag()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.HelpBtn_CommonDB = New StageDesigner.HelpButton()
        Me.HelpBtn_EditResource_CommonBase = New StageDesigner.HelpButton()
        Me.tbpPictureResource = New System.Windows.Forms.TabPage()
        Me.EditPictureUI = New StageDesigner.EditPicture()
        Me.tbpSounds = New System.Windows.Forms.TabPage()
        Me.EditSoundUI = New StageDesigner.EditSounds()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.HelpBtn_Sound = New StageDesigner.HelpButton()
        Me.HelpBtn_EditResource_Sounds = New StageDesigner.HelpButton()
        Me.tbpKeys = New System.Windows.Forms.TabPage()
        Me.EditKeyButton = New StageDesigner.EditKey()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.tbpMapChipResource = New System.Windows.Forms.TabPage()
        Me.EditCommonChipUI = New StageDesigner.EditCommonChip()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.HelpBtn_EditResource_MapChips = New StageDesigner.HelpButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPosition = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuLayer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniLayerProperty = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDraw = New System.Windows.Forms.Timer(Me.components)
        Me.img = New System.Windows.Forms.ImageList(Me.components)
        Me.imgProjExp = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.imgAnimations = New System.Windows.Forms.ImageList(Me.components)
        Me.imgEvents = New System.Windows.Forms.ImageList(Me.components)
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader()
        Me.mnuMain.SuspendLayout()
        Me.MainContainer.ContentPanel.SuspendLayout()
        Me.MainContainer.TopToolStripPanel.SuspendLayout()
        Me.MainContainer.SuspendLayout()
        Me.tolMainTools.SuspendLayout()
        Me.tolMapEditTools.SuspendLayout()
        Me.tolObjectPutTools.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.mnuLayer.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.ツールTToolStripMenuItem, Me.実行RToolStripMenuItem, Me.ツールTToolStripMenuItem1, Me.ヘルプHToolStripMenuItem})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1016, 24)
        Me.mnuMain.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新規作成ToolStripMenuItem, Me.mnuSaveMap, Me.ToolStripMenuItem2, Me.mnuRelease, Me.ToolStripMenuItem3, Me.mnuEnd})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        '新規作成ToolStripMenuItem
        '
        Me.新規作成ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewMap})
        Me.新規作成ToolStripMenuItem.Name = "新規作成ToolStripMenuItem"
        Me.新規作成ToolStripMenuItem.Text = "新規作成"
        '
        'mnuNewMap
        '
        Me.mnuNewMap.Image = My.Resources.Resources.AddMap
        Me.mnuNewMap.Name = "mnuNewMap"
        Me.mnuNewMap.Text = "マップ"
        '
        'mnuSaveMap
        '
        Me.mnuSaveMap.Image = My.Resources.Resources.Floppy
        Me.mnuSaveMap.Name = "mnuSaveMap"
        Me.mnuSaveMap.Text = "すべて保存(&S)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'mnuRelease
        '
        Me.mnuRelease.Name = "mnuRelease"
        Me.mnuRelease.Text = "ゲームの発行(&R)..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        '
        'mnuEnd
        '
        Me.mnuEnd.Name = "mnuEnd"
        Me.mnuEnd.Text = "終了(&X)"
        '
        'ツールTToolStripMenuItem
        '
        Me.ツールTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.munGameSystemSettings, Me.mnuMapGroupLayer, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.イベントブロックEToolStripMenuItem})
        Me.ツールTToolStripMenuItem.Name = "ツールTToolStripMenuItem"
        Me.ツールTToolStripMenuItem.Text = "ツール(&T)"
        '
        'munGameSystemSettings
        '
        Me.munGameSystemSettings.Name = "munGameSystemSettings"
        Me.munGameSystemSettings.Text = "ゲームシステムの設定..."
        '
        'mnuMapGroupLayer
        '
        Me.mnuMapGroupLayer.Name = "mnuMapGroupLayer"
        Me.mnuMapGroupLayer.Text = "マップグループの設定..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearchDataItem})
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Text = "データベース"
        '
        'mnuSearchDataItem
        '
        Me.mnuSearchDataItem.Image = My.Resources.Resources.Megane
        Me.mnuSearchDataItem.Name = "mnuSearchDataItem"
        Me.mnuSearchDataItem.Text = "データアイテムの検索..."
        '
        'イベントブロックEToolStripMenuItem
        '
        Me.イベントブロックEToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventBlock})
        Me.イベントブロックEToolStripMenuItem.Name = "イベントブロックEToolStripMenuItem"
        Me.イベントブロックEToolStripMenuItem.Text = "イベントブロック(&E)"
        '
        'mnuEventBlock
        '
        Me.mnuEventBlock.Image = My.Resources.Resources.EventIcon
        Me.mnuEventBlock.Name = "mnuEventBlock"
        Me.mnuEventBlock.Text = "イベントブロックの編集..."
        '
        '実行RToolStripMenuItem
        '
        Me.実行RToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTestPlay, Me.テストプレイ設定ToolStripMenuItem, Me.TesutoToolStripMenuItem})
        Me.実行RToolStripMenuItem.Name = "実行RToolStripMenuItem"
        Me.実行RToolStripMenuItem.Text = "実行(&R)"
        '
        'mnuTestPlay
        '
        Me.mnuTestPlay.Image = My.Resources.Resources.Play
        Me.mnuTestPlay.Name = "mnuTestPlay"
        Me.mnuTestPlay.Text = "テストプレイ(&P)"
        '
        'テストプレイ設定ToolStripMenuItem
        '
        Me.テストプレイ設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowDebugWindow, Me.mnuDebugMsgEn})
        Me.テストプレイ設定ToolStripMenuItem.Name = "テストプレイ設定ToolStripMenuItem"
        Me.テストプレイ設定ToolStripMenuItem.Text = "テストプレイ設定"
        '
        'mnuShowDebugWindow
        '
        Me.mnuShowDebugWindow.Name = "mnuShowDebugWindow"
        Me.mnuShowDebugWindow.Text = "デバッグウィンドウを表示"
        '
        'mnuDebugMsgEn
        '
        Me.mnuDebugMsgEn.Name = "mnuDebugMsgEn"
        Me.mnuDebugMsgEn.Text = "デバッグメッセージを送信"
        '
        'TesutoToolStripMenuItem
        '
        Me.TesutoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowTraceList})
        Me.TesutoToolStripMenuItem.Name = "TesutoToolStripMenuItem"
        Me.TesutoToolStripMenuItem.Text = "テスト"
        '
        'mnuShowTraceList
        '
        Me.mnuShowTraceList.Name = "mnuShowTraceList"
        Me.mnuShowTraceList.Text = "トレースリストの表示..."
        '
        'ツールTToolStripMenuItem1
        '
        Me.ツールTToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSetEditInformation})
        Me.ツールTToolStripMenuItem1.Name = "ツールTToolStripMenuItem1"
        Me.ツールTToolStripMenuItem1.Text = "オプション(&O)"
        '
        'mnuSetEditInformation
        '
        Me.mnuSetEditInformation.Name = "mnuSetEditInformation"
        Me.mnuSetEditInformation.Text = "エディタの設定..."
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenHelpFile, Me.ToolStripMenuItem1, Me.mnuVersion})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'mnuOpenHelpFile
        '
        Me.mnuOpenHelpFile.Image = My.Resources.Resources.Help
        Me.mnuOpenHelpFile.Name = "mnuOpenHelpFile"
        Me.mnuOpenHelpFile.Text = "ヘルプを開く(&H)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'mnuVersion
        '
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.Text = "バージョン情報(&A)"
        '
        'MainContainer
        '
        '
        'MainContainer.ContentPanel
        '
        Me.MainContainer.ContentPanel.Controls.Add(Me.tbcEditField)
        Me.MainContainer.ContentPanel.Size = New System.Drawing.Size(1016, 634)
        Me.MainContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainContainer.Location = New System.Drawing.Point(0, 24)
        Me.MainContainer.Name = "MainContainer"
        Me.MainContainer.Size = New System.Drawing.Size(1016, 684)
        Me.MainContainer.Text = "MainContainer"
        '
        'MainContainer.TopToolStripPanel
        '
        Me.MainContainer.TopToolStripPanel.Controls.Add(Me.tolMainTools)
        Me.MainContainer.TopToolStripPanel.Controls.Add(Me.tolMapEditTools)
        '
        'tolMainTools
        '
        Me.tolMainTools.Dock = System.Windows.Forms.DockStyle.None
        Me.tolMainTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewMap, Me.btnSaveMap, Me.ToolStripSeparator2, Me.btnUndo, Me.btnRedo, Me.ToolStripSeparator1, Me.btnShowMapList, Me.btnEditMapInformation, Me.btnCloseSelectedMap, Me.ToolStripSeparator3, Me.btnPlayGame, Me.btnRelease, Me.ToolStripSeparator4, Me.btnEditEventBlock, Me.ToolStripSeparator10, Me.btnSearchDataItem})
        Me.tolMainTools.Location = New System.Drawing.Point(3, 0)
        Me.tolMainTools.Name = "tolMainTools"
        Me.tolMainTools.Size = New System.Drawing.Size(520, 25)
        '
        'btnNewMap
        '
        Me.btnNewMap.Image = My.Resources.Resources.AddMap
        Me.btnNewMap.Name = "btnNewMap"
        Me.btnNewMap.Text = "新規マップ"
        '
        'btnSaveMap
        '
        Me.btnSaveMap.Image = My.Resources.Resources.Floppy
        Me.btnSaveMap.Name = "btnSaveMap"
        Me.btnSaveMap.Text = "保存"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'btnUndo
        '
        Me.btnUndo.Enabled = False
        Me.btnUndo.Image = My.Resources.Resources.yleft
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Text = "元に戻す"
        '
        'btnRedo
        '
        Me.btnRedo.Enabled = False
        Me.btnRedo.Image = My.Resources.Resources.yright
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Text = "やり直し"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnShowMapList
        '
        Me.btnShowMapList.Image = My.Resources.Resources.lFolder
        Me.btnShowMapList.Name = "btnShowMapList"
        Me.btnShowMapList.Text = "マップ一覧"
        '
        'btnEditMapInformation
        '
        Me.btnEditMapInformation.Image = My.Resources.Resources.Edit
        Me.btnEditMapInformation.Name = "btnEditMapInformation"
        Me.btnEditMapInformation.Text = "マップ情報"
        '
        'btnCloseSelectedMap
        '
        Me.btnCloseSelectedMap.Enabled = False
        Me.btnCloseSelectedMap.Image = My.Resources.Resources.Close
        Me.btnCloseSelectedMap.Name = "btnCloseSelectedMap"
        Me.btnCloseSelectedMap.Text = "マップを閉じる"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'btnPlayGame
        '
        Me.btnPlayGame.Image = My.Resources.Resources.Play
        Me.btnPlayGame.Name = "btnPlayGame"
        Me.btnPlayGame.Text = "テストプレイ"
        '
        'btnRelease
        '
        Me.btnRelease.Image = My.Resources.Resources.pc
        Me.btnRelease.Name = "btnRelease"
        Me.btnRelease.Text = "発行"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'btnEditEventBlock
        '
        Me.btnEditEventBlock.Image = My.Resources.Resources.EventIcon
        Me.btnEditEventBlock.Name = "btnEditEventBlock"
        Me.btnEditEventBlock.Text = "イベントブロック"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        '
        'btnSearchDataItem
        '
        Me.btnSearchDataItem.Image = My.Resources.Resources.Megane
        Me.btnSearchDataItem.Name = "btnSearchDataItem"
        Me.btnSearchDataItem.Text = "データアイテムの検索"
        '
        'tolMapEditTools
        '
        Me.tolMapEditTools.Dock = System.Windows.Forms.DockStyle.None
        Me.tolMapEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rdoEditPutChip, Me.rdoEditPutThroughInfo, Me.ToolStripSeparator7, Me.rdoEditPen, Me.rdoEditRect, Me.rdoFill, Me.rdoEditCopy, Me.rdoEditMove, Me.ToolStripSeparator8, Me.btnChipWithTraffic, Me.btnReplaceChip, Me.ToolStripSeparator9, Me.rdoShowMarker, Me.ToolStripSeparator12, Me.ToolStripLabel1, Me.cmbZoom, Me.ToolStripSeparator5, Me.btnGroup, Me.ToolStripSeparator6, Me.btnReloadPutObj, Me.ToolStripSeparator11})
        Me.tolMapEditTools.Location = New System.Drawing.Point(3, 25)
        Me.tolMapEditTools.Name = "tolMapEditTools"
        Me.tolMapEditTools.Size = New System.Drawing.Size(760, 25)
        '
        'rdoEditPutChip
        '
        Me.rdoEditPutChip.Checked = True
        Me.rdoEditPutChip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rdoEditPutChip.Image = My.Resources.Resources.Pens
        Me.rdoEditPutChip.Name = "rdoEditPutChip"
        Me.rdoEditPutChip.Text = "チップ配置"
        '
        'rdoEditPutThroughInfo
        '
        Me.rdoEditPutThroughInfo.Image = My.Resources.Resources.Trf
        Me.rdoEditPutThroughInfo.Name = "rdoEditPutThroughInfo"
        Me.rdoEditPutThroughInfo.Text = "通行情報のみ"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'rdoEditPen
        '
        Me.rdoEditPen.Checked = True
        Me.rdoEditPen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rdoEditPen.Name = "rdoEditPen"
        Me.rdoEditPen.Text = "ペン"
        '
        'rdoEditRect
        '
        Me.rdoEditRect.Name = "rdoEditRect"
        Me.rdoEditRect.Text = "矩形"
        '
        'rdoFill
        '
        Me.rdoFill.Name = "rdoFill"
        Me.rdoFill.Text = "塗りつぶし"
        '
        'rdoEditCopy
        '
        Me.rdoEditCopy.Name = "rdoEditCopy"
        Me.rdoEditCopy.Text = "コピー"
        '
        'rdoEditMove
        '
        Me.rdoEditMove.Name = "rdoEditMove"
        Me.rdoEditMove.Text = "移動"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'btnChipWithTraffic
        '
        Me.btnChipWithTraffic.Name = "btnChipWithTraffic"
        Me.btnChipWithTraffic.Text = "通行情報も配置"
        '
        'btnReplaceChip
        '
        Me.btnReplaceChip.Name = "btnReplaceChip"
        Me.btnReplaceChip.Text = "置換"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'rdoShowMarker
        '
        Me.rdoShowMarker.CheckOnClick = True
        Me.rdoShowMarker.Image = My.Resources.Resources.Trf
        Me.rdoShowMarker.Name = "rdoShowMarker"
        Me.rdoShowMarker.Text = "通行情報表示"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Text = "表示倍率"
        '
        'cmbZoom
        '
        Me.cmbZoom.Items.AddRange(New Object() {"0.25", "0.5", "1", "2", "3", "4"})
        Me.cmbZoom.Name = "cmbZoom"
        Me.cmbZoom.Size = New System.Drawing.Size(60, 25)
        Me.cmbZoom.Text = "1"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'btnGroup
        '
        Me.btnGroup.Enabled = False
        Me.btnGroup.Name = "btnGroup"
        Me.btnGroup.Text = "グループ化/解除"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'btnReloadPutObj
        '
        Me.btnReloadPutObj.Image = My.Resources.Resources.Reload
        Me.btnReloadPutObj.Name = "btnReloadPutObj"
        Me.btnReloadPutObj.Text = "配置オブジェクトの表示を更新"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'tbcEditField
        '
        Me.tbcEditField.Controls.Add(Me.tbpStage)
        Me.tbcEditField.Controls.Add(Me.tbpObject)
        Me.tbcEditField.Controls.Add(Me.tbpResource)
        Me.tbcEditField.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcEditField.Name = "tbcEditField"
        Me.tbcEditField.SelectedIndex = 0
        Me.tbcEditField.Size = New System.Drawing.Size(1016, 634)
        '
        'tbpStage
        '
        Me.tbpStage.Controls.Add(Me.splitMapEdit)
        Me.tbpStage.Name = "tbpStage"
        Me.tbpStage.Size = New System.Drawing.Size(1008, 608)
        Me.tbpStage.Text = "マップ編集"
        Me.tbpStage.UseVisualStyleBackColor = True
        '
        'splitMapEdit
        '
        Me.splitMapEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMapEdit.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMapEdit.Name = "splitMapEdit"
        '
        'splitMapEdit.Panel1
        '
        Me.splitMapEdit.Panel1.Controls.Add(Me.tabMain)
        '
        'splitMapEdit.Panel2
        '
        Me.splitMapEdit.Panel2.Controls.Add(Me.tbcMapTool)
        Me.splitMapEdit.Panel2.Controls.Add(Me.Panel16)
        Me.splitMapEdit.Size = New System.Drawing.Size(1008, 608)
        Me.splitMapEdit.SplitterDistance = 260
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tbcChip)
        Me.tabMain.Controls.Add(Me.tbcPutObject)
        Me.tabMain.Controls.Add(Me.tbpLayer)
        Me.tabMain.Controls.Add(Me.tbcCameraWork)
        Me.tabMain.Controls.Add(Me.tbpConnectPoint)
        Me.tabMain.Controls.Add(Me.tbpHitLine)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Enabled = False
        Me.tabMain.Multiline = True
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        '
        'tbcChip
        '
        Me.tbcChip.Controls.Add(Me.SelectChip)
        Me.tbcChip.Controls.Add(Me.Panel2)
        Me.tbcChip.Controls.Add(Me.Panel18)
        Me.tbcChip.Name = "tbcChip"
        Me.tbcChip.Text = "チップ"
        Me.tbcChip.UseVisualStyleBackColor = True
        '
        'SelectChip
        '
        Me.SelectChip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectChip.Name = "SelectChip"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.piccMainChip)
        Me.Panel2.Controls.Add(Me.piccSubChip)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(252, 56)
        '
        'piccMainChip
        '
        Me.piccMainChip.BackColor = System.Drawing.Color.Black
        Me.piccMainChip.Location = New System.Drawing.Point(4, 4)
        Me.piccMainChip.Name = "piccMainChip"
        Me.piccMainChip.Size = New System.Drawing.Size(48, 48)
        '
        'piccSubChip
        '
        Me.piccSubChip.BackColor = System.Drawing.Color.Black
        Me.piccSubChip.Location = New System.Drawing.Point(58, 4)
        Me.piccSubChip.Name = "piccSubChip"
        Me.piccSubChip.Size = New System.Drawing.Size(48, 48)
        '
        'Panel18
        '
        Me.Panel18.BackgroundImage = CType(resources.GetObject("Panel18.BackgroundImage"), System.Drawing.Image)
        Me.Panel18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel18.Controls.Add(Me.Label21)
        Me.Panel18.Controls.Add(Me.HelpBtn_MapChip)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(252, 20)
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(8, 4)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "配置チップ（左：メイン　右：サブ）"
        '
        'HelpBtn_MapChip
        '
        Me.HelpBtn_MapChip.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_MapChip.Name = "HelpBtn_MapChip"
        '
        'tbcPutObject
        '
        Me.tbcPutObject.Controls.Add(Me.tabObjTools)
        Me.tbcPutObject.Name = "tbcPutObject"
        Me.tbcPutObject.Text = "オブジェクト"
        Me.tbcPutObject.UseVisualStyleBackColor = True
        '
        'tabObjTools
        '
        Me.tabObjTools.Controls.Add(Me.TabPage1)
        Me.tabObjTools.Controls.Add(Me.tbpPutObjEdit)
        Me.tabObjTools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabObjTools.Name = "tabObjTools"
        Me.tabObjTools.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PutObjects)
        Me.TabPage1.Controls.Add(Me.tolObjectPutTools)
        Me.TabPage1.Controls.Add(Me.Panel9)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "配置"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'PutObjects
        '
        Me.PutObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PutObjects.Name = "PutObjects"
        '
        'tolObjectPutTools
        '
        Me.tolObjectPutTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPutObjectGrid, Me.ToolStripLabel2, Me.txtPutObjectGridWidth, Me.ToolStripLabel3, Me.txtPutObjectGridHeight, Me.btnMoveOnly, Me.btnReloadPutObjList})
        Me.tolObjectPutTools.Name = "tolObjectPutTools"
        Me.tolObjectPutTools.Visible = False
        '
        'btnPutObjectGrid
        '
        Me.btnPutObjectGrid.Name = "btnPutObjectGrid"
        Me.btnPutObjectGrid.Text = "グリッド"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Text = "幅"
        '
        'txtPutObjectGridWidth
        '
        Me.txtPutObjectGridWidth.Name = "txtPutObjectGridWidth"
        Me.txtPutObjectGridWidth.Size = New System.Drawing.Size(32, 25)
        Me.txtPutObjectGridWidth.Text = "32"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Text = "高さ"
        '
        'txtPutObjectGridHeight
        '
        Me.txtPutObjectGridHeight.Name = "txtPutObjectGridHeight"
        Me.txtPutObjectGridHeight.Size = New System.Drawing.Size(32, 25)
        Me.txtPutObjectGridHeight.Text = "32"
        '
        'btnMoveOnly
        '
        Me.btnMoveOnly.Name = "btnMoveOnly"
        Me.btnMoveOnly.Text = "移動のみ"
        '
        'btnReloadPutObjList
        '
        Me.btnReloadPutObjList.Image = My.Resources.Resources.Reload
        Me.btnReloadPutObjList.Name = "btnReloadPutObjList"
        Me.btnReloadPutObjList.Text = "オブジェクト一覧の更新"
        '
        'Panel9
        '
        Me.Panel9.BackgroundImage = CType(resources.GetObject("Panel9.BackgroundImage"), System.Drawing.Image)
        Me.Panel9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel9.Controls.Add(Me.Label5)
        Me.Panel9.Controls.Add(Me.HelpBtn_MapEdit_ObjectList)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(244, 20)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(8, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "配置するオブジェクト"
        '
        'HelpBtn_MapEdit_ObjectList
        '
        Me.HelpBtn_MapEdit_ObjectList.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_MapEdit_ObjectList.Name = "HelpBtn_MapEdit_ObjectList"
        '
        'tbpPutObjEdit
        '
        Me.tbpPutObjEdit.Controls.Add(Me.LstPutObjectInformation)
        Me.tbpPutObjEdit.Controls.Add(Me.Panel11)
        Me.tbpPutObjEdit.Name = "tbpPutObjEdit"
        Me.tbpPutObjEdit.Text = "配置済み"
        Me.tbpPutObjEdit.UseVisualStyleBackColor = True
        '
        'LstPutObjectInformation
        '
        Me.LstPutObjectInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstPutObjectInformation.Name = "LstPutObjectInformation"
        '
        'Panel11
        '
        Me.Panel11.BackgroundImage = CType(resources.GetObject("Panel11.BackgroundImage"), System.Drawing.Image)
        Me.Panel11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel11.Controls.Add(Me.Label15)
        Me.Panel11.Controls.Add(Me.HelpBtn_MapEdit_PutObjects)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(244, 20)
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(8, 4)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "配置オブジェクト一覧"
        '
        'HelpBtn_MapEdit_PutObjects
        '
        Me.HelpBtn_MapEdit_PutObjects.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_MapEdit_PutObjects.Name = "HelpBtn_MapEdit_PutObjects"
        '
        'tbpLayer
        '
        Me.tbpLayer.ContextMenuStrip = Me.mnuLayer
        Me.tbpLayer.Name = "tbpLayer"
        Me.tbpLayer.Text = "レイヤー"
        Me.tbpLayer.UseVisualStyleBackColor = True
        '
        'tbcCameraWork
        '
        Me.tbcCameraWork.Controls.Add(Me.SplitContainer14)
        Me.tbcCameraWork.Name = "tbcCameraWork"
        Me.tbcCameraWork.Text = "カメラ"
        Me.tbcCameraWork.UseVisualStyleBackColor = True
        '
        'SplitContainer14
        '
        Me.SplitContainer14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer14.Name = "SplitContainer14"
        Me.SplitContainer14.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer14.Panel1
        '
        Me.SplitContainer14.Panel1.Controls.Add(Me.lstCameraWork)
        Me.SplitContainer14.Panel1.Controls.Add(Me.Panel19)
        '
        'SplitContainer14.Panel2
        '
        Me.SplitContainer14.Panel2.Controls.Add(Me.EditCameraValue)
        Me.SplitContainer14.Panel2.Controls.Add(Me.lblCameraInfo)
        Me.SplitContainer14.Size = New System.Drawing.Size(252, 540)
        Me.SplitContainer14.SplitterDistance = 300
        '
        'lstCameraWork
        '
        Me.lstCameraWork.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstCameraWork.Name = "lstCameraWork"
        '
        'Panel19
        '
        Me.Panel19.BackgroundImage = CType(resources.GetObject("Panel19.BackgroundImage"), System.Drawing.Image)
        Me.Panel19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel19.Controls.Add(Me.pnlLabel)
        Me.Panel19.Controls.Add(Me.HelpBtn_EditMap_CameraWorkList)
        Me.Panel19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(252, 20)
        '
        'pnlLabel
        '
        Me.pnlLabel.AutoSize = True
        Me.pnlLabel.BackColor = System.Drawing.Color.Transparent
        Me.pnlLabel.Location = New System.Drawing.Point(8, 4)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Text = "カメラワーク一覧"
        '
        'HelpBtn_EditMap_CameraWorkList
        '
        Me.HelpBtn_EditMap_CameraWorkList.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditMap_CameraWorkList.Name = "HelpBtn_EditMap_CameraWorkList"
        '
        'EditCameraValue
        '
        Me.EditCameraValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditCameraValue.Name = "EditCameraValue"
        '
        'lblCameraInfo
        '
        Me.lblCameraInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblCameraInfo.Name = "lblCameraInfo"
        Me.lblCameraInfo.Size = New System.Drawing.Size(252, 16)
        Me.lblCameraInfo.Text = "画面サイズ："
        '
        'tbpConnectPoint
        '
        Me.tbpConnectPoint.Controls.Add(Me.lstConnectPoints)
        Me.tbpConnectPoint.Controls.Add(Me.Panel8)
        Me.tbpConnectPoint.Name = "tbpConnectPoint"
        Me.tbpConnectPoint.Text = "接続ポイント"
        Me.tbpConnectPoint.UseVisualStyleBackColor = True
        '
        'lstConnectPoints
        '
        Me.lstConnectPoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstConnectPoints.Name = "lstConnectPoints"
        '
        'Panel8
        '
        Me.Panel8.BackgroundImage = CType(resources.GetObject("Panel8.BackgroundImage"), System.Drawing.Image)
        Me.Panel8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel8.Controls.Add(Me.Label3)
        Me.Panel8.Controls.Add(Me.HelpBtn_EditMap_ConnectPoint)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(252, 20)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "接続ポイント一覧"
        '
        'HelpBtn_EditMap_ConnectPoint
        '
        Me.HelpBtn_EditMap_ConnectPoint.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditMap_ConnectPoint.Name = "HelpBtn_EditMap_ConnectPoint"
        '
        'tbpHitLine
        '
        Me.tbpHitLine.Controls.Add(Me.EditHitLineUI)
        Me.tbpHitLine.Controls.Add(Me.Panel6)
        Me.tbpHitLine.Name = "tbpHitLine"
        Me.tbpHitLine.Text = "斜面"
        Me.tbpHitLine.UseVisualStyleBackColor = True
        '
        'EditHitLineUI
        '
        Me.EditHitLineUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditHitLineUI.Name = "EditHitLineUI"
        '
        'Panel6
        '
        Me.Panel6.BackgroundImage = CType(resources.GetObject("Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel6.Controls.Add(Me.Label1)
        Me.Panel6.Controls.Add(Me.HelpBtn_Slope)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(252, 20)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "斜面（当たり判定ライン）一覧"
        '
        'HelpBtn_Slope
        '
        Me.HelpBtn_Slope.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_Slope.Name = "HelpBtn_Slope"
        '
        'tbcMapTool
        '
        Me.tbcMapTool.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcMapTool.Name = "tbcMapTool"
        Me.tbcMapTool.SelectedIndex = 0
        '
        'Panel16
        '
        Me.Panel16.BackgroundImage = CType(resources.GetObject("Panel16.BackgroundImage"), System.Drawing.Image)
        Me.Panel16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel16.Controls.Add(Me.Panel10)
        Me.Panel16.Controls.Add(Me.Panel15)
        Me.Panel16.Controls.Add(Me.HelpBtn_MapEdit)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(744, 24)
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.Color.Transparent
        Me.Panel15.Controls.Add(Me.Label19)
        Me.Panel15.Controls.Add(Me.lblNowEditLayerName)
        Me.Panel15.Controls.Add(Me.btnSetLayer)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(320, 24)
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 6)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "編集レイヤー："
        '
        'lblNowEditLayerName
        '
        Me.lblNowEditLayerName.ContextMenuStrip = Me.mnuLayer
        Me.lblNowEditLayerName.Location = New System.Drawing.Point(90, 6)
        Me.lblNowEditLayerName.Name = "lblNowEditLayerName"
        Me.lblNowEditLayerName.Size = New System.Drawing.Size(140, 14)
        '
        'btnSetLayer
        '
        Me.btnSetLayer.Location = New System.Drawing.Point(236, 1)
        Me.btnSetLayer.Name = "btnSetLayer"
        Me.btnSetLayer.Size = New System.Drawing.Size(80, 22)
        Me.btnSetLayer.Text = "レイヤー選択"
        Me.btnSetLayer.UseVisualStyleBackColor = True
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Panel10.Controls.Add(Me.chkGrid)
        Me.Panel10.Controls.Add(Me.Label14)
        Me.Panel10.Controls.Add(Me.pnlGridSet)
        Me.Panel10.Controls.Add(Me.CheckBox1)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(200, 24)
        '
        'chkGrid
        '
        Me.chkGrid.AutoSize = True
        Me.chkGrid.Checked = Global.StageDesigner.My.MySettings.Default.GridShowCheck
        Me.chkGrid.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.StageDesigner.My.MySettings.Default, "GridShowCheck", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGrid.Location = New System.Drawing.Point(8, 4)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Text = "グリッド表示"
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(104, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "グリッド色"
        '
        'pnlGridSet
        '
        Me.pnlGridSet.BackColor = Global.StageDesigner.My.MySettings.Default.GridColor
        Me.pnlGridSet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlGridSet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlGridSet.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", Global.StageDesigner.My.MySettings.Default, "GridColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.pnlGridSet.Location = New System.Drawing.Point(164, 4)
        Me.pnlGridSet.Name = "pnlGridSet"
        Me.pnlGridSet.Size = New System.Drawing.Size(28, 16)
        '
        'CheckBox1
        '
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Visible = False
        '
        'HelpBtn_MapEdit
        '
        Me.HelpBtn_MapEdit.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_MapEdit.Name = "HelpBtn_MapEdit"
        '
        'tbpObject
        '
        Me.tbpObject.Controls.Add(Me.spconObj)
        Me.tbpObject.Name = "tbpObject"
        Me.tbpObject.Text = "オブジェクト編集"
        Me.tbpObject.UseVisualStyleBackColor = True
        '
        'spconObj
        '
        Me.spconObj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spconObj.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spconObj.Name = "spconObj"
        '
        'spconObj.Panel1
        '
        Me.spconObj.Panel1.Controls.Add(Me.EditObjects)
        Me.spconObj.Panel1.Controls.Add(Me.Panel13)
        '
        'spconObj.Panel2
        '
        Me.spconObj.Panel2.Controls.Add(Me.tbcObjectSet)
        Me.spconObj.Size = New System.Drawing.Size(1008, 608)
        Me.spconObj.SplitterDistance = 220
        '
        'EditObjects
        '
        Me.EditObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditObjects.Name = "EditObjects"
        '
        'Panel13
        '
        Me.Panel13.BackgroundImage = CType(resources.GetObject("Panel13.BackgroundImage"), System.Drawing.Image)
        Me.Panel13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel13.Controls.Add(Me.PictureBox4)
        Me.Panel13.Controls.Add(Me.Label16)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(220, 20)
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.Image = My.Resources.Resources.Hako
        Me.PictureBox4.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(22, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "オブジェクト一覧"
        '
        'tbcObjectSet
        '
        Me.tbcObjectSet.Controls.Add(Me.tbpObjectInfo)
        Me.tbcObjectSet.Controls.Add(Me.tbpObjectAnimation)
        Me.tbcObjectSet.Controls.Add(Me.tbpObjectMotion)
        Me.tbcObjectSet.Controls.Add(Me.tbpHitRect)
        Me.tbcObjectSet.Controls.Add(Me.tbpObjectEvent)
        Me.tbcObjectSet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcObjectSet.Name = "tbcObjectSet"
        Me.tbcObjectSet.SelectedIndex = 0
        '
        'tbpObjectInfo
        '
        Me.tbpObjectInfo.Controls.Add(Me.EditObjectInformation)
        Me.tbpObjectInfo.Controls.Add(Me.pnlObjectInfo)
        Me.tbpObjectInfo.Name = "tbpObjectInfo"
        Me.tbpObjectInfo.Text = "オブジェクト情報"
        Me.tbpObjectInfo.UseVisualStyleBackColor = True
        '
        'EditObjectInformation
        '
        Me.EditObjectInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditObjectInformation.Name = "EditObjectInformation"
        '
        'pnlObjectInfo
        '
        Me.pnlObjectInfo.Controls.Add(Me.HelpBtn_EditObj_ObjInfo)
        Me.pnlObjectInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlObjectInfo.Name = "pnlObjectInfo"
        Me.pnlObjectInfo.Size = New System.Drawing.Size(780, 20)
        '
        'HelpBtn_EditObj_ObjInfo
        '
        Me.HelpBtn_EditObj_ObjInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditObj_ObjInfo.Name = "HelpBtn_EditObj_ObjInfo"
        '
        'tbpObjectAnimation
        '
        Me.tbpObjectAnimation.Controls.Add(Me.EditAnimationUI)
        Me.tbpObjectAnimation.Controls.Add(Me.Panel3)
        Me.tbpObjectAnimation.Name = "tbpObjectAnimation"
        Me.tbpObjectAnimation.Text = "アニメーション"
        Me.tbpObjectAnimation.UseVisualStyleBackColor = True
        '
        'EditAnimationUI
        '
        Me.EditAnimationUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditAnimationUI.Name = "EditAnimationUI"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.HelpBtn_Animation)
        Me.Panel3.Controls.Add(Me.HelpBtn_EditObj_Animation)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(780, 20)
        '
        'HelpBtn_Animation
        '
        Me.HelpBtn_Animation.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_Animation.Name = "HelpBtn_Animation"
        '
        'HelpBtn_EditObj_Animation
        '
        Me.HelpBtn_EditObj_Animation.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditObj_Animation.Name = "HelpBtn_EditObj_Animation"
        '
        'tbpObjectMotion
        '
        Me.tbpObjectMotion.Controls.Add(Me.EditObjectMotion)
        Me.tbpObjectMotion.Name = "tbpObjectMotion"
        Me.tbpObjectMotion.Text = "モーション"
        Me.tbpObjectMotion.UseVisualStyleBackColor = True
        '
        'EditObjectMotion
        '
        Me.EditObjectMotion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditObjectMotion.Name = "EditObjectMotion"
        '
        'tbpHitRect
        '
        Me.tbpHitRect.Controls.Add(Me.EditObjHitRectangle)
        Me.tbpHitRect.Name = "tbpHitRect"
        Me.tbpHitRect.Text = "あたり判定矩形"
        Me.tbpHitRect.UseVisualStyleBackColor = True
        '
        'EditObjHitRectangle
        '
        Me.EditObjHitRectangle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditObjHitRectangle.Name = "EditObjHitRectangle"
        '
        'tbpObjectEvent
        '
        Me.tbpObjectEvent.Controls.Add(Me.EditObjectEvent)
        Me.tbpObjectEvent.Controls.Add(Me.Panel14)
        Me.tbpObjectEvent.Name = "tbpObjectEvent"
        Me.tbpObjectEvent.Text = "イベント"
        Me.tbpObjectEvent.UseVisualStyleBackColor = True
        '
        'EditObjectEvent
        '
        Me.EditObjectEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditObjectEvent.Name = "EditObjectEvent"
        '
        'Panel14
        '
        Me.Panel14.BackgroundImage = CType(resources.GetObject("Panel14.BackgroundImage"), System.Drawing.Image)
        Me.Panel14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel14.Controls.Add(Me.Label17)
        Me.Panel14.Controls.Add(Me.HelpBtn_EditObj_Event)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 20)
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(8, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "オブジェクトのイベント"
        '
        'HelpBtn_EditObj_Event
        '
        Me.HelpBtn_EditObj_Event.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditObj_Event.Name = "HelpBtn_EditObj_Event"
        '
        'tbpResource
        '
        Me.tbpResource.Controls.Add(Me.tbcEditResource)
        Me.tbpResource.Name = "tbpResource"
        Me.tbpResource.Text = "リソース"
        Me.tbpResource.UseVisualStyleBackColor = True
        '
        'tbcEditResource
        '
        Me.tbcEditResource.Controls.Add(Me.tbpCommonDB)
        Me.tbcEditResource.Controls.Add(Me.tbpPictureResource)
        Me.tbcEditResource.Controls.Add(Me.tbpSounds)
        Me.tbcEditResource.Controls.Add(Me.tbpKeys)
        Me.tbcEditResource.Controls.Add(Me.tbpMapChipResource)
        Me.tbcEditResource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcEditResource.Name = "tbcEditResource"
        Me.tbcEditResource.SelectedIndex = 0
        '
        'tbpCommonDB
        '
        Me.tbpCommonDB.Controls.Add(Me.EditStageDataBase)
        Me.tbpCommonDB.Controls.Add(Me.Panel1)
        Me.tbpCommonDB.Name = "tbpCommonDB"
        Me.tbpCommonDB.Text = "共通データベース"
        Me.tbpCommonDB.UseVisualStyleBackColor = True
        '
        'EditStageDataBase
        '
        Me.EditStageDataBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditStageDataBase.Name = "EditStageDataBase"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.HelpBtn_CommonDB)
        Me.Panel1.Controls.Add(Me.HelpBtn_EditResource_CommonBase)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1000, 20)
        '
        'HelpBtn_CommonDB
        '
        Me.HelpBtn_CommonDB.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_CommonDB.Name = "HelpBtn_CommonDB"
        '
        'HelpBtn_EditResource_CommonBase
        '
        Me.HelpBtn_EditResource_CommonBase.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditResource_CommonBase.Name = "HelpBtn_EditResource_CommonBase"
        '
        'tbpPictureResource
        '
        Me.tbpPictureResource.Controls.Add(Me.EditPictureUI)
        Me.tbpPictureResource.Name = "tbpPictureResource"
        Me.tbpPictureResource.Text = "画像"
        Me.tbpPictureResource.UseVisualStyleBackColor = True
        '
        'EditPictureUI
        '
        Me.EditPictureUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditPictureUI.Name = "EditPictureUI"
        '
        'tbpSounds
        '
        Me.tbpSounds.Controls.Add(Me.EditSoundUI)
        Me.tbpSounds.Controls.Add(Me.Panel12)
        Me.tbpSounds.Name = "tbpSounds"
        Me.tbpSounds.Text = "サウンド"
        Me.tbpSounds.UseVisualStyleBackColor = True
        '
        'EditSoundUI
        '
        Me.EditSoundUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditSoundUI.Name = "EditSoundUI"
        '
        'Panel12
        '
        Me.Panel12.BackgroundImage = CType(resources.GetObject("Panel12.BackgroundImage"), System.Drawing.Image)
        Me.Panel12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel12.Controls.Add(Me.Label2)
        Me.Panel12.Controls.Add(Me.Panel7)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(1000, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "サウンド一覧"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.Controls.Add(Me.HelpBtn_Sound)
        Me.Panel7.Controls.Add(Me.HelpBtn_EditResource_Sounds)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(40, 20)
        '
        'HelpBtn_Sound
        '
        Me.HelpBtn_Sound.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_Sound.Name = "HelpBtn_Sound"
        '
        'HelpBtn_EditResource_Sounds
        '
        Me.HelpBtn_EditResource_Sounds.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditResource_Sounds.Name = "HelpBtn_EditResource_Sounds"
        '
        'tbpKeys
        '
        Me.tbpKeys.Controls.Add(Me.EditKeyButton)
        Me.tbpKeys.Controls.Add(Me.Panel4)
        Me.tbpKeys.Name = "tbpKeys"
        Me.tbpKeys.Text = "キー"
        Me.tbpKeys.UseVisualStyleBackColor = True
        '
        'EditKeyButton
        '
        Me.EditKeyButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditKeyButton.Name = "EditKeyButton"
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1000, 20)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(8, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "キーボタン一覧"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(120, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "ゲームで使用するキーボタンを設定します。"
        '
        'Button5
        '
        Me.Button5.Name = "Button5"
        Me.Button5.Visible = False
        '
        'tbpMapChipResource
        '
        Me.tbpMapChipResource.Controls.Add(Me.EditCommonChipUI)
        Me.tbpMapChipResource.Controls.Add(Me.Panel5)
        Me.tbpMapChipResource.Name = "tbpMapChipResource"
        Me.tbpMapChipResource.Text = "マップチップ"
        Me.tbpMapChipResource.UseVisualStyleBackColor = True
        '
        'EditCommonChipUI
        '
        Me.EditCommonChipUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditCommonChipUI.Name = "EditCommonChipUI"
        '
        'Panel5
        '
        Me.Panel5.BackgroundImage = CType(resources.GetObject("Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.HelpBtn_EditResource_MapChips)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1000, 20)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(8, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "マップチップ一覧"
        '
        'HelpBtn_EditResource_MapChips
        '
        Me.HelpBtn_EditResource_MapChips.Dock = System.Windows.Forms.DockStyle.Right
        Me.HelpBtn_EditResource_MapChips.Name = "HelpBtn_EditResource_MapChips"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblInfo, Me.ToolStripStatusLabel1, Me.lblPosition})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 708)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1016, 22)
        '
        'lblInfo
        '
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Spring = True
        Me.lblInfo.Text = "操作待ち"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Text = "カーソル位置"
        '
        'lblPosition
        '
        Me.lblPosition.AutoSize = False
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(300, 17)
        Me.lblPosition.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuLayer
        '
        Me.mnuLayer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniLayerProperty})
        Me.mnuLayer.Name = "mnuLayer"
        '
        'mniLayerProperty
        '
        Me.mniLayerProperty.Name = "mniLayerProperty"
        Me.mniLayerProperty.Text = "レイヤーのプロパティ"
        '
        'img
        '
        Me.img.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgProjExp
        '
        Me.imgProjExp.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList1
        '
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgAnimations
        '
        Me.imgAnimations.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgEvents
        '
        Me.imgEvents.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 730)
        Me.Controls.Add(Me.MainContainer)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "ステージデザイナー"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.MainContainer.ContentPanel.ResumeLayout(False)
        Me.MainContainer.TopToolStripPanel.ResumeLayout(False)
        Me.MainContainer.TopToolStripPanel.PerformLayout()
        Me.MainContainer.ResumeLayout(False)
        Me.MainContainer.PerformLayout()
        Me.tolMainTools.ResumeLayout(False)
        Me.tolMainTools.PerformLayout()
        Me.tolMapEditTools.ResumeLayout(False)
        Me.tolMapEditTools.PerformLayout()
        Me.tolObjectPutTools.ResumeLayout(False)
        Me.tolObjectPutTools.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.mnuLayer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents splitMapEdit As System.Windows.Forms.SplitContainer
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tbcChip As System.Windows.Forms.TabPage
    Friend WithEvents tbcPutObject As System.Windows.Forms.TabPage
    Friend WithEvents img As System.Windows.Forms.ImageList
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新規作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRelease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ツールTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tolMainTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 実行RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTestPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents テストプレイ設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents imgProjExp As System.Windows.Forms.ImageList
    Friend WithEvents tbpLayer As System.Windows.Forms.TabPage
    Friend WithEvents mnuLayer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniLayerProperty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrDraw As System.Windows.Forms.Timer
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbcEditField As System.Windows.Forms.TabControl
    Friend WithEvents tbpStage As System.Windows.Forms.TabPage
    Friend WithEvents tbpObject As System.Windows.Forms.TabPage
    Friend WithEvents tbpResource As System.Windows.Forms.TabPage
    Friend WithEvents spconObj As System.Windows.Forms.SplitContainer
    Friend WithEvents tbcObjectSet As System.Windows.Forms.TabControl
    Friend WithEvents tbpObjectInfo As System.Windows.Forms.TabPage
    Friend WithEvents tbpObjectAnimation As System.Windows.Forms.TabPage
    Friend WithEvents tbpObjectMotion As System.Windows.Forms.TabPage
    Friend WithEvents tbpHitRect As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents tbpObjectEvent As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbcEditResource As System.Windows.Forms.TabControl
    Friend WithEvents tbpCommonDB As System.Windows.Forms.TabPage
    Friend WithEvents tbpPictureResource As System.Windows.Forms.TabPage
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgAnimations As System.Windows.Forms.ImageList
    Friend WithEvents btnSetLayer As System.Windows.Forms.Button
    Friend WithEvents tbpSounds As System.Windows.Forms.TabPage
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgEvents As System.Windows.Forms.ImageList
    Friend WithEvents pnlObjectInfo As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkGrid As System.Windows.Forms.CheckBox
    Friend WithEvents pnlGridSet As System.Windows.Forms.Panel
    Friend WithEvents EditObjects As StageDesigner.EditObjectList
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblNowEditLayerName As System.Windows.Forms.Label
    Friend WithEvents tbcCameraWork As System.Windows.Forms.TabPage
    Friend WithEvents munGameSystemSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
End Class
