''' <summary>
''' Pairs an IStageEvent with an ID and a ShowEventTool flag that defaults to True. The ID
''' implements IManageListItem, so ItemManageList collections such as EventDataBase can look the
''' entry up by ID. Each field can be replaced through its property after construction.
''' </summary>
Public Class EventDBItem
    Implements IManageListItem
    Private lRunEventObject As IStageEvent
    Private lMyId As Integer
    Private lShowTool As Boolean = True

    Public Sub New(ByVal setID As Integer, ByVal setStageEvent As IStageEvent)
        lMyId = setID
        lRunEventObject = setStageEvent

    End Sub

    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return lMyId
        End Get
        Set(ByVal value As Integer)
            lMyId = value
        End Set
    End Property

    Public Property ShowEventTool As Boolean
        Get
            Return lShowTool
        End Get
        Set(ByVal value As Boolean)
            lShowTool = value
        End Set
    End Property

    Public Property RunEventObject As IStageEvent
        Get
            Return lRunEventObject
        End Get
        Set(ByVal value As IStageEvent)
            lRunEventObject = value
        End Set
    End Property

End Class
