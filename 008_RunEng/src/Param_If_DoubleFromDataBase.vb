Option Strict On

''' <summary>
''' Condition value read from the stage database as a Double each time it is compared.
''' </summary>
<Serializable()> _
Public Class Param_If_DoubleFromDataBase
    Implements IParam_If_ReferenceDataBase, IParam_If_Param, IManageListItem

    Public Const RET_STR As String = "小数値："

    Protected EventParam As EventParameter

    ''' <summary>
    ''' Created without a parent; SetReferenceParam supplies the parent later.
    ''' </summary>
    Protected lRefData As New StageEventParam_DataBase(Nothing)
    Const CMD_STARTADDR As String = "[cmdaddrstart]"
    Const CMD_ENDADDR As String = "[cmdaddrend]"

    Public Const PARAM_NAME As String = "小数値(データベース参照)"
    Private Const PARAM_STR As String = "参照先データベース："


    Private flgFirst As Boolean = True

    ''' <summary>
    ''' Reports the Dbl kind, so callers are meant to read the string from CompareValue as a Double.
    ''' </summary>
    ReadOnly Property CompareKind As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Dbl
        End Get
    End Property


    Public Overridable Property ID As Integer Implements IManageListItem.ID
        Get
            ' The ID is fixed at 21; writes to it are ignored.
            Return 21
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Overridable ReadOnly Property CompareType() As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.Value
        End Get
    End Property

    ''' <summary>
    ''' Always True, so the value can be read whenever a comparison asks for it.
    ''' </summary>
    Public ReadOnly Property ReadEnable As Boolean Implements IParam_If_Param.ReadEnable
        Get
            Return True
        End Get
    End Property

    Public Sub Reset() Implements IParam_If_Param.Reset
    End Sub

    ''' <summary>
    ''' Nothing in this class assigns flgFirst after its initializer, so this reports True unless a
    ''' subclass or other code changes it.
    ''' </summary>
    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    ''' <summary>
    ''' The stored EventParam is not read by CompareValue; the value comes only from lRefData.
    ''' </summary>
    Public Overridable Sub SetEventParam(setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub

    Public Overridable Sub setEditInformation(setObj As MapObjects) Implements IParam_If_Param.setEditInformation

    End Sub

    ''' <summary>
    ''' MemberwiseClone copies fields shallowly, so without the next line both objects would share
    ''' one lRefData, and EventParam still points to the same object in both.
    ''' </summary>
    Public Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Dim ret As Param_If_DoubleFromDataBase = CType(MemberwiseClone(), Param_If_DoubleFromDataBase)
        ' The copy gets its own database reference, so editing one does not change the other. Its
        ' parent is not reset here.
        ret.lRefData = lRefData.DeepClone
        Return ret
    End Function
    ''' <summary>
    ''' A fresh value is produced on every call, and nothing here stores the result. For example, a
    ''' missing data item gives "-1", and a stored 2.5 gives CStr(2.5), whose decimal separator
    ''' follows the current culture.
    ''' </summary>
    Public Function CompareValue() As String Implements IParam_If_Param.CompareValue
        ' With no data item, the running project (if any) gets an error entry. The comparison then
        ' sees -1 instead of failing.
        If lRefData.ReferenceDataItem Is Nothing Then
            If Projects.RunningProject IsNot Nothing Then
                Projects.RunningProject.SetError(New ErrBaseItem("参照エラー", "データアイテムが見つかりませんでした。", -1, ""))
            End If
            Return CStr(-1)
        End If
        lRefData.RegRefItem(True)
        Return CStr(lRefData.ToDouble)
    End Function

    Public Sub InputLoadStr(setStr As String) Implements IParam_If_Param.InputLoadStr
        Dim sr As New IO.StringReader(setStr)

        ' The whole text is the database reference text; OutputSaveStr writes nothing else.
        lRefData.InputLoadStr(setStr, 0)

        sr.Dispose()
    End Sub

    ''' <summary>
    ''' The saved text is exactly the reference's own save text, so passing it to InputLoadStr
    ''' restores the same reference.
    ''' </summary>
    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Dim ret As String = ""

        ret &= lRefData.OutputSaveStr

        Return ret
    End Function

    ''' <summary>
    ''' Unlike DeepClone, this returns an object with default fields and a reference that has no
    ''' parent.
    ''' </summary>
    Public Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_DoubleFromDataBase
    End Function

    Public ReadOnly Property Name As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property

    ''' <summary>
    ''' Shows the referenced data item's name in lists, and falls back to PARAM_NAME while no item
    ''' is resolved.
    ''' </summary>
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        If lRefData.ReferenceDataItem Is Nothing Then Return PARAM_NAME
        Return lRefData.ReferenceDataItem.Name
    End Function

    ''' <summary>
    ''' Passes straight through to lRefData, so it reads and writes the reference's database choice.
    ''' </summary>
    Public Property ReferenceDataIs As EventParameter.EditEventItem.ParamDataBaseSelect Implements IParam_If_ReferenceDataBase.ReferenceDataIs
        Get
            Return lRefData.UseDataBase
        End Get
        Set(value As EventParameter.EditEventItem.ParamDataBaseSelect)
            lRefData.UseDataBase = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this replaces the whole reference object. The new object keeps whatever parent and
    ''' address it already had, and nothing from the old one is copied over.
    ''' </summary>
    Public Property ReferenceDataParam As StageEventParam_DataBase Implements IParam_If_ReferenceDataBase.ReferenceDataParam
        Get
            Return lRefData
        End Get
        Set(value As StageEventParam_DataBase)
            lRefData = value
        End Set
    End Property
    ''' <summary>
    ''' Hands the address array to lRefData, which uses it to locate the data item.
    ''' </summary>
    Public Sub SetDataIDAddr(ByRef setData() As Integer) Implements IParam_If_ReferenceDataBase.SetDataIDAddr
        lRefData.DataBaseAddress = setData
    End Sub
    ''' <summary>
    ''' Supplies the parent that lRefData was created without. It has to be set before the reference
    ''' is used against the running stage.
    ''' </summary>
    Public Sub SetReferenceParam(ByRef setParam As EventParameter) Implements IParam_If_ReferenceDataBase.SetReferenceParam
        lRefData.ParentEventParameter = setParam
    End Sub

End Class
