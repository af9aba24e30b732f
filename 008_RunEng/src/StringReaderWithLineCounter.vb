' A StringReader that counts calls to ReadLine, so a parser can tell which line it has reached.
Imports System.IO

Public Class StringReaderWithLineCounter
    Inherits StringReader
    Private lLineCnt As Integer
    ReadOnly Property LineCount As Integer
        Get
            Return lLineCnt

        End Get

    End Property
    Public Sub New(ByVal str As String)
        MyBase.New(str)
        lLineCnt = 0

    End Sub
    Public Sub SkipLines(ByVal cnt As Integer)
        For i = 0 To cnt - 1
            ReadLine()

        Next

    End Sub
    ''' <summary>
    ''' Built on ReadLine so that the lines stay counted. Each line, the last included, gets a
    ''' vbCrLf, and an exhausted reader gives an empty string.
    ''' </summary>
    Public Overrides Function ReadToEnd() As String
        Dim setLine As String
        Dim ans As String = ""
        While Peek() <> -1
            setLine = ReadLine()
            ans += setLine + vbCrLf

        End While
        Return ans
    End Function 'ReadToEnd 

    Public Overrides Function ReadLine() As String
        lLineCnt += 1
        Return MyBase.ReadLine()

    End Function

End Class
