Imports System.IO
Imports RunEng.MapTool
Imports System.Net

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' フォームの閉じ方
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum OpenProjResult

        ''' <summary>プロジェクトを正常に開いた可能性がある</summary>
        OpenSuccess

        ''' <summary>開く処理を行っていない</summary>
        None

        ''' <summary>アプリケーションを閉じる予定である</summary>
        AppClose

    End Enum

#Region "メンバー変数"

#End Region

    ''' <summary>
    ''' パスデータ編集終了イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EditObjectMotion_EndObjRouteEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditObjectMotion.EndObjRouteEdit
        'マップタブページは切り替え可能に
        tbcMapTool_ChangeProhibit = False
        ' This reverses the lock held while a route is edited: all three tab-change flags are
        ' cleared and the object list, toolbar and menu are re-enabled. Anything added to that
        ' lock needs its release here as well.
        tbcEditField_ChangeProhibit = False
        tabObjectSet_ChangeProhibit = False
        ' EditObjects, tolMainTools and mnuMain are set back to Enabled True unconditionally, so a
        ' control that was already disabled for some other reason before the route edit began
        ' comes out of this handler enabled.
        EditObjects.Enabled = True
        tolMainTools.Enabled = True
        mnuMain.Enabled = True
    End Sub

    ''' <summary>
    ''' No Handles clause is attached, so this runs only when the menu item's Click is wired to it
    ''' in code. The steps are: download, then read one line, then compare that line as text with
    ''' the running assembly's version. Any exception from the download or the read lands in the
    ''' single Catch and is shown together with its message.
    ''' </summary>
    Private Sub mnuNewChk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' DownloadFile writes the response to a file named UpChk, relative to the current
            ' working directory, and replaces any file of that name. The Using block disposes the
            ' client before the file is opened below.
            Using up_client As New WebClient

                '最新版情報ダウンロード
                up_client.DownloadFile("http://updates.example/StgUpInfo.txt", "UpChk")

            End Using
            '取得に成功していた場合
            If System.IO.File.Exists("UpChk") Then

                ' The reader opens the same relative path, so the check depends on the working
                ' directory staying the same between the download and this line.
                Dim sr As New System.IO.StreamReader("UpChk")

                ' Only the first line counts, and anything after it in the file is ignored. On an
                ' empty file ReadLine returns Nothing, which VB's string <> treats like an empty
                ' string. That differs from any version text, so the update message appears.
                Dim upside As String = sr.ReadLine

                If My.Application.Info.Version.ToString <> upside Then
                    'アップデートがある場合
                    MessageBox.Show("最新版があります")
                Else
                    '無い場合
                    MessageBox.Show("最新版を使用しています")
                End If

                ' Disposing closes the handle on UpChk, so the next check's DownloadFile can
                ' replace the file.
                sr.Dispose()

            End If

        Catch ex As Exception
            '何らかの理由でエラー
            MessageBox.Show("最新版情報の取得に失敗しました" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The sender is not consulted. Whatever map SelectedMapTool holds at the moment the event is
    ''' raised is the one that repaints.
    ''' </summary>
    Private Sub EditHitLineUI_RenderRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditHitLineUI.RenderRequest
        ' SelectedMapTool must refer to a map control whenever a sub-editor raises RenderRequest.
        SelectedMapTool.Render()
    End Sub

    Private Sub lstConnectPoints_RenderRequest(ByVal sender As Object, ByVal e As EventArgs) Handles lstConnectPoints.RenderRequest
        ' The connection point list uses the same redraw path as the hit-line editor, so a change
        ' to a point shows on the currently selected map straight away.
        SelectedMapTool.Render()
    End Sub

    Private Sub tmrCloseForm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCloseForm.Tick
        ' The timer is disabled first so each Enabled gives one tick. The form is closed only when
        ' flgExit is set; otherwise the tick does nothing.
        tmrCloseForm.Enabled = False
        '閉じる予定があるなら
        If flgExit Then
            ' The close happens on a later tick, so it runs after the code that set flgExit and
            ' enabled the timer has returned. Close then raises the form's closing events as
            ' usual.
            Close()
        End If
    End Sub

    Private Sub tbcMapTool_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbcMapTool.SizeChanged
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

    Private Sub SaveSettings()
        ' Every value saved here has a matching restore in frmMain_Activated, so a new splitter
        ' needs an entry in both places. Save persists the settings immediately.
        With My.Settings
            ' The two form-level values come from SplitContainer.SplitterDistance. The rest come
            ' from properties that each sub-editor exposes, and EditObjectEvent and
            ' EditStageDataBase each contribute more than one distance.
            .MainForm_MapEditSplitDist = Me.splitMapEdit.SplitterDistance
            .MainForm_ObjEditFieldSplitDist = spconObj.SplitterDistance
            .MainForm_EventSplitDist = EditObjectEvent.SplitDistance_Main
            .MainForm_EventDBSplitDist = EditObjectEvent.SplitDistance_DataBase
            .MainForm_EventDBCommentSplitDist = EditObjectEvent.SplitDistance_DataBaseComment
            .MainForm_HitRectSplitDist = EditObjHitRectangle.SplitDistance
            .MainForm_EditMotionSplitDist = EditObjectMotion.SplitDistance
            .MainForm_PictureSplitDist = EditPictureUI.SplitDistance_Main
            .MainForm_EditLocalDBSplitDist = EditStageDataBase.SplitDistance_Main
            .MainForm_EditLocalDBCommentSplitDist = EditStageDataBase.SplitDistance_Comment
            .MainForm_EditSoundSplitDist = EditSoundUI.SplitDistance
            .MainForm_EditMapChipSplitDist = EditCommonChipUI.SplitDist
            .MainForm_AnimationSplitDist = EditAnimationUI.SplitDistance
            ' Save runs only after all thirteen assignments. If reading any editor's distance
            ' throws before this point, nothing from this call is persisted.
            My.Settings.Save()
        End With
    End Sub

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Activated fires each time the window regains focus. flgFirst limits the restore to the
        ' first activation and is cleared at the end, so later activations skip it.
        If flgFirst Then
            'フォーム表示時に行いたい操作
            With My.Settings
                ' The two form-level containers go through SetSplitDist, which takes the container
                ' itself. The panels below expose only a distance property, so each stored value
                ' is checked with IsSetSplitDist, and an unset one leaves that panel's current
                ' distance in place.
                ChkSplitContainer.SetSplitDist(Me.splitMapEdit, My.Settings.MainForm_MapEditSplitDist)
                ChkSplitContainer.SetSplitDist(Me.spconObj, My.Settings.MainForm_ObjEditFieldSplitDist)

                ' Each stored value is checked on its own, so one unset entry does not stop the
                ' other panels from being restored. The restore order here does not follow the
                ' order used in SaveSettings.
                If ChkSplitContainer.IsSetSplitDist(.MainForm_AnimationSplitDist) Then
                    EditAnimationUI.SplitDistance = .MainForm_AnimationSplitDist
                End If

                ' EditObjectEvent keeps three distances and each is guarded separately. A stored
                ' main distance can therefore be applied while the two database distances keep
                ' their current values, or the other way round.
                If ChkSplitContainer.IsSetSplitDist(My.Settings.MainForm_EventSplitDist) Then
                    EditObjectEvent.SplitDistance_Main = .MainForm_EventSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(My.Settings.MainForm_EventDBSplitDist) Then
                    EditObjectEvent.SplitDistance_DataBase = .MainForm_EventDBSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(My.Settings.MainForm_EventDBCommentSplitDist) Then
                    EditObjectEvent.SplitDistance_DataBaseComment = .MainForm_EventDBCommentSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(.MainForm_HitRectSplitDist) Then
                    EditObjHitRectangle.SplitDistance = .MainForm_HitRectSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(.MainForm_EditMotionSplitDist) Then
                    EditObjectMotion.SplitDistance = .MainForm_EditMotionSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(.MainForm_PictureSplitDist) Then
                    EditPictureUI.SplitDistance_Main = .MainForm_PictureSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(.MainForm_EditLocalDBSplitDist) Then
                    ' EditStageDataBase's main and comment distances are likewise independent, so
                    ' either can be restored without the other.
                    EditStageDataBase.SplitDistance_Main = .MainForm_EditLocalDBSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(.MainForm_EditLocalDBCommentSplitDist) Then
                    EditStageDataBase.SplitDistance_Comment = .MainForm_EditLocalDBCommentSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(.MainForm_EditSoundSplitDist) Then
                    EditSoundUI.SplitDistance = .MainForm_EditSoundSplitDist
                End If

                If ChkSplitContainer.IsSetSplitDist(.MainForm_EditMapChipSplitDist) Then
                    ' The chip editor's property is SplitDist rather than SplitDistance. It pairs
                    ' with MainForm_EditMapChipSplitDist, which SaveSettings writes from the same
                    ' property.
                    EditCommonChipUI.SplitDist = .MainForm_EditMapChipSplitDist
                End If
            End With

            ' This is cleared only after all restores, so an exception inside the block leaves it
            ' set and the restore is tried again on the next activation.
            flgFirst = False

        End If
    End Sub

    '--------------------------------------------------------------------------------
    'メッセージ表示関連//////////////////////////////////////////////////////////////
    '--------------------------------------------------------------------------------
    Private Sub InitializeMessageShow()

    End Sub

    ''' <summary>
    ''' Being Shared, it reaches the label through MainFormSettings.MainEditForm, which must already
    ''' hold the running main form. With flgResetEn False the text is shown and then held: later
    ''' calls, including the reset on MouseLeave, are dropped until the hold expires.
    ''' </summary>
    Public Shared Sub SendStatusMessage(ByVal str As String, Optional ByVal flgResetEn As Boolean = True)

        '表示中の時間が一定値を超えた場合ロックを解除
        If flgLockResetMessage AndAlso stpWatch.Time > 1000 Then
            ' The hold is released only here, when a new message arrives after stpWatch.Time has
            ' passed 1000. With no further calls, the held text stays on screen however long it
            ' has been. For example, a reset arriving at Time 400 is dropped. One arriving at Time
            ' 1200 first clears the lock and then replaces the text in the same call.
            flgLockResetMessage = False
        End If

        '表示中のメッセージとレポートが異なってかつロックされていなければ
        If MainFormSettings.MainEditForm.lblInfo.Text <> str And flgLockResetMessage = False Then
            '設定
            MainFormSettings.MainEditForm.lblInfo.Text = str
        End If

        ' stpWatch must be assigned before the first holding call. A holding call that arrives
        ' while already locked is not shown, but it still calls Start again and keeps the lock
        ' set.
        If flgResetEn = False Then
            ' The text was assigned above before this point. A holding call made while unlocked
            ' therefore shows its own message first and only then blocks the calls that follow it.
            stpWatch.Start()
            flgLockResetMessage = True
        End If

    End Sub

    ''' <summary>
    ''' 初期化メッセージに差し替える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetMessage()
        ' This goes through the same lock, so the idle text does not replace a held message.
        SendStatusMessage(RESET_MSG)
    End Sub

    '=====================================================================================================================
    '                                                   ツールバーイベント                                                '
    '=====================================================================================================================
#Region "ツールバーイベント"

    ''' <summary>
    ''' Each tool pairs MouseMove, which posts its hint, with MouseLeave, which restores RESET_MSG.
    ''' </summary>
    Private Sub btnNewMap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewMap.MouseLeave
        ' The reset passes through the same lock as every other message. While any editor holds a
        ' message, leaving a tool keeps that message until the hold has expired and a later call
        ' arrives.
        ResetMessage()
    End Sub

    Private Sub btnNewMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewMap.MouseMove
        ' MouseMove fires for every pointer movement over the button. SendStatusMessage reassigns
        ' lblInfo only when the text differs, so repeated moves with the same hint leave the label
        ' unchanged.
        SendStatusMessage("マップの新規作成をします。")
    End Sub

    Private Sub chkGrid_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGrid.MouseLeave
        ResetMessage()
    End Sub

    Private Sub chkGrid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkGrid.MouseMove
        ' Hover hints use the default flgResetEn True. They never raise the hold, and the next
        ' MouseLeave reset replaces them.
        SendStatusMessage("グリッドの表示・非表示を切り替えます。")
    End Sub

    Private Sub btnReplaceChip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplaceChip.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnReplaceChip_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnReplaceChip.MouseMove
        SendStatusMessage("マップチップを置き換えます。")
    End Sub

    Private Sub btnUndo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnUndo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUndo.MouseMove
        SendStatusMessage("編集を1つ前に戻します。")
    End Sub

    Private Sub btnRelease_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRelease.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnRelease_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRelease.MouseMove
        SendStatusMessage("ゲームを発行して外部に公開できるようにします。")
    End Sub

    Private Sub btnChipWithTraffic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChipWithTraffic.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnChipWithTraffic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnChipWithTraffic.MouseMove
        SendStatusMessage("マップチップに登録された通行可否情報を同時に配置するかを設定します。")
    End Sub

    Private Sub btnPlayGame_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayGame.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnPlayGame_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPlayGame.MouseMove
        SendStatusMessage("作成したゲームを実行します。")
    End Sub

    Private Sub btnRedo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRedo.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnRedo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRedo.MouseMove
        SendStatusMessage("編集を1つ先に進めます。")
    End Sub

    Private Sub btnSaveMap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveMap.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnSaveMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSaveMap.MouseMove
        SendStatusMessage("編集を保存します。")
    End Sub

    Private Sub btnSearchDataItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchDataItem.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnSearchDataItem_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSearchDataItem.MouseMove
        SendStatusMessage("指定した名称のデータアイテムを検索します。")
    End Sub

    Private Sub btnPutObjectGrid_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPutObjectGrid.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnPutObjectGrid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPutObjectGrid.MouseMove
        SendStatusMessage("配置オブジェクトをグリッドに沿って配置するかどうかを設定します。")
    End Sub

    Private Sub btnSetLayer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetLayer.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnSetLayer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSetLayer.MouseMove
        SendStatusMessage("編集レイヤーを選択できるボタンです。")
    End Sub

    Private Sub cmbZoom_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZoom.MouseLeave
        ResetMessage()
    End Sub

    Private Sub cmbZoom_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmbZoom.MouseMove
        ' The zoom combo box follows the same pairing as the buttons: its hint comes on MouseMove
        ' and the idle text returns on MouseLeave.
        SendStatusMessage("表示倍率を変更します。")
    End Sub

    Private Sub btnCloseSelectedMap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCloseSelectedMap.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnCloseSelectedMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCloseSelectedMap.MouseMove
        SendStatusMessage("表示中のマップを閉じます。")
    End Sub

    Private Sub btnEditEventBlock_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditEventBlock.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnEditEventBlock_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEditEventBlock.MouseMove
        SendStatusMessage("イベントブロックの編集を開始します。")
    End Sub

    Private Sub btnMoveOnly_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveOnly.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnMoveOnly_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMoveOnly.MouseMove
        SendStatusMessage("配置オブジェクトの新規配置を禁止するかどうかを設定します。")
    End Sub

    Private Sub btnReloadPutObj_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReloadPutObj.MouseLeave
        ' Leaving the button restores the idle text. That also clears the hint posted on press,
        ' unless a hold is active at that moment.
        ResetMessage()
    End Sub

    ''' <summary>
    ''' This hint is posted on MouseDown, so it appears when the button is pressed rather than on
    ''' hover.
    ''' </summary>
    Private Sub btnReloadPutObj_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnReloadPutObj.MouseDown
        SendStatusMessage("配置オブジェクトの表示を更新します。")
    End Sub

    Private Sub btnShowMapList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowMapList.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnShowMapList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowMapList.MouseMove
        SendStatusMessage("プロジェクトに登録されているマップ一覧を表示します。")
    End Sub

    Private Sub btnEditMapInformation_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditMapInformation.MouseLeave
        ResetMessage()
    End Sub

    Private Sub btnEditMapInformation_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEditMapInformation.MouseMove
        SendStatusMessage("マップの情報（マップグループや大きさなど）を編集するダイアログを表示します。")
    End Sub

    Private Sub rdoEditCopy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoEditCopy.MouseLeave
        ' The mode radio buttons from here on use the same MouseMove and MouseLeave pairing.
        ' Checking a mode does not itself change the status text in this handler set.
        ResetMessage()
    End Sub

    Private Sub rdoEditCopy_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoEditCopy.MouseMove
        SendStatusMessage("指定された領域のマップチップをコピーして貼り付けます。")
    End Sub

    Private Sub rdoFill_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoFill.MouseLeave
        ResetMessage()
    End Sub

    Private Sub rdoFill_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoFill.MouseMove
        SendStatusMessage("設定されているマップチップで塗りつぶします。")
    End Sub

    Private Sub rdoEditPen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoEditPen.MouseLeave
        ResetMessage()
    End Sub

    Private Sub rdoEditPen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoEditPen.MouseMove
        SendStatusMessage("設定されているマップチップをクリックorドラッグ操作で配置します。")
    End Sub

    Private Sub rdoEditMove_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoEditMove.MouseLeave
        ResetMessage()
    End Sub

    Private Sub rdoEditMove_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoEditMove.MouseMove
        SendStatusMessage("指定された領域のマップを移動します。")
    End Sub

    Private Sub rdoEditPutChip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoEditPutChip.MouseLeave
        ResetMessage()
    End Sub

    Private Sub rdoEditPutChip_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoEditPutChip.MouseMove
        SendStatusMessage("マップチップを配置します。")
    End Sub

    Private Sub rdoEditPutThroughInfo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoEditPutThroughInfo.MouseLeave
        ResetMessage()
    End Sub

    Private Sub rdoEditPutThroughInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoEditPutThroughInfo.MouseMove
        SendStatusMessage("通行可否情報のみを配置します。（右クリック：通行可、左クリック：通行不可）")
    End Sub

    Private Sub rdoShowMarker_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoShowMarker.MouseLeave
        ResetMessage()
    End Sub

    Private Sub rdoShowMarker_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoShowMarker.MouseMove
        SendStatusMessage("通行可否情報の表示の有無を設定します。")
    End Sub

    Private Sub rdoEditRect_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoEditRect.MouseLeave
        ResetMessage()
    End Sub

    Private Sub rdoEditRect_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoEditRect.MouseMove
        SendStatusMessage("設定されたマップチップを指定領域上に矩形上に配置します。")
    End Sub

#End Region
    '=====================================================================================================================
    '                                                  メンバーコントロールイベント                                       '
    '=====================================================================================================================
#Region "メンバーコントロールイベント"
    Private Sub EditObjectEvent_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditObjectEvent.SendEditMessage
        ' WaitShow is inverted into flgResetEn, so an editor that sets WaitShow holds its message.
        ' The lock is Shared, so a hold from any one source blocks messages from all the others
        ' too.
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditStageDataBase_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditStageDataBase.SendEditMessage
        ' Every SendEditMessage handler in this region forwards in the same way. The editor
        ' chooses between a passing message and a held one through WaitShow, and the main form
        ' adds no filtering of its own.
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditAnimationUI_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditAnimationUI.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditObjHitRectangle_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditObjHitRectangle.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditObjectMotion_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditObjectMotion.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditObjects_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditObjects.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditCommonChipUI_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditCommonChipUI.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub SelectChip_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles SelectChip.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub lstConnectPoints_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles lstConnectPoints.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    ''' <summary>
    ''' One handler serves both frmLayer and frmLayerInForm. Sender is not used, so messages from
    ''' the two layer windows cannot be told apart here.
    ''' </summary>
    Private Sub frmLayer_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles frmLayer.SendEditMessage, frmLayerInForm.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub LstPutObjectInformation_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles LstPutObjectInformation.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub lstCameraWork_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles lstCameraWork.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditPictureUI_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditPictureUI.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditSoundUI_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditSoundUI.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditKeyButton_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditKeyButton.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    ''' <summary>
    ''' SelectedMapTool is a WithEvents field, so assigning another map control to it moves this
    ''' subscription. Only the currently selected map's messages reach the status label.
    ''' </summary>
    Private Sub SelectedMapTool_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles SelectedMapTool.SendEditMessage
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub

    Private Sub EditHitLineUI_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditHitLineUI.SendEditMessage
        ' Messages from the hit-line editor go to the same shared status label and are subject to
        ' the same shared lock as all the other sources.
        SendStatusMessage(e.StringInfo, Not e.WaitShow)
    End Sub
#End Region

End Class
