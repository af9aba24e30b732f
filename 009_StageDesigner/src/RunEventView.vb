' Three list controls show parts of a running project. RunningEventViewer lists queued events in a
' details view. RunningMap lists the project's maps. RunningPutObjInfo chains a map list to a
' placed-object list. In each control, assigning RunProject stores the project and rebuilds the
' list, and each selection getter returns the first selected item's Tag. In RunningPutObjInfo,
' picking a map feeds PutObjs and enables it, and a PutObjs selection change is re-raised to
' outside listeners.
Imports RunEng
Public Class RunningEventViewer
    Inherits ListView
    ''' <summary>
    ''' Setting Nothing stores it but keeps the old rows shown, because UpdateList exits early.
    ''' </summary>
    Property RunProject() As Projects
        Set(value As Projects)
            lProject = value
            UpdateList()
        End Set
        Get
            Return lProject
        End Get
    End Property
    Private lProject As Projects
    ReadOnly Property SelectedEventList As RunEng.EventList
        Get
            ' Only the first selected row counts; with nothing selected the caller gets Nothing.
            If Me.SelectedItems.Count = 0 Then Return Nothing
            Return Me.SelectedItems(0).Tag
        End Get
    End Property
    Sub New()
        Me.View = Windows.Forms.View.Details
        Me.Columns.Add("実行イベント", 150)
        Me.Columns.Add("実行元配置オブジェクト名称", 150)
        Me.Columns.Add("実行元オブジェクト", 150)
    End Sub
    Sub UpdateList()
        If lProject Is Nothing Then Exit Sub
        ' Clearing first makes repeated calls rebuild the list instead of appending duplicates.
        Me.Items.Clear()
        ' Rows come from the shared pool on Projects, not from lProject, which only decides
        ' whether a refresh runs.
        For Each li As EventList In Projects.RunEventEngine.EventPool
            'リストビュー項目に実行元イベント名称を設定する。
            Dim lvItem As New ListViewItem(li.ListName)
            'リストビュー-サブ項目に実行元配置オブジェクト名称を設定する。
            'リストビュー-第2サブ項目に～オブジェクト名称を設定する。
            lvItem.SubItems.Add(li.PutObject.Name)
            lvItem.SubItems.Add(li.PutObject.ObjectInformation.Name)
            'リストビュー-項目.TAGへオブジェクトインスタンスを格納。
            lvItem.Tag = li
            Me.Items.Add(lvItem)
        Next
    End Sub
End Class
Public Class RunningMap
    Inherits ListView
    Property RunProject() As Projects
        Get
            Return lRunProject
        End Get
        Set(value As Projects)
            lRunProject = value
            UpdateList()
        End Set
    End Property
    ReadOnly Property SelectedMap() As Maps
        Get
            If Me.SelectedItems.Count = 0 Then Return Nothing
            SelectedMap = Me.SelectedItems(0).Tag
        End Get
    End Property
    Private lRunProject As Projects
    Sub New()
        Me.View = Windows.Forms.View.List
    End Sub
    Sub UpdateList()
        If lRunProject Is Nothing Then Exit Sub
        Me.Items.Clear()
        For Each mp As Maps In lRunProject.RunMaps
            ' Nothing entries in RunMaps produce no row.
            If mp Is Nothing Then Continue For
            Dim li As New ListViewItem(mp.FileName)
            li.Tag = mp
            Me.Items.Add(li)
        Next
    End Sub
End Class
Public Class RunningPutObjInfo
    Property RunProject() As Projects
        Get
            Return lRunProject
        End Get
        Set(value As Projects)
            lRunProject = value
            ' Forwarding the project makes the map list rebuild at once.
            RunningMaps.RunProject = value
        End Set
    End Property
    Private lRunProject As Projects
    ReadOnly Property SelectedPutObject() As MapPutObject
        Get
            If PutObjs.SelectedPutObject Is Nothing Then Return Nothing
            Return PutObjs.SelectedPutObject
        End Get
    End Property
    Sub UpdateList()
        RunningMaps.UpdateList()
        ' The object list stays disabled after a refresh until a map is picked again.
        PutObjs.Enabled = False
    End Sub
    Private Sub RunningMaps_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RunningMaps.SelectedIndexChanged
        ' Deselecting also raises this event, and returning here leaves PutObjs on the last chosen
        ' map.
        If RunningMaps.SelectedMap Is Nothing Then Exit Sub
        PutObjs.ReferenceMap = RunningMaps.SelectedMap
        PutObjs.Enabled = True
    End Sub
    Private Sub PutObjs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PutObjs.SelectedIndexChanged
        ' Raised on every PutObjs selection change, including one that clears it, so listeners
        ' should expect Nothing.
        RaiseEvent SelectePutObjectChanged(Me, New EventArgs)
    End Sub
    Public Event SelectePutObjectChanged(ByVal sender As Object, ByVal e As System.EventArgs)
End Class
