' Hosts the map editor's drawing canvas and sends mouse, wheel, key and scrollbar input to the
' chip, traffic, object, route, camera, connect-point and hit-line tools, picked by the current
' EditMode. LoadMap or NewMap must run first: they attach the canvas, reuse or create a DxDrawSet,
' build the MapEditInterface held in lI_FMapEdit, and call SetupForm, which creates the per-mode
' tools and the scroll ranges. Flip is the one drawing path; flgFlipping keeps it from running
' twice at once, and it draws at most once per RENDER_CYCLE unless forced. Route play and
' simulation run blocking loops timed by timeGetTime; they pump messages with Application.DoEvents
' and stop when a flag is set by another handler. Most events from the interface and the route
' form are raised again with this control as sender.
Imports DxLibDLL.DX
Imports RunEng
Public Class EditMapControl
#Region "公開クラス"
    ''' <summary>現在のエディットモード</summary>
    Enum EditMode
        ''' <summary>矩形選択チップ配置編集中</summary>
        ChipPut_Rect
        ''' <summary>フリーハンドチップ配置編集中</summary>
        ChipPut_Pen
        ''' <summary>矩形選択状態</summary>
        ChipPut_Select
        ''' <summary>選択状態移動中</summary>
        ChipPut_Move
        ''' <summary>チップ塗りつぶし配置中</summary>
        ChipPut_Fill
        ''' <summary>通行可否情報編集中</summary>
        TrafficInfoPut
        ''' <summary>オブジェクト配置・選択モード</summary>
        ObjectPutandMove
        ''' <summary>オブジェクト移動モード</summary>
        ObjectMoveOnly
        ''' <summary>オブジェクトルート編集中</summary>
        ObjectRoute
        ''' <summary>カメラ移動ルート編集中</summary>
        CameraRotue
        ''' <summary>カメラ初期位置編集中</summary>
        CameraPut
        ''' <summary>ビューモード（視覚化のみ向上させたカーソル）</summary>
        View
        ''' <summary>接続点編集中</summary>
        ConnectPoint
        ''' <summary>境界線分新規作成中</summary>
        HitLine_make
        ''' <summary>境界線分編集中</summary>
        HitLine_Move
    End Enum
#End Region
    ''' <summary>
    ''' Millisecond clock from WINMM.dll. StartSimulate, PlayObjectRoute and PlayCameraRoute use it
    ''' as their frame clock, and in each a watcher value of 0 means the first pass steps at once.
    ''' </summary>
    Public Declare Function timeGetTime Lib "WINMM.dll" () As Integer

    Public Sub EndEdit()
    End Sub

    ''' <summary>
    ''' The undo/redo events are raised again by the rcv handlers below with a new EventArgs, so
    ''' listeners see this control as sender rather than lI_FMapEdit.
    ''' </summary>
    Public Event UndoNone(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RedoNone(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event UndoAdd(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RedoAdd(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ChangeHitLine(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ChangeConnectPoint(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ChangeObjectRoute(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ChangeCameraRoute(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ChangeCameraPosition(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ChangedEditLayer(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event EndRouteEdit(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MapCursorMove(ByVal sender As Object, ByVal e As MapCursorEventArgs)
    Public Event ePutObject(ByVal sender As Object, ByVal e As MapEditInterface.PutObjectEventArgs)
    Public Event StartRouteEdit(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised by LoadMap and NewMap after the drawing device is settled but before the new
    ''' MapEditInterface is built, so a listener still sees the previous lI_FMapEdit, or Nothing.
    ''' </summary>
    Public Event RenderInitializeRequest(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Gathers status text from the route form, lI_FMapEdit, the hit-line and connect-point
    ''' managers and EditNewHitLine. The route form's text is rewrapped in a new EditInfoEventArgs;
    ''' the others pass their arguments through unchanged.
    ''' </summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    ''' <summary>
    ''' Tears down the canvas and the edited map. The map reference is read before the interface is
    ''' disposed, so the Maps object can still be reached and disposed afterwards. Once this returns
    ''' lI_FMapEdit is Nothing, and LoadMap or NewMap must run again before any editing or drawing
    ''' that needs it.
    ''' </summary>
    Public Sub EditI_FDispose()
        Dim bufmap As Maps

        Me.picCampus = Nothing
        pnlRender.Controls.Clear()

        bufmap = lI_FMapEdit.EditMap
        lI_FMapEdit.Dispose()
        bufmap.Dispose()
        bufmap = Nothing
        Me.lI_FMapEdit = Nothing
    End Sub

    ''' <summary>
    ''' Disposes each chip tool, the connect-point manager and both chip selections that exist, then
    ''' drops the references. EditCamera, lShowDevice, lPutObject and lsetCameraRoute are only
    ''' released, not disposed. The device may have come from the caller through the ByRef argument
    ''' of LoadMap or NewMap.
    ''' </summary>
    Private Sub EditMapControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Me.MapRectPutTool IsNot Nothing Then Me.MapRectPutTool.Dispose()
        If Me.MapPenPutTool IsNot Nothing Then Me.MapPenPutTool.Dispose()
        If Me.MapSelectCopyTool IsNot Nothing Then Me.MapSelectCopyTool.Dispose()
        If Me.MapSelectMoveTool IsNot Nothing Then Me.MapSelectMoveTool.Dispose()
        If Me.MapFillPutTool IsNot Nothing Then Me.MapFillPutTool.Dispose()
        If Me.EditConnectPointUI IsNot Nothing Then Me.EditConnectPointUI.Dispose()
        If Me.lMainPutChip IsNot Nothing Then Me.lMainPutChip.Dispose()
        If Me.lSubPutChip IsNot Nothing Then Me.lSubPutChip.Dispose()

        Me.MapRectPutTool = Nothing
        Me.MapPenPutTool = Nothing
        Me.MapSelectCopyTool = Nothing
        Me.MapSelectMoveTool = Nothing
        Me.MapFillPutTool = Nothing
        Me.EditConnectPointUI = Nothing
        Me.EditCamera = Nothing
        Me.lShowDevice = Nothing
        lPutObject = Nothing
        lSubPutChip = Nothing
        lMainPutChip = Nothing
        lsetCameraRoute = Nothing
    End Sub

    Private Sub frmObjectRouteTools_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles frmObjectRouteTools.SendEditMessage
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(e.StringInfo))
    End Sub

    Private Sub picCampus_MarginChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picCampus.MarginChanged

    End Sub

    Private Sub picCampus_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles picCampus.LostFocus

    End Sub

    Private Sub lI_FMapEdit_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles lI_FMapEdit.SendEditMessage
        RaiseEvent SendEditMessage(Me, e)
    End Sub

    Private Sub EditHitLine_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditHitLine.SendEditMessage
        RaiseEvent SendEditMessage(Me, e)
    End Sub

    Private Sub EditHitLine_ChangeHitLine(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditHitLine.ChangeHitLine
        RaiseEvent ChangeHitLine(Me, e)
    End Sub

    Private Sub EditConnectPointUI_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles EditConnectPointUI.SendEditMessage
        RaiseEvent SendEditMessage(Me, e)
    End Sub

    Private Sub btnDebug_Click(sender As Object, e As EventArgs) Handles btnDebug.Click

    End Sub

#Region "エディタークラス　変数"

    ''' <summary>マップ編集インターフェイス</summary>
    Private WithEvents lI_FMapEdit As MapEditInterface

    ''' <summary>編集中マップのカメラ</summary>
    Private WithEvents EditCamera As MapCamera

    ''' <summary>描画キャンバス</summary>
    Friend WithEvents picCampus As PictureBoxEx

    ''' <summary>エディット用タイマー箇所１</summary>
    Private EditStartDelayTmr As New StopWatcher

    ''' <summary>主ボタン</summary>
    Private MainMouseButton As MouseButtons = MouseButtons.Left

    ''' <summary>副ボタン</summary>
    Private SubMouseButton As MouseButtons = MouseButtons.Right

    ''' <summary>描画装置</summary>
    Private lShowDevice As DxDrawSet

    ''' <summary>カメラの前のズーム値</summary>
    Private beforeZoomVal As Double = 1.0#

    ''' <summary>マウスアップでＧｒｏｕｐ終了するか？</summary>
    Private flgGroupEndAtMouseUp As Boolean = True

    ''' <summary>グリッドの幅</summary>
    Private lGridWidth As Integer

    ''' <summary>グリッドの高さ</summary>
    Private lGridHeight As Integer

    ''' <summary>交通情報マーカーを表示するフラグ</summary>
    Private flgShowMarker As Boolean = True

    ''' <summary>グリッド線を表示するエリア</summary>
    Private flgShowGrid As Boolean = True

    ''' <summary>現在のマウス座標（描画エリア上）</summary>
    Private lMousePosX As Integer
    ''' <summary>
    ''' Canvas pixel position of the last MouseMove/MouseDown. It is stored after the active tool
    ''' has run and is exposed read-only as MousePosX/MousePosY.
    ''' </summary>
    Private lMousePosY As Integer
    ''' <summary>現在のマウス座標（全体マップ上）</summary>
    Private lEditMousePosX As Integer
    ''' <summary>
    ''' Map position of the same event, worked out by lI_FMapEdit.GetMapPositionX/Y from the
    ''' camera's X/Y and the canvas point. It is exposed as EditMousePosX/EditMousePosY.
    ''' </summary>
    Private lEditMousePosY As Integer

    ''' <summary>オブジェクト配置で使うオブジェクト</summary>
    Private lPutObject As MapObjects

    ''' <summary>オブジェクト配置ガイドグリットを表示</summary>
    Private lPutGridGuiderObj As Boolean = False

    ''' <summary>ガイドグリットの幅</summary>
    Private lGuideWidth As Integer

    ''' <summary>ガイドグリットの高さ</summary>
    Private lGuideHeight As Integer

    ''' <summary>オブジェクトルート配置ガイドグリットを表示</summary>
    Private lPutGridGuiderRoute As Boolean = False

    ''' <summary>直前のキャンバスの大きさ</summary>
    Private beforeWidth As Integer
    ''' <summary>
    ''' Canvas size seen by the last Flip. When picCampus differs from it, Flip may rerun SetupForm
    ''' and ResizeCamvas, then records the new size. LoadMap seeds it so the first Flip after
    ''' loading does not rebuild.
    ''' </summary>
    Private beforeHeight As Integer

    ''' <summary>オブジェクトルートの編集モード</summary>
    Private lsetObjRouteEditMode As MapEditInterface.LineEditMode

    ''' <summary>キャンバスの大きさ変更に追従するか？</summary>
    Private flgSetEditSizeChangeEn As Boolean = True

    ''' <summary>描画周期</summary>
    Private Const RENDER_CYCLE As Integer = 50

    ''' <summary>
    ''' Set by StopSimulate and polled on each pass of the StartSimulate loop. StartSimulate clears
    ''' it before looping, so a stop requested before the start is discarded.
    ''' </summary>
    Private flgSimulateStop As Boolean = False

    ''' <summary>画面外をふさぐ四角形</summary>
    Private BlankX As DxLib.DxVector.CHIP
    ''' <summary>
    ''' Masking quads used while a camera route plays: BlankX covers the strip right of the camera
    ''' width, BlankY the strip below its height. Flip draws them only while BlankX has vertices,
    ''' and PlayCameraRoute sets both vertex arrays back to Nothing when play ends.
    ''' </summary>
    Private BlankY As DxLib.DxVector.CHIP

    ''' <summary>描画中フラグ</summary>
    Private flgFlipping As Boolean = False

    ''' <summary>
    ''' True from SetupRouteEdit or SetupRouteEditFromCamera until the route form raises EndEdit.
    ''' While it is true, SetKey forwards keys to the route form.
    ''' </summary>
    Public RouteEditNow As Boolean = False

    ''' <summary>
    ''' Set by StopObjectRoute and polled on each pass of PlayObjectRoute; play clears it when it
    ''' starts.
    ''' </summary>
    Private flgRoutePlayStop As Boolean = False

    ''' <summary>
    ''' Busy flag shared by PlayObjectRoute and StartSimulate; each refuses to start while it is
    ''' set. In ObjectRoute mode, mouse input is also ignored while it is True.
    ''' </summary>
    Private RoutePlaying As Boolean = False

#End Region

#Region "エディタークラス　プロパティ"

    ''' <summary>ガイドグリットの幅</summary>
    Public Property GuideGridWidth() As Integer
        Get
            Return Me.lGuideWidth
        End Get
        Set(ByVal value As Integer)
            ' The value is stored before SetGrid runs. SetGrid copies it to MapGrid only in
            ' ObjectPutandMove, CameraRotue and ObjectRoute, and there a 0 is replaced by the
            ' map's EditWidth. If any step throws, the width falls back to the map's EditWidth.
            Try
                Me.lGuideWidth = value
                If Me.lI_FMapEdit IsNot Nothing Then SetGrid()
                Flip()
            Catch ex As Exception
                Me.lGuideWidth = Me.EditInterface.EditMap.EditWidth
            End Try
        End Set
    End Property

    ''' <summary>ガイドグリットの高さ</summary>
    Public Property GuideGridHeight() As Integer
        Get
            Return Me.lGuideHeight
        End Get
        Set(ByVal value As Integer)
            ' Same flow as GuideGridWidth: store, reapply through SetGrid when an interface
            ' exists, redraw. On an exception it falls back to the map's EditHeight.
            Try
                Me.lGuideHeight = value
                If Me.lI_FMapEdit IsNot Nothing Then SetGrid()
                Flip()
            Catch ex As Exception
                Me.lGuideHeight = Me.EditInterface.EditMap.EditHeight
            End Try
        End Set
    End Property


    ''' <summary>現在オブジェクトルートを編集中か？</summary>
    Public Property ObjectRouteLineMode() As MapEditInterface.LineEditMode
        Get
            ' Passed to lI_FMapEdit.ObjectRouteEdit on each canvas mouse event in ObjectRoute
            ' mode. A change takes effect at the next mouse event, and nothing is redrawn when it
            ' is set.
            Return Me.lsetObjRouteEditMode
        End Get
        Set(ByVal value As MapEditInterface.LineEditMode)
            Me.lsetObjRouteEditMode = value
        End Set
    End Property


    ''' <summary>
    ''' Stored only. MapGrid is sized by SetGrid from the guide size or the edit layer, not from
    ''' this value.
    ''' </summary>
    Public Property GridWidth() As Integer
        Get
            Return lGridWidth
        End Get
        Set(ByVal Value As Integer)
            lGridWidth = Value
        End Set
    End Property

    Public Property GridHeight() As Integer
        Get
            Return lGridHeight
        End Get
        Set(ByVal Value As Integer)
            lGridHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' EditObjectPut passes the ID of this object to ObjectEdit as the item to place; when it is
    ''' Nothing, ID 0 is passed.
    ''' </summary>
    Public Property PutObject() As MapObjects
        Get
            Return lPutObject
        End Get
        Set(ByVal Value As MapObjects)
            lPutObject = Value
        End Set
    End Property

    ''' <summary>
    ''' Chip selection used by the main mouse button in the rect, pen and fill tools. Whatever
    ''' SelChipInfo is assigned here is disposed when this control is disposed.
    ''' </summary>
    Public Property MainPutChip() As SelChipInfo
        Get
            Return lMainPutChip
        End Get
        Set(ByVal Value As SelChipInfo)
            lMainPutChip = Value
        End Set
    End Property

    ''' <summary>
    ''' Chip selection used by the sub mouse button. ChipPut_Move also passes it to the move tool
    ''' whichever button is pressed. It is disposed with the control.
    ''' </summary>
    Public Property SubPutChip() As SelChipInfo
        Get
            Return lSubPutChip
        End Get
        Set(ByVal Value As SelChipInfo)
            lSubPutChip = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reports False while no device exists, even if the flag is set. The setter keeps
    ''' the flag either way, so SetupCampus can later copy it to a device.
    ''' </summary>
    Public Property ShowMarker() As Boolean
        Get
            If lShowDevice Is Nothing Then Return False
            Return flgShowMarker
        End Get
        Set(ByVal Value As Boolean)
            flgShowMarker = Value
            If lShowDevice IsNot Nothing Then lShowDevice.ShowTrafficMarker = Value
            Flip()
        End Set
    End Property

    ''' <summary>現在編集モードの状態</summary>
    Private lMapEditMode As EditMode

    ''' <summary>現在の直前のエディットモード</summary>
    Private bufEditMode As EditMode = EditMode.View

    ''' <summary>
    ''' The setter stores the old mode in bufEditMode, which frmObjectRouteTools_EndEdit restores.
    ''' Setting the same mode twice therefore loses the earlier one. Several handlers write
    ''' lMapEditMode directly instead, to skip the bufEditMode update, SetGrid, SetupEdit and the
    ''' redraw.
    ''' </summary>
    Public Property MapEditMode() As EditMode
        Get
            Return lMapEditMode
        End Get
        Set(ByVal value As EditMode)
            '直前のモードを保存
            Me.bufEditMode = lMapEditMode


            'クラスのエディットモードを決める
            lMapEditMode = value
            ' SetGrid and SetupEdit need lI_FMapEdit. Before LoadMap or NewMap, only the mode
            ' fields change.
            If Me.lI_FMapEdit IsNot Nothing Then
                SetGrid()
                SetupEdit()
            End If

            '再描画
            Flip()
        End Set
    End Property

    ''' <summary>
    ''' With no device the value is ignored, and the getter keeps returning the old flag. Render
    ''' runs in both cases.
    ''' </summary>
    Public Property ShowGrid() As Boolean
        Get
            Return flgShowGrid
        End Get
        Set(ByVal Value As Boolean)
            If lShowDevice IsNot Nothing Then
                lShowDevice.ShowGrid = Value
                flgShowGrid = Value
            End If

            Call Me.Render()
        End Set
    End Property
#End Region

#Region "エディタークラス　メソッド"
    ''' <summary>
    ''' In the two object modes, the canvas gets mnuCursorPutObjs as its context menu, cleared here
    ''' and refilled by its Opening handler. In every other mode the canvas has no context menu.
    ''' </summary>
    Public Sub SetupEdit()
        Select Case lMapEditMode
            Case EditMode.ObjectPutandMove, EditMode.ObjectMoveOnly
                mnuCursorPutObjs.Items.Clear()
                If picCampus IsNot Nothing Then
                    picCampus.ContextMenuStrip = mnuCursorPutObjs
                End If
            Case Else
                If picCampus IsNot Nothing Then
                    picCampus.ContextMenuStrip = Nothing
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only raises the flag. A running StartSimulate loop sees it on its next pass, once DoEvents
    ''' has let this call run.
    ''' </summary>
    Public Sub StopSimulate()
        flgSimulateStop = True
    End Sub

    ''' <summary>
    ''' Moves the map's placed objects one step per frame (speed, gravity, hits) until
    ''' StopSimulate, then puts every object back where it started.
    ''' </summary>
    Public Sub StartSimulate()
        If lI_FMapEdit Is Nothing OrElse lI_FMapEdit.EditMap Is Nothing Then Exit Sub
        ' Shares the play lock with route play, so only one loop runs at a time.
        If RoutePlaying Then Exit Sub

        ' Start positions are saved by index so the same order can be written back. The restore
        ' covers only the indexes present in both the snapshot and the current list; for example,
        ' 5 saved and 4 remaining restores objects 0 to 3.
        Dim putObjs As PutObjectList = lI_FMapEdit.EditMap.PutObjects
        Dim startPos As New List(Of Point)
        For Each obj As MapPutObject In putObjs
            startPos.Add(New Point(obj.X, obj.Y))
            obj.InitializePositionVector()
            obj.InitializeMoveVector()
        Next

        flgSimulateStop = False
        RoutePlaying = True
        Dim gWatcher As Integer = 0
        Do
            If flgSimulateStop Then Exit Do
            Dim nowTime As Integer = timeGetTime
            ' A gWatcher of 0 makes the first pass step at once. After that a step happens only
            ' when at least TargetMinutePerFrame ms have passed. With 16, passes at 1000, 1010 and
            ' 1016 step, pump, step. Flip(True) runs on every pass, stepped or not.
            If gWatcher = 0 OrElse nowTime - gWatcher >= MapEditInterface.EditProjects.TargetMinutePerFrame Then
                gWatcher = nowTime
                For Each obj As MapPutObject In putObjs
                    obj.AddSpeed()
                Next
            Else
                ' Lets StopSimulate, paint and other UI events run while the loop waits for the
                ' next step.
                Application.DoEvents()
            End If
            Me.Flip(True)
        Loop

        For i As Integer = 0 To Math.Min(startPos.Count, putObjs.Count) - 1
            putObjs.Item(i).X = startPos(i).X
            putObjs.Item(i).Y = startPos(i).Y
            putObjs.Item(i).InitializePositionVector()
            putObjs.Item(i).InitializeMoveVector()
        Next
        ' The busy flag is released only after the restore, so route play cannot start while
        ' positions are still being put back.
        RoutePlaying = False
        Flip(True)
    End Sub

    ''' <summary>
    ''' Chip modes and View draw a line grid; every other mode draws a point grid. ObjectPutandMove,
    ''' CameraRotue and ObjectRoute size the grid from the guide size, and every other mode,
    ''' ObjectMoveOnly included, sizes it from the edit layer. Needs lI_FMapEdit with a map and an
    ''' EditLayer.
    ''' </summary>
    Private Sub SetGrid()
        If lMapEditMode = EditMode.ChipPut_Fill Or _
            lMapEditMode = EditMode.ChipPut_Move Or _
            lMapEditMode = EditMode.ChipPut_Pen Or _
            lMapEditMode = EditMode.ChipPut_Rect Or _
            lMapEditMode = EditMode.ChipPut_Select Or _
            lMapEditMode = EditMode.View Then
            lI_FMapEdit.MapGrid.GridDrawMode = MapGridDrawTool.GridDrawType.Line
        Else
            lI_FMapEdit.MapGrid.GridDrawMode = MapGridDrawTool.GridDrawType.Point
        End If

        If lMapEditMode = EditMode.ObjectPutandMove Or _
            lMapEditMode = EditMode.CameraRotue Or _
            lMapEditMode = EditMode.ObjectRoute Then

            'オブジェクトエディットモードで、ガイドグリットの大きさが０ならエディットの大きさに戻す
            If lGuideWidth = 0 Then lGuideWidth = lI_FMapEdit.EditMap.EditWidth
            ' The replacement is written back to the guide fields, so GuideGridWidth/Height report
            ' it afterwards. For example, a 0×0 guide on a map with 32×32 cells becomes 32×32.
            If lGuideHeight = 0 Then lGuideHeight = lI_FMapEdit.EditMap.EditHeight

            lI_FMapEdit.MapGrid.GridWidth = lGuideWidth
            lI_FMapEdit.MapGrid.GridHeight = lGuideHeight
        Else
            ' The edit layer's cell size; NewMap gives its first layer the map's cell size.
            lI_FMapEdit.MapGrid.GridWidth = lI_FMapEdit.EditLayer.EditWidth
            lI_FMapEdit.MapGrid.GridHeight = lI_FMapEdit.EditLayer.EditHeight
        End If

    End Sub

    Private Sub lI_FMapEdit_ChangedEditLayer(ByVal sender As Object, ByVal e As System.EventArgs) Handles lI_FMapEdit.ChangedEditLayer
        RaiseEvent ChangedEditLayer(Me, New System.EventArgs)
    End Sub

    Private Sub lI_FMapEdit_PutObject(ByVal sender As Object, ByVal e As MapEditInterface.PutObjectEventArgs) Handles lI_FMapEdit.PutObject
        RaiseEvent ePutObject(Me, e)
    End Sub

    ''' <summary>
    ''' Redraw requests from the interface are forced, so they are never dropped by the RENDER_CYCLE
    ''' limit.
    ''' </summary>
    Private Sub lI_FMapEdit_OnDraw(ByVal sender As Object, ByVal e As System.EventArgs) Handles lI_FMapEdit.OnDraw
        Flip(True)
    End Sub

    Private Sub rcvUndoNone(ByVal sender As Object, ByVal e As System.EventArgs) Handles lI_FMapEdit.UndoNone
        RaiseEvent UndoNone(Me, New System.EventArgs)
    End Sub

    Private Sub rcvRedoNone(ByVal sender As Object, ByVal e As System.EventArgs) Handles lI_FMapEdit.RedoNone
        RaiseEvent RedoNone(Me, New System.EventArgs)
    End Sub

    Private Sub rcvRedoAdd(ByVal sender As Object, ByVal e As System.EventArgs) Handles lI_FMapEdit.RedoAdd
        RaiseEvent RedoAdd(Me, New System.EventArgs)
    End Sub

    Private Sub rcvUndoAdd(ByVal sender As Object, ByVal e As System.EventArgs) Handles lI_FMapEdit.UndoAdd
        RaiseEvent UndoAdd(Me, New System.EventArgs)
    End Sub

    Private Sub EditCamera_ChangeCameraZoom(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCamera.ChangeCameraZoom
        ' Runs whenever the camera reports a zoom change, including the Zoom = 1.0 reset done by
        ' PlayCameraRoute.
        ChangeAfterCameraZoom()
    End Sub

    ''' <summary>ズーム変更後に表示中心を保ったままスクロール位置を合わせる</summary>
    Private Sub ChangeAfterCameraZoom()
        ' Keeps the view centre fixed across a zoom change. Visible width is canvas width divided
        ' by zoom, and half the change is added to the scroll. Example: 800px canvas, zoom 1 to 2,
        ' scroll 100 gives an old width of 800 and a new one of 400, so the scroll becomes 100 +
        ' 200 = 300. It is then clamped to the bar range and copied to the camera.
        Dim newHeight, newWidth, oldHeight, oldWidth As Integer
        Dim scrollX As Integer = MapScrollX.Value
        Dim scrollY As Integer = MapScrollY.Value

        ' SetupScrollBar sets Value to 0 and recomputes Maximum for the new zoom, so the old
        ' values are read before it runs.
        SetupScrollBar()

        oldWidth = CInt(picCampus.Width / beforeZoomVal)
        oldHeight = CInt(picCampus.Height / beforeZoomVal)
        newWidth = CInt(picCampus.Width / lI_FMapEdit.EditMap.Camera.Zoom)
        newHeight = CInt(picCampus.Height / lI_FMapEdit.EditMap.Camera.Zoom)

        scrollX = CInt(scrollX + (oldWidth - newWidth) / 2)
        scrollY = CInt(scrollY + (oldHeight - newHeight) / 2)

        If scrollX > MapScrollX.Maximum Then scrollX = MapScrollX.Maximum
        If scrollY > MapScrollY.Maximum Then scrollY = MapScrollY.Maximum
        If scrollX < 0 Then scrollX = 0
        If scrollY < 0 Then scrollY = 0

        MapScrollX.Value = scrollX
        MapScrollY.Value = scrollY

        lI_FMapEdit.EditMap.Camera.X = scrollX
        lI_FMapEdit.EditMap.Camera.Y = scrollY

        ' beforeZoomVal starts at 1.0, so the first change is measured from zoom 1.
        beforeZoomVal = lI_FMapEdit.EditMap.Camera.Zoom
    End Sub

    ''' <summary>指定座標が画面の中心になるようにスクロールする</summary>
    Public Sub SeePoint(ByVal findX As Integer, ByVal findY As Integer)
        Dim viewHeight As Integer
        Dim topLeft As Point
        Dim viewWidth As Integer = CInt(picCampus.Width / lI_FMapEdit.EditMap.Camera.Zoom)
        viewHeight = CInt(picCampus.Height / lI_FMapEdit.EditMap.Camera.Zoom)

        topLeft = New Point
        Dim setPos As Point
        setPos = New Point

        topLeft.X = CInt(findX - viewWidth / 2)
        topLeft.Y = CInt(findY - viewHeight / 2)

        If topLeft.X > MapScrollX.Maximum Then
            setPos.X = MapScrollX.Maximum
        ElseIf topLeft.X < 0 Then
            setPos.X = 0
        Else
            setPos.X = topLeft.X
        End If

        If topLeft.Y > MapScrollY.Maximum Then
            setPos.Y = MapScrollY.Maximum
        ElseIf topLeft.Y < 0 Then
            setPos.Y = 0
        Else
            setPos.Y = topLeft.Y
        End If

        MapScrollX.Value = setPos.X
        MapScrollY.Value = setPos.Y

        lI_FMapEdit.EditMap.Camera.X = setPos.X
        lI_FMapEdit.EditMap.Camera.Y = setPos.Y

        Flip(True)
    End Sub

    ''' <summary>
    ''' Always forced: it skips the RENDER_CYCLE check, though the other checks in Flip still apply.
    ''' </summary>
    Public Sub Render()
        Flip(True)
    End Sub

    ''' <summary>
    ''' Copies the grid and marker flags into the device and links map, device and interface to each
    ''' other. SetupForm calls it after the tools exist; LoadMap sets the same links directly as
    ''' well.
    ''' </summary>
    Public Sub SetupCampus()
        '編集レイヤーとマップの初期設定
        lI_FMapEdit.EditMap.ShowDevice = lShowDevice

        lShowDevice.ShowGrid = flgShowGrid

        lShowDevice.ShowTrafficMarker = flgShowMarker

        lShowDevice.ShowMap = lI_FMapEdit.EditMap

        lShowDevice.EditIF = lI_FMapEdit
    End Sub

    ''' <summary>描画再開（Windowsフォーム内で呼び出し可）</summary>
    Public Sub Flip(Optional ByVal Compulsion As Boolean = False)
        ' Static across calls: holds the picture resource's update stamp from the first call. When
        ' the stamp changes, chip and object vertex data are rebuilt before drawing.
        Static lastUpdateTime As String = PictureResource.LastUpdateTime


        ' Stops Flip from running inside itself. The Finally block clears the flag on every exit
        ' path, including exceptions.
        If flgFlipping Then Exit Sub

        flgFlipping = True

        Try

            '***************画像の更新状況をチェック

            Static gWatcher As New StopWatcher '描画スピードタイマー

            ' With RenderEnable off nothing at all is drawn, not even the gray fill.
            If Not lRenderEnable Then
                flgFlipping = False
                Exit Sub
            End If


            ' Static stopwatch shared by all calls; it starts on the first call that gets past the
            ' RenderEnable check.
            If Not gWatcher.Started Then gWatcher.Start()


            ' A disabled control gets a plain GDI gray fill instead of a DirectX frame.
            If Not Me.Enabled Then
                '中止命令が出ていれば中止させる
                Me.RenderBrankScreen()


                flgFlipping = False
                Exit Sub
            End If

            ' A frame is drawn only when the device exists, has a DxObj and reports IsCanRender;
            ' otherwise the call just returns.
            If lShowDevice Is Nothing Then
                flgFlipping = False
                Exit Sub
            End If


            If lShowDevice.DxObj Is Nothing Then
                flgFlipping = False
                Exit Sub
            End If
            If lShowDevice.IsCanRender = False Then
                flgFlipping = False
                Exit Sub
            End If


            '描画中チェック
            If PictureResource.LastUpdateTime <> lastUpdateTime Then
                '******************最終更新時がリセットされていればリセットする
                lastUpdateTime = PictureResource.LastUpdateTime

                If lI_FMapEdit IsNot Nothing Then
                    If lI_FMapEdit.EditMap IsNot Nothing Then
                        lI_FMapEdit.EditMap.InitializePutChipsVertex()
                        lI_FMapEdit.EditMap.InitializePutObjectVertex()
                    End If
                End If
            End If
            '***************画面のキャンバスが変更されたのならリセットする
            '********************キャンバス拡大でボタン押す必要なし
            If beforeWidth <> picCampus.Width Or beforeHeight <> picCampus.Height Then
                ' The new size is recorded even when flgSetEditSizeChangeEn is False, as it is
                ' during camera route play. A resize that happens during play is therefore not
                ' handled again after play ends.
                If Me.flgSetEditSizeChangeEn Then
                    ' SetupForm rebuilds the tools and scroll ranges; the surface is resized only
                    ' when a project is loaded.
                    Call SetupForm()
                    If lShowDevice IsNot Nothing AndAlso MapEditInterface.EditProjects IsNot Nothing Then
                        Call ResizeCamvas()
                    End If
                End If
                beforeWidth = picCampus.Width
                beforeHeight = picCampus.Height
            End If

            ' Draws only when more than RENDER_CYCLE ms have passed since the last drawn frame, or
            ' when forced. Unforced calls inside that window are dropped, not queued; MouseMove
            ' every 20 ms draws about every third event (60 > 50).
            If gWatcher.Time > RENDER_CYCLE Or Compulsion Then


                '*******************自動リセットフラグを止める
                If lShowDevice IsNot Nothing Then
                    lShowDevice.DrawAutoStartEnable = False
                    If lShowDevice.RenderStart() Then Stop

                    Dim UseTarget As Boolean = False
                    '********************エディットモード中にテキストボックスがアクティブならターゲット表示する
                    If Me.lMapEditMode = EditMode.ObjectMoveOnly Or _
                       Me.lMapEditMode = EditMode.ObjectPutandMove Or _
                       Me.lMapEditMode = EditMode.ObjectRoute Then
                        UseTarget = True
                    End If

                    lShowDevice.Flip(True)

                    EditInterface.Render(UseTarget)

                    '線を描画する
                    Me.EditInterface.EditMap.HitLines.Render(lShowDevice)
                    ' Hit lines and connect points are drawn in every mode. The hit line being
                    ' built is drawn only in HitLine_make.
                    Me.EditInterface.EditMap.ConnectPoints.Render(lShowDevice)

                    If Me.lMapEditMode = EditMode.HitLine_make Then
                        If Me.EditHitLine IsNot Nothing Then
                            Me.EditHitLine.Render(lShowDevice)
                        End If
                    End If

                    'カメラアイコンの描画
                    If (Me.lMapEditMode = EditMode.CameraPut Or Me.lMapEditMode = EditMode.CameraRotue) Then
                        ' The camera marker, route lines and frame are drawn in CameraPut or
                        ' CameraRotue when a camera route is set. They are hidden while a camera
                        ' route plays if the route form's ShadowRouteAtPlaying is on.
                        If Me.lsetCameraRoute IsNot Nothing Then
                            Dim flgDrawCameraMarker As Boolean = True

                            'ルート再生中に目に見える再生中オブジェクトが有効なら
                            If Not Me.flgCameraRoutePlayStop _
                            AndAlso frmObjectRouteTools.ShadowRouteAtPlaying Then

                                flgDrawCameraMarker = False
                            End If

                            If flgDrawCameraMarker Then
                                Me.lsetCameraRoute.RenderMarker(Me.lShowDevice)
                                Me.lsetCameraRoute.Route.RenderLines(Me.lShowDevice)
                                Me.lsetCameraRoute.RenderFrame(Me.lShowDevice)
                            End If

                            ' BlankX has vertices only between the mask setup in PlayCameraRoute
                            ' and its cleanup.
                            If Me.BlankX.vertex IsNot Nothing Then
                                '画面外を四角形でふさぐ
                                Me.lShowDevice.DxObj.RenderPolygone(BlankX)
                                Me.lShowDevice.DxObj.RenderPolygone(BlankY)
                            End If
                        End If
                    End If

                    lShowDevice.RenderEnd()
                ElseIf picCampus IsNot Nothing Then
                    Me.RenderBrankScreen()
                End If
                ' Reset only after a drawn frame, so the cycle is measured from the last frame
                ' actually drawn.
                gWatcher.Reset()
            End If

        Catch
            ' Any drawing exception shows a message box; the Finally block then releases the
            ' guard.
            MsgBox("描画エラー！")
        Finally

            flgFlipping = False

        End Try

    End Sub
    ''' <summary>
    ''' GDI fill of the whole canvas; used when the control is disabled or no device exists.
    ''' </summary>
    Private Sub RenderBrankScreen()
        If Me.picCampus Is Nothing Then
            Return
        End If
        Dim gr2 As Graphics = Me.picCampus.CreateGraphics()
        gr2.FillRectangle(Brushes.Gray, 0, 0, Me.picCampus.Width, Me.picCampus.Height)
        gr2.Dispose()
    End Sub

    Private Sub MapScrollY_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles MapScrollY.Scroll
        SetMapScrollValue()

    End Sub

    Private Sub MapScrollX_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles MapScrollX.Scroll

        SetMapScrollValue()
    End Sub

    ''' <summary>
    ''' Scroll values are the camera's top-left in map units. The camera follows the bars only when
    ''' an interface exists, but the forced redraw always runs.
    ''' </summary>
    Private Sub SetMapScrollValue()
        If lI_FMapEdit IsNot Nothing Then
            lI_FMapEdit.EditMap.Camera.X = Me.MapScrollX.Value
            lI_FMapEdit.EditMap.Camera.Y = Me.MapScrollY.Value
        End If
        Me.Flip(True)
    End Sub

    ''' <summary>マップを読み込む</summary>
    ''' <param name="FullFileName">ロードするマップの読み込み</param>
    ''' <param name="setCambus">描画バスのコントロールを指定する</param>
    ''' <param name="setShowDev">描画画面となるDXライブラリ装置（Noting可）</param>
    ''' <remarks></remarks>
    Public Sub LoadMap(ByVal FullFileName As String, ByVal setCambus As PictureBoxEx, ByRef setShowDev As DxDrawSet)
        setCambus.SendRequestEnable = False

        lShowDevice = setShowDev

        picCampus = setCambus
        picCampus.Enabled = False
        picCampus.Dock = DockStyle.Fill
        picCampus.SetRenderMode(PictureBoxEx.RenderMode.User)
        Me.pnlRender.Controls.Add(picCampus)
        picCampus.Width = Me.pnlRender.Width
        picCampus.Height = Me.pnlRender.Height

        ''新しい描画装置を作る
        If lShowDevice Is Nothing Then
            lShowDevice = New DxDrawSet
            If lShowDevice.Init_DDraw(picCampus.Handle.ToInt32, picCampus.Width, picCampus.Height) = False Then
                Call DirectXErrInfo.ShowGraphicError()
            End If
            setShowDev = lShowDevice
        End If

        RaiseEvent RenderInitializeRequest(Me, New System.EventArgs)

        'エディットインターフェイスクラスを作る
        lI_FMapEdit = New MapEditInterface(lShowDevice)

        '新しいマップをセットする
        Dim newMap As New Maps(0, "", True, FullFileName, True, lShowDevice, _
                               MapEditInterface.EditProjects.ObjectFileList, _
                               MapEditInterface.EditProjects.MapFileList)
        '編集マップを保存
        lI_FMapEdit.EditMap = newMap

        ' The map's object list is set to the project's object list after construction.
        newMap.MapObjects = MapEditInterface.EditProjects.ObjectFileList
        '編集レイヤーとマップの初期設定
        lI_FMapEdit.EditLayer = lI_FMapEdit.EditMap.Layer.Item(0)

        lI_FMapEdit.EditMap.ShowDevice = lShowDevice

        lShowDevice.ShowMap = newMap

        lShowDevice.EditIF = lI_FMapEdit

        ' Seeding the size keeps the first Flip from treating the new canvas as a resize.
        beforeWidth = picCampus.Width
        beforeHeight = picCampus.Height

        '描画クラスに設定
        EditCamera = newMap.Camera

        ' AddEditMapListEnable must be set before loading; when it is off, the map is not added to
        ' the shared EditMapList.
        If Me.flgAddEditMapList Then
            MapEditInterface.EditMapList.Add(newMap)
        End If

        'フォームのセットアップ
        Call SetupForm()

        ' Re-enabled only after SetupForm has built the tools and linked the device.
        setCambus.SendRequestEnable = True

        picCampus.Enabled = True
        ' Starts the startup delay: picCampus_MouseMove ignores input until more than 500 ms have
        ' passed.
        EditStartDelayTmr.Start()
    End Sub

    ''' <summary>新しいマップを作る</summary>
    Public Sub NewMap(ByVal FilePath As String, ByVal SizeX As Integer, ByVal SizeY As Integer, ByVal EditWidth As Integer, ByVal EditHeight As Integer, _
                      ByVal setCambus As PictureBoxEx, ByRef setShowDev As DxDrawSet)

        ' Differs from LoadMap in that the canvas is not sized to the panel and SendRequestEnable
        ' is not toggled. The file path is registered with the project, the last map entry creates
        ' the map, one layer is added, and the map is saved once with that single layer before
        ' SetupForm builds the tools.
        lShowDevice = setShowDev

        picCampus = setCambus
        picCampus.Enabled = False
        picCampus.Dock = DockStyle.Fill
        picCampus.SetRenderMode(PictureBoxEx.RenderMode.User)
        Me.pnlRender.Controls.Add(picCampus)

        ''新しい描画装置を作る
        If lShowDevice Is Nothing Then
            lShowDevice = New DxDrawSet
            If lShowDevice.Init_DDraw(picCampus.Handle.ToInt32, picCampus.Width, picCampus.Height) = False Then
                Call DirectXErrInfo.ShowGraphicError()
            End If
            setShowDev = lShowDevice
        End If

        RaiseEvent RenderInitializeRequest(Me, New System.EventArgs)

        'エディットインターフェイスクラスを作る
        lI_FMapEdit = New MapEditInterface(lShowDevice)

        '編集マップにセットする
        '新しく編集するマップへのパスを入れてあげる
        MapEditInterface.EditProjects.AddMapDataBase(FilePath)

        ' The pixel size is cells times cell size: 40×30 cells of 32×32 gives 1280×960.
        Dim newMap As Maps = MapEditInterface.EditProjects.MapFileList.MapOfLastIndex().NewMap(SizeX * EditWidth, SizeY * EditHeight, EditWidth, EditHeight, lShowDevice)

        lShowDevice.ShowMap = newMap

        lI_FMapEdit.EditMap = newMap

        ' The single first layer gets the map's cell size, rank 0 and drawing enabled, then
        ' becomes the edit layer.
        lI_FMapEdit.EditMap.LayerAdd(TXT_NEWMAP_FIRSTLAYER)
        lI_FMapEdit.EditMap.Layer.Item(0).EditWidth = lI_FMapEdit.EditMap.EditWidth
        lI_FMapEdit.EditMap.Layer.Item(0).EditHeight = lI_FMapEdit.EditMap.EditHeight
        lI_FMapEdit.EditMap.Layer.Item(0).Rank = 0
        lI_FMapEdit.EditMap.Layer.Item(0).flgDrawEnable = True

        '編集レイヤーとマップの初期設定
        lI_FMapEdit.EditLayer = lI_FMapEdit.EditMap.Layer.Item(0)

        lI_FMapEdit.EditMap.ShowDevice = lShowDevice

        lShowDevice.EditIF = lI_FMapEdit

        '描画クラスを設定する
        EditCamera = newMap.Camera

        '最初の状態保存
        lI_FMapEdit.EditMap.SaveMap()

        ' As in LoadMap, the map is added to EditMapList only while AddEditMapListEnable is on.
        If Me.flgAddEditMapList Then
            MapEditInterface.EditMapList.Add(newMap)
        End If

        'フォームのセットアップ
        Call SetupForm()


        picCampus.Enabled = True
        EditStartDelayTmr.Start()

    End Sub

    ''' <summary>
    ''' Clicking gives the canvas focus, which SetKey_Dn needs before it acts on any key, Shift
    ''' included.
    ''' </summary>
    Private Sub picCampus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picCampus.Click
        Me.picCampus.Focus()
    End Sub

    ''' <summary>
    ''' Each wheel notch (Delta 120) scrolls one map cell: horizontally while Shift is held,
    ''' otherwise vertically. Delta 120 with 32-pixel cells lowers the value by 32 (up); -120 raises
    ''' it. A target outside the bar range is ignored rather than clamped, so at value 10 a notch up
    ''' does nothing.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)

        If Me.lI_FMapEdit Is Nothing Then Exit Sub
        If Me.lI_FMapEdit.EditMap Is Nothing Then Exit Sub

        Dim setV As Integer
        Dim WheelVar As Integer
        Dim editHeight As Integer = 1, editWidth As Integer = 1
        If Me.lI_FMapEdit IsNot Nothing AndAlso Me.lI_FMapEdit.EditMap IsNot Nothing Then
            editHeight = Me.lI_FMapEdit.EditMap.EditHeight
            editWidth = Me.lI_FMapEdit.EditMap.EditWidth
        End If

        WheelVar = e.Delta / 120

        ' flgPushShift comes from SetKey_Dn and SetKey_Up.
        If flgPushShift Then
            WheelVar = WheelVar * editWidth
            setV = Me.MapScrollX.Value - WheelVar
            Me.SetScrollBarValueX(setV)
        Else
            WheelVar = WheelVar * editHeight
            setV = Me.MapScrollY.Value - WheelVar
            Me.SetScrollBarValueY(setV)
        End If
    End Sub
    ''' <summary>
    ''' Values outside Minimum..Maximum are ignored. In range, the camera follows and the view is
    ''' redrawn.
    ''' </summary>
    Public Sub SetScrollBarValueY(ByVal setVal As Integer)
        If MapScrollY.Maximum >= setVal And MapScrollY.Minimum <= setVal Then
            MapScrollY.Value = setVal
            SetMapScrollValue()
        End If
    End Sub
    Public Sub SetScrollBarValueX(ByVal setVal As Integer)
        If MapScrollX.Maximum >= setVal And MapScrollX.Minimum <= setVal Then
            MapScrollX.Value = setVal
            SetMapScrollValue()
        End If
    End Sub
    ''' <summary>
    ''' Resizes the DirectX surface to the canvas and rebuilds chip and object vertices in every
    ''' case. Zoom and Z values are reapplied only when Resize_Surface returns True and a camera
    ''' exists.
    ''' </summary>
    Private Sub ResizeCamvas()
        If lShowDevice Is Nothing Then Exit Sub
        If picCampus Is Nothing Then Exit Sub

        Dim ResizeRet As Boolean
        'バスサイズの変更があるならばリサイズする
        ResizeRet = lShowDevice.Resize_Surface(picCampus.Width, picCampus.Height, picCampus.Handle)

        If lI_FMapEdit Is Nothing Then Exit Sub
        If lI_FMapEdit.EditMap Is Nothing Then Exit Sub
        lI_FMapEdit.EditMap.InitializePutChipsVertex()
        lI_FMapEdit.EditMap.InitializePutObjectVertex()
        If ResizeRet Then
            If Me.lI_FMapEdit.EditMap.Camera IsNot Nothing Then
                lShowDevice.DxObj.SetZoom(Me.lI_FMapEdit.EditMap.Camera.Zoom)
                lShowDevice.DxObj.initZVal()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Paint draws unforced, so a paint inside RENDER_CYCLE of the last frame draws nothing. With
    ''' AutoRenderEnable off, a paint on an enabled control draws nothing.
    ''' </summary>
    Private Sub picCampus_PaintEx(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picCampus.PaintEx
        If Me.Enabled = False Then
            Me.RenderBrankScreen()
        Else
            If Me.lI_FMapEdit IsNot Nothing Then
                If Me.lI_FMapEdit.EditMap IsNot Nothing Then
                    If lAutoRenderEnable Then Flip()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The maximum is campus size plus one edit cell minus the visible size, floored at 0. Example:
    ''' campus 1280, cell 32, canvas 640 gives 672 at zoom 1 and 1312 - 320 = 992 at zoom 2. Both
    ''' values become 0 here while the camera's X/Y stay as they were.
    ''' </summary>
    Private Sub SetupScrollBar()
        MapScrollX.Minimum = 0
        MapScrollY.Minimum = 0

        MapScrollX.Value = 0
        MapScrollY.Value = 0


        Dim maximumXW As Integer = lI_FMapEdit.EditMap.CampusWidth + lI_FMapEdit.EditMap.EditWidth - (picCampus.Width / lI_FMapEdit.EditMap.Camera.Zoom)
        Dim maximumYH As Integer = lI_FMapEdit.EditMap.CampusHeight + lI_FMapEdit.EditMap.EditHeight - (picCampus.Height / lI_FMapEdit.EditMap.Camera.Zoom)
        If maximumXW < 0 Then maximumXW = 0
        If maximumYH < 0 Then maximumYH = 0
        Me.MapScrollX.Maximum = maximumXW
        Me.MapScrollY.Maximum = maximumYH
    End Sub

    ''' <summary>
    ''' Creates fresh chip tools and connect-point and hit-line managers for the current interface
    ''' and device each time it runs: on load, on a new map and on every canvas resize Flip handles.
    ''' Nothing happens without a device.
    ''' </summary>
    Private Sub SetupForm()
        If lShowDevice IsNot Nothing Then


            picCampus.SetRenderMode(PictureBoxEx.RenderMode.User)


            '大きさの初期化
            Call SetupScrollBar()

            '各ツールの準備
            MapRectPutTool = New PutRectChipInterface(lI_FMapEdit, lShowDevice)
            MapPenPutTool = New PutPenChipInterface(lI_FMapEdit, lShowDevice)
            MapSelectCopyTool = New CopyChipInterface(lI_FMapEdit, lShowDevice)
            MapSelectMoveTool = New MoveChipInterface(lI_FMapEdit, lShowDevice)
            MapFillPutTool = New PutFillChipInterface(lI_FMapEdit, lShowDevice)

            EditConnectPointUI = New ConnectEditManage(lI_FMapEdit.EditMap, _
                                                       lI_FMapEdit.MapEditHistory)

            Me.EditHitLine = New HitLineEditManage(lI_FMapEdit.EditMap, _
                                      lI_FMapEdit.MapEditHistory)

            'ここからキャンパスとビューの初期設定
            Call SetupCampus()


            'フォームのセットアップ
            picCampus.Enabled = True

        End If
    End Sub

    ''' <summary>セットアップフォーム用バス情報をセットする</summary>
    Public Sub UpdateMapInfo()
        'バス情報に追加されているマップサイズにテキストをセットする
        Call SetupScrollBar()
    End Sub

#Region "マウスコントロール"
    ''' <summary>
    ''' Main button gives lMainPutChip, sub button gives lSubPutChip; every other button, middle
    ''' included, gives Nothing.
    ''' </summary>
    Private Function SetSelectedChip(ByVal PushedButton As MouseButtons) As SelChipInfo
        SetSelectedChip = Nothing
        If PushedButton = MainMouseButton Then
            SetSelectedChip = lMainPutChip
        ElseIf PushedButton = SubMouseButton Then
            SetSelectedChip = lSubPutChip
        ElseIf PushedButton = MouseButtons.None Then
            SetSelectedChip = Nothing
        End If
    End Function


    ''' <summary>
    ''' Main button gives 1 and sub button 0. Any other button falls through to the Integer default,
    ''' so it also gives 0.
    ''' </summary>
    Private Function SetSelectedTrafficInfo(ByVal PushedButton As MouseButtons) As Integer
        Dim SelectedTrafic As Integer
        If PushedButton = MainMouseButton Then
            SelectedTrafic = 1
        ElseIf PushedButton = SubMouseButton Then
            SelectedTrafic = 0
        End If
        Return SelectedTrafic
    End Function


    ''' <summary>
    ''' A new route form is created for each route edit session. Its events reach the handlers below
    ''' only for the instance currently held here.
    ''' </summary>
    Private WithEvents frmObjectRouteTools As frmEditRoute

    ''' <summary>
    ''' Grid display and route snapping are switched together: the route form's grid toggle shows or
    ''' hides the grid and turns lPutGridGuiderRoute on or off.
    ''' </summary>
    Private Sub ObjectMotionList_GridModeDisableRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmObjectRouteTools.GridModeDisableRequest
        ShowGrid = False
        Me.PutGridGuiderRoute = False
    End Sub

    Private Sub ObjectMotionList_GridModeEnableRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmObjectRouteTools.GridModeEnableRequest

        ShowGrid = True
        Me.PutGridGuiderRoute = True
    End Sub

    ''' <summary>
    ''' Sets both the guide and the plain grid sizes. Only the guide setters reach MapGrid, through
    ''' SetGrid, and redraw.
    ''' </summary>
    Private Sub ObjectMotionList_GridSizeChangeRequest(ByVal sender As Object, ByVal e As GridSizeChangeEventArgs) Handles frmObjectRouteTools.GridSizeChangeRequest
        Me.GuideGridWidth = e.Width
        Me.GuideGridHeight = e.Height
        Me.GridWidth = e.Width
        Me.GridHeight = e.Height
    End Sub

    Private Sub frmObjectRouteTools_RenderRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmObjectRouteTools.RenderRequest
        Me.Flip(True)
    End Sub

    ''' <summary>ルートの編集を開始する</summary>
    ''' <param name="CtrlItem">編集を行っているオブジェクト</param>
    ''' <param name="EditRoute">編集するルート</param>
    ''' <param name="AbsoluteUnitEn">オブジェクトのその時点位置を決定するルートクラス：絶対指定可か？</param>
    ''' <param name="RelativityUnitEn">オブジェクトのその時点位置を決定するルートクラス：相対指定可か？</param>
    Public Sub SetupRouteEdit(ByVal CtrlItem As IRouteControlParts, ByVal EditRoute As RouteInformation, ByVal AbsoluteUnitEn As Boolean, ByVal RelativityUnitEn As Boolean)

        '現在の状態がオブジェクトルートでないならば終了
        If Me.lMapEditMode <> EditMode.ObjectRoute And _
           Me.lMapEditMode <> EditMode.CameraRotue Then
            Exit Sub
        End If

        ' Works only in ObjectRoute or CameraRotue mode. The route is bound to its controlled item
        ' and registered with both the new form and lI_FMapEdit.EditObjectRoute, which
        ' PlayObjectRoute plays. Unlike SetupRouteEditFromCamera, this does not raise
        ' StartRouteEdit.
        Me.frmObjectRouteTools = New frmEditRoute(lI_FMapEdit)

        EditRoute.NavigateItem = CtrlItem

        frmObjectRouteTools.EditRoute = EditRoute
        Me.lI_FMapEdit.EditObjectRoute = EditRoute

        frmObjectRouteTools.rdoAbsolutePosition.Enabled = AbsoluteUnitEn
        frmObjectRouteTools.rdoRelativityPosition.Enabled = RelativityUnitEn


        EditRoute.InitializeStartPosition()

        frmObjectRouteTools.Show()

        Me.RouteEditNow = True
    End Sub

    ''' <summary>
    ''' Keys go to the route form only while a route edit session is open.
    ''' </summary>
    Public Sub SetKey(ByVal key As Keys, ByVal flgCtrl As Boolean, ByVal flgAlt As Boolean, ByVal flgShift As Boolean)
        If Me.RouteEditNow AndAlso Me.frmObjectRouteTools IsNot Nothing Then
            Me.frmObjectRouteTools.SetKey(key, flgCtrl, flgAlt, flgShift)
        End If
    End Sub

    ''' <summary>
    ''' Works only in CameraRotue mode. The route navigates lsetCameraRoute and is registered as
    ''' EditCameraRoute, both position modes are allowed, and StartRouteEdit is raised after the
    ''' form is shown.
    ''' </summary>
    Public Sub SetupRouteEditFromCamera(ByVal EditRoute As RouteInformation)
        If Me.lMapEditMode <> EditMode.CameraRotue Then
            Exit Sub
        End If

        Me.frmObjectRouteTools = New frmEditRoute(lI_FMapEdit)

        EditRoute.NavigateItem = Me.lsetCameraRoute

        frmObjectRouteTools.EditRoute = EditRoute
        Me.lI_FMapEdit.EditCameraRoute = EditRoute


        EditRoute.InitializeStartPosition()

        Me.frmObjectRouteTools.rdoAbsolutePosition.Enabled = True
        Me.frmObjectRouteTools.rdoRelativityPosition.Enabled = True


        frmObjectRouteTools.Show()

        Me.RouteEditNow = True

        RaiseEvent StartRouteEdit(Me, New System.EventArgs)
    End Sub

    Private Sub UpdateRoute(ByVal sender As Object, ByVal e As System.EventArgs) Handles lI_FMapEdit.UpdateMotion

    End Sub

    Private Sub frmObjectRouteTools_EndEdit(ByVal sender As frmEditRoute, ByVal e As System.EventArgs) Handles frmObjectRouteTools.EndEdit
        ' Setting flgCameraRoutePlayStop ends a running PlayCameraRoute loop at its next pass and
        ' allows camera mouse editing again.
        If Me.lMapEditMode = EditMode.CameraRotue Then
            Me.flgCameraRoutePlayStop = True
            Me.lI_FMapEdit.EditCameraRoute = Nothing
        End If

        ' The mode below is restored through the field, not MapEditMode, so bufEditMode keeps its
        ' value; the grid and context menu are then reapplied directly.
        Me.RouteEditNow = False

        'モードを変更
        Me.lMapEditMode = Me.bufEditMode
        SetGrid()
        SetupEdit()
        RaiseEvent EndRouteEdit(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Play and stop requests go to object or camera route play by the current mode; in other modes
    ''' they do nothing.
    ''' </summary>
    Private Sub RouteEdit_StartRoute(ByVal sender As frmEditRoute, ByVal e As PlayRouteEventArgs) Handles frmObjectRouteTools.PlayRoute
        Select Case lMapEditMode
            Case EditMode.ObjectRoute
                PlayObjectRoute(e)
            Case EditMode.CameraRotue
                PlayCameraRoute(e)
        End Select
    End Sub

    Private Sub RouteEdit_StopRoute(ByVal sender As frmEditRoute, ByVal e As System.EventArgs) Handles frmObjectRouteTools.StopRoute
        Select Case lMapEditMode
            Case EditMode.ObjectRoute
                StopObjectRoute()
            Case EditMode.CameraRotue
                StopCameraRoute()
        End Select
    End Sub

    ''' <summary>
    ''' Forced, so every route change from the form redraws at once.
    ''' </summary>
    Private Sub RouteEdit_ChangeRoute(ByVal sender As frmEditRoute, ByVal e As System.EventArgs) Handles frmObjectRouteTools.ChangeRoute
        Flip(True)
    End Sub

    ''' <summary>
    ''' Only raises the flag; the running PlayObjectRoute loop stops on its next pass.
    ''' </summary>
    Public Sub StopObjectRoute()
        flgRoutePlayStop = True
    End Sub

    ''' <summary>
    ''' Plays the edited route on the first edited placed object. The object gets the route, route
    ''' drawing is hidden if the form asks for it, the object's position and the route's start are
    ''' reset, and the route is set to PlayInfo.Index. Nothing happens when no object is being
    ''' edited.
    ''' </summary>
    Public Sub PlayObjectRoute(ByVal PlayInfo As PlayRouteEventArgs)
        If RoutePlaying Then Exit Sub

        '表示できるオブジェクトがないならば処理しない
        If lI_FMapEdit.EditPutObject(0) Is Nothing Then Exit Sub


        flgRoutePlayStop = False
        lI_FMapEdit.EditPutObject(0).Routes = lI_FMapEdit.EditObjectRoute

        If frmObjectRouteTools.ShadowRouteAtPlaying Then
            lI_FMapEdit.ObjectRouteRenderEnable = False
        End If

        'ルートの初期化
        lI_FMapEdit.EditPutObject(0).InitializePositionVector()

        lI_FMapEdit.EditObjectRoute.InitializeStartPosition()

        'ルート初期設定
        lI_FMapEdit.EditObjectRoute.ReverseRouteCheck()

        lI_FMapEdit.EditObjectRoute.RefreshRoutes()


        lI_FMapEdit.EditPutObject(0).Routes.RouteSet(PlayInfo.Index, True)

        RoutePlaying = True
        Do
            'モードチェック
            If lMapEditMode <> EditMode.ObjectRoute Then Exit Do
            'ストップがかかったら
            If flgRoutePlayStop Then
                lI_FMapEdit.EditObjectRoute.RefreshRoutes()
                Exit Do
            End If
            Dim BootTime As Integer
            Dim SlipTimer As Integer
            ' Static, so it keeps the last frame time across plays. A later play steps at once
            ' only because the time since the last frame is already large.
            Static gWatcher As Integer = 0

            SlipTimer = timeGetTime
            BootTime = SlipTimer - gWatcher

            ' Same timing as StartSimulate: each step runs RunRoutes, then AddSpeed, then draws
            ' the object. Flip(True) runs on every pass.
            If BootTime >= MapEditInterface.EditProjects.TargetMinutePerFrame _
            Or gWatcher = 0 Then

                gWatcher = SlipTimer


                'ルートの移動OKなら
                If lI_FMapEdit.EditObjectRoute.RunRoutes = RouteInformation.RunningInformation.Canceled Then
                    Exit Do
                End If

                'ノーマルスピードをかける
                lI_FMapEdit.EditPutObject(0).AddSpeed()


                lI_FMapEdit.EditPutObject(0).Render(False, False)

            Else
                Application.DoEvents()
            End If

            Me.Flip(True)
        Loop

        'ルート再生で見える部分をオフにする
        lI_FMapEdit.EditObjectRoute.ResetPosition()
        ' After play, route drawing is restored, the route form is re-enabled and the busy flag
        ' released, whichever way the loop ended.
        lI_FMapEdit.ObjectRouteRenderEnable = True

        Me.frmObjectRouteTools.EnableRouteEdit()
        RoutePlaying = False
        Flip(True)
    End Sub

    ''' <summary>
    ''' Both deletes go to the managers SetupForm creates, so a map must be loaded first.
    ''' </summary>
    Public Sub DeleteConnectPoint(ByVal delItem As ConnectPoint)
        EditConnectPointUI.DeleteConnectPoint(delItem)
    End Sub

    Public Sub DeleteHitLine(ByVal delItem As HitLine)
        EditHitLine.DeleteLine(delItem)
    End Sub

    ''' <summary>
    ''' Only raises the flag; PlayCameraRoute's loop stops on its next pass.
    ''' </summary>
    Public Sub StopCameraRoute()
        flgCameraRoutePlayStop = True
    End Sub

    ''' <summary>
    ''' Plays the camera route at the project display size on the real camera. Scrollbars, auto
    ''' camera sizing and resize handling are switched off, zoom reset to 1 and the camera placed at
    ''' the route start. Screen masks are built, the route stepped until stop or Canceled, then
    ''' bars, camera position and size, and masks are put back.
    ''' </summary>
    Public Sub PlayCameraRoute(ByVal PlayInfo As PlayRouteEventArgs)
        flgCameraRoutePlayStop = False
        ' Resize handling is off during play; both the early exit below and the end of play turn
        ' it back on.
        Me.flgSetEditSizeChangeEn = False

        'カメラの制御を殺す
        Dim watchT As Integer
        Dim CameraRunTime As Integer = 0

        ' A zero display size stops before anything else changes; only the resize flag is
        ' restored.
        If Projects.DisplaySizeWidth = 0 _
         Or Projects.DisplaySizeHeight = 0 Then
            MessageBox.Show(MSG_NONE_CAMERASIZE, "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.flgSetEditSizeChangeEn = True
            Exit Sub
        End If

        '横スクロールと縦スクロールを殺す
        Me.MapScrollX.Enabled = False
        Me.MapScrollY.Enabled = False


        lI_FMapEdit.EditCameraRoute.NavigateItem = lI_FMapEdit.EditMap.Camera


        lShowDevice.AutoCameraSizeChange = False

        Me.Update()

        Application.DoEvents()

        '背景をリセットする
        lI_FMapEdit.EditMap.Camera.Zoom = 1.0#

        ' The route starts from the marker position held in lsetCameraRoute.
        lI_FMapEdit.EditCameraRoute.InitializeStartPosition(Me.lsetCameraRoute.X, Me.lsetCameraRoute.Y)

        lI_FMapEdit.EditMap.Camera.RunReadyRoute.ReverseRouteCheck()
        lI_FMapEdit.EditMap.Camera.RunReadyRoute.RefreshRoutes()

        lI_FMapEdit.EditCameraRoute.RefreshRoutes()

        ' The canvas size is saved so the camera can be sized back to the canvas after play.
        Dim watchWidth As Integer = picCampus.Width
        Dim watchHeight As Integer = picCampus.Height


        With lI_FMapEdit.EditMap.Camera
            .Width = Projects.DisplaySizeWidth
            .Height = Projects.DisplaySizeHeight
            .X = Me.lsetCameraRoute.X
            .Y = Me.lsetCameraRoute.Y
        End With


        'カメラルートをセット
        lI_FMapEdit.EditMap.Camera.RunReadyRoute.RouteSet(PlayInfo.Index, True)

        lI_FMapEdit.EditMap.Camera.InitializeMoveVector()


        '------------スクリーンの範囲外以外の場所を黒く塗りつぶし
        Dim CameraSizeX As Integer, CameraSizeY As Integer
        ' Example: with an 800×600 canvas and a 640×480 display, BlankX starts at x=640 and is 160
        ' wide by 600 high, and BlankY starts at y=480 and is 800 wide by 120 high.
        CameraSizeX = lI_FMapEdit.EditMap.Camera.Width
        CameraSizeY = lI_FMapEdit.EditMap.Camera.Height

        '横範囲外
        lShowDevice.DxObj.AddVertex(BlankX, CameraSizeX, 0, _
                                  picCampus.Width - CameraSizeX, picCampus.Height, _
                                  Nothing, 0, 0, 1, 1, 255)

        lShowDevice.DxObj.SetColor(255, 1, 0, 0, BlankX)

        '縦範囲外
        lShowDevice.DxObj.AddVertex(BlankY, 0, CameraSizeY, _
                              picCampus.Width, picCampus.Height - CameraSizeY, _
                              Nothing, 0, 0, 1, 1, 255)
        lShowDevice.DxObj.SetColor(255, 1, 0, 0, BlankY)

        '位置を固定
        BlankX.lockshowpos = True
        BlankY.lockshowpos = True

        '-------------------------------------------------------

        Do
            ' This loop pumps messages on every pass and calls Flip only on stepped frames, unlike
            ' the object loop.
            Application.DoEvents()
            'ストップがかかったら
            If Me.flgCameraRoutePlayStop Then
                lI_FMapEdit.EditMap.Camera.RunReadyRoute.RefreshRoutes()
                Exit Do
            End If


            Dim SlipTimer As Integer

            SlipTimer = timeGetTime
            watchT = SlipTimer - CameraRunTime

            ' Uses a strict greater-than: with a 16 ms target, a step happens at 17 ms, not at 16.
            If watchT > MapEditInterface.EditProjects.TargetMinutePerFrame _
            Or CameraRunTime = 0 Then

                CameraRunTime = SlipTimer

                'カメラの移動OKなら

                If lI_FMapEdit.EditMap.Camera.RunReadyRoute.RunRoutes = RouteInformation.RunningInformation.Canceled Then
                    Exit Do
                End If

                lI_FMapEdit.EditMap.Camera.AddSpeed()

                Me.Flip(True)
            End If
        Loop

        ' After play, the marker in lsetCameraRoute is set to the route's start position.
        Me.lsetCameraRoute.X = lI_FMapEdit.EditMap.Camera.RunReadyRoute.StartPositionX
        Me.lsetCameraRoute.Y = lI_FMapEdit.EditMap.Camera.RunReadyRoute.StartPositionY

        lI_FMapEdit.EditMap.Camera.RunReadyRoute.ResetPosition()

        ' The camera returns to the position held by the scrollbars.
        lI_FMapEdit.EditMap.Camera.X = MapScrollX.Value
        lI_FMapEdit.EditMap.Camera.Y = MapScrollY.Value


        '横スクロールと縦スクロールを復帰
        Me.MapScrollX.Enabled = True
        Me.MapScrollY.Enabled = True

        frmObjectRouteTools.EnableRouteEdit()

        lI_FMapEdit.EditMap.Camera.Width = watchWidth
        lI_FMapEdit.EditMap.Camera.Height = watchHeight

        lShowDevice.AutoCameraSizeChange = True

        Me.flgSetEditSizeChangeEn = True
        BlankX.vertex = Nothing
        BlankY.vertex = Nothing

        ' Leaves flgCameraRoutePlayStop True, which allows camera mouse editing again, then forces
        ' a redraw.
        Call StopCameraRoute()
        Call Flip(True)
    End Sub


    ''' <summary>
    ''' Ignored unless the canvas has focus, Shift tracking included. SetKey_Up has no such check,
    ''' so a Shift release is never missed.
    ''' </summary>
    Public Sub SetKey_Dn(ByVal key As Windows.Forms.Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        If Not picCampus.Focused Then Exit Sub

        Select Case MapEditMode
            Case EditMode.ObjectPutandMove, EditMode.ObjectMoveOnly
                lI_FMapEdit.SetKeyDn_ObjEdit(key, flgAlt, flgCtrl)
                Flip(True)
        End Select

        If key = Keys.ShiftKey Then
            flgPushShift = True
        End If
    End Sub

    Public Sub SetKey_Up(ByVal key As Windows.Forms.Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        Select Case MapEditMode
            Case EditMode.ObjectPutandMove, EditMode.ObjectMoveOnly
                lI_FMapEdit.SetKeyUp_ObjEdit(key, flgAlt, flgCtrl)
        End Select

        If key = Keys.ShiftKey Then
            flgPushShift = False
        End If
    End Sub


    ''' <summary>
    ''' Latched once in picCampus_MouseMove and never cleared.
    ''' </summary>
    Private lEditStarted As Boolean = False


    ''' <summary>
    ''' Handles both MouseDown and MouseMove, so the tools get every move with e.Button set while
    ''' held and Button None otherwise. Input is ignored until the startup timer passes 500 ms,
    ''' while AutoRenderEnable is off, while MouseLock is on, and until a map exists.
    ''' </summary>
    Private Sub picCampus_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCampus.MouseMove, picCampus.MouseDown
        '----------------------ホイールによるカメラの移動
        Static beforeWheelX As Integer = 0
        Static beforeWheelY As Integer = 0

        '起動時１度だけ初期化
        If Not lEditStarted Then
            If EditStartDelayTmr.Started Then
                If EditStartDelayTmr.Time > 500 Then
                    EditStartDelayTmr.Pause()
                    lEditStarted = True
                End If
            End If
        End If
        If Not lEditStarted Then Exit Sub


        If Not lAutoRenderEnable Then Exit Sub
        If lMouseLock Then Exit Sub


        If lI_FMapEdit Is Nothing Then Exit Sub
        If lI_FMapEdit.EditMap Is Nothing Then Exit Sub


        ' Middle-drag pan: the shift between the previous and current map pixel position is
        ' doubled and added to the view centre. Example: 500 then 490 gives 20; with camera X 300
        ' and a 400-wide view the centre 500 becomes 520, so SeePoint moves the camera to 320.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Dim adjustGridPosX As Integer
            Dim adjustGridPosY As Integer
            Dim cameraGetX As Integer, cameraGetY As Integer

            adjustGridPosX = MapEditInterface.GetMapPixelPositionX(Me.lI_FMapEdit.EditMap, e.X)
            adjustGridPosY = MapEditInterface.GetMapPixelPositionY(Me.lI_FMapEdit.EditMap, e.Y)

            Dim moveVarX As Integer = (beforeWheelX - adjustGridPosX) * 2
            Dim moveVarY As Integer = (beforeWheelY - adjustGridPosY) * 2

            Dim CampusZoomX As Integer = Me.picCampus.Width / Me.lI_FMapEdit.EditMap.Camera.Zoom
            Dim CampusZoomY As Integer = Me.picCampus.Height / Me.lI_FMapEdit.EditMap.Camera.Zoom

            cameraGetX = Me.lI_FMapEdit.EditMap.Camera.X + (CampusZoomX / 2)
            cameraGetY = Me.lI_FMapEdit.EditMap.Camera.Y + (CampusZoomY / 2)

            If Me.Cursor <> Windows.Forms.Cursors.NoMove2D Then
                Me.Cursor = Windows.Forms.Cursors.NoMove2D
            End If

            Me.SeePoint(cameraGetX + moveVarX, cameraGetY + moveVarY)

        Else
            If Me.Cursor <> Windows.Forms.Cursors.Default Then
                Me.Cursor = Windows.Forms.Cursors.Default
            End If

            ' The sub button uses the sub chip; any other button, None included, uses the main
            ' chip.
            Dim putChip As SelChipInfo
            If e.Button = SubMouseButton Then
                putChip = lSubPutChip
            Else
                putChip = lMainPutChip
            End If

            ' Only the select, rect, pen and move tools keep the edit buffer. In every other mode,
            ' Fill included, the device's edit buffer is cleared after the event.
            Dim flgUpdateBuffer As Boolean = False

            ' Reset on every event; only ChipPut_Move turns it off, so mouse-up does not end its
            ' history group.
            flgGroupEndAtMouseUp = True

            Select Case MapEditMode
                Case EditMode.ChipPut_Select
                    Call MapSelectCopyTool.Run(e.X, e.Y, e.Button)
                    flgUpdateBuffer = True
                Case EditMode.ChipPut_Rect
                    Call MapRectPutTool.Run(e.X, e.Y, _
                                                    e.Button, putChip, _
                                                    flgPutWithTrafficInfo)
                    flgUpdateBuffer = True

                Case EditMode.ChipPut_Pen
                    Call MapPenPutTool.Run(e.X, e.Y, _
                                                   e.Button, putChip, _
                                                   flgPutWithTrafficInfo)
                    flgUpdateBuffer = True
                Case EditMode.ChipPut_Move
                    flgGroupEndAtMouseUp = False

                    Call MapSelectMoveTool.Run(e.X, e.Y, _
                                                   e.Button, lSubPutChip, _
                                                   flgPutWithTrafficInfo)
                    flgUpdateBuffer = True

                Case EditMode.ChipPut_Fill
                    Call MapFillPutTool.Run(e.X, e.Y, _
                                                   e.Button, putChip, _
                                                   flgPutWithTrafficInfo)

                Case EditMode.TrafficInfoPut

                    ' Static, so one traffic stroke becomes one history group. It opens on the
                    ' first event with a button and closes on the next event with none.
                    ' picCampus_MouseUp also calls GroupEnd.
                    Static Putstarted As Boolean = False
                    If e.Button <> MouseButtons.None And Not Putstarted Then
                        lI_FMapEdit.MapEditHistory.GroupStart("通行可否情報配置")
                        Putstarted = True
                    ElseIf e.Button = MouseButtons.None And Putstarted Then
                        Putstarted = False
                        lI_FMapEdit.MapEditHistory.GroupEnd()
                    End If

                    ' The main button marks cells 1 and the sub button 0.
                    If e.Button <> MouseButtons.None Then
                        Call MapPenPutTool.PutThroughInfo(e.X, _
                                                          e.Y, _
                                                          Me.SetSelectedTrafficInfo(e.Button))

                    End If
                ' In the object modes, a click may pick an object through selection.
                Case EditMode.ObjectPutandMove, EditMode.ObjectMoveOnly
                    Call Me.EditObjectPut(e.Button, e.X, e.Y, True)

                Case EditMode.ObjectRoute

                    '再生中はボタンイベント禁止
                    If Not Me.RoutePlaying Then
                        ' In route mode the sub button selects or moves objects. The mode is
                        ' switched to ObjectMoveOnly so EditObjectPut uses MoveOnly, the call is
                        ' made as a main-button press, and then route mode is restored. Both
                        ' assignments go through the field, so SetGrid, SetupEdit and Flip do
                        ' not run and bufEditMode keeps its value.
                        If e.Button = Me.SubMouseButton Then
                            Me.lMapEditMode = EditMode.ObjectMoveOnly
                            Call Me.EditObjectPut(Me.MainMouseButton, e.X, e.Y, False)
                            Me.lMapEditMode = EditMode.ObjectRoute
                        Else
                            Call Me.EditObjectRoute(e.Button, e.X, e.Y)
                        End If
                    End If


                ' Camera placement and route editing take mouse input only while no camera route
                ' is playing.
                Case EditMode.CameraPut
                    If flgCameraRoutePlayStop Then
                        EditCameraPut(e.Button, e.X, e.Y)
                    End If
                Case EditMode.CameraRotue
                    'カメラのルート編集中

                    If flgCameraRoutePlayStop Then
                        EditCameraRoute(e.Button, e.X, e.Y)
                    End If


                Case EditMode.ConnectPoint
                    EditConnectPoint(e.X, e.Y, e.Button)
                Case EditMode.HitLine_make
                    EditNewHitLine(e.X, e.Y, e.Button)
                Case EditMode.HitLine_Move
                    EditMoveHitLine(e.X, e.Y, e.Button)


            End Select


            ' Modes that did not set flgUpdateBuffer clear the device's edit buffer.
            If Not flgUpdateBuffer Then
                '指定のチップ状態がないならば指定チップを全て停止
                If Me.lShowDevice IsNot Nothing Then Me.lShowDevice.EditBufferClear()
            End If

        End If


        ' Recorded after the tool has run, in both branches, so the properties describe the last
        ' handled event.
        lEditMousePosX = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, e.X)
        lEditMousePosY = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, e.Y)

        lMousePosX = e.X
        lMousePosY = e.Y

        ' Saved for the next middle-button pan, which measures against this position.
        beforeWheelX = MapEditInterface.GetMapPixelPositionX(Me.lI_FMapEdit.EditMap, e.X)
        beforeWheelY = MapEditInterface.GetMapPixelPositionY(Me.lI_FMapEdit.EditMap, e.Y)


        ' Unforced, so moves closer together than RENDER_CYCLE do not redraw.
        Me.Flip()
    End Sub

    ''' <summary>
    ''' Buttons are mapped to the manager's button codes. When EditInvoke reports Changed,
    ''' ChangeConnectPoint is raised and the view is forced to redraw.
    ''' </summary>
    Private Sub EditConnectPoint(ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal PushButton As MouseButtons)
        Dim MousePushStatus As ConnectEditManage.PushedButton

        Select Case PushButton
            Case MainMouseButton
                MousePushStatus = ConnectEditManage.PushedButton.MainButton
            Case SubMouseButton
                MousePushStatus = ConnectEditManage.PushedButton.SubButton
            Case MouseButtons.None
                MousePushStatus = ConnectEditManage.PushedButton.None
        End Select

        If EditConnectPointUI.EditInvoke(mouseX, mouseY, MousePushStatus) = ConnectEditManage.EditStatus.Changed Then
            RaiseEvent ChangeConnectPoint(Me, New System.EventArgs)
            Me.Render()
        End If
    End Sub

    ''' <summary>
    ''' Drops the line being built and switches to HitLine_Move through the field, so bufEditMode,
    ''' grid and menu stay as they were and nothing is redrawn.
    ''' </summary>
    Public Sub CancelEditNewHitLine()
        EditHitLine.CancelNewLine()
        lMapEditMode = EditMode.HitLine_Move
        RaiseEvent ChangeHitLine(Me, New System.EventArgs)
    End Sub

    Private Sub EditMoveHitLine(ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal pushButton As MouseButtons)
        Dim MousePushStatus As ConnectEditManage.PushedButton

        Select Case pushButton
            Case MainMouseButton
                MousePushStatus = ConnectEditManage.PushedButton.MainButton
            Case SubMouseButton
                MousePushStatus = ConnectEditManage.PushedButton.SubButton
            Case MouseButtons.None
                MousePushStatus = ConnectEditManage.PushedButton.None
        End Select

        ' The device is passed so the manager can work with the current view.
        EditHitLine.EditMoveLineInvoke(mouseX, mouseY, MousePushStatus, lShowDevice)
    End Sub

    Private Sub EditNewHitLine(ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal PushButton As MouseButtons)
        Dim MousePushStatus As ConnectEditManage.PushedButton

        Select Case PushButton
            Case MainMouseButton
                MousePushStatus = ConnectEditManage.PushedButton.MainButton
            Case SubMouseButton
                MousePushStatus = ConnectEditManage.PushedButton.SubButton
            Case MouseButtons.None
                MousePushStatus = ConnectEditManage.PushedButton.None
        End Select

        ' When the new line is finished the mode switches to HitLine_Move through the field, and
        ' listeners get ChangeHitLine and a status message.
        If EditHitLine.EditNewLineInvoke(mouseX, mouseY, MousePushStatus, lShowDevice) = HitLineEditManage.EditStatus.Changed Then

            lMapEditMode = EditMode.HitLine_Move
            RaiseEvent ChangeHitLine(Me, New System.EventArgs)
            RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("線分の新規作成が終了しました。"))
        End If
    End Sub


    ''' <summary>
    ''' Does nothing without a camera route. The route's start is reset from the marker before
    ''' PutCamera runs, and ChangeCameraPosition is raised only when PutCamera reports an edit.
    ''' </summary>
    Private Sub EditCameraPut(ByVal getPushedButton As MouseButtons, ByVal mouseX As Integer, ByVal mouseY As Integer)
        If Me.lsetCameraRoute Is Nothing Then Exit Sub
        Dim flgEdited As Boolean

        Dim GetPushed As EditPushedButton

        '押されたボタンの状況を渡す
        If getPushedButton = Me.MainMouseButton Then
            GetPushed = EditPushedButton.MainButton
        ElseIf getPushedButton = Me.SubMouseButton Then
            GetPushed = EditPushedButton.SubButton
        Else
            GetPushed = EditPushedButton.None
        End If


        '初期化してから設定
        lsetCameraRoute.Route.NavigateItem = lsetCameraRoute
        lsetCameraRoute.Route.InitializeStartPosition()

        flgEdited = lI_FMapEdit.PutCamera(mouseX, mouseY, _
                                          MapScrollX.Value, _
                                          MapScrollY.Value, _
                                          GetPushed, _
                                          lsetCameraRoute)
        If flgEdited Then
            RaiseEvent ChangeCameraPosition(Me, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' ChangeCameraRoute is raised on every main-button event before editing, moves with the button
    ''' held included, not only when the route actually changes.
    ''' </summary>
    Private Sub EditCameraRoute(ByVal getPushedButton As MouseButtons, ByVal mouseX As Integer, ByVal mouseY As Integer)


        Dim GetPushed As EditPushedButton

        If getPushedButton = Me.MainMouseButton Then
            GetPushed = EditPushedButton.MainButton
            RaiseEvent ChangeCameraRoute(Me, New System.EventArgs)
        ElseIf getPushedButton = Me.SubMouseButton Then
            GetPushed = EditPushedButton.SubButton
        Else
            GetPushed = EditPushedButton.None
        End If

        Call lI_FMapEdit.CameraRouteEdit(mouseX, mouseY, _
                                         Me.lPutGridGuiderRoute, _
                                         MapScrollX.Value, _
                                               MapScrollY.Value, _
                                               GetPushed, _
                                               lsetCameraRouteMode, _
                                                lsetCameraRoute)
    End Sub

    ''' <summary>
    ''' Forces a point grid and turns on the interface grid. The Shift state is read live from the
    ''' keyboard rather than from flgPushShift. When called from ObjectRoute mode, the mode field is
    ''' ObjectMoveOnly at that point, so MoveOnly is used.
    ''' </summary>
    Public Sub EditObjectPut(ByVal getPushedButton As MouseButtons, ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal flgSelectPutObjEnable As Boolean)

        lI_FMapEdit.MapGrid.GridDrawMode = MapGridDrawTool.GridDrawType.Point

        Dim GetPushed As EditPushedButton
        If getPushedButton = Me.MainMouseButton Then
            GetPushed = EditPushedButton.MainButton
        ElseIf getPushedButton = Me.SubMouseButton Then
            GetPushed = EditPushedButton.SubButton
        Else
            GetPushed = EditPushedButton.None
        End If

        Me.lI_FMapEdit.ShowGrid = True

        Dim PutObjID As Integer = 0

        If Me.PutObject IsNot Nothing Then
            PutObjID = PutObject.ID
        End If

        Dim putMode As MapEditInterface.ObjectPutMode
        Select Case MapEditMode
            Case EditMode.ObjectPutandMove
                putMode = MapEditInterface.ObjectPutMode.Both
            Case EditMode.ObjectMoveOnly
                putMode = MapEditInterface.ObjectPutMode.MoveOnly
        End Select

        Call lI_FMapEdit.ObjectEdit(mouseX, mouseY, GetPushed, PutObjID, Me.lPutGridGuiderObj, putMode, My.Computer.Keyboard.ShiftKeyDown, flgSelectPutObjEnable)
    End Sub

    'ルート編集
    Private Sub EditObjectRoute(ByVal getPushedButton As MouseButtons, ByVal mouseX As Integer, ByVal mouseY As Integer)

        lI_FMapEdit.MapGrid.GridDrawMode = MapGridDrawTool.GridDrawType.Point


        Dim GetPushed As EditPushedButton

        ' As in EditCameraRoute, ChangeObjectRoute is raised on every main-button event, before
        ' ObjectRouteEdit runs.
        If getPushedButton = Me.MainMouseButton Then
            GetPushed = EditPushedButton.MainButton
            RaiseEvent ChangeObjectRoute(Me, New System.EventArgs)
        ElseIf getPushedButton = Me.SubMouseButton Then
            GetPushed = EditPushedButton.SubButton
        Else
            GetPushed = EditPushedButton.None
        End If

        Call lI_FMapEdit.ObjectRouteEdit(mouseX, mouseY, _
                                         lPutGridGuiderRoute, _
                                         MapScrollX.Value, _
                                          MapScrollY.Value, _
                                          GetPushed, _
                                          Me.lsetObjRouteEditMode)
    End Sub


    ''' <summary>
    ''' Ends the current history group and tells the hit-line manager the button is up. Both are
    ''' skipped in ChipPut_Move and while AutoRenderEnable is off.
    ''' </summary>
    Private Sub picCampus_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCampus.MouseUp
        If Not lAutoRenderEnable Then Exit Sub

        If flgGroupEndAtMouseUp = False Then Exit Sub

        If Me.lI_FMapEdit IsNot Nothing Then
            lI_FMapEdit.MapEditHistory.GroupEnd()
        End If

        If Me.EditHitLine IsNot Nothing Then
            EditHitLine.MouseUp()
        End If
    End Sub

    Private Sub mnuCursorPutObjs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCursorPutObjs.Click

    End Sub

    ''' <summary>
    ''' The clicked item's Tag becomes the first edited object; exceptions are ignored.
    ''' </summary>
    Private Sub mnuCursorPutObjs_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuCursorPutObjs.ItemClicked
        Try
            lI_FMapEdit.EditPutObject(0) = CType(e.ClickedItem.Tag, MapPutObject)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>カーソル下の配置オブジェクトを一覧表示する</summary>
    Private Sub mnuCursorPutObjs_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuCursorPutObjs.Opening
        Dim putObjects As CounterList(Of MapPutObject)
        Dim cursorPos As Point
        Dim i As Integer
        Dim menuItem As ToolStripMenuItem
        Dim itemName As String

        ' The position is relative to this control, not to picCampus.
        cursorPos = New Point(CType(Me.PointToClient(New Point(MousePosition.X, MousePosition.Y)), Size))

        putObjects = lI_FMapEdit.GetPutObjectsFromCursor(cursorPos.X, cursorPos.Y)

        mnuCursorPutObjs.Items.Clear()

        If putObjects.Count = 0 Then
            mnuCursorPutObjs.Items.Add("(表示できるアイテムはありません)")
        Else
            For i = 0 To putObjects.Count - 1
                With putObjects(i)
                    menuItem = New ToolStripMenuItem
                    ' The Tag carries the object, and ItemClicked makes it lI_FMapEdit.EditPutObject(0).
                    menuItem.Tag = putObjects(i)

                    If .Name = "" Then
                        itemName = "（名前が設定されていません）"
                    Else
                        itemName = .Name
                    End If

                    ' Text format: object type name, then instance name and ID in brackets, then
                    ' the name or a placeholder when it is empty.
                    menuItem.Text = .ObjectInformation.Name & "(" & .Name & " ID:" & .ID & ") 名前：" & itemName
                    mnuCursorPutObjs.Items.Add(menuItem)
                End With
            Next
        End If
    End Sub
#End Region


#End Region

    ''' <summary>
    ''' Created by SetupForm; Nothing until a map is loaded.
    ''' </summary>
    Public WithEvents EditConnectPointUI As ConnectEditManage

    Public WithEvents EditHitLine As HitLineEditManage

#Region "ルートエディタ"

    ''' <summary>
    ''' Starts True, which allows camera editing; it is False only while PlayCameraRoute runs.
    ''' </summary>
    Private flgCameraRoutePlayStop As Boolean = True

    ''' <summary>カメラのルートの現在のモードを指定する（Cameraルート編集中のみ有効）</summary>
    Private lsetCameraRouteMode As MapEditInterface.LineEditMode

    ''' <summary>カメラルートのプロパティ</summary>
    Private lsetCameraRoute As CameraRoute

    ''' <summary>
    ''' Binds the route to the camera-route object and resets its start position.
    ''' </summary>
    Public Property SetCameraRoute() As CameraRoute
        Get
            Return lsetCameraRoute
        End Get
        Set(ByVal value As CameraRoute)
            lsetCameraRoute = value
            Try


                If value IsNot Nothing Then
                    lsetCameraRoute.Route.NavigateItem = lsetCameraRoute

                    lsetCameraRoute.Route.InitializeStartPosition()
                End If


            Catch ex As Exception
                Stop
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Passed to CameraRouteEdit on each mouse event in CameraRotue mode.
    ''' </summary>
    Public Property CameraRouteMode() As MapEditInterface.LineEditMode
        Get
            Return lsetCameraRouteMode
        End Get
        Set(ByVal value As MapEditInterface.LineEditMode)
            lsetCameraRouteMode = value
        End Set
    End Property
#End Region

    ''' <summary>オブジェクト配置ガイドグリットを表示</summary>
    Public Property PutGridGuiderObj() As Boolean
        Get
            ' Passed to ObjectEdit as the snap-to-guide flag.
            Return Me.lPutGridGuiderObj
        End Get
        Set(ByVal value As Boolean)
            Me.lPutGridGuiderObj = value
        End Set
    End Property

    ''' <summary>オブジェクトルート配置ガイドグリットを表示</summary>
    Public Property PutGridGuiderRoute() As Boolean
        Get
            ' Used by both object-route and camera-route editing; the route form's grid requests
            ' set it.
            Return Me.lPutGridGuiderRoute
        End Get
        Set(ByVal value As Boolean)
            Me.lPutGridGuiderRoute = value
        End Set
    End Property

#Region "マップ編集処理おｋ起動"

    ''' <summary>
    ''' lAutoRenderEnable gates mouse handling, mouse-up and paint redraws; lRenderEnable gates Flip
    ''' as a whole.
    ''' </summary>
    Private lAutoRenderEnable As Boolean = True
    Private lRenderEnable As Boolean = True

    ''' <summary>
    ''' Tracks Shift from SetKey_Dn/SetKey_Up; it picks horizontal wheel scrolling.
    ''' </summary>
    Private flgPushShift As Boolean = False

    Private flgAddEditMapList As Boolean = True
    Public Property AddEditMapListEnable() As Boolean
        Get
            Return flgAddEditMapList
        End Get
        Set(ByVal value As Boolean)
            flgAddEditMapList = value
        End Set
    End Property
#End Region


#Region "編集力マップ情報"
    Public ReadOnly Property EditMousePosY() As Integer
        Get
            Return lEditMousePosY
        End Get
    End Property
    Public ReadOnly Property EditMousePosX() As Integer
        Get
            Return lEditMousePosX
        End Get
    End Property
    Public ReadOnly Property MousePosY() As Integer
        Get
            Return lMousePosY
        End Get
    End Property
    Public ReadOnly Property MousePosX() As Integer
        Get
            Return lMousePosX
        End Get
    End Property

    ''' <summary>
    ''' Name given to the single layer NewMap creates.
    ''' </summary>
    Const TXT_NEWMAP_FIRSTLAYER As String = "FirstLayer"

#End Region

#Region "ユーザーコントロール終了時処理"
    ''' <summary>
    ''' Shown when the project display size is zero, before camera route play begins.
    ''' </summary>
    Const MSG_NONE_CAMERASIZE As String = "カメラの大きさが設定されていませんので再生できません。" & vbCrLf & _
                                      "カメラの大きさを設定してください。"
#End Region

#Region "エディットコントロール"

    ''' <summary>マウス反応停止（あらゆる場合に停止するため注意）</summary>
    Private lMouseLock As Boolean = False

    Private lSubPutChip As SelChipInfo
    Private lMainPutChip As SelChipInfo
    ''' <summary>
    ''' Passed to the rect, pen, move and fill tools on each event.
    ''' </summary>
    Private flgPutWithTrafficInfo As Boolean = True
    Private flgShareShowDev As Boolean = False


    ''' <summary>
    ''' Created by SetupForm and disposed with the control. They are Nothing before a map is loaded.
    ''' </summary>
    Private MapRectPutTool As PutRectChipInterface
    Private MapPenPutTool As PutPenChipInterface
    Private MapSelectCopyTool As CopyChipInterface
    Private MapSelectMoveTool As MoveChipInterface
    Private MapFillPutTool As PutFillChipInterface

    ''' <summary>
    ''' While True, picCampus_MouseMove returns at once: no tool input, no middle-button pan, no
    ''' cursor tracking.
    ''' </summary>
    Public Property MouseLock() As Boolean
        Get
            Return lMouseLock
        End Get
        Set(ByVal value As Boolean)
            lMouseLock = value
        End Set
    End Property
    ''' <summary>
    ''' May be the same device the caller passed to or got back from LoadMap/NewMap.
    ''' </summary>
    Public ReadOnly Property ShowDevice() As DxDrawSet
        Get
            Return lShowDevice
        End Get
    End Property

    ''' <summary>
    ''' Off removes the canvas from the panel and stops its paint requests; on adds it back and
    ''' forces a redraw.
    ''' </summary>
    Public Property AutoRenderEnable() As Boolean
        Get
            Return lAutoRenderEnable
        End Get
        Set(ByVal value As Boolean)
            lAutoRenderEnable = value
            If picCampus IsNot Nothing Then
                picCampus.SendRequestEnable = value

                If value Then
                    Me.pnlRender.Controls.Add(picCampus)
                    Me.Flip(True)
                Else
                    Me.pnlRender.Controls.Clear()
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' While False, Flip returns before any drawing.
    ''' </summary>
    Public Property RenderEnable() As Boolean
        Get
            Return lRenderEnable
        End Get
        Set(ByVal value As Boolean)
            lRenderEnable = value
        End Set
    End Property


    Public Property PutWithTrafficInfoEnable() As Boolean
        Get
            Return flgPutWithTrafficInfo
        End Get
        Set(ByVal value As Boolean)
            flgPutWithTrafficInfo = value
        End Set
    End Property

    ''' <summary>エディットインターフェイス</summary>
    Public ReadOnly Property EditInterface() As MapEditInterface
        Get
            ' Nothing until LoadMap or NewMap runs, and again after EditI_FDispose.
            Return lI_FMapEdit
        End Get
    End Property
#End Region

End Class
