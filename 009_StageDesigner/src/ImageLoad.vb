Public Class ImageLoad
    'ファイルをロックせず画像読み込み
    ' 画像をロックしないで読み込む
    Public Shared Function LoadBitmap(FileName As String) As Bitmap
        ' The whole file is read into memory first, so the file is not left open while the bitmap
        ' is in use. The memory stream stays open for the bitmap's life, as Image.FromStream
        ' needs; it holds only the byte array.
        Dim fileBuf = System.IO.File.ReadAllBytes(FileName)
        Dim bmp As Bitmap

        Dim ms As New System.IO.MemoryStream(fileBuf)
        bmp = DirectCast(System.Drawing.Image.FromStream(ms), Bitmap)
        Return bmp
    End Function
End Class
