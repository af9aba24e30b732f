''' <summary>
''' 取り込み時、見つからないオブジェクトの代わりに使用するオブジェクトを選択するダイアログ。
''' </summary>
Public Class frmRefObjItem
    ''' <param name="refName">見つからなかったオブジェクトの名称</param>
    Public Sub New(ByVal refName As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblInfo.Text = "オブジェクト「" & refName & "」が見つかりません。" & vbCrLf & _
                       "代わりに使用するオブジェクトを選択してください。"
        ' The candidates are the project's object entries themselves, so the chosen item can be
        ' used as a replacement without any lookup.
        For Each item As RunEng.MapObjects In MapEditInterface.EditProjects.ObjectFileList
            lstItems.Items.Add(item)
        Next
    End Sub

    ''' <summary>選択されたオブジェクト。OK は選択があるときだけ押せます。</summary>
    Public ReadOnly Property SetObject() As RunEng.MapObjects
        Get
            ' Gives Nothing when no row is selected; it is only meaningful after the dialog
            ' returned OK.
            Return lstItems.SelectedItem
        End Get
    End Property

    Private Sub lstItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstItems.SelectedIndexChanged
        ' When the selection is cleared, SelectedIndex is -1 and OK is disabled again.
        btnOK.Enabled = lstItems.SelectedIndex >= 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, lstItems.DoubleClick
        ' Double-clicking empty space also routes here, and the guard then keeps the dialog open
        ' instead of closing it with OK.
        If lstItems.SelectedIndex < 0 Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
