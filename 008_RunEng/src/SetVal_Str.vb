''' <summary>
''' String-valued ISetVal holder with ID CtypeValMode.Str. Unlike the integer holders, it keeps the
''' whole input text, line breaks included, and returns it unchanged on saving.
''' </summary>
Friend Class SetVal_Str : Implements ISetVal, IManageListItem

    ''' <summary>
    ''' Starts as Nothing, so OutputSaveStr returns Nothing until a value is loaded or set.
    ''' </summary>
    Public lValue As String

    Friend lrefData As New StageEventParam_DataBase(Nothing)

#Region "Property"

    Public Property StrValue As String
        Get
            Return lValue
        End Get
        Set(ByVal value As String)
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
            ' CType to String throws for objects with no conversion to String.
            lValue = CType(value, String)
        End Set
    End Property

    Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            Return CtypeValMode.Str
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' A memberwise copy is enough for the value because strings cannot be modified in place;
        ' lrefData stays shared.
        Return CType(MemberwiseClone(), ISetVal)
    End Function

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_Str
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        ' No parsing is done: the full text, including any later lines, becomes the value.
        lValue = setStr
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        Return lValue
    End Function

End Class
