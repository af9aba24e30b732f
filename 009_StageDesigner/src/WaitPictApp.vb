''' <summary>
''' Designer form; its constructor only runs InitializeComponent.
''' </summary>
Public Class WaitPictApp
    Public Sub New()

        ' この呼び出しはデザイナーに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

End Class
