<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetEnumVal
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
    'コードエディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.lstValues = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.btnAddValue = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.grpEditEnumItem = New System.Windows.Forms.GroupBox
        Me.lstEnumList = New System.Windows.Forms.ListBox
        Me.grpSetEnum = New System.Windows.Forms.GroupBox
        Me.pnlEditField = New System.Windows.Forms.Panel
        Me.rdoEditEnumItem = New System.Windows.Forms.RadioButton
        Me.rdoSetEnum = New System.Windows.Forms.RadioButton
        Me.pnlSelMode = New System.Windows.Forms.Panel
        Me.grpEditEnumItem.SuspendLayout()
        Me.grpSetEnum.SuspendLayout()
        Me.pnlSelMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(176, 248)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "閉じる"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lstValues
        '
        Me.lstValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstValues.Location = New System.Drawing.Point(16, 16)
        Me.lstValues.Name = "lstValues"
        Me.lstValues.Size = New System.Drawing.Size(200, 136)
        Me.lstValues.TabIndex = 2
        Me.lstValues.UseCompatibleStateImageBehavior = False
        Me.lstValues.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "名称"
        Me.ColumnHeader1.Width = 92
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "値"
        '
        'btnAddValue
        '
        Me.btnAddValue.Image = My.Resources.Resources.NewIcon
        Me.btnAddValue.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddValue.Location = New System.Drawing.Point(16, 152)
        Me.btnAddValue.Name = "btnAddValue"
        Me.btnAddValue.Size = New System.Drawing.Size(80, 24)
        Me.btnAddValue.TabIndex = 3
        Me.btnAddValue.Text = "値の追加"
        Me.btnAddValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddValue.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Image = My.Resources.Resources.Gomi
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(152, 152)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(64, 24)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "削除"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Image = My.Resources.Resources.Edit
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEdit.Location = New System.Drawing.Point(96, 152)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 24)
        Me.btnEdit.TabIndex = 5
        Me.btnEdit.Text = "編集"
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'grpEditEnumItem
        '
        Me.grpEditEnumItem.Controls.Add(Me.lstValues)
        Me.grpEditEnumItem.Controls.Add(Me.btnEdit)
        Me.grpEditEnumItem.Controls.Add(Me.btnAddValue)
        Me.grpEditEnumItem.Controls.Add(Me.btnDelete)
        Me.grpEditEnumItem.Location = New System.Drawing.Point(296, 24)
        Me.grpEditEnumItem.Name = "grpEditEnumItem"
        Me.grpEditEnumItem.Size = New System.Drawing.Size(232, 192)
        Me.grpEditEnumItem.TabIndex = 6
        Me.grpEditEnumItem.TabStop = False
        Me.grpEditEnumItem.Text = "定数リストアイテムの編集"
        '
        'lstEnumList
        '
        Me.lstEnumList.FormattingEnabled = True
        Me.lstEnumList.ItemHeight = 12
        Me.lstEnumList.Location = New System.Drawing.Point(16, 32)
        Me.lstEnumList.Name = "lstEnumList"
        Me.lstEnumList.Size = New System.Drawing.Size(200, 136)
        Me.lstEnumList.TabIndex = 0
        '
        'grpSetEnum
        '
        Me.grpSetEnum.Controls.Add(Me.lstEnumList)
        Me.grpSetEnum.Location = New System.Drawing.Point(296, 224)
        Me.grpSetEnum.Name = "grpSetEnum"
        Me.grpSetEnum.Size = New System.Drawing.Size(232, 192)
        Me.grpSetEnum.TabIndex = 8
        Me.grpSetEnum.TabStop = False
        Me.grpSetEnum.Text = "共通定数リストから選択"
        '
        'pnlEditField
        '
        Me.pnlEditField.Location = New System.Drawing.Point(16, 48)
        Me.pnlEditField.Name = "pnlEditField"
        Me.pnlEditField.Size = New System.Drawing.Size(232, 192)
        Me.pnlEditField.TabIndex = 7
        '
        'rdoEditEnumItem
        '
        Me.rdoEditEnumItem.AutoSize = True
        Me.rdoEditEnumItem.Checked = True
        Me.rdoEditEnumItem.Location = New System.Drawing.Point(0, 0)
        Me.rdoEditEnumItem.Name = "rdoEditEnumItem"
        Me.rdoEditEnumItem.Size = New System.Drawing.Size(208, 16)
        Me.rdoEditEnumItem.TabIndex = 9
        Me.rdoEditEnumItem.TabStop = True
        Me.rdoEditEnumItem.Text = "定数リストをこのデータアイテム用に作成"
        Me.rdoEditEnumItem.UseVisualStyleBackColor = True
        '
        'rdoSetEnum
        '
        Me.rdoSetEnum.AutoSize = True
        Me.rdoSetEnum.Location = New System.Drawing.Point(0, 16)
        Me.rdoSetEnum.Name = "rdoSetEnum"
        Me.rdoSetEnum.Size = New System.Drawing.Size(135, 16)
        Me.rdoSetEnum.TabIndex = 10
        Me.rdoSetEnum.Text = "共通定数リストから選ぶ"
        Me.rdoSetEnum.UseVisualStyleBackColor = True
        '
        'pnlSelMode
        '
        Me.pnlSelMode.Controls.Add(Me.rdoSetEnum)
        Me.pnlSelMode.Controls.Add(Me.rdoEditEnumItem)
        Me.pnlSelMode.Location = New System.Drawing.Point(16, 8)
        Me.pnlSelMode.Name = "pnlSelMode"
        Me.pnlSelMode.Size = New System.Drawing.Size(224, 32)
        Me.pnlSelMode.TabIndex = 0
        '
        'frmSetEnumVal
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(266, 282)
        Me.Controls.Add(Me.pnlSelMode)
        Me.Controls.Add(Me.grpSetEnum)
        Me.Controls.Add(Me.grpEditEnumItem)
        Me.Controls.Add(Me.pnlEditField)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetEnumVal"
        Me.Text = "列挙値の編集"
        Me.grpEditEnumItem.ResumeLayout(False)
        Me.grpSetEnum.ResumeLayout(False)
        Me.pnlSelMode.ResumeLayout(False)
        Me.pnlSelMode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lstValues As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAddValue As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents grpEditEnumItem As System.Windows.Forms.GroupBox
    Friend WithEvents lstEnumList As System.Windows.Forms.ListBox
    Friend WithEvents grpSetEnum As System.Windows.Forms.GroupBox
    Friend WithEvents pnlEditField As System.Windows.Forms.Panel
    Friend WithEvents rdoEditEnumItem As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSetEnum As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSelMode As System.Windows.Forms.Panel
End Class
