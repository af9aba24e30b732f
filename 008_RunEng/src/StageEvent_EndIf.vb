''' <summary>
''' Marks where a conditional block ends: Invoke does no work and returns EndIfEvent, and EventType
''' reports EndIfMark. It has no settings, so its parameter type adds nothing to the base class and
''' clones by a member-wise copy. The event object itself keeps no fields, only constants, so
''' DeepClone returns the same instance.
''' </summary>
<Serializable>
Public Class StageEvent_EndIf
    Implements IStageEvent

    '--------------イベント設定--------------
    Public Const Event_ID = 2
    Public Const Event_Name = "条件分岐終了点"


    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim SetParam As Param_EndIfEvent = Param
        Return IStageEvent.RunInfo.EndIfEvent
    End Function

    Public ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    <Serializable>
    Public Class Param_EndIfEvent
        Inherits EventParameter

        Public Overrides Function DeepClone() As EventParameter
            ' The class declares no fields of its own, so a member-wise copy copies everything it
            ' adds.
            Return MemberwiseClone()

        End Function

        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            ' The base class records the edit, and there is nothing here to check, so every index
            ' is accepted.
            MyBase.ChangeEditValue(Index)
            Return AcceptInfo.OK
        End Function
    End Class

    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim SetParam As New Param_EndIfEvent
        Return SetParam

    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returning the same instance is enough because the settings live in the parameter object,
        ' not in the event.
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.EndIfMark
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' There are two category numbers, matching CategoryLength. Any index other than 0 or 1
            ' falls through and returns 0, the Integer default.
            Select Case index
                Case 0
                    Return 3
                Case 1
                    Return 12
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name

        End Get
    End Property

    Public ReadOnly Property ListColor As Color Implements IStageEvent.ListColor
        Get
            Return Color.Blue
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
