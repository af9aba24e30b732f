<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindDataItem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFindDataItem))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkFindEventBase = New System.Windows.Forms.CheckBox()
        Me.chkCommonBase = New System.Windows.Forms.CheckBox()
        Me.chkObjectBase = New System.Windows.Forms.CheckBox()
        Me.txtFindItemName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lstResult = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkFindEventBase)
        Me.GroupBox1.Controls.Add(Me.chkCommonBase)
        Me.GroupBox1.Controls.Add(Me.chkObjectBase)
        Me.GroupBox1.Controls.Add(Me.txtFindItemName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(463, 88)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索語句・条件設定"
        '
        'chkFindEventBase
        '
        Me.chkFindEventBase.AutoSize = True
        Me.chkFindEventBase.Checked = True
        Me.chkFindEventBase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFindEventBase.Location = New System.Drawing.Point(312, 56)
        Me.chkFindEventBase.Name = "chkFindEventBase"
        Me.chkFindEventBase.Size = New System.Drawing.Size(117, 16)
        Me.chkFindEventBase.TabIndex = 4
        Me.chkFindEventBase.Text = "イベントデータベース"
        Me.chkFindEventBase.UseVisualStyleBackColor = True
        '
        'chkCommonBase
        '
        Me.chkCommonBase.AutoSize = True
        Me.chkCommonBase.Checked = True
        Me.chkCommonBase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCommonBase.Location = New System.Drawing.Point(40, 56)
        Me.chkCommonBase.Name = "chkCommonBase"
        Me.chkCommonBase.Size = New System.Drawing.Size(105, 16)
        Me.chkCommonBase.TabIndex = 3
        Me.chkCommonBase.Text = "共有データベース"
        Me.chkCommonBase.UseVisualStyleBackColor = True
        '
        'chkObjectBase
        '
        Me.chkObjectBase.AutoSize = True
        Me.chkObjectBase.Checked = True
        Me.chkObjectBase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkObjectBase.Location = New System.Drawing.Point(164, 56)
        Me.chkObjectBase.Name = "chkObjectBase"
        Me.chkObjectBase.Size = New System.Drawing.Size(132, 16)
        Me.chkObjectBase.TabIndex = 1
        Me.chkObjectBase.Text = "オブジェクトデータベース"
        Me.chkObjectBase.UseVisualStyleBackColor = True
        '
        'txtFindItemName
        '
        Me.txtFindItemName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFindItemName.Location = New System.Drawing.Point(116, 20)
        Me.txtFindItemName.Name = "txtFindItemName"
        Me.txtFindItemName.Size = New System.Drawing.Size(324, 19)
        Me.txtFindItemName.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "データアイテム名："
        '
        'btnFind
        '
        Me.btnFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFind.Image = Global.StageDesigner.My.Resources.Resources.EDGE7
        Me.btnFind.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFind.Location = New System.Drawing.Point(359, 104)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(107, 23)
        Me.btnFind.TabIndex = 1
        Me.btnFind.Text = "検索"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lstResult)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(463, 183)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "検索結果"
        '
        'lstResult
        '
        Me.lstResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstResult.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstResult.Location = New System.Drawing.Point(16, 24)
        Me.lstResult.Name = "lstResult"
        Me.lstResult.Size = New System.Drawing.Size(432, 150)
        Me.lstResult.TabIndex = 0
        Me.lstResult.UseCompatibleStateImageBehavior = False
        Me.lstResult.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "名称"
        Me.ColumnHeader1.Width = 96
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "場所"
        Me.ColumnHeader2.Width = 841
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(255, 104)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(99, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmFindDataItem
        '
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(477, 330)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFindDataItem"
        Me.Text = "データアイテム横断検索"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkObjectBase As System.Windows.Forms.CheckBox
    Friend WithEvents txtFindItemName As System.Windows.Forms.TextBox
    Friend WithEvents chkFindEventBase As System.Windows.Forms.CheckBox
    Friend WithEvents chkCommonBase As System.Windows.Forms.CheckBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lstResult As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
