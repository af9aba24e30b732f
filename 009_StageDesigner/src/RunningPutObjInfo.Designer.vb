<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunningPutObjInfo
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.RunningMaps = New StageDesigner.RunningMap()
        Me.PutObjs = New StageDesigner.lstPutObjs
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.RunningMaps)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PutObjs)
        Me.SplitContainer1.Size = New System.Drawing.Size(298, 128)
        Me.SplitContainer1.SplitterDistance = 99
        Me.SplitContainer1.TabIndex = 0
        '
        'RunningMaps
        '
        Me.RunningMaps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RunningMaps.Location = New System.Drawing.Point(0, 0)
        Me.RunningMaps.Name = "RunningMaps"
        Me.RunningMaps.RunProject = Nothing
        Me.RunningMaps.Size = New System.Drawing.Size(99, 128)
        Me.RunningMaps.TabIndex = 1
        Me.RunningMaps.UseCompatibleStateImageBehavior = False
        Me.RunningMaps.View = System.Windows.Forms.View.List
        '
        'PutObjs
        '
        Me.PutObjs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PutObjs.Enabled = False
        Me.PutObjs.LinkIMapEdit = True
        Me.PutObjs.Location = New System.Drawing.Point(0, 0)
        Me.PutObjs.MapEditInterfaceTool = Nothing
        Me.PutObjs.Name = "PutObjs"
        Me.PutObjs.ReferenceMap = Nothing
        Me.PutObjs.SelectedPutObject = Nothing
        Me.PutObjs.Size = New System.Drawing.Size(195, 128)
        Me.PutObjs.TabIndex = 0
        Me.PutObjs.UseCompatibleStateImageBehavior = False
        Me.PutObjs.View = System.Windows.Forms.View.Details
        '
        'RunningPutObjInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "RunningPutObjInfo"
        Me.Size = New System.Drawing.Size(298, 128)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PutObjs As lstPutObjs
    Friend WithEvents RunningMaps As RunningMap

End Class
