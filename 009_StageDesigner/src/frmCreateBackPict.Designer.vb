<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateBackPict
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateBackPict))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.picPreview = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.numScrVal = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCreate = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.numPictSizeX = New System.Windows.Forms.NumericUpDown
        Me.numPictSizeY = New System.Windows.Forms.NumericUpDown
        Me.ChipPictures = New StageDesigner.PictureList
        Me.GroupBox1.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numScrVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPictSizeX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPictSizeY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChipPictures)
        Me.GroupBox1.Controls.Add(Me.picPreview)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 240)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "背景画像の選択"
        '
        'picPreview
        '
        Me.picPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picPreview.Location = New System.Drawing.Point(160, 24)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(224, 208)
        Me.picPreview.TabIndex = 5
        Me.picPreview.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.numPictSizeY)
        Me.GroupBox2.Controls.Add(Me.numPictSizeX)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.numScrVal)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 264)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(392, 88)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "各種設定"
        '
        'numScrVal
        '
        Me.numScrVal.DecimalPlaces = 2
        Me.numScrVal.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numScrVal.Location = New System.Drawing.Point(180, 52)
        Me.numScrVal.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numScrVal.Name = "numScrVal"
        Me.numScrVal.Size = New System.Drawing.Size(80, 19)
        Me.numScrVal.TabIndex = 1
        Me.numScrVal.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(76, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "スクロールの度合い："
        '
        'btnCreate
        '
        Me.btnCreate.Location = New System.Drawing.Point(192, 368)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(112, 23)
        Me.btnCreate.TabIndex = 2
        Me.btnCreate.Text = "作成"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(312, 368)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(112, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "背景として使用する部分の大きさ"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(184, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "幅："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(264, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "高さ："
        '
        'numPictSizeX
        '
        Me.numPictSizeX.Location = New System.Drawing.Point(208, 24)
        Me.numPictSizeX.Maximum = New Decimal(New Integer() {15, 0, 0, 65536})
        Me.numPictSizeX.Name = "numPictSizeX"
        Me.numPictSizeX.Size = New System.Drawing.Size(48, 19)
        Me.numPictSizeX.TabIndex = 5
        '
        'numPictSizeY
        '
        Me.numPictSizeY.Location = New System.Drawing.Point(296, 24)
        Me.numPictSizeY.Maximum = New Decimal(New Integer() {15, 0, 0, 65536})
        Me.numPictSizeY.Name = "numPictSizeY"
        Me.numPictSizeY.Size = New System.Drawing.Size(48, 19)
        Me.numPictSizeY.TabIndex = 6
        '
        'ChipPictures
        '
        Me.ChipPictures.DisplayMember = "Text"
        Me.ChipPictures.ItemHeight = 12
        Me.ChipPictures.Location = New System.Drawing.Point(24, 24)
        Me.ChipPictures.Name = "ChipPictures"
        Me.ChipPictures.SelectedPictureItem = Nothing
        Me.ChipPictures.Size = New System.Drawing.Size(128, 208)
        Me.ChipPictures.TabIndex = 6
        '
        'frmCreateBackPict
        '
        Me.AcceptButton = Me.btnCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(433, 414)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCreateBackPict"
        Me.Text = "背景用レイヤーの生成"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numScrVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPictSizeX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPictSizeY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ChipPictures As StageDesigner.PictureList
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents numScrVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numPictSizeY As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPictSizeX As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
