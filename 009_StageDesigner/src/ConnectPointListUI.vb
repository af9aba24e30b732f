Imports RunEng

''' <summary>
''' マップの接続点の一覧。名称・色の変更と削除は ConnectEditManage を通して履歴に残す。
''' EditPointManage がない間（選択ダイアログ）は編集ボタンを隠し、選択だけを行う
''' </summary>
Public Class ConnectPointListUI
    ''' <summary>
    ''' The connection points listed in lstPoints. Each row's Tag is the ConnectPoint object itself.
    ''' </summary>
    Private lEditPoints As ConnectPointList
    ''' <summary>
    ''' The route for rename, colour and delete. While it is Nothing, those actions exit without
    ''' changing anything.
    ''' </summary>
    Private lEditPointManage As ConnectEditManage

    ''' <summary>
    ''' Raised by the Find button or by a row double-click, so the host can show the selected point.
    ''' </summary>
    Public Event FindConnectPointRequest(ByVal sender As Object, ByVal e As FindConnectPointEventArgs)
    Public Event RenderRequest(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Sub New()
        InitializeComponent()
        ' The edit buttons start hidden and appear only once EditPointManage receives a
        ' non-Nothing value.
        btnRename.Visible = False : btnColor.Visible = False : btnDelete.Visible = False
    End Sub

    Public Property EditPoints As ConnectPointList
        Get
            Return lEditPoints
        End Get
        Set(ByVal value As ConnectPointList)
            lEditPoints = value
            UpdateList()
        End Set
    End Property

    Public Property EditPointManage As ConnectEditManage
        Get
            Return lEditPointManage
        End Get
        Set(ByVal value As ConnectEditManage)
            lEditPointManage = value
            Dim flgEdit As Boolean = value IsNot Nothing
            btnRename.Visible = flgEdit : btnColor.Visible = flgEdit : btnDelete.Visible = flgEdit
        End Set
    End Property

    Public ReadOnly Property SelectedPoint As ConnectPoint
        Get
            ' Only the first selected row is read. With no selection this returns Nothing.
            If lstPoints.SelectedItems.Count = 0 Then Return Nothing
            Return CType(lstPoints.SelectedItems(0).Tag, ConnectPoint)
        End Get
    End Property

    ''' <summary>一覧を作り直し、同じ接続点を選択し直す</summary>
    Public Sub UpdateList()
        ' The selection is captured before Items.Clear, because clearing empties SelectedItems. It
        ' is matched again by reference, so a point no longer in lEditPoints ends up unselected.
        Dim sel As ConnectPoint = SelectedPoint
        lstPoints.Items.Clear()
        If lEditPoints Is Nothing Then Exit Sub
        For Each pt As ConnectPoint In lEditPoints
            Dim lvi As New ListViewItem(pt.Name)
            lvi.SubItems.Add("(" & pt.PointX & "," & pt.PointY & ")")
            lvi.SubItems.Add(CStr(pt.ID))
            lvi.Tag = pt
            lstPoints.Items.Add(lvi)
            If pt Is sel Then lvi.Selected = True
        Next
    End Sub

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Keys are ignored unless the list has focus, so Delete pressed in another pane does not
        ' remove a point.
        If Not lstPoints.Focused Then Exit Sub
        Select Case key
            ' The case values are read from EditInformation at each call, so a reassigned shortcut
            ' takes effect at once.
            Case EditInformation.Key_Del.KeyInfo
                DeletePoint()
            Case EditInformation.KeyC_Edit.KeyInfo
                ' The edit key renames only when Ctrl is held, while Delete needs no modifier.
                If flgCtrl Then RenamePoint()
        End Select
    End Sub

    Private Sub RenamePoint()
        If SelectedPoint Is Nothing OrElse lEditPointManage Is Nothing Then Exit Sub
        Using diag As New frmInputDiag("名称の変更", "接続点の名称を入力してください。")
            diag.txtInput.Text = SelectedPoint.Name
            ' A cancelled dialog or an empty name leaves the point unchanged and raises no
            ' message.
            If diag.ShowDialog = DialogResult.OK AndAlso diag.InputText <> "" Then
                lEditPointManage.ChangeName(SelectedPoint, diag.InputText)
                UpdateList()
                RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("接続点の名称を変更しました。", True))
            End If
        End Using
    End Sub

    Private Sub DeletePoint()
        If SelectedPoint Is Nothing OrElse lEditPointManage Is Nothing Then Exit Sub
        ' The deletion goes through lEditPointManage. The list is then rebuilt and a redraw is
        ' requested so the removed mark disappears.
        lEditPointManage.DeleteConnectPoint(SelectedPoint)
        UpdateList()
        RaiseEvent RenderRequest(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("接続点を削除しました。", True))
    End Sub

    Private Sub btnRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRename.Click
        RenamePoint()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeletePoint()
    End Sub

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColor.Click
        If SelectedPoint Is Nothing OrElse lEditPointManage Is Nothing Then Exit Sub
        Using dlg As New ColorDialog
            ' MarkColor holds an ARGB integer. It is turned into a Color for the dialog and back
            ' with ToArgb.
            dlg.Color = Color.FromArgb(SelectedPoint.MarkColor)
            If dlg.ShowDialog = DialogResult.OK Then
                lEditPointManage.ChangeColor(SelectedPoint, dlg.Color.ToArgb)
                ' Only a redraw is requested, because the list does not show colours and needs no
                ' rebuild.
                RaiseEvent RenderRequest(Me, New EventArgs)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' One handler serves both the Find button and a double-click on the list.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click, lstPoints.DoubleClick
        If SelectedPoint Is Nothing Then Exit Sub
        RaiseEvent FindConnectPointRequest(Me, New FindConnectPointEventArgs(SelectedPoint))
    End Sub

    ''' <summary>選択中の接続点だけ IsSelected にして描画を頼む</summary>
    Private Sub lstPoints_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPoints.SelectedIndexChanged
        If lEditPoints Is Nothing Then Exit Sub
        ' Every point is updated, so at most one point is marked IsSelected, and none when nothing
        ' is selected.
        For Each pt As ConnectPoint In lEditPoints
            pt.IsSelected = pt Is SelectedPoint
        Next
        RaiseEvent RenderRequest(Me, New EventArgs)
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRename.MouseMove, btnColor.MouseMove, btnDelete.MouseMove, btnFind.MouseMove
        ' The hovered button's own text is shown as a hint, and MouseLeave restores the idle
        ' message.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRename.MouseLeave, btnColor.MouseLeave, btnDelete.MouseLeave, btnFind.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
