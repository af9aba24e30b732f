''' <summary>
''' Supplies a condition parameter that carries no data: the comparison value and save string are
''' empty, loading, Reset and setEditInformation do nothing, and it always reports an integer kind
''' and a plain value type. The same constant serves as Name and ToString, so every list shows one
''' label. MakeInstance returns a fresh default object, while DeepClone makes a shallow copy.
''' SetEventParam is the only member that changes any state.
''' </summary>
<Serializable()> _
Public Class Param_If_None
    Implements IParam_If_Param
    Implements IManageListItem

    Public Const PARAM_NAME As String = "パラメータなし"

    Protected EventParam As EventParameter

    ''' <summary>
    ''' Starts True and nothing in this class changes it, so FirstCheck reports True on every
    ''' instance.
    ''' </summary>
    Private flgFirst As Boolean = True

    Public Overridable Function CompareValue() As String Implements IParam_If_Param.CompareValue
        Return ""
    End Function

    ReadOnly Property CompareKind() As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Int
        End Get
    End Property

    Overridable ReadOnly Property Name() As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        Return PARAM_NAME
    End Function

    Overridable Sub InputLoadStr(ByVal setStr As String) Implements IParam_If_Param.InputLoadStr
    End Sub

    Overridable Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Return ""
    End Function

    ''' <summary>
    ''' Always reads as 19; the setter ignores whatever value is assigned.
    ''' </summary>
    Overridable Property ID() As Integer Implements IManageListItem.ID
        Get
            Return 19
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Overridable ReadOnly Property CompareType() As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.Value
        End Get
    End Property


    ReadOnly Property ReadEnable() As Boolean Implements IParam_If_Param.ReadEnable
        Get
            Return True
        End Get
    End Property

    Sub Reset() Implements IParam_If_Param.Reset

    End Sub

    ReadOnly Property FirstCheck() As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    Overridable Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_None
    End Function

    ''' <summary>
    ''' MemberwiseClone copies fields shallowly, so the clone and the source hold the same
    ''' EventParameter reference until SetEventParam is called on one of them.
    ''' </summary>
    Overridable Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Return CType(Me.MemberwiseClone, IParam_If_Param)
    End Function

    Overridable Sub SetEventParam(ByVal setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub
    Overridable Sub setEditInformation(ByVal setObj As MapObjects) Implements IParam_If_Param.setEditInformation

    End Sub
End Class
