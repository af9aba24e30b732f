''' <summary>
''' Stores one traced reference as the path of IDs that locates a StageDatabaseItem inside a
''' StageDatabase, along with the entry's own list ID. Setting ReferenceItem computes the ID path
''' from the database, and loading rebuilds the item from the path. In both cases ReferenceDataBase
''' must already be set.
''' </summary>
Public Class ReferenceTraceItem
    Implements IManageListItem
    Private lID As Integer
    Private RefItem As StageDatabaseItem
    Private RefDataBase As StageDatabase
    ''' <summary>
    ''' ID path from GetIDFromItem; this path, not the item object, is what gets saved.
    ''' </summary>
    Private RefItemIDAddr() As Integer

#Region "プロパティ"
    Public Property ReferenceDataBase() As StageDatabase
        Get
            Return RefDataBase
        End Get
        Set(ByVal value As StageDatabase)
            RefDataBase = value
        End Set
    End Property
    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(value As Integer)
            lID = value
        End Set
    End Property
    Public Property ReferenceItem() As StageDatabaseItem
        Get
            Return RefItem
        End Get
        Set(ByVal value As StageDatabaseItem)
            RefItem = value
            ' Recomputes the ID path on every assignment, so RefDataBase must not be Nothing at
            ' this point.
            SetIDFromRefItem()
        End Set
    End Property
#End Region

    Private Sub SetIDFromRefItem()
        RefItemIDAddr = RefDataBase.GetIDFromItem(RefItem)
    End Sub
    Private Sub SetRefItemFromIDs()
        RefItem = RefDataBase.SearchItemFromIDs(RefItemIDAddr)
    End Sub

    Const CMD_STARTID As String = "[scmdid]"
    Const CMD_ENDID As String = "[ecmdid]"

    Public Sub InputLoadStr(ByVal setStr As String)
        Dim setR As New IO.StringReader(setStr)
        Dim readL As String = ""
        Dim IDList As New CounterList(Of Integer)
        ' Skips the "[scmdid]" line; each following line up to "[ecmdid]" holds one integer of the
        ' path.
        setR.ReadLine()
        Do
            readL = setR.ReadLine
            If readL = CMD_ENDID Then
                Exit Do
            End If
            IDList.Add(CInt(readL))
        Loop
        ' When no IDs were read, 0 To -1 gives an empty array.
        ReDim RefItemIDAddr(0 To IDList.Count - 1)
        For i As Integer = 0 To IDList.Count - 1
            RefItemIDAddr(i) = IDList.Item(i)
        Next
        ' The line after "[ecmdid]" holds the entry's own ID.
        lID = CInt(setR.ReadLine)
        SetRefItemFromIDs()
    End Sub
    Public Function OutputSaveStr() As String
        Dim setStr As String = ""
        setStr &= CMD_STARTID & vbCrLf
        For i As Integer = 0 To RefItemIDAddr.Length - 1
            setStr &= RefItemIDAddr(i) & vbCrLf
        Next
        setStr &= CMD_ENDID & vbCrLf
        ' No line break follows the ID. Example: path {2,5} and ID 7 give
        ' "[scmdid]","2","5","[ecmdid]","7".
        setStr &= lID
        Return setStr
    End Function
End Class
