''' <summary>
''' Reports whether a file name contains none of the characters that
''' System.IO.Path.GetInvalidFileNameChars lists: IndexOfAny returns -1 when no listed character
''' occurs, which yields True.
''' </summary>
Public Class PathCheck
    ''' <summary>
    ''' 無効な文字が含まれているかを判定する
    ''' </summary>
    ''' <param name="filename">チェックするファイル名</param>
    ''' <returns>無効な文字が含まれていない場合True</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckInvalidFileNameStr(ByVal filename As String) As Boolean
        '無効な文字一覧を取得する
        Dim arr As Char() = System.IO.Path.GetInvalidFileNameChars()
        'チェック
        If filename.IndexOfAny(arr) < 0 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
