''' <summary>
''' Holds a progress message and an integer value that a running task shares with a wait dialog, and
''' passes each change made through Message or NowValue to the optional callback fields.
''' </summary>
Public Class WaitDiagShowInfo
    Private lNowVal As Integer
    Private lMsg As String

    Public ChangeMessage As ChangeMsg
    Public ChangeValue As ChangeVal
    Public EndDialog As EndDiag


    ''' <summary>
    ''' Resets both fields directly, so no callback fires and an open dialog keeps its old text
    ''' until Message or NowValue is next set.
    ''' </summary>
    Public Sub SetupValues(ByVal setMsg As String)
        lMsg = setMsg
        lNowVal = 0
    End Sub

    Public Sub New()
        lNowVal = 0
        lMsg = ""
    End Sub

    Public Property Message() As String
        Set(ByVal value As String)
            lMsg = value
            If ChangeMessage IsNot Nothing Then ChangeMessage.Invoke(lMsg)

        End Set
        Get
            Return lMsg
        End Get
    End Property

    Public Property NowValue() As Integer
        Set(ByVal value As Integer)
            lNowVal = value
            If ChangeValue IsNot Nothing Then ChangeValue.Invoke(value)

        End Set
        Get
            Return lNowVal
        End Get
    End Property

    Public Delegate Sub EndDiag()
    Public Delegate Sub ChangeVal(ByVal setVal As Integer)
    Public Delegate Sub ChangeMsg(ByVal setMsg As String)


End Class
