' Copies a tree of StageDatabase groups and their data items into a destination database.
' Check_CopyDataBase first rebuilds the group hierarchy and records each source/new group pair in
' a CopyChildBaseInfos list. It then walks the source again and uses those pairs to put a clone of
' every item into the matching new group. The other public methods copy a single item or group
' together with only the chain of groups above it, reusing destination groups whose name equals
' the source name plus the suffix. Each new group or item raises MadeChildDataBase or
' MadeDataItem, and the record lists also keep an item from being cloned twice.
Imports RunEng

Namespace CopyDataBase
Public Class CopyDataBase

    Public Event MadeDataItem(ByVal sender As Object, ByVal e As MadeDataItemEventArgs)
    Public Event MadeChildDataBase(ByVal sender As Object, ByVal e As MadeDatabaseEventArgs)

    ''' <summary>
    ''' Groups are built before items because CopyDataItems finds each new group through copyChild.
    ''' The lists passed in are never read: fresh ones are built and handed back through the ByRef
    ''' parameters.
    ''' </summary>
    Public Sub Check_CopyDataBase(ByVal srcDataBase As StageDatabase, ByVal destDataBase As StageDatabase, _
                                  ByRef getCopyChildInformation As CopyChildBaseInfos, _
                                  ByRef getCopyDataItemInformation As CopyDataItemInfos)

        Dim copyChild As New CopyChildBaseInfos
        MakeChildBases(srcDataBase, destDataBase, copyChild)

        Dim copydata As New CopyDataItemInfos
        CopyDataItems(srcDataBase, destDataBase, copyChild, copydata)

        getCopyChildInformation = copyChild
        getCopyDataItemInformation = copydata
    End Sub

    ''' <summary>
    ''' Depth first: each source child gets a new group under dest, then its own children are copied
    ''' under that new group, so the copy keeps the source nesting.
    ''' </summary>
    Private Sub MakeChildBases(ByVal src As StageDatabase, ByVal dest As StageDatabase, ByRef getCopyResults As CopyChildBaseInfos)
        For Each CItem As StageDatabase In src.ChildItem
            Dim newDest As StageDatabase = MakeChildBase(CItem, dest, getCopyResults)
            If CItem.ChildItem.Count > 0 Then
                MakeChildBases(CItem, newDest, getCopyResults)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The clone is cleared before it is attached. Its ID comes from dest's child list, and its
    ''' name gets addStr appended, which is the name lCopyChildBase later matches on. The event is
    ''' raised before the pair is added to copyResult.
    ''' </summary>
    Protected Friend Function MakeChildBase(ByVal srcBase As StageDatabase, ByVal dest As StageDatabase, ByVal copyResult As CopyChildBaseInfos, Optional addStr As String = "") As StageDatabase
        Dim newChild As StageDatabase = CType(srcBase.DeepClone, StageDatabase)
        newChild.Clear()
        newChild.ID = dest.ChildItem.SetID()
        newChild.Name = newChild.Name & addStr
        dest.ChildItem.Add(newChild)
        dest.ChildItem.InitializeIdManages()
        RaiseEvent MadeChildDataBase(Me, New MadeDatabaseEventArgs(newChild, dest))
        copyResult.Add(New CopyChildBaseInfo(srcBase, newChild))
        Return newChild
    End Function

    ''' <summary>
    ''' Clones the item with a new StringTag so the copy does not share the source's tag. It does no
    ''' duplicate check and records nothing, so callers that need records add them.
    ''' </summary>
    Protected Friend Function CopyDataItem(ByVal srcItem As StageDatabaseItem, ByVal dest As StageDatabase) As StageDatabaseItem
        Dim newDataItem As StageDatabaseItem = CType(srcItem.DeepClone, StageDatabaseItem)
        newDataItem.StringTag = StageDatabaseItem.MakeStringTag()
        dest.Add(newDataItem, True)
        RaiseEvent MadeDataItem(Me, New MadeDataItemEventArgs(newDataItem, dest))
        Return newDataItem
    End Function

    ''' <summary>
    ''' Ensures the chain of groups that holds srcItem under srcBase exists in destBase, then copies
    ''' the item into the innermost group unless getCopyDataInfo already lists it.
    ''' </summary>
    Public Sub CopyDataItem(ByVal srcItem As StageDatabaseItem, ByVal srcBase As StageDatabase, ByVal destBase As StageDatabase, ByVal setChildBaseCopyInfo As CopyChildBaseInfos, ByRef getCopyDataInfo As CopyDataItemInfos, Optional ByVal addStr As String = "")
        Dim getChild As StageDatabase
        Dim addr() As Integer = srcBase.GetIDFromItem(srcItem)
        getChild = CopyChildBase(srcItem, srcBase, destBase, setChildBaseCopyInfo, addStr)
        CopyDataItem(srcItem, getChild, getCopyDataInfo, addStr)
    End Sub


    ''' <summary>
    ''' The group's full id path is used, so the group itself and all of its ancestors are found or
    ''' made in destBase.
    ''' </summary>
    Public Function CopyChildBase(ByVal srcChildBase As StageDatabase, ByVal srcRootBase As StageDatabase, ByVal destBase As StageDatabase, ByVal setChildBaseCopyInfo As CopyChildBaseInfos, Optional ByVal addStr As String = "") As StageDatabase
        Dim addrs() As Integer = srcRootBase.GetIDFromBase(srcChildBase)
        Return lCopyChildBase(addrs, srcRootBase, destBase, setChildBaseCopyInfo, addStr)
    End Function

    ''' <summary>
    ''' The last id is dropped to leave the path of the item's group. For example, {2, 5, 9} becomes
    ''' {2, 5}. With one id the item sits directly in the root, so destBase is returned; so it is for an
    ''' item outside srcRootBase (an object database item, already copied by CopyToEventDBFromObjDB).
    ''' </summary>
    Public Function CopyChildBase(ByVal srcChildItem As StageDatabaseItem, ByVal srcRootBase As StageDatabase, ByVal destBase As StageDatabase, ByVal setChildBaseCopyInfo As CopyChildBaseInfos, Optional ByVal addStr As String = "") As StageDatabase
        Dim addrs() As Integer = srcRootBase.GetIDFromItem(srcChildItem)
        If addrs IsNot Nothing AndAlso addrs.Length >= 2 Then
            ' VB declares an upper bound, not a length, so with 3 ids addrs2(1) holds 2 elements
            ' and the copy takes the first 2.
            Dim addrs2(addrs.Length - 2) As Integer
            Array.Copy(addrs, addrs2, addrs.Length - 1)
            Return lCopyChildBase(addrs2, srcRootBase, destBase, setChildBaseCopyInfo, addStr)
        Else
            Return destBase
        End If

    End Function

    ''' <summary>
    ''' For each id in Addr, the source child with that id is taken one level down. A destination
    ''' child named like it plus addStr is reused, otherwise one is made. For example, {2, 5} with
    ''' addStr "_c" reuses or creates "A_c", then "B_c" inside it. An empty Addr returns destBase.
    ''' The name loop does not exit early, so if several children match, the last one wins.
    ''' </summary>
    Private Function lCopyChildBase(ByVal Addr() As Integer, ByVal srcRootBase As StageDatabase, ByVal destBase As StageDatabase, ByVal setChildBaseCopyInfo As CopyChildBaseInfos, Optional ByVal addStr As String = "") As StageDatabase
        Dim getItem As StageDatabase = srcRootBase
        Dim getChild As StageDatabase = destBase
        For Lc As Integer = 0 To Addr.Length - 1
            Dim setLib As StageDatabase = getItem.ChildItem.SearchIDItem(Addr(Lc))
            Dim res As Boolean = True
            For Each citem As StageDatabase In getChild.ChildItem
                If citem.Name = setLib.Name & addStr Then
                    res = False
                    getChild = citem
                End If
            Next
            If res = True Then
                getChild = MakeChildBase(setLib, getChild, setChildBaseCopyInfo, addStr)
            End If
            getItem = setLib
        Next
        Return getChild
    End Function

    ''' <summary>
    ''' Items are matched by reference. Because the suffix is appended after the inner CopyDataItem
    ''' has raised MadeDataItem, listeners see the name without addstr.
    ''' </summary>
    Private Sub CopyDataItem(ByVal srcItem As StageDatabaseItem, ByVal dest As StageDatabase, ByRef getCopyDataInfo As CopyDataItemInfos, Optional ByVal addstr As String = "")
        Dim res As Boolean = True
        For Each LCopyresult As CopyDataItemInfo In getCopyDataInfo
            If LCopyresult.oldDataItem Is srcItem = True Then
                res = False
                Exit For
            End If
        Next

        If res = True Then
            Dim newItem As StageDatabaseItem = CopyDataItem(srcItem, dest)
            newItem.Name = newItem.Name & addstr
            If getCopyDataInfo Is Nothing = False Then
                getCopyDataInfo.Add(New CopyDataItemInfo(srcItem, newItem))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Items sitting directly in src go into dest. Each source child is then matched by reference
    ''' to its recorded new group and copied into it recursively. A child with no recorded pair is
    ''' skipped, and so is everything under it.
    ''' </summary>
    Private Sub CopyDataItems(ByVal src As StageDatabase, ByVal dest As StageDatabase, ByVal setChildBaseCopyInfo As CopyChildBaseInfos, ByRef getCopyDataInfo As CopyDataItemInfos)
        For Each item As StageDatabaseItem In src
            CopyDataItem(item, dest, getCopyDataInfo)
        Next

        If setChildBaseCopyInfo Is Nothing = False Then
            For Each child As StageDatabase In src.ChildItem
                For Each useInfo As CopyChildBaseInfo In setChildBaseCopyInfo
                    If useInfo.oldChildBase Is child = True Then
                        CopyDataItems(child, useInfo.newChildBase, setChildBaseCopyInfo, getCopyDataInfo)
                    End If
                Next
            Next
        End If
    End Sub

End Class


''' <summary>
''' Source/new group pairs, in the order the groups were created.
''' </summary>
Public Class CopyChildBaseInfos
    Inherits List(Of CopyChildBaseInfo)
End Class

''' <summary>
''' Pairs a source group with the group made from it; lookups compare oldChildBase by reference.
''' </summary>
Public Class CopyChildBaseInfo
    Private oldChild As StageDatabase
    Private newChild As StageDatabase

    Public ReadOnly Property oldChildBase As StageDatabase
        Get
            Return oldChild
        End Get
    End Property

    Public ReadOnly Property newChildBase As StageDatabase
        Get
            Return newChild
        End Get
    End Property
    Public Sub New(setoldChild As StageDatabase, setNewChild As StageDatabase)
        oldChild = setoldChild
        newChild = setNewChild
    End Sub
End Class


''' <summary>
''' Source/new item pairs; they are also checked to keep an item from being copied twice.
''' </summary>
Public Class CopyDataItemInfos
    Inherits List(Of CopyDataItemInfo)
End Class

End Namespace
