''' <summary>
''' Integer-valued ISetVal holder identified by CtypeValMode.Int. It saves its number as a single
''' line and reads back only the first line of the text it is given.
''' </summary>
<Serializable()> Friend Class SetVal_Int : Implements ISetVal, IManageListItem

    Public lValue As Integer

    ''' <summary>
    ''' Starts with a reference that has no parent parameter; refData can swap in another.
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
            ' Accepts any object CType can turn into an Integer and throws otherwise.
            lValue = CType(value, Integer)
        End Set
    End Property

    ''' <summary>
    ''' Always reports CtypeValMode.Int; writes to ID are ignored.
    ''' </summary>
    Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            Return CtypeValMode.Int
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_Int
    End Function

    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' The clone gets its own integer but the same lrefData object as the original.
        Return CType(MemberwiseClone(), ISetVal)
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        Dim sr As New IO.StringReader(setStr)
        ' Anything after the first line is ignored, and a non-numeric first line throws during the
        ' implicit conversion.
        lValue = sr.ReadLine
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        Return lValue
    End Function

End Class
