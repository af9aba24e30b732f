<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRichText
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditRichText))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblClickInfo = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.rtbEditText = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnSetColor = New System.Windows.Forms.ToolStripButton()
        Me.lblColor = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtSize = New System.Windows.Forms.ToolStripTextBox()
        Me.btnTextSizeChange = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBackColorChange = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddDataItem = New System.Windows.Forms.ToolStripButton()
        Me.tbpShowInfo = New System.Windows.Forms.TabPage()
        Me.pnlShowSet = New System.Windows.Forms.Panel()
        Me.chkSetDepth = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOffsetY = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOffsetX = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pnlCharSinglyTools = New System.Windows.Forms.Panel()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCharSpeed = New System.Windows.Forms.TextBox()
        Me.chkCharSingly = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.picTextPrev = New AnimationPicture()
        Me.HelpButton1 = New StageDesigner.HelpButton()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.tbpShowInfo.SuspendLayout()
        Me.pnlShowSet.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlCharSinglyTools.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picTextPrev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Edit.ico")
        Me.ImageList1.Images.SetKeyName(1, "Monitor.ico")
        Me.ImageList1.Images.SetKeyName(2, "Pen.ico")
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblClickInfo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.picTextPrev)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel13)
        Me.SplitContainer1.Panel1MinSize = 10
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(531, 519)
        Me.SplitContainer1.SplitterDistance = 233
        Me.SplitContainer1.TabIndex = 0
        '
        'lblClickInfo
        '
        Me.lblClickInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClickInfo.BackColor = System.Drawing.Color.Black
        Me.lblClickInfo.ForeColor = System.Drawing.Color.White
        Me.lblClickInfo.Location = New System.Drawing.Point(0, 24)
        Me.lblClickInfo.Name = "lblClickInfo"
        Me.lblClickInfo.Size = New System.Drawing.Size(531, 20)
        Me.lblClickInfo.TabIndex = 14
        Me.lblClickInfo.Text = "プレビューをクリックすると、カーソル位置の色がテキスト編集部分の背景色として設定されます。"
        Me.lblClickInfo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lblClickInfo.Visible = False
        '
        'Panel13
        '
        Me.Panel13.BackgroundImage = CType(resources.GetObject("Panel13.BackgroundImage"), System.Drawing.Image)
        Me.Panel13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel13.Controls.Add(Me.Button11)
        Me.Panel13.Controls.Add(Me.Label16)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(531, 20)
        Me.Panel13.TabIndex = 13
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.Transparent
        Me.Button11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button11.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button11.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button11.FlatAppearance.BorderSize = 0
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.Image = CType(resources.GetObject("Button11.Image"), System.Drawing.Image)
        Me.Button11.Location = New System.Drawing.Point(506, 0)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(25, 20)
        Me.Button11.TabIndex = 7
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(8, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 12)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "プレビュー"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.tbpShowInfo)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(531, 247)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.rtbEditText)
        Me.TabPage1.Controls.Add(Me.ToolStrip1)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(523, 220)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "テキスト編集"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'rtbEditText
        '
        Me.rtbEditText.BackColor = My.MySettings.Default.EditRichStrBackColor
        Me.rtbEditText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbEditText.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", My.MySettings.Default, "EditRichStrBackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.rtbEditText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbEditText.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rtbEditText.Location = New System.Drawing.Point(3, 28)
        Me.rtbEditText.MaxLength = 2048
        Me.rtbEditText.Name = "rtbEditText"
        Me.rtbEditText.Size = New System.Drawing.Size(517, 189)
        Me.rtbEditText.TabIndex = 3
        Me.rtbEditText.Text = ""
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSetColor, Me.lblColor, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.txtSize, Me.btnTextSizeChange, Me.ToolStripSeparator2, Me.btnUpdate, Me.ToolStripSeparator3, Me.btnBackColorChange, Me.ToolStripSeparator4, Me.btnAddDataItem})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(517, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnSetColor
        '
        Me.btnSetColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetColor.Image = CType(resources.GetObject("btnSetColor.Image"), System.Drawing.Image)
        Me.btnSetColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetColor.Name = "btnSetColor"
        Me.btnSetColor.Size = New System.Drawing.Size(23, 22)
        Me.btnSetColor.Text = "文字色の設定"
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Transparent
        Me.lblColor.ForeColor = System.Drawing.Color.Red
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(20, 22)
        Me.lblColor.Text = "■"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripLabel1.Text = "文字大きさ："
        '
        'txtSize
        '
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(50, 25)
        '
        'btnTextSizeChange
        '
        Me.btnTextSizeChange.Image = My.Resources.Resources.yazi2
        Me.btnTextSizeChange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTextSizeChange.Name = "btnTextSizeChange"
        Me.btnTextSizeChange.Size = New System.Drawing.Size(52, 22)
        Me.btnTextSizeChange.Text = "変更"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnUpdate
        '
        Me.btnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdate.Image = My.Resources.Resources.Up2
        Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdate.Text = "プレビュー"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnBackColorChange
        '
        Me.btnBackColorChange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBackColorChange.Image = CType(resources.GetObject("btnBackColorChange.Image"), System.Drawing.Image)
        Me.btnBackColorChange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBackColorChange.Name = "btnBackColorChange"
        Me.btnBackColorChange.Size = New System.Drawing.Size(84, 22)
        Me.btnBackColorChange.Text = "背景色の変更"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddDataItem
        '
        Me.btnAddDataItem.Image = My.Resources.Resources.lFolder3
        Me.btnAddDataItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDataItem.Name = "btnAddDataItem"
        Me.btnAddDataItem.Size = New System.Drawing.Size(148, 22)
        Me.btnAddDataItem.Text = "データアイテムの追加"
        '
        'tbpShowInfo
        '
        Me.tbpShowInfo.Controls.Add(Me.chkSetDepth)
        Me.tbpShowInfo.Controls.Add(Me.GroupBox2)
        Me.tbpShowInfo.Controls.Add(Me.pnlShowSet)
        Me.tbpShowInfo.ImageIndex = 1
        Me.tbpShowInfo.Location = New System.Drawing.Point(4, 23)
        Me.tbpShowInfo.Name = "tbpShowInfo"
        Me.tbpShowInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpShowInfo.Size = New System.Drawing.Size(523, 220)
        Me.tbpShowInfo.TabIndex = 1
        Me.tbpShowInfo.Text = "表示設定"
        Me.tbpShowInfo.UseVisualStyleBackColor = True
        '
        'pnlShowSet
        '
        Me.pnlShowSet.Controls.Add(Me.GroupBox1)
        Me.pnlShowSet.Location = New System.Drawing.Point(8, 40)
        Me.pnlShowSet.Name = "pnlShowSet"
        Me.pnlShowSet.Size = New System.Drawing.Size(488, 72)
        Me.pnlShowSet.TabIndex = 2
        '
        'chkSetDepth
        '
        Me.chkSetDepth.AutoSize = True
        Me.chkSetDepth.Checked = True
        Me.chkSetDepth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSetDepth.Location = New System.Drawing.Point(16, 16)
        Me.chkSetDepth.Name = "chkSetDepth"
        Me.chkSetDepth.Size = New System.Drawing.Size(155, 16)
        Me.chkSetDepth.TabIndex = 2
        Me.chkSetDepth.Text = "アンチエイリアスを有効にする"
        Me.chkSetDepth.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtOffsetY)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtOffsetX)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(440, 56)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "表示オフセット"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(200, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(173, 24)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "入力欄を空にすると、以前の設定を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "引き継ぎます"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(116, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Y ："
        '
        'txtOffsetY
        '
        Me.txtOffsetY.Location = New System.Drawing.Point(140, 20)
        Me.txtOffsetY.Name = "txtOffsetY"
        Me.txtOffsetY.Size = New System.Drawing.Size(48, 19)
        Me.txtOffsetY.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "X ："
        '
        'txtOffsetX
        '
        Me.txtOffsetX.Location = New System.Drawing.Point(48, 20)
        Me.txtOffsetX.Name = "txtOffsetX"
        Me.txtOffsetX.Size = New System.Drawing.Size(48, 19)
        Me.txtOffsetX.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pnlCharSinglyTools)
        Me.GroupBox2.Controls.Add(Me.chkCharSingly)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(440, 80)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "文字送り"
        '
        'pnlCharSinglyTools
        '
        Me.pnlCharSinglyTools.Controls.Add(Me.btnTest)
        Me.pnlCharSinglyTools.Controls.Add(Me.Label3)
        Me.pnlCharSinglyTools.Controls.Add(Me.txtCharSpeed)
        Me.pnlCharSinglyTools.Location = New System.Drawing.Point(200, 16)
        Me.pnlCharSinglyTools.Name = "pnlCharSinglyTools"
        Me.pnlCharSinglyTools.Size = New System.Drawing.Size(184, 64)
        Me.pnlCharSinglyTools.TabIndex = 1
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.Image = My.Resources.Resources.Play
        Me.btnTest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTest.Location = New System.Drawing.Point(56, 32)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(88, 24)
        Me.btnTest.TabIndex = 4
        Me.btnTest.Text = "テスト"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "送り速度[ミリ秒] ："
        '
        'txtCharSpeed
        '
        Me.txtCharSpeed.Location = New System.Drawing.Point(104, 4)
        Me.txtCharSpeed.Name = "txtCharSpeed"
        Me.txtCharSpeed.Size = New System.Drawing.Size(48, 19)
        Me.txtCharSpeed.TabIndex = 5
        '
        'chkCharSingly
        '
        Me.chkCharSingly.AutoSize = True
        Me.chkCharSingly.Location = New System.Drawing.Point(16, 24)
        Me.chkCharSingly.Name = "chkCharSingly"
        Me.chkCharSingly.Size = New System.Drawing.Size(188, 16)
        Me.chkCharSingly.TabIndex = 0
        Me.chkCharSingly.Text = "文字を一定間隔で1文字ずつ表示"
        Me.chkCharSingly.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.HelpButton1)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnAccept)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 247)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(531, 35)
        Me.Panel1.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(432, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(344, 4)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(88, 24)
        Me.btnAccept.TabIndex = 3
        Me.btnAccept.Text = "完了"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'picTextPrev
        '
        Me.picTextPrev.AutoRenderEnable = True
        Me.picTextPrev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picTextPrev.Location = New System.Drawing.Point(0, 20)
        Me.picTextPrev.Name = "picTextPrev"
        Me.picTextPrev.PlayAnimationIndex = 0
        Me.picTextPrev.refProject = Nothing
        Me.picTextPrev.SendRequestEnable = True
        Me.picTextPrev.ShowObject = Nothing
        Me.picTextPrev.Size = New System.Drawing.Size(531, 213)
        Me.picTextPrev.TabIndex = 0
        Me.picTextPrev.TabStop = False
        '
        'HelpButton1
        '
        Me.HelpButton1.BackColor = System.Drawing.Color.Transparent
        Me.HelpButton1.FlatAppearance.BorderSize = 0
        Me.HelpButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpButton1.ForeColor = System.Drawing.Color.Transparent
        Me.HelpButton1.Image = CType(resources.GetObject("HelpButton1.Image"), System.Drawing.Image)
        Me.HelpButton1.Location = New System.Drawing.Point(8, 4)
        Me.HelpButton1.Name = "HelpButton1"
        Me.HelpButton1.OpenHelpFileName = Nothing
        Me.HelpButton1.Size = New System.Drawing.Size(84, 24)
        Me.HelpButton1.TabIndex = 2
        Me.HelpButton1.UseVisualStyleBackColor = False
        '
        'frmEditRichText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(531, 519)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditRichText"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "オブジェクト埋め込み文字列の設定"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tbpShowInfo.ResumeLayout(False)
        Me.tbpShowInfo.PerformLayout()
        Me.pnlShowSet.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlCharSinglyTools.ResumeLayout(False)
        Me.pnlCharSinglyTools.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.picTextPrev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents picTextPrev As StageDesigner.AnimationPicture
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents rtbEditText As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tbpShowInfo As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnSetColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblColor As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOffsetY As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOffsetX As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlCharSinglyTools As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCharSpeed As System.Windows.Forms.TextBox
    Friend WithEvents chkCharSingly As System.Windows.Forms.CheckBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlShowSet As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBackColorChange As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkSetDepth As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddDataItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtSize As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnTextSizeChange As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblClickInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents HelpButton1 As StageDesigner.HelpButton
End Class
