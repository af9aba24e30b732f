''' <summary>
''' While命令文
''' </summary>
<Serializable()> _
Public Class StageEvent_While
    Inherits StageEvent_If

    ''' <summary>
    ''' EventID below returns this class's constant, not the base If class's, so a While event is
    ''' stored and identified separately from If; its partner end marker uses 6.
    ''' </summary>
    Public Const Event_ID As Integer = 5
    Public Const Event_Name As String = "繰り返し実行"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return Event_Name
        End Get
    End Property


    ''' <summary>
    ''' The condition test is reused unchanged from the base class's InvokeIf; the While behaviour
    ''' is signalled to the caller through the WhileEvent EventType rather than in this method.
    ''' </summary>
    Public Overrides Function Invoke(ByVal Param As RunEng.EventParameter) As IStageEvent.RunInfo
        Return InvokeIf(Param)
    End Function

    Public Overrides ReadOnly Property ShowListString(ByVal setParam As RunEng.EventParameter) As String
        Get
            ' The condition text comes from the base class's MakeIfStr, so the list shows the same
            ' comparison wording as an If event, with a loop prefix.
            Return "繰り返し処理" & MakeIfStr(setParam)
        End Get
    End Property


    Public Overrides ReadOnly Property EventID() As Integer
        Get
            Return Event_ID
        End Get
    End Property

    Public Overrides ReadOnly Property Category(ByVal index As Integer) As Integer
        Get
            ' Index 0 is CAT_FLOW and 1 is CAT_WHILE, matching CategoryLength 2. Any other index
            ' leaves the Select with no Return, so the property yields Integer's default, 0.
            Select Case index
                Case 0
                    Return EventEngine.CAT_FLOW
                Case 1
                    Return EventEngine.CAT_WHILE
            End Select
        End Get
    End Property
    Public Overrides ReadOnly Property CategoryLength() As Integer
        Get
            Return 2
        End Get
    End Property

    Public Overrides ReadOnly Property EventType() As IStageEvent.EventTypeInfo
        Get
            Return IStageEvent.EventTypeInfo.WhileEvent
        End Get
    End Property

    ''' <summary>
    ''' Uses the same colour as StageEvent_EndWhile, so the start and end of a loop look alike in
    ''' the list.
    ''' </summary>
    Public Overrides ReadOnly Property ListColor() As System.Drawing.Color
        Get
            Return Color.SeaGreen
        End Get
    End Property
End Class

''' <summary>
''' While終端
''' </summary>
<Serializable()> _
Public Class StageEvent_EndWhile
    Implements IStageEvent

    Public Const Event_ID As Integer = 6
    Public Const Event_Name As String = "繰り返し実行終了点"

    ''' <summary>
    ''' The parameter is ignored; it only returns EndWhileEvent, and the caller decides where
    ''' control goes next.
    ''' </summary>
    Public Function Invoke(ByVal Param As RunEng.EventParameter) As RunEng.IStageEvent.RunInfo Implements RunEng.IStageEvent.Invoke
        Return IStageEvent.RunInfo.EndWhileEvent
    End Function

    Public ReadOnly Property EventID() As Integer Implements RunEng.IStageEvent.EventID
        Get
            Return StageEvent_EndWhile.Event_ID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements RunEng.IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As RunEng.EventParameter Implements RunEng.IStageEvent.CreateParamObject
        Dim tmpParam As New Param_EndWhileEvent
        Return tmpParam
    End Function

    Public Function DeepClone() As RunEng.IStageEvent Implements RunEng.IStageEvent.DeepClone
        Return MemberwiseClone()
    End Function

    Public ReadOnly Property EventType() As RunEng.IStageEvent.EventTypeInfo Implements RunEng.IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.EndWhileMark
        End Get
    End Property

    ''' <summary>
    ''' Reports the same two categories as StageEvent_While, so the loop start and its end marker
    ''' are grouped together; indexes other than 0 and 1 yield 0.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0
                    Return EventEngine.CAT_FLOW
                Case 1
                    Return EventEngine.CAT_WHILE
            End Select
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements RunEng.IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ShowListString(ByVal setParam As RunEng.EventParameter) As String Implements RunEng.IStageEvent.ShowListString
        Get
            Return "繰り返し処理終了"
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements RunEng.IStageEvent.ListColor
        Get
            Return Color.SeaGreen
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
    ''' <summary>
    ''' Holds no data and does not override OutputSaveStr or InputLoadStr, so saving and loading use
    ''' EventParameter's behaviour.
    ''' </summary>
    <Serializable()> _
    Public Class Param_EndWhileEvent
        Inherits EventParameter

        Public Overrides Function DeepClone() As EventParameter
            Return MemberwiseClone()
        End Function

        ''' <summary>
        ''' Always accepts, since there is nothing of its own to update after the base call.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Return AcceptInfo.OK
        End Function
    End Class
End Class
