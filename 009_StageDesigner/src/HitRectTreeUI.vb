' Shows an object's hit rectangles as a two-level tree under two fixed roots: the first holds
' traffic rectangles and the second holds every other rectangle type. Assigning EditObject
' rebuilds the tree through UpdateList. Each leaf keeps its RectInfo in Tag, which SelectedHitRect
' reads and FindRectInfo matches. SelectedHitRectTypeIs relies on the root order that UpdateList
' creates.
Imports RunEng

Public Class HitRectTreeUI
    Inherits TreeView

    Public Enum NodeType
        TRAFFICHIT
        HIT
    End Enum

    Private imgHitRectList As New ImageList

    Private lEditObject As MapObjects
    Public Property EditObject() As MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As MapObjects)
            lEditObject = value
            ' Assigning Nothing leaves the previous tree on screen, because UpdateList is skipped.
            If Not value Is Nothing Then
                UpdateList()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 選択中のRectInfoを取得する。
    ''' </summary>
    Public Property SelectedHitRect() As RectInfo
        Get
            If SelectedNode Is Nothing Then
                Return Nothing
            End If
            ' Root nodes are added without a Tag, so selecting a root gives Nothing here.
            Return SelectedNode.Tag
        End Get
        Set(ByVal value As RectInfo)
            FindRectInfo(value)
        End Set
    End Property
    ''' <summary>
    ''' 選択中の矩形がどのタイプであるかを返す
    ''' </summary>
    Public ReadOnly Property SelectedHitRectTypeIs() As NodeType
        Get
            ' A root is classified by itself and a leaf by its parent. Anything not at or under
            ' the second root counts as traffic.
            If SelectedNode.Parent Is Nothing Then
                If SelectedNode Is Nodes(1) Then
                    Return NodeType.HIT
                Else
                    Return NodeType.TRAFFICHIT
                End If
            Else
                If SelectedNode.Parent Is Nodes(1) Then
                    Return NodeType.HIT
                Else
                    Return NodeType.TRAFFICHIT
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' 指定したRectInfoを選択させる
    ''' </summary>
    ''' <param name="findVal">見つけるRectInfo</param>
    Public Sub FindRectInfo(ByVal findVal As RectInfo)
        For Each baseNode As TreeNode In Nodes
            For Each dataNode As TreeNode In baseNode.Nodes
                ' Matching is by reference, not by equal values. Exit For leaves only the inner
                ' loop, so the other root is still searched.
                If CType(dataNode.Tag, RectInfo) Is findVal Then
                    SelectedNode = dataNode

                    Exit For
                End If
            Next
        Next
    End Sub
    Public Sub UpdateList()
        If Not lEditObject Is Nothing Then
            Nodes.Clear()
            ' Images are loaded only on the first build, so later rebuilds reuse indexes 0 to 3.
            ' Index 2 is shown for whichever node is selected.
            If imgHitRectList.Images.Count = 0 Then
                imgHitRectList.Images.Add(My.Resources.lFolder)
                imgHitRectList.Images.Add(My.Resources.kukei)
                imgHitRectList.Images.Add(My.Resources.yazi2)
                imgHitRectList.Images.Add(My.Resources.saigaikaku)
                Me.ImageList = imgHitRectList
                Me.SelectedImageIndex = 2
            End If
            ' Root order matters: index 0 holds traffic rectangles and index 1 holds the rest,
            ' which the loop below and SelectedHitRectTypeIs depend on.
            Nodes.Add("", "通行の判定矩形", 0)
            Nodes.Add("", "オブジェクト同士の判定矩形", 0)
            ''リストに登録
            Dim r As RectInfo
            For Each r In lEditObject.HitRects
                Dim nl As New TreeNode
                nl.Tag = r
                nl.Text = r.Name
                ' The rectangle whose ID equals ParentObjectRectID gets image 3, and every other
                ' rectangle gets image 1.
                If r.ID = lEditObject.ParentObjectRectID Then
                    nl.ImageIndex = 3
                Else
                    nl.ImageIndex = 1
                End If

                If r.RectangleType = RectInfo.RectType.Traffic Then
                    Nodes(0).Nodes.Add(nl)
                Else
                    Nodes(1).Nodes.Add(nl)
                End If
            Next
            ExpandAll()
        End If

    End Sub
End Class
