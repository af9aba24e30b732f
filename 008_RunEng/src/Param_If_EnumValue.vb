''' <summary>
''' Condition parameter that picks one item of an enumeration held in a referenced database entry,
''' and compares by that item's value. The chosen item index lives in lDataItemID and is exposed as
''' IntValue, while lRefData locates the enumeration. CompareValue and ToString both resolve the
''' entry through lRefData.ReferenceDataItem, so lRefData must be set up before either one is
''' called.
''' </summary>
<Serializable()> _
Public Class Param_If_EnumValue
    Inherits Param_If_Int
    Implements IParam_If_ReferenceDataBase

    Protected lRefData As New StageEventParam_DataBase(Nothing)
    Const CMD_STARTADDR As String = "[cmdaddrstart]"
    Const CMD_ENDADDR As String = "[cmdaddrend]"

    Private lDataItemID As Integer

    Public Const PARAM_NAME As String = "列挙アイテム"
    Private Const PARAM_STR As String = "項目名："
    ''' <summary>
    ''' lRefData is copied as well, so the clone can change its database reference without affecting
    ''' the original.
    ''' </summary>
    Public Overrides Function DeepClone() As IParam_If_Param
        Dim ret As Param_If_EnumValue = MemberwiseClone()
        ret.lRefData = lRefData.DeepClone
        Return ret
    End Function

    ''' <summary>
    ''' Casts the referenced value to StageData_EnumInt and returns the Value of the item at
    ''' lDataItemID. If the referenced value is of another type, the cast throws.
    ''' </summary>
    Public Overrides Function CompareValue() As String
        Return CType(lRefData.ReferenceDataItem.Value, StageData_EnumInt). _
            EnumItem(lDataItemID).Value
    End Function
    ''' <summary>
    ''' The first line is the item index. The whole text, index line included, is then passed to
    ''' lRefData so it can read its own part.
    ''' </summary>
    Public Overrides Sub InputLoadStr(setStr As String)
        Dim sr As New IO.StringReader(setStr)

        lDataItemID = CInt(sr.ReadLine)

        lRefData.InputLoadStr(setStr, 0)

        sr.Dispose()
    End Sub

    ''' <summary>
    ''' The index line is written first so that InputLoadStr can read it back before passing the
    ''' text on.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim ret As String = ""
        ret &= lDataItemID & vbCrLf

        ret &= lRefData.OutputSaveStr

        Return ret
    End Function

    Public Overrides Function MakeInstance() As IParam_If_Param
        Return New Param_If_EnumValue
    End Function
    Public Overrides ReadOnly Property Name As String
        Get
            Return PARAM_NAME
        End Get
    End Property

    ''' <summary>
    ''' Shows the item's Name instead of its Value, using the same index as CompareValue.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return CType(lRefData.ReferenceDataItem.Value, StageData_EnumInt). _
            EnumItem(IntValue).Name
    End Function

    ''' <summary>
    ''' 所持する比較値を返します。
    ''' </summary>
    Public Overrides Property IntValue As Integer
        Get
            Return lDataItemID
        End Get
        Set(value As Integer)
            lDataItemID = value
        End Set
    End Property

    ''' <summary>
    ''' Type number 14 replaces the number inherited from Param_If_Int. Assignments are ignored.
    ''' </summary>
    Public Overrides Property ID As Integer
        Get
            Return 14
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Property ReferenceDataIs As EventParameter.EditEventItem.ParamDataBaseSelect Implements IParam_If_ReferenceDataBase.ReferenceDataIs
        Get
            Return lRefData.UseDataBase
        End Get
        Set(value As EventParameter.EditEventItem.ParamDataBaseSelect)
            lRefData.UseDataBase = value
        End Set
    End Property

    Public Property ReferenceDataParam As StageEventParam_DataBase Implements IParam_If_ReferenceDataBase.ReferenceDataParam
        Get
            Return lRefData
        End Get
        Set(value As StageEventParam_DataBase)
            lRefData = value
        End Set
    End Property
    Public Sub SetDataIDAddr(ByRef setData() As Integer) Implements IParam_If_ReferenceDataBase.SetDataIDAddr
        lRefData.DataBaseAddress = setData
    End Sub
    Public Sub SetReferenceParam(ByRef setParam As EventParameter) Implements IParam_If_ReferenceDataBase.SetReferenceParam
        lRefData.ParentEventParameter = setParam
    End Sub
End Class
