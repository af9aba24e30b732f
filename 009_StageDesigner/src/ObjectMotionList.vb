Imports RunEng

''' <summary>
''' オブジェクトのモーション（移動経路 RouteInformation）一覧。経路の編集そのものは
''' BeginRouteEdit を受けた側（EditMotion）がマップ上で行い、終わると SetEndRouteEdit が呼ばれる
''' </summary>
Public Class ObjectMotionList
    ''' <summary>
    ''' When this is Nothing, the list is empty and NewMotion does nothing.
    ''' </summary>
    Private lEditObject As MapObjects
    Private lCtrlPutObject As MapPutObject
    Private lEditTool As MapEditInterface

    ''' <summary>
    ''' Raised after the list and tools are disabled; they stay disabled until the receiver calls
    ''' SetEndRouteEdit.
    ''' </summary>
    Public Event BeginRouteEdit(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised on selection change and on delete, so the map is redrawn with the current routes.
    ''' </summary>
    Public Event RenderRequest(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Property EditObject As MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As MapObjects)
            lEditObject = value
            ' The rebuild keeps the selected route only if the same route instance belongs to the
            ' new object.
            UpdateList()
        End Set
    End Property

    ''' <summary>経路を動かすテスト用の配置オブジェクト。オブジェクトの全経路の移動対象にする</summary>
    Public Property CtrlPutObject As MapPutObject
        Get
            Return lCtrlPutObject
        End Get
        Set(ByVal value As MapPutObject)
            lCtrlPutObject = value
            ' This binds routes of the object already set, so EditObject must be set first.
            ' Assigning Nothing changes only the field; the routes keep their previous control
            ' object.
            If value IsNot Nothing AndAlso lEditObject IsNot Nothing Then lEditObject.Routes.SetControlObject(value)
        End Set
    End Property

    ''' <summary>一覧と一緒に使うマップ編集インターフェース</summary>
    Public Property EditTool As MapEditInterface
        Get
            Return lEditTool
        End Get
        Set(ByVal value As MapEditInterface)
            lEditTool = value
        End Set
    End Property

    Private flgShowEditButtons As Boolean = True
    Public Property ShowEditButtons As Boolean
        Get
            Return flgShowEditButtons
        End Get
        Set(ByVal value As Boolean)
            flgShowEditButtons = value
            ' Hiding the buttons also disables the shortcuts in SetKey and the double-click edit.
            tolEditTools.Visible = value
        End Set
    End Property

    Public ReadOnly Property SelectedRoute As RouteInformation
        Get
            If lstMotion.SelectedItems.Count = 0 Then Return Nothing
            ' Only the first selected row is used.
            Return CType(lstMotion.SelectedItems(0).Tag, RouteInformation)
        End Get
    End Property

    Private Sub UpdateList()
        ' The selection is kept by reference across the clear. Each row shows the route's Name, ID
        ' and Count, so a rebuild also refreshes the counts.
        Dim sel As RouteInformation = SelectedRoute
        lstMotion.Items.Clear()
        If lEditObject Is Nothing Then Exit Sub
        For i As Integer = 0 To lEditObject.Routes.Count - 1
            Dim route As RouteInformation = lEditObject.Routes.Item(i)
            Dim lvi As New ListViewItem(route.Name)
            lvi.SubItems.Add(CStr(route.ID))
            lvi.SubItems.Add(CStr(route.Count))
            lvi.Tag = route
            lstMotion.Items.Add(lvi)
            If route Is sel Then lvi.Selected = True
        Next
    End Sub

    ''' <summary>経路編集が終わったら一覧の操作を戻し、経路数を更新する</summary>
    Public Sub SetEndRouteEdit()
        lstMotion.Enabled = True
        tolEditTools.Enabled = True
        ' Rebuilt so the Count column shows the route as edited.
        UpdateList()
    End Sub

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Shortcuts act only while the list has focus and the edit buttons are shown.
        If Not lstMotion.Focused OrElse Not ShowEditButtons Then Exit Sub
        Select Case key
            Case EditInformation.Key_Del.KeyInfo
                DeleteMotion()
            Case EditInformation.KeyC_New.KeyInfo
                If flgCtrl Then NewMotion()
            Case EditInformation.KeyC_Edit.KeyInfo
                If flgCtrl Then StartRouteEdit()
        End Select
    End Sub

    Private Function InputName(ByVal title As String, ByVal setName As String) As String
        Using diag As New frmInputDiag(title, "モーションの名称を入力してください。")
            diag.txtInput.Text = setName
            If diag.ShowDialog = DialogResult.OK Then Return diag.InputText
        End Using
        Return ""
    End Function

    Private Sub NewMotion()
        If lEditObject Is Nothing Then Exit Sub
        ' The suggested name numbers the next route: with 2 routes it ends in 3.
        Dim setName As String = InputName("モーションの新規作成", "新しいモーション" & (lEditObject.Routes.Count + 1))
        If setName = "" Then Exit Sub
        lEditObject.Routes.Add(setName)
        ' Add appends, so the last route is the new one.
        Dim route As RouteInformation = lEditObject.Routes.Item(lEditObject.Routes.Count - 1)
        route.MotionIdentity.CreateNewStringTag()
        ' Binds the new route to the test object, matching what CtrlPutObject does for existing
        ' routes.
        If lCtrlPutObject IsNot Nothing Then route.NavigateItem = lCtrlPutObject
        lEditObject.EditSaved = False
        UpdateList()
        ' UpdateList restored the old selection; clearing it first leaves only the new row
        ' selected.
        lstMotion.SelectedItems.Clear()
        lstMotion.Items(lstMotion.Items.Count - 1).Selected = True
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("モーション「" & setName & "」を作成しました。", True))
    End Sub

    Private Sub RenameMotion()
        If SelectedRoute Is Nothing Then Exit Sub
        Dim setName As String = InputName("名称の変更", SelectedRoute.Name)
        If setName = "" Then Exit Sub
        SelectedRoute.Name = setName
        lEditObject.EditSaved = False
        UpdateList()
    End Sub

    Private Sub DeleteMotion()
        If SelectedRoute Is Nothing Then Exit Sub
        If MessageBox.Show("モーション「" & SelectedRoute.Name & "」を削除しますか？", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        lEditObject.Routes.Remove(SelectedRoute)
        lEditObject.EditSaved = False
        UpdateList()
        ' Redraws so the deleted route disappears from the map.
        RaiseEvent RenderRequest(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("モーションを削除しました。", True))
    End Sub

    ''' <summary>経路の編集はテスト用オブジェクトを配置してから。編集中は一覧を操作できない</summary>
    Private Sub StartRouteEdit()
        If SelectedRoute Is Nothing Then Exit Sub
        ' Editing needs the test object placed on the map; otherwise only a notice is shown.
        If lCtrlPutObject Is Nothing Then
            MessageBox.Show("テスト用マップにオブジェクトを配置してから経路を編集してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The list and tools stay disabled until SetEndRouteEdit; the object is marked as changed
        ' as soon as editing starts.
        lstMotion.Enabled = False
        tolEditTools.Enabled = False
        lEditObject.EditSaved = False
        RaiseEvent BeginRouteEdit(Me, New EventArgs)
    End Sub

    Private Sub btnNewMotion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewMotion.Click
        NewMotion()
    End Sub

    Private Sub btnRenameMotion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRenameMotion.Click
        RenameMotion()
    End Sub

    Private Sub btnDeleteMotion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteMotion.Click
        DeleteMotion()
    End Sub

    Private Sub btnEditRoute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditRoute.Click
        StartRouteEdit()
    End Sub

    Private Sub lstMotion_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMotion.DoubleClick
        ' StartRouteEdit itself does not check ShowEditButtons, so the check is made here.
        If ShowEditButtons Then StartRouteEdit()
    End Sub

    Private Sub lstMotion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMotion.SelectedIndexChanged
        ' The map is redrawn so it reflects the newly selected route.
        RaiseEvent RenderRequest(Me, New EventArgs)
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewMotion.MouseMove, btnRenameMotion.MouseMove, btnDeleteMotion.MouseMove, btnEditRoute.MouseMove
        ' The hover message is the button's Text.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewMotion.MouseLeave, btnRenameMotion.MouseLeave, btnDeleteMotion.MouseLeave, btnEditRoute.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
