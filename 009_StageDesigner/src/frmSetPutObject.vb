''' <summary>
''' Dialog that lets the user pick a map from a project's map tree and then a put object on that
''' map, exposing both choices through SelectedMap and SelectedPutObj. Setting ReferenceProject
''' fills the tree, and each tree selection passes the chosen map to the put-object list.
''' </summary>
Public Class frmSetPutObject
    Public Property ReferenceProject() As RunEng.Projects
        Get
            Return Me.lRefProject
        End Get
        Set(ByVal value As RunEng.Projects)
            Me.lRefProject = value
            ' A Nothing project is stored but leaves the map tree as it was.
            If value IsNot Nothing Then
                Me.SetupForm()
            End If
        End Set
    End Property
    Private lRefProject As RunEng.Projects

    Public ReadOnly Property SelectedPutObj() As RunEng.MapPutObject
        Get
            Return lstPutObjects.SelectedPutObject
        End Get
    End Property

    Public ReadOnly Property SelectedMap() As RunEng.Maps
        Get
            Return Me.lRefMap
        End Get
    End Property

    Protected Overridable Sub SetupForm()
        Me.lstMap.EditProject = Me.lRefProject
    End Sub

    Private Sub lstMap_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles lstMap.AfterSelect
        Dim lNewMap As RunEng.Maps = Me.lstMap.SelectedMap
        ' Nodes without a map are ignored, so the previous map stays selected.
        If lNewMap IsNot Nothing Then
            ' The previous map is disposed before it is replaced.
            If lRefMap IsNot Nothing Then
                lRefMap.Dispose()
            End If
            lRefMap = lNewMap
            Me.lstPutObjects.ReferenceMap = lRefMap
        End If
    End Sub

    ''' <summary>
    ''' Empty hook that subclasses can override; it runs on every put-object selection change.
    ''' </summary>
    Public Overridable Sub OnSelectedPutItem()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lstPutObjects_ChangedSelectedPutObject(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPutObjects.ChangedSelectedPutObject
        OnSelectedPutItem()
    End Sub
    Private lRefMap As RunEng.Maps

    Private Sub frmSetPutObject_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The last selected map is disposed with the form, so read SelectedMap before disposing
        ' the dialog.
        If Me.lRefMap IsNot Nothing Then
            lRefMap.Dispose()
        End If
    End Sub
End Class
