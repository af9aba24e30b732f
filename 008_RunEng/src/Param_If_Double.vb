' Condition parameter that holds one fixed double, which the condition engine reads as a single
' value rather than a list. The number lives in lCompVal and is exposed through DoubleValue.
' CompareValue returns it as text, and it is saved and loaded as that same plain text, so
' OutputSaveStr and InputLoadStr must stay symmetric.
Option Strict On
<Serializable()> _
Public Class Param_If_Double
    Implements IParam_If_Param, IManageListItem

    Public Const PARAM_NAME As String = "小数値"
    Public Const RET_STR As String = "小数値："

    Protected lCompVal As Double
    Protected EventParam As EventParameter

    Private flgFirst As Boolean = True

    ''' <summary>
    ''' CStr formats with the current culture, the same conversion OutputSaveStr uses, so saved text
    ''' and compared text agree.
    ''' </summary>
    Public Overridable Function CompareValue() As String Implements IParam_If_Param.CompareValue
        Return CStr(lCompVal)
    End Function

    Public Overridable Property DoubleValue As Double
        Get
            Return lCompVal
        End Get
        Set(value As Double)
            lCompVal = value
        End Set
    End Property

    ReadOnly Property CompareKind As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Dbl
        End Get
    End Property
    Public Overridable ReadOnly Property Name As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property

    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        Return RET_STR & lCompVal
    End Function
    ''' <summary>
    ''' CDbl parses with the current culture and throws on text it cannot read, such as an empty
    ''' string. Nothing here catches that exception.
    ''' </summary>
    Public Overridable Sub InputLoadStr(setStr As String) Implements IParam_If_Param.InputLoadStr
        lCompVal = CDbl(setStr)
    End Sub

    Public Overridable Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Return CStr(lCompVal)
    End Function

    ''' <summary>
    ''' Fixed type number 20 identifies this parameter kind in a managed list. Assignments are
    ''' discarded.
    ''' </summary>
    Public Overridable Property ID As Integer Implements IManageListItem.ID
        Get
            Return 20
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Overridable ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.Value
        End Get
    End Property

    ''' <summary>
    ''' The parameter is always readable because a single value has no cursor to run out. For the
    ''' same reason, Reset has nothing to rewind.
    ''' </summary>
    Public ReadOnly Property ReadEnable As Boolean Implements IParam_If_Param.ReadEnable
        Get
            Return True
        End Get
    End Property

    Public Sub Reset() Implements IParam_If_Param.Reset
    End Sub

    ''' <summary>
    ''' Returns True for every instance, because flgFirst is never changed in this class.
    ''' </summary>
    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    Public Overridable Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_Double
    End Function

    ''' <summary>
    ''' This is a shallow copy: lCompVal is copied, but EventParam still refers to the same
    ''' parameter object as the original.
    ''' </summary>
    Public Overridable Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Return CType(MemberwiseClone(), IParam_If_Param)
    End Function

    Public Overridable Sub SetEventParam(setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub

    Public Overridable Sub setEditInformation(setObj As MapObjects) Implements IParam_If_Param.setEditInformation

    End Sub
End Class
