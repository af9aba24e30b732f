''' <summary>
''' ISetVal holder for a map reference, wrapping a Param_MapInfo with a map ID and a string tag.
''' Saving and loading are passed to that object. SetValue exchanges the whole Param_MapInfo, while
''' the IntValue property under "Old" reads and writes only its MapID.
''' </summary>
Public Class Setval_Map : Implements ISetVal, IManageListItem

    ''' <summary>
    ''' Starts with a fresh Param_MapInfo, so MapID and StrTag can be read right after construction.
    ''' </summary>
    Private lMapInfo As New Param_MapInfo

    ''' <summary>
    ''' Created without a parent parameter, and not included in the saved text.
    ''' </summary>
    Friend lrefData As New StageEventParam_DataBase(Nothing)

#Region "Property"

    Public Property MapInformation As Param_MapInfo
        Get
            Return lMapInfo
        End Get
        Set(ByVal value As Param_MapInfo)
            lMapInfo = value
        End Set
    End Property

    Public ReadOnly Property MapID As Integer
        Get
            Return lMapInfo.MapID
        End Get
    End Property

    Public ReadOnly Property StrTag As String
        Get
            Return lMapInfo.StringTag
        End Get
    End Property

#Region "Old"

    Public Property IntValue As Integer
        Get
            Return lMapInfo.MapID
        End Get
        Set(ByVal value As Integer)
            ' This writes into lMapInfo, so a holder given the same object through MapInformation
            ' sees the new MapID.
            lMapInfo.MapID = value
        End Set
    End Property

#End Region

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
            Return lMapInfo
        End Get
        Set(ByVal value As Object)
            ' The passed object is stored as is, not copied, so later changes made by the caller
            ' show here. A value that is not a Param_MapInfo makes CType throw.
            lMapInfo = CType(value, Param_MapInfo)
        End Set
    End Property

    ''' <summary>
    ''' Reports CtypeValMode.Map whatever is assigned.
    ''' </summary>
    Public Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            Return CtypeValMode.Map
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New Setval_Map
    End Function

    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' The clone gets its own Param_MapInfo, so changing the map on a clone leaves the
        ' original as it was.
        Dim c As Setval_Map = CType(MemberwiseClone(), Setval_Map)
        If lMapInfo IsNot Nothing Then c.lMapInfo = lMapInfo.Clone()
        Return c
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        Dim sr As New IO.StringReader(setStr)
        ' Only the first line of the text is handed to the map info, and anything after it is
        ' ignored.
        lMapInfo.InputLoadStr(sr.ReadLine)
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        ' The saved text is exactly what Param_MapInfo produces; this holder adds nothing of its
        ' own.
        Return lMapInfo.OutputSaveStr
    End Function

End Class
