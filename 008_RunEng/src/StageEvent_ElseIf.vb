''' <summary>
''' Takes Invoke and list text from StageEvent_If and changes only its ID, its name and its event
''' type, which it reports as ElseIfEvent. Its list entry is the base class's text with a fixed
''' prefix in front, so the condition still shows.
''' </summary>
Public Class StageEvent_ElseIf
    Inherits StageEvent_If
    '--------------イベント設定--------------
    Public Const Event_ID As Integer = 61
    Public Const Event_Name As String = "条件分岐（そのほかに）"

    Public Overrides ReadOnly Property EventID As Integer
        Get
            Return Event_ID
        End Get
    End Property

    Public Overrides ReadOnly Property EventType As IStageEvent.EventTypeInfo
        Get
            Return IStageEvent.EventTypeInfo.ElseIfEvent
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return Event_Name
        End Get
    End Property

    Public Overrides ReadOnly Property ShowListString(setParam As EventParameter) As String
        Get
            Dim baseStr As String = MyBase.ShowListString(setParam)
            Return "（そのほかに）" & baseStr
        End Get
    End Property
End Class
