''' <summary>
''' ISetVal holder for an object reference stored as a Param_ObjectInfo, which holds an object ID
''' and a string tag. ObjID and ObjStrTag read straight from that object. Saving and loading pass
''' the whole text to it.
''' </summary>
<Serializable()> Public Class SetVal_Obj : Implements ISetVal, IManageListItem

    ''' <summary>
    ''' Built with no parent parameter and not part of the saved text.
    ''' </summary>
    Friend lrefData As New StageEventParam_DataBase(Nothing)

    ''' <summary>
    ''' Begins as a new Param_ObjectInfo, so the read-only properties work before any load.
    ''' </summary>
    Friend lObjInfo As New Param_ObjectInfo

#Region "Property"

    Public ReadOnly Property ObjID As Integer
        Get
            Return lObjInfo.ObjectID
        End Get
    End Property

    Public ReadOnly Property ObjStrTag As String
        Get
            Return lObjInfo.StringTag
        End Get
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
            Return lObjInfo
        End Get
        Set(ByVal value As Object)
            ' Keeps the given Param_ObjectInfo itself rather than a copy; CType throws for any
            ' other type.
            lObjInfo = CType(value, Param_ObjectInfo)
        End Set
    End Property

    Public Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            ' The ID is fixed at CtypeValMode.Obj and assignments are ignored.
            Return CtypeValMode.Obj
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Private lParentParam As EventParameter
    Public Sub SetParentParam(ByVal setParam As EventParameter)
        lParentParam = setParam
    End Sub

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_Obj
    End Function

    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' The clone shares lrefData with the original; lObjInfo is copied.
        Dim ans As SetVal_Obj = CType(MemberwiseClone(), SetVal_Obj)
        ans.lObjInfo = lObjInfo.Clone()
        Return ans
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        ' Unlike the map holder, the entire string is passed on, not just its first line.
        lObjInfo.InputLoadStr(setStr)
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr

        Dim ans As String = ""

        ans = lObjInfo.OutputSaveStr

        Return ans
    End Function

End Class
