''' <summary>
''' ISetVal holder whose value is itself a database reference, lSetRefData, kept apart from the
''' refData every holder carries. SetValue, saving and loading all act on lSetRefData; lrefData is
''' never written out.
''' </summary>
<Serializable()> Friend Class SetVal_SetAddr : Implements ISetVal, IManageListItem

    Friend lrefData As New StageEventParam_DataBase(Nothing)

    ''' <summary>
    ''' Starts as a new reference with no parent, so loading into it works right after construction.
    ''' </summary>
    Public lSetRefData As New StageEventParam_DataBase(Nothing)

#Region "Property"

    Public Property SetRefData() As StageEventParam_DataBase
        Get
            Return lSetRefData
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            lSetRefData = value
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
            Return lSetRefData
        End Get
        Set(ByVal value As Object)
            ' The given reference is stored directly; anything that is not a
            ' StageEventParam_DataBase makes CType throw.
            lSetRefData = CType(value, StageEventParam_DataBase)
        End Set
    End Property

    Public Property ID() As Integer Implements IjCloneBaseIdItem.ID
        Get
            ' Reports CtypeValMode.Addr and ignores writes.
            Return CtypeValMode.Addr
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_SetAddr
    End Function

    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' lrefData is shared with the original; lSetRefData is copied through its saved string.
        Dim clone As SetVal_SetAddr = CType(MemberwiseClone(), SetVal_SetAddr)
        If lSetRefData IsNot Nothing Then
            clone.lSetRefData = New StageEventParam_DataBase(Nothing)
            ' The copy comes from a text round trip, so it starts with no parent parameter, like a
            ' freshly built holder.
            clone.lSetRefData.InputLoadStr(lSetRefData.OutputSaveStr, 0)
        End If
        Return clone
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        ' Index 0 is always passed, matching the single reference written by OutputSaveStr.
        lSetRefData.InputLoadStr(setStr, 0)
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        Return lSetRefData.OutputSaveStr
    End Function

End Class
