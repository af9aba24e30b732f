''' <summary>
''' Integer-valued ISetVal holder that reports CtypeValMode.Enum_Item as its ID. It saves the
''' integer as one line and reads back only the first line. It also carries a database reference, a
''' slot number and a link to a parent StageData_EnumInt, none of which are written by
''' OutputSaveStr.
''' </summary>
Public Class SetVal_EnumItem : Implements ISetVal, IManageListItem

    Private lValue As Integer

    ''' <summary>
    ''' Created with no parent parameter; the refData setter can replace it with a reference owned
    ''' elsewhere.
    ''' </summary>
    Friend lrefData As New StageEventParam_DataBase(Nothing)
    Private lParentDataItem As StageData_EnumInt

#Region "Property"

    Public Property ParentDataItem() As StageData_EnumInt
        Get
            Return lParentDataItem
        End Get
        Set(ByVal value As StageData_EnumInt)
            lParentDataItem = value
        End Set
    End Property

    Public Property IntValue As Integer
        Get
            Return lValue
        End Get
        Set(ByVal value As Integer)
            lValue = value
        End Set
    End Property

#End Region

    Public Property refData() As StageEventParam_DataBase Implements ISetVal.refData
        Get
            Return lrefData
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            lrefData = value
        End Set
    End Property

    Private lSetAddr As Integer
    Public Property SetAddr() As Integer Implements ISetVal.SetAddr
        Get
            Return lSetAddr
        End Get
        Set(ByVal value As Integer)
            lSetAddr = value
        End Set
    End Property

    Public Property SetValue() As Object Implements ISetVal.SetValue
        Get
            Return lValue
        End Get
        Set(ByVal value As Object)
            ' CType throws if the object cannot convert to Integer.
            lValue = CType(value, Integer)
        End Set
    End Property

    ''' <summary>
    ''' The ID is fixed for this type, and the setter ignores its value.
    ''' </summary>
    Public Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            Return CtypeValMode.Enum_Item
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_EnumItem
    End Function

    ''' <summary>
    ''' The integer is copied, but lrefData and lParentDataItem remain shared with the original.
    ''' </summary>
    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        Return CType(MemberwiseClone(), ISetVal)
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        Dim sr As New IO.StringReader(setStr)
        ' The first line is converted to Integer implicitly, so a non-numeric line throws.
        lValue = sr.ReadLine
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        Return lValue
    End Function

End Class
