Imports RunEng
Imports DxLib

Partial Public Class SelectEditObject

    ''' <summary>
    ''' 選択オブジェクトの周囲に、大きさ変更用のつまみ（3×3の領域）と枠線を作り直す
    ''' </summary>
    ''' <param name="setZoom">マップの表示倍率。つまみは画面上で一定の大きさになる</param>
    Public Sub MakeSelectRect(ByVal setZoom As Double)
        ' Without a display device or an object there is nothing to measure or draw, and
        ' flgInitialized keeps its previous value.
        If lShowDevice Is Nothing OrElse lEditPutObject Is Nothing Then Exit Sub
        ' A zero or negative zoom would give an infinite or negative handle size below, so it
        ' falls back to 1.
        If setZoom <= 0 Then setZoom = 1
        NowZoom = CDec(setZoom)

        'マップ座標でのつまみの大きさ
        Dim s As Integer = Math.Max(1, CInt(Math.Ceiling(SIZE_CHANGEOBJ / setZoom)))
        ' Handle size s is in map units, so it shrinks as zoom grows and the handles keep their
        ' on-screen size.
        Dim x As Integer = lEditPutObject.X, y As Integer = lEditPutObject.Y
        Dim w As Integer = lEditPutObject.Width, h As Integer = lEditPutObject.Height
        ' Index 0 is the band just outside the left or top edge, 1 is the object's own span, and 2
        ' is the band just outside the right or bottom edge. For example, x=100, w=40, s=4 gives
        ' columns starting at 96, 100 and 140 with widths 4, 40 and 4.
        Dim colLeft() As Integer = {x - s, x, x + w}
        Dim colWidth() As Integer = {s, w, s}
        Dim rowTop() As Integer = {y - s, y, y + h}
        Dim rowHeight() As Integer = {s, h, s}

        ' SelectRect and SelectPoints are indexed [column, row], so i picks the column and j the
        ' row, and (1,1) is the object body.
        Dim i As Integer, j As Integer
        For i = 0 To 2
            For j = 0 To 2
                '当たり判定用の領域（辺のつまみは辺全体）
                SelectRect(i, j) = New Rectangle(colLeft(i), rowTop(j), colWidth(i), rowHeight(j))
                '描画するつまみは各領域の中央に置く
                Dim cx As Integer = colLeft(i) + colWidth(i) \ 2 - s \ 2
                ' For the middle column above, cx = 100 + 20 - 2 = 118, which centres the handle
                ' on the edge; for a corner cell, cx is the cell's own left side.
                Dim cy As Integer = rowTop(j) + rowHeight(j) \ 2 - s \ 2
                lShowDevice.DxObj.AddVertex(SelectPoints(i, j), cx, cy, s, s)
                lShowDevice.DxObj.SetColor(255, 255, 0, 0, SelectPoints(i, j))
            Next
        Next

        '枠線（上・右・下・左）
        lShowDevice.DxObj.AddLine(SelectRectLine(0), x, y, x + w, y, 1, COLOR_SELECTOBJECT)
        ' The frame follows the object's own edges, not the outer edges of the handle bands.
        lShowDevice.DxObj.AddLine(SelectRectLine(1), x + w, y, x + w, y + h, 1, COLOR_SELECTOBJECT)
        lShowDevice.DxObj.AddLine(SelectRectLine(2), x, y + h, x + w, y + h, 1, COLOR_SELECTOBJECT)
        lShowDevice.DxObj.AddLine(SelectRectLine(3), x, y, x, y + h, 1, COLOR_SELECTOBJECT)

        ' The flag is set only after all nine handles and four lines have been rebuilt.
        flgInitialized = True
    End Sub

End Class
