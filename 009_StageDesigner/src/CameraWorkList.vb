' A user control that lists the camera routes of one MapCamera, one row per route showing its name
' and (X,Y) position. It lets the user add, delete, select and start editing those routes. Setting
' EditCamera drops the old selection and rebuilds the rows. Selecting a row stores that route and
' its camera entry and readies it on the camera by ID, then raises SelectedCameraWorkChanged. Row
' i is read as CameraRoutes item i, so the rows are rebuilt after each change to the collection.
' Editing, deletion notices and position lookups are passed to the host through events.
Imports RunEng

Public Class CameraWorkList
    Private lCamera As MapCamera
    ''' <summary>
    ''' The CameraRoutes entry of the selected row, set by SearchSelectedRoute and cleared when the
    ''' camera is replaced or routes are deleted.
    ''' </summary>
    Private lEditCamera As CameraRoute
    ''' <summary>
    ''' The Route of that same entry; UpdateWorkList restores the selected row only while this is
    ''' set.
    ''' </summary>
    Private lEditRoute As RouteInformation
    Const MSG_INPUT_ROUTENAME As String = "このルートに名称を設定してください。"
    Const DEFAULT_NAME As String = "名称未設定"


    Public Event StartRouteEdit(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DeleteRoute(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SelectedCameraWorkChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)
    Public Event FindCameraPosRequest(ByVal sender As Object, ByVal e As FindCameraPosEventArgs)

    Public Property EditCamera() As MapCamera
        Get
            Return lCamera
        End Get
        Set(ByVal value As MapCamera)
            ' The selection is dropped before rebuilding, so UpdateWorkList does not carry a row
            ' index over from the previous camera.
            lCamera = value
            lEditRoute = Nothing
            lEditCamera = Nothing

            If Not value Is Nothing Then
                Call UpdateWorkList()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds every row from CameraRoutes in collection order, which keeps row indexes equal to
    ''' collection indexes; lCamera must already be set.
    ''' </summary>
    Public Sub UpdateWorkList()
        Dim i As Integer
        Dim selectItemIndex As Integer = -1

        ' The selected row is remembered by index and reselected after the rebuild only if it
        ' still fits: selecting row 2 and rebuilding with 3 routes reselects row 2, but with 2
        ' routes nothing is selected.
        If (Not lEditRoute Is Nothing) AndAlso (lstRoutes.SelectedItems.Count > 0) Then
            selectItemIndex = lstRoutes.SelectedItems(0).Index
        End If
        lstRoutes.Items.Clear()
        If Not lCamera.CameraRoutes Is Nothing Then
            If lCamera.CameraRoutes.Count > 0 Then
                For i = 0 To lCamera.CameraRoutes.Count - 1
                    lstRoutes.Items.Add(lCamera.CameraRoutes.Item(i).Name)
                    lstRoutes.Items(lstRoutes.Items.Count - 1).SubItems.Add("(" & lCamera.CameraRoutes.Item(i).X & "," & lCamera.CameraRoutes.Item(i).Y & ")")
                Next
            End If
        End If
        If selectItemIndex >= 0 And selectItemIndex < lstRoutes.Items.Count Then
            lstRoutes.Items.Item(selectItemIndex).Selected = True
        End If
    End Sub


    Public Property EditEnable() As Boolean
        Get
            Return tolEditTools.Visible
        End Get
        Set(ByVal value As Boolean)
            tolEditTools.Visible = value
        End Set
    End Property
    
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        EditEnable = True
    End Sub
    ''' <summary>
    ''' Keys are acted on only while the list has focus: the delete key removes the selected routes,
    ''' the new key adds one, and the edit key asks the host to start route editing.
    ''' </summary>
    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        If lstRoutes.Focused = True Then
            'It's Enable Operation
            Select Case key
                Case EditInformation.Key_Del.KeyInfo
                    Call DeleteCameraWork()
                Case EditInformation.KeyC_New.KeyInfo
                    Call NewCameraWork()
                Case EditInformation.KeyC_Edit.KeyInfo
                    RaiseEvent StartRouteEdit(Me, New EventArgs)
                Case Else
            End Select
        End If
    End Sub

    Private Sub btnNewCameraWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewCameraWork.Click
        Call NewCameraWork()
    End Sub

    ''' <summary>
    ''' The route just added is taken as the one at Count - 1. It is named DEFAULT_NAME plus the new
    ''' count, so a third route gets the suffix 3. It is then given a new string tag before the rows
    ''' are rebuilt.
    ''' </summary>
    Public Sub NewCameraWork()
        If Not lCamera.CameraRoutes Is Nothing Then
            lCamera.CameraRoutes.Add(-1)
            lCamera.CameraRoutes.Item(lCamera.CameraRoutes.Count - 1).Name = DEFAULT_NAME & (lCamera.CameraRoutes.Count)

            lCamera.CameraRoutes.Item(lCamera.CameraRoutes.Count - 1).Route.MotionIdentity.CreateNewStringTag()

            Call UpdateWorkList()
        End If
    End Sub
    ''' <summary>
    ''' The Route of the selected entry, or Nothing when no route is held.
    ''' </summary>
    Public ReadOnly Property SelectedRouteItem() As RouteInformation
        Get
            Return lEditRoute
        End Get
    End Property
    ''' <summary>
    ''' The CameraRoutes entry of the selected row, whose X and Y are used for position lookups.
    ''' </summary>
    Public ReadOnly Property SelectedMapCamera() As CameraRoute
        Get
            Return lEditCamera
        End Get
    End Property

    Private Sub btnEditRoute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditRoute.Click
        RaiseEvent StartRouteEdit(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Checks every row and, for each selected one, takes the entry at the same index and readies
    ''' it on the camera by ID. With several rows selected the last one wins. With none selected the
    ''' previous values stay.
    ''' </summary>
    Private Sub SearchSelectedRoute()
        Dim i As Integer

        If Not lCamera.CameraRoutes Is Nothing Then
            For i = 0 To lstRoutes.Items.Count - 1
                If lstRoutes.Items(i).Selected = True Then
                    lEditRoute = lCamera.CameraRoutes.Item(i).Route
                    lEditCamera = lCamera.CameraRoutes.Item(i)
                    Call lCamera.SetReadyRouteForID(lCamera.CameraRoutes.Item(i).ID)
                End If
            Next
        End If
    End Sub

    Private Sub lstRoutes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRoutes.SelectedIndexChanged
        ' The selection is resolved before the event is raised, so handlers reading
        ' SelectedRouteItem see the new route.
        SearchSelectedRoute()
        RaiseEvent SelectedCameraWorkChanged(Me, New EventArgs)
    End Sub

    Private Sub btnDeleteCameraWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteCameraWork.Click
        Call DeleteCameraWork()
    End Sub

    Private Sub DeleteCameraWork()
        Dim i As Integer

        i = 0
        ' Removes each selected route from both the collection and the rows at the same index. i
        ' advances only when nothing was removed, so the item shifted into slot i is checked next.
        ' Example: with 4 routes and rows 1 and 2 selected, i stays at 1 twice and stops at 2 with
        ' two routes left.
        Do While i <> lCamera.CameraRoutes.Count
            If lstRoutes.Items(i).Selected = True Then
                lCamera.CameraRoutes.RemoveAt(i)
                lstRoutes.Items.RemoveAt(i)
            Else
                i = i + 1
            End If
        Loop
        ' The selection is cleared before DeleteRoute is raised, so handlers see no selected
        ' route.
        lEditRoute = Nothing
        lEditCamera = Nothing
        RaiseEvent DeleteRoute(Me, New EventArgs)
        Call UpdateWorkList()
    End Sub

    ''' <summary>
    ''' Leaving a button sends the idle status text, and moving over it sends text describing that
    ''' button.
    ''' </summary>
    Private Sub btnDeleteCameraWork_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteCameraWork.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub


    Private Sub btnDeleteCameraWork_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDeleteCameraWork.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているカメラワークを削除します。"))
    End Sub


    Private Sub btnEditRoute_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditRoute.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub


    Private Sub btnEditRoute_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEditRoute.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているカメラワークのルート（移動軌道）を編集します。"))
    End Sub


    Private Sub btnNewCameraWork_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewCameraWork.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnNewCameraWork_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewCameraWork.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("カメラワークを新規作成します。"))
    End Sub

    Private Sub btnFindCameraPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindCameraPos.Click
        ' Acts only when a route is selected, passing its X and Y to the host as a Point.
        If Not (lEditCamera Is Nothing) Then
            RaiseEvent FindCameraPosRequest(Me, New FindCameraPosEventArgs(New Point(lEditCamera.X, lEditCamera.Y)))
        End If
    End Sub

End Class
''' <summary>
''' Carries the position the host is asked to locate, in the same X and Y units as the selected
''' camera route.
''' </summary>
Public Class FindCameraPosEventArgs
    Public findPos As Point

    Public Sub New(ByVal setPos As Point)
        findPos = setPos
    End Sub

End Class
