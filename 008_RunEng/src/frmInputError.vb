''' <summary>
''' Dialog that lists the titles of the errors in a LoadErrorCollect and shows the chosen one's
''' information. The list is filled once in the constructor, so list positions match ErrorPool
''' indexes and errors added later don't appear.
''' </summary>
Public Class frmInputError
    Dim lReferenceErrors As LoadErrorCollect

    Public Sub New(ByVal setErrorList As LoadErrorCollect)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lReferenceErrors = setErrorList
        SetupForm()
    End Sub
    Private Sub SetupForm()
        Dim cnt As Integer

        For cnt = 0 To lReferenceErrors.ErrorPool.Count - 1
            lstError.Items.Add(lReferenceErrors.ErrorPool.Item(cnt).Title)
        Next
    End Sub

    Private Sub lstError_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstError.SelectedIndexChanged
        ' The index is -1 when nothing is selected.
        If lstError.SelectedIndex < 0 Then Exit Sub
        Try
            lblInformation.Text = lReferenceErrors.ErrorPool.Item(lstError.SelectedIndex).Information
        Catch
            lblInformation.Text = "*** 情報取得中にエラーが発生しました。***"
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
