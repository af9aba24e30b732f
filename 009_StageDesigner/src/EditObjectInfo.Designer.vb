<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditObjectInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditObjectInfo))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtObjectName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtObjectHeight = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtObjectWidth = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.pnlEditPContainer = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkRotCenterEnable = New System.Windows.Forms.CheckBox()
        Me.txtRotateDegree = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkRotateEnable = New System.Windows.Forms.CheckBox()
        Me.pnlAutoRotSet = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtAutoRotMaxVelocity = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtRotateAcceleration = New System.Windows.Forms.TextBox()
        Me.txtRotateVelocity = New System.Windows.Forms.TextBox()
        Me.pnlRotCenterSet = New System.Windows.Forms.Panel()
        Me.txtRotateCenterX = New System.Windows.Forms.TextBox()
        Me.txtRotateCenterY = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkAutoRotEnable = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtKindTag = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkAutoKill = New System.Windows.Forms.CheckBox()
        Me.txtHitPoint = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkFreeSize = New System.Windows.Forms.CheckBox()
        Me.chkWrapMode = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblDebugInfo = New System.Windows.Forms.Label()
        Me.btnSetActOutCamera = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnRefreshView = New System.Windows.Forms.Button()
        Me.picObjAnimation = New StageDesigner.AnimationPicture()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnSetText = New System.Windows.Forms.Button()
        Me.chkStringEnable = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnEditObjectDatabase = New System.Windows.Forms.Button()
        Me.chkObjectDataBase = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCategoryTag = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnSetColor = New System.Windows.Forms.Button()
        Me.btnSetColorFromPict = New System.Windows.Forms.Button()
        Me.btnSetColorFromObj = New System.Windows.Forms.Button()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkOutCameraActivate = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.pnlOutForceSelectSet = New System.Windows.Forms.Panel()
        Me.rdoOutForceDisable = New System.Windows.Forms.RadioButton()
        Me.rdoOutForceEnable = New System.Windows.Forms.RadioButton()
        Me.chkOutForceSetEn = New System.Windows.Forms.CheckBox()
        Me.btnDebugBtn = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlEditPContainer.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.pnlAutoRotSet.SuspendLayout()
        Me.pnlRotCenterSet.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.picObjAnimation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.pnlOutForceSelectSet.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtObjectName)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(624, 48)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "名称"
        '
        'txtObjectName
        '
        Me.txtObjectName.Location = New System.Drawing.Point(72, 16)
        Me.txtObjectName.Name = "txtObjectName"
        Me.txtObjectName.Size = New System.Drawing.Size(480, 19)
        Me.txtObjectName.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(88, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "高さ："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtObjectHeight
        '
        Me.txtObjectHeight.Location = New System.Drawing.Point(120, 32)
        Me.txtObjectHeight.Name = "txtObjectHeight"
        Me.txtObjectHeight.Size = New System.Drawing.Size(40, 19)
        Me.txtObjectHeight.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "幅："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtObjectWidth
        '
        Me.txtObjectWidth.Location = New System.Drawing.Point(40, 32)
        Me.txtObjectWidth.Name = "txtObjectWidth"
        Me.txtObjectWidth.Size = New System.Drawing.Size(40, 19)
        Me.txtObjectWidth.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pnlEditPContainer)
        Me.GroupBox3.Location = New System.Drawing.Point(224, 64)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(208, 288)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本情報"
        '
        'pnlEditPContainer
        '
        Me.pnlEditPContainer.AutoScroll = True
        Me.pnlEditPContainer.Controls.Add(Me.Panel1)
        Me.pnlEditPContainer.Location = New System.Drawing.Point(8, 16)
        Me.pnlEditPContainer.Name = "pnlEditPContainer"
        Me.pnlEditPContainer.Size = New System.Drawing.Size(192, 256)
        Me.pnlEditPContainer.TabIndex = 20
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(0, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(175, 533)
        Me.Panel1.TabIndex = 19
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Panel9)
        Me.Panel5.Controls.Add(Me.chkRotCenterEnable)
        Me.Panel5.Controls.Add(Me.txtRotateDegree)
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.chkRotateEnable)
        Me.Panel5.Controls.Add(Me.pnlAutoRotSet)
        Me.Panel5.Controls.Add(Me.pnlRotCenterSet)
        Me.Panel5.Controls.Add(Me.chkAutoRotEnable)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 248)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(175, 312)
        Me.Panel5.TabIndex = 21
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Transparent
        Me.Panel9.BackgroundImage = CType(resources.GetObject("Panel9.BackgroundImage"), System.Drawing.Image)
        Me.Panel9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel9.Controls.Add(Me.Label9)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(175, 20)
        Me.Panel9.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label9.Size = New System.Drawing.Size(175, 20)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "回転設定"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkRotCenterEnable
        '
        Me.chkRotCenterEnable.AutoSize = True
        Me.chkRotCenterEnable.Location = New System.Drawing.Point(24, 96)
        Me.chkRotCenterEnable.Name = "chkRotCenterEnable"
        Me.chkRotCenterEnable.Size = New System.Drawing.Size(124, 16)
        Me.chkRotCenterEnable.TabIndex = 43
        Me.chkRotCenterEnable.Text = "回転中心を設定する"
        Me.chkRotCenterEnable.UseVisualStyleBackColor = True
        '
        'txtRotateDegree
        '
        Me.txtRotateDegree.Location = New System.Drawing.Point(104, 64)
        Me.txtRotateDegree.Name = "txtRotateDegree"
        Me.txtRotateDegree.Size = New System.Drawing.Size(48, 19)
        Me.txtRotateDegree.TabIndex = 40
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(8, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 16)
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "回転角度[°]："
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkRotateEnable
        '
        Me.chkRotateEnable.AutoSize = True
        Me.chkRotateEnable.Location = New System.Drawing.Point(24, 40)
        Me.chkRotateEnable.Name = "chkRotateEnable"
        Me.chkRotateEnable.Size = New System.Drawing.Size(109, 16)
        Me.chkRotateEnable.TabIndex = 39
        Me.chkRotateEnable.Text = "回転を有効にする"
        Me.chkRotateEnable.UseVisualStyleBackColor = True
        '
        'pnlAutoRotSet
        '
        Me.pnlAutoRotSet.Controls.Add(Me.Label17)
        Me.pnlAutoRotSet.Controls.Add(Me.txtAutoRotMaxVelocity)
        Me.pnlAutoRotSet.Controls.Add(Me.Label14)
        Me.pnlAutoRotSet.Controls.Add(Me.Label13)
        Me.pnlAutoRotSet.Controls.Add(Me.txtRotateAcceleration)
        Me.pnlAutoRotSet.Controls.Add(Me.txtRotateVelocity)
        Me.pnlAutoRotSet.Location = New System.Drawing.Point(8, 192)
        Me.pnlAutoRotSet.Name = "pnlAutoRotSet"
        Me.pnlAutoRotSet.Size = New System.Drawing.Size(152, 96)
        Me.pnlAutoRotSet.TabIndex = 36
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(0, 56)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 16)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "最高角速度："
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAutoRotMaxVelocity
        '
        Me.txtAutoRotMaxVelocity.Location = New System.Drawing.Point(96, 56)
        Me.txtAutoRotMaxVelocity.Name = "txtAutoRotMaxVelocity"
        Me.txtAutoRotMaxVelocity.Size = New System.Drawing.Size(48, 19)
        Me.txtAutoRotMaxVelocity.TabIndex = 31
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(0, 32)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 16)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "角加速度："
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(0, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 16)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "角速度[deg/f]："
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRotateAcceleration
        '
        Me.txtRotateAcceleration.Location = New System.Drawing.Point(96, 32)
        Me.txtRotateAcceleration.Name = "txtRotateAcceleration"
        Me.txtRotateAcceleration.Size = New System.Drawing.Size(48, 19)
        Me.txtRotateAcceleration.TabIndex = 29
        '
        'txtRotateVelocity
        '
        Me.txtRotateVelocity.Location = New System.Drawing.Point(96, 8)
        Me.txtRotateVelocity.Name = "txtRotateVelocity"
        Me.txtRotateVelocity.Size = New System.Drawing.Size(48, 19)
        Me.txtRotateVelocity.TabIndex = 27
        '
        'pnlRotCenterSet
        '
        Me.pnlRotCenterSet.Controls.Add(Me.txtRotateCenterX)
        Me.pnlRotCenterSet.Controls.Add(Me.txtRotateCenterY)
        Me.pnlRotCenterSet.Controls.Add(Me.Label16)
        Me.pnlRotCenterSet.Controls.Add(Me.Label15)
        Me.pnlRotCenterSet.Location = New System.Drawing.Point(40, 112)
        Me.pnlRotCenterSet.Name = "pnlRotCenterSet"
        Me.pnlRotCenterSet.Size = New System.Drawing.Size(128, 56)
        Me.pnlRotCenterSet.TabIndex = 37
        '
        'txtRotateCenterX
        '
        Me.txtRotateCenterX.Location = New System.Drawing.Point(64, 8)
        Me.txtRotateCenterX.Name = "txtRotateCenterX"
        Me.txtRotateCenterX.Size = New System.Drawing.Size(48, 19)
        Me.txtRotateCenterX.TabIndex = 31
        '
        'txtRotateCenterY
        '
        Me.txtRotateCenterY.Location = New System.Drawing.Point(64, 32)
        Me.txtRotateCenterY.Name = "txtRotateCenterY"
        Me.txtRotateCenterY.Size = New System.Drawing.Size(48, 19)
        Me.txtRotateCenterY.TabIndex = 33
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(0, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 16)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "X："
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(0, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 16)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "Y："
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAutoRotEnable
        '
        Me.chkAutoRotEnable.AutoSize = True
        Me.chkAutoRotEnable.Location = New System.Drawing.Point(24, 176)
        Me.chkAutoRotEnable.Name = "chkAutoRotEnable"
        Me.chkAutoRotEnable.Size = New System.Drawing.Size(133, 16)
        Me.chkAutoRotEnable.TabIndex = 42
        Me.chkAutoRotEnable.Text = "自動回転を有効にする"
        Me.chkAutoRotEnable.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel8)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.txtKindTag)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 184)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(175, 64)
        Me.Panel4.TabIndex = 21
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Transparent
        Me.Panel8.BackgroundImage = CType(resources.GetObject("Panel8.BackgroundImage"), System.Drawing.Image)
        Me.Panel8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel8.Controls.Add(Me.Label19)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(175, 20)
        Me.Panel8.TabIndex = 21
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(0, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label19.Size = New System.Drawing.Size(175, 20)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "識別タグ設定"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 12)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "識別タグ："
        '
        'txtKindTag
        '
        Me.txtKindTag.Location = New System.Drawing.Point(64, 30)
        Me.txtKindTag.Name = "txtKindTag"
        Me.txtKindTag.Size = New System.Drawing.Size(104, 19)
        Me.txtKindTag.TabIndex = 18
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.Panel7)
        Me.Panel3.Controls.Add(Me.chkAutoKill)
        Me.Panel3.Controls.Add(Me.txtHitPoint)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 104)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(175, 80)
        Me.Panel3.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(0, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "HP："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel7.Controls.Add(Me.Label18)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(175, 20)
        Me.Panel7.TabIndex = 21
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(0, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label18.Size = New System.Drawing.Size(175, 20)
        Me.Label18.TabIndex = 19
        Me.Label18.Text = "HP設定"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkAutoKill
        '
        Me.chkAutoKill.AutoSize = True
        Me.chkAutoKill.Location = New System.Drawing.Point(8, 56)
        Me.chkAutoKill.Name = "chkAutoKill"
        Me.chkAutoKill.Size = New System.Drawing.Size(148, 16)
        Me.chkAutoKill.TabIndex = 16
        Me.chkAutoKill.Text = "HP死亡判定を有効にする"
        Me.chkAutoKill.UseVisualStyleBackColor = True
        '
        'txtHitPoint
        '
        Me.txtHitPoint.Location = New System.Drawing.Point(32, 32)
        Me.txtHitPoint.Name = "txtHitPoint"
        Me.txtHitPoint.Size = New System.Drawing.Size(48, 19)
        Me.txtHitPoint.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.txtObjectHeight)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.chkFreeSize)
        Me.Panel2.Controls.Add(Me.chkWrapMode)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.txtObjectWidth)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(175, 104)
        Me.Panel2.TabIndex = 21
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Panel6.BackgroundImage = CType(resources.GetObject("Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel6.Controls.Add(Me.Label8)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(175, 20)
        Me.Panel6.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label8.Size = New System.Drawing.Size(175, 20)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "大きさ・フリーサイズ設定"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkFreeSize
        '
        Me.chkFreeSize.AutoSize = True
        Me.chkFreeSize.Location = New System.Drawing.Point(16, 56)
        Me.chkFreeSize.Name = "chkFreeSize"
        Me.chkFreeSize.Size = New System.Drawing.Size(139, 16)
        Me.chkFreeSize.TabIndex = 13
        Me.chkFreeSize.Text = "フリーサイズを有効にする"
        Me.chkFreeSize.UseVisualStyleBackColor = True
        '
        'chkWrapMode
        '
        Me.chkWrapMode.AutoSize = True
        Me.chkWrapMode.Location = New System.Drawing.Point(48, 80)
        Me.chkWrapMode.Name = "chkWrapMode"
        Me.chkWrapMode.Size = New System.Drawing.Size(112, 16)
        Me.chkWrapMode.TabIndex = 15
        Me.chkWrapMode.Text = "画像を並べて表示"
        Me.chkWrapMode.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 80)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'lblDebugInfo
        '
        Me.lblDebugInfo.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblDebugInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDebugInfo.Location = New System.Drawing.Point(8, 456)
        Me.lblDebugInfo.Name = "lblDebugInfo"
        Me.lblDebugInfo.Size = New System.Drawing.Size(424, 32)
        Me.lblDebugInfo.TabIndex = 19
        Me.lblDebugInfo.Text = "---"
        '
        'btnSetActOutCamera
        '
        Me.btnSetActOutCamera.Location = New System.Drawing.Point(24, 64)
        Me.btnSetActOutCamera.Name = "btnSetActOutCamera"
        Me.btnSetActOutCamera.Size = New System.Drawing.Size(152, 32)
        Me.btnSetActOutCamera.TabIndex = 17
        Me.btnSetActOutCamera.Text = "イベント実行に関する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "画面外活動の設定"
        Me.btnSetActOutCamera.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnRefreshView)
        Me.GroupBox4.Controls.Add(Me.picObjAnimation)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(208, 192)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "プレビュー"
        '
        'btnRefreshView
        '
        Me.btnRefreshView.Image = My.Resources.Resources.Reload
        Me.btnRefreshView.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefreshView.Location = New System.Drawing.Point(16, 160)
        Me.btnRefreshView.Name = "btnRefreshView"
        Me.btnRefreshView.Size = New System.Drawing.Size(179, 23)
        Me.btnRefreshView.TabIndex = 21
        Me.btnRefreshView.Text = "表示を更新"
        Me.btnRefreshView.UseVisualStyleBackColor = True
        '
        'picObjAnimation
        '
        Me.picObjAnimation.AutoRenderEnable = True
        Me.picObjAnimation.BackColor = System.Drawing.Color.Black
        Me.picObjAnimation.Location = New System.Drawing.Point(16, 24)
        Me.picObjAnimation.Name = "picObjAnimation"
        Me.picObjAnimation.PlayAnimationIndex = 0
        Me.picObjAnimation.refProject = Nothing
        Me.picObjAnimation.SendRequestEnable = True
        Me.picObjAnimation.ShowObject = Nothing
        Me.picObjAnimation.Size = New System.Drawing.Size(176, 136)
        Me.picObjAnimation.TabIndex = 1
        Me.picObjAnimation.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnSetText)
        Me.GroupBox5.Controls.Add(Me.chkStringEnable)
        Me.GroupBox5.Location = New System.Drawing.Point(528, 480)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(200, 88)
        Me.GroupBox5.TabIndex = 13
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "埋め込み文字列"
        Me.GroupBox5.Visible = False
        '
        'btnSetText
        '
        Me.btnSetText.Location = New System.Drawing.Point(32, 56)
        Me.btnSetText.Name = "btnSetText"
        Me.btnSetText.Size = New System.Drawing.Size(136, 23)
        Me.btnSetText.TabIndex = 15
        Me.btnSetText.Text = "設定する"
        Me.btnSetText.UseVisualStyleBackColor = True
        '
        'chkStringEnable
        '
        Me.chkStringEnable.AutoSize = True
        Me.chkStringEnable.Location = New System.Drawing.Point(24, 24)
        Me.chkStringEnable.Name = "chkStringEnable"
        Me.chkStringEnable.Size = New System.Drawing.Size(157, 16)
        Me.chkStringEnable.TabIndex = 14
        Me.chkStringEnable.Text = "埋め込み文字列を使用する"
        Me.chkStringEnable.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnEditObjectDatabase)
        Me.GroupBox2.Controls.Add(Me.chkObjectDataBase)
        Me.GroupBox2.Location = New System.Drawing.Point(440, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(192, 88)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "オブジェクト・データベース"
        '
        'btnEditObjectDatabase
        '
        Me.btnEditObjectDatabase.Location = New System.Drawing.Point(40, 56)
        Me.btnEditObjectDatabase.Name = "btnEditObjectDatabase"
        Me.btnEditObjectDatabase.Size = New System.Drawing.Size(136, 23)
        Me.btnEditObjectDatabase.TabIndex = 16
        Me.btnEditObjectDatabase.Text = "初期値を設定する"
        Me.btnEditObjectDatabase.UseVisualStyleBackColor = True
        '
        'chkObjectDataBase
        '
        Me.chkObjectDataBase.AutoSize = True
        Me.chkObjectDataBase.Location = New System.Drawing.Point(24, 24)
        Me.chkObjectDataBase.Name = "chkObjectDataBase"
        Me.chkObjectDataBase.Size = New System.Drawing.Size(147, 28)
        Me.chkObjectDataBase.TabIndex = 15
        Me.chkObjectDataBase.Text = "オブジェクト・データベースを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "使用する"
        Me.chkObjectDataBase.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.txtCategoryTag)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 360)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(424, 88)
        Me.GroupBox6.TabIndex = 15
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "分類タグ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(120, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "例) キャラクター\敵"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(32, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "区切り記号：\"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(32, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(329, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "オブジェクトを分類するための文字列を入力してください(必須ではない)"
        '
        'txtCategoryTag
        '
        Me.txtCategoryTag.Location = New System.Drawing.Point(32, 24)
        Me.txtCategoryTag.Name = "txtCategoryTag"
        Me.txtCategoryTag.Size = New System.Drawing.Size(336, 19)
        Me.txtCategoryTag.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnSetColor)
        Me.GroupBox7.Controls.Add(Me.btnSetColorFromPict)
        Me.GroupBox7.Controls.Add(Me.btnSetColorFromObj)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 264)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(208, 88)
        Me.GroupBox7.TabIndex = 16
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "色成分"
        '
        'btnSetColor
        '
        Me.btnSetColor.Image = CType(resources.GetObject("btnSetColor.Image"), System.Drawing.Image)
        Me.btnSetColor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetColor.Location = New System.Drawing.Point(8, 24)
        Me.btnSetColor.Name = "btnSetColor"
        Me.btnSetColor.Size = New System.Drawing.Size(192, 24)
        Me.btnSetColor.TabIndex = 0
        Me.btnSetColor.Text = "色成分を設定"
        Me.btnSetColor.UseVisualStyleBackColor = True
        '
        'btnSetColorFromPict
        '
        Me.btnSetColorFromPict.Image = My.Resources.Resources.Picture
        Me.btnSetColorFromPict.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetColorFromPict.Location = New System.Drawing.Point(8, 48)
        Me.btnSetColorFromPict.Name = "btnSetColorFromPict"
        Me.btnSetColorFromPict.Size = New System.Drawing.Size(80, 24)
        Me.btnSetColorFromPict.TabIndex = 3
        Me.btnSetColorFromPict.Text = "（画像から）"
        Me.btnSetColorFromPict.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSetColorFromPict.UseVisualStyleBackColor = True
        '
        'btnSetColorFromObj
        '
        Me.btnSetColorFromObj.Image = CType(resources.GetObject("btnSetColorFromObj.Image"), System.Drawing.Image)
        Me.btnSetColorFromObj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetColorFromObj.Location = New System.Drawing.Point(88, 48)
        Me.btnSetColorFromObj.Name = "btnSetColorFromObj"
        Me.btnSetColorFromObj.Size = New System.Drawing.Size(112, 24)
        Me.btnSetColorFromObj.TabIndex = 2
        Me.btnSetColorFromObj.Text = "（他オブジェクトから）"
        Me.btnSetColorFromObj.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkOutCameraActivate)
        Me.GroupBox8.Controls.Add(Me.btnSetActOutCamera)
        Me.GroupBox8.Location = New System.Drawing.Point(440, 160)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(192, 176)
        Me.GroupBox8.TabIndex = 17
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "実行制御"
        '
        'chkOutCameraActivate
        '
        Me.chkOutCameraActivate.AutoSize = True
        Me.chkOutCameraActivate.Location = New System.Drawing.Point(16, 24)
        Me.chkOutCameraActivate.Name = "chkOutCameraActivate"
        Me.chkOutCameraActivate.Size = New System.Drawing.Size(175, 28)
        Me.chkOutCameraActivate.TabIndex = 18
        Me.chkOutCameraActivate.Text = "画面外にオブジェクトがあるときに" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "活動を許可する"
        Me.chkOutCameraActivate.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.pnlOutForceSelectSet)
        Me.GroupBox9.Controls.Add(Me.chkOutForceSetEn)
        Me.GroupBox9.Location = New System.Drawing.Point(440, 344)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(192, 104)
        Me.GroupBox9.TabIndex = 18
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "外力の影響"
        '
        'pnlOutForceSelectSet
        '
        Me.pnlOutForceSelectSet.Controls.Add(Me.rdoOutForceDisable)
        Me.pnlOutForceSelectSet.Controls.Add(Me.rdoOutForceEnable)
        Me.pnlOutForceSelectSet.Location = New System.Drawing.Point(24, 56)
        Me.pnlOutForceSelectSet.Name = "pnlOutForceSelectSet"
        Me.pnlOutForceSelectSet.Size = New System.Drawing.Size(160, 48)
        Me.pnlOutForceSelectSet.TabIndex = 1
        '
        'rdoOutForceDisable
        '
        Me.rdoOutForceDisable.AutoSize = True
        Me.rdoOutForceDisable.Location = New System.Drawing.Point(16, 24)
        Me.rdoOutForceDisable.Name = "rdoOutForceDisable"
        Me.rdoOutForceDisable.Size = New System.Drawing.Size(98, 16)
        Me.rdoOutForceDisable.TabIndex = 20
        Me.rdoOutForceDisable.Text = "影響を受けない"
        Me.rdoOutForceDisable.UseVisualStyleBackColor = True
        '
        'rdoOutForceEnable
        '
        Me.rdoOutForceEnable.AutoSize = True
        Me.rdoOutForceEnable.Checked = True
        Me.rdoOutForceEnable.Location = New System.Drawing.Point(16, 0)
        Me.rdoOutForceEnable.Name = "rdoOutForceEnable"
        Me.rdoOutForceEnable.Size = New System.Drawing.Size(87, 16)
        Me.rdoOutForceEnable.TabIndex = 19
        Me.rdoOutForceEnable.TabStop = True
        Me.rdoOutForceEnable.Text = "影響を受ける"
        Me.rdoOutForceEnable.UseVisualStyleBackColor = True
        '
        'chkOutForceSetEn
        '
        Me.chkOutForceSetEn.AutoSize = True
        Me.chkOutForceSetEn.Location = New System.Drawing.Point(16, 24)
        Me.chkOutForceSetEn.Name = "chkOutForceSetEn"
        Me.chkOutForceSetEn.Size = New System.Drawing.Size(160, 28)
        Me.chkOutForceSetEn.TabIndex = 0
        Me.chkOutForceSetEn.Text = "オブジェクト単位で外力による" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "影響を設定する"
        Me.chkOutForceSetEn.UseVisualStyleBackColor = True
        '
        'btnDebugBtn
        '
        Me.btnDebugBtn.FlatAppearance.BorderSize = 0
        Me.btnDebugBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDebugBtn.ForeColor = System.Drawing.Color.Black
        Me.btnDebugBtn.Location = New System.Drawing.Point(440, 440)
        Me.btnDebugBtn.Name = "btnDebugBtn"
        Me.btnDebugBtn.Size = New System.Drawing.Size(32, 24)
        Me.btnDebugBtn.TabIndex = 20
        Me.btnDebugBtn.UseVisualStyleBackColor = True
        '
        'EditObjectInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDebugBtn)
        Me.Controls.Add(Me.lblDebugInfo)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "EditObjectInfo"
        Me.Size = New System.Drawing.Size(666, 459)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.pnlEditPContainer.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.pnlAutoRotSet.ResumeLayout(False)
        Me.pnlAutoRotSet.PerformLayout()
        Me.pnlRotCenterSet.ResumeLayout(False)
        Me.pnlRotCenterSet.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.picObjAnimation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.pnlOutForceSelectSet.ResumeLayout(False)
        Me.pnlOutForceSelectSet.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtObjectName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtObjectHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtObjectWidth As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtHitPoint As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetColor As System.Windows.Forms.Button
    Friend WithEvents picObjAnimation As StageDesigner.AnimationPicture
    Friend WithEvents chkFreeSize As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkStringEnable As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetText As System.Windows.Forms.Button
    Friend WithEvents chkWrapMode As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkObjectDataBase As System.Windows.Forms.CheckBox
    Friend WithEvents btnEditObjectDatabase As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCategoryTag As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkAutoKill As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetColorFromObj As System.Windows.Forms.Button
    Friend WithEvents btnSetColorFromPict As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetActOutCamera As System.Windows.Forms.Button
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlOutForceSelectSet As System.Windows.Forms.Panel
    Friend WithEvents rdoOutForceDisable As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOutForceEnable As System.Windows.Forms.RadioButton
    Friend WithEvents chkOutForceSetEn As System.Windows.Forms.CheckBox
    Friend WithEvents chkOutCameraActivate As System.Windows.Forms.CheckBox
    Friend WithEvents txtKindTag As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblDebugInfo As System.Windows.Forms.Label
    Friend WithEvents btnDebugBtn As System.Windows.Forms.Button
    Friend WithEvents pnlEditPContainer As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents chkRotCenterEnable As System.Windows.Forms.CheckBox
    Friend WithEvents txtRotateDegree As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkRotateEnable As System.Windows.Forms.CheckBox
    Friend WithEvents pnlAutoRotSet As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtAutoRotMaxVelocity As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtRotateAcceleration As System.Windows.Forms.TextBox
    Friend WithEvents txtRotateVelocity As System.Windows.Forms.TextBox
    Friend WithEvents pnlRotCenterSet As System.Windows.Forms.Panel
    Friend WithEvents txtRotateCenterX As System.Windows.Forms.TextBox
    Friend WithEvents txtRotateCenterY As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkAutoRotEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnRefreshView As System.Windows.Forms.Button

End Class
