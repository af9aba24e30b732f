<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebugWindow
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDebugWindow))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblFPS = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tcbFPSBar = New System.Windows.Forms.TrackBar
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtDebugMsg = New System.Windows.Forms.TextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnCopy = New System.Windows.Forms.ToolStripButton
        Me.bthDelMsg = New System.Windows.Forms.ToolStripButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.chkDebugMessageEn = New System.Windows.Forms.CheckBox
        Me.chkShowHitRectEn = New System.Windows.Forms.CheckBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.lblMapCount = New System.Windows.Forms.Label
        Me.lblPutObjCount = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnEditObjValue = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.rdoPlay = New StageDesigner.ToolStripRadioButton
        Me.rdoStop = New StageDesigner.ToolStripRadioButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnDataView = New System.Windows.Forms.ToolStripButton
        Me.GroupBox1.SuspendLayout()
        CType(Me.tcbFPSBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFPS)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.tcbFPSBar)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 64)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "実行速度設定"
        '
        'lblFPS
        '
        Me.lblFPS.BackColor = System.Drawing.Color.Gold
        Me.lblFPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFPS.Location = New System.Drawing.Point(424, 24)
        Me.lblFPS.Name = "lblFPS"
        Me.lblFPS.Size = New System.Drawing.Size(32, 24)
        Me.lblFPS.TabIndex = 3
        Me.lblFPS.Text = "---"
        Me.lblFPS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(416, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "FPS:"
        '
        'tcbFPSBar
        '
        Me.tcbFPSBar.BackColor = System.Drawing.Color.LightGray
        Me.tcbFPSBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "DebugFPS", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tcbFPSBar.Location = New System.Drawing.Point(16, 16)
        Me.tcbFPSBar.Maximum = 30
        Me.tcbFPSBar.Minimum = 1
        Me.tcbFPSBar.Name = "tcbFPSBar"
        Me.tcbFPSBar.Size = New System.Drawing.Size(376, 45)
        Me.tcbFPSBar.TabIndex = 1
        Me.tcbFPSBar.Value = My.MySettings.Default.DebugFPS
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(0, 26)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(545, 140)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtDebugMsg)
        Me.TabPage1.Controls.Add(Me.ToolStrip1)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(537, 113)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "デバッグメッセージ"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtDebugMsg
        '
        Me.txtDebugMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDebugMsg.Location = New System.Drawing.Point(3, 3)
        Me.txtDebugMsg.MaxLength = 0
        Me.txtDebugMsg.Multiline = True
        Me.txtDebugMsg.Name = "txtDebugMsg"
        Me.txtDebugMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDebugMsg.Size = New System.Drawing.Size(507, 107)
        Me.txtDebugMsg.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCopy, Me.bthDelMsg})
        Me.ToolStrip1.Location = New System.Drawing.Point(510, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(24, 107)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(21, 20)
        Me.btnCopy.Text = "クリップボードにコピー"
        '
        'bthDelMsg
        '
        Me.bthDelMsg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bthDelMsg.Image = My.Resources.Resources.Gomi
        Me.bthDelMsg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bthDelMsg.Name = "bthDelMsg"
        Me.bthDelMsg.Size = New System.Drawing.Size(21, 20)
        Me.bthDelMsg.Text = "テキストを消去"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.ImageIndex = 1
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(537, 113)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "実行速度調整"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.chkDebugMessageEn)
        Me.TabPage3.Controls.Add(Me.chkShowHitRectEn)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(537, 113)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "デバッグ設定"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chkDebugMessageEn
        '
        Me.chkDebugMessageEn.AutoSize = True
        Me.chkDebugMessageEn.Checked = My.MySettings.Default.DebugMessageEnable
        Me.chkDebugMessageEn.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DebugMessageEnable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDebugMessageEn.Location = New System.Drawing.Point(16, 40)
        Me.chkDebugMessageEn.Name = "chkDebugMessageEn"
        Me.chkDebugMessageEn.Size = New System.Drawing.Size(181, 16)
        Me.chkDebugMessageEn.TabIndex = 1
        Me.chkDebugMessageEn.Text = "「二重起動」メッセージを受け取る"
        Me.chkDebugMessageEn.UseVisualStyleBackColor = True
        '
        'chkShowHitRectEn
        '
        Me.chkShowHitRectEn.AutoSize = True
        Me.chkShowHitRectEn.Checked = My.MySettings.Default.Debug_ShowHitRect
        Me.chkShowHitRectEn.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Debug_ShowHitRect", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkShowHitRectEn.Location = New System.Drawing.Point(16, 16)
        Me.chkShowHitRectEn.Name = "chkShowHitRectEn"
        Me.chkShowHitRectEn.Size = New System.Drawing.Size(134, 16)
        Me.chkShowHitRectEn.TabIndex = 0
        Me.chkShowHitRectEn.Text = "当たり判定矩形を表示"
        Me.chkShowHitRectEn.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.lblMapCount)
        Me.TabPage5.Controls.Add(Me.lblPutObjCount)
        Me.TabPage5.Controls.Add(Me.Label3)
        Me.TabPage5.Controls.Add(Me.Label2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(537, 113)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "実行情報"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'lblMapCount
        '
        Me.lblMapCount.BackColor = System.Drawing.Color.Gainsboro
        Me.lblMapCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMapCount.Location = New System.Drawing.Point(128, 32)
        Me.lblMapCount.Name = "lblMapCount"
        Me.lblMapCount.Size = New System.Drawing.Size(88, 23)
        Me.lblMapCount.TabIndex = 4
        Me.lblMapCount.Text = "---"
        Me.lblMapCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPutObjCount
        '
        Me.lblPutObjCount.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPutObjCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPutObjCount.Location = New System.Drawing.Point(128, 8)
        Me.lblPutObjCount.Name = "lblPutObjCount"
        Me.lblPutObjCount.Size = New System.Drawing.Size(88, 23)
        Me.lblPutObjCount.TabIndex = 3
        Me.lblPutObjCount.Text = "---"
        Me.lblPutObjCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 23)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "マップ数："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "配置オブジェクト数："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "再生2.ico")
        Me.ImageList1.Images.SetKeyName(1, "tokei.ico")
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEditObjValue, Me.ToolStripSeparator1, Me.rdoPlay, Me.rdoStop, Me.ToolStripSeparator2, Me.btnDataView})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(545, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnEditObjValue
        '
        Me.btnEditObjValue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditObjValue.Image = CType(resources.GetObject("btnEditObjValue.Image"), System.Drawing.Image)
        Me.btnEditObjValue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditObjValue.Name = "btnEditObjValue"
        Me.btnEditObjValue.Size = New System.Drawing.Size(23, 22)
        Me.btnEditObjValue.Text = "各種値編集"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'rdoPlay
        '
        Me.rdoPlay.Checked = True
        Me.rdoPlay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rdoPlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.rdoPlay.Image = My.Resources.Resources.Play
        Me.rdoPlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.rdoPlay.Name = "rdoPlay"
        Me.rdoPlay.Size = New System.Drawing.Size(23, 22)
        Me.rdoPlay.Text = "実行"
        '
        'rdoStop
        '
        Me.rdoStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.rdoStop.Image = My.Resources.Resources.Pause
        Me.rdoStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.rdoStop.Name = "rdoStop"
        Me.rdoStop.Size = New System.Drawing.Size(23, 22)
        Me.rdoStop.Text = "一時停止"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnDataView
        '
        Me.btnDataView.Image = My.Resources.Resources.EDGE7
        Me.btnDataView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDataView.Name = "btnDataView"
        Me.btnDataView.Size = New System.Drawing.Size(100, 22)
        Me.btnDataView.Text = "データビュー"
        '
        'frmDebugWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(545, 166)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDebugWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "デバッグウインドウ"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.tcbFPSBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFPS As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tcbFPSBar As System.Windows.Forms.TrackBar
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtDebugMsg As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents bthDelMsg As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkShowHitRectEn As System.Windows.Forms.CheckBox
    Friend WithEvents chkDebugMessageEn As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents lblPutObjCount As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblMapCount As System.Windows.Forms.Label
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnEditObjValue As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rdoPlay As ToolStripRadioButton
    Friend WithEvents rdoStop As ToolStripRadioButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDataView As System.Windows.Forms.ToolStripButton
End Class
