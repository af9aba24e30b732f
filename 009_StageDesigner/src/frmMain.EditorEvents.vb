' Routes events from the main editor window's controls to one another: the active map tool, the
' object, resource and layer panels, dialogs and menus raise events here, and the handlers push
' selections and settings into the other panels and trigger re-rendering. SelectedMapTool is the
' shared hub; many handlers read or write it, and several return early when it is Nothing. Changes
' in tbcEditField and tbcObjectSet decide which views render automatically, and tmrDraw repaints
' only the view on the visible tab. Route edits set prohibit flags that the Selecting handlers
' read to cancel tab switches. Test play suspends drawing until the GameEnd callback restores it.
Imports RunEng
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deleting a route in the list clears the route reference held by both the value editor and
    ''' the map tool, so neither keeps showing or editing the deleted route.
    ''' </summary>
    Private Sub CameraRoute_DeleteRoute(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCameraWork.DeleteRoute
        EditCameraValue.EditCameraWork = Nothing
        SelectedMapTool.SetCameraRoute = Nothing
    End Sub
    Private Sub SelectedMapTool_ChangeCameraPosition(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.ChangeCameraPosition
        ' The start position dragged on the map is shown in the value editor and the list.
        EditCameraValue.SetupForm()
        lstCameraWork.UpdateWorkList()
    End Sub
    ''' <summary>
    ''' Connect-point edits made on the map refresh the connect-point list so it matches the map.
    ''' </summary>
    Private Sub EditMap_ChangeConnectPoint(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.ChangeConnectPoint
        Me.lstConnectPoints.UpdateList()
    End Sub

    ''' <summary>
    ''' Hit-line changes made on the map rebuild the list in EditHitLineUI.
    ''' </summary>
    Private Sub SelectedMapTool_ChangeHitLine(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.ChangeHitLine
        EditHitLineUI.UpdateList()
    End Sub
    ''' <summary>
    ''' When the hit-line panel cancels, the map tool drops the line it was drawing.
    ''' </summary>
    Private Sub EditHitLineUI_EditCancelRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditHitLineUI.EditCancelRequest
        SelectedMapTool.CancelEditNewHitLine()
    End Sub
    ''' <summary>
    ''' Starting a new hit line switches the map tool into line-making mode; with no map open the
    ''' request is ignored.
    ''' </summary>
    Private Sub EditHitLineUI_EditNewLine(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditHitLineUI.EditNewLine
        If (SelectedMapTool Is Nothing) Then Return
        SelectedMapTool.MapEditMode = EditMapControl.EditMode.HitLine_make
    End Sub
    Private Sub btnPutObjectGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPutObjectGrid.Click
        ' The Checked state is flipped here and then copied to the map tool, so the button and the
        ' tool's grid-guide flag hold the same value.
        Me.btnPutObjectGrid.Checked = Not Me.btnPutObjectGrid.Checked
        Me.SelectedMapTool.PutGridGuiderObj = Me.btnPutObjectGrid.Checked
    End Sub

    ''' <summary>
    ''' Finds the open map tab whose map file matches the request's full file name and places the
    ''' object there, which need not be the selected tab. Only the first match is used. If no tab
    ''' holds that map, the user is told to open it first and nothing is placed.
    ''' </summary>
    Private Sub EditObjectMotion_PutObjRequest(ByVal sender As Object, ByVal e As PutObjEventArgs) Handles EditObjectMotion.PutObjRequest
        Dim flgExist As Boolean = False
        Dim i As Integer = 0

        For i = 0 To tbcMapTool.TabPages.Count - 1
            ' Each map tab must hold its EditMapControl as its first control; the assignment
            ' relies on an implicit conversion of that control.
            Dim editMap As EditMapControl = tbcMapTool.TabPages(i).Controls(0)
            If (editMap.EditInterface.EditMap.FullFileName = e.setMapFullFileName) Then
                editMap.EditInterface.PutObjectIntoMap(e.PutPosition.X, e.PutPosition.Y, e.setObjKindID)
                flgExist = True
                ' The placed-objects list is refreshed right after the put so it includes the new
                ' object.
                LstPutObjectInformation.lstPutObjects.UpdateObjectList(False)
                Exit For
            End If
        Next

        If (flgExist = False) Then
            MessageBox.Show("マップが開かれていないので配置することができませんでした。" + vbCrLf + "対象マップを開いてください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    'ズーム率変更
    Private Sub cmbZoom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZoom.SelectedIndexChanged
        If SelectedMapTool IsNot Nothing Then
            Try
                ' The combo text is converted to the zoom value implicitly. Text that cannot
                ' convert throws, and the catch falls back to a zoom of 1.0.
                SelectedMapTool.EditInterface.EditMap.Camera.Zoom = cmbZoom.Text
            Catch
                'おかしな値の場合は1にする
                SelectedMapTool.EditInterface.EditMap.Camera.Zoom = 1.0
            End Try

            ' Rendering here shows the new zoom at once instead of waiting for the next timer
            ' tick.
            SelectedMapTool.Render()
        End If
    End Sub
    'オブジェクトセット部分のタブ切り替え（補正処理）
    Private Sub tbcObjectSet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcObjectSet.SelectedIndexChanged
        ChangeEditObjectTab()
        If tbcObjectSet.SelectedTab Is tbpObjectInfo Then EditObjectInformation.Render()
    End Sub

    Private Sub tabObjectSet_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tbcObjectSet.Selecting
        ' tabObjectSet_ChangeProhibit is raised when an object route edit starts; while it is set,
        ' every switch of the object sub-tab is cancelled and the current tab stays selected.
        If tabObjectSet_ChangeProhibit Then
            e.Cancel = True
        End If


    End Sub
    'リソースタブを選択時、及び選択を外したときの動作（rdoModeがリソース選択にされた場合に呼ばれる）
    Public Sub ChangeEditResourceTab()
        ' Sound preview stops whenever the resource sub-tab changes to anything other than the
        ' sound tab; the chip editor then begins editing if its tab is the one now shown.
        If Not tbcEditResource.SelectedTab Is tbpSounds Then EditSoundUI.StopSoundRequest()

        BeginEditCommonChip()

    End Sub
    'リソースのタブを開いたとき
    Public Sub GetFocusResourceTab()
        ' Entering the resource tab starts only the chip editor, and only if the map chip sub-tab
        ' is the one shown.
        BeginEditCommonChip()

    End Sub
    ''' <summary>
    ''' Shared by the tab-change and focus paths, so the chip editor begins editing only when the
    ''' map chip resource tab is selected.
    ''' </summary>
    Private Sub BeginEditCommonChip()
        If tbcEditResource.SelectedTab Is tbpMapChipResource Then
            EditCommonChipUI.BeginEdit()
        End If
    End Sub
    'リソースのタブからフォーカスを外したとき
    Public Sub LostFocusResourceTab()
        ' Leaving the resource tab stops sound and ends chip editing no matter which resource
        ' sub-tab is showing.
        EditSoundUI.StopSoundRequest()

        EditCommonChipUI.EndEdit()

    End Sub

    ''' <summary>
    ''' Each object sub-editor's automatic rendering is on only while its own tab is selected and
    ''' off otherwise, so hidden editors do not keep drawing. The first three checks compare tab
    ''' names, the last two compare tab references. Entering the info tab also renders it once.
    ''' Entering the hit-rectangle tab refreshes its rectangle editor. Leaving the animation tab
    ''' stops playback.
    ''' </summary>
    Public Sub ChangeEditObjectTab()
        If tbcObjectSet.SelectedTab.Name = tbpObjectMotion.Name Then
            EditObjectMotion.AutoRenderEnable = True
            DebugTools.SetLogData("タブ切り替え《モーション》（frmMain）")
        Else
            EditObjectMotion.AutoRenderEnable = False
        End If

        If tbcObjectSet.SelectedTab.Name = tbpObjectInfo.Name Then
            EditObjectInformation.AutoRenderEnable = True
            EditObjectInformation.Render()
            DebugTools.SetLogData("タブ切り替え《オブジェクト情報》（frmMain）")
        Else
            EditObjectInformation.AutoRenderEnable = False
        End If

        If tbcObjectSet.SelectedTab.Name = tbpObjectEvent.Name Then
            EditObjectEvent.AutoRender = True
            DebugTools.SetLogData("タブ切り替え《イベント》（frmMain）")
        Else
            EditObjectEvent.AutoRender = False
        End If

        ' Only entering the hit-rectangle tab does work; leaving it changes nothing.
        If (tbcObjectSet.SelectedTab Is tbpHitRect) Then
            EditObjHitRectangle.UpdateRectEdit(True)
            DebugTools.SetLogData("タブ切り替え《あたり判定矩形》（frmMain）")
        End If

        If (Not tbcObjectSet.SelectedTab Is tbpObjectAnimation) Then
            EditAnimationUI.StopAnimation()
        Else
            DebugTools.SetLogData("タブ切り替え《アニメーション》（frmMain）")
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of the top-level edit tab. Map and chip-selector drawing and the draw
    ''' timer are enabled on the stage tab. Object rendering is enabled on the object tab. Resource
    ''' editing starts or ends depending on whether the resource tab is the new one. The three
    ''' blocks are independent, so a single change also turns off the features of the tabs that are
    ''' no longer shown.
    ''' </summary>
    Private Sub tbcEditField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcEditField.SelectedIndexChanged
        If tbcEditField.SelectedTab.Name = tbpStage.Name Then
            If SelectedMapTool IsNot Nothing Then SelectedMapTool.AutoRenderEnable = True
            Me.SelectChip.ChipSelect.DrawRect.SendRequestEnable = True
            ' The timer is switched on here but not off in the else branch, so it keeps ticking on
            ' other tabs; tmrDraw_Tick decides what to render from the selected tab.
            Me.tmrDraw.Enabled = True
            If SelectedMapTool IsNot Nothing Then SelectedMapTool.Render()
            SelectChip.Render()
        Else
            If SelectedMapTool IsNot Nothing Then SelectedMapTool.AutoRenderEnable = False
            SelectChip.ChipSelect.DrawRect.SendRequestEnable = False
        End If

        If tbcEditField.SelectedTab.Name = tbpObject.Name Then
            ' Re-applies the per-sub-tab render flags for whichever object sub-tab is showing.
            ChangeEditObjectTab()

            EditObjectInformation.picObjAnimation.SendRequestEnable = True
            EditObjectInformation.Render()
        Else
            ' Leaving the object tab turns off motion rendering and the animation picture and
            ' stops animation; the info and event editors' render flags are not touched here.
            EditObjectMotion.AutoRenderEnable = False

            EditObjectInformation.picObjAnimation.SendRequestEnable = False
            EditAnimationUI.StopAnimation()
        End If

        'リソースタブを開いた時
        If (tbcEditField.SelectedTab Is tbpResource) Then
            GetFocusResourceTab()
        Else
            LostFocusResourceTab()
        End If


    End Sub

    Private Sub lstCameraWork_FindCameraPosRequest(ByVal sender As System.Object, ByVal e As FindCameraPosEventArgs) Handles lstCameraWork.FindCameraPosRequest
        ' The camera position requested by the list is passed straight to SeePoint to bring it
        ' into view.
        SelectedMapTool.SeePoint(e.findPos.X, e.findPos.Y)
    End Sub

    Private Sub LstPutObjectInformation_FindPutObjRequest(ByVal sender As System.Object, ByVal e As FindPutObjEventArgs) Handles LstPutObjectInformation.FindPutObjRequest
        ' Half the width and height is added to the object's X and Y, so an object at (100, 40)
        ' sized 32 by 16 is viewed around (116, 48). The / operator produces a Double here.
        SelectedMapTool.SeePoint(e.findPutObj.X + (e.findPutObj.Width / 2), e.findPutObj.Y + (e.findPutObj.Height / 2))
    End Sub

    Private Sub lstConnectPoints_FindConnectPointRequest(ByVal sender As System.Object, ByVal e As FindConnectPointEventArgs) Handles lstConnectPoints.FindConnectPointRequest
        SelectedMapTool.SeePoint(e.findPoint.PointX, e.findPoint.PointY)
    End Sub

    Private Sub EditHitLineUI_FindHitLineRequest(ByVal sender As System.Object, ByVal e As FindHitLineEventArgs) Handles EditHitLineUI.FindHitLineRequest
        Dim StartPoint As New Point
        If e.findLine.StartPosX < e.findLine.EndPosX Then
            StartPoint.X = e.findLine.StartPosX
        Else
            StartPoint.X = e.findLine.EndPosX
        End If

        If e.findLine.StartPosY < e.findLine.EndPosY Then
            StartPoint.Y = e.findLine.StartPosY
        Else
            StartPoint.Y = e.findLine.EndPosY
        End If

        Dim width As Integer = Math.Abs(e.findLine.EndPosX - e.findLine.StartPosX)
        Dim height As Integer = Math.Abs(e.findLine.EndPosY - e.findLine.StartPosY)

        ' The X and Y starts are the smaller of the two endpoints, so adding half the width and
        ' height lands on the midpoint. Example: start (10,50), end (30,20) gives StartPoint (10,20), width 20, height
        ' 30, centre (20,35).
        SelectedMapTool.SeePoint(StartPoint.X + (width / 2), StartPoint.Y + (height / 2))
    End Sub
    'リストをチェックした時
    Private Sub lstPutObjectInformation_UpdateObjectPutInformation(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstPutObjectInformation.UpdateObjectPutInformation
        ' Checking an item in the placed-object list, or changing its selection, only needs a
        ' repaint of the map.
        SelectedMapTool.Render()
    End Sub

    Private Sub lstPutObjectInformation_ChangedSelectedPutObject(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstPutObjectInformation.ChangedSelectedPutObject
        SelectedMapTool.Render()
    End Sub

    'レイヤー設定
    Private Sub btnSetLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetLayer.Click
        If (SelectedMapTool Is Nothing) Then Return

        ' Each click builds a new layer selector and a new host dialog. Because frmLayer is
        ' declared WithEvents, assigning it attaches the LockClose, UnLockClose, LayerDraw and
        ' SetComplete handlers to the new instance.
        frmLayer = New frmLayerSelect(MapEditInterface.EditProjects, SelectedMapTool.EditInterface.EditMap, False)
        frmLayer.IsShowEditTools = False
        frmDiag = New frmSetDiag
        ' A form must have TopLevel set to False before it can be added to another control's
        ' Controls collection; WinForms throws otherwise. The form is then docked to fill the
        ' dialog's frame panel.
        frmLayer.TopLevel = False

        frmDiag.pnlFrame.Controls.Add(frmLayer)
        frmLayer.Dock = DockStyle.Fill
        frmLayer.Show()
        frmDiag.Show()

    End Sub
    'ダイアログ固定時のフォームのロックをかけ機能を停止させる
    Private Sub frmLayer_LockClose(ByVal sender As frmLayerSelect, ByVal e As EventArgs) Handles frmLayer.LockClose

        ' While the layer dialog is pinned, the host dialog's AutoClose is off; the UnLockClose
        ' handler below turns it back on.
        frmDiag.AutoClose = False
    End Sub
    'ダイアログ固定が外された時のフォームの機能を復活
    Private Sub frmLayer_unLockClose(ByVal sender As frmLayerSelect, ByVal e As EventArgs) Handles frmLayer.UnLockClose
        frmDiag.AutoClose = True
    End Sub
    ''' <summary>
    ''' Shared by the dialog-hosted and the in-form layer selectors: each layer display change
    ''' re-renders the map, then the sender itself.
    ''' </summary>
    Private Sub ssDrawLayer(ByVal sender As frmLayerSelect, ByVal e As DrawLayerEventArgs) Handles frmLayer.LayerDraw, frmLayerInForm.LayerDraw
        '表示状態を更新する
        SelectedMapTool.Render()
        sender.Refresh()

    End Sub
    'レイヤー削除
    Private Sub DeleteLayerEvent(ByVal sender As frmLayerSelect, ByVal e As EventArgs) Handles frmLayerInForm.DeleteLayer
    End Sub
    'レイヤーの状態（非表示、表示、ロック）が変化したとき
    Private Sub frmLayer_LayerPropertyChanged(ByVal sender As frmLayerSelect, ByVal e As LayerSettingCompleteEventArgs) Handles frmLayerInForm.LayerPropertyChanged
        If (SelectedMapTool Is Nothing) Then Return

        ' The grid is rebuilt after every layer state change; edit history is cleared only when
        ' the event args ask for it.
        SelectedMapTool.EditInterface.RemakeGrid()

        If e.flgClearHistory Then
            SelectedMapTool.EditInterface.ClearEditHistory()
        End If
    End Sub

    Private Sub LayerSetComplete(ByVal sender As frmLayerSelect, ByVal e As EventArgs) Handles frmLayer.SetComplete, frmLayerInForm.SetComplete
        ' Nothing happens unless a layer is chosen. Otherwise the chosen layer becomes the edit
        ' target of both the map tool and the chip selector, so chips are picked from and put on
        ' the same layer.
        If sender.SelMapLayer Is Nothing Then Return
        MapEditInterface.EditProjects = EditProjects
        SelectedMapTool.EditInterface.EditLayer = sender.SelMapLayer
        SelectChip.ReferenceLayer = sender.SelMapLayer

    End Sub

    'リスト内の選択が変更された
    Private Sub EditObjects_ChangeSelectedObject(ByVal sender As Object, ByVal e As ObjectListEventArgs) Handles EditObjects.ChangeSelectedObject
        ' A cleared selection is ignored, leaving the editors on the previous object. The event
        ' editor gets the current map only when a map tool with an edit interface exists.
        If EditObjects.SelectedObject Is Nothing Then Return
        ChangeEditObjects(EditObjects.SelectedObject)

        If SelectedMapTool IsNot Nothing Then
            If (SelectedMapTool.EditInterface Is Nothing) = False Then
                EditObjectEvent.EditMap = SelectedMapTool.EditInterface.EditMap
            End If
        End If
        ' Called last, so the sub-tab render flags apply to the newly loaded object.
        Me.ChangeEditObjectTab()
    End Sub
    'オブジェクトの変更
    Private Sub ChangeEditObjects(ByVal setObj As MapObjects)
        ' Pushes one object into the object sub-editors in turn; the animation editor also gets
        ' the project. The object is marked as not saved on each load, even if nothing is edited.
        If setObj Is Nothing Then
            Return
        End If

        EditObjectInformation.EditObject = setObj
        EditAnimationUI.EditProject = EditProjects
        EditAnimationUI.EditObject = setObj
        EditObjectEvent.EditEventStarts = setObj.EventStartInformation

        EditObjectMotion.EditObject = setObj
        EditObjHitRectangle.EditObject = setObj
        EditObjectEvent.EditObject = setObj

        setObj.EditSaved = False
        DebugTools.SetLogData("オブジェクト読み込み（frmMain）")
    End Sub
    'イベント単位でオブジェクトを変更する（イベントからのコール）
    Private Sub EditObjectEvent_ObjectChangeRequest(ByVal sender As Object, ByVal e As ObjectChangeRequestEventArgs) Handles EditObjectEvent.ObjectChangeRequest
        ' An event can ask to open another object. The list selection is moved first, then the
        ' editors are loaded directly.
        EditObjects.SelectedObject = e.SetObject
        ChangeEditObjects(e.SetObject)
    End Sub
    'オブジェクト名変更イベント発生
    Private Sub EditObjectInformation_Update(ByVal sender As Object, ByVal e As EditObjInfoEventArgs) Handles EditObjectInformation.ObjectNameUpdate
        ' A renamed object must show its new name in both the object list and the put-object list.
        EditObjects.UpdateObjectList(e.EditObject)
        PutObjects.UpdateObjectList()
    End Sub
    Private Sub EditObjects_UpdateCommonEventRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditObjects.UpdateCommonEventRequest
        EditStageDataBase.UpdateList()
    End Sub
    'オブジェクト情報の更新
    Private Sub EditObjects_Update(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditObjects.UpdateObjects
        ' After object definitions change, the put list is refreshed, the open map's edit history
        ' is cleared, and then the whole project is saved, in that order.
        Me.PutObjects.UpdateObjectList()
        If SelectedMapTool IsNot Nothing Then
            SelectedMapTool.EditInterface.ClearEditHistory()
        End If
        SaveAll()
    End Sub

#Region "Undo/Redo"
    'Undo処理
    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        ' Any exception is swallowed, including one from a missing map tool or from a step that
        ' cannot be undone, so the button then does nothing. The map is re-rendered only when the
        ' undo step returns normally.
        Try
            SelectedMapTool.EditInterface.MapEditHistory.UndoOneStep()
            SelectedMapTool.Render()
        Catch

        End Try

    End Sub
    'Redo処理
    Private Sub btnRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRedo.Click
        ' Follows the same pattern as undo: failures are swallowed, and a repaint happens only
        ' after a completed redo step.
        Try
            SelectedMapTool.EditInterface.MapEditHistory.RedoOneStep()
            SelectedMapTool.Render()
        Catch

        End Try

    End Sub
    'それ以上Undo出来ません
    Private Sub rcvUndoNone(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.UndoNone
        ' The map tool raises UndoNone/UndoAdd and RedoNone/RedoAdd as its history empties or
        ' fills; these four handlers keep the toolbar buttons' Enabled state in step.
        btnUndo.Enabled = False
    End Sub
    'それ以上Redo出来ません
    Private Sub rcvRedoNone(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.RedoNone
        btnRedo.Enabled = False
    End Sub
    'Redo出来ます
    Private Sub rcvRedoAdd(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.RedoAdd
        btnRedo.Enabled = True
    End Sub
    'Undo出来ます
    Private Sub rcvUndoAdd(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.UndoAdd
        btnUndo.Enabled = True
    End Sub
#End Region

    Private Sub munGameSystemSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles munGameSystemSettings.Click
        ' The dialog is modal and disposed explicitly, because a form shown with ShowDialog is not
        ' disposed when it closes. The screen info bar is rebuilt only when the user confirmed
        ' with OK.
        Dim diag As New frmGameSystemSettings
        diag.EditProject = EditProjects
        diag.ShowDialog()
        If (diag.PushedButton = frmGameSystemSettings.Buttons.OK) Then SetupScreenInfoBar()
        diag.Dispose()
    End Sub

#Region "テストプレイ"
    ''' <summary>
    ''' Starts a test play of the project in a separate window. The PlayingGame flag prevents a
    ''' second run while one is active; in that case only the status messages are sent.
    ''' </summary>
    Private Sub PlayGame()
        Dim diag As frmRunGame
        DebugTools.SetLogData("テストプレイ開始")

        SendStatusMessage("ゲームを開始しています...", False)

        ' DoEvents lets the status bar repaint before the save and the game window start.
        Application.DoEvents()
        If PlayingGame = False Then

            If EditInformation.AutoSave Then
                SaveAll()
            End If

            ' The game is loaded from the project file name, so when auto-save is on, the run uses
            ' the edits just saved.
            diag = New frmRunGame(EditProjects.ProjectFullName)

            ' All PictureBoxEx drawing and the draw timer are suspended while the game runs.
            ' GameEnd, handed over as a callback, restores both and clears PlayingGame.
            PictureBoxEx.flgAllDrawEnable = False
            Me.tmrDraw.Enabled = False
            PlayingGame = True
            diag.Show()

            diag.GameStart(AddressOf GameEnd)
        End If

        SendStatusMessage("ゲーム実行中...", False)
    End Sub

    ''' <summary>
    ''' Reverses PlayGame: drawing and the timer come back and the event list is refreshed before
    ''' PlayingGame is cleared.
    ''' </summary>
    Private Sub GameEnd()
        DebugTools.SetLogData("テストプレイ終了")
        PictureBoxEx.flgAllDrawEnable = True

        EditObjectEvent.UpdateEventList()

        tmrDraw.Enabled = True

        PlayingGame = False

        SendStatusMessage("ゲームを終了しました。", True)
    End Sub

    Private Sub btnPlayGame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayGame.Click
        PlayGame()
    End Sub

    Private Sub mnuTestPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestPlay.Click
        PlayGame()
    End Sub

#End Region

    '新しいマップの作成（マップツールバーのマップ新規追加ボタンが押された）
    Private Sub btnNewMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewMap.Click
        NewMap()
    End Sub
    'すべての情報のセーブ（マップツールバーのすべて保存ボタンが押されたとき）
    Private Sub btnSaveMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveMap.Click
        SaveAll()
    End Sub
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveMap.Click
        SaveAll()
    End Sub

#Region "Mapチップの選択動作"
    'メインチップを選択したとき
    Private Sub SelectChip_SelectedMainChip(ByVal sender As SelectChipUI, ByVal e As System.EventArgs) Handles SelectChip.SelectedMainChip
        SelectedMapTool.MainPutChip = SelectChip.MainSelectedChip
        piccMainChip.ReferenceLayer = SelectedMapTool.EditInterface.EditLayer
        piccMainChip.ShowChipInformation = SelectChip.MainSelectedChip
    End Sub
    '複合フラグチップを選択したとき
    Private Sub SelectChip_SelectedSubChip(ByVal sender As SelectChipUI, ByVal e As System.EventArgs) Handles SelectChip.SelectedSubChip
        SelectedMapTool.SubPutChip = SelectChip.SubSelectedChip
        piccSubChip.ReferenceLayer = SelectedMapTool.EditInterface.EditLayer
        piccSubChip.ShowChipInformation = SelectChip.SubSelectedChip
    End Sub
    'オブジェクトの設置ツール用のオブジェクトを選択したとき
    Private Sub PutObjects_ChangeSelectedObject(ByVal sender As Object, ByVal e As ObjectListEventArgs) Handles PutObjects.ChangeSelectedObject
        SelectedMapTool.PutObject = PutObjects.SelectedObject
    End Sub
#End Region

    'マップを閉じるボタンが押された時
    Private Sub btnCloseSelectedMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseSelectedMap.Click
        Dim diagResult As DialogResult

        ' The default button is No, so pressing Enter keeps the map; only an explicit Yes calls
        ' CloseSelectedMap.
        diagResult = MessageBox.Show(MSG_CLOSEMAP, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If diagResult = Windows.Forms.DialogResult.Yes Then
            CloseSelectedMap()
        End If
    End Sub
    'カーソルがマップ上を移動したとき
    Private Sub SelectedMapTool_MapCursorMove(ByVal sender As Object, ByVal e As MapCursorEventArgs) Handles SelectedMapTool.MapCursorMove
        ' Shows the event args' string form; getPosMsgTimer also writes this label on the stage
        ' tab.
        lblPosition.Text = e.ToString
    End Sub
    '編集モードが変化したとき
    Private Sub rdoEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEditCopy.Click
        ' The copy, pen, rectangle, through-info, chip, move and fill buttons all go through
        ' ChangeEditMode.
        ChangeEditMode()
    End Sub

    Private Sub rdoEditPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEditPen.Click
        ChangeEditMode()
    End Sub

    Private Sub rdoEditRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEditRect.Click
        ChangeEditMode()
    End Sub

    Private Sub rdoEditPutThroughInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEditPutThroughInfo.Click
        ChangeEditMode()
    End Sub

    Private Sub rdoEditPutChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEditPutChip.Click
        ChangeEditMode()
    End Sub
    'マーカー表示設定が変更されたとき
    Private Sub rdoShowMarker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoShowMarker.Click
        ' Marker display is copied straight from the button without changing the edit mode.
        SelectedMapTool.ShowMarker = Me.rdoShowMarker.Checked
    End Sub

    Private Sub rdoEditMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEditMove.Click
        ChangeEditMode()
    End Sub

    Private Sub rdoFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFill.Click
        ChangeEditMode()
    End Sub
    'トレースリストの表示
    Private Sub mnuShowTraceList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowTraceList.Click
        Dim showTraceList As TraceListUI
        Dim diag As frmStandardDiag

        showTraceList = New TraceListUI
        ' The trace list view shows the project's trace list inside a standard modal dialog, which
        ' is disposed after it closes.
        showTraceList.ReferenceTraceList = EditProjects.TraceList

        diag = New frmStandardDiag(showTraceList)
        diag.Text = ""
        diag.Information = "▼トレースリスト"

        diag.ShowDialog()
        diag.Dispose()
    End Sub
    'チップの設置時に通行規制情報も設置する・しない
    Private Sub btnChipWithTraffic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChipWithTraffic.Click
        ' The toggle runs only with a map open, so the button and the tool's setting change
        ' together.
        If (SelectedMapTool IsNot Nothing) Then
            btnChipWithTraffic.Checked = Not btnChipWithTraffic.Checked
            SelectedMapTool.PutWithTrafficInfoEnable = btnChipWithTraffic.Checked
        End If
    End Sub

#Region "イベントブロック編集"
    'イベントブロックの編集
    Private Sub btnEditEventBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditEventBlock.Click
        EditEventBlock()
    End Sub
    Private Sub mnuEventBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEventBlock.Click
        EditEventBlock()
    End Sub

    Private Sub EditEventBlock()
        ' Only one event block editor is open at a time. The flag is set on opening and cleared by
        ' the FormClosed handler below. A request while the editor is open does nothing.
        If flgShowEditEventBlockForm = False Then
            frmEditEventBlock = New frmEditEventBlock(EditProjects)
            flgShowEditEventBlockForm = True
            frmEditEventBlock.Show()
        End If
    End Sub
    'イベントブロックに追加などの情報がありリストの更新をオブジェクトイベントカテゴリーに対して要請があった
    Private Sub frmEventBlock_UpdeteListRequest(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmEditEventBlock.UpdateListRequest
        ' The block editor raises this after its blocks change, so the object event editor's block
        ' list stays current.
        EditObjectEvent.UpdateEventBlockList()
    End Sub
    'フォームが閉じられた
    Private Sub frmEditEventBlock_FormClosed() Handles frmEditEventBlock.FormClosed
        flgShowEditEventBlockForm = False
    End Sub
#End Region

    'アイテムデータベースの編集
    Private Sub mnuEditItemDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim diag As New frmEditDataBase
        diag.EditProject = EditProjects
        diag.EditRootBase = Projects.ObjectItemDatabase.ChildItem(0)
        diag.Show()
    End Sub

    'エディタ設定変更
    Private Sub mnuSetEditInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetEditInformation.Click
        Dim diag As New frmEditSettings

        diag.ShowDialog()

        diag.Dispose()
    End Sub
    '配置オブジェクトデータのリロード
    Private Sub btnReloadPutObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReloadPutObj.Click
        If (SelectedMapTool Is Nothing) Then Return
        ' Rebuilds the placed-object vertex data of the open map; without an open map the click is
        ' ignored.
        SelectedMapTool.EditInterface.EditMap.InitializePutObjectVertex()
    End Sub
    'デバッグウィンドウ表示オンオフ
    Private Sub mnuShowDebugWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowDebugWindow.Click
        ' The menu check mark and the stored setting flip together and are saved at once.
        mnuShowDebugWindow.Checked = Not mnuShowDebugWindow.Checked
        EditInformation.ShowDebugWindow = mnuShowDebugWindow.Checked
        EditInformation.Save()
    End Sub
    'マップリストフォームでマップを削除しようとしたとき
    Private Sub DeleteMapButtonClick(ByVal sender As Object, ByVal e As DeleteMapEventArgs) Handles frmStageMaps.DeleteMapButtonClick
        'MapButtonがクリックされているかを確認
        If (e.SelectedNode Is Nothing) Then Return

        ' A map is deleted only after confirmation (default No) and only if no open tab shows it;
        ' open maps are matched by FileName. Then it is removed from the project's file list and
        ' from MapEditInterface.
        Dim flgNotMapOpend As Boolean = True
        If MessageBox.Show("選択されているマップファイルを本当に削除してもいいですか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Dim i As Integer = 0
            Dim setEditMap As EditMapControl
            For i = 0 To tbcMapTool.TabPages.Count - 1
                setEditMap = tbcMapTool.TabPages(i).Controls(0)
                'マップが空いていたら処理キャンセル
                If (setEditMap.EditInterface.EditMap.FileName = e.SelectedMapInformation.FileName) Then
                    MessageBox.Show("マップが開かれています。削除する前に閉じてください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    flgNotMapOpend = False
                    Exit For
                End If
            Next

            If flgNotMapOpend Then
                EditProjects.MapFileList.DeleteMap(e.SelectedMapInformation.FileName)
                MapEditInterface.DeleteMapInfo(e.SelectedMapInformation.FileName)
            End If
        End If
    End Sub
    '新しいマップを作成
    Private Sub NewMapButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmStageMaps.AddMapButtonClick
        NewMap()
    End Sub
    '現在のプロジェクトに含まれるマップの一覧を表示
    Private Sub btnShowMapList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowMapList.Click
        ' The list is refreshed before it is shown, so it includes maps added since the last time.
        frmStageMaps.UpdateList()
        frmStageMaps.Show()
    End Sub
    'ゲームをエクスポート
    Private Sub btnRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRelease.Click
        ReleaseGame.ReleaseGameFromProject(EditProjects, "")
    End Sub
    'バージョン情報
    Private Sub mnuVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVersion.Click
        Dim diag As New frmVersionInfo
        diag.ShowDialog()
        diag.Dispose()
    End Sub
    'グルーピング、または、グルーピング解除
    Private Sub btnGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroup.Click
        ' Works as a toggle: if the selected objects have no group, one is made from them;
        ' otherwise their group is released.
        If SelectedMapTool.EditInterface.GetGroupFromSelObjs() Is Nothing Then
            SelectedMapTool.EditInterface.SetGroupFromSelObjs()
        Else
            SelectedMapTool.EditInterface.ReleaseGroupFromSelObjs()
        End If
    End Sub
#Region "タイマーイベント"
    ''' <summary>
    ''' Repaints only the view on the visible tab: the map and chip selector on the stage tab, the
    ''' motion editor on its object sub-tab, the chip editor on its resource sub-tab. With no map
    ''' open, nothing renders on any tab.
    ''' </summary>
    Private Sub tmrDraw_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDraw.Tick
        If SelectedMapTool Is Nothing Then Return

        If (tbcEditField.SelectedTab Is tbpStage) Then
            SelectedMapTool.Render()
            SelectChip.Render()
        ElseIf (tbcEditField.SelectedTab Is tbpObject) Then

            If (tbcObjectSet.SelectedTab Is tbpObjectMotion) Then
                EditObjectMotion.Render()
            End If

        ElseIf (tbcEditField.SelectedTab Is tbpResource) Then
            If (tbcEditResource.SelectedTab Is tbpMapChipResource) Then
                EditCommonChipUI.Render()
            End If
        End If
    End Sub

    'カーソル位置を一定以内であれば表示
    Private Sub getPosMsgTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getPosMsgTimer.Tick
        If SelectedMapTool Is Nothing Then Return

        ' setText is reused on every tick, so it is cleared first. The label is rewritten only on
        ' the stage tab, with the mouse position followed by the edit-unit position in brackets.
        setText.Clear()
        If tbcEditField.SelectedTab Is tbpStage Then
            setText.Append("X:")
            setText.Append(CStr(SelectedMapTool.MousePosX))
            setText.Append("  Y:")
            setText.Append(CStr(SelectedMapTool.MousePosY))

            setText.Append("  （編集単位--X:")
            setText.Append(CStr(SelectedMapTool.EditMousePosX))
            setText.Append("  Y:")
            setText.Append(CStr(SelectedMapTool.EditMousePosY))
            setText.Append("）")
            lblPosition.Text = setText.ToString
        End If
    End Sub
#End Region

#Region "データベース検索機能"
    Private Sub btnSearchDataItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchDataItem.Click
        ShowDataItemSearchDiag()
    End Sub

    Private Sub ShowDataItemSearchDiag()
        ' A new search dialog is made for each request. Because findDiag is WithEvents, the jump
        ' handlers attach to the newest dialog.
        findDiag = New frmFindDataItem(EditProjects)
        findDiag.Show()

    End Sub

    Private Sub findDiag_JumpCommonBaseRequest(ByVal sender As Object, ByVal e As SearchDataItemResultInfoItem) Handles findDiag.JumpCommonBaseRequest
        ' The item is located in the database tree first; then the resource tab and its common
        ' database sub-tab are selected so the found item is visible.
        EditStageDataBase.treDataBaseView.FindDataItem(e.DataItem)

        tbcEditField.SelectedTab = tbpResource
        tbcEditResource.SelectedTab = tbpCommonDB
    End Sub

    Private Sub findDiag_JumpObjectEventBaseRequest(ByVal sender As Object, ByVal e As SearchDataItemResultInfoItem) Handles findDiag.JumpObjectEventBaseRequest
        ' The object and event are set before the tabs switch. Setting SelectedTab raises the
        ' SelectedIndexChanged handlers above, which turn rendering on for the object and event
        ' tabs. After that, the event editor is pointed at the database item and its database tab.
        EditObjects.SelectedObject = e.ReferenceObject
        EditObjectEvent.JumpEvent(e.ReferenceEvent.ID, e.ReferenceObject)


        tbcEditField.SelectedTab = tbpObject
        tbcObjectSet.SelectedTab = tbpObjectEvent
        EditObjectEvent.FindEventDataBaseItem(e.DataItem)
        EditObjectEvent.TabChange_DataBase()
    End Sub

    Private Sub mnuSearchDataItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearchDataItem.Click
        ShowDataItemSearchDiag()
    End Sub

#End Region
    'デバッグメッセージ送信チェックボックス
    Private Sub mnuDebugMsgEn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDebugMsgEn.Click
        mnuDebugMsgEn.Checked = Not mnuDebugMsgEn.Checked

        ' Sets the debug-message flag to match the menu check mark; this handler does not call
        ' Save.
        EditInformation.SendDebugMsgEnable = mnuDebugMsgEn.Checked
    End Sub

    Private Sub mnuRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRelease.Click
        ReleaseGame.ReleaseGameFromProject(EditProjects, "")
    End Sub

#Region " 一括置換"
    Private Sub btnReplaceChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceChip.Click
        If (SelectedMapTool Is Nothing) Then Return
        ' The replace dialog starts from the map tool's current main and sub chips and is disposed
        ' after it closes.
        Dim re As New frmReplace(SelectedMapTool.EditInterface, SelectedMapTool.MainPutChip, SelectedMapTool.SubPutChip)
        re.ShowDialog()
        re.Dispose()
    End Sub
#End Region

#Region "ヘルプファイル(Banana使用)"
    Private Sub mnuOpenHelpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenHelpFile.Click
        OpenHelpFile()
    End Sub
    Private Sub OpenHelpFile()
        ' The help page path is checked first; if the file is missing, only a message is shown.
        If System.IO.File.Exists(Define.MainPage) Then
            Dim diag As New frmHelpDiag(Define.MainPage)
            diag.WindowState = FormWindowState.Normal
            diag.Show()
        Else
            MessageBox.Show("ヘルプファイルが見つかりませんでした", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#End Region

#Region "フォームロード、閉じる"
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = "ステージデザイナー（βバージョン）　Ver." & My.Application.Info.Version.ToString()

        ' If flgExit is already set when the form loads, the form closes immediately.
        If flgExit Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "マップ情報の編集"
    Private Sub btnEditMapInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditMapInformation.Click
        If (SelectedMapTool Is Nothing) Then Return

        Dim diag As New frmMapProperty(SelectedMapTool.EditInterface.EditMap, MapEditInterface.EditProjects)

        DebugTools.SetLogData("マッププロパティダイアログ表示(frmMain)")
        Dim setDr As DialogResult
        ' On OK, the grid is rebuilt first, then the form canvas and map info are updated, so the
        ' later steps see the rebuilt grid. The dialog is disposed either way.
        setDr = diag.ShowDialog

        If (setDr = Windows.Forms.DialogResult.OK) Then
            SelectedMapTool.EditInterface.MapGrid.MakeGrid()
            SetupFormCampus()
            SelectedMapTool.UpdateMapInfo()
        End If

        DebugTools.SetLogData("マッププロパティダイアログ表示終了(frmMain)")
        diag.Dispose()
    End Sub
#End Region

#Region "終了・新規マップ作成メニュー"
    Private Sub mnuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnd.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' マップ新規作成
    ''' </summary>
    Private Sub mnuNewMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewMap.Click
        NewMap()
    End Sub
#End Region

    Private Sub EditPictureUI_BeginDrawEditTool(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPictureUI.BeginDrawEditTool
        ' While the picture editor's drawing tool is active, the whole main form is disabled;
        ' EndDrawEditTool enables it again.
        Me.Enabled = False
    End Sub

    Private Sub EditPictureUI_EndDrawEditTool(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPictureUI.EndDrawEditTool
        Me.Enabled = True
    End Sub

#Region " カメラの経路編集 "
    ''' <summary>
    ''' カメラ経路編集開始
    ''' </summary>
    Private Sub SelectedMapTool_StartRouteEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.StartRouteEdit
        ' A camera route edit disables the main tab area. The end handler enables it again along
        ' with both toolbars and the main menu.
        tabMain.Enabled = False
    End Sub

    ''' <summary>
    ''' カメラ経路編集終了
    ''' </summary>
    Private Sub SelectedMapTool_EndRouteEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedMapTool.EndRouteEdit
        tabMain.Enabled = True
        tolMapEditTools.Enabled = True
        tolMainTools.Enabled = True
        mnuMain.Enabled = True
    End Sub
#End Region

    Private Sub EditSoundUI_SaveRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditSoundUI.SaveRequest
        ' Sound and picture editors request a full project save through SaveAll.
        SaveAll()
    End Sub

    Private Sub EditPictureUI_SaveRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPictureUI.SaveRequest
        SaveAll()
    End Sub

    Private Sub tbcEditResource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcEditResource.SelectedIndexChanged
        ' Sub-tab changes in the resource area go through ChangeEditResourceTab, which stops sound
        ' and starts chip editing as needed.
        ChangeEditResourceTab()
    End Sub

    Private Sub EditCommonChipUI_UpdateChips(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCommonChipUI.UpdateChips
        ' Changes to the common chips rebuild the chip selector's list.
        SelectChip.UpdateList()
    End Sub

    Private Sub tbcEditField_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tbcEditField.Selecting
        If (SelectedMapTool Is Nothing) Then Return

        ' Both operands of Or are evaluated. Switching the main edit tab is cancelled while the
        ' map tool is in camera route mode or the prohibit flag is set; with no map open, nothing
        ' is blocked, not even by the flag.
        If ((SelectedMapTool.MapEditMode = EditMapControl.EditMode.CameraRotue) Or (tbcEditField_ChangeProhibit = True)) Then
            e.Cancel = True
        End If
    End Sub

    Private Sub tbcMapTool_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tbcMapTool.Selecting
        If (SelectedMapTool Is Nothing) Then Return

        ' Switching between open map tabs follows the same rule as the main edit tab.
        If (SelectedMapTool.MapEditMode = EditMapControl.EditMode.CameraRotue) Or (tbcMapTool_ChangeProhibit = True) Then
            e.Cancel = True
        End If
    End Sub

#Region " 移動経路編集 "
    Private Sub EditObjectMotion_StartObjRouteEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditObjectMotion.StartObjRouteEdit
        ' Starting an object route edit locks all three tab controls through their prohibit flags,
        ' which the Selecting handlers read. It also disables the object list, the main toolbar
        ' and the menu.
        tbcMapTool_ChangeProhibit = True
        tbcEditField_ChangeProhibit = True
        tabObjectSet_ChangeProhibit = True
        EditObjects.Enabled = False
        tolMainTools.Enabled = False
        mnuMain.Enabled = False
    End Sub
#End Region
End Class
