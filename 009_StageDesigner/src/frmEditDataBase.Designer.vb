<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditDataBase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditDataBase))
        Me.EditDatas = New StageDesigner.EditFlag
        Me.SuspendLayout()
        '
        'EditDatas
        '
        Me.EditDatas.BackColor = System.Drawing.Color.Transparent
        Me.EditDatas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditDatas.EditDataBaseMode = StageDesigner.EditFlag.EditMode.Other
        Me.EditDatas.EditEnable = True
        Me.EditDatas.EditEventList = Nothing
        Me.EditDatas.EditObject = Nothing
        Me.EditDatas.EditProject = Nothing
        Me.EditDatas.EditRootBase = Nothing
        Me.EditDatas.Location = New System.Drawing.Point(0, 0)
        Me.EditDatas.Name = "EditDatas"
        Me.EditDatas.RunningMode = False
        Me.EditDatas.Size = New System.Drawing.Size(546, 501)
        Me.EditDatas.SplitDistance_Comment = 353
        Me.EditDatas.SplitDistance_Main = 259
        Me.EditDatas.TabIndex = 0
        '
        'frmEditDataBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(546, 501)
        Me.Controls.Add(Me.EditDatas)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmEditDataBase"
        Me.Text = "項目編集"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EditDatas As StageDesigner.EditFlag
End Class
