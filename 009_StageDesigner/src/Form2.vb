''' <summary>
''' Dialog that previews one map object in AnimationPicture1: the constructor gives the control its
''' project and object, enables auto-rendering and starts Timer1, whose ticks call Render(True)
''' until Button1 closes the form.
''' </summary>
Public Class Form2
    Public Sub New(ByVal setObj As RunEng.MapObjects, ByVal refProj As RunEng.Projects)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.AnimationPicture1.refProject = refProj
        Me.AnimationPicture1.ShowObject = setObj

        ' -----------------------------------------------------------
        ' 2012.02.25 自動描画
        ' -----------------------------------------------------------
        AnimationPicture1.AutoRenderEnable = True
        ' The preview keeps refreshing while the dialog stays open, because each timer tick
        ' re-renders the control.
        Timer1.Enabled = True

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A caller using ShowDialog receives Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        AnimationPicture1.Render(True)
    End Sub

End Class
