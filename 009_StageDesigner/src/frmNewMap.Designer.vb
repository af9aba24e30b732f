<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewMap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewMap))
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.lblInfo = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblSetInfo = New System.Windows.Forms.Label
        Me.pnlFrame = New System.Windows.Forms.Panel
        Me.pnlPage2 = New System.Windows.Forms.Panel
        Me.btnhelpEditScale = New System.Windows.Forms.Button
        Me.btnPx16 = New System.Windows.Forms.Button
        Me.btnPx48 = New System.Windows.Forms.Button
        Me.btnPx32 = New System.Windows.Forms.Button
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEditHeight = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtEditWidth = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnlPage5 = New System.Windows.Forms.Panel
        Me.pnlPage1 = New System.Windows.Forms.Panel
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtMapName = New System.Windows.Forms.TextBox
        Me.pnlPage4 = New System.Windows.Forms.Panel
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.pnlPage3 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnSetDispSize = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblEditSizeInfo = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtMapSizeY = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtMapSizeX = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlFrame.SuspendLayout()
        Me.pnlPage2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPage1.SuspendLayout()
        Me.pnlPage4.SuspendLayout()
        Me.pnlPage3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel6
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel6, 2)
        Me.Panel6.Controls.Add(Me.btnCancel)
        Me.Panel6.Controls.Add(Me.btnBack)
        Me.Panel6.Controls.Add(Me.btnNext)
        Me.Panel6.Controls.Add(Me.lblInfo)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(3, 325)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(571, 44)
        Me.Panel6.TabIndex = 50
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Gold
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(328, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 36
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.Gold
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBack.Location = New System.Drawing.Point(408, 8)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 35
        Me.btnBack.Text = "戻る"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.Gold
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNext.Location = New System.Drawing.Point(488, 8)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 37
        Me.btnNext.Text = "進む"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(24, 12)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(230, 12)
        Me.lblInfo.TabIndex = 41
        Me.lblInfo.Text = "設定が完了したら「進む」ボタンを押してください。"
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblSetInfo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(430, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(144, 316)
        Me.Panel2.TabIndex = 48
        '
        'lblSetInfo
        '
        Me.lblSetInfo.AutoSize = True
        Me.lblSetInfo.Location = New System.Drawing.Point(8, 8)
        Me.lblSetInfo.Name = "lblSetInfo"
        Me.lblSetInfo.Size = New System.Drawing.Size(53, 12)
        Me.lblSetInfo.TabIndex = 0
        Me.lblSetInfo.Text = "設定内容"
        '
        'pnlFrame
        '
        Me.pnlFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFrame.Controls.Add(Me.pnlPage3)
        Me.pnlFrame.Controls.Add(Me.pnlPage2)
        Me.pnlFrame.Controls.Add(Me.pnlPage5)
        Me.pnlFrame.Controls.Add(Me.pnlPage1)
        Me.pnlFrame.Controls.Add(Me.pnlPage4)
        Me.pnlFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFrame.Location = New System.Drawing.Point(3, 3)
        Me.pnlFrame.Name = "pnlFrame"
        Me.pnlFrame.Size = New System.Drawing.Size(421, 316)
        Me.pnlFrame.TabIndex = 46
        '
        'pnlPage2
        '
        Me.pnlPage2.Controls.Add(Me.btnhelpEditScale)
        Me.pnlPage2.Controls.Add(Me.btnPx16)
        Me.pnlPage2.Controls.Add(Me.btnPx48)
        Me.pnlPage2.Controls.Add(Me.btnPx32)
        Me.pnlPage2.Controls.Add(Me.PictureBox3)
        Me.pnlPage2.Controls.Add(Me.Label14)
        Me.pnlPage2.Controls.Add(Me.Label5)
        Me.pnlPage2.Controls.Add(Me.txtEditHeight)
        Me.pnlPage2.Controls.Add(Me.Label6)
        Me.pnlPage2.Controls.Add(Me.txtEditWidth)
        Me.pnlPage2.Controls.Add(Me.Label7)
        Me.pnlPage2.Location = New System.Drawing.Point(16, 24)
        Me.pnlPage2.Name = "pnlPage2"
        Me.pnlPage2.Size = New System.Drawing.Size(304, 136)
        Me.pnlPage2.TabIndex = 7
        Me.pnlPage2.Visible = False
        '
        'btnhelpEditScale
        '
        Me.btnhelpEditScale.Image = My.Resources.Resources.Help
        Me.btnhelpEditScale.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnhelpEditScale.Location = New System.Drawing.Point(88, 96)
        Me.btnhelpEditScale.Name = "btnhelpEditScale"
        Me.btnhelpEditScale.Size = New System.Drawing.Size(192, 24)
        Me.btnhelpEditScale.TabIndex = 13
        Me.btnhelpEditScale.Text = "ヘルプを確認する"
        Me.btnhelpEditScale.UseVisualStyleBackColor = True
        '
        'btnPx16
        '
        Me.btnPx16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPx16.Location = New System.Drawing.Point(152, 56)
        Me.btnPx16.Name = "btnPx16"
        Me.btnPx16.Size = New System.Drawing.Size(32, 24)
        Me.btnPx16.TabIndex = 12
        Me.btnPx16.Text = "16"
        Me.btnPx16.UseVisualStyleBackColor = True
        '
        'btnPx48
        '
        Me.btnPx48.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPx48.Location = New System.Drawing.Point(232, 56)
        Me.btnPx48.Name = "btnPx48"
        Me.btnPx48.Size = New System.Drawing.Size(32, 24)
        Me.btnPx48.TabIndex = 10
        Me.btnPx48.Text = "48"
        Me.btnPx48.UseVisualStyleBackColor = True
        '
        'btnPx32
        '
        Me.btnPx32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPx32.Location = New System.Drawing.Point(192, 56)
        Me.btnPx32.Name = "btnPx32"
        Me.btnPx32.Size = New System.Drawing.Size(32, 24)
        Me.btnPx32.TabIndex = 9
        Me.btnPx32.Text = "32"
        Me.btnPx32.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.help2
        Me.PictureBox3.Location = New System.Drawing.Point(16, 72)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 40)
        Me.PictureBox3.TabIndex = 8
        Me.PictureBox3.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(56, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(83, 12)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "編集単位とは？"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(160, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 12)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "高さ："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEditHeight
        '
        Me.txtEditHeight.Location = New System.Drawing.Point(192, 30)
        Me.txtEditHeight.Name = "txtEditHeight"
        Me.txtEditHeight.Size = New System.Drawing.Size(48, 19)
        Me.txtEditHeight.TabIndex = 5
        Me.txtEditHeight.Text = "32"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(56, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "幅："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEditWidth
        '
        Me.txtEditWidth.Location = New System.Drawing.Point(80, 30)
        Me.txtEditWidth.Name = "txtEditWidth"
        Me.txtEditWidth.Size = New System.Drawing.Size(48, 19)
        Me.txtEditWidth.TabIndex = 3
        Me.txtEditWidth.Text = "32"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(145, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "編集単位を入力してください。"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlPage5
        '
        Me.pnlPage5.Location = New System.Drawing.Point(8, 448)
        Me.pnlPage5.Name = "pnlPage5"
        Me.pnlPage5.Size = New System.Drawing.Size(432, 48)
        Me.pnlPage5.TabIndex = 8
        Me.pnlPage5.Visible = False
        '
        'pnlPage1
        '
        Me.pnlPage1.Controls.Add(Me.Label24)
        Me.pnlPage1.Controls.Add(Me.txtMapName)
        Me.pnlPage1.Location = New System.Drawing.Point(16, 16)
        Me.pnlPage1.Name = "pnlPage1"
        Me.pnlPage1.Size = New System.Drawing.Size(344, 56)
        Me.pnlPage1.TabIndex = 5
        Me.pnlPage1.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(163, 12)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "作成するマップ名をつけてください。"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMapName
        '
        Me.txtMapName.Location = New System.Drawing.Point(32, 24)
        Me.txtMapName.Name = "txtMapName"
        Me.txtMapName.Size = New System.Drawing.Size(272, 19)
        Me.txtMapName.TabIndex = 4
        '
        'pnlPage4
        '
        Me.pnlPage4.Controls.Add(Me.Label20)
        Me.pnlPage4.Controls.Add(Me.Label19)
        Me.pnlPage4.Location = New System.Drawing.Point(16, 136)
        Me.pnlPage4.Name = "pnlPage4"
        Me.pnlPage4.Size = New System.Drawing.Size(336, 48)
        Me.pnlPage4.TabIndex = 7
        Me.pnlPage4.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(76, 12)
        Me.Label20.TabIndex = 48
        Me.Label20.Text = "押してください。"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(311, 12)
        Me.Label19.TabIndex = 47
        Me.Label19.Text = "右の「現在の設定内容」が正しければ、画面下部「決定」ボタンを"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlPage3
        '
        Me.pnlPage3.Controls.Add(Me.Label12)
        Me.pnlPage3.Controls.Add(Me.Label11)
        Me.pnlPage3.Controls.Add(Me.btnSetDispSize)
        Me.pnlPage3.Controls.Add(Me.Label2)
        Me.pnlPage3.Controls.Add(Me.lblEditSizeInfo)
        Me.pnlPage3.Controls.Add(Me.Label10)
        Me.pnlPage3.Controls.Add(Me.txtMapSizeY)
        Me.pnlPage3.Controls.Add(Me.Label9)
        Me.pnlPage3.Controls.Add(Me.txtMapSizeX)
        Me.pnlPage3.Controls.Add(Me.Label8)
        Me.pnlPage3.Location = New System.Drawing.Point(0, 0)
        Me.pnlPage3.Name = "pnlPage3"
        Me.pnlPage3.Size = New System.Drawing.Size(368, 256)
        Me.pnlPage3.TabIndex = 6
        Me.pnlPage3.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(16, 104)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 12)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "意味しています。"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(16, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(326, 12)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Xの値が横方向のマップチップ数、Yの値が縦方向のマップチップの数を"
        '
        'btnSetDispSize
        '
        Me.btnSetDispSize.Location = New System.Drawing.Point(48, 56)
        Me.btnSetDispSize.Name = "btnSetDispSize"
        Me.btnSetDispSize.Size = New System.Drawing.Size(160, 24)
        Me.btnSetDispSize.TabIndex = 9
        Me.btnSetDispSize.Text = "画面サイズと同じ大きさに設定"
        Me.btnSetDispSize.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "マップの大きさは後で変更することができます。"
        '
        'lblEditSizeInfo
        '
        Me.lblEditSizeInfo.BackColor = System.Drawing.Color.Gainsboro
        Me.lblEditSizeInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEditSizeInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblEditSizeInfo.Location = New System.Drawing.Point(16, 120)
        Me.lblEditSizeInfo.Name = "lblEditSizeInfo"
        Me.lblEditSizeInfo.Size = New System.Drawing.Size(336, 64)
        Me.lblEditSizeInfo.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(144, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(18, 12)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Y："
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMapSizeY
        '
        Me.txtMapSizeY.Location = New System.Drawing.Point(168, 32)
        Me.txtMapSizeY.Name = "txtMapSizeY"
        Me.txtMapSizeY.Size = New System.Drawing.Size(48, 19)
        Me.txtMapSizeY.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(32, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(18, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "X："
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMapSizeX
        '
        Me.txtMapSizeX.Location = New System.Drawing.Point(56, 32)
        Me.txtMapSizeX.Name = "txtMapSizeX"
        Me.txtMapSizeX.Size = New System.Drawing.Size(48, 19)
        Me.txtMapSizeX.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(219, 12)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "マップの大きさを編集単位で入力してください。"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gold
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(577, 24)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "マップの新規作成"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PictureBox1.BackColor = System.Drawing.Color.Gold
        Me.PictureBox1.Image = My.Resources.Resources.NewIcon
        Me.PictureBox1.Location = New System.Drawing.Point(220, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 16)
        Me.PictureBox1.TabIndex = 43
        Me.PictureBox1.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlFrame, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel6, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(577, 372)
        Me.TableLayoutPanel1.TabIndex = 51
        '
        'frmNewMap
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(577, 396)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNewMap"
        Me.Text = "マップの新規作成"
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlFrame.ResumeLayout(False)
        Me.pnlPage2.ResumeLayout(False)
        Me.pnlPage2.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPage1.ResumeLayout(False)
        Me.pnlPage1.PerformLayout()
        Me.pnlPage4.ResumeLayout(False)
        Me.pnlPage4.PerformLayout()
        Me.pnlPage3.ResumeLayout(False)
        Me.pnlPage3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblSetInfo As System.Windows.Forms.Label
    Friend WithEvents pnlFrame As System.Windows.Forms.Panel
    Friend WithEvents pnlPage5 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents pnlPage1 As System.Windows.Forms.Panel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtMapName As System.Windows.Forms.TextBox
    Friend WithEvents pnlPage4 As System.Windows.Forms.Panel
    Friend WithEvents pnlPage3 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtMapSizeY As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtMapSizeX As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlPage2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEditHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEditWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblEditSizeInfo As System.Windows.Forms.Label
    Friend WithEvents btnPx48 As System.Windows.Forms.Button
    Friend WithEvents btnPx32 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSetDispSize As System.Windows.Forms.Button
    Friend WithEvents btnPx16 As System.Windows.Forms.Button
    Friend WithEvents btnhelpEditScale As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
