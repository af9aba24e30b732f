<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetPutObjDataItem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetPutObjDataItem))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoNotSetting = New System.Windows.Forms.RadioButton()
        Me.rdoSetting = New System.Windows.Forms.RadioButton()
        Me.setEditDataItem = New StageDesigner.EditFlag()
        Me.grpEdit = New System.Windows.Forms.GroupBox()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.grpEdit.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoNotSetting)
        Me.GroupBox1.Controls.Add(Me.rdoSetting)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(10, 10, 10, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(606, 50)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "設定の確認"
        '
        'rdoNotSetting
        '
        Me.rdoNotSetting.AutoSize = True
        Me.rdoNotSetting.Checked = True
        Me.rdoNotSetting.Location = New System.Drawing.Point(48, 24)
        Me.rdoNotSetting.Name = "rdoNotSetting"
        Me.rdoNotSetting.Size = New System.Drawing.Size(142, 16)
        Me.rdoNotSetting.TabIndex = 1
        Me.rdoNotSetting.TabStop = True
        Me.rdoNotSetting.Text = "初期設定のまま使用する"
        Me.rdoNotSetting.UseVisualStyleBackColor = True
        '
        'rdoSetting
        '
        Me.rdoSetting.AutoSize = True
        Me.rdoSetting.Location = New System.Drawing.Point(256, 24)
        Me.rdoSetting.Name = "rdoSetting"
        Me.rdoSetting.Size = New System.Drawing.Size(66, 16)
        Me.rdoSetting.TabIndex = 0
        Me.rdoSetting.Text = "設定する"
        Me.rdoSetting.UseVisualStyleBackColor = True
        '
        'setEditDataItem
        '
        Me.setEditDataItem.BackColor = System.Drawing.Color.Transparent
        Me.setEditDataItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.setEditDataItem.EditDataBaseMode = StageDesigner.EditFlag.EditMode.Other
        Me.setEditDataItem.EditEnable = False
        Me.setEditDataItem.EditEventList = Nothing
        Me.setEditDataItem.EditObject = Nothing
        Me.setEditDataItem.EditProject = Nothing
        Me.setEditDataItem.EditRootBase = Nothing
        Me.setEditDataItem.Location = New System.Drawing.Point(10, 22)
        Me.setEditDataItem.Name = "setEditDataItem"
        Me.setEditDataItem.RunningMode = False
        Me.setEditDataItem.ShowEditCheckMsg = True
        Me.setEditDataItem.Size = New System.Drawing.Size(586, 400)
        Me.setEditDataItem.SplitDistance_Comment = 296
        Me.setEditDataItem.SplitDistance_Main = 275
        Me.setEditDataItem.TabIndex = 1
        '
        'grpEdit
        '
        Me.grpEdit.Controls.Add(Me.setEditDataItem)
        Me.grpEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpEdit.Location = New System.Drawing.Point(10, 70)
        Me.grpEdit.Margin = New System.Windows.Forms.Padding(10, 5, 10, 10)
        Me.grpEdit.Name = "grpEdit"
        Me.grpEdit.Padding = New System.Windows.Forms.Padding(10)
        Me.grpEdit.Size = New System.Drawing.Size(606, 432)
        Me.grpEdit.TabIndex = 2
        Me.grpEdit.TabStop = False
        Me.grpEdit.Text = "編集"
        '
        'btnSet
        '
        Me.btnSet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSet.Location = New System.Drawing.Point(392, 8)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(104, 24)
        Me.btnSet.TabIndex = 3
        Me.btnSet.Text = "設定"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(504, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSet)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 512)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(626, 40)
        Me.Panel1.TabIndex = 5
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grpEdit, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(626, 512)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'SetPutObjDataItem
        '
        Me.AcceptButton = Me.btnSet
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(626, 552)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SetPutObjDataItem"
        Me.Text = "配置オブジェクトデータアイテム設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpEdit.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents setEditDataItem As StageDesigner.EditFlag
    Friend WithEvents grpEdit As System.Windows.Forms.GroupBox
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoSetting As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNotSetting As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
