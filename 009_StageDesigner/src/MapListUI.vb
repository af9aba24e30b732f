' A tree view that lists an edit project's maps under folder nodes, one folder per map group.
' Setting EditProject rebuilds the tree through UpdateMapList. Folder nodes keep their
' MapGroupDataItem in Tag, and map nodes keep the map's index into MapFileList as an Integer Tag.
' SelectedMapInfo and SelectedMap read that index back from the selected node, so selecting a
' folder gives Nothing.
Imports RunEng

Public Class MapListUI
    Inherits TreeView

    ''' <summary>
    ''' Images are added in a fixed order, which makes their indexes 0, 1 and 2. SelectedImageIndex
    ''' = 2 and the map nodes' ImageIndex = 1 rely on those indexes.
    ''' </summary>
    Private lImages As New ImageList

    Public Sub New()
        MyBase.New()

        ' If loading a resource image throws, the exception is swallowed, so the control is still
        ' created, just without its images.
        Try
            lImages.Images.Add(My.Resources.lFolder3)
            lImages.Images.Add(My.Resources.NewIcon)
            lImages.Images.Add(My.Resources.yazi2)
            Me.ImageList = lImages
            SelectedImageIndex = 2
        Catch
        End Try
    End Sub

    Private lEditProject As Projects

    Public Property EditProject As Projects
        Get
            Return lEditProject
        End Get
        Set(value As Projects)
            ' Nothing is stored, but the tree is not rebuilt, so the old nodes stay visible.
            lEditProject = value
            If value Is Nothing Then
                Exit Property
            End If

            UpdateMapList()
        End Set
    End Property

    Public ReadOnly Property SelectedMap As Maps
        Get
            If Not MyBase.SelectedNode Is Nothing Then
                ' Folder nodes carry a MapGroupDataItem, so a Tag that is not an Integer means a
                ' folder is selected.
                If TypeOf MyBase.SelectedNode.Tag Is Integer = False Then
                    Return Nothing
                End If
                If MyBase.SelectedNode Is Nothing Then
                    Return Nothing
                End If
                Dim lID As Integer = CInt(MyBase.SelectedNode.Tag)
                ' A new Maps object is built from the list entry on every read, so two reads never
                ' return the same instance.
                Dim lItem As New RunEng.Maps(lEditProject.MapFileList.Item(lID).ID, lEditProject.MapFileList.Item(lID).StringTag, True, lEditProject.MapFileList.Item(lID).FullFileName, False, Nothing, lEditProject.ObjectFileList, lEditProject.MapFileList)
                If lItem Is Nothing Then
                    Return Nothing
                End If
                Return lItem
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SelectedMapInfo() As MapListItem
        Get
            If Not MyBase.SelectedNode Is Nothing Then
                If TypeOf MyBase.SelectedNode.Tag Is Integer = False Then
                    Return Nothing
                End If
                If MyBase.SelectedNode Is Nothing Then
                    Return Nothing
                End If
                Dim lID As Integer = CInt(MyBase.SelectedNode.Tag)
                ' Unlike SelectedMap, this returns the MapFileList entry itself.
                Dim lItem As MapListItem = lEditProject.MapFileList.Item(lID)
                If lItem Is Nothing Then
                    Return Nothing
                End If
                Return lItem
            End If
            Return Nothing
        End Get
    End Property

    Public Sub UpdateMapList()
        ' The tree is cleared first, so any early exit below leaves it empty.
        MyBase.Nodes.Clear()

        If lEditProject.MapGroups Is Nothing Then Exit Sub

        If lEditProject.MapFileList Is Nothing Then Exit Sub

        If lEditProject.MapFileList.Count = 0 Then Exit Sub

        ' Group folders are added before any maps, so Nodes(0) to Nodes(MapGroups.Count - 1)
        ' follow the MapGroups order, which the inner loop below depends on.
        For Each lItem As MapGroupDataItem In lEditProject.MapGroups
            Dim lFolder As New TreeNode
            lFolder.Tag = lItem
            lFolder.Text = lItem.Name
            MyBase.Nodes.Add(lFolder)
        Next

        Dim i As Integer
        ' For example, map index 3 with GroupId 5 becomes a child of the folder whose group ID is
        ' 5, with Tag = 3. A map whose GroupId matches no group is not shown.
        For i = 0 To lEditProject.MapFileList.Count - 1
            Dim lItem As MapListItem = lEditProject.MapFileList.Item(i)
            Dim lFolder As New TreeNode
            For lg As Integer = 0 To lEditProject.MapGroups.Count - 1
                Dim lg1 As MapGroupDataItem = Nodes(lg).Tag
                If lg1.ID = lItem.GroupId Then
                    lFolder.Text = lItem.FileName
                    lFolder.Tag = i
                    lFolder.ImageIndex = 1
                    Nodes(lg).Nodes.Add(lFolder)
                End If

            Next
        Next
    End Sub
End Class
