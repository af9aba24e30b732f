<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class lstPutObjectProperty
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.lstPutObjects = New StageDesigner.lstPutObjs()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnFind = New System.Windows.Forms.ToolStripButton()
        Me.btnCameraFocus = New System.Windows.Forms.ToolStripButton()
        Me.btnDataItem = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.chkVisible = New System.Windows.Forms.CheckBox()
        Me.chkGravity = New System.Windows.Forms.CheckBox()
        Me.chkOutsideForce = New System.Windows.Forms.CheckBox()
        Me.chkDuplication = New System.Windows.Forms.CheckBox()
        Me.lblRenderRank = New System.Windows.Forms.Label()
        Me.numRenderRank = New System.Windows.Forms.NumericUpDown()
        Me.lblAlpha = New System.Windows.Forms.Label()
        Me.numAlpha = New System.Windows.Forms.NumericUpDown()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.tolEditTools.SuspendLayout()
        CType(Me.numRenderRank, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Name = "spcMain"
        Me.spcMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.lstPutObjects)
        Me.spcMain.Panel1.Controls.Add(Me.tolEditTools)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.lblName)
        Me.spcMain.Panel2.Controls.Add(Me.txtName)
        Me.spcMain.Panel2.Controls.Add(Me.chkVisible)
        Me.spcMain.Panel2.Controls.Add(Me.chkGravity)
        Me.spcMain.Panel2.Controls.Add(Me.chkOutsideForce)
        Me.spcMain.Panel2.Controls.Add(Me.chkDuplication)
        Me.spcMain.Panel2.Controls.Add(Me.lblRenderRank)
        Me.spcMain.Panel2.Controls.Add(Me.numRenderRank)
        Me.spcMain.Panel2.Controls.Add(Me.lblAlpha)
        Me.spcMain.Panel2.Controls.Add(Me.numAlpha)
        Me.spcMain.Size = New System.Drawing.Size(320, 440)
        Me.spcMain.SplitterDistance = 270
        Me.spcMain.TabIndex = 0
        '
        'lstPutObjects
        '
        Me.lstPutObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPutObjects.FullRowSelect = True
        Me.lstPutObjects.HideSelection = False
        Me.lstPutObjects.LinkIMapEdit = True
        Me.lstPutObjects.MultiSelect = False
        Me.lstPutObjects.Name = "lstPutObjects"
        Me.lstPutObjects.TabIndex = 1
        Me.lstPutObjects.UseCompatibleStateImageBehavior = False
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFind, Me.btnCameraFocus, Me.btnDataItem, Me.btnDelete})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnFind
        '
        Me.btnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFind.Image = My.Resources.Resources.Megane
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Text = "選択されている配置オブジェクトをマップ上で表示します。"
        '
        'btnCameraFocus
        '
        Me.btnCameraFocus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCameraFocus.Image = My.Resources.Resources.Monitor.ToBitmap()
        Me.btnCameraFocus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCameraFocus.Name = "btnCameraFocus"
        Me.btnCameraFocus.Text = "選択されている配置オブジェクトにカメラを追従させます（もう一度押すと解除）。"
        '
        'btnDataItem
        '
        Me.btnDataItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDataItem.Image = My.Resources.Resources.lst.ToBitmap()
        Me.btnDataItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDataItem.Name = "btnDataItem"
        Me.btnDataItem.Text = "選択されている配置オブジェクトのデータアイテムの初期値を設定します。"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = My.Resources.Resources.Gomi
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Text = "選択されている配置オブジェクトを削除します。"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(8, 10)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "名称："
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(70, 6)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(160, 19)
        Me.txtName.TabIndex = 0
        '
        'chkVisible
        '
        Me.chkVisible.AutoSize = True
        Me.chkVisible.Location = New System.Drawing.Point(10, 32)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.TabIndex = 1
        Me.chkVisible.Text = "表示する"
        '
        'chkGravity
        '
        Me.chkGravity.AutoSize = True
        Me.chkGravity.Location = New System.Drawing.Point(120, 32)
        Me.chkGravity.Name = "chkGravity"
        Me.chkGravity.TabIndex = 2
        Me.chkGravity.Text = "重力を受ける"
        '
        'chkOutsideForce
        '
        Me.chkOutsideForce.AutoSize = True
        Me.chkOutsideForce.Location = New System.Drawing.Point(10, 54)
        Me.chkOutsideForce.Name = "chkOutsideForce"
        Me.chkOutsideForce.TabIndex = 3
        Me.chkOutsideForce.Text = "外力の影響を受ける"
        '
        'chkDuplication
        '
        Me.chkDuplication.AutoSize = True
        Me.chkDuplication.Location = New System.Drawing.Point(10, 76)
        Me.chkDuplication.Name = "chkDuplication"
        Me.chkDuplication.TabIndex = 4
        Me.chkDuplication.Text = "画面に入るたびに生成する"
        '
        'lblRenderRank
        '
        Me.lblRenderRank.AutoSize = True
        Me.lblRenderRank.Location = New System.Drawing.Point(8, 104)
        Me.lblRenderRank.Name = "lblRenderRank"
        Me.lblRenderRank.Text = "描画順："
        '
        'numRenderRank
        '
        Me.numRenderRank.Location = New System.Drawing.Point(70, 100)
        Me.numRenderRank.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.numRenderRank.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.numRenderRank.Name = "numRenderRank"
        Me.numRenderRank.Size = New System.Drawing.Size(80, 19)
        Me.numRenderRank.TabIndex = 5
        '
        'lblAlpha
        '
        Me.lblAlpha.AutoSize = True
        Me.lblAlpha.Location = New System.Drawing.Point(8, 130)
        Me.lblAlpha.Name = "lblAlpha"
        Me.lblAlpha.Text = "透明度："
        '
        'numAlpha
        '
        Me.numAlpha.Location = New System.Drawing.Point(70, 126)
        Me.numAlpha.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numAlpha.Name = "numAlpha"
        Me.numAlpha.Size = New System.Drawing.Size(80, 19)
        Me.numAlpha.TabIndex = 6
        '
        'lstPutObjectProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcMain)
        Me.Name = "lstPutObjectProperty"
        Me.Size = New System.Drawing.Size(320, 440)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel1.PerformLayout()
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.Panel2.PerformLayout()
        Me.spcMain.ResumeLayout(False)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        CType(Me.numRenderRank, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents lstPutObjects As StageDesigner.lstPutObjs
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCameraFocus As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDataItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents chkVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chkGravity As System.Windows.Forms.CheckBox
    Friend WithEvents chkOutsideForce As System.Windows.Forms.CheckBox
    Friend WithEvents chkDuplication As System.Windows.Forms.CheckBox
    Friend WithEvents lblRenderRank As System.Windows.Forms.Label
    Friend WithEvents numRenderRank As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAlpha As System.Windows.Forms.Label
    Friend WithEvents numAlpha As System.Windows.Forms.NumericUpDown

End Class
