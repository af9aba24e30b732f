''' <summary>
''' 整数値パラメータ(比較)
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class Param_If_Int
    Implements IParam_If_Param
    Implements IManageListItem

    ''ID:2

    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "整数値"
    Public Const RET_STR As String = "整数値："

    ''' <summary>
    ''' This one integer backs IntValue, CompareValue, ToString and save/load, and the derived
    ''' classes read it directly.
    ''' </summary>
    Protected lCompVal As Integer
    Protected EventParam As EventParameter

    ''' <summary>
    ''' FirstCheck returns this, so this type answers True. Some sibling parameters keep False
    ''' instead.
    ''' </summary>
    Private flgFirst As Boolean = True


    ''' <summary>
    ''' The Integer is converted implicitly to text, so 42 becomes "42".
    ''' </summary>
    Public Overridable Function CompareValue() As String Implements IParam_If_Param.CompareValue
        CompareValue = lCompVal
    End Function
    Public Overridable Property IntValue() As Integer
        Get
            Return lCompVal
        End Get
        Set(ByVal value As Integer)
            lCompVal = value
        End Set
    End Property
    Public ReadOnly Property CompareKind() As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Int
        End Get
    End Property
    Public Overridable ReadOnly Property Name() As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        ' A value of 5 displays as RET_STR followed by "5".
        Return RET_STR & lCompVal
    End Function
    ''' <summary>
    ''' The text is converted implicitly to Integer. "12" gives 12, "3.6" rounds to 4, and
    ''' non-numeric text throws InvalidCastException.
    ''' </summary>
    Public Overridable Sub InputLoadStr(ByVal setStr As String) Implements IParam_If_Param.InputLoadStr
        lCompVal = setStr
    End Sub
    Public Overridable Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        ' The value is saved as its decimal text, which InputLoadStr converts back.
        OutputSaveStr = lCompVal
    End Function

    ''' <summary>
    ''' The ID is fixed at 2 and the setter ignores input. Each subclass overrides this with its own
    ''' number.
    ''' </summary>
    Public Overridable Property ID() As Integer Implements IManageListItem.ID
        Get
            Return 2
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public Overridable ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.Value
        End Get
    End Property

    Public ReadOnly Property ReadEnable() As Boolean Implements IParam_If_Param.ReadEnable
        Get
            Return True
        End Get
    End Property

    Public Sub Reset() Implements IParam_If_Param.Reset

    End Sub

    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    Public Overridable Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_Int
    End Function

    ''' <summary>
    ''' A memberwise copy is enough here: lCompVal is a value type, and only the EventParam
    ''' reference ends up shared.
    ''' </summary>
    Public Overridable Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Return DirectCast(Me.MemberwiseClone, IParam_If_Param)
    End Function

    Public Overridable Sub SetEventParam(ByVal setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub

    Public Overridable Sub setEditInformation(ByVal setObj As MapObjects) Implements IParam_If_Param.setEditInformation

    End Sub

End Class
