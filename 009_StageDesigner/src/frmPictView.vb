' A color-picker dialog that lists picture resources held by RunEng.PictureResourceList, previews
' the one selected, and stores the pixel color under a mouse click in the picture box. The caller
' reads SelectedColor after the dialog closes, using DialogResult to tell OK from Cancel.
Imports System.IO

Public Class frmPictView
    Private bufColor As Color

    Public ReadOnly Property SelectedColor() As Color
        Get
            Return bufColor
        End Get
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        UpdatePictureResourceList()

    End Sub

    Public Sub UpdatePictureResourceList()
        Dim i As Integer

        lstPictureResource.Items.Clear()
        ' Items are added in the same order as ResourceItems, so the list's SelectedIndex also
        ' serves as the ResourceItems index in both handlers below.
        For i = 0 To RunEng.PictureResourceList.ResourceItems.Count - 1
            lstPictureResource.Items.Add(RunEng.PictureResourceList.ResourceItems.Item(i).FileName)
        Next
    End Sub

    Private Sub lstPictureResource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPictureResource.SelectedIndexChanged
        Dim bufStream As FileStream

        If lstPictureResource.SelectedIndex >= 0 Then
            Try
                ' Items flagged with ErrorFlag are skipped and the previous preview stays; any
                ' load exception is swallowed by the empty Catch.
                If RunEng.PictureResourceList.ResourceItems.Item(lstPictureResource.SelectedIndex).ErrorFlag = False Then
                    Dim bufImage As Bitmap

                    bufStream = New FileStream(RunEng.PictureResourceList.ResourceItems.Item(lstPictureResource.SelectedIndex).FullFileName, FileMode.Open, FileAccess.Read)
                    bufImage = New Bitmap(bufStream)
                    ' The old preview bitmap is disposed before it is replaced so its resources
                    ' are released.
                    If Me.picPictureView.Image IsNot Nothing Then
                        Me.picPictureView.Image.Dispose()
                    End If
                    Me.picPictureView.Image = bufImage

                    bufStream.Close()
                    bufStream.Dispose()
                End If
            Catch
            End Try
        End If

    End Sub

    Private Sub picPictureView_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPictureView.MouseDown
        Dim bufStream As FileStream
        Dim bufImg As Bitmap

        If lstPictureResource.SelectedIndex < 0 Then Exit Sub

        ' 色の取得
        bufStream = New FileStream(RunEng.PictureResourceList.ResourceItems.Item(lstPictureResource.SelectedIndex).FullFileName, FileMode.Open, FileAccess.Read)
        bufImg = New Bitmap(bufStream)
        bufColor = bufImg.GetPixel(e.X, e.Y)

        ' 色情報の表示
        Me.lblColorInfo.Text = "R:" & bufColor.R & vbCrLf & _
                               "G:" & bufColor.G & vbCrLf & _
                               "B:" & bufColor.B & vbCrLf
        Me.picColorView.BackColor = bufColor

        bufStream.Close()
        bufImg.Dispose()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK tells the caller that SelectedColor holds the picked value; it stays the default
        ' Color if no pixel was clicked.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
