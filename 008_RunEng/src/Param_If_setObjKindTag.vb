''' <summary>
''' Holds one literal identification-tag string and compares it as a string. CompareValue, Value,
''' ToString, saving and loading all go through the single field lCompVal. Loading keeps only the
''' first line of the saved text, while saving writes the field unchanged. The event parameter is
''' stored but not read here, and the edit object is ignored.
''' </summary>
<Serializable()> Public Class Param_If_setObjKindTag
    Implements IParam_If_Param
    Implements IManageListItem

    ''' <summary>
    ''' 枠内表示文字
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "識別タグ"
    Public Const RET_STR As String = "タグ："

    ''' <summary>
    ''' This stays Nothing until Value or InputLoadStr sets it. While it is Nothing, ToString shows
    ''' only RET_STR.
    ''' </summary>
    Protected lCompVal As String
    Protected EventParam As EventParameter

    ''' <summary>
    ''' FirstCheck returns this, so this parameter answers True.
    ''' </summary>
    Private flgFirst As Boolean = True

    Public Overridable Function CompareValue() As String Implements IParam_If_Param.CompareValue
        CompareValue = lCompVal
    End Function
    Public Overridable Property Value() As String
        Get
            Return lCompVal
        End Get
        Set(ByVal value As String)
            lCompVal = value
        End Set
    End Property
    Public ReadOnly Property CompareKind() As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Str
        End Get
    End Property
    Public Overridable ReadOnly Property Name() As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        Return RET_STR & lCompVal
    End Function
    ''' <summary>
    ''' Only the first line is kept, so text after a line break is dropped. An empty string yields
    ''' Nothing from ReadLine, and a Nothing argument makes the StringReader constructor throw.
    ''' </summary>
    Public Overridable Sub InputLoadStr(ByVal setStr As String) Implements IParam_If_Param.InputLoadStr
        Dim sr As New System.IO.StringReader(setStr)
        lCompVal = sr.ReadLine
    End Sub
    ''' <summary>
    ''' The tag is written as is. A tag containing a line break would come back truncated to its
    ''' first line.
    ''' </summary>
    Public Overridable Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        OutputSaveStr = lCompVal
    End Function

    Public Overridable Property ID() As Integer Implements IManageListItem.ID
        Get
            ' The ID is fixed at 18.
            Return 18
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
        Return New Param_If_setObjKindTag
    End Function

    ''' <summary>
    ''' The only fields are a String and an EventParameter reference, so a memberwise copy is
    ''' enough. The clone shares the event parameter but not its own tag.
    ''' </summary>
    Public Overridable Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Return DirectCast(MemberwiseClone(), Param_If_setObjKindTag)
    End Function

    Public Overridable Sub SetEventParam(ByVal setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub

    Public Overridable Sub setEditInformation(ByVal setObj As MapObjects) Implements IParam_If_Param.setEditInformation
    End Sub

End Class
