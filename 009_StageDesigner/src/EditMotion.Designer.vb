<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditMotion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditMotion))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ObjectMotionList = New StageDesigner.ObjectMotionList()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.HelpBtn_EditMotion = New StageDesigner.HelpButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numMaxVelocityY = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numMaxVelocityX = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.numMass = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MotionEditMapControl = New StageDesigner.EditMapControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbMotionEditMap = New StageDesigner.MapComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnPutObj = New System.Windows.Forms.Button()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.numGravityAcceleration = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numMaxVelocityY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxVelocityX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel17.SuspendLayout()
        CType(Me.numGravityAcceleration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ObjectMotionList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel16)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.MotionEditMapControl)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel17)
        Me.SplitContainer1.Size = New System.Drawing.Size(665, 470)
        Me.SplitContainer1.SplitterDistance = 263
        Me.SplitContainer1.TabIndex = 0
        '
        'ObjectMotionList
        '
        Me.ObjectMotionList.CtrlPutObject = Nothing
        Me.ObjectMotionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjectMotionList.EditObject = Nothing
        Me.ObjectMotionList.EditTool = Nothing
        Me.ObjectMotionList.Location = New System.Drawing.Point(0, 20)
        Me.ObjectMotionList.Name = "ObjectMotionList"
        Me.ObjectMotionList.ShowEditButtons = True
        Me.ObjectMotionList.Size = New System.Drawing.Size(263, 322)
        Me.ObjectMotionList.TabIndex = 11
        '
        'Panel16
        '
        Me.Panel16.BackgroundImage = CType(resources.GetObject("Panel16.BackgroundImage"), System.Drawing.Image)
        Me.Panel16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel16.Controls.Add(Me.HelpBtn_EditMotion)
        Me.Panel16.Controls.Add(Me.Label18)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(263, 20)
        Me.Panel16.TabIndex = 12
        '
        'HelpBtn_EditMotion
        '
        Me.HelpBtn_EditMotion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpBtn_EditMotion.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EditMotion.FlatAppearance.BorderSize = 0
        Me.HelpBtn_EditMotion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_EditMotion.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EditMotion.Image = CType(resources.GetObject("HelpBtn_EditMotion.Image"), System.Drawing.Image)
        Me.HelpBtn_EditMotion.Location = New System.Drawing.Point(243, 0)
        Me.HelpBtn_EditMotion.Name = "HelpBtn_EditMotion"
        Me.HelpBtn_EditMotion.OpenHelpFileName = Nothing
        Me.HelpBtn_EditMotion.Size = New System.Drawing.Size(19, 19)
        Me.HelpBtn_EditMotion.TabIndex = 19
        Me.HelpBtn_EditMotion.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(8, 4)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(73, 12)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "モーションリスト"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numMaxVelocityY)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.numMaxVelocityX)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown4)
        Me.GroupBox1.Controls.Add(Me.numMass)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 342)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(263, 128)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "オブジェクト固有値　　　"
        '
        'numMaxVelocityY
        '
        Me.numMaxVelocityY.Location = New System.Drawing.Point(92, 92)
        Me.numMaxVelocityY.Name = "numMaxVelocityY"
        Me.numMaxVelocityY.Size = New System.Drawing.Size(44, 19)
        Me.numMaxVelocityY.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 16)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "(Y)最大速度："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numMaxVelocityX
        '
        Me.numMaxVelocityX.Location = New System.Drawing.Point(92, 68)
        Me.numMaxVelocityX.Name = "numMaxVelocityX"
        Me.numMaxVelocityX.Size = New System.Drawing.Size(44, 19)
        Me.numMaxVelocityX.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 16)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "(X)最大速度："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(92, 44)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(44, 19)
        Me.NumericUpDown4.TabIndex = 21
        Me.NumericUpDown4.Visible = False
        '
        'numMass
        '
        Me.numMass.DecimalPlaces = 2
        Me.numMass.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numMass.Location = New System.Drawing.Point(92, 20)
        Me.numMass.Name = "numMass"
        Me.numMass.Size = New System.Drawing.Size(44, 19)
        Me.numMass.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "すべりしきい値："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "質量："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MotionEditMapControl
        '
        Me.MotionEditMapControl.AddEditMapListEnable = False
        Me.MotionEditMapControl.AutoRenderEnable = True
        Me.MotionEditMapControl.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MotionEditMapControl.CameraRouteMode = MapEditInterface.LineEditMode.Line
        Me.MotionEditMapControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MotionEditMapControl.EditConnectPointUI = Nothing
        Me.MotionEditMapControl.EditHitLine = Nothing
        Me.MotionEditMapControl.GridHeight = 0
        Me.MotionEditMapControl.GridWidth = 0
        Me.MotionEditMapControl.GuideGridHeight = 0
        Me.MotionEditMapControl.GuideGridWidth = 0
        Me.MotionEditMapControl.Location = New System.Drawing.Point(0, 40)
        Me.MotionEditMapControl.MainPutChip = Nothing
        Me.MotionEditMapControl.MapEditMode = StageDesigner.EditMapControl.EditMode.ObjectPutandMove
        Me.MotionEditMapControl.MouseLock = False
        Me.MotionEditMapControl.Name = "MotionEditMapControl"
        Me.MotionEditMapControl.ObjectRouteLineMode = MapEditInterface.LineEditMode.Line
        Me.MotionEditMapControl.PutGridGuiderObj = False
        Me.MotionEditMapControl.PutGridGuiderRoute = False
        Me.MotionEditMapControl.PutObject = Nothing
        Me.MotionEditMapControl.PutWithTrafficInfoEnable = True
        Me.MotionEditMapControl.RenderEnable = True
        Me.MotionEditMapControl.SetCameraRoute = Nothing
        Me.MotionEditMapControl.ShowGrid = True
        Me.MotionEditMapControl.ShowMarker = False
        Me.MotionEditMapControl.Size = New System.Drawing.Size(398, 430)
        Me.MotionEditMapControl.SubPutChip = Nothing
        Me.MotionEditMapControl.TabIndex = 17
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmbMotionEditMap)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.btnPutObj)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(398, 20)
        Me.Panel1.TabIndex = 19
        '
        'cmbMotionEditMap
        '
        Me.cmbMotionEditMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbMotionEditMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMotionEditMap.EditProject = Nothing
        Me.cmbMotionEditMap.FormattingEnabled = True
        Me.cmbMotionEditMap.Location = New System.Drawing.Point(96, 0)
        Me.cmbMotionEditMap.Name = "cmbMotionEditMap"
        Me.cmbMotionEditMap.Size = New System.Drawing.Size(214, 20)
        Me.cmbMotionEditMap.TabIndex = 16
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.AliceBlue
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(96, 20)
        Me.Panel2.TabIndex = 15
        '
        'btnPutObj
        '
        Me.btnPutObj.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnPutObj.Location = New System.Drawing.Point(310, 0)
        Me.btnPutObj.Name = "btnPutObj"
        Me.btnPutObj.Size = New System.Drawing.Size(88, 20)
        Me.btnPutObj.TabIndex = 18
        Me.btnPutObj.Text = "マップに配置"
        Me.btnPutObj.UseVisualStyleBackColor = True
        '
        'Panel17
        '
        Me.Panel17.BackgroundImage = CType(resources.GetObject("Panel17.BackgroundImage"), System.Drawing.Image)
        Me.Panel17.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel17.Controls.Add(Me.Label20)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(398, 20)
        Me.Panel17.TabIndex = 12
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(8, 4)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 12)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "編集"
        '
        'numGravityAcceleration
        '
        Me.numGravityAcceleration.DecimalPlaces = 2
        Me.numGravityAcceleration.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numGravityAcceleration.Location = New System.Drawing.Point(92, 20)
        Me.numGravityAcceleration.Name = "numGravityAcceleration"
        Me.numGravityAcceleration.Size = New System.Drawing.Size(44, 19)
        Me.numGravityAcceleration.TabIndex = 18
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(92, 140)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(44, 19)
        Me.NumericUpDown1.TabIndex = 25
        '
        'EditMotion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "EditMotion"
        Me.Size = New System.Drawing.Size(665, 470)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.numMaxVelocityY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxVelocityX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        CType(Me.numGravityAcceleration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ObjectMotionList As StageDesigner.ObjectMotionList
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmbMotionEditMap As StageDesigner.MapComboBox
    Friend WithEvents MotionEditMapControl As StageDesigner.EditMapControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMass As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMaxVelocityX As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numGravityAcceleration As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMaxVelocityY As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnPutObj As System.Windows.Forms.Button
    Friend WithEvents HelpBtn_EditMotion As StageDesigner.HelpButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
