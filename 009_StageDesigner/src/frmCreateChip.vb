''' <summary>
''' Dialog that collects a name, an edit width and height, and a picture from the ChipPictures list,
''' and on OK builds a new RunEng.MapChips that is exposed through EditChip. Both constructors fill
''' the picture list. The second also pre-fills the text boxes from an existing chip but does not
''' store that chip, so EditChip stays Nothing until OK succeeds. Selecting a picture loads a
''' preview bitmap, which the form disposes when it is replaced and when the form is disposed.
''' </summary>
Public Class frmCreateChip

    '編集するマップチップ
    Private lEditChip As RunEng.MapChips
    ''' <summary>
    ''' The caller reads this after the dialog returns OK; before a successful OK it is Nothing.
    ''' </summary>
    Public ReadOnly Property EditChip() As RunEng.MapChips
        Get
            Return lEditChip
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタ.
    ''' </summary>
    Sub New()
        InitializeComponent()
        Call UpdatePictureResourceList()
    End Sub

    ''' <summary>
    ''' コンストラクタ.
    ''' </summary>
    ''' <remarks>
    ''' 変更ダイアログ
    ''' </remarks>
    Sub New(ByVal setEditChip As RunEng.MapChips)
        InitializeComponent()
        txtName.Text = setEditChip.Name
        ' These values are parsed back with CInt when OK is pressed, so the boxes must hold
        ' numeric text.
        txtEditWidth.Text = setEditChip.EditWidth
        txtEditHeight.Text = setEditChip.EditHeight

        Call UpdatePictureResourceList()
    End Sub

    ''' <summary>
    ''' 画像リソースリストを更新する.
    ''' </summary>
    Public Sub UpdatePictureResourceList()
        ChipPictures.UpdateList()
    End Sub

    ''' <summary>
    ''' 「OK」ボタンイベント処理.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        '適切な入力内容はチェックする
        If txtName.Text = "" Then
            MessageBox.Show("名称を入力してください。", _
                            "入力内容の不備", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            ' Each failed check returns with the dialog still open and DialogResult unset, so the
            ' user can correct the entry and press OK again.
            Exit Sub
        End If
        If txtEditWidth.Text = "" Then
            MessageBox.Show("編集単位幅を入力してください。", _
                            "入力内容の不備", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Exit Sub
        End If
        If txtEditHeight.Text = "" Then
            MessageBox.Show("編集単位高さを入力してください。", _
                            "入力内容の不備", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Exit Sub
        End If
        ' A picture must be chosen because its ID is the first argument to the MapChips
        ' constructor.
        If ChipPictures.SelectedPictureItem Is Nothing Then
            MessageBox.Show("使用する画像を設定してください。", _
                            "入力内容の不備", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            ' CInt throws on text such as "abc", which the Catch below reports. It rounds decimals
            ' half to even, so "12.5" gives 12 and "13.5" gives 14.
            Dim lEditWidth As Integer = CInt(txtEditWidth.Text)
            Dim lEditHeight As Integer = CInt(txtEditHeight.Text)

            ' A new chip is built even when the dialog was opened for an existing chip; the caller
            ' gets it through EditChip.
            Me.lEditChip = New RunEng.MapChips(ChipPictures.SelectedPictureItem.ID, _
                                       -2, _
                                       True, _
                                       lEditWidth, _
                                       lEditHeight)
            lEditChip.Name = txtName.Text

            'OK
            Me.DialogResult = DialogResult.OK
            ' Close is reached only after lEditChip is assigned, so a caller that sees OK can rely
            ' on EditChip.
            Me.Close()
        Catch ex As Exception
            'メッセージボックスを表示する
            MessageBox.Show("設定を完了できません。入力内容に不備がないかどうか確認してください。" & vbCrLf & _
                            "（編集単位は半角数字で入力してください。）", _
                            "登録失敗", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' フォームロードイベント処理.
    ''' </summary>
    Private Sub frmCreateChip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' 選択画像が変更されたとき、プレビュー画像を更新する.
    ''' </summary>
    Private Sub ChipPictures_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChipPictures.SelectedIndexChanged
        ' When the selection is cleared, the last preview stays shown.
        If ChipPictures.SelectedPictureItem Is Nothing Then Exit Sub

        ' The old bitmap is disposed before it is replaced, so repeated selections do not pile up
        ' image resources.
        If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
        picPreview.Image = ImageLoad.LoadBitmap(ChipPictures.SelectedPictureItem.FullFileName)
    End Sub

    ''' <summary>
    ''' フォーム破棄時、最後のプレビュー画像を解放する.
    ''' </summary>
    Private Sub frmCreateChip_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Releases the last preview, which the selection handler only disposes when a newer image
        ' replaces it.
        If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
        picPreview.Image = Nothing
    End Sub

    ''' <summary>
    ''' プレビュー画像クリック処理
    ''' </summary>
    Private Sub picPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPreview.Click

    End Sub
End Class
