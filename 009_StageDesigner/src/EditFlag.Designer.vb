<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditFlag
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
        Me.treDataBaseView = New StageDesigner.StageDataBaseViewEx()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnAddDataBase = New System.Windows.Forms.ToolStripButton()
        Me.btnAddDataItem = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.btnItemUp = New System.Windows.Forms.ToolStripButton()
        Me.btnItemDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFindReference = New System.Windows.Forms.ToolStripButton()
        Me.btnEditEnumList = New System.Windows.Forms.ToolStripButton()
        Me.spcComment = New System.Windows.Forms.SplitContainer()
        Me.lstDataType = New StageDesigner.StageDataTypeList()
        Me.pnlItem = New System.Windows.Forms.Panel()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.btnSetValue = New System.Windows.Forms.Button()
        Me.chkVisible = New System.Windows.Forms.CheckBox()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.tolEditTools.SuspendLayout()
        Me.spcComment.Panel1.SuspendLayout()
        Me.spcComment.Panel2.SuspendLayout()
        Me.spcComment.SuspendLayout()
        Me.pnlItem.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.treDataBaseView)
        Me.spcMain.Panel1.Controls.Add(Me.tolEditTools)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.spcComment)
        Me.spcMain.Size = New System.Drawing.Size(546, 400)
        Me.spcMain.SplitterDistance = 260
        Me.spcMain.TabIndex = 0
        '
        'treDataBaseView
        '
        Me.treDataBaseView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treDataBaseView.HideSelection = False
        Me.treDataBaseView.Name = "treDataBaseView"
        Me.treDataBaseView.TabIndex = 1
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddDataBase, Me.btnAddDataItem, Me.btnDelete, Me.btnItemUp, Me.btnItemDown, Me.ToolStripSeparator1, Me.btnFindReference, Me.btnEditEnumList})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnAddDataBase
        '
        Me.btnAddDataBase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddDataBase.Image = My.Resources.Resources.lFolder3
        Me.btnAddDataBase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDataBase.Name = "btnAddDataBase"
        Me.btnAddDataBase.Text = "選択されているデータベースの中に、データベースを新しく作成します。"
        '
        'btnAddDataItem
        '
        Me.btnAddDataItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddDataItem.Image = My.Resources.Resources.NewIcon
        Me.btnAddDataItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDataItem.Name = "btnAddDataItem"
        Me.btnAddDataItem.Text = "選択されているデータベースに、データアイテムを新しく作成します。"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = My.Resources.Resources.Gomi
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Text = "選択されているデータアイテム・データベースを削除します。"
        '
        'btnItemUp
        '
        Me.btnItemUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnItemUp.Image = My.Resources.Resources.yaziue
        Me.btnItemUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItemUp.Name = "btnItemUp"
        Me.btnItemUp.Text = "選択されているデータアイテム・データベースを一つ上へ移動します。"
        '
        'btnItemDown
        '
        Me.btnItemDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnItemDown.Image = My.Resources.Resources.yazishita
        Me.btnItemDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItemDown.Name = "btnItemDown"
        Me.btnItemDown.Text = "選択されているデータアイテム・データベースを一つ下へ移動します。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnFindReference
        '
        Me.btnFindReference.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindReference.Image = My.Resources.Resources.Megane
        Me.btnFindReference.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindReference.Name = "btnFindReference"
        Me.btnFindReference.Text = "選択されているデータアイテムを使っているイベントを検索します。"
        '
        'btnEditEnumList
        '
        Me.btnEditEnumList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditEnumList.Image = My.Resources.Resources.lst.ToBitmap()
        Me.btnEditEnumList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditEnumList.Name = "btnEditEnumList"
        Me.btnEditEnumList.Text = "列挙定数リストを編集します。"
        '
        'spcComment
        '
        Me.spcComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcComment.Name = "spcComment"
        Me.spcComment.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcComment.Panel1
        '
        Me.spcComment.Panel1.Controls.Add(Me.lstDataType)
        Me.spcComment.Panel1.Controls.Add(Me.pnlItem)
        '
        'spcComment.Panel2
        '
        Me.spcComment.Panel2.Controls.Add(Me.txtComment)
        Me.spcComment.Panel2.Controls.Add(Me.lblComment)
        Me.spcComment.Size = New System.Drawing.Size(282, 400)
        Me.spcComment.SplitterDistance = 290
        Me.spcComment.TabIndex = 0
        '
        'lstDataType
        '
        Me.lstDataType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDataType.FullRowSelect = True
        Me.lstDataType.MultiSelect = False
        Me.lstDataType.Name = "lstDataType"
        Me.lstDataType.TabIndex = 1
        Me.lstDataType.UseCompatibleStateImageBehavior = False
        '
        'pnlItem
        '
        Me.pnlItem.Controls.Add(Me.lblName)
        Me.pnlItem.Controls.Add(Me.txtName)
        Me.pnlItem.Controls.Add(Me.lblValue)
        Me.pnlItem.Controls.Add(Me.txtValue)
        Me.pnlItem.Controls.Add(Me.btnSetValue)
        Me.pnlItem.Controls.Add(Me.chkVisible)
        Me.pnlItem.Controls.Add(Me.btnAccept)
        Me.pnlItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItem.Name = "pnlItem"
        Me.pnlItem.Size = New System.Drawing.Size(282, 84)
        Me.pnlItem.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(4, 8)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "名称："
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(50, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(200, 19)
        Me.txtName.TabIndex = 0
        '
        'lblValue
        '
        Me.lblValue.AutoSize = True
        Me.lblValue.Location = New System.Drawing.Point(4, 33)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Text = "値："
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(50, 29)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(160, 19)
        Me.txtValue.TabIndex = 1
        '
        'btnSetValue
        '
        Me.btnSetValue.Location = New System.Drawing.Point(214, 27)
        Me.btnSetValue.Name = "btnSetValue"
        Me.btnSetValue.Size = New System.Drawing.Size(36, 22)
        Me.btnSetValue.TabIndex = 2
        Me.btnSetValue.Text = "..."
        '
        'chkVisible
        '
        Me.chkVisible.AutoSize = True
        Me.chkVisible.Location = New System.Drawing.Point(50, 56)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.TabIndex = 3
        Me.chkVisible.Text = "表示する"
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(170, 53)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(80, 24)
        Me.btnAccept.TabIndex = 4
        Me.btnAccept.Text = "反映"
        '
        'txtComment
        '
        Me.txtComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComment.TabIndex = 1
        '
        'lblComment
        '
        Me.lblComment.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(282, 16)
        Me.lblComment.Text = "コメント"
        '
        'EditFlag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcMain)
        Me.Name = "EditFlag"
        Me.Size = New System.Drawing.Size(546, 400)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel1.PerformLayout()
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.ResumeLayout(False)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.spcComment.Panel1.ResumeLayout(False)
        Me.spcComment.Panel2.ResumeLayout(False)
        Me.spcComment.Panel2.PerformLayout()
        Me.spcComment.ResumeLayout(False)
        Me.pnlItem.ResumeLayout(False)
        Me.pnlItem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents treDataBaseView As StageDesigner.StageDataBaseViewEx
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddDataBase As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddDataItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnItemUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnItemDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFindReference As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditEnumList As System.Windows.Forms.ToolStripButton
    Friend WithEvents spcComment As System.Windows.Forms.SplitContainer
    Friend WithEvents lstDataType As StageDesigner.StageDataTypeList
    Friend WithEvents pnlItem As System.Windows.Forms.Panel
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btnSetValue As System.Windows.Forms.Button
    Friend WithEvents chkVisible As System.Windows.Forms.CheckBox
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblComment As System.Windows.Forms.Label

End Class
