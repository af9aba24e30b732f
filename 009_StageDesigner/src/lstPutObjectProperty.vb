Imports RunEng

''' <summary>
''' マップの配置オブジェクトの一覧（lstPutObjs）と、選択中の配置オブジェクトの設定。
''' 設定の変更は MapEditInterface の編集履歴に積み、元に戻す処理は MapEditInterface の undo_Object～ を使う。
''' EditEnable が False の間は一覧からの選択だけを行う
''' </summary>
Public Class lstPutObjectProperty
    ''' <summary>
    ''' WithEvents lets the Handles clauses below follow whichever interface is assigned; assigning
    ''' a new one moves those handlers to it.
    ''' </summary>
    Private WithEvents lMapEditInterface As MapEditInterface
    ''' <summary>選択の反映中は設定欄の変更を履歴に積まない</summary>
    Private flgSetting As Boolean = False

    ''' <summary>
    ''' Raised for Find and for a double-click on a row; this control does not locate the object
    ''' itself and leaves that to the host.
    ''' </summary>
    Public Event FindPutObjRequest(ByVal sender As Object, ByVal e As FindPutObjEventArgs)
    ''' <summary>
    ''' Raised after every change made from this control, including settings, camera focus, data
    ''' items and deletion, so the host can redraw.
    ''' </summary>
    Public Event UpdateObjectPutInformation(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ChangedSelectedPutObject(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Carries status text: a button's caption while the mouse is over it, a waiting text when it
    ''' leaves, and a notice after a deletion.
    ''' </summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Sub New()
        InitializeComponent()
        ' Field initialisers run first, so flgEditEnable starts True, and this call then hides the
        ' toolbar and collapses the settings panel.
        EditEnable = False
    End Sub

    Private flgEditEnable As Boolean = True
    Public Property EditEnable As Boolean
        Get
            Return flgEditEnable
        End Get
        Set(ByVal value As Boolean)
            ' Nothing else in this class reads the flag, so list-only mode comes only from hiding
            ' the toolbar and collapsing Panel2.
            flgEditEnable = value
            tolEditTools.Visible = value
            spcMain.Panel2Collapsed = Not value
        End Set
    End Property

    Public Property MapEditInterfaceTool As MapEditInterface
        Get
            Return lMapEditInterface
        End Get
        Set(ByVal value As MapEditInterface)
            lMapEditInterface = value
            ' The list is given the same interface, and the settings panel is refreshed so it
            ' becomes enabled or disabled to match.
            lstPutObjects.MapEditInterfaceTool = value
            ShowSelectedPutObject()
        End Set
    End Property

    Public Property ReferenceMap As Maps
        Get
            Return lstPutObjects.ReferenceMap
        End Get
        Set(ByVal value As Maps)
            lstPutObjects.ReferenceMap = value
        End Set
    End Property

    Public Property SelectedPutObject As MapPutObject
        Get
            Return lstPutObjects.SelectedPutObject
        End Get
        Set(ByVal value As MapPutObject)
            lstPutObjects.SelectedPutObject = value
            ShowSelectedPutObject()
        End Set
    End Property

    Public Property LinkIMapEdit As Boolean
        Get
            Return lstPutObjects.LinkIMapEdit
        End Get
        Set(ByVal value As Boolean)
            lstPutObjects.LinkIMapEdit = value
        End Set
    End Property

    ''' <summary>一覧か設定欄に入力中か（このときマップへキーを送らない）</summary>
    Public ReadOnly Property IsFocusing As Boolean
        Get
            ' ContainsFocus is also true when a child control has focus, which includes the list
            ' and each settings field.
            Return Me.ContainsFocus
        End Get
    End Property

    Public Sub SetKey(ByVal key As Keys)
        ' Only the list's own focus triggers deletion, so pressing Delete while editing the name
        ' changes the text instead of removing the object.
        If lstPutObjects.Focused AndAlso key = EditInformation.Key_Del.KeyInfo Then DeletePutObject()
    End Sub

    ''' <summary>選択中の配置オブジェクトの設定を設定欄に写す</summary>
    Private Sub ShowSelectedPutObject()
        Dim obj As MapPutObject = lstPutObjects.SelectedPutObject
        ' Assigning the controls below fires their change handlers; the flag stops those handlers
        ' from pushing a history entry for each newly selected object.
        flgSetting = True
        ' When nothing is selected the old values remain in the controls, but the disabled panel
        ' keeps them from being edited.
        spcMain.Panel2.Enabled = obj IsNot Nothing AndAlso lMapEditInterface IsNot Nothing
        If obj IsNot Nothing Then
            txtName.Text = obj.Name
            chkVisible.Checked = obj.Visible
            chkGravity.Checked = obj.GravityEnable
            chkOutsideForce.Checked = obj.OutsideForceEnable
            chkDuplication.Checked = obj.DuplicationEnable
            ' NumericUpDown.Value throws outside Minimum to Maximum, so the stored value is
            ' clamped; with a Maximum of 100, a rank of 500 is shown as 100 and the object keeps
            ' 500.
            numRenderRank.Value = Math.Max(numRenderRank.Minimum, Math.Min(numRenderRank.Maximum, obj.RenderRank))
            ' Alpha is clamped to 0 to 255 the same way; for example, 300 is shown as 255 and -5
            ' as 0.
            numAlpha.Value = Math.Max(0, Math.Min(255, obj.Alpha))
        End If
        flgSetting = False
    End Sub

    ''' <summary>
    ''' 変更前と変更後の値を履歴に積み、同じ処理（undo_Object～）で変更後の値を反映する。
    ''' undo_Object～ は値、配置オブジェクトの順のリストを受け取る
    ''' </summary>
    Private Sub SetPutObjValue(ByVal groupText As String, ByVal oldValue As Object, ByVal newValue As Object, ByVal method As UndoRedoItem.DoEvent)
        Dim obj As MapPutObject = lstPutObjects.SelectedPutObject
        If flgSetting OrElse obj Is Nothing OrElse lMapEditInterface Is Nothing Then Exit Sub
        ' An unchanged value, such as retyping the same name, adds no history step.
        If Object.Equals(oldValue, newValue) Then Exit Sub
        Dim undoList As New ArrayList
        Dim redoList As New ArrayList
        ' Both lists hold the same object reference, so undo and redo change that object even
        ' after the list selection moves elsewhere.
        undoList.Add(oldValue) : undoList.Add(obj)
        redoList.Add(newValue) : redoList.Add(obj)
        With lMapEditInterface.MapEditHistory
            ' The group makes this single entry one undo step under the given caption.
            .GroupStart(groupText)
            .Add(undoList, redoList, method)
            .GroupEnd()
        End With
        ' The new value is applied through the same delegate and list that redo will replay, so
        ' the first change and any later redo behave the same.
        method.Invoke(redoList)
        RaiseEvent UpdateObjectPutInformation(Me, New EventArgs)
    End Sub

    Private Sub txtName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.Validated
        ' This guard is needed because the arguments below read SelectedPutObject.Name before
        ' SetPutObjValue can run its own check.
        If lstPutObjects.SelectedPutObject Is Nothing OrElse lMapEditInterface Is Nothing Then Exit Sub
        SetPutObjValue("配置オブジェクトの名称変更", lstPutObjects.SelectedPutObject.Name, txtName.Text, AddressOf lMapEditInterface.undo_ObjectName)
    End Sub

    Private Sub txtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtName.KeyDown
        ' Enter applies the name at once; the later Validated then sees the same name and adds
        ' nothing.
        If e.KeyCode = Keys.Enter Then txtName_Validated(sender, e)
    End Sub

    Private Sub chkVisible_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVisible.CheckedChanged
        If flgSetting OrElse lMapEditInterface Is Nothing Then Exit Sub
        ' A checkbox change always flips the state, so the old value is the negation of the new
        ' one; checking Visible records undo False and redo True.
        SetPutObjValue("配置オブジェクトの可視化設定", Not chkVisible.Checked, chkVisible.Checked, AddressOf lMapEditInterface.undo_ObjectVisible)
    End Sub

    Private Sub chkGravity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGravity.CheckedChanged
        If flgSetting OrElse lMapEditInterface Is Nothing Then Exit Sub
        SetPutObjValue("配置オブジェクトの重力設定", Not chkGravity.Checked, chkGravity.Checked, AddressOf lMapEditInterface.undo_ObjectGravity)
    End Sub

    Private Sub chkOutsideForce_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOutsideForce.CheckedChanged
        If flgSetting OrElse lMapEditInterface Is Nothing Then Exit Sub
        SetPutObjValue("配置オブジェクトの外力設定", Not chkOutsideForce.Checked, chkOutsideForce.Checked, AddressOf lMapEditInterface.undo_ObjectOutSideForceEn)
    End Sub

    Private Sub chkDuplication_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDuplication.CheckedChanged
        If flgSetting OrElse lMapEditInterface Is Nothing Then Exit Sub
        SetPutObjValue("配置オブジェクトの生成条件変更", Not chkDuplication.Checked, chkDuplication.Checked, AddressOf lMapEditInterface.undo_ObjectOneTimeEn)
    End Sub

    Private Sub numRenderRank_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRenderRank.ValueChanged
        If flgSetting OrElse lMapEditInterface Is Nothing OrElse lstPutObjects.SelectedPutObject Is Nothing Then Exit Sub
        ' The old value comes from the object, not the control, so undo restores the stored rank
        ' even when a clamped value was shown; stored 500, shown 100, set to 99 gives undo 500 and
        ' redo 99.
        SetPutObjValue("配置オブジェクトの描画順変更", lstPutObjects.SelectedPutObject.RenderRank, CInt(numRenderRank.Value), AddressOf lMapEditInterface.undo_ObjectRenderRank)
    End Sub

    Private Sub numAlpha_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAlpha.ValueChanged
        If flgSetting OrElse lMapEditInterface Is Nothing OrElse lstPutObjects.SelectedPutObject Is Nothing Then Exit Sub
        SetPutObjValue("配置オブジェクトの透明度変更", lstPutObjects.SelectedPutObject.Alpha, CInt(numAlpha.Value), AddressOf lMapEditInterface.undo_ObjectAlpha)
    End Sub

    ''' <summary>カメラの追従先を選択中の配置オブジェクトにする。すでに追従先なら解除する</summary>
    Private Sub btnCameraFocus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraFocus.Click
        Dim obj As MapPutObject = lstPutObjects.SelectedPutObject
        If obj Is Nothing OrElse lMapEditInterface Is Nothing Then Exit Sub
        Dim setMap As Maps = lMapEditInterface.EditMap
        ' This toggles the focus: if obj is already the focus target it is cleared to Nothing,
        ' otherwise obj becomes the target.
        Dim newFocus As MapPutObject = If(setMap.Camera.FocusObject Is obj, Nothing, obj)
        Dim undoList As New ArrayList
        Dim redoList As New ArrayList
        ' The previous target may be another object or Nothing, and undo restores exactly that one
        ' rather than just clearing the focus.
        undoList.Add(setMap) : undoList.Add(setMap.Camera.FocusObject)
        redoList.Add(setMap) : redoList.Add(newFocus)
        With lMapEditInterface.MapEditHistory
            .GroupStart("配置オブジェクトのカメラフォーカス")
            .Add(undoList, redoList, AddressOf lMapEditInterface.undo_ObjectCameraFocus)
            .GroupEnd()
        End With
        ' The new focus is applied directly, with the same list the history replays on redo.
        lMapEditInterface.undo_ObjectCameraFocus(redoList)
        RaiseEvent UpdateObjectPutInformation(Me, New EventArgs)
    End Sub

    ''' <summary>データアイテムの初期値は SetPutObjDataItem で設定する</summary>
    Private Sub btnDataItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDataItem.Click
        If lstPutObjects.SelectedPutObject Is Nothing Then Exit Sub
        Using diag As New SetPutObjDataItem(lstPutObjects.SelectedPutObject)
            ' The host is notified only on OK, and Using disposes the dialog on either result.
            If diag.ShowDialog = DialogResult.OK Then RaiseEvent UpdateObjectPutInformation(Me, New EventArgs)
        End Using
    End Sub

    Private Sub DeletePutObject()
        Dim obj As MapPutObject = lstPutObjects.SelectedPutObject
        If obj Is Nothing OrElse lMapEditInterface Is Nothing Then Exit Sub
        ' Whatever entries DeletePutObject records inside this group become one undo step.
        lMapEditInterface.MapEditHistory.GroupStart("配置オブジェクトの削除")
        lMapEditInterface.DeletePutObject(obj)
        lMapEditInterface.MapEditHistory.GroupEnd()
        ' The selection is cleared before the list is rebuilt, so the deleted object is not
        ' selected again; ShowSelectedPutObject then disables the settings panel.
        lstPutObjects.SelectedPutObject = Nothing
        lstPutObjects.UpdateObjectList(False)
        ShowSelectedPutObject()
        RaiseEvent UpdateObjectPutInformation(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("配置オブジェクトを削除しました。", True))
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeletePutObject()
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click, lstPutObjects.DoubleClick
        If lstPutObjects.SelectedPutObject Is Nothing Then Exit Sub
        RaiseEvent FindPutObjRequest(Me, New FindPutObjEventArgs(lstPutObjects.SelectedPutObject))
    End Sub

    Private Sub lstPutObjects_SelectedObjChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPutObjects.SelectedObjChanged
        ShowSelectedPutObject()
        RaiseEvent ChangedSelectedPutObject(Me, New EventArgs)
    End Sub

    ''' <summary>マップ上で選択された配置オブジェクトを一覧でも選択する</summary>
    Private Sub lMapEditInterface_ChangeSelectPutObject(ByVal sender As Object, ByVal e As System.EventArgs) Handles lMapEditInterface.ChangeSelectPutObject
        ' Only the first entry of the map selection is mirrored; when it is Nothing the list keeps
        ' its current selection, but the settings are still refreshed.
        If lMapEditInterface.EditPutObject(0) IsNot Nothing Then lstPutObjects.SelectedPutObject = lMapEditInterface.EditPutObject(0)
        ShowSelectedPutObject()
    End Sub

    ''' <summary>配置・変更（元に戻す操作を含む）された配置オブジェクトの行を更新する</summary>
    Private Sub lMapEditInterface_UpdatePutObject(ByVal sender As Object, ByVal e As MapEditInterface.PutObjectEventArgs) Handles lMapEditInterface.UpdatePutObject, lMapEditInterface.PutObject
        If e.ActionType = MapEditInterface.PutObjectEventArgs.ActType.Delete Then
            ' A deleted object cannot stay selected, so the selection is cleared before the rows
            ' are rebuilt.
            lstPutObjects.SelectedPutObject = Nothing
            lstPutObjects.UpdateObjectList(False)
        ElseIf e.SelectedPutObject Is Nothing Then
            ' Without a specific object the whole list is rebuilt.
            lstPutObjects.UpdateObjectList(False)
        Else
            lstPutObjects.UpdateObjectList(e.SelectedPutObject)
            ' グループで動かした他の配置オブジェクトの行も座標を書き直す
            For Each row As ListViewItem In lstPutObjects.Items
                ' Each row's Tag is expected to hold its MapPutObject, and SubItems(2) is the
                ' position column; X=12, Y=34 is written as "(12,34)".
                Dim obj As MapPutObject = row.Tag
                row.SubItems(2).Text = "(" & obj.X & "," & obj.Y & ")"
            Next
        End If
        ' The settings are refreshed because an undo or redo may have changed the selected
        ' object's values.
        ShowSelectedPutObject()
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFind.MouseMove, btnCameraFocus.MouseMove, btnDataItem.MouseMove, btnDelete.MouseMove
        ' Only the four tool strip buttons are wired to this handler, so the cast to ToolStripItem
        ' holds.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.MouseLeave, btnCameraFocus.MouseLeave, btnDataItem.MouseLeave, btnDelete.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
