' Shows a StageDatabase and its nested child databases as a tree: folder nodes carry the database
' in their Tag, and in Both mode item nodes carry the StageDatabaseItem they show. UpdateList
' rebuilds the whole tree from EditDataBase through UpdateBase. UpdateBase recurses over child
' databases and calls UpdateItem for their items, and UpdateNode sets each item node's tag, text
' and image key. The type filter, the type-name filter and ShowItemEnable decide what appears, but
' only on the next rebuild. The Selected* properties read the selected node's Tag, and the move
' and add methods change the tree in place without touching the database. StageDataBaseViewEx
' supplies an image list keyed by the same strings written into ImageKey.
Imports RunEng

Public Class StageDataBaseView
    Inherits TreeView

    Public Enum ShowType As Integer
        DataBaseOnly
        Both
	End Enum

	Public Enum SelectType As Integer
		DataItem
		DataBase
		Other
	End Enum

	Const IMAGEINDEX_OFFSET As Integer = 4
    Const IMAGEINDEX_REFITEM As Integer = 2
	Const IMAGEINDEX_REFOBJ As Integer = 2
	Public Const IMGKEY_FOLDER As String = "FolderIcon"

	Dim lDataBase As StageDatabase
    Dim lTypeFilter As StageDatabaseItem.DataType = StageDatabaseItem.DataType.None
    Dim lTypeNameFilter As String
    ''' <summary>
    ''' Set by TypeFilter and TypeNameFilter; when False, UpdateItem skips both filter checks, so
    ''' setting TypeFilter to None also turns off a type-name filter that is still set.
    ''' </summary>
    Dim flgFilter As Boolean = False
    Dim lViewType As ShowType = ShowType.Both
    ''' <summary>
    ''' When False, items and child databases whose Visible is False are left out of the tree; when
    ''' True they are shown, drawn in gray.
    ''' </summary>
    Dim flgShowItemEnable As Boolean = False

    Public Property ShowItemEnable As Boolean
        Get
            Return flgShowItemEnable
		End Get
        Set(ByVal value As Boolean)
            ' Unlike ViewMode, this setter does not rebuild the tree, so call UpdateList
            ' afterwards.
            flgShowItemEnable = value
		End Set
    End Property

    Public Property ViewMode As ShowType
        Get
            Return lViewType
        End Get
        Set(ByVal value As ShowType)
            lViewType = value
            UpdateList()
        End Set
    End Property

    Public Property TypeFilter As StageDatabaseItem.DataType
		Get
			Return Me.lTypeFilter
		End Get
		Set(ByVal value As StageDatabaseItem.DataType)
            ' Like ShowItemEnable, the new filter only applies on the next UpdateList.
            lTypeFilter = value
            If (value <> StageDatabaseItem.DataType.None) Then
                flgFilter = True
            Else
                flgFilter = False
            End If
        End Set
	End Property

    ''' <summary>
    ''' Comma-separated pieces of TypeNameFilter; UpdateItem compares each piece with the full type
    ''' name of an item's value.
    ''' </summary>
    Dim TypeNameFilters As New CounterList(Of String)
    Public Property TypeNameFilter As String
        Get
            Return Me.lTypeNameFilter
        End Get
        Set(ByVal value As String)
            lTypeNameFilter = value
            Dim fidx0 As Integer = 0
            Dim fidx As Integer
            TypeNameFilters.Clear()
            ' Nothing or an empty string ends here with the list cleared.
            If lTypeNameFilter = Nothing Then Exit Property
            ' Each comma closes the piece started at fidx0, and the tail after the last comma is
            ' added below. For "A,B" the comma at 1 adds "A" and sets fidx0 to 2, then
            ' Substring(2, 1) adds "B"; a trailing comma adds an empty piece.
            For fidx = 0 To (lTypeNameFilter.Length - 1)
                If lTypeNameFilter.Substring(fidx, 1) = "," Then
                    TypeNameFilters.Add(lTypeNameFilter.Substring(fidx0, fidx - fidx0))
                    fidx0 = fidx + 1
                End If
            Next
            TypeNameFilters.Add(lTypeNameFilter.Substring(fidx0, lTypeNameFilter.Length - fidx0))

            If value = "" Then
                Me.flgFilter = False
            Else
                Me.flgFilter = True
            End If
        End Set
    End Property

    Public Property EditDataBase As StageDatabase
        Get
            Return Me.lDataBase
        End Get
        Set(ByVal value As StageDatabase)
            Me.lDataBase = value
            UpdateList()
            ' Selects the root folder node after the rebuild so that the Selected* properties have
            ' a node to read.
            If value IsNot Nothing Then
                If Me.Nodes.Count > 0 Then Me.SelectedNode = Me.Nodes(0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Folder nodes give Nothing here; use SelectedDataBase for those.
    ''' </summary>
    Public ReadOnly Property SelectedDataItem As StageDatabaseItem
        Get
            If SelectedNode Is Nothing Then Return Nothing
            If TypeOf (SelectedNode.Tag) Is StageDatabaseItem Then Return SelectedNode.Tag
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SelectedDataBase As StageDatabase
        Get
            If SelectedNode Is Nothing Then Return Nothing
            If TypeOf (SelectedNode.Tag) Is StageDatabase Then Return SelectedNode.Tag
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SelectedType As SelectType
        Get
            If SelectedNode Is Nothing Then Return SelectType.Other
            If TypeOf (SelectedNode.Tag) Is StageDatabase Then
                Return SelectType.DataBase
            ElseIf TypeOf (SelectedNode.Tag) Is StageDatabaseItem Then
                Return SelectType.DataItem
            End If
            Return SelectType.Other
        End Get
    End Property

    ''' <summary>
    ''' Swaps the selected node with its previous sibling, only in the tree and not in the database.
    ''' Root nodes and first children are left alone. For index 2, both nodes are removed, the
    ''' sibling goes back in at 1, and then the selected node is inserted at 1, which pushes the
    ''' sibling to 2.
    ''' </summary>
    Public Sub SelectedItemUp()
        Dim lNode As TreeNode
        Dim lBaseNode As TreeNode
        Dim iNodeIdx As Integer
        Dim lNode_a As TreeNode

        If SelectedNode Is Nothing Then Exit Sub

        lBaseNode = SelectedNode.Parent
        If lBaseNode Is Nothing Then Exit Sub
        iNodeIdx = SelectedNode.Index
        If iNodeIdx - 1 < 0 Then Exit Sub

        lNode = Me.SelectedNode
        lNode_a = SelectedNode.Parent.Nodes(SelectedNode.Index - 1)

        ' Selection is cleared while the nodes are detached and is given back to the moved node at
        ' the end.
        Me.SelectedNode = Nothing
        ' Each node is detached from its own parent (Mono's root collection would not find them).
        lNode.Remove()
        lNode_a.Remove()
        lBaseNode.Nodes.Insert(iNodeIdx - 1, lNode_a)
        lBaseNode.Nodes.Insert(iNodeIdx - 1, lNode)
        Me.SelectedNode = lNode
    End Sub

    ''' <summary>
    ''' Mirror of SelectedItemUp. For index 1 of 3 siblings, the selected node is inserted at 1 and
    ''' then the next sibling is inserted at 1, which pushes the selected node to 2. The last child
    ''' does not move.
    ''' </summary>
    Public Sub SelectedItemDn()
        Dim lNode As TreeNode
        Dim lBaseNode As TreeNode
        Dim iNodeIdx As Integer
        Dim lNode_a As TreeNode

        If SelectedNode Is Nothing Then Exit Sub

        lBaseNode = SelectedNode.Parent
        If lBaseNode Is Nothing Then Exit Sub
        iNodeIdx = SelectedNode.Index
        If iNodeIdx + 1 >= lBaseNode.Nodes.Count Then Exit Sub

        lNode = Me.SelectedNode
        lNode_a = SelectedNode.Parent.Nodes(SelectedNode.Index + 1)

        Me.SelectedNode = Nothing
        lNode.Remove()
        lNode_a.Remove()
        lBaseNode.Nodes.Insert(iNodeIdx, lNode)
        lBaseNode.Nodes.Insert(iNodeIdx, lNode_a)
        Me.SelectedNode = lNode
    End Sub


    Public Sub FindDataItem(ByVal findItem As StageDatabaseItem)
        lFindDataItem(findItem, Me.Nodes)
    End Sub

	''' <summary>
	''' Depth-first search that matches by reference and walks only into folder nodes. Exit For
	''' leaves only the current level, so outer sibling folders are still searched after a match; if
	''' nothing matches, the selection is unchanged.
	''' </summary>
	Private Sub lFindDataItem(ByVal findItem As StageDatabaseItem, ByVal findNodeCollection As TreeNodeCollection)
		Dim findNode As TreeNode

        For Each findNode In findNodeCollection
            If TypeOf (findNode.Tag) Is StageDatabaseItem Then
                If CType(findNode.Tag, StageDatabaseItem) IsNot findItem Then Continue For
                SelectedNode = findNode
                Exit For
            ElseIf TypeOf (findNode.Tag) Is StageDatabase Then
                lFindDataItem(findItem, findNode.Nodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every node is recreated, so the previous selection and expanded state are lost.
    ''' </summary>
    Public Sub UpdateList()
        Nodes.Clear()

        UpdateBase(Nodes)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)

    End Sub

    ''' <summary>
    ''' The new node goes under the selected folder or beside the selected item, without the filters
    ''' being applied. With nothing selected, the tree is rebuilt and the item is selected only if
    ''' it is already in the database and passes the filters.
    ''' </summary>
    Public Sub AddListFromSelectedNode(ByVal AddItem As StageDatabaseItem)
        Dim NewNode As New TreeNode
        Call UpdateNode(NewNode, AddItem)

        If SelectedType = SelectType.DataBase Then
            Me.SelectedNode.Nodes.Add(NewNode)
        ElseIf SelectedType = SelectType.DataItem Then
            Me.SelectedNode.Parent.Nodes.Add(NewNode)
        Else
            UpdateList()
            FindDataItem(AddItem)
            Exit Sub
        End If
        Me.SelectedNode = NewNode
    End Sub

    ''' <summary>
    ''' Refreshes the text and icon of the selected item node after its item has been edited.
    ''' </summary>
    Public Sub UpdateListFromSelectedNode()
        If SelectedDataItem Is Nothing Then Exit Sub
        Call UpdateNode(Me.SelectedNode, Me.SelectedDataItem)
    End Sub

	Private Sub UpdateBase(ByVal setNode As TreeNodeCollection, Optional ByVal setfindItem As StageDatabase = Nothing)
		Dim newNode As TreeNode
		Dim dbItem As StageDatabase
		' A missing setfindItem means the walk starts from the root database.
		dbItem = IIf(setfindItem Is Nothing, lDataBase, setfindItem)
        If dbItem Is Nothing Then Exit Sub

        newNode = New TreeNode
        newNode.Text = dbItem.Name
        newNode.Tag = dbItem
        newNode.ImageKey = IMGKEY_FOLDER
        If dbItem.Visible = False Then newNode.ForeColor = Color.Gray
        setNode.Add(newNode)

        If lViewType = ShowType.Both Then
            Dim flgUpdate As Boolean
            flgUpdate = True
            ' The last node in setNode is the folder just added, so items become its children. In
            ' DataBaseOnly mode no item nodes are created.
            If flgUpdate Then UpdateItem(setNode.Item(setNode.Count - 1), dbItem)
        End If

        If dbItem.ChildItem IsNot Nothing Then
            Dim fidx As Integer
            Dim flgVisible As Boolean
            For fidx = 0 To dbItem.ChildItem.Count - 1
                flgVisible = True
                If flgShowItemEnable = False Then flgVisible = dbItem.ChildItem.Item(fidx).Visible
                ' Children nest under their parent's folder node. In Both mode a folder's items
                ' come before its child folders because UpdateItem runs first.
                If flgVisible Then UpdateBase(newNode.Nodes, dbItem.ChildItem(fidx))
            Next
        End If
    End Sub

	Private Sub UpdateItem(ByVal setNode As TreeNode, ByVal setBase As StageDatabase)
		Dim item As StageDatabaseItem
		Dim addNode As TreeNode
		For Each item In setBase
            Dim flgUpdate As Boolean = True

            If Me.flgFilter Then
                ' With name filters, an item stays only if its value's full type name equals one
                ' of the pieces; the DataType check below can still drop it, so both filters must
                ' pass.
                If TypeNameFilters.Count > 0 Then
                    flgUpdate = False
                    For Each fname In TypeNameFilters
                        If fname = item.Value.ThisType().FullName Then
                            flgUpdate = True
                        End If
                    Next
                End If

                If lTypeFilter <> StageDatabaseItem.DataType.None AndAlso lTypeFilter <> item.DataTypeIs Then flgUpdate = False
            End If
            If flgShowItemEnable = False Then
                If item.Visible = False Then flgUpdate = False
            End If
            If flgUpdate Then
                addNode = New TreeNode
                If item.Visible = False Then addNode.ForeColor = Color.Gray
                UpdateNode(addNode, item)
                setNode.Nodes.Add(addNode)
            End If
        Next
    End Sub

    Private Sub UpdateNode(ByRef setNode As TreeNode, ByVal setItem As StageDatabaseItem)
        setNode.Tag = setItem
        setNode.Text = setItem.Name

        ' References use their DataRef name as the image key and plain values use the full type
        ' name of the value, matching the keys registered in StageDataBaseViewEx.
        If setItem.Value.DataReferenceIs <> StageDatabaseItem.DataRef.Value Then
            setNode.ImageKey = setItem.Value.DataReferenceIs.ToString
        Else
            setNode.ImageKey = setItem.Value.ThisType.FullName
        End If
    End Sub

End Class


''' <summary>
''' Tree view that owns an image list mapping those keys to icons, and disposes it with the control.
''' </summary>
Public Class StageDataBaseViewEx
    Inherits StageDataBaseView

    Dim SetImageList As New ImageList

	Protected Overrides Sub Dispose(disposing As Boolean)
        SetImageList.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Public Sub New()
        MyBase.New()

        With SetImageList.Images
            .Add(StageDataBaseView.IMGKEY_FOLDER, My.Resources.lFolder3)
            .Add("", My.Resources.yazi2)

            .Add(StageDatabaseItem.DataRef.RefItem.ToString, My.Resources.Ref2)

            .Add(GetType(StageData_Int).FullName, My.Resources.NewIcon)
            .Add(GetType(StageData_String).FullName, My.Resources.Moji)
            .Add(GetType(StageData_Double).FullName, My.Resources.DoubleItem)
            .Add(StageDatabaseItem.DataRef.RefPutObjValue.ToString, My.Resources.LinkItem)
            .Add(GetType(StageData_PutObj).FullName, My.Resources.NewChara)
            .Add(GetType(StageData_MapID).FullName, My.Resources.StageMap)
            .Add(StageDatabaseItem.DataRef.RefPutObj.ToString, My.Resources.refNewChara)
            .Add(GetType(StageData_ConnectPoint).FullName, My.Resources.juuji2)
            .Add(GetType(StageData_KeyID).FullName, My.Resources.Button)
            .Add(GetType(StageData_ObjKindID).FullName, My.Resources.Hako)
            .Add(GetType(StageData_EnumInt).FullName, My.Resources.lst)
            .Add(GetType(StageData_SoundID).FullName, My.Resources.CD)
        End With

        Me.ImageList = SetImageList
        ' Selected nodes use the image at index 1, the second one added above, because no node
        ' sets its own selected image.
        Me.SelectedImageIndex = 1
    End Sub
End Class
