<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDataItem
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectDataItem))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbUseDataBase = New System.Windows.Forms.ComboBox()
        Me.pnlSelectPutObjFromDB = New System.Windows.Forms.Panel()
        Me.btnSetPutObjFromDB = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbUseRefItemDataBaseFrom = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.rdoNotUseDatabase = New System.Windows.Forms.RadioButton()
        Me.grpSelectDataItem = New System.Windows.Forms.GroupBox()
        Me.pnlVirtualList = New System.Windows.Forms.Panel()
        Me.chkUseArray = New System.Windows.Forms.CheckBox()
        Me.pnlDataIndexSettings = New System.Windows.Forms.Panel()
        Me.lblIndexDataItemInfo = New System.Windows.Forms.Label()
        Me.btnSetIndexFromDataItem = New System.Windows.Forms.Button()
        Me.txtDataIndex = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rdoUseDataBase = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.KeyItem2 = New StageDesigner.KeyItem()
        Me.KeyItem1 = New StageDesigner.KeyItem()
        Me.KeyItem4 = New StageDesigner.KeyItem()
        Me.KeyItem3 = New StageDesigner.KeyItem()
        Me.treSelectDataItem = New StageDesigner.StageDataBaseViewEx()
        Me.pnlSelectPutObjFromDB.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSelectDataItem.SuspendLayout()
        Me.pnlVirtualList.SuspendLayout()
        Me.pnlDataIndexSettings.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(256, 423)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(336, 423)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "使用するデータベース　："
        '
        'cmbUseDataBase
        '
        Me.cmbUseDataBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUseDataBase.FormattingEnabled = True
        Me.cmbUseDataBase.Location = New System.Drawing.Point(128, 24)
        Me.cmbUseDataBase.Name = "cmbUseDataBase"
        Me.cmbUseDataBase.Size = New System.Drawing.Size(236, 20)
        Me.cmbUseDataBase.TabIndex = 4
        '
        'pnlSelectPutObjFromDB
        '
        Me.pnlSelectPutObjFromDB.Controls.Add(Me.btnSetPutObjFromDB)
        Me.pnlSelectPutObjFromDB.Controls.Add(Me.Label2)
        Me.pnlSelectPutObjFromDB.Controls.Add(Me.cmbUseRefItemDataBaseFrom)
        Me.pnlSelectPutObjFromDB.Controls.Add(Me.PictureBox1)
        Me.pnlSelectPutObjFromDB.Location = New System.Drawing.Point(72, 48)
        Me.pnlSelectPutObjFromDB.Name = "pnlSelectPutObjFromDB"
        Me.pnlSelectPutObjFromDB.Size = New System.Drawing.Size(300, 40)
        Me.pnlSelectPutObjFromDB.TabIndex = 5
        Me.pnlSelectPutObjFromDB.Visible = False
        '
        'btnSetPutObjFromDB
        '
        Me.btnSetPutObjFromDB.Location = New System.Drawing.Point(220, 16)
        Me.btnSetPutObjFromDB.Name = "btnSetPutObjFromDB"
        Me.btnSetPutObjFromDB.Size = New System.Drawing.Size(76, 20)
        Me.btnSetPutObjFromDB.TabIndex = 11
        Me.btnSetPutObjFromDB.Text = "設定"
        Me.btnSetPutObjFromDB.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(88, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "読込先データベース▼"
        '
        'cmbUseRefItemDataBaseFrom
        '
        Me.cmbUseRefItemDataBaseFrom.FormattingEnabled = True
        Me.cmbUseRefItemDataBaseFrom.Location = New System.Drawing.Point(88, 16)
        Me.cmbUseRefItemDataBaseFrom.Name = "cmbUseRefItemDataBaseFrom"
        Me.cmbUseRefItemDataBaseFrom.Size = New System.Drawing.Size(132, 20)
        Me.cmbUseRefItemDataBaseFrom.TabIndex = 5
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(64, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 20)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'rdoNotUseDatabase
        '
        Me.rdoNotUseDatabase.AutoSize = True
        Me.rdoNotUseDatabase.Location = New System.Drawing.Point(40, 24)
        Me.rdoNotUseDatabase.Name = "rdoNotUseDatabase"
        Me.rdoNotUseDatabase.Size = New System.Drawing.Size(142, 16)
        Me.rdoNotUseDatabase.TabIndex = 7
        Me.rdoNotUseDatabase.Text = "データベースを使用しない"
        Me.rdoNotUseDatabase.UseVisualStyleBackColor = True
        '
        'grpSelectDataItem
        '
        Me.grpSelectDataItem.Controls.Add(Me.pnlVirtualList)
        Me.grpSelectDataItem.Controls.Add(Me.KeyItem4)
        Me.grpSelectDataItem.Controls.Add(Me.KeyItem3)
        Me.grpSelectDataItem.Controls.Add(Me.Label1)
        Me.grpSelectDataItem.Controls.Add(Me.pnlSelectPutObjFromDB)
        Me.grpSelectDataItem.Controls.Add(Me.cmbUseDataBase)
        Me.grpSelectDataItem.Controls.Add(Me.treSelectDataItem)
        Me.grpSelectDataItem.Location = New System.Drawing.Point(8, 72)
        Me.grpSelectDataItem.Name = "grpSelectDataItem"
        Me.grpSelectDataItem.Size = New System.Drawing.Size(408, 344)
        Me.grpSelectDataItem.TabIndex = 8
        Me.grpSelectDataItem.TabStop = False
        Me.grpSelectDataItem.Text = "データアイテム選択"
        '
        'pnlVirtualList
        '
        Me.pnlVirtualList.Controls.Add(Me.chkUseArray)
        Me.pnlVirtualList.Controls.Add(Me.pnlDataIndexSettings)
        Me.pnlVirtualList.Location = New System.Drawing.Point(16, 280)
        Me.pnlVirtualList.Name = "pnlVirtualList"
        Me.pnlVirtualList.Size = New System.Drawing.Size(376, 56)
        Me.pnlVirtualList.TabIndex = 17
        '
        'chkUseArray
        '
        Me.chkUseArray.AutoSize = True
        Me.chkUseArray.Location = New System.Drawing.Point(0, 0)
        Me.chkUseArray.Name = "chkUseArray"
        Me.chkUseArray.Size = New System.Drawing.Size(124, 16)
        Me.chkUseArray.TabIndex = 16
        Me.chkUseArray.Text = "仮想配列を使用する"
        Me.chkUseArray.UseVisualStyleBackColor = True
        '
        'pnlDataIndexSettings
        '
        Me.pnlDataIndexSettings.Controls.Add(Me.lblIndexDataItemInfo)
        Me.pnlDataIndexSettings.Controls.Add(Me.btnSetIndexFromDataItem)
        Me.pnlDataIndexSettings.Controls.Add(Me.txtDataIndex)
        Me.pnlDataIndexSettings.Controls.Add(Me.Label3)
        Me.pnlDataIndexSettings.Enabled = False
        Me.pnlDataIndexSettings.Location = New System.Drawing.Point(8, 16)
        Me.pnlDataIndexSettings.Name = "pnlDataIndexSettings"
        Me.pnlDataIndexSettings.Size = New System.Drawing.Size(360, 48)
        Me.pnlDataIndexSettings.TabIndex = 15
        '
        'lblIndexDataItemInfo
        '
        Me.lblIndexDataItemInfo.AutoSize = True
        Me.lblIndexDataItemInfo.Location = New System.Drawing.Point(144, 24)
        Me.lblIndexDataItemInfo.Name = "lblIndexDataItemInfo"
        Me.lblIndexDataItemInfo.Size = New System.Drawing.Size(21, 12)
        Me.lblIndexDataItemInfo.TabIndex = 17
        Me.lblIndexDataItemInfo.Text = "    "
        '
        'btnSetIndexFromDataItem
        '
        Me.btnSetIndexFromDataItem.Image = Global.StageDesigner.My.Resources.Resources.lFolder3
        Me.btnSetIndexFromDataItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetIndexFromDataItem.Location = New System.Drawing.Point(188, 4)
        Me.btnSetIndexFromDataItem.Name = "btnSetIndexFromDataItem"
        Me.btnSetIndexFromDataItem.Size = New System.Drawing.Size(148, 20)
        Me.btnSetIndexFromDataItem.TabIndex = 11
        Me.btnSetIndexFromDataItem.Text = "データアイテムから設定"
        Me.btnSetIndexFromDataItem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSetIndexFromDataItem.UseVisualStyleBackColor = True
        '
        'txtDataIndex
        '
        Me.txtDataIndex.Location = New System.Drawing.Point(144, 4)
        Me.txtDataIndex.Name = "txtDataIndex"
        Me.txtDataIndex.Size = New System.Drawing.Size(44, 19)
        Me.txtDataIndex.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 12)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "仮想配列データインデックス："
        '
        'rdoUseDataBase
        '
        Me.rdoUseDataBase.AutoSize = True
        Me.rdoUseDataBase.Checked = True
        Me.rdoUseDataBase.Location = New System.Drawing.Point(208, 24)
        Me.rdoUseDataBase.Name = "rdoUseDataBase"
        Me.rdoUseDataBase.Size = New System.Drawing.Size(198, 16)
        Me.rdoUseDataBase.TabIndex = 9
        Me.rdoUseDataBase.TabStop = True
        Me.rdoUseDataBase.Text = "以下で設定するデータアイテムを使用"
        Me.rdoUseDataBase.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.KeyItem2)
        Me.GroupBox2.Controls.Add(Me.KeyItem1)
        Me.GroupBox2.Controls.Add(Me.rdoNotUseDatabase)
        Me.GroupBox2.Controls.Add(Me.rdoUseDataBase)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 56)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "データベース使用設定"
        '
        'KeyItem2
        '
        Me.KeyItem2.Keyword = "rdoUseDataBase"
        Me.KeyItem2.Location = New System.Drawing.Point(184, 24)
        Me.KeyItem2.Name = "KeyItem2"
        Me.KeyItem2.ParentKey = "frmSelectDataItem"
        Me.KeyItem2.Size = New System.Drawing.Size(24, 16)
        Me.KeyItem2.TabIndex = 12
        '
        'KeyItem1
        '
        Me.KeyItem1.Keyword = "rdoNotUseDatabase"
        Me.KeyItem1.Location = New System.Drawing.Point(16, 24)
        Me.KeyItem1.Name = "KeyItem1"
        Me.KeyItem1.ParentKey = "frmSelectDataItem"
        Me.KeyItem1.Size = New System.Drawing.Size(24, 16)
        Me.KeyItem1.TabIndex = 11
        '
        'KeyItem4
        '
        Me.KeyItem4.Keyword = "treSelectDataItem"
        Me.KeyItem4.Location = New System.Drawing.Point(8, 48)
        Me.KeyItem4.Name = "KeyItem4"
        Me.KeyItem4.ParentKey = "frmSelectDataItem"
        Me.KeyItem4.Size = New System.Drawing.Size(24, 16)
        Me.KeyItem4.TabIndex = 14
        '
        'KeyItem3
        '
        Me.KeyItem3.Keyword = "cmbUseDataBase"
        Me.KeyItem3.Location = New System.Drawing.Point(368, 24)
        Me.KeyItem3.Name = "KeyItem3"
        Me.KeyItem3.ParentKey = "frmSelectDataItem"
        Me.KeyItem3.Size = New System.Drawing.Size(24, 16)
        Me.KeyItem3.TabIndex = 13
        '
        'treSelectDataItem
        '
        Me.treSelectDataItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treSelectDataItem.EditDataBase = Nothing
        Me.treSelectDataItem.ImageIndex = 0
        Me.treSelectDataItem.Location = New System.Drawing.Point(12, 64)
        Me.treSelectDataItem.Name = "treSelectDataItem"
        Me.treSelectDataItem.SelectedImageIndex = 1
        Me.treSelectDataItem.ShowItemEnable = False
        Me.treSelectDataItem.Size = New System.Drawing.Size(384, 208)
        Me.treSelectDataItem.TabIndex = 0
        Me.treSelectDataItem.TypeFilter = RunEng.StageDatabaseItem.DataType.None
        Me.treSelectDataItem.TypeNameFilter = Nothing
        Me.treSelectDataItem.ViewMode = StageDesigner.StageDataBaseView.ShowType.Both
        '
        'frmSelectDataItem
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(427, 457)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpSelectDataItem)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectDataItem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データアイテムの選択"
        Me.pnlSelectPutObjFromDB.ResumeLayout(False)
        Me.pnlSelectPutObjFromDB.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSelectDataItem.ResumeLayout(False)
        Me.grpSelectDataItem.PerformLayout()
        Me.pnlVirtualList.ResumeLayout(False)
        Me.pnlVirtualList.PerformLayout()
        Me.pnlDataIndexSettings.ResumeLayout(False)
        Me.pnlDataIndexSettings.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents treSelectDataItem As StageDesigner.StageDataBaseViewEx
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbUseDataBase As System.Windows.Forms.ComboBox
    Friend WithEvents pnlSelectPutObjFromDB As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbUseRefItemDataBaseFrom As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents rdoNotUseDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents grpSelectDataItem As System.Windows.Forms.GroupBox
    Friend WithEvents rdoUseDataBase As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetPutObjFromDB As System.Windows.Forms.Button
    Friend WithEvents KeyItem2 As StageDesigner.KeyItem
    Friend WithEvents KeyItem1 As StageDesigner.KeyItem
    Friend WithEvents KeyItem3 As StageDesigner.KeyItem
    Friend WithEvents KeyItem4 As StageDesigner.KeyItem
    Friend WithEvents chkUseArray As System.Windows.Forms.CheckBox
    Friend WithEvents pnlDataIndexSettings As System.Windows.Forms.Panel
    Friend WithEvents txtDataIndex As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSetIndexFromDataItem As System.Windows.Forms.Button
    Friend WithEvents lblIndexDataItemInfo As System.Windows.Forms.Label
    Friend WithEvents pnlVirtualList As System.Windows.Forms.Panel
End Class
