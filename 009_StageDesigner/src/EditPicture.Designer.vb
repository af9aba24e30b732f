<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditPicture
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditPicture))
        Me.MainSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.RightSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.PictureListUI = New StageDesigner.PictureList()
        Me.lstFindResult = New System.Windows.Forms.ListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tolPicture = New System.Windows.Forms.ToolStrip()
        Me.btnAddPictureResource = New System.Windows.Forms.ToolStripButton()
        Me.btnDeletePictureList = New System.Windows.Forms.ToolStripButton()
        Me.btnEditPicture = New System.Windows.Forms.ToolStripButton()
        Me.btnUpdateList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnChange = New System.Windows.Forms.ToolStripButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.HelpBtn_EditPicture = New StageDesigner.HelpButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.picPictureView = New System.Windows.Forms.PictureBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplitContainer.Panel1.SuspendLayout()
        Me.MainSplitContainer.Panel2.SuspendLayout()
        Me.MainSplitContainer.SuspendLayout()
        CType(Me.RightSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RightSplitContainer.Panel1.SuspendLayout()
        Me.RightSplitContainer.Panel2.SuspendLayout()
        Me.RightSplitContainer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tolPicture.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.picPictureView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainSplitContainer
        '
        Me.MainSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.MainSplitContainer.Name = "MainSplitContainer"
        '
        'MainSplitContainer.Panel1
        '
        Me.MainSplitContainer.Panel1.Controls.Add(Me.RightSplitContainer)
        Me.MainSplitContainer.Panel1.Controls.Add(Me.tolPicture)
        Me.MainSplitContainer.Panel1.Controls.Add(Me.Panel7)
        '
        'MainSplitContainer.Panel2
        '
        Me.MainSplitContainer.Panel2.Controls.Add(Me.Panel5)
        Me.MainSplitContainer.Panel2.Controls.Add(Me.Panel6)
        Me.MainSplitContainer.Size = New System.Drawing.Size(672, 494)
        Me.MainSplitContainer.SplitterDistance = 217
        Me.MainSplitContainer.TabIndex = 1
        '
        'RightSplitContainer
        '
        Me.RightSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RightSplitContainer.Location = New System.Drawing.Point(0, 45)
        Me.RightSplitContainer.Name = "RightSplitContainer"
        Me.RightSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'RightSplitContainer.Panel1
        '
        Me.RightSplitContainer.Panel1.Controls.Add(Me.PictureListUI)
        '
        'RightSplitContainer.Panel2
        '
        Me.RightSplitContainer.Panel2.Controls.Add(Me.lstFindResult)
        Me.RightSplitContainer.Panel2.Controls.Add(Me.Panel2)
        Me.RightSplitContainer.Size = New System.Drawing.Size(217, 449)
        Me.RightSplitContainer.SplitterDistance = 299
        Me.RightSplitContainer.TabIndex = 0
        '
        'PictureListUI
        '
        Me.PictureListUI.DisplayMember = "Text"
        Me.PictureListUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureListUI.ItemHeight = 12
        Me.PictureListUI.Location = New System.Drawing.Point(0, 0)
        Me.PictureListUI.Name = "PictureListUI"
        Me.PictureListUI.SelectedPictureItem = Nothing
        Me.PictureListUI.Size = New System.Drawing.Size(217, 299)
        Me.PictureListUI.TabIndex = 1
        '
        'lstFindResult
        '
        Me.lstFindResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFindResult.FormattingEnabled = True
        Me.lstFindResult.ItemHeight = 12
        Me.lstFindResult.Location = New System.Drawing.Point(0, 20)
        Me.lstFindResult.Name = "lstFindResult"
        Me.lstFindResult.Size = New System.Drawing.Size(217, 126)
        Me.lstFindResult.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Controls.Add(Me.btnFind)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(217, 20)
        Me.Panel2.TabIndex = 3
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.Color.Lavender
        Me.btnFind.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFind.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFind.Location = New System.Drawing.Point(137, 0)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(80, 20)
        Me.btnFind.TabIndex = 1
        Me.btnFind.Text = "検索開始"
        Me.btnFind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFind.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(8, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "参照先アイテム"
        '
        'tolPicture
        '
        Me.tolPicture.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tolPicture.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddPictureResource, Me.btnDeletePictureList, Me.btnEditPicture, Me.btnUpdateList, Me.ToolStripSeparator1, Me.btnChange})
        Me.tolPicture.Location = New System.Drawing.Point(0, 20)
        Me.tolPicture.Name = "tolPicture"
        Me.tolPicture.Size = New System.Drawing.Size(217, 25)
        Me.tolPicture.TabIndex = 0
        '
        'btnAddPictureResource
        '
        Me.btnAddPictureResource.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddPictureResource.Image = CType(resources.GetObject("btnAddPictureResource.Image"), System.Drawing.Image)
        Me.btnAddPictureResource.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddPictureResource.Name = "btnAddPictureResource"
        Me.btnAddPictureResource.Size = New System.Drawing.Size(23, 22)
        Me.btnAddPictureResource.Text = "画像を追加"
        '
        'btnDeletePictureList
        '
        Me.btnDeletePictureList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeletePictureList.Image = CType(resources.GetObject("btnDeletePictureList.Image"), System.Drawing.Image)
        Me.btnDeletePictureList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeletePictureList.Name = "btnDeletePictureList"
        Me.btnDeletePictureList.Size = New System.Drawing.Size(23, 22)
        Me.btnDeletePictureList.Text = "削除"
        '
        'btnEditPicture
        '
        Me.btnEditPicture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditPicture.Image = CType(resources.GetObject("btnEditPicture.Image"), System.Drawing.Image)
        Me.btnEditPicture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditPicture.Name = "btnEditPicture"
        Me.btnEditPicture.Size = New System.Drawing.Size(23, 22)
        Me.btnEditPicture.Text = "選択された画像を編集"
        '
        'btnUpdateList
        '
        Me.btnUpdateList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdateList.Image = CType(resources.GetObject("btnUpdateList.Image"), System.Drawing.Image)
        Me.btnUpdateList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdateList.Name = "btnUpdateList"
        Me.btnUpdateList.Size = New System.Drawing.Size(23, 22)
        Me.btnUpdateList.Text = "更新"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnChange
        '
        Me.btnChange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnChange.Image = CType(resources.GetObject("btnChange.Image"), System.Drawing.Image)
        Me.btnChange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(60, 22)
        Me.btnChange.Text = "入れ替え"
        Me.btnChange.Visible = False
        '
        'Panel7
        '
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel7.Controls.Add(Me.HelpBtn_EditPicture)
        Me.Panel7.Controls.Add(Me.Label11)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(217, 20)
        Me.Panel7.TabIndex = 10
        '
        'HelpBtn_EditPicture
        '
        Me.HelpBtn_EditPicture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpBtn_EditPicture.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EditPicture.FlatAppearance.BorderSize = 0
        Me.HelpBtn_EditPicture.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn_EditPicture.ForeColor = System.Drawing.Color.Transparent
        Me.HelpBtn_EditPicture.Image = CType(resources.GetObject("HelpBtn_EditPicture.Image"), System.Drawing.Image)
        Me.HelpBtn_EditPicture.Location = New System.Drawing.Point(197, 0)
        Me.HelpBtn_EditPicture.Name = "HelpBtn_EditPicture"
        Me.HelpBtn_EditPicture.OpenHelpFileName = Nothing
        Me.HelpBtn_EditPicture.Size = New System.Drawing.Size(19, 19)
        Me.HelpBtn_EditPicture.TabIndex = 1
        Me.HelpBtn_EditPicture.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(8, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "画像リスト"
        '
        'Panel5
        '
        Me.Panel5.AutoScroll = True
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel5.Controls.Add(Me.picPictureView)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 20)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(451, 474)
        Me.Panel5.TabIndex = 0
        '
        'picPictureView
        '
        Me.picPictureView.BackColor = System.Drawing.Color.Black
        Me.picPictureView.Location = New System.Drawing.Point(0, 0)
        Me.picPictureView.Name = "picPictureView"
        Me.picPictureView.Size = New System.Drawing.Size(80, 64)
        Me.picPictureView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPictureView.TabIndex = 0
        Me.picPictureView.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.BackgroundImage = CType(resources.GetObject("Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel6.Controls.Add(Me.Label12)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(451, 20)
        Me.Panel6.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(16, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 12)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "画像ビュー"
        '
        'EditPicture
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainSplitContainer)
        Me.Name = "EditPicture"
        Me.Size = New System.Drawing.Size(672, 494)
        Me.MainSplitContainer.Panel1.ResumeLayout(False)
        Me.MainSplitContainer.Panel1.PerformLayout()
        Me.MainSplitContainer.Panel2.ResumeLayout(False)
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplitContainer.ResumeLayout(False)
        Me.RightSplitContainer.Panel1.ResumeLayout(False)
        Me.RightSplitContainer.Panel2.ResumeLayout(False)
        CType(Me.RightSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RightSplitContainer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tolPicture.ResumeLayout(False)
        Me.tolPicture.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.picPictureView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tolPicture As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddPictureResource As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeletePictureList As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditPicture As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents picPictureView As System.Windows.Forms.PictureBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents RightSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstFindResult As System.Windows.Forms.ListBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnChange As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpdateList As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureListUI As StageDesigner.PictureList
    Friend WithEvents HelpBtn_EditPicture As StageDesigner.HelpButton

End Class
