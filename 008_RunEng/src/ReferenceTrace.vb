''' <summary>
''' Keeps a list of ReferenceTraceItem entries, each tied to the StageDatabase passed to the
''' constructor, and saves or restores them as text. SearchFromReferenceItem finds an entry by the
''' database item it points at, and DeleteItem uses it to remove that entry. SetTrace links each
''' matching entry's ReferencePutObject to a placed object with the same trace tag and object ID. In
''' the text form each item sits between "[cmdstart]" and "[cmdend]" lines, and the list ends with
''' "[refend]".
''' </summary>
Public Class ReferenceTrace
    Inherits ItemManageList(Of ReferenceTraceItem)
    Private lRootDataBase As StageDatabase
    Const CMD_STARTITEM As String = "[cmdstart]"
    Const CMD_ENDITEM As String = "[cmdend]"
    Const CMD_END As String = "[refend]"
    Public Sub New(ByVal setRootDB As StageDatabase)
        lRootDataBase = setRootDB
    End Sub
    Public Sub Add(ByVal setItem As ReferenceTraceItem)
        ' A new ID comes from SetID. The root database is handed over because the item's
        ' ReferenceItem setter needs it to compute the ID path.
        setItem.ID = SetID()
        setItem.ReferenceDataBase = lRootDataBase
        MyBase.Add(setItem)
    End Sub
    Public Function SearchFromReferenceItem(ByVal refItem As StageDatabaseItem) As ReferenceTraceItem
        For Each i As ReferenceTraceItem In Me
            ' Compares by instance identity, so only the very same StageDatabaseItem object
            ' matches; the first match is returned.
            If CType(i.ReferenceItem, StageDatabaseItem) Is refItem Then
                Return CType(i, ReferenceTraceItem)
            End If
        Next
        Return Nothing
    End Function
    Public Sub DeleteItem(ByVal refItem As StageDatabaseItem)
        Dim delItem = SearchFromReferenceItem(refItem)
        If delItem Is Nothing = False Then
            Remove(delItem)
        End If
    End Sub
    Public Sub SetTrace(ByVal setPutObj As MapPutObject)
        For Each i As ReferenceTraceItem In Me

            ' The referenced item's Value must be a ReferencePutObject, otherwise this cast
            ' throws.
            Dim refData = CType(CType(i.ReferenceItem, StageDatabaseItem).Value, ReferencePutObject)
            Dim refBase = refData.ReferenceBase
            ' Both tag and object ID must match, and every matching entry is updated, not only the
            ' first.
            If refBase.ReferenceTag = setPutObj.TraceTag And refBase.ReferenceObjectID = setPutObj.ObjectID Then
                refBase.ReferencePutObj = setPutObj
            End If

        Next
    End Sub
#Region "ファイル入出力"
    Public Sub Load(ByVal FileName As String)
        ' A missing file leaves the list unchanged.
        If IO.File.Exists(FileName) = False Then
            Exit Sub
        End If

        Dim Reader As New IO.StreamReader(FileName)
        Dim setStr As String
        setStr = Reader.ReadToEnd
        InputLoadStr(setStr)
        Reader.Close()
        Reader.Dispose()
    End Sub
    Public Sub Save(ByVal FileName As String)
        Dim SW As New IO.StreamWriter(FileName)
        SW.Write(OutputSaveStr)
        SW.Close()
        SW.Dispose()
    End Sub
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim setR As New IO.StringReader(setStr)
        Dim readL As String
        Dim i As Integer = 0
        WaitInfo.SetWaitMsg("トレース情報を読み込んでいます...")
        WaitInfo.SetVal(0)
        Do
            WaitInfo.SetVal(i)
            readL = setR.ReadLine
            ' Stops at end of text or at the "[refend]" line; any other line here is taken as the
            ' item's "[cmdstart]" line without checking it.
            If readL Is Nothing OrElse readL = CMD_END Then
                Exit Do
            End If
            Dim setItemStr As String = ""
            Do
                readL = setR.ReadLine
                If readL Is Nothing Then
                    ' Text that ends inside an item drops that partly read item and ends loading.
                    Exit Sub
                End If
                ' Lines are collected up to and including "[cmdend]", so the item text starts with
                ' its "[scmdid]" line.
                setItemStr &= readL & vbCrLf
                If readL = CMD_ENDITEM Then
                    Exit Do
                End If
            Loop
            Dim setTraceItem As New ReferenceTraceItem
            ' The database must be set before InputLoadStr, because the item resolves its ID path
            ' against it while loading.
            setTraceItem.ReferenceDataBase = lRootDataBase
            setTraceItem.InputLoadStr(setItemStr)
            ' MyBase.Add skips this class's Add, so the ID read from the text is kept instead of a
            ' new one from SetID.
            MyBase.Add(setTraceItem)
            i += 1
        Loop
    End Sub
    Public Function OutputSaveStr() As String
        Dim SaveStr As String = ""
        For i As Integer = 0 To Me.Count - 1
            SaveStr &= "[cmdstart]" & vbCrLf
            ' Each item's text gets a line break after it, since the item's own text ends without
            ' one.
            SaveStr &= Item(i).OutputSaveStr & vbCrLf
            SaveStr &= "[cmdend]" & vbCrLf
        Next
        SaveStr &= CMD_END
        Return SaveStr
    End Function

#End Region

End Class
