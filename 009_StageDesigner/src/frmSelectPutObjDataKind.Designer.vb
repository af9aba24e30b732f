<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectPutObjDataKind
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectPutObjDataKind))
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSetMapObj = New System.Windows.Forms.Button
        Me.btnSetObjKind = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(338, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "この配置オブジェクトデータアイテムに割り当てる情報を選択してください。"
        '
        'btnSetMapObj
        '
        Me.btnSetMapObj.Image = CType(resources.GetObject("btnSetMapObj.Image"), System.Drawing.Image)
        Me.btnSetMapObj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetMapObj.Location = New System.Drawing.Point(32, 48)
        Me.btnSetMapObj.Name = "btnSetMapObj"
        Me.btnSetMapObj.Size = New System.Drawing.Size(280, 32)
        Me.btnSetMapObj.TabIndex = 1
        Me.btnSetMapObj.Text = "すでにマップ上にある配置オブジェクトを設定"
        Me.btnSetMapObj.UseVisualStyleBackColor = True
        '
        'btnSetObjKind
        '
        Me.btnSetObjKind.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetObjKind.Location = New System.Drawing.Point(32, 80)
        Me.btnSetObjKind.Name = "btnSetObjKind"
        Me.btnSetObjKind.Size = New System.Drawing.Size(280, 32)
        Me.btnSetObjKind.TabIndex = 2
        Me.btnSetObjKind.Text = "代入するオブジェクトの種類を設定"
        Me.btnSetObjKind.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "どちらか一方のみ設定できます。"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(248, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSelectPutObjDataKind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 154)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSetObjKind)
        Me.Controls.Add(Me.btnSetMapObj)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSelectPutObjDataKind"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データ種別の決定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSetMapObj As System.Windows.Forms.Button
    Friend WithEvents btnSetObjKind As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
