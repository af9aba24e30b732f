''' <summary>
''' 画像の取り込み時に、取り込み前の画像IDと新しい画像IDを対応付ける情報
''' </summary>
Public Class MadePictInformation
    ''' <summary>
    ''' Both fields stay 0 until the import assigns them.
    ''' </summary>
    Public oldId As Integer
    Public newId As Integer
End Class
