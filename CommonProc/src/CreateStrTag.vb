''' <summary>
''' 項目を見分けるための文字列タグを作ります。
''' </summary>
Public Class CreateStrTag
    ''' <summary>
    ''' 重複しない新しいタグを返します。タグは "ID,タグ" の形で一行に保存されるため、
    ''' カンマや改行を含みません。作成日時のあとに GUID を続けた英数字だけの文字列です。
    ''' </summary>
    Public Shared Function CreateStringTag() As String
        Return Now.ToString("yyyyMMddHHmmss") & Guid.NewGuid().ToString("N")
    End Function
End Class
