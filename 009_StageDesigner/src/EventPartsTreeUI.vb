''' <summary>
''' Builds a tree of event categories from the engine's global category list and places each shown
''' database item under the category node that its RunEventObject's category path leads to.
''' Assigning a non-null database through ShowParts calls UpdateList, which clears the tree,
''' rebuilds the category nodes with SetupCategory, skips items whose type name is on the hide list
''' or whose ShowEventTool is False, attaches the rest through SearchAddNode and finally raises
''' UpdateTree. FindCommand instead replaces the whole tree with one search-result root.
''' SelectedParts gives an item only when an item node, not a category node, is selected.
''' </summary>
Public Class EventPartsTreeUI
    Inherits System.Windows.Forms.TreeView

    Public Sub New()
        MyBase.New()

    End Sub

    Private lShowParts As RunEng.EventDataBase
    ''' <summary>
    ''' Entries are compared with the runtime type name of each item's RunEventObject by exact
    ''' string equality; changing this list does not rebuild the tree until UpdateList runs again.
    ''' </summary>
    Private lHideEventTypeNameList As New List(Of String)
    ''' <summary>
    ''' Raised only at the end of UpdateList, not after FindCommand replaces the tree.
    ''' </summary>
    Public Event UpdateTree(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Property HideEventTypeNameList() As List(Of String)
        Get
            Return lHideEventTypeNameList
        End Get
        Set(ByVal value As List(Of String))
            lHideEventTypeNameList = value
        End Set
    End Property


    Public ReadOnly Property SelectedParts() As RunEng.EventDBItem
        Get
            If Me.SelectedNode Is Nothing = False Then
                If TypeOf Me.SelectedNode.Tag Is RunEng.EventDBItem Then
                    Return DirectCast(Me.SelectedNode.Tag, RunEng.EventDBItem)

                Else
                    Return Nothing

                End If

            Else
                Return Nothing
            End If

        End Get
    End Property


    Public Property ShowParts() As RunEng.EventDataBase
        Get
            Return lShowParts
        End Get
        Set(ByVal value As RunEng.EventDataBase)
            lShowParts = value

            If value Is Nothing = False Then
                UpdateList()

            End If
        End Set
    End Property


    ''' <summary>
    ''' Recursive: the first call starts from EventEngine.EventCategories and adds top-level nodes
    ''' to the tree root, and each nested call adds child categories under the node passed in. A
    ''' node's children are filled before the node itself is attached, and every category node keeps
    ''' its category object in Tag so SearchAddNode can read its ID.
    ''' </summary>
    Private Sub SetupCategory(Optional ByVal setBase As RunEng.EventCategoryBase = Nothing, Optional ByRef setNode As TreeNode = Nothing)
        Dim chkBase As RunEng.EventCategoryBase
        If setBase Is Nothing Then
            chkBase = RunEng.EventEngine.EventCategories

        Else
            chkBase = setBase

        End If

        For Each pcat As RunEng.EventCategoryBaseItem In chkBase

            Dim ItemNode As New System.Windows.Forms.TreeNode
            ItemNode.Text = pcat.Name
            ItemNode.ImageKey = pcat.Name
            ItemNode.Tag = pcat

            If pcat.Item.Count > 0 Then
                SetupCategory(pcat.Item, ItemNode)

            End If

            If setNode Is Nothing Then
                Me.Nodes.Add(ItemNode)

            Else
                setNode.Nodes.Add(ItemNode)

            End If


        Next
    End Sub


    ''' <summary>
    ''' Descends one tree level per call, comparing category-node IDs with setEvent.Category(chkLen)
    ''' and skipping item nodes. For a path of (3, 7) with CategoryLength 2, it finds the root node
    ''' with ID 3, raises chkLen to 1, recurses into that node's children, finds ID 7, and returns
    ''' that node once chkLen reaches 2. If a level has no matching node, the result is Nothing.
    ''' </summary>
    Private Function SearchAddNode(ByRef setEvent As RunEng.IStageEvent, Optional ByRef setNodes As System.Windows.Forms.TreeNodeCollection = Nothing, Optional ByVal setLen As Integer = 0) As System.Windows.Forms.TreeNode
        Dim chkLen As Integer = setLen
        Dim chkNodes As System.Windows.Forms.TreeNodeCollection
        Dim ret As System.Windows.Forms.TreeNode = Nothing

        If setNodes Is Nothing Then
            chkNodes = Me.Nodes

        Else
            chkNodes = setNodes

        End If

        For Each Item As TreeNode In chkNodes
            If TypeOf Item.Tag Is RunEng.EventCategoryBaseItem = False Then
                Continue For

            End If

            Dim CastTag As RunEng.EventCategoryBaseItem = DirectCast(Item.Tag, RunEng.EventCategoryBaseItem)

            If CastTag.ID = setEvent.Category(chkLen) Then
                chkLen += 1
                ret = Item
                If chkLen >= setEvent.CategoryLength Then
                    Exit For

                Else
                    ret = SearchAddNode(setEvent, Item.Nodes, chkLen)
                    Exit For

                End If

            End If

        Next

        Return ret

    End Function


    ''' <summary>
    ''' Only one space is stripped at each end, so a term of two leading spaces keeps one, and
    ''' full-width spaces are turned into half-width ones before the term is split into words.
    ''' </summary>
    Public Sub FindCommand(ByVal Term As String)
        Me.Nodes.Clear()
        If Term = "" Then Exit Sub

        If Term.Substring(0, 1) = "　" Or Term.Substring(0, 1) = " " Then Term = Term.Substring(1)
        ' Needed because a term of a single space becomes empty after the first strip, and the
        ' next Substring call reads its last character.
        If Term = "" Then Exit Sub
        If Term.Substring((Term.Length - 1), 1) = "　" Or Term.Substring((Term.Length - 1), 1) = " " Then Term = Term.Substring(0, (Term.Length - 1))
        Term = Term.Replace("　", " ")

        Dim SplitCount As Integer
        Dim findImageList As New List(Of RunEng.EventDBItem)
        Dim SplitTerm() As String = RunEng.LoadCommaCmd.InputSplitCmd(" ", Term, 100, SplitCount)

        ' The search runs over the engine's whole event database, not over ShowParts, and it
        ' ignores the hide list.
        For Each imagedata As RunEng.EventDBItem In RunEng.EventEngine.EventDB
            Dim context As Integer = 0
            For SplitCounter As Integer = 0 To (SplitCount - 1)
                If imagedata.RunEventObject.Name.IndexOf(SplitTerm(SplitCounter)) >= 0 Then
                    context += 1
                End If

            Next
            ' An item is kept only when every word occurs in its name; for "red box" a name must
            ' contain both "red" and "box", in any order.
            If context = SplitCount Then
                findImageList.Add(imagedata)

            End If

        Next
        ' All hits go under one root node, and hits whose ShowEventTool is False are left out.
        Dim FindTreeNode As New TreeNode("検索結果")
        For Each imageitem As RunEng.EventDBItem In findImageList
            If imageitem.ShowEventTool = True Then
                Dim ItemNode As New TreeNode
                ItemNode.Text = imageitem.RunEventObject.Name
                ItemNode.Tag = imageitem
                FindTreeNode.Nodes.Add(ItemNode)
            End If
        Next
        Me.Nodes.Add(FindTreeNode)
        Me.ExpandAll()

    End Sub

    Public Sub UpdateList()
        Me.Nodes.Clear()

        SetupCategory()

        For Each p As RunEng.EventDBItem In lShowParts
            ' True means the item is shown; it turns False as soon as the item's type name is
            ' found on the hide list.
            Dim CancelFlag As Boolean = True

            For Each cancelText As String In lHideEventTypeNameList
                If cancelText = p.RunEventObject.GetType.Name Then
                    CancelFlag = False
                    Exit For

                End If

            Next

            If (CancelFlag = True AndAlso p.ShowEventTool = True) Then
                Dim lstItem As New TreeNode()

                lstItem.Text = p.RunEventObject.Name
                lstItem.Tag = p
                ' Both the text and the image key are the item's name, matching the category
                ' nodes, which are also keyed by name.
                lstItem.ImageKey = p.RunEventObject.Name

                SearchAddNode(p.RunEventObject).Nodes.Add(lstItem)

            End If

        Next

        RaiseEvent UpdateTree(Me, New EventArgs)
    End Sub

End Class
