' Stores where an event refers to a data item: the event line, the parameter slot, what kind of
' parameter it is, the item itself and its old id. ParamType separates standard, condition,
' raise-event and who-object slots from string-command slots, which start at 100.
' LinkerInfo_FromStrCmd pairs the draw info from a string command with the database parameter
' found in it.
Imports RunEng
Public Class LinkerInfo_FromStrCmd
    Public Info As StringDrawer.DrawStrEventArgs
    Public dbItem As StageEventParam_DataBase
End Class

Public Class EventBlockIO_ReserveDataItem
    
    Private lLine As Integer
    Private lParamNum As Integer
    Private lDataItem As StageDatabaseItem
    Friend lParents As New CounterList(Of StageDatabase)

    Private lParameterType As ParamType

    Public ReadOnly Property ParameterType As ParamType
        Get
            Return lParameterType
        End Get
    End Property

    Public ReadOnly Property ParamNumber() As Integer
        Get
            Return lParamNum
        End Get
    End Property

    Public ReadOnly Property Line() As Integer
        Get
            Return lLine
        End Get
    End Property

    Public ReadOnly Property DataItem() As StageDatabaseItem
        Get
            Return lDataItem
        End Get
    End Property

    Public lOldDataItemId As integer

    Public Sub New(ByVal setLine As Integer, ByVal setParamNum As Integer, ByVal setDataItem As StageDatabaseItem, ByVal setType As ParamType, ByVal setOldDataItemId As Integer)
        lLine = setLine
        lDataItem = setDataItem
        lParamNum = setParamNum
        lParameterType = setType
        lOldDataItemId = setOldDataItemId
    End Sub

    ''' <summary>
    ''' For a string-command slot this gives the offset from StrParamStart, so 103 gives 3. A
    ''' non-string type such as Standard gives -100.
    ''' </summary>
    Public Function GetStrParamIndex() As Integer
        Return lParameterType - 100
    End Function

    ''' <summary>
    ''' Recurses before adding, so ancestors are added outermost first. For an item in group C,
    ''' under B, under root A, lParents gets A then B; C itself is not added.
    ''' </summary>
    Private Sub SearchParentBase(Optional ByVal setItem As StageDatabase = Nothing)
        Dim findItem As StageDatabase
        If setItem Is Nothing = True Then
            findItem = lDataItem.ParentBase
        Else
            findItem = setItem
        End If
        If findItem.ParentDataBase Is Nothing = False Then
            SearchParentBase(findItem.ParentDataBase)
            lParents.Add(findItem.ParentDataBase)
        End If
    End Sub

    Public Enum ParamType
        Standard
        IfParam1
        IfParam2
        RaiseEventParam
        WhoObjParam
        StrParamStart = 100
    End Enum
End Class
