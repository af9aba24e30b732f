' Carries a cursor position on the map. The fields are Protected Friend so code in the same
' assembly fills them while other code reads them through the read-only properties; ToString gives
' "3,  5" for X 3, Y 5.
Option Explicit On


''' <summary>
''' マップカーソルイベント用引数クラス
''' </summary>
''' <remarks></remarks>
Public Class MapCursorEventArgs

    Protected Friend lCursorX As Integer
    Protected Friend lCursorY As Integer

    Public ReadOnly Property CursorX() As Integer
        Get
            Return lCursorX
        End Get
    End Property

    Public ReadOnly Property CursorY() As Integer
        Get
            Return lCursorY
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim str As String = Me.lCursorX & ",  " & lCursorY
        Return str
    End Function

End Class
