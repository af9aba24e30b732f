' Hosts the project's map list in a window that stays alive between openings. User actions are
' passed up as events rather than handled here. The owner handles adding, deleting and opening
' maps, while this form only refreshes lstMap from the project after its own actions.
Imports RunEng
Public Class frmMapList
    Public Event AddMapButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DeleteMapButtonClick(ByVal sender As Object, ByVal e As DeleteMapEventArgs)
    Public Event SelectedMap(ByVal sender As Object, ByVal e As SelectMapEventArgs)

    Private lReferenceProject As Projects

    Public Property ReferenceProject() As Projects
        Get
            Return lReferenceProject
        End Get
        Set(ByVal value As Projects)
            lReferenceProject = value
            ' lstMap is pointed at the project and refreshed only for a non-null value. Nothing
            ' leaves it showing the previous project.
            If value IsNot Nothing Then
                lstMap.EditProject = lReferenceProject
                lstMap.UpdateMapList()
            End If
        End Set
    End Property

    Public Sub UpdateList()
        lstMap.UpdateMapList()
    End Sub
    Public Sub New(ByVal setProj As Projects)
        ' InitializeComponent must run first, because the ReferenceProject setter uses lstMap.
        Me.InitializeComponent()
        Me.ReferenceProject = setProj
    End Sub

    Private Sub lstMap_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMap.DoubleClick
        ' SelectedMap is raised only when a map is selected, so double-clicking empty space does
        ' nothing.
        If lstMap.SelectedMap Is Nothing = False Then
            RaiseEvent SelectedMap(Me, New SelectMapEventArgs(lstMap.SelectedMap))
        End If
    End Sub

    Private Sub btnAddMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddMap.Click
        RaiseEvent AddMapButtonClick(Me, New EventArgs)
    End Sub

    Private Sub btnUpdateMapList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateMapList.Click
        lstMap.UpdateMapList()
    End Sub

    Private Sub btnDeleteMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteMap.Click
        ' Handlers run before RaiseEvent returns, so the refresh below sees whatever the owner
        ' deleted.
        RaiseEvent DeleteMapButtonClick(Me, New DeleteMapEventArgs(lstMap.SelectedNode, lstMap.SelectedMapInfo))

        lstMap.UpdateMapList()

    End Sub

    Private Sub frmMapList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled and the form is hidden, so the same instance keeps its project and
        ' event handlers and can be shown again.
        e.Cancel = True
        Me.Hide()

    End Sub
End Class
