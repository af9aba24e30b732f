' Base class for two-operand arithmetic events that write a result into a stage data item. Invoke
' checks the parameter and passes it to SetCalc, which derived events override to do the
' arithmetic, reading the operands through GetCompVal1 and GetCompVal2. MakeShowListStr gives
' derived events a shared list label, and the remaining interface members return fixed values.
Imports CommonTool

<Serializable()>
Public Class StageEvent_IntDataBaseValueCalc
    Implements IStageEvent

    <NonSerialized()>
    Public Const Event_ID As Integer = 61
    <NonSerialized>
    Public Const Event_Name = "---"
    ''' <summary>
    ''' Returns Cancel without touching anything when no target data item is selected; otherwise
    ''' runs SetCalc and reports Done.
    ''' </summary>
    Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim lPara = DirectCast(Param, Param_IntDBValAddEvent)
        If lPara.refItem Is Nothing Then Return IStageEvent.RunInfo.Cancel

        SetCalc(lPara)
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Does nothing here, so a plain instance leaves the target unchanged; the division and
    ''' multiplication events override it.
    ''' </summary>
    Public Overridable Sub SetCalc(setParam As Param_IntDBValAddEvent)

    End Sub

    ''' <summary>
    ''' Widens the first operand to Double: Int mode reads ChangeValue1ToInt and any other mode
    ''' reads ChangeValue1ToDbl, so 4 in Int mode comes back as 4.0 and the arithmetic stays in
    ''' floating point.
    ''' </summary>
    Protected Function GetCompVal1(setParam As Param_IntDBValAddEvent) As Double
        With setParam
            If .ValueMode1 = ParamParts_Cast.ValMode.Int Then
                Return .ChangeValue1ToInt
            Else
                Return .ChangeValue1ToDbl
            End If
        End With
    End Function
    Protected Function GetCompVal2(setParam As Param_IntDBValAddEvent) As Double
        With setParam
            If .ValueMode2 = ParamParts_Cast.ValMode.Int Then
                Return .ChangeValue2ToInt
            Else
                Return .ChangeValue2ToDbl
            End If
        End With
    End Function

    ''' <summary>
    ''' Derived events declare their own Event_ID, which only hides this constant by name; code here
    ''' still binds to 61, so overriding this property is what makes a subclass report its own ID.
    ''' Name works the same way.
    ''' </summary>
    Public Overridable ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property
    Public Overridable ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Overridable Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim lPara = New Param_IntDBValAddEvent(setEditMode)

        Return lPara
    End Function
    ''' <summary>
    ''' Returns the same instance; the class has no instance fields, and per-use data lives in the
    ''' parameter object.
    ''' </summary>
    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_DATABASE
        End Get
    End Property
    ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Builds a label such as event name(Score=3*4). Each operand shows its literal when its
    ''' database source is None, or the linked data item's name otherwise. Any exception, such as no
    ''' target selected, falls back to the bare event name.
    ''' </summary>
    Public Function MakeShowListStr(setParam As EventParameter, strEventName As String, strOperatorString As String) As String
        Dim ret As String = ""
        Dim lPara = DirectCast(setParam, Param_IntDBValAddEvent)

        Try
            Dim refName = lPara.refItem.Name
            Dim strVal1 As String
            Dim strVal2 As String

            If lPara.lRefValDataBase1.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                strVal1 = GetCompVal1(setParam)
            Else
                strVal1 = lPara.DataItem1.Name
            End If

            If lPara.lRefValDataBase2.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                strVal2 = GetCompVal2(setParam)
            Else
                strVal2 = lPara.DataItem2.Name
            End If

            ret = strEventName & "(" & refName & "=" & strVal1 & strOperatorString & strVal2 & ")"

        Catch ex As Exception
            ret = strEventName
        End Try

        Return ret
    End Function
    ''' <summary>
    ''' Returns an empty label; the derived events override it to call MakeShowListStr with their
    ''' own name and operator sign.
    ''' </summary>
    Public Overridable ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return ""
        End Get
    End Property
    Public ReadOnly Property ListColor As Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property
    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property


End Class
