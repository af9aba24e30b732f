' Two event-data holders for the run engine. The break message carries an EventList together with
' a position in it. The debug message carries text and, optionally, the EventList it refers to.
' All their properties are read-only, so their values are fixed at construction. Neither class
' inherits EventArgs.
Option Strict On
Option Explicit On
Option Compare Binary
Public Class ProjectSendBreakMsgEventArgs

    Private lRunList As EventList
    Private lPos As Integer

    Public ReadOnly Property Position As Integer
        Get
            Return lPos
        End Get
    End Property

    Public ReadOnly Property RunList As EventList
        Get
            Return lRunList
        End Get
    End Property

    Public Sub New(ByVal setList As EventList, ByVal setPos As Integer)
        lRunList = setList
        lPos = setPos
    End Sub

End Class
Public Class ProjectSendDebugMsgEventArgs

    Private lMsg As String


    Private setEventList As EventList = Nothing

    Public ReadOnly Property Message As String
        Get
            Return lMsg
        End Get
    End Property

    Public ReadOnly Property EventItem As EventList
        Get
            Return setEventList
        End Get
    End Property

    ''' <summary>
    ''' With only text, EventItem stays Nothing, so handlers must check it before use.
    ''' </summary>
    Public Sub New(ByVal SendMsg As String)
        lMsg = SendMsg
    End Sub

    Public Sub New(ByVal SendMsg As String, ByVal sendEventList As EventList)
        lMsg = SendMsg
        setEventList = sendEventList
    End Sub

End Class
