' Turns a chosen chip picture into a scrolling, looping background layer on the map being edited.
' Selecting a picture loads a preview and limits the tile size inputs to the image size. The
' create button builds a MapChips from the picture, adds a layer ranked below the others and fills
' its canvas with that chip. All of these edits happen inside one edit-history group, through the
' edit control passed to the constructor.
Imports RunEng

Public Class frmCreateBackPict
    Private lEditControl As MapEditInterface

    Public Sub New(ByVal setControl As MapEditInterface)
        MyBase.New()
        '
        'フォーム デザイナでこの呼び出しが必要です。
        '
        InitializeComponent()
        lEditControl = setControl
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub ChipPictures_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChipPictures.SelectedIndexChanged
        If ChipPictures.SelectedPictureItem Is Nothing Then Exit Sub

        ' The old preview bitmap is disposed before it is replaced, so a new selection does not
        ' keep holding the previous image's resources.
        If picPreview.Image IsNot Nothing Then
            picPreview.Image.Dispose()
        End If
        picPreview.Image = ImageLoad.LoadBitmap(ChipPictures.SelectedPictureItem.FullFileName)

        'numericupdown のサイズを設定
        numPictSizeX.Maximum = picPreview.Image.Width
        numPictSizeY.Maximum = picPreview.Image.Height
        numPictSizeX.Minimum = 5
        numPictSizeY.Minimum = 5

        numPictSizeX.Value = picPreview.Image.Width
        numPictSizeY.Value = picPreview.Image.Height
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Dim i As Integer
        Dim vSizeInput As Boolean = False
        Dim vLyrCnt As Integer
        Dim vPictHeight As Integer
        Dim vPictWidth As Integer
        Dim vLastLayer As MapLayer

        If numPictSizeX.Value <= 0 Then
            vSizeInput = True
        End If
        If numPictSizeY.Value <= 0 Then
            vSizeInput = True
        End If

        '入力チェック
        If vSizeInput Then
            MessageBox.Show("入力内容に不備があります。確認してください。", _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim modSizeX As Integer
        Dim modSizeY As Integer
        modSizeX = numPictSizeX.Value
        modSizeY = numPictSizeY.Value

        Dim newBackPict As New MapChips(ChipPictures.SelectedPictureItem.ID, -2, True, modSizeX, modSizeY)
        newBackPict.Name = "(背景エディタ自動生成)" & lEditControl.EditMap.FileName & "の背景用マップチップ"

        Dim vElayer As MapLayer = lEditControl.EditLayer
        Dim vIsAdded As Boolean = False
        'キャンバスのサイズを設定 (2行分余分に取る)
        vPictWidth = CInt(Projects.DisplaySizeWidth / modSizeX + 2)
        vPictHeight = CInt(Projects.DisplaySizeHeight / modSizeY + 2)

        '操作セッションスタート
        Try
            ' This ends one below the lowest existing rank when that rank is zero or less, and
            ' stays 0 otherwise. For example, ranks 2 and -1 give -2, while ranks 3 and 5 give 0.
            Dim whichLayer As Integer = 0
            For Each vLayer As RunEng.MapLayer In lEditControl.EditMap.Layer
                If vLayer.Rank <= whichLayer Then
                    '../1 の状態だとスクロールさせたときに一番下に表示されてしまう為
                    '負にする必要がある
                    whichLayer = vLayer.Rank - 1
                End If
            Next

            'キャンバスサイズが空なら自動設定
            Dim isEmprySize As Boolean = False

            ' CDbl throws on non-numeric scroll text, and the Catch below turns that into the
            ' error message.
            Dim ScrVal As Double = CDbl(numScrVal.Text)
            Dim lyrName = "（背景エディタ自動生成）背景レイヤー"
            lEditControl.MapEditHistory.GroupStart("背景エディタ自動生成：レイヤー追加")
            lEditControl.AddLayer(lyrName, False)
            ' The new layer is read as the last item of the collection, and the Catch removes it
            ' from that same position.
            vLastLayer = lEditControl.EditMap.Layer.Item(lEditControl.EditMap.Layer.Count - 1)
            vIsAdded = True
            '追加直後のレイヤーを操作

            vLastLayer.EditWidth = modSizeX
            vLastLayer.EditHeight = modSizeY
            vLastLayer.Rank = whichLayer
            vLastLayer.ScrollEnable = True
            vLastLayer.ScrollScale = ScrVal
            vLastLayer.InfiniteLoopEnable = True
            vLastLayer.EditCanvasWidth = vPictWidth
            vLastLayer.EditCanvasHeight = vPictHeight

        Catch
            MessageBox.Show("入力内容に不備があります。確認してください。", _
    "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If vIsAdded Then
                '追加していれば削除
                lEditControl.EditMap.Layer.RemoveAt(lEditControl.EditMap.Layer.Count - 1)
            End If
            Exit Sub
        End Try
        ' The chips are registered only after the layer setup succeeds, so a failed attempt adds
        ' no picture entry.
        Projects.ChipPictures.Add(newBackPict, -1)

        'レイヤーの追加のロジックの中でエディットレイヤーを変えているので、ここで元に戻す
        '勝手にレイヤーが選択されてしまうとペースト設定等で面倒な事になる
        Dim isLastLayer As Boolean = False
        ' PutMapChips places chips onto the edit layer, so the new layer is selected for the fill
        ' and the earlier one is restored afterwards.
        lEditControl.EditLayer = vLastLayer
        For vLyrCnt = 0 To vPictHeight - 1
            For i = 0 To vPictWidth - 1
                ' The flag becomes true on the final row and stays true, so only that row's
                ' placements are called with it set.
                If vLyrCnt = vPictHeight - 1 Then isLastLayer = True

                lEditControl.PutMapChips(i, vLyrCnt, 0, 0, newBackPict _
                    , True, isLastLayer)
            Next
        Next

        lEditControl.EditLayer = vElayer
        '操作セッション終了
        lEditControl.MapEditHistory.GroupEnd()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmCreateBackPict_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
        picPreview.Image = Nothing
    End Sub

    Private Sub frmCreateBackPict_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChipPictures.UpdateList()
    End Sub
End Class
