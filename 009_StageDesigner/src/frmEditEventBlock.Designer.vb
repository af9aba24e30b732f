<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditEventBlock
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditEventBlock))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuAddEventCommandFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportEventBlockToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.btnEditEventBlockName = New System.Windows.Forms.ToolStripButton()
        Me.btnFindReference = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.EditEventUI = New StageDesigner.EditEvent()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lstEventBlocks = New StageDesigner.EventBlocksListUI()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblShowEditEventBlockName = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.ToolStripDropDownButton1, Me.ToolStripSeparator1, Me.btnSave, Me.ToolStripSeparator2, Me.btnDelete, Me.btnEditEventBlockName, Me.btnFindReference})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(163, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = Global.StageDesigner.My.Resources.Resources.NewIcon
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(23, 22)
        Me.btnNew.Text = "イベントブロックの新規作成"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddEventCommandFromFile, Me.mnuExportEventBlockToFile})
        Me.ToolStripDropDownButton1.Image = Global.StageDesigner.My.Resources.Resources.lFolder3
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton1.Text = "イベントブロック入出力"
        '
        'mnuAddEventCommandFromFile
        '
        Me.mnuAddEventCommandFromFile.Name = "mnuAddEventCommandFromFile"
        Me.mnuAddEventCommandFromFile.Size = New System.Drawing.Size(280, 22)
        Me.mnuAddEventCommandFromFile.Text = "ファイルからイベントブロックを追加"
        '
        'mnuExportEventBlockToFile
        '
        Me.mnuExportEventBlockToFile.Name = "mnuExportEventBlockToFile"
        Me.mnuExportEventBlockToFile.Size = New System.Drawing.Size(280, 22)
        Me.mnuExportEventBlockToFile.Text = "イベントブロックをファイルへ出力"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = Global.StageDesigner.My.Resources.Resources.Floppy
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 22)
        Me.btnSave.Text = "保存"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = Global.StageDesigner.My.Resources.Resources.Gomi
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(23, 22)
        Me.btnDelete.Text = "削除"
        '
        'btnEditEventBlockName
        '
        Me.btnEditEventBlockName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditEventBlockName.Image = Global.StageDesigner.My.Resources.Resources.Edit
        Me.btnEditEventBlockName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditEventBlockName.Name = "btnEditEventBlockName"
        Me.btnEditEventBlockName.Size = New System.Drawing.Size(23, 22)
        Me.btnEditEventBlockName.Text = "名称の編集"
        '
        'btnFindReference
        '
        Me.btnFindReference.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindReference.Image = Global.StageDesigner.My.Resources.Resources.EDGE7
        Me.btnFindReference.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindReference.Name = "btnFindReference"
        Me.btnFindReference.Size = New System.Drawing.Size(23, 20)
        Me.btnFindReference.Text = "参照しているイベントを検索"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 419)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(721, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 18)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.EditEventUI)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(721, 401)
        Me.SplitContainer1.SplitterDistance = 554
        Me.SplitContainer1.TabIndex = 4
        '
        'EditEventUI
        '
        Me.EditEventUI.AutoRender = True
        Me.EditEventUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditEventUI.EditEventList = Nothing
        Me.EditEventUI.EditEventStarts = Nothing
        Me.EditEventUI.EditMap = Nothing
        Me.EditEventUI.EditObject = Nothing
        Me.EditEventUI.EditProject = Nothing
        Me.EditEventUI.Enabled = False
        Me.EditEventUI.EventBlockModeEn = True
        Me.EditEventUI.Location = New System.Drawing.Point(0, 0)
        Me.EditEventUI.Name = "EditEventUI"
        Me.EditEventUI.ShowStartInformation = False
        Me.EditEventUI.Size = New System.Drawing.Size(554, 401)
        Me.EditEventUI.SplitDistance_DataBase = 202
        Me.EditEventUI.SplitDistance_DataBaseComment = 275
        Me.EditEventUI.SplitDistance_Main = 176
        Me.EditEventUI.SplitDistance_Param = 171
        Me.EditEventUI.SplitDistance_RightPain = 174
        Me.EditEventUI.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lstEventBlocks)
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 20)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(163, 381)
        Me.Panel2.TabIndex = 6
        '
        'lstEventBlocks
        '
        Me.lstEventBlocks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstEventBlocks.FullRowSelect = True
        Me.lstEventBlocks.Location = New System.Drawing.Point(0, 25)
        Me.lstEventBlocks.MultiSelect = False
        Me.lstEventBlocks.Name = "lstEventBlocks"
        Me.lstEventBlocks.ReferenceBlocks = Nothing
        Me.lstEventBlocks.Size = New System.Drawing.Size(163, 356)
        Me.lstEventBlocks.TabIndex = 6
        Me.lstEventBlocks.UseCompatibleStateImageBehavior = False
        Me.lstEventBlocks.View = System.Windows.Forms.View.List
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(163, 20)
        Me.Panel1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(8, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "登録済みイベントブロック"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(144, 18)
        Me.Panel3.TabIndex = 6
        '
        'lblShowEditEventBlockName
        '
        Me.lblShowEditEventBlockName.AutoSize = True
        Me.lblShowEditEventBlockName.Location = New System.Drawing.Point(152, 4)
        Me.lblShowEditEventBlockName.Name = "lblShowEditEventBlockName"
        Me.lblShowEditEventBlockName.Size = New System.Drawing.Size(23, 12)
        Me.lblShowEditEventBlockName.TabIndex = 6
        Me.lblShowEditEventBlockName.Text = "---"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel3)
        Me.Panel4.Controls.Add(Me.lblShowEditEventBlockName)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(721, 18)
        Me.Panel4.TabIndex = 7
        '
        'frmEditEventBlock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 441)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmEditEventBlock"
        Me.Text = "イベントブロック - エディタ"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditEventUI As StageDesigner.EditEvent
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstEventBlocks As StageDesigner.EventBlocksListUI
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuAddEventCommandFromFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportEventBlockToFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEditEventBlockName As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblShowEditEventBlockName As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnFindReference As System.Windows.Forms.ToolStripButton
End Class
