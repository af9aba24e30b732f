<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditObjectList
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
        Me.treObjects = New System.Windows.Forms.TreeView()
        Me.tolEditTools = New System.Windows.Forms.ToolStrip()
        Me.btnNewObject = New System.Windows.Forms.ToolStripButton()
        Me.btnCopyObject = New System.Windows.Forms.ToolStripButton()
        Me.btnRenameObject = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteObject = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExportObjects = New System.Windows.Forms.ToolStripButton()
        Me.btnImportObjects = New System.Windows.Forms.ToolStripButton()
        Me.tolEditTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'treObjects
        '
        Me.treObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treObjects.HideSelection = False
        Me.treObjects.Name = "treObjects"
        Me.treObjects.TabIndex = 1
        '
        'tolEditTools
        '
        Me.tolEditTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewObject, Me.btnCopyObject, Me.btnRenameObject, Me.btnDeleteObject, Me.ToolStripSeparator1, Me.btnExportObjects, Me.btnImportObjects})
        Me.tolEditTools.Name = "tolEditTools"
        Me.tolEditTools.TabIndex = 0
        '
        'btnNewObject
        '
        Me.btnNewObject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewObject.Image = My.Resources.Resources.NewChara.ToBitmap()
        Me.btnNewObject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewObject.Name = "btnNewObject"
        Me.btnNewObject.Text = "オブジェクトを新しく作成します。"
        '
        'btnCopyObject
        '
        Me.btnCopyObject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyObject.Image = My.Resources.Resources.cpy
        Me.btnCopyObject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyObject.Name = "btnCopyObject"
        Me.btnCopyObject.Text = "選択されているオブジェクトを複製します。"
        '
        'btnRenameObject
        '
        Me.btnRenameObject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRenameObject.Image = My.Resources.Resources.pencil
        Me.btnRenameObject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRenameObject.Name = "btnRenameObject"
        Me.btnRenameObject.Text = "選択されているオブジェクトの名称を変更します。"
        '
        'btnDeleteObject
        '
        Me.btnDeleteObject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteObject.Image = My.Resources.Resources.Gomi
        Me.btnDeleteObject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteObject.Name = "btnDeleteObject"
        Me.btnDeleteObject.Text = "選択されているオブジェクトを削除します。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnExportObjects
        '
        Me.btnExportObjects.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExportObjects.Image = My.Resources.Resources.Eject.ToBitmap()
        Me.btnExportObjects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportObjects.Name = "btnExportObjects"
        Me.btnExportObjects.Text = "オブジェクトをファイルに書き出します。"
        '
        'btnImportObjects
        '
        Me.btnImportObjects.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImportObjects.Image = My.Resources.Resources.folder_with_box
        Me.btnImportObjects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImportObjects.Name = "btnImportObjects"
        Me.btnImportObjects.Text = "書き出したオブジェクトをファイルから取り込みます。"
        '
        'EditObjectList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.treObjects)
        Me.Controls.Add(Me.tolEditTools)
        Me.Name = "EditObjectList"
        Me.Size = New System.Drawing.Size(200, 300)
        Me.tolEditTools.ResumeLayout(False)
        Me.tolEditTools.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents treObjects As System.Windows.Forms.TreeView
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewObject As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyObject As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRenameObject As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteObject As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExportObjects As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnImportObjects As System.Windows.Forms.ToolStripButton

End Class
