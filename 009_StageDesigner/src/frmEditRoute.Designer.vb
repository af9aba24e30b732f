<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRoute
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
        Me.grpRouteKind = New System.Windows.Forms.GroupBox()
        Me.lstRouteKind = New System.Windows.Forms.ListBox()
        Me.grpPosition = New System.Windows.Forms.GroupBox()
        Me.rdoRelativityPosition = New System.Windows.Forms.RadioButton()
        Me.rdoAbsolutePosition = New System.Windows.Forms.RadioButton()
        Me.lstRoutes = New StageDesigner.RouteListUI()
        Me.btnSetValue = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.chkReverseRoute = New System.Windows.Forms.CheckBox()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.chkLoopPlay = New System.Windows.Forms.CheckBox()
        Me.chkShadowRoute = New System.Windows.Forms.CheckBox()
        Me.chkGrid = New System.Windows.Forms.CheckBox()
        Me.numGridWidth = New System.Windows.Forms.NumericUpDown()
        Me.numGridHeight = New System.Windows.Forms.NumericUpDown()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.grpRouteKind.SuspendLayout()
        Me.grpPosition.SuspendLayout()
        CType(Me.numGridWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGridHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpRouteKind
        '
        Me.grpRouteKind.Controls.Add(Me.lstRouteKind)
        Me.grpRouteKind.Location = New System.Drawing.Point(8, 8)
        Me.grpRouteKind.Name = "grpRouteKind"
        Me.grpRouteKind.Size = New System.Drawing.Size(284, 100)
        Me.grpRouteKind.TabIndex = 0
        Me.grpRouteKind.TabStop = False
        Me.grpRouteKind.Text = "クリックで追加するルート"
        '
        'lstRouteKind
        '
        Me.lstRouteKind.DisplayMember = "RouteName"
        Me.lstRouteKind.FormattingEnabled = True
        Me.lstRouteKind.ItemHeight = 12
        Me.lstRouteKind.Location = New System.Drawing.Point(8, 16)
        Me.lstRouteKind.Name = "lstRouteKind"
        Me.lstRouteKind.Size = New System.Drawing.Size(268, 76)
        Me.lstRouteKind.TabIndex = 0
        '
        'grpPosition
        '
        Me.grpPosition.Controls.Add(Me.rdoRelativityPosition)
        Me.grpPosition.Controls.Add(Me.rdoAbsolutePosition)
        Me.grpPosition.Location = New System.Drawing.Point(8, 112)
        Me.grpPosition.Name = "grpPosition"
        Me.grpPosition.Size = New System.Drawing.Size(284, 44)
        Me.grpPosition.TabIndex = 1
        Me.grpPosition.TabStop = False
        Me.grpPosition.Text = "座標の指定"
        '
        'rdoRelativityPosition
        '
        Me.rdoRelativityPosition.AutoSize = True
        Me.rdoRelativityPosition.Checked = True
        Me.rdoRelativityPosition.Location = New System.Drawing.Point(12, 18)
        Me.rdoRelativityPosition.Name = "rdoRelativityPosition"
        Me.rdoRelativityPosition.Size = New System.Drawing.Size(71, 16)
        Me.rdoRelativityPosition.TabIndex = 0
        Me.rdoRelativityPosition.TabStop = True
        Me.rdoRelativityPosition.Text = "相対座標"
        Me.rdoRelativityPosition.UseVisualStyleBackColor = True
        '
        'rdoAbsolutePosition
        '
        Me.rdoAbsolutePosition.AutoSize = True
        Me.rdoAbsolutePosition.Location = New System.Drawing.Point(120, 18)
        Me.rdoAbsolutePosition.Name = "rdoAbsolutePosition"
        Me.rdoAbsolutePosition.Size = New System.Drawing.Size(71, 16)
        Me.rdoAbsolutePosition.TabIndex = 1
        Me.rdoAbsolutePosition.Text = "絶対座標"
        Me.rdoAbsolutePosition.UseVisualStyleBackColor = True
        '
        'lstRoutes
        '
        Me.lstRoutes.HideSelection = False
        Me.lstRoutes.Location = New System.Drawing.Point(8, 164)
        Me.lstRoutes.MultiSelect = False
        Me.lstRoutes.Name = "lstRoutes"
        Me.lstRoutes.Size = New System.Drawing.Size(284, 140)
        Me.lstRoutes.TabIndex = 2
        Me.lstRoutes.UseCompatibleStateImageBehavior = False
        '
        'btnSetValue
        '
        Me.btnSetValue.Location = New System.Drawing.Point(8, 308)
        Me.btnSetValue.Name = "btnSetValue"
        Me.btnSetValue.Size = New System.Drawing.Size(88, 24)
        Me.btnSetValue.TabIndex = 3
        Me.btnSetValue.Text = "設定(&E)"
        Me.btnSetValue.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(100, 308)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(88, 24)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "削除(&D)"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'chkReverseRoute
        '
        Me.chkReverseRoute.AutoSize = True
        Me.chkReverseRoute.Location = New System.Drawing.Point(196, 312)
        Me.chkReverseRoute.Name = "chkReverseRoute"
        Me.chkReverseRoute.Size = New System.Drawing.Size(84, 16)
        Me.chkReverseRoute.TabIndex = 5
        Me.chkReverseRoute.Text = "逆移動あり"
        Me.chkReverseRoute.UseVisualStyleBackColor = True
        '
        'btnPlay
        '
        Me.btnPlay.Location = New System.Drawing.Point(8, 340)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(88, 24)
        Me.btnPlay.TabIndex = 6
        Me.btnPlay.Text = "再生(&P)"
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(100, 340)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(88, 24)
        Me.btnStop.TabIndex = 7
        Me.btnStop.Text = "停止(&S)"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'chkLoopPlay
        '
        Me.chkLoopPlay.AutoSize = True
        Me.chkLoopPlay.Location = New System.Drawing.Point(196, 344)
        Me.chkLoopPlay.Name = "chkLoopPlay"
        Me.chkLoopPlay.Size = New System.Drawing.Size(84, 16)
        Me.chkLoopPlay.TabIndex = 8
        Me.chkLoopPlay.Text = "ループ再生"
        Me.chkLoopPlay.UseVisualStyleBackColor = True
        '
        'chkShadowRoute
        '
        Me.chkShadowRoute.AutoSize = True
        Me.chkShadowRoute.Location = New System.Drawing.Point(8, 372)
        Me.chkShadowRoute.Name = "chkShadowRoute"
        Me.chkShadowRoute.Size = New System.Drawing.Size(180, 16)
        Me.chkShadowRoute.TabIndex = 9
        Me.chkShadowRoute.Text = "再生中はルートを表示しない"
        Me.chkShadowRoute.UseVisualStyleBackColor = True
        '
        'chkGrid
        '
        Me.chkGrid.AutoSize = True
        Me.chkGrid.Location = New System.Drawing.Point(8, 398)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(84, 16)
        Me.chkGrid.TabIndex = 10
        Me.chkGrid.Text = "グリッド"
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'numGridWidth
        '
        Me.numGridWidth.Location = New System.Drawing.Point(100, 396)
        Me.numGridWidth.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.numGridWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numGridWidth.Name = "numGridWidth"
        Me.numGridWidth.Size = New System.Drawing.Size(88, 19)
        Me.numGridWidth.TabIndex = 11
        Me.numGridWidth.Value = New Decimal(New Integer() {32, 0, 0, 0})
        '
        'numGridHeight
        '
        Me.numGridHeight.Location = New System.Drawing.Point(196, 396)
        Me.numGridHeight.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.numGridHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numGridHeight.Name = "numGridHeight"
        Me.numGridHeight.Size = New System.Drawing.Size(88, 19)
        Me.numGridHeight.TabIndex = 12
        Me.numGridHeight.Value = New Decimal(New Integer() {32, 0, 0, 0})
        '
        'btnFinish
        '
        Me.btnFinish.BackColor = System.Drawing.Color.Gold
        Me.btnFinish.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFinish.Location = New System.Drawing.Point(204, 428)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(88, 24)
        Me.btnFinish.TabIndex = 13
        Me.btnFinish.Text = "完了(&A)"
        Me.btnFinish.UseVisualStyleBackColor = False
        '
        'frmEditRoute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 460)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.numGridHeight)
        Me.Controls.Add(Me.numGridWidth)
        Me.Controls.Add(Me.chkGrid)
        Me.Controls.Add(Me.chkShadowRoute)
        Me.Controls.Add(Me.chkLoopPlay)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.chkReverseRoute)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSetValue)
        Me.Controls.Add(Me.lstRoutes)
        Me.Controls.Add(Me.grpPosition)
        Me.Controls.Add(Me.grpRouteKind)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmEditRoute"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ルートの編集"
        Me.TopMost = True
        Me.grpRouteKind.ResumeLayout(False)
        Me.grpPosition.ResumeLayout(False)
        Me.grpPosition.PerformLayout()
        CType(Me.numGridWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGridHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpRouteKind As System.Windows.Forms.GroupBox
    Friend WithEvents lstRouteKind As System.Windows.Forms.ListBox
    Friend WithEvents grpPosition As System.Windows.Forms.GroupBox
    Friend WithEvents rdoRelativityPosition As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAbsolutePosition As System.Windows.Forms.RadioButton
    Friend WithEvents lstRoutes As StageDesigner.RouteListUI
    Friend WithEvents btnSetValue As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents chkReverseRoute As System.Windows.Forms.CheckBox
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents chkLoopPlay As System.Windows.Forms.CheckBox
    Friend WithEvents chkShadowRoute As System.Windows.Forms.CheckBox
    Friend WithEvents chkGrid As System.Windows.Forms.CheckBox
    Friend WithEvents numGridWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents numGridHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnFinish As System.Windows.Forms.Button
End Class
