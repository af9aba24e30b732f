''' <summary>
''' Shared relay that forwards wait messages and progress values to optional delegates. Nothing is
''' sent unless SendEnable is True and the matching delegate is assigned.
''' </summary>
Public Class WaitInfo

    Public Shared SetSendWaitMsg As SetWaitMessage
    Public Shared SetSendVal As SetValue

    Public Delegate Sub SetWaitMessage(Msg As String)

    Public Delegate Sub SetValue(val As Integer)

    Private Shared flgSend As Boolean = False
    Public Shared Property SendEnable() As Boolean
        Get
            Return flgSend
        End Get
        Set(value As Boolean)
            flgSend = value
        End Set
    End Property

    Public Shared Sub SetWaitMsg(Msg As String)
        ' And evaluates both checks; neither has side effects, so the order does not matter.
        If SetSendWaitMsg IsNot Nothing And flgSend Then
            SetSendWaitMsg.Invoke(Msg)
        End If
    End Sub

    Public Shared Sub SetVal(Val As Integer)
        If SetSendVal IsNot Nothing And flgSend Then
            SetSendVal.Invoke(Val)
        End If
    End Sub
End Class
