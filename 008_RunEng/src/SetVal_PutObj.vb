''' <summary>
''' ISetVal holder whose value is a StageEventParam_WhoObject that selects placed objects. PutObjID
''' and PutObjStrTag resolve that selector against the parent event parameter of lrefData and read
''' the first result. Save, load and clone all go through the selector's own text with index 0.
''' </summary>
<Serializable()> Public Class SetVal_PutObj : Implements ISetVal, IManageListItem

    Friend lrefData As New StageEventParam_DataBase(Nothing)

    ''' <summary>
    ''' Created with no parent; its text is the only part of this holder that is saved.
    ''' </summary>
    Friend lPutObj As New StageEventParam_WhoObject(Nothing)

#Region "Property"

    Public ReadOnly Property PutObjID As Integer
        Get
            ' Reads element 0 of the resolved list, so at least one object must resolve, or the
            ' indexing throws.
            Return lPutObj.UsePutObjects(lrefData.ParentEventParameter)(0).ID
        End Get
    End Property

    Public ReadOnly Property PutObjStrTag As String
        Get
            Return lPutObj.UsePutObjects(lrefData.ParentEventParameter)(0).StringTag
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
            Return lPutObj
        End Get
        Set(ByVal value As Object)
            ' Stores the given selector object itself; CType throws for any other type.
            lPutObj = CType(value, StageEventParam_WhoObject)
        End Set
    End Property

    Public Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            Return CtypeValMode.PutObj
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Private lParentParam As EventParameter
    Public Sub SetParentParam(ByVal setParam As EventParameter)
        lParentParam = setParam
    End Sub

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_PutObj
    End Function

    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' The clone shares lrefData with the original and gets its own copy of lPutObj.
        Dim ans As SetVal_PutObj = CType(MemberwiseClone(), SetVal_PutObj)
        ' The copy is rebuilt by saving the original selector and loading that text into a new,
        ' parentless one.
        ans.lPutObj = New StageEventParam_WhoObject(Nothing)
        ans.lPutObj.InputLoadStr(lPutObj.OutputSaveStr, 0)
        Return ans
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        Dim sr As New IO.StringReader(setStr)
        ' The whole text is handed to the selector with index 0, matching what OutputSaveStr
        ' writes.
        lPutObj.InputLoadStr(setStr, 0)
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr

        Dim ans As String = ""

        ans = lPutObj.OutputSaveStr

        Return ans
    End Function

End Class
