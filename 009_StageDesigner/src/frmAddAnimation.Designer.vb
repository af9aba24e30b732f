<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddAnimation
	Inherits System.Windows.Forms.Form

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If MarkerFont IsNot Nothing Then
			MarkerFont.Dispose()
		End If
		renderTmr.Dispose()
		If bufPicture IsNot Nothing Then
			bufPicture.Dispose()
		End If
		EditObject = Nothing
        EditAnimation = Nothing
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddAnimation))
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
		Me.Panel3 = New System.Windows.Forms.Panel()
		Me.PictureBox2 = New System.Windows.Forms.PictureBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.PictureBox4 = New System.Windows.Forms.PictureBox()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.chkReplay = New System.Windows.Forms.CheckBox()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.txtOffsetY = New System.Windows.Forms.TextBox()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.txtOffsetX = New System.Windows.Forms.TextBox()
		Me.Panel5 = New System.Windows.Forms.Panel()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtFramePerSec = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.btnFrameSize_Object = New System.Windows.Forms.Button()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.txtFrameHeight = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.txtFrameWidth = New System.Windows.Forms.TextBox()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
		Me.lstFrame = New System.Windows.Forms.ListView()
		Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.tolAnimation = New System.Windows.Forms.ToolStrip()
		Me.btnDeleteFrame = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.btnFrameTop = New System.Windows.Forms.ToolStripButton()
		Me.btnFrameUnder = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.txtEditWait = New System.Windows.Forms.ToolStripTextBox()
		Me.btnSetWait = New System.Windows.Forms.ToolStripButton()
		Me.TabPage6 = New System.Windows.Forms.TabPage()
		Me.chkSplitEnable = New System.Windows.Forms.CheckBox()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.txtSplitYBottom = New System.Windows.Forms.TextBox()
		Me.txtSplitYTop = New System.Windows.Forms.TextBox()
		Me.txtSplitXRight = New System.Windows.Forms.TextBox()
		Me.txtSplitXLeft = New System.Windows.Forms.TextBox()
		Me.PictureBox6 = New System.Windows.Forms.PictureBox()
		Me.PictureBox5 = New System.Windows.Forms.PictureBox()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.PictureBox3 = New System.Windows.Forms.PictureBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
		Me.TabControl2 = New System.Windows.Forms.TabControl()
		Me.TabPage3 = New System.Windows.Forms.TabPage()
		Me.ScrX = New System.Windows.Forms.HScrollBar()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.ScrY = New System.Windows.Forms.VScrollBar()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.TabPage4 = New System.Windows.Forms.TabPage()
		Me.Panel4 = New System.Windows.Forms.Panel()
		Me.btnPlay = New System.Windows.Forms.Button()
		Me.btnStop = New System.Windows.Forms.Button()
		Me.picPlay = New System.Windows.Forms.PictureBox()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.txtName = New System.Windows.Forms.TextBox()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.Panel6 = New System.Windows.Forms.Panel()
		Me.lstProjectPicture = New StageDesigner.PictureList()
		Me.picPicture = New StageDesigner.PictureBoxEx()
		Me.Panel7 = New System.Windows.Forms.Panel()
		CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SplitContainer1.Panel1.SuspendLayout
		Me.SplitContainer1.Panel2.SuspendLayout
		Me.SplitContainer1.SuspendLayout
		CType(Me.SplitContainer3,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SplitContainer3.Panel1.SuspendLayout
		Me.SplitContainer3.Panel2.SuspendLayout
		Me.SplitContainer3.SuspendLayout
		Me.Panel3.SuspendLayout
		CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.PictureBox4,System.ComponentModel.ISupportInitialize).BeginInit
		Me.TabControl1.SuspendLayout
		Me.TabPage1.SuspendLayout
		Me.TableLayoutPanel1.SuspendLayout
		Me.GroupBox2.SuspendLayout
		Me.Panel5.SuspendLayout
		Me.GroupBox1.SuspendLayout
		Me.TabPage2.SuspendLayout
		Me.ToolStripContainer1.ContentPanel.SuspendLayout
		Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout
		Me.ToolStripContainer1.SuspendLayout
		Me.tolAnimation.SuspendLayout
		Me.TabPage6.SuspendLayout
		CType(Me.PictureBox6,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.PictureBox5,System.ComponentModel.ISupportInitialize).BeginInit
		Me.Panel2.SuspendLayout
		CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.SplitContainer2,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SplitContainer2.Panel1.SuspendLayout
		Me.SplitContainer2.Panel2.SuspendLayout
		Me.SplitContainer2.SuspendLayout
		Me.TabControl2.SuspendLayout
		Me.TabPage3.SuspendLayout
		Me.Panel1.SuspendLayout
		Me.TabPage4.SuspendLayout
		Me.Panel4.SuspendLayout
		CType(Me.picPlay,System.ComponentModel.ISupportInitialize).BeginInit
		Me.Panel6.SuspendLayout
		CType(Me.picPicture,System.ComponentModel.ISupportInitialize).BeginInit
		Me.Panel7.SuspendLayout
		Me.SuspendLayout
		'
		'SplitContainer1
		'
		Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainer1.Name = "SplitContainer1"
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
		Me.SplitContainer1.Size = New System.Drawing.Size(680, 462)
		Me.SplitContainer1.SplitterDistance = 245
		Me.SplitContainer1.TabIndex = 0
		'
		'SplitContainer3
		'
		Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
		Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainer3.Name = "SplitContainer3"
		Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
		'
		'SplitContainer3.Panel1
		'
		Me.SplitContainer3.Panel1.Controls.Add(Me.lstProjectPicture)
		Me.SplitContainer3.Panel1.Controls.Add(Me.Panel3)
		'
		'SplitContainer3.Panel2
		'
		Me.SplitContainer3.Panel2.Controls.Add(Me.TabControl1)
		Me.SplitContainer3.Panel2.Controls.Add(Me.Panel2)
		Me.SplitContainer3.Panel2MinSize = 310
		Me.SplitContainer3.Size = New System.Drawing.Size(245, 462)
		Me.SplitContainer3.SplitterDistance = 148
		Me.SplitContainer3.TabIndex = 1
		'
		'Panel3
		'
		Me.Panel3.BackColor = System.Drawing.Color.Gold
		Me.Panel3.Controls.Add(Me.PictureBox2)
		Me.Panel3.Controls.Add(Me.Label3)
		Me.Panel3.Controls.Add(Me.PictureBox4)
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel3.Location = New System.Drawing.Point(0, 0)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(245, 24)
		Me.Panel3.TabIndex = 1
		'
		'PictureBox2
		'
		Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"),System.Drawing.Image)
		Me.PictureBox2.Location = New System.Drawing.Point(32, 4)
		Me.PictureBox2.Name = "PictureBox2"
		Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
		Me.PictureBox2.TabIndex = 7
		Me.PictureBox2.TabStop = false
		'
		'Label3
		'
		Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.Label3.Location = New System.Drawing.Point(48, 5)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(112, 16)
		Me.Label3.TabIndex = 6
		Me.Label3.Text = "登録されている画像"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'PictureBox4
		'
		Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"),System.Drawing.Image)
		Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBox4.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PictureBox4.Location = New System.Drawing.Point(0, 0)
		Me.PictureBox4.Name = "PictureBox4"
		Me.PictureBox4.Size = New System.Drawing.Size(245, 24)
		Me.PictureBox4.TabIndex = 10
		Me.PictureBox4.TabStop = false
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Controls.Add(Me.TabPage6)
		Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TabControl1.Location = New System.Drawing.Point(0, 24)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(245, 286)
		Me.TabControl1.TabIndex = 2
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.Panel6)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(237, 260)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "設定"
		Me.TabPage1.UseVisualStyleBackColor = true
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 1
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
		Me.TableLayoutPanel1.Controls.Add(Me.chkReplay, 0, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.Panel5, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 4
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(207, 273)
		Me.TableLayoutPanel1.TabIndex = 12
		'
		'chkReplay
		'
		Me.chkReplay.AutoSize = true
		Me.chkReplay.Location = New System.Drawing.Point(3, 208)
		Me.chkReplay.Name = "chkReplay"
		Me.chkReplay.Size = New System.Drawing.Size(89, 16)
		Me.chkReplay.TabIndex = 5
		Me.chkReplay.Text = "繰り返し再生"
		Me.chkReplay.UseVisualStyleBackColor = true
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.Label14)
		Me.GroupBox2.Controls.Add(Me.Label15)
		Me.GroupBox2.Controls.Add(Me.Label16)
		Me.GroupBox2.Controls.Add(Me.txtOffsetY)
		Me.GroupBox2.Controls.Add(Me.Label17)
		Me.GroupBox2.Controls.Add(Me.txtOffsetX)
		Me.GroupBox2.Location = New System.Drawing.Point(5, 140)
		Me.GroupBox2.Margin = New System.Windows.Forms.Padding(5)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(188, 56)
		Me.GroupBox2.TabIndex = 6
		Me.GroupBox2.TabStop = false
		Me.GroupBox2.Text = "（オフセット）"
		'
		'Label14
		'
		Me.Label14.Location = New System.Drawing.Point(160, 32)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(20, 16)
		Me.Label14.TabIndex = 17
		Me.Label14.Text = "px"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(72, 32)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(20, 16)
		Me.Label15.TabIndex = 16
		Me.Label15.Text = "px"
		Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label16
		'
		Me.Label16.Location = New System.Drawing.Point(104, 24)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(24, 16)
		Me.Label16.TabIndex = 14
		Me.Label16.Text = "横"
		Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtOffsetY
		'
		Me.txtOffsetY.Location = New System.Drawing.Point(128, 24)
		Me.txtOffsetY.Name = "txtOffsetY"
		Me.txtOffsetY.Size = New System.Drawing.Size(32, 19)
		Me.txtOffsetY.TabIndex = 15
		Me.txtOffsetY.Text = "0"
		'
		'Label17
		'
		Me.Label17.Location = New System.Drawing.Point(16, 24)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(24, 16)
		Me.Label17.TabIndex = 12
		Me.Label17.Text = "縦"
		Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtOffsetX
		'
		Me.txtOffsetX.Location = New System.Drawing.Point(40, 24)
		Me.txtOffsetX.Name = "txtOffsetX"
		Me.txtOffsetX.Size = New System.Drawing.Size(32, 19)
		Me.txtOffsetX.TabIndex = 13
		Me.txtOffsetX.Text = "0"
		'
		'Panel5
		'
		Me.Panel5.Controls.Add(Me.Label1)
		Me.Panel5.Controls.Add(Me.txtFramePerSec)
		Me.Panel5.Controls.Add(Me.Label2)
		Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel5.Location = New System.Drawing.Point(3, 3)
		Me.Panel5.Name = "Panel5"
		Me.Panel5.Size = New System.Drawing.Size(201, 29)
		Me.Panel5.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(5, 5)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(56, 16)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "1コマあたり"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtFramePerSec
		'
		Me.txtFramePerSec.Location = New System.Drawing.Point(72, 5)
		Me.txtFramePerSec.Name = "txtFramePerSec"
		Me.txtFramePerSec.Size = New System.Drawing.Size(48, 19)
		Me.txtFramePerSec.TabIndex = 2
		Me.txtFramePerSec.Text = "300"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(136, 16)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(40, 16)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "ミリ秒"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.btnFrameSize_Object)
		Me.GroupBox1.Controls.Add(Me.Label8)
		Me.GroupBox1.Controls.Add(Me.Label7)
		Me.GroupBox1.Controls.Add(Me.Label6)
		Me.GroupBox1.Controls.Add(Me.txtFrameHeight)
		Me.GroupBox1.Controls.Add(Me.Label5)
		Me.GroupBox1.Controls.Add(Me.txtFrameWidth)
		Me.GroupBox1.Location = New System.Drawing.Point(5, 40)
		Me.GroupBox1.Margin = New System.Windows.Forms.Padding(5)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(188, 88)
		Me.GroupBox1.TabIndex = 1
		Me.GroupBox1.TabStop = false
		Me.GroupBox1.Text = "大きさ"
		'
		'btnFrameSize_Object
		'
		Me.btnFrameSize_Object.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.btnFrameSize_Object.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnFrameSize_Object.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.btnFrameSize_Object.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnFrameSize_Object.Location = New System.Drawing.Point(8, 56)
		Me.btnFrameSize_Object.Name = "btnFrameSize_Object"
		Me.btnFrameSize_Object.Size = New System.Drawing.Size(168, 24)
		Me.btnFrameSize_Object.TabIndex = 7
		Me.btnFrameSize_Object.Text = "オブジェクトの大きさと同じにする"
		Me.btnFrameSize_Object.UseVisualStyleBackColor = true
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(160, 32)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(20, 16)
		Me.Label8.TabIndex = 11
		Me.Label8.Text = "px"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(72, 32)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(20, 16)
		Me.Label7.TabIndex = 10
		Me.Label7.Text = "px"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(96, 24)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(32, 16)
		Me.Label6.TabIndex = 8
		Me.Label6.Text = "高さ"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtFrameHeight
		'
		Me.txtFrameHeight.Location = New System.Drawing.Point(128, 24)
		Me.txtFrameHeight.Name = "txtFrameHeight"
		Me.txtFrameHeight.Size = New System.Drawing.Size(32, 19)
		Me.txtFrameHeight.TabIndex = 9
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 24)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(24, 16)
		Me.Label5.TabIndex = 6
		Me.Label5.Text = "幅"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtFrameWidth
		'
		Me.txtFrameWidth.Location = New System.Drawing.Point(40, 24)
		Me.txtFrameWidth.Name = "txtFrameWidth"
		Me.txtFrameWidth.Size = New System.Drawing.Size(32, 19)
		Me.txtFrameWidth.TabIndex = 7
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.ToolStripContainer1)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(237, 260)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "アニメーションリスト"
		Me.TabPage2.UseVisualStyleBackColor = true
		'
		'ToolStripContainer1
		'
		Me.ToolStripContainer1.BottomToolStripPanelVisible = false
		'
		'ToolStripContainer1.ContentPanel
		'
		Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lstFrame)
		Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(231, 229)
		Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ToolStripContainer1.LeftToolStripPanelVisible = false
		Me.ToolStripContainer1.Location = New System.Drawing.Point(3, 3)
		Me.ToolStripContainer1.Name = "ToolStripContainer1"
		Me.ToolStripContainer1.RightToolStripPanelVisible = false
		Me.ToolStripContainer1.Size = New System.Drawing.Size(231, 254)
		Me.ToolStripContainer1.TabIndex = 0
		Me.ToolStripContainer1.Text = "ToolStripContainer1"
		'
		'ToolStripContainer1.TopToolStripPanel
		'
		Me.ToolStripContainer1.TopToolStripPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tolAnimation)
		'
		'lstFrame
		'
		Me.lstFrame.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
		Me.lstFrame.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstFrame.FullRowSelect = true
		Me.lstFrame.Location = New System.Drawing.Point(0, 0)
		Me.lstFrame.Name = "lstFrame"
		Me.lstFrame.Size = New System.Drawing.Size(231, 229)
		Me.lstFrame.TabIndex = 0
		Me.lstFrame.UseCompatibleStateImageBehavior = false
		Me.lstFrame.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "順序"
		Me.ColumnHeader1.Width = 40
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "X位置"
		'
		'ColumnHeader3
		'
		Me.ColumnHeader3.Text = "Y位置"
		'
		'ColumnHeader4
		'
		Me.ColumnHeader4.Text = "時間"
		Me.ColumnHeader4.Width = 52
		'
		'tolAnimation
		'
		Me.tolAnimation.BackColor = System.Drawing.Color.WhiteSmoke
		Me.tolAnimation.Dock = System.Windows.Forms.DockStyle.None
		Me.tolAnimation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDeleteFrame, Me.ToolStripSeparator1, Me.btnFrameTop, Me.btnFrameUnder, Me.ToolStripSeparator2, Me.txtEditWait, Me.btnSetWait})
		Me.tolAnimation.Location = New System.Drawing.Point(3, 0)
		Me.tolAnimation.Name = "tolAnimation"
		Me.tolAnimation.Size = New System.Drawing.Size(168, 25)
		Me.tolAnimation.TabIndex = 0
		'
		'btnDeleteFrame
		'
		Me.btnDeleteFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnDeleteFrame.Image = CType(resources.GetObject("btnDeleteFrame.Image"),System.Drawing.Image)
		Me.btnDeleteFrame.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnDeleteFrame.Name = "btnDeleteFrame"
		Me.btnDeleteFrame.Size = New System.Drawing.Size(23, 22)
		Me.btnDeleteFrame.Text = "指定したフレームを削除する"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'btnFrameTop
		'
		Me.btnFrameTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnFrameTop.Image = CType(resources.GetObject("btnFrameTop.Image"),System.Drawing.Image)
		Me.btnFrameTop.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnFrameTop.Name = "btnFrameTop"
		Me.btnFrameTop.Size = New System.Drawing.Size(23, 22)
		Me.btnFrameTop.Text = "選択されたフレームの順序を1つ上に上げる"
		'
		'btnFrameUnder
		'
		Me.btnFrameUnder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnFrameUnder.Image = CType(resources.GetObject("btnFrameUnder.Image"),System.Drawing.Image)
		Me.btnFrameUnder.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnFrameUnder.Name = "btnFrameUnder"
		Me.btnFrameUnder.Size = New System.Drawing.Size(23, 22)
		Me.btnFrameUnder.Text = "選択されたフレームの順序を1つ上に下げる"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'txtEditWait
		'
		Me.txtEditWait.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtEditWait.Name = "txtEditWait"
		Me.txtEditWait.Size = New System.Drawing.Size(50, 25)
		'
		'btnSetWait
		'
		Me.btnSetWait.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnSetWait.Image = CType(resources.GetObject("btnSetWait.Image"),System.Drawing.Image)
		Me.btnSetWait.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnSetWait.Name = "btnSetWait"
		Me.btnSetWait.Size = New System.Drawing.Size(23, 22)
		Me.btnSetWait.Text = "選択されたフレームを入力されたフレーム時間に変更"
		'
		'TabPage6
		'
		Me.TabPage6.AutoScroll = true
		Me.TabPage6.Controls.Add(Me.Panel7)
		Me.TabPage6.Location = New System.Drawing.Point(4, 22)
		Me.TabPage6.Name = "TabPage6"
		Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage6.Size = New System.Drawing.Size(237, 260)
		Me.TabPage6.TabIndex = 2
		Me.TabPage6.Text = "分割"
		Me.TabPage6.UseVisualStyleBackColor = true
		'
		'chkSplitEnable
		'
		Me.chkSplitEnable.AutoSize = true
		Me.chkSplitEnable.Location = New System.Drawing.Point(47, 8)
		Me.chkSplitEnable.Name = "chkSplitEnable"
		Me.chkSplitEnable.Size = New System.Drawing.Size(133, 16)
		Me.chkSplitEnable.TabIndex = 10
		Me.chkSplitEnable.Text = "領域分割を有効にする"
		Me.chkSplitEnable.UseVisualStyleBackColor = true
		'
		'Label12
		'
		Me.Label12.AutoSize = true
		Me.Label12.Location = New System.Drawing.Point(15, 160)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(33, 12)
		Me.Label12.TabIndex = 9
		Me.Label12.Text = "高さ２"
		'
		'Label11
		'
		Me.Label11.AutoSize = true
		Me.Label11.Location = New System.Drawing.Point(15, 72)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(33, 12)
		Me.Label11.TabIndex = 8
		Me.Label11.Text = "高さ１"
		'
		'Label10
		'
		Me.Label10.AutoSize = true
		Me.Label10.Location = New System.Drawing.Point(151, 32)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(25, 12)
		Me.Label10.TabIndex = 7
		Me.Label10.Text = "幅２"
		'
		'Label9
		'
		Me.Label9.AutoSize = true
		Me.Label9.Location = New System.Drawing.Point(67, 32)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(25, 12)
		Me.Label9.TabIndex = 6
		Me.Label9.Text = "幅１"
		'
		'txtSplitYBottom
		'
		Me.txtSplitYBottom.Location = New System.Drawing.Point(19, 176)
		Me.txtSplitYBottom.Name = "txtSplitYBottom"
		Me.txtSplitYBottom.Size = New System.Drawing.Size(28, 19)
		Me.txtSplitYBottom.TabIndex = 5
		'
		'txtSplitYTop
		'
		Me.txtSplitYTop.Location = New System.Drawing.Point(19, 88)
		Me.txtSplitYTop.Name = "txtSplitYTop"
		Me.txtSplitYTop.Size = New System.Drawing.Size(28, 19)
		Me.txtSplitYTop.TabIndex = 4
		'
		'txtSplitXRight
		'
		Me.txtSplitXRight.Location = New System.Drawing.Point(151, 48)
		Me.txtSplitXRight.Name = "txtSplitXRight"
		Me.txtSplitXRight.Size = New System.Drawing.Size(28, 19)
		Me.txtSplitXRight.TabIndex = 3
		'
		'txtSplitXLeft
		'
		Me.txtSplitXLeft.Location = New System.Drawing.Point(67, 48)
		Me.txtSplitXLeft.Name = "txtSplitXLeft"
		Me.txtSplitXLeft.Size = New System.Drawing.Size(28, 19)
		Me.txtSplitXLeft.TabIndex = 2
		'
		'PictureBox6
		'
		Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"),System.Drawing.Image)
		Me.PictureBox6.Location = New System.Drawing.Point(35, 60)
		Me.PictureBox6.Name = "PictureBox6"
		Me.PictureBox6.Size = New System.Drawing.Size(160, 160)
		Me.PictureBox6.TabIndex = 1
		Me.PictureBox6.TabStop = false
		'
		'PictureBox5
		'
		Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"),System.Drawing.Image)
		Me.PictureBox5.Location = New System.Drawing.Point(3, 4)
		Me.PictureBox5.Name = "PictureBox5"
		Me.PictureBox5.Size = New System.Drawing.Size(40, 40)
		Me.PictureBox5.TabIndex = 0
		Me.PictureBox5.TabStop = false
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.Color.Gold
		Me.Panel2.Controls.Add(Me.PictureBox3)
		Me.Panel2.Controls.Add(Me.Label4)
		Me.Panel2.Controls.Add(Me.PictureBox1)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel2.Location = New System.Drawing.Point(0, 0)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(245, 24)
		Me.Panel2.TabIndex = 0
		'
		'PictureBox3
		'
		Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"),System.Drawing.Image)
		Me.PictureBox3.Location = New System.Drawing.Point(40, 4)
		Me.PictureBox3.Name = "PictureBox3"
		Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
		Me.PictureBox3.TabIndex = 8
		Me.PictureBox3.TabStop = false
		'
		'Label4
		'
		Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.Label4.Location = New System.Drawing.Point(48, 4)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(112, 16)
		Me.Label4.TabIndex = 7
		Me.Label4.Text = "アニメーション情報"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'PictureBox1
		'
		Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"),System.Drawing.Image)
		Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(245, 24)
		Me.PictureBox1.TabIndex = 9
		Me.PictureBox1.TabStop = false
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
		Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl2)
		'
		'SplitContainer2.Panel2
		'
		Me.SplitContainer2.Panel2.Controls.Add(Me.Label13)
		Me.SplitContainer2.Panel2.Controls.Add(Me.txtName)
		Me.SplitContainer2.Panel2.Controls.Add(Me.btnCancel)
		Me.SplitContainer2.Panel2.Controls.Add(Me.btnOK)
		Me.SplitContainer2.Size = New System.Drawing.Size(431, 462)
		Me.SplitContainer2.SplitterDistance = 416
		Me.SplitContainer2.TabIndex = 0
		'
		'TabControl2
		'
		Me.TabControl2.Controls.Add(Me.TabPage3)
		Me.TabControl2.Controls.Add(Me.TabPage4)
		Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TabControl2.Location = New System.Drawing.Point(0, 0)
		Me.TabControl2.Name = "TabControl2"
		Me.TabControl2.SelectedIndex = 0
		Me.TabControl2.Size = New System.Drawing.Size(431, 416)
		Me.TabControl2.TabIndex = 2
		'
		'TabPage3
		'
		Me.TabPage3.Controls.Add(Me.picPicture)
		Me.TabPage3.Controls.Add(Me.ScrX)
		Me.TabPage3.Controls.Add(Me.Panel1)
		Me.TabPage3.Location = New System.Drawing.Point(4, 22)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage3.Size = New System.Drawing.Size(423, 390)
		Me.TabPage3.TabIndex = 0
		Me.TabPage3.Text = "描画フレーム設定"
		Me.TabPage3.UseVisualStyleBackColor = true
		'
		'ScrX
		'
		Me.ScrX.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.ScrX.LargeChange = 16
		Me.ScrX.Location = New System.Drawing.Point(3, 371)
		Me.ScrX.Maximum = 15
		Me.ScrX.Name = "ScrX"
		Me.ScrX.Size = New System.Drawing.Size(401, 16)
		Me.ScrX.SmallChange = 16
		Me.ScrX.TabIndex = 6
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.ScrY)
		Me.Panel1.Controls.Add(Me.Button2)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
		Me.Panel1.Location = New System.Drawing.Point(404, 3)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(16, 384)
		Me.Panel1.TabIndex = 11
		'
		'ScrY
		'
		Me.ScrY.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ScrY.LargeChange = 32
		Me.ScrY.Location = New System.Drawing.Point(0, 0)
		Me.ScrY.Name = "ScrY"
		Me.ScrY.Size = New System.Drawing.Size(16, 368)
		Me.ScrY.SmallChange = 16
		Me.ScrY.TabIndex = 5
		'
		'Button2
		'
		Me.Button2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Button2.Location = New System.Drawing.Point(0, 368)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(16, 16)
		Me.Button2.TabIndex = 9
		Me.Button2.UseVisualStyleBackColor = true
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.Panel4)
		Me.TabPage4.Controls.Add(Me.picPlay)
		Me.TabPage4.Location = New System.Drawing.Point(4, 22)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage4.Size = New System.Drawing.Size(423, 390)
		Me.TabPage4.TabIndex = 1
		Me.TabPage4.Text = "フレーム情報・表示位置設定"
		Me.TabPage4.UseVisualStyleBackColor = true
		'
		'Panel4
		'
		Me.Panel4.Controls.Add(Me.btnPlay)
		Me.Panel4.Controls.Add(Me.btnStop)
		Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel4.Location = New System.Drawing.Point(3, 363)
		Me.Panel4.Name = "Panel4"
		Me.Panel4.Size = New System.Drawing.Size(417, 24)
		Me.Panel4.TabIndex = 9
		'
		'btnPlay
		'
		Me.btnPlay.BackColor = System.Drawing.Color.White
		Me.btnPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnPlay.Image = My.Resources.Resources.再生2
		Me.btnPlay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnPlay.Location = New System.Drawing.Point(0, 0)
		Me.btnPlay.Name = "btnPlay"
		Me.btnPlay.Size = New System.Drawing.Size(120, 24)
		Me.btnPlay.TabIndex = 7
		Me.btnPlay.Text = "再生"
		Me.btnPlay.UseVisualStyleBackColor = false
		'
		'btnStop
		'
		Me.btnStop.BackColor = System.Drawing.Color.White
		Me.btnStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnStop.Image = My.Resources.Resources.StopIcon
		Me.btnStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnStop.Location = New System.Drawing.Point(120, 0)
		Me.btnStop.Name = "btnStop"
		Me.btnStop.Size = New System.Drawing.Size(120, 24)
		Me.btnStop.TabIndex = 8
		Me.btnStop.Text = "停止"
		Me.btnStop.UseVisualStyleBackColor = false
		'
		'picPlay
		'
		Me.picPlay.BackColor = System.Drawing.Color.White
		Me.picPlay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.picPlay.Dock = System.Windows.Forms.DockStyle.Fill
		Me.picPlay.Location = New System.Drawing.Point(3, 3)
		Me.picPlay.Name = "picPlay"
		Me.picPlay.Size = New System.Drawing.Size(417, 384)
		Me.picPlay.TabIndex = 0
		Me.picPlay.TabStop = false
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(6, 8)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(56, 16)
		Me.Label13.TabIndex = 10
		Me.Label13.Text = "名称："
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(64, 8)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(136, 19)
		Me.txtName.TabIndex = 9
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.Gold
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnCancel.Location = New System.Drawing.Point(208, 8)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(104, 24)
		Me.btnCancel.TabIndex = 8
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = false
		'
		'btnOK
		'
		Me.btnOK.BackColor = System.Drawing.Color.Gold
		Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnOK.Location = New System.Drawing.Point(320, 8)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(104, 24)
		Me.btnOK.TabIndex = 7
		Me.btnOK.Text = "決定"
		Me.btnOK.UseVisualStyleBackColor = false
		'
		'Panel6
		'
		Me.Panel6.AutoScroll = true
		Me.Panel6.Controls.Add(Me.TableLayoutPanel1)
		Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel6.Location = New System.Drawing.Point(3, 3)
		Me.Panel6.Name = "Panel6"
		Me.Panel6.Size = New System.Drawing.Size(231, 254)
		Me.Panel6.TabIndex = 12
		'
		'lstProjectPicture
		'
		Me.lstProjectPicture.DisplayMember = "Text"
		Me.lstProjectPicture.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstProjectPicture.ItemHeight = 12
		Me.lstProjectPicture.Location = New System.Drawing.Point(0, 24)
		Me.lstProjectPicture.Name = "lstProjectPicture"
		Me.lstProjectPicture.SelectedPictureItem = Nothing
		Me.lstProjectPicture.Size = New System.Drawing.Size(245, 124)
		Me.lstProjectPicture.TabIndex = 11
		'
		'picPicture
		'
		Me.picPicture.BackColor = System.Drawing.Color.Black
		Me.picPicture.Dock = System.Windows.Forms.DockStyle.Fill
		Me.picPicture.Location = New System.Drawing.Point(3, 3)
		Me.picPicture.Name = "picPicture"
		Me.picPicture.SendRequestEnable = true
		Me.picPicture.Size = New System.Drawing.Size(401, 368)
		Me.picPicture.TabIndex = 10
		Me.picPicture.TabStop = false
		'
		'Panel7
		'
		Me.Panel7.Controls.Add(Me.chkSplitEnable)
		Me.Panel7.Controls.Add(Me.PictureBox5)
		Me.Panel7.Controls.Add(Me.Label12)
		Me.Panel7.Controls.Add(Me.Label11)
		Me.Panel7.Controls.Add(Me.txtSplitXLeft)
		Me.Panel7.Controls.Add(Me.Label10)
		Me.Panel7.Controls.Add(Me.txtSplitXRight)
		Me.Panel7.Controls.Add(Me.Label9)
		Me.Panel7.Controls.Add(Me.txtSplitYTop)
		Me.Panel7.Controls.Add(Me.txtSplitYBottom)
		Me.Panel7.Controls.Add(Me.PictureBox6)
		Me.Panel7.Location = New System.Drawing.Point(4, 4)
		Me.Panel7.Name = "Panel7"
		Me.Panel7.Size = New System.Drawing.Size(216, 240)
		Me.Panel7.TabIndex = 12
		'
		'frmAddAnimation
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.White
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(680, 462)
		Me.Controls.Add(Me.SplitContainer1)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.KeyPreview = true
		Me.Name = "frmAddAnimation"
		Me.ShowInTaskbar = false
		Me.Text = "アニメーションの追加"
		Me.SplitContainer1.Panel1.ResumeLayout(false)
		Me.SplitContainer1.Panel2.ResumeLayout(false)
		CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
		Me.SplitContainer1.ResumeLayout(false)
		Me.SplitContainer3.Panel1.ResumeLayout(false)
		Me.SplitContainer3.Panel2.ResumeLayout(false)
		CType(Me.SplitContainer3,System.ComponentModel.ISupportInitialize).EndInit
		Me.SplitContainer3.ResumeLayout(false)
		Me.Panel3.ResumeLayout(false)
		CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.PictureBox4,System.ComponentModel.ISupportInitialize).EndInit
		Me.TabControl1.ResumeLayout(false)
		Me.TabPage1.ResumeLayout(false)
		Me.TableLayoutPanel1.ResumeLayout(false)
		Me.TableLayoutPanel1.PerformLayout
		Me.GroupBox2.ResumeLayout(false)
		Me.GroupBox2.PerformLayout
		Me.Panel5.ResumeLayout(false)
		Me.Panel5.PerformLayout
		Me.GroupBox1.ResumeLayout(false)
		Me.GroupBox1.PerformLayout
		Me.TabPage2.ResumeLayout(false)
		Me.ToolStripContainer1.ContentPanel.ResumeLayout(false)
		Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(false)
		Me.ToolStripContainer1.TopToolStripPanel.PerformLayout
		Me.ToolStripContainer1.ResumeLayout(false)
		Me.ToolStripContainer1.PerformLayout
		Me.tolAnimation.ResumeLayout(false)
		Me.tolAnimation.PerformLayout
		Me.TabPage6.ResumeLayout(false)
		CType(Me.PictureBox6,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.PictureBox5,System.ComponentModel.ISupportInitialize).EndInit
		Me.Panel2.ResumeLayout(false)
		CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
		Me.SplitContainer2.Panel1.ResumeLayout(false)
		Me.SplitContainer2.Panel2.ResumeLayout(false)
		Me.SplitContainer2.Panel2.PerformLayout
		CType(Me.SplitContainer2,System.ComponentModel.ISupportInitialize).EndInit
		Me.SplitContainer2.ResumeLayout(false)
		Me.TabControl2.ResumeLayout(false)
		Me.TabPage3.ResumeLayout(false)
		Me.Panel1.ResumeLayout(false)
		Me.TabPage4.ResumeLayout(false)
		Me.Panel4.ResumeLayout(false)
		CType(Me.picPlay,System.ComponentModel.ISupportInitialize).EndInit
		Me.Panel6.ResumeLayout(false)
		CType(Me.picPicture,System.ComponentModel.ISupportInitialize).EndInit
		Me.Panel7.ResumeLayout(false)
		Me.Panel7.PerformLayout
		Me.ResumeLayout(false)

End Sub
	Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
	Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents chkReplay As System.Windows.Forms.CheckBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtFramePerSec As System.Windows.Forms.TextBox
	Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
	Friend WithEvents btnFrameSize_Object As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents txtFrameHeight As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents txtFrameWidth As System.Windows.Forms.TextBox
	Friend WithEvents picPlay As System.Windows.Forms.PictureBox
	Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents ScrX As System.Windows.Forms.HScrollBar
	Friend WithEvents ScrY As System.Windows.Forms.VScrollBar
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents lstFrame As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
	Friend WithEvents btnStop As System.Windows.Forms.Button
	Friend WithEvents btnPlay As System.Windows.Forms.Button
	Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
	Friend WithEvents tolAnimation As System.Windows.Forms.ToolStrip
	Friend WithEvents btnDeleteFrame As System.Windows.Forms.ToolStripButton
	Friend WithEvents btnFrameTop As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btnFrameUnder As System.Windows.Forms.ToolStripButton
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents txtName As System.Windows.Forms.TextBox
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
	Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents txtEditWait As System.Windows.Forms.ToolStripTextBox
	Friend WithEvents btnSetWait As System.Windows.Forms.ToolStripButton
	Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
	Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
	Friend WithEvents txtSplitXLeft As System.Windows.Forms.TextBox
	Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents txtSplitYBottom As System.Windows.Forms.TextBox
	Friend WithEvents txtSplitYTop As System.Windows.Forms.TextBox
	Friend WithEvents txtSplitXRight As System.Windows.Forms.TextBox
	Friend WithEvents chkSplitEnable As System.Windows.Forms.CheckBox
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents picPicture As StageDesigner.PictureBoxEx
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents txtOffsetY As System.Windows.Forms.TextBox
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents txtOffsetX As System.Windows.Forms.TextBox
	Friend WithEvents lstProjectPicture As StageDesigner.PictureList
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
End Class
