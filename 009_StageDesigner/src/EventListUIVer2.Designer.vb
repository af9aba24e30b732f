Partial Class EventListUIVer2

#Region "Component Designer generated code"

    'Component は System.ComponentModel.Container の通知を要求します
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows コンポーネント デザイナで必要です
    'Windows コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.SuspendLayout()
        '
        'EventListUIVer2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Name = "EventListUIVer2"
        Me.ResumeLayout(False)
    End Sub

#End Region

End Class
