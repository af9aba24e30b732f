''' <summary>
''' マップ編集画面のルート編集ツールウィンドウ。
''' 追加するルートの種類と座標の指定方法を MapEditInterface に渡し、ルートの一覧・設定・再生を行います。
''' </summary>
Public Class frmEditRoute
    ''' <summary>
    ''' Declared WithEvents so UpdateMotion is handled; setting it to Nothing on close also detaches
    ''' that handler.
    ''' </summary>
    Private WithEvents lEditIF As MapEditInterface
    ''' <summary>
    ''' Play, delete and the check boxes use this without a null check, so EditRoute has to be set
    ''' before the window is used.
    ''' </summary>
    Private lEditRoute As RunEng.RouteInformation
    ''' <summary>
    ''' True only while the EditRoute setter writes the check boxes, so their CheckedChanged
    ''' handlers do not change the route during loading.
    ''' </summary>
    Private flgSetup As Boolean = False

    ''' <summary>
    ''' Carries the status text built by UpdateRoute.
    ''' </summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)
    Public Event GridModeDisableRequest(ByVal sender As Object, ByVal e As EventArgs)
    Public Event GridModeEnableRequest(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Carries the two numeric box values; it is raised only while the grid box is checked.
    ''' </summary>
    Public Event GridSizeChangeRequest(ByVal sender As Object, ByVal e As GridSizeChangeEventArgs)
    Public Event RenderRequest(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>ルート編集を終了したとき（ウィンドウを閉じたとき）</summary>
    Public Event EndEdit(ByVal sender As frmEditRoute, ByVal e As EventArgs)
    ''' <summary>
    ''' Carries the route and the index of the step to start from.
    ''' </summary>
    Public Event PlayRoute(ByVal sender As frmEditRoute, ByVal e As PlayRouteEventArgs)
    Public Event StopRoute(ByVal sender As frmEditRoute, ByVal e As EventArgs)
    ''' <summary>ルートの内容を変更したとき</summary>
    Public Event ChangeRoute(ByVal sender As frmEditRoute, ByVal e As EventArgs)

    ''' <param name="setIF">クリックでルートを追加するマップ編集インターフェース</param>
    Public Sub New(ByVal setIF As MapEditInterface)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lEditIF = setIF
    End Sub

    ''' <summary>再生中はルートの線を表示しない</summary>
    Public ReadOnly Property ShadowRouteAtPlaying() As Boolean
        Get
            Return chkShadowRoute.Checked
        End Get
    End Property

    ''' <summary>編集するルート</summary>
    Public Property EditRoute() As RunEng.RouteInformation
        Get
            Return lEditRoute
        End Get
        Set(ByVal value As RunEng.RouteInformation)
            lEditRoute = value
            ' The check box writes below must not trigger route rebuilding.
            flgSetup = True
            ' The shared kind list is filled by the first RouteInformation made, so it is read here.
            If lstRouteKind.Items.Count = 0 Then
                For Each kind As RunEng.IManageListItem In RunEng.RouteInformation.RouteList
                    lstRouteKind.Items.Add(kind)
                Next
                ' Selecting index 0 raises SelectedIndexChanged, which hands the first kind to the
                ' map interface.
                If lstRouteKind.Items.Count > 0 Then lstRouteKind.SelectedIndex = 0
            End If
            chkLoopPlay.Checked = value.LoopPlay
            chkReverseRoute.Checked = value.CheckReverseRouteExist
            flgSetup = False
            ' When the route belongs to a placed object, the list also receives that object's
            ' information.
            Dim putObj As RunEng.MapPutObject = TryCast(value.NavigateItem, RunEng.MapPutObject)
            If putObj IsNot Nothing Then
                lstRoutes.SetReferenceInformation(value, putObj.ObjectInformation)
            Else
                lstRoutes.SetReferenceInformation(value)
            End If
            ' Called directly because the radio button's CheckedChanged does not fire when its
            ' state is unchanged, and the map interface still needs the unit for this route.
            SetRouteUnit()
        End Set
    End Property

    ''' <summary>再生終了後、編集操作を有効に戻します。</summary>
    Public Sub EnableRouteEdit()
        SetEditEnable(True)
    End Sub

    Public Sub SetKey(ByVal key As Keys, ByVal flgCtrl As Boolean, ByVal flgAlt As Boolean, ByVal flgShift As Boolean)
        ' Delete is disabled during playback, so shortcuts are ignored while a route plays.
        If Not btnDelete.Enabled Then Exit Sub
        ' The Ctrl state must match the configured key exactly; Alt and Shift are not compared.
        If key = Key_Del.KeyInfo AndAlso flgCtrl = Key_Del.CtrlEn Then
            DeleteRoute()
        ElseIf key = KeyC_Edit.KeyInfo AndAlso flgCtrl = KeyC_Edit.CtrlEn Then
            ShowRouteValue()
        End If
    End Sub

    Private Sub SetEditEnable(ByVal flgEnable As Boolean)
        ' The loop, grid and finish controls are not in this set and stay usable during playback.
        For Each ctl As Control In New Control() {grpRouteKind, grpPosition, lstRoutes, btnSetValue, btnDelete, chkReverseRoute, btnPlay}
            ctl.Enabled = flgEnable
        Next
        ' Stop always takes the opposite state, so its Enabled value also tells whether a route is
        ' playing.
        btnStop.Enabled = Not flgEnable
    End Sub

    Private Sub lstRouteKind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRouteKind.SelectedIndexChanged
        ' With no selection, Nothing is passed to the map interface.
        lEditIF.SetRoute = lstRouteKind.SelectedItem
    End Sub

    ''' <summary>
    ''' Only the absolute button's CheckedChanged is handled; any state other than checked absolute
    ''' is treated as relative.
    ''' </summary>
    Private Sub SetRouteUnit() Handles rdoAbsolutePosition.CheckedChanged
        If rdoAbsolutePosition.Checked Then
            lEditIF.EditRouteUnit = RunEng.RouteStack.PositionUnitMode.Absolute
        Else
            lEditIF.EditRouteUnit = RunEng.RouteStack.PositionUnitMode.Relativity
        End If
    End Sub

    ''' <summary>
    ''' The editor may disable either unit. A disabled choice hands its check to the other one.
    ''' </summary>
    Private Sub rdoPosition_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAbsolutePosition.EnabledChanged, rdoRelativityPosition.EnabledChanged
        If Not rdoAbsolutePosition.Enabled AndAlso rdoAbsolutePosition.Checked Then rdoRelativityPosition.Checked = True
        If Not rdoRelativityPosition.Enabled AndAlso rdoRelativityPosition.Checked Then rdoAbsolutePosition.Checked = True
    End Sub

    ''' <summary>マップ上のクリックでルートが追加されたとき</summary>
    Private Sub lEditIF_UpdateMotion(ByVal sender As Object, ByVal e As System.EventArgs) Handles lEditIF.UpdateMotion
        ' A step added by clicking on the map refreshes the list and tells the owner the route
        ' changed.
        lstRoutes.UpdateRouteInfoList()
        RaiseEvent ChangeRoute(Me, New EventArgs)
    End Sub

    Private Sub DeleteRoute()
        Dim rs As RunEng.RouteStack = lstRoutes.SelectedRoute
        ' Reverse items are made from the forward ones, so they go only through chkReverseRoute.
        If rs Is Nothing OrElse rs.ReverseRoute Then Exit Sub
        ' Reverse steps are built from the forward ones, so they are removed before the delete and
        ' rebuilt afterwards to match the shorter forward list.
        Dim flgReverse As Boolean = lEditRoute.CheckReverseRouteExist
        lEditRoute.DeleteReverseRoute()
        lEditRoute.Remove(rs)
        If flgReverse Then lEditRoute.MakeReverseRoute()
        ' The start position is recalculated from the changed step list.
        lEditRoute.InitializeStartPosition()
        UpdateRoute("ルートを削除しました。")
    End Sub

    Private Sub ShowRouteValue() Handles btnSetValue.Click, lstRoutes.DoubleClick
        Dim rs As RunEng.RouteStack = lstRoutes.SelectedRoute
        If rs Is Nothing OrElse rs.ReverseRoute Then Exit Sub
        rs.ShowSettingInfo()
        Using diag As New frmSetRouteValue
            diag.EditRoute = rs
            ' While the dialog is open, each render request re-checks the reverse route and raises
            ' ChangeRoute, so the map shows edits as they are made.
            AddHandler diag.RenderRequest, AddressOf SetValue_RenderRequest
            If diag.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' After OK the reverse route is checked against the edited step; after Cancel
                ' nothing more is done here.
                lEditRoute.ReverseRouteCheck()
                UpdateRoute("ルートの設定を変更しました。")
            End If
        End Using
    End Sub

    Private Sub SetValue_RenderRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        lEditRoute.ReverseRouteCheck()
        RaiseEvent ChangeRoute(Me, New EventArgs)
    End Sub

    Private Sub UpdateRoute(ByVal msg As String)
        ' Every edit made in this window goes through here: the list is refreshed, then the status
        ' message is sent, then ChangeRoute is raised.
        lstRoutes.UpdateRouteInfoList(True)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(msg))
        RaiseEvent ChangeRoute(Me, New EventArgs)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRoute()
    End Sub

    Private Sub chkReverseRoute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReverseRoute.CheckedChanged
        If flgSetup Then Exit Sub
        If chkReverseRoute.Checked Then
            lEditRoute.MakeReverseRoute()
            UpdateRoute("逆移動ルートを作成しました。")
        Else
            lEditRoute.DeleteReverseRoute()
            UpdateRoute("逆移動ルートを削除しました。")
        End If
    End Sub

    Private Sub chkLoopPlay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoopPlay.CheckedChanged
        If flgSetup Then Exit Sub
        ' The route takes the box state directly; no list refresh is needed.
        lEditRoute.LoopPlay = chkLoopPlay.Checked
        RaiseEvent ChangeRoute(Me, New EventArgs)
    End Sub

    Private Sub chkGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGrid.CheckedChanged
        If chkGrid.Checked Then
            ' The size is sent before grid mode is enabled, so the grid appears at the current
            ' size.
            RaiseEvent GridSizeChangeRequest(Me, New GridSizeChangeEventArgs(numGridWidth.Value, numGridHeight.Value))
            RaiseEvent GridModeEnableRequest(Me, New EventArgs)
        Else
            RaiseEvent GridModeDisableRequest(Me, New EventArgs)
        End If
        RaiseEvent RenderRequest(Me, New EventArgs)
    End Sub

    Private Sub numGrid_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numGridWidth.ValueChanged, numGridHeight.ValueChanged
        ' Size changes made while the grid is off are not sent; they are sent when the grid box is
        ' checked.
        If chkGrid.Checked Then RaiseEvent GridSizeChangeRequest(Me, New GridSizeChangeEventArgs(numGridWidth.Value, numGridHeight.Value))
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        ' An empty route plays nothing, and editing stays enabled.
        If lEditRoute.Count = 0 Then Exit Sub
        ' Play starts at the selected step. The editor plays in a loop and calls EnableRouteEdit when it ends.
        Dim index As Integer = 0
        ' With no selection, playback starts at step 0.
        If lstRoutes.SelectedIndices.Count > 0 Then index = lstRoutes.SelectedIndices(0)
        SetEditEnable(False)
        RaiseEvent PlayRoute(Me, New PlayRouteEventArgs(lEditRoute, index))
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        RaiseEvent StopRoute(Me, New EventArgs)
        ' The editor also calls EnableRouteEdit once play ends; this covers a play that never started.
        SetEditEnable(True)
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        ' Closing goes through FormClosed, which stops playback and raises EndEdit.
        Me.Close()
    End Sub

    Private Sub frmEditRoute_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A playing route is stopped first, and the map interface is let go so a closed window gets no more updates.
        If btnStop.Enabled Then RaiseEvent StopRoute(Me, New EventArgs)
        lEditIF = Nothing
        RaiseEvent EndEdit(Me, New EventArgs)
    End Sub
End Class
