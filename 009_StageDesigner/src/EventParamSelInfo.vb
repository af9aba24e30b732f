''' <summary>
''' Wraps one string, set once by the constructor and readable only through ValueInfo.
''' </summary>
Public Class EventParamSelInfo
    Private lValInfo As String

    Public ReadOnly Property ValueInfo As String
        Get
            Return lValInfo
        End Get
    End Property

    Public Sub New(setInfo As String)
        lValInfo = setInfo
    End Sub
End Class
