''' <summary>
''' Splits one line of text into fields, on commas or on the first character of a given separator.
''' The fields go into an array with slots 0 to Count, and readCount reports how many fields were
''' found. The last field is cut at its first line break.
''' </summary>
Public Class LoadCommaCmd
    Public Shared Function InputLoadStr(ByVal str As String, ByVal Count As Integer, ByRef readCount As Integer) As String()
        Dim lineTemp() As String
        Dim wordTemp() As String
        Dim wordBuffer() As String
        Dim cnt As Integer

        lineTemp = str.Split(","c)
        ReDim wordBuffer(Count)
        For cnt = 0 To lineTemp.Length - 1
            wordBuffer(cnt) = lineTemp(cnt)
            If cnt = lineTemp.Length - 1 Then
                ' For example, a,b,c followed by CR LF with Count 5 gives a, b, c, then three
                ' Nothing slots, and readCount 3; more than Count + 1 fields throws.
                wordTemp = lineTemp(cnt).Split(CChar(vbCr), CChar(vbCr), CChar(vbLf))
                wordBuffer(cnt) = wordTemp(0)
            End If
        Next

        readCount = lineTemp.Length
        Return wordBuffer
    End Function
    Public Shared Function InputSplitCmd(ByVal sepCmd As String, ByVal str As String, ByVal Count As Integer, ByRef readCount As Integer) As String()
        Dim lineTemp() As String
        Dim wordTemp() As String
        Dim wordBuffer() As String
        Dim cnt As Integer

        lineTemp = str.Split(CChar(sepCmd))
        ReDim wordBuffer(Count)
        For cnt = 0 To lineTemp.Length - 1
            wordBuffer(cnt) = lineTemp(cnt)
            If cnt = lineTemp.Length - 1 Then
                wordTemp = lineTemp(cnt).Split(CChar(vbCr), CChar(vbCr), CChar(vbLf))
                wordBuffer(cnt) = wordTemp(0)
            End If
        Next

        readCount = lineTemp.Length
        Return wordBuffer
    End Function
End Class
