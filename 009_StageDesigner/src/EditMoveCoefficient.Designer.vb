<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditMoveCoefficient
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditMoveCoefficient))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numTopFrictionVal = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numTopRepulsionVal = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numBottomRepulsionVal = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numBottomFrictionVal = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numLeftRepulsionVal = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numLeftFrictionVal = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.numRightRepulsionVal = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numRightFrictionVal = New System.Windows.Forms.NumericUpDown()
        Me.chkLiftMode = New System.Windows.Forms.CheckBox()
        Me.pnlObjOnly = New System.Windows.Forms.Panel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTopFrictionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numTopRepulsionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numBottomRepulsionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBottomFrictionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numLeftRepulsionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLeftFrictionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.numRightRepulsionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRightFrictionVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlObjOnly.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(104, 72)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(96, 104)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "摩擦："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numTopFrictionVal
        '
        Me.numTopFrictionVal.DecimalPlaces = 3
        Me.numTopFrictionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTopFrictionVal.Location = New System.Drawing.Point(44, 16)
        Me.numTopFrictionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numTopFrictionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numTopFrictionVal.Name = "numTopFrictionVal"
        Me.numTopFrictionVal.Size = New System.Drawing.Size(52, 19)
        Me.numTopFrictionVal.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.numTopRepulsionVal)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.numTopFrictionVal)
        Me.GroupBox1.Location = New System.Drawing.Point(104, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(104, 64)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "上部"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "反発："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numTopRepulsionVal
        '
        Me.numTopRepulsionVal.DecimalPlaces = 3
        Me.numTopRepulsionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTopRepulsionVal.Location = New System.Drawing.Point(44, 36)
        Me.numTopRepulsionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numTopRepulsionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numTopRepulsionVal.Name = "numTopRepulsionVal"
        Me.numTopRepulsionVal.Size = New System.Drawing.Size(52, 19)
        Me.numTopRepulsionVal.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.numBottomRepulsionVal)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.numBottomFrictionVal)
        Me.GroupBox2.Location = New System.Drawing.Point(104, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(104, 64)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "下部"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "反発："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numBottomRepulsionVal
        '
        Me.numBottomRepulsionVal.DecimalPlaces = 3
        Me.numBottomRepulsionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numBottomRepulsionVal.Location = New System.Drawing.Point(44, 36)
        Me.numBottomRepulsionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numBottomRepulsionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numBottomRepulsionVal.Name = "numBottomRepulsionVal"
        Me.numBottomRepulsionVal.Size = New System.Drawing.Size(52, 19)
        Me.numBottomRepulsionVal.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "摩擦："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numBottomFrictionVal
        '
        Me.numBottomFrictionVal.DecimalPlaces = 3
        Me.numBottomFrictionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numBottomFrictionVal.Location = New System.Drawing.Point(44, 16)
        Me.numBottomFrictionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numBottomFrictionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numBottomFrictionVal.Name = "numBottomFrictionVal"
        Me.numBottomFrictionVal.Size = New System.Drawing.Size(52, 19)
        Me.numBottomFrictionVal.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.numLeftRepulsionVal)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.numLeftFrictionVal)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 84)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(108, 64)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "左部"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "反発："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numLeftRepulsionVal
        '
        Me.numLeftRepulsionVal.DecimalPlaces = 3
        Me.numLeftRepulsionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numLeftRepulsionVal.Location = New System.Drawing.Point(44, 40)
        Me.numLeftRepulsionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numLeftRepulsionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numLeftRepulsionVal.Name = "numLeftRepulsionVal"
        Me.numLeftRepulsionVal.Size = New System.Drawing.Size(52, 19)
        Me.numLeftRepulsionVal.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "摩擦："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numLeftFrictionVal
        '
        Me.numLeftFrictionVal.DecimalPlaces = 3
        Me.numLeftFrictionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numLeftFrictionVal.Location = New System.Drawing.Point(44, 20)
        Me.numLeftFrictionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numLeftFrictionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numLeftFrictionVal.Name = "numLeftFrictionVal"
        Me.numLeftFrictionVal.Size = New System.Drawing.Size(52, 19)
        Me.numLeftFrictionVal.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.numRightRepulsionVal)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.numRightFrictionVal)
        Me.GroupBox4.Location = New System.Drawing.Point(196, 84)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(104, 64)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "右部"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 16)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "反発："
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numRightRepulsionVal
        '
        Me.numRightRepulsionVal.DecimalPlaces = 3
        Me.numRightRepulsionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRightRepulsionVal.Location = New System.Drawing.Point(44, 40)
        Me.numRightRepulsionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numRightRepulsionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numRightRepulsionVal.Name = "numRightRepulsionVal"
        Me.numRightRepulsionVal.Size = New System.Drawing.Size(52, 19)
        Me.numRightRepulsionVal.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "摩擦："
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numRightFrictionVal
        '
        Me.numRightFrictionVal.DecimalPlaces = 3
        Me.numRightFrictionVal.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRightFrictionVal.Location = New System.Drawing.Point(44, 20)
        Me.numRightFrictionVal.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numRightFrictionVal.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.numRightFrictionVal.Name = "numRightFrictionVal"
        Me.numRightFrictionVal.Size = New System.Drawing.Size(52, 19)
        Me.numRightFrictionVal.TabIndex = 2
        '
        'chkLiftMode
        '
        Me.chkLiftMode.AutoSize = True
        Me.chkLiftMode.Location = New System.Drawing.Point(4, 4)
        Me.chkLiftMode.Name = "chkLiftMode"
        Me.chkLiftMode.Size = New System.Drawing.Size(136, 16)
        Me.chkLiftMode.TabIndex = 8
        Me.chkLiftMode.Text = "リフトモードを有効にする"
        Me.chkLiftMode.UseVisualStyleBackColor = True
        '
        'pnlObjOnly
        '
        Me.pnlObjOnly.Controls.Add(Me.chkLiftMode)
        Me.pnlObjOnly.Location = New System.Drawing.Point(220, 164)
        Me.pnlObjOnly.Name = "pnlObjOnly"
        Me.pnlObjOnly.Size = New System.Drawing.Size(172, 92)
        Me.pnlObjOnly.TabIndex = 9
        '
        'EditMoveCoefficient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlObjOnly)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "EditMoveCoefficient"
        Me.Size = New System.Drawing.Size(372, 247)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTopFrictionVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.numTopRepulsionVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.numBottomRepulsionVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBottomFrictionVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.numLeftRepulsionVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLeftFrictionVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.numRightRepulsionVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRightFrictionVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlObjOnly.ResumeLayout(False)
        Me.pnlObjOnly.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numTopFrictionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numTopRepulsionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numBottomRepulsionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numBottomFrictionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numLeftRepulsionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numLeftFrictionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents numRightRepulsionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numRightFrictionVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLiftMode As System.Windows.Forms.CheckBox
    Friend WithEvents pnlObjOnly As System.Windows.Forms.Panel

End Class
