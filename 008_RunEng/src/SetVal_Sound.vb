''' <summary>
''' Integer-valued ISetVal holder with ID CtypeValMode.Sound_Item. The number is written as text on
''' saving, and on loading only the first line is parsed back.
''' </summary>
Public Class SetVal_Sound : Implements ISetVal, IManageListItem

    Public lValue As Integer

    ''' <summary>
    ''' Has no owning parameter at creation; callers may substitute another reference through
    ''' refData.
    ''' </summary>
    Friend lrefData As New StageEventParam_DataBase(Nothing)

#Region "Property"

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

    Public lSetAddr As Integer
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
            ' CType to Integer throws for objects that cannot convert.
            lValue = CType(value, Integer)
        End Set
    End Property

    ''' <summary>
    ''' The ID is fixed per class; the empty setter drops any assigned value.
    ''' </summary>
    Public Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            Return CtypeValMode.Sound_Item
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_Sound
    End Function

    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' The clone holds its own copy of the integer and slot number but shares lrefData.
        Return CType(MemberwiseClone(), ISetVal)
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        Dim sr As New IO.StringReader(setStr)
        ' Lines after the first are ignored; a first line that is not numeric throws in the
        ' implicit conversion.
        lValue = sr.ReadLine
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        Return lValue
    End Function

End Class
