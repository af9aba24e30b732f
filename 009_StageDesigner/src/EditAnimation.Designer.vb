<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditAnimation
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditAnimation))
        Me.spcObjectAnimation = New System.Windows.Forms.SplitContainer
        Me.SplitContainer11 = New System.Windows.Forms.SplitContainer
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.picPreview = New System.Windows.Forms.PictureBox
        Me.btnStopAnimation = New System.Windows.Forms.Button
        Me.btnPlayAnimation = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnSetStrTag = New System.Windows.Forms.Button
        Me.lblDebugInfo = New System.Windows.Forms.Label
        Me.mainAnimationList = New StageDesigner.AnimationList
        Me.tmrPreview = New System.Windows.Forms.Timer(Me.components)
        CType(Me.spcObjectAnimation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcObjectAnimation.Panel1.SuspendLayout()
        Me.spcObjectAnimation.Panel2.SuspendLayout()
        Me.spcObjectAnimation.SuspendLayout()
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer11.Panel1.SuspendLayout()
        Me.SplitContainer11.Panel2.SuspendLayout()
        Me.SplitContainer11.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcObjectAnimation
        '
        Me.spcObjectAnimation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcObjectAnimation.Location = New System.Drawing.Point(0, 0)
        Me.spcObjectAnimation.Name = "spcObjectAnimation"
        '
        'spcObjectAnimation.Panel1
        '
        Me.spcObjectAnimation.Panel1.Controls.Add(Me.mainAnimationList)
        '
        'spcObjectAnimation.Panel2
        '
        Me.spcObjectAnimation.Panel2.Controls.Add(Me.SplitContainer11)
        Me.spcObjectAnimation.Size = New System.Drawing.Size(698, 475)
        Me.spcObjectAnimation.SplitterDistance = 384
        Me.spcObjectAnimation.TabIndex = 12
        '
        'SplitContainer11
        '
        Me.SplitContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer11.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer11.Name = "SplitContainer11"
        Me.SplitContainer11.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer11.Panel1
        '
        Me.SplitContainer11.Panel1.Controls.Add(Me.GroupBox4)
        '
        'SplitContainer11.Panel2
        '
        Me.SplitContainer11.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer11.Size = New System.Drawing.Size(310, 475)
        Me.SplitContainer11.SplitterDistance = 348
        Me.SplitContainer11.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.picPreview)
        Me.GroupBox4.Controls.Add(Me.btnStopAnimation)
        Me.GroupBox4.Controls.Add(Me.btnPlayAnimation)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(310, 348)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "アニメーションプレビュー"
        '
        'picPreview
        '
        Me.picPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPreview.BackColor = System.Drawing.Color.Black
        Me.picPreview.Location = New System.Drawing.Point(16, 56)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(280, 272)
        Me.picPreview.TabIndex = 3
        Me.picPreview.TabStop = False
        '
        'btnStopAnimation
        '
        Me.btnStopAnimation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStopAnimation.Image = CType(resources.GetObject("btnStopAnimation.Image"), System.Drawing.Image)
        Me.btnStopAnimation.Location = New System.Drawing.Point(38, 18)
        Me.btnStopAnimation.Name = "btnStopAnimation"
        Me.btnStopAnimation.Size = New System.Drawing.Size(24, 24)
        Me.btnStopAnimation.TabIndex = 2
        Me.btnStopAnimation.UseVisualStyleBackColor = True
        '
        'btnPlayAnimation
        '
        Me.btnPlayAnimation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayAnimation.Image = CType(resources.GetObject("btnPlayAnimation.Image"), System.Drawing.Image)
        Me.btnPlayAnimation.Location = New System.Drawing.Point(6, 18)
        Me.btnPlayAnimation.Name = "btnPlayAnimation"
        Me.btnPlayAnimation.Size = New System.Drawing.Size(24, 24)
        Me.btnPlayAnimation.TabIndex = 1
        Me.btnPlayAnimation.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSetStrTag)
        Me.GroupBox1.Controls.Add(Me.lblDebugInfo)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 123)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "プロパティ"
        '
        'btnSetStrTag
        '
        Me.btnSetStrTag.Location = New System.Drawing.Point(200, 80)
        Me.btnSetStrTag.Name = "btnSetStrTag"
        Me.btnSetStrTag.Size = New System.Drawing.Size(96, 32)
        Me.btnSetStrTag.TabIndex = 1
        Me.btnSetStrTag.Text = "StrTag"
        Me.btnSetStrTag.UseVisualStyleBackColor = True
        '
        'lblDebugInfo
        '
        Me.lblDebugInfo.AutoSize = True
        Me.lblDebugInfo.Location = New System.Drawing.Point(16, 24)
        Me.lblDebugInfo.Name = "lblDebugInfo"
        Me.lblDebugInfo.Size = New System.Drawing.Size(38, 12)
        Me.lblDebugInfo.TabIndex = 0
        Me.lblDebugInfo.Text = "Label1"
        '
        'mainAnimationList
        '
        Me.mainAnimationList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainAnimationList.EditEnable = True
        Me.mainAnimationList.Location = New System.Drawing.Point(0, 0)
        Me.mainAnimationList.MapObject = Nothing
        Me.mainAnimationList.Name = "mainAnimationList"
        Me.mainAnimationList.Size = New System.Drawing.Size(384, 475)
        Me.mainAnimationList.TabIndex = 11
        '
        'tmrPreview
        '
        Me.tmrPreview.Interval = 10
        '
        'EditAnimation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcObjectAnimation)
        Me.Name = "EditAnimation"
        Me.Size = New System.Drawing.Size(698, 475)
        Me.spcObjectAnimation.Panel1.ResumeLayout(False)
        Me.spcObjectAnimation.Panel2.ResumeLayout(False)
        CType(Me.spcObjectAnimation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcObjectAnimation.ResumeLayout(False)
        Me.SplitContainer11.Panel1.ResumeLayout(False)
        Me.SplitContainer11.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer11.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcObjectAnimation As System.Windows.Forms.SplitContainer
    Friend WithEvents mainAnimationList As StageDesigner.AnimationList
    Friend WithEvents SplitContainer11 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnStopAnimation As System.Windows.Forms.Button
    Friend WithEvents btnPlayAnimation As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents lblDebugInfo As System.Windows.Forms.Label
    Friend WithEvents btnSetStrTag As System.Windows.Forms.Button
    Friend WithEvents tmrPreview As System.Windows.Forms.Timer

End Class
