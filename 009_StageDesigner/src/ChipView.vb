' Hosts a Windows Forms view that draws one map-chip picture through a DxLib device onto DrawRect.
' It lets the user pick a main (left button) and a sub (right button) rectangle of edit cells,
' paint per-cell passable or blocked flags, and assign movement coefficients to the main
' selection. Assigning DrawChip creates the device on first use through MakeDrawObj; SetupChipView
' then builds the picture polygon, the marker quads and the scroll ranges, and resets both
' selections. Mouse handlers turn screen points into cell indices using lZoom and the scroll
' values, update SelChipInfo objects in place, and call SetSelRect and Renders to rebuild and
' redraw. Renders is the only place drawing happens: it rebuilds the device when DrawRect's size
' changes, reloads when PictureResource.LastUpdateTime moves, and throttles unforced repaints with
' CycleManage.
Imports RunEng

Public Class ChipView
    'マウスのボタンが押された時の選択項目の決定
    Public Event SelectedMainChip(ByVal sender As Object, ByVal e As System.EventArgs)                 'Editで選択されているチップのいずれかが選択された
    Public Event SelectedSubChip(ByVal sender As Object, ByVal e As System.EventArgs)
    'マウスの移動に伴う、ProgLISTViewerへのメッセージ
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)  'プログラムポートのExit Propertyセットイベント

    Private Const COL_MAINSELRECT As Integer = &HFFFF0000                   '主とするカーソル（Editで選択されているプログラムのクリックによって設定）を色付け描画する際のカラー。DxLibカラーコードらしい・
    Private Const COL_SUBSELRECT As Integer = &HFF0000FF                    '従とするカーソルを色付けする際のカラー値。
    Private Const COL_SELRECT_WIDTH As Integer = 2                          '描画するカーソルの太さ。
    Private dChip As MapChips                                               '描画を行うマップチップの情報
    Private DrawObj As DxLib.DxTest                                         '描画を行うオブジェクト
    Private DrawChipPicture As DxLib.DxVector.CHIP                          '描画に使用するマップチップの情報
    ''' <summary>
    ''' Indexed (column, row) in edit cells; MakeThroughInfoMarker refills it wholly and
    ''' RenderMarkers draws it cell by cell.
    ''' </summary>
    Private DrawThroughInfo(,) As DxLib.DxVector.CHIP                       '描画に使用する通行情報
    ''' <summary>
    ''' SetSelRect fills elements 0 to 3 with the four edges, and Renders draws exactly those four.
    ''' </summary>
    Private MainSelRectPol(4) As DxLib.DxVector.CHIP                        '主とするカーソルを描画するためのポリゴン
    Private SubSelRectPol(4) As DxLib.DxVector.CHIP                         '従とするカーソルを描画するためのポリゴン
    Private MarkerTexture As DxLib.DxTexture.TEXTURE                        'マーカー用テクスチャ
    ''' <summary>
    ''' Cleared whenever DrawObj is disposed or rebuilt, so CreateMarker or MakeDrawObj loads the
    ''' marker texture again into the new device.
    ''' </summary>
    Private MarkerTextureSetting As Boolean = False                         '通行情報マーカーテクスチャが設定されたかどうかを示す
    Private lMarkerFileName As String = ""                                  '通行情報マーカーのパスを示している（マーカーは作成されていない場合、マーカー作成時に渡される）
    ''' <summary>
    ''' Set only after CreateMarker has loaded the file, so MakeDrawObj can reload the same texture
    ''' after a device rebuild.
    ''' </summary>
    Private ThroughMarkFileName As String                                   '通行情報マーカーのパスを示している（マーカーは作成されていない場合など）

    ''' <summary>
    ''' Sizes recorded by MakeDrawObj; Renders compares them with DrawRect to decide whether the
    ''' device must be rebuilt before drawing.
    ''' </summary>
    Private DrawRectWidth As Integer                                        '描画サイズの変更を検知するための変数。
    Private DrawRectHeight As Integer

    Private flgShowMainSelectRect As Boolean = False                        '主とするカーソルを表示するかどうかを示す
    Private flgShowSubSelectRect As Boolean = False                         '従とするカーソルを表示するかどうかを示す
    Private flgShowSubSelRectEnable As Boolean = True                       '従とするカーソルを表示する設定であるかを示す

    Private flgInit As Boolean = False                                      'Initializeされたかどうかを示す
    Private flgMarkerInit As Boolean = False                                '通行情報マーカー配列が作成されたかどうかを示す
    Private lEditWidth As Integer                                           '現在描画を行っているDrawChipのEditWidth
    Private lEditHeight As Integer                                          '現在描画を行っているDrawChipのEditHeight
    Private lDrawWidth As Integer                                           'Drawを行っているPictureBoxのWidthが前回と変わったかを検知するための変数
    Private lDrawHeight As Integer
    Private lOk_Rect As Rectangle                                           '通行可能時の座標
    Private lNot_Rect As Rectangle                                          '通行不可時の座標
    ''' <summary>
    ''' Screen pixels per picture pixel: mouse handlers divide by it and SetupForm multiplies the
    ''' picture size by it; cmbChipZoom never stores zero here.
    ''' </summary>
    Private lZoom As Decimal = 1                                            '拡大比率
    Private lMainSelectedChip As New SelChipInfo                            '編集されたマップチップから主とするカーソルによって選択されたマップチップの情報
    Private lSubSelectedChip As New SelChipInfo                             '編集されたマップチップから従とするカーソルによって選択されたマップチップの情報
    Private flgMultiSelect As Boolean = True                                '複数選択が行われているかどうかを示す
    Private flgMarkerShow As Boolean                                        '通行情報マーカーの表示を行っているかどう可を示す
    Private flgSetTexture As Boolean = False                                '通行不可のテクスチャを設置済みであるかを指す
    ''' <summary>
    ''' Unforced Renders calls (from PaintEx) draw only once CycleManage.Time exceeds this value;
    ''' forced calls always draw and restart the count.
    ''' </summary>
    Private Const RENDER_CYCLE As Integer = 300
    Private CycleManage As New StopWatcher

    Public Property ShowSubSelRectEnable() As Boolean                       '従とするカーソルを表示するかどうかを設定したり、得たりする
        Get
            Return flgShowSubSelRectEnable
        End Get
        Set(ByVal value As Boolean)
            flgShowSubSelRectEnable = value
        End Set
    End Property
    Public Property MultiSelect() As Boolean                                '複数選択するかどうかを設定したり得たりする
        Get
            Return flgMultiSelect
        End Get
        Set(ByVal value As Boolean)
            flgMultiSelect = value
            ' Turning multi-select off shrinks both selections to their start cell and rebuilds
            ' the cursor lines; the redraw waits for the next Renders.
            If value = False Then
                lMainSelectedChip.EndX = lMainSelectedChip.StartX
                lMainSelectedChip.EndY = lMainSelectedChip.StartY
                lSubSelectedChip.EndX = lSubSelectedChip.StartX
                lSubSelectedChip.EndY = lSubSelectedChip.StartY
                SetSelRect()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only btnMove and chkTrafficSet are gated; selecting with the mouse stays available.
    ''' </summary>
    Public Property EditEnable() As Boolean                                 '編集可能であるか否かを示すプロパティ
        Get
            Return btnMove.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnMove.Enabled = value
            chkTrafficSet.Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Overwritten from dChip each time SetupChipView runs; the mouse handlers integer-divide by
    ''' these values to get cell indices.
    ''' </summary>
    Public Property EditWidth() As Integer                                  '編集される最小単位の横幅を示すプロパティ
        Get
            Return lEditWidth
        End Get
        Set(ByVal value As Integer)
            lEditWidth = value
        End Set
    End Property
    Public Property EditHeight() As Integer                                 '編集される最小単位の高さを示すプロパティ
        Get
            Return lEditHeight
        End Get
        Set(ByVal value As Integer)
            lEditHeight = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live object, so a caller's reference follows later drags until InitializeList or
    ''' SetMainSelChip replaces it.
    ''' </summary>
    Public ReadOnly Property MainSelectedChip() As SelChipInfo              '主とするカーソルなっているチップが選択されている場合に、チップの情報を示す
        Get
            Return lMainSelectedChip
        End Get
    End Property
    Public ReadOnly Property SubSelectedChip() As SelChipInfo               '従とするカーソルなっているチップが選択されている場合に、チップの情報を示す。カーソルがMainと重なっている場合のみSubしか選択されていない現象が起こる
        Get
            Return lSubSelectedChip
        End Get
    End Property
    ''' <summary>
    ''' This setter and those of OK_Rect and Not_rect rebuild all marker quads through
    ''' MakeThroughInfoMarker, while chkDraw changes flgMarkerShow directly without a rebuild.
    ''' </summary>
    Public Property MarkerShow() As Boolean                                 'マーカーの表示を許可する.
        Get
            Return flgMarkerShow
        End Get
        Set(ByVal value As Boolean)
            flgMarkerShow = value
            MakeThroughInfoMarker()
        End Set
    End Property
    ''' <summary>
    ''' Source rectangle in the marker texture for cells whose through flag is 0; Not_rect is used
    ''' for any other value.
    ''' </summary>
    Public Property OK_Rect() As Rectangle                                  '通行可だった時の座標
        Get
            Return lOk_Rect
        End Get
        Set(ByVal value As Rectangle)
            lOk_Rect = value
            MakeThroughInfoMarker()
        End Set
    End Property
    Public Property Not_rect() As Rectangle                                 '通行不可だった時の座標
        Get
            Return lNot_Rect
        End Get
        Set(ByVal value As Rectangle)
            lNot_Rect = value
            MakeThroughInfoMarker()
        End Set
    End Property
    '-----End Properties-----

    Public Sub SetInitialize()
        '再初期化
        dChip = Nothing
        '描画されているDrawRectの描画を削除
        DrawRect.Refresh()
        ' Forced so the cycle throttle cannot skip it; with dChip now Nothing, Renders returns
        ' before any drawing.
        Renders(True)
    End Sub

    ''' <summary>
    ''' Replaces the selection object itself rather than its fields and notifies listeners; it does
    ''' not rebuild the cursor lines, and any exception from a handler is swallowed by the empty
    ''' Catch.
    ''' </summary>
    Public Sub SetMainSelChip(ByVal setSelChip As SelChipInfo)
        Try
            lMainSelectedChip = setSelChip
            RaiseEvent SelectedMainChip(Me, New EventArgs)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same as SetMainSelChip, for the sub cursor.
    ''' </summary>
    Public Sub SetSubSelChip(ByVal setSelChip As SelChipInfo)
        Try
            lSubSelectedChip = setSelChip
            RaiseEvent SelectedSubChip(Me, New EventArgs)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Remembers the path and tries to load it at once; if the file is missing or no device exists
    ''' yet, Renders retries through CreateMarker on each call.
    ''' </summary>
    Public Sub setMarker(ByVal FileName As String)
        lMarkerFileName = FileName
        CreateMarker()
    End Sub
    Private Sub CreateMarker()
        ' Loads at most once per device: MarkerTextureSetting is set before the texture call and
        ' cleared only when the device is disposed or rebuilt.
        If MarkerTextureSetting = False And Not DrawObj Is Nothing Then
            If System.IO.File.Exists(lMarkerFileName) = True Then
                '通行情報マーカーがまだ作成されておらず、
                '描画オブジェクトが作成されている場合に
                MarkerTextureSetting = True
                DrawObj.CreateTexture(MarkerTexture, lMarkerFileName, 0, 0, 0)
                ThroughMarkFileName = lMarkerFileName
                ' Marker quads are built with MarkerTexture, so they are rebuilt once it has
                ' loaded.
                MakeThroughInfoMarker()
            End If
        End If
    End Sub
    Public Property DrawChip() As MapChips                          '描画を行うDrawChipをセットする
        Get
            Return dChip
        End Get
        Set(ByVal value As MapChips)
            ' Nothing hides DrawRect but keeps the old dChip; a chip with ErrorFlag set is ignored
            ' after DrawRect is shown, and the new chip is stored only if a device exists.
            If Not value Is Nothing Then
                DrawRect.Visible = True
                If value.ErrorFlag = True Then Exit Property
                If DrawObj Is Nothing Then
                    ' MakeDrawObj runs SetupChipView itself, but with the previous dChip; the
                    ' SetupChipView call below sets up the new chip.
                    MakeDrawObj()
                End If
                If Not DrawObj Is Nothing Then
                    dChip = value
                    SetupChipView()             'Textureセットアップだけども、実質そういうふうに呼び出している
                End If

            Else
                DrawRect.Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds everything derived from dChip: cell size, the full-picture polygon, marker quads,
    ''' scroll ranges, both selections and a forced redraw. It runs on chip assignment, device
    ''' creation, btnUpdate and a picture-resource reload.
    ''' </summary>
    Private Sub SetupChipView()
        If dChip Is Nothing Then Exit Sub
        lEditWidth = dChip.EditWidth
        lEditHeight = dChip.EditHeight
        ' The texture is looked up in the shared picture list by the chip's PictureID and
        ' requested for this DrawObj.
        Dim ltexPicture As PictureResource.Texture = PictureResourceList.ResourceItems.SearchIDItem(dChip.PictureID).texPicture(DrawObj)
        ' One quad covers the whole picture at its pixel size, with texture coordinates running
        ' from 0 to size minus 1.
        DrawObj.AddVertex(DrawChipPicture, 0, 0, dChip.ChipPicture.Width, dChip.ChipPicture.Height, ltexPicture.ltexPicture, _
                          0, dChip.ChipPicture.Width - 1, 0, dChip.ChipPicture.Height - 1)
        DrawObj.SetZoom(lZoom)
        DrawObj.SetCameraPosition(0, 0)
        DrawObj.SetPosition(DrawChipPicture, 0, 0)
        MakeThroughInfoMarker()
        ' flgInit lets Renders draw and ResizeDrawRect rebuild; it is set only here.
        flgInit = True
        SetupForm()
        ' Replaces both selections, so any selection is lost whenever the view is set up again.
        InitializeList()
        Renders(True)
    End Sub
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        SetupChipView()
    End Sub
    Private Sub SetupForm()
        If Not dChip Is Nothing Then
            ScrX.Minimum = 0
            ScrY.Minimum = 0
            ' Scroll range is the zoomed picture size minus the visible area. Example: a
            ' 640-pixel-wide picture at zoom 2 in a 500-pixel DrawRect gives 780; at zoom 0.5 it
            ' is negative and clamped to 0.
            Dim MaxX As Integer = CInt(dChip.ChipPicture.Width * lZoom) - DrawRect.Width
            Dim MaxY As Integer = CInt(dChip.ChipPicture.Height * lZoom) - DrawRect.Height
            If MaxX < 0 Then MaxX = 0
            If MaxY < 0 Then MaxY = 0
            ' With LargeChange 1 the thumb can reach Maximum itself; both values are then reset to
            ' the top-left.
            ScrX.LargeChange = 1
            ScrY.LargeChange = 1
            ScrX.Maximum = MaxX
            ScrY.Maximum = MaxY
            ScrX.Value = 0
            ScrY.Value = 0
            DrawRect.SetRenderMode(PictureBoxEx.RenderMode.User)
        End If
    End Sub

    ''' <summary>
    ''' Only builds the edge polygons; Renders draws them later.
    ''' </summary>
    Private Sub SetSelRect()
        '選択を行ったときに、選択されている場所を示す四角を描画する。
        If DrawObj Is Nothing Then Exit Sub
        Dim Top As Integer
        Dim Bottom As Integer
        Dim Left As Integer
        Dim Right As Integer

        Dim ctrlRight As Integer
        Dim ctrlBottom As Integer
        Dim ctrlTop As Integer
        Dim ctrlLeft As Integer

        Dim StartX As Integer
        Dim StartY As Integer
        Dim EndX As Integer
        Dim EndY As Integer

        Dim ctlStartX As Integer
        Dim ctlStartY As Integer
        Dim ctlEndX As Integer
        Dim ctlEndY As Integer

        If Not MainSelectedChip Is Nothing Then
            If Not MainSelectedChip.ChipInfo Is Nothing Then
                '主とするカーソルが設定されていて、そのカーソルが選択しているチップ情報が設定されている場合

                With MainSelectedChip
                    StartX = .StartX
                    StartY = .StartY
                    EndX = .EndX
                    EndY = .EndY
                    ' Start and End may be in any order during a drag, so the local copies are
                    ' swapped to make Start the smaller; the SelChipInfo itself is left unchanged.
                    If StartX > EndX Then
                        StartX = EndX
                        EndX = .StartX
                    End If
                    If StartY > EndY Then
                        StartY = EndY
                        EndY = .StartY
                    End If
                    ' Edges are in picture pixels and include the End cell. Example: Start (1,2),
                    ' End (3,2) with 32x32 cells gives Left 32, Right 128, Top 64, Bottom 96.
                    Top = StartY * .ChipInfo.EditHeight
                    Left = StartX * .ChipInfo.EditWidth
                    Bottom = Top + (EndY - StartY + 1) * .ChipInfo.EditHeight
                    Right = Left + (EndX - StartX + 1) * .ChipInfo.EditWidth
                End With
                DrawObj.AddLine(MainSelRectPol(0), Left, Top, Right, Top, COL_SELRECT_WIDTH, COL_MAINSELRECT)
                DrawObj.AddLine(MainSelRectPol(1), Left, Top, Left, Bottom, COL_SELRECT_WIDTH, COL_MAINSELRECT)
                DrawObj.AddLine(MainSelRectPol(2), Left, Bottom, Right, Bottom, COL_SELRECT_WIDTH, COL_MAINSELRECT)
                DrawObj.AddLine(MainSelRectPol(3), Right, Top, Right, Bottom, COL_SELRECT_WIDTH, COL_MAINSELRECT)
                ' Once set, the flag stays on; later calls only move the lines.
                flgShowMainSelectRect = True
            End If
        End If
        If Not lSubSelectedChip Is Nothing Then
            If Not lSubSelectedChip.ChipInfo Is Nothing Then
                '従とするカーソルが設定されていて、そのカーソルが選択しているチップ情報が設定されている場合

                With lSubSelectedChip
                    ctlStartX = .StartX
                    ctlStartY = .StartY
                    ctlEndX = .EndX
                    ctlEndY = .EndY
                    If ctlStartX > ctlEndX Then
                        ctlStartX = ctlEndX
                        ctlEndX = .StartX
                    End If
                    If ctlStartY > ctlEndY Then
                        ctlStartY = ctlEndY
                        ctlEndY = .StartY
                    End If
                    ' Same normalisation and pixel arithmetic as for the main cursor.
                    ctrlTop = ctlStartY * .ChipInfo.EditHeight
                    ctrlLeft = ctlStartX * .ChipInfo.EditWidth
                    ctrlBottom = ctrlTop + (ctlEndY - ctlStartY + 1) * .ChipInfo.EditHeight
                    ctrlRight = ctrlLeft + (ctlEndX - ctlStartX + 1) * .ChipInfo.EditWidth
                End With
                DrawObj.AddLine(SubSelRectPol(0), ctrlLeft, ctrlTop, ctrlRight, ctrlTop, COL_SELRECT_WIDTH, COL_SUBSELRECT)
                DrawObj.AddLine(SubSelRectPol(1), ctrlLeft, ctrlTop, ctrlLeft, ctrlBottom, COL_SELRECT_WIDTH, COL_SUBSELRECT)
                DrawObj.AddLine(SubSelRectPol(2), ctrlLeft, ctrlBottom, ctrlRight, ctrlBottom, COL_SELRECT_WIDTH, COL_SUBSELRECT)
                DrawObj.AddLine(SubSelRectPol(3), ctrlRight, ctrlTop, ctrlRight, ctrlBottom, COL_SELRECT_WIDTH, COL_SUBSELRECT)
                flgShowSubSelectRect = True
            End If
        End If

    End Sub


    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' Public entry for a forced redraw that ignores the cycle throttle.
    ''' </summary>
    Public Sub Render()
        '通常表示
        Renders(True)
    End Sub
    ''' <summary>
    ''' Compulsion True draws at once; False draws only when more than RENDER_CYCLE has passed on
    ''' CycleManage, which thins out repaint requests from PaintEx.
    ''' </summary>
    Private Sub Renders(Optional ByVal Compulsion As Boolean = False)
        If DrawObj Is Nothing Then Exit Sub
        ' Keeps retrying the marker load until both a device and the file exist.
        If MarkerTextureSetting = False Then CreateMarker()
        ' Each side reads as (recorded = current) = False, so any size change rebuilds the device
        ' and this call draws nothing; MakeDrawObj records the new size and its SetupChipView
        ' redraws.
        If DrawRectWidth = DrawRect.Width = False Or DrawRectHeight = DrawRect.Height = False Then
            ResizeDrawRect()
            Exit Sub
        End If

        ' Static, so it is captured on the first call and only later reloads trigger
        ' SetupChipView; it is updated before that call, so the Renders inside SetupChipView does
        ' not repeat the reload.
        Static lLastLoadFoldeTime As String = PictureResource.LastUpdateTime
        If PictureResource.LastUpdateTime <> lLastLoadFoldeTime Then
            lLastLoadFoldeTime = PictureResource.LastUpdateTime
            SetupChipView()
        End If
        'キャラハード記録の変更を検知し、変更があったら描画設定を再設定する

        If dChip Is Nothing Then Exit Sub
        If DrawChipPicture.Texture Is Nothing Then Exit Sub
        '描画オブジェクトやテクスチャが設定されていない場合は退出
        '設定されていなくても実行期間に支障はないが
        '一応

        '1cycleで処理を行う
        If CycleManage.Started = False Then
            ' The stopwatch starts on the first drawing attempt and is reset after each draw.
            CycleManage.Start()
        End If
        'カウンタのスタート
        '新しくオリジナルのクラス作成をして処理を行うカウンタクラス。

        If CycleManage.Time > RENDER_CYCLE Or Compulsion = True Then
            'カウンタが一定時間を超えていれば、または強制処理命令であれば

            DrawObj.SetZoom(lZoom)
            ' The scroll bar values are passed straight through as the camera position.
            DrawObj.SetCameraPosition(ScrX.Value, ScrY.Value)
            ' Before SetupChipView has run nothing is drawn, but the cycle still resets.
            If flgInit = True Then
                DrawObj.RenderStart()
                ' Polygons are submitted in the order picture, markers, main cursor, sub cursor.
                DrawObj.RenderPolygone(DrawChipPicture)
                If flgMarkerShow = True Then
                    '通行不可情報をマーカーで描画する。
                    If flgMarkerInit = True Then
                        RenderMarkers()
                    End If
                End If
                If flgShowMainSelectRect = True Then
                    For count As Integer = 0 To 3
                        DrawObj.RenderPolygone(MainSelRectPol(count))
                    Next
                End If
                ' The sub cursor also needs ShowSubSelRectEnable.
                If flgShowSubSelectRect = True And flgShowSubSelRectEnable = True Then
                    For count As Integer = 0 To 3
                        DrawObj.RenderPolygone(SubSelRectPol(count))
                    Next
                End If
                DrawObj.RenderEnd()
            End If
            CycleManage.Reset()
        End If
    End Sub
    ''' <summary>
    ''' Draws one quad per edit cell, columns 0 to EditCampusWidth minus 1 and rows 0 to
    ''' EditCampusHeight minus 1, the same range MakeThroughInfoMarker fills.
    ''' </summary>
    Private Sub RenderMarkers()
        If Not dChip Is Nothing Then
            For count As Integer = 0 To dChip.EditCampusWidth - 1
                For count2 As Integer = 0 To dChip.EditCampusHeight - 1
                    DrawObj.RenderPolygone(DrawThroughInfo(count, count2))
                Next
            Next
        End If
    End Sub
    Public Sub InitializeList()
        ' New objects are created, so references taken earlier from MainSelectedChip or
        ' SubSelectedChip no longer follow the view.
        lMainSelectedChip = New SelChipInfo
        lMainSelectedChip.StartX = 0
        lMainSelectedChip.StartX = 0
        lMainSelectedChip.EndX = 0
        lMainSelectedChip.EndY = 0
        lMainSelectedChip.ChipInfo = dChip
        lSubSelectedChip = New SelChipInfo
        lSubSelectedChip.StartX = 0
        lSubSelectedChip.StartY = 0
        lSubSelectedChip.EndX = 0
        lSubSelectedChip.EndY = 0
        lSubSelectedChip.ChipInfo = dChip

        SetSelRect()
    End Sub

    ''' <summary>
    ''' Rebuilds every marker quad from dChip.SetThroughInfo: a flag of 0 takes OK_Rect from the
    ''' marker texture and any other value takes Not_rect. It runs on every mouse move while traffic
    ''' mode paints, so its cost grows with the cell count.
    ''' </summary>
    Public Sub MakeThroughInfoMarker()
        '通行不可を示すマーカー群の生成
        If Not DrawObj Is Nothing Then
            If Not dChip Is Nothing Then
                ' ReDim discards the previous quads before they are refilled.
                ReDim DrawThroughInfo(dChip.EditCampusWidth, dChip.EditCampusHeight)
                For count As Integer = 0 To dChip.EditCampusWidth - 1
                    For count2 As Integer = 0 To dChip.EditCampusHeight - 1
                        Dim ltmPoint As Rectangle
                        If dChip.SetThroughInfo(count, count2) = 0 Then
                            ltmPoint = lOk_Rect
                        Else
                            ltmPoint = lNot_Rect
                        End If
                        ' Each quad sits at its cell's pixel position and is one cell in size.
                        ' Example: cell (2,1) with 32x16 cells starts at (64,16).
                        DrawObj.AddVertex(DrawThroughInfo(count, count2), count * dChip.EditWidth, count2 * dChip.EditHeight, dChip.EditWidth, dChip.EditHeight, MarkerTexture, ltmPoint.X, ltmPoint.Right, ltmPoint.Y, ltmPoint.Bottom, 128)
                    Next
                Next
            End If
            flgMarkerInit = True
        End If
    End Sub
    ''' <summary>
    ''' Frees the marker texture, this device's textures in the shared picture list, then the device
    ''' itself; a positive count left by Cleanup stops in the debugger. Clearing
    ''' MarkerTextureSetting lets a later device load the marker again.
    ''' </summary>
    Public Sub DisposeDrawObj()
        If Not DrawObj Is Nothing Then
            DrawObj.CleanupTexture(MarkerTexture)
            PictureResourceList.CleanupTextureFromDxDrawSet(DrawObj)
            Dim lNum As Integer = DrawObj.Cleanup(True)
            DrawObj.Dispose()
            If lNum > 0 Then
                Debugger.Break()
            End If
            DrawObj = Nothing
            MarkerTextureSetting = False
        End If
    End Sub

    Private Sub ChipView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Rebuilds the device for a new DrawRect size, but only after setup, using the same release
    ''' order as DisposeDrawObj; MakeDrawObj then creates the device and records the size.
    ''' </summary>
    Private Sub ResizeDrawRect()
        '描画対象のサイズが変更された場合
        If lDrawWidth = DrawRect.Width And lDrawHeight = DrawRect.Height Then Exit Sub
        If flgInit = True Then
            SetupForm()                             'ScrXやScrYのMaxを設定
            ' DrawRect's SendRequestEnable is off while the device is torn down and recreated, and
            ' is turned on again afterwards.
            DrawRect.SendRequestEnable = False
            '再設定手順

            If Not DrawObj Is Nothing Then
                '再設定の場合

                PictureResourceList.CleanupTextureFromDxDrawSet(DrawObj)
                DrawObj.CleanupTexture(MarkerTexture)
                MarkerTextureSetting = False

                'テクスチャ破棄
                Dim count As Integer = DrawObj.Cleanup(True)
                DrawObj.Dispose()
                '開放処理の結果を取得

                If count > 0 Then
                    Debugger.Break()
                End If
                '第一段階の終了

                DrawObj = Nothing
                MakeDrawObj()
            Else
                '再設定じゃなくて単純に描画オブジェクトが作られていない場合
                MakeDrawObj()
            End If
            DrawRect.SendRequestEnable = True
        End If
    End Sub
    ''' <summary>
    ''' Creates the device on DrawRect's window handle and records the size used, so Renders can
    ''' detect later changes. It reloads the marker texture if its path is known and runs
    ''' SetupChipView. A nonzero InitDevice shows an error and breaks into the debugger but carries
    ''' on; an exception is only logged.
    ''' </summary>
    Private Sub MakeDrawObj()
        Try
            DrawObj = New DxLib.DxTest(DrawRect.Handle)
            If DrawObj.InitDevice <> 0 Then
                ShowGraphicError()
                Debugger.Break()
            End If
            DrawObj.ChangeBackColor(0, 0, 0)  '背景の色を指定

            lDrawWidth = DrawRect.Width
            lDrawHeight = DrawRect.Height
            DrawRectWidth = DrawRect.Width
            DrawRectHeight = DrawRect.Height

            If System.IO.File.Exists(ThroughMarkFileName) = True And MarkerTextureSetting = False Then
                DrawObj.CreateTexture(MarkerTexture, ThroughMarkFileName, 0, 0, 0)
                MarkerTextureSetting = True
            End If
            SetupChipView()
            SetLogData("D9DObj作成(ChipView)")
        Catch
            SetLogData("D9DObj作成失敗(ChipView)")
        End Try
    End Sub

    Private Sub ChipView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Any control resize goes through here, but ResizeDrawRect does nothing unless DrawRect's
        ' own size changed.
        ResizeDrawRect()
    End Sub

    Private Sub ScrY_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrY.Scroll
        ' Scrolling forces a redraw so the camera follows the bar at once.
        Renders(True)
    End Sub
    Private Sub ScrX_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrX.Scroll
        Renders(True)
    End Sub

    ''' <summary>
    ''' The left button drives the main cursor and in traffic mode writes flag 1; the right button
    ''' drives the sub cursor and writes 0.
    ''' </summary>
    Private MainMouseButton As MouseButtons = MouseButtons.Left       'メインカーソルのボタン = 左クリック
    Private SubMouseButton As MouseButtons = MouseButtons.Right       'サブカーソルのボタン = 右クリック

    Private Sub chkTrafficSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTrafficSet.Click
        ' Checked is flipped in code; turning the mode on also checks chkDraw, whose
        ' CheckedChanged handler turns marker display on and redraws.
        chkTrafficSet.Checked = Not chkTrafficSet.Checked
        If chkTrafficSet.Checked = True Then
            '通行可能・不能を設定するモードの場合
            chkDraw.Checked = True
            SetLogData("マップチップ通行可否設定開始(ChipView)")
        Else
            SetLogData("マップチップ通行可否設定終了(ChipView)")
        End If
    End Sub


    Private Sub DrawRect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrawRect.Click
        'クリックされた時、描画を更新する
        Renders(True)
    End Sub
    ''' <summary>
    ''' Sets only the start cell of the chosen cursor; MouseMove, called at the end, sets the end
    ''' cell when multi-select is on, so a plain click selects one cell.
    ''' </summary>
    Private Sub DrawRect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DrawRect.MouseDown
        'DrawRect上でマウスボタンダウン（クリック検知）された時

        If Not dChip Is Nothing Then
            If chkTrafficSet.Checked = False Then
                '通行可能を設定するモードでない時
                '（通常時）
                Dim lTmInfo As SelChipInfo = Nothing
                If e.Button = MainMouseButton Then
                    '左クリックで
                    lTmInfo = lMainSelectedChip
                ElseIf e.Button = SubMouseButton Then
                    lTmInfo = lSubSelectedChip
                End If
                If Not lTmInfo Is Nothing Then
                    'カーソルが初期化されていたら
                    lTmInfo.StartX = (Math.Floor((e.X + ScrX.Value * lZoom) / lZoom) \ lEditWidth)
                    lTmInfo.StartY = (Math.Floor((e.Y + ScrY.Value * lZoom) / lZoom) \ lEditHeight)
                    lTmInfo.ChipInfo = dChip                                            '選択されたマップチップ情報をArrayに入れる
                    ' Both events are raised whichever button was pressed.
                    RaiseEvent SelectedMainChip(Me, New System.EventArgs)                   'メインカーソルが選択された時
                    RaiseEvent SelectedSubChip(Me, New System.EventArgs)                   'サブカーソルが選択された時

                    SetSelRect()                                                            'カーソルの表示
                    SetLogData("マップチップ選択(ChipView)")
                End If
            End If
        End If
        ' In traffic mode this also paints the flag of the cell under the pointer on the press
        ' itself.
        DrawRect_MouseMove(sender, e)                                                           '連続クリック時のスクロール・マップチップの変更はMouseMoveで処理
    End Sub
    Private Sub DrawRect_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DrawRect.MouseMove
        'DrawRectマウス移動時
        'チップ選択・移動係数設定・通行情報設定

        'MouseToolチップスクロール用のLast（最後にカーソルが置かれた場所の座標）
        Static LastMouseX As Integer = 0
        Static LastMouseY As Integer = 0
        ' LastMouseX and LastMouseY are static and store the last picture coordinate after every
        ' move in any mode, so a middle-button drag always measures from the previous event.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            '中央ボタンクリックで
            If DrawRect.Cursor <> Cursors.NoMove2D Then DrawRect.Cursor = Cursors.NoMove2D
            Dim NowPoint As New System.Drawing.Point(e.X / lZoom + ScrX.Value, e.Y / lZoom + ScrY.Value)        '現在の座標
            ' Example at zoom 1: dragging 10 pixels right raises the picture coordinate by 10, so
            ' the difference is -10 and both bars move back by 10, keeping the picture under the
            ' pointer.
            Dim KosaPoint As New Point(LastMouseX - NowPoint.X, LastMouseY - NowPoint.Y)                    '最後にドラッグした座標と現在の座標の差
            Dim NowScrXV As Integer = ScrX.Value + KosaPoint.X                                   'ScrXのValue
            Dim NowScrYV As Integer = ScrY.Value + KosaPoint.Y                                  'ScrYのValue
            ' Clamped to the bar range, since setting a scroll bar's Value outside its range
            ' throws.
            If NowScrXV < 0 Then NowScrXV = 0
            If NowScrYV < 0 Then NowScrYV = 0
            If NowScrXV > ScrX.Maximum Then NowScrXV = ScrX.Maximum
            If NowScrYV > ScrY.Maximum Then NowScrYV = ScrY.Maximum

            ScrX.Value = NowScrXV
            ScrY.Value = NowScrYV

            Render()
        Else
            '中央ボタンクリック以外
            If DrawRect.Cursor <> Cursors.Default Then DrawRect.Cursor = Cursors.Default
            If chkTrafficSet.Checked = True Then
                '通行可否設定モードの場合

                Dim lNowTrfChip_X As Integer = (Math.Floor(e.X / lZoom + ScrX.Value) \ lEditWidth)
                Dim lNowTrfChip_Y As Integer = (Math.Floor(e.Y / lZoom + ScrY.Value) \ lEditHeight)
                '選択されているチップの座標を取得する

                If e.Button = MainMouseButton Then
                    ' Flag 1 shows the Not_rect marker and 0 the OK_Rect marker; with no button
                    ' held nothing is written, but the markers are still rebuilt and redrawn.
                    dChip.SetThroughInfo(lNowTrfChip_X, lNowTrfChip_Y) = 1
                ElseIf e.Button = SubMouseButton Then
                    dChip.SetThroughInfo(lNowTrfChip_X, lNowTrfChip_Y) = 0
                End If
                '選択されているチップの通行可否が常にクリック状態のボタンならば

                MakeThroughInfoMarker()
                Renders(True)
            End If
            ' Drag selection is skipped in traffic mode; with no button held SelectedChip stays
            ' Nothing, so plain hovering changes no selection.
            If flgMultiSelect = True And chkTrafficSet.Checked = False Then
                '複数選択されているモードならば
                Dim SelectedChip As SelChipInfo = Nothing
                '選択されているチップ情報を示す
                If e.Button = MainMouseButton Then
                    SelectedChip = lMainSelectedChip
                ElseIf e.Button = SubMouseButton Then
                    SelectedChip = lSubSelectedChip
                End If
                ' Zero cell sizes, before any chip is set up, are excluded so the integer division
                ' below cannot divide by zero.
                If SelectedChip Is Nothing = False And lEditWidth > 0 And lEditHeight > 0 Then
                    '選択されているチップの情報が更新されていた場合

                    Dim TmChip_NowX As Integer = (Math.Floor(e.X / lZoom + ScrX.Value) \ lEditWidth)
                    Dim TmChip_NowY As Integer = (Math.Floor(e.Y / lZoom + ScrY.Value) \ lEditHeight)
                    '現在のチップが存在する場所

                    SelectedChip.EndX = TmChip_NowX
                    SelectedChip.EndY = TmChip_NowY
                    '場所をXDataに設定

                    SetSelRect()                                                            'カーソルの表示を更新する
                    Renders(True)
                End If
            End If
        End If
        ' Stored in picture coordinates so the next pan compares like with like.
        LastMouseX = e.X / lZoom + ScrX.Value
        LastMouseY = e.Y / lZoom + ScrY.Value
    End Sub
    ''' <summary>
    ''' Swaps corners so Start is the smaller on each axis for both cursors, which the loops in
    ''' btnMove_Click rely on.
    ''' </summary>
    Private Sub DrawRect_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DrawRect.MouseUp
        'DrawRectマウスアップ時

        If chkTrafficSet.Checked = False Then
            '通行情報設定モードでないならば

            '0以上の数字のStartX、EndX、0以上の数字のStartY、EndYになるように設定（Startが小さいならEndよりの位置になるように。）
            Dim lTmpon As Integer
            '一時的な情報の保存を行う変数
            If lMainSelectedChip.StartX > lMainSelectedChip.EndX Then
                '主とするカーソルのStartXが大きければ
                lTmpon = lMainSelectedChip.StartX
                lMainSelectedChip.StartX = lMainSelectedChip.EndX
                lMainSelectedChip.EndX = lTmpon
            End If
            If lMainSelectedChip.StartY > lMainSelectedChip.EndY Then
                '主とするカーソルのStartYが大きければ
                lTmpon = lMainSelectedChip.StartY
                lMainSelectedChip.StartY = lMainSelectedChip.EndY
                lMainSelectedChip.EndY = lTmpon
            End If
            If lSubSelectedChip.StartX > lSubSelectedChip.EndX Then
                '従とするカーソルのStartXが大きければ
                lTmpon = lSubSelectedChip.StartX
                lSubSelectedChip.StartX = lSubSelectedChip.EndX
                lSubSelectedChip.EndX = lTmpon
            End If
            If lSubSelectedChip.StartY > lSubSelectedChip.EndY Then
                '従とするカーソルのStartYが大きければ
                lTmpon = lSubSelectedChip.StartY
                lSubSelectedChip.StartY = lSubSelectedChip.EndY
                lSubSelectedChip.EndY = lTmpon
            End If
        End If
        SetSelRect()
    End Sub

    Private Sub chkDraw_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDraw.CheckedChanged
        ' Only the flag changes here; the marker quads are not rebuilt, unlike with MarkerShow.
        flgMarkerShow = chkDraw.Checked

        Renders(True)
    End Sub
    Private Sub cmbChipZoom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbChipZoom.TextChanged
        Try
            ' A zero zoom is ignored and the old value kept; text that does not parse is replaced
            ' by 1, which fires this handler again with a valid value. SetupForm then recomputes
            ' the scroll ranges and returns the view to the top-left.
            Dim lNewZoom As Decimal = CType(cmbChipZoom.Text, Decimal)
            If lNewZoom <> 0 Then lZoom = lNewZoom
        Catch ex As Exception
            cmbChipZoom.Text = CType(1, String)
        End Try

        '画面用に設定
        SetupForm()
        Renders(True)
    End Sub

    ''' <summary>
    ''' Paint requests take the throttled path, so rapid repaints draw only after RENDER_CYCLE has
    ''' passed.
    ''' </summary>
    Private Sub DrawRect_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DrawRect.PaintEx
        '描画の要求があった場合
        Renders(False)
    End Sub

    ''' <summary>
    ''' Edits the movement coefficient for every cell of the main selection; the dialog starts from
    ''' a copy of the start cell's current value, or a new one when that cell has none.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMove.Click
        '選択されているマップチップに対して移動係数の設定を行う
        If lMainSelectedChip Is Nothing Then Exit Sub
        If lMainSelectedChip.ChipInfo Is Nothing Then Exit Sub
        With lMainSelectedChip
            ' Any corner at or past EditCampusWidth or EditCampusHeight cancels the command without
            ' opening the dialog.
            If .StartX >= .ChipInfo.EditCampusWidth Then
                Exit Sub
            End If
            If .StartY >= .ChipInfo.EditCampusHeight Then
                Exit Sub
            End If
            If .EndX >= .ChipInfo.EditCampusWidth Then
                Exit Sub
            End If
            If .EndY >= .ChipInfo.EditCampusHeight Then
                Exit Sub
            End If
        End With
        Dim lValInfo As RectMoveCoefficient
        If Not lMainSelectedChip.ChipInfo.MoveValueInformation(lMainSelectedChip.StartX, lMainSelectedChip.StartY) Is Nothing Then
            ' Working on a clone means the stored value changes only through the OK branch below.
            lValInfo = lMainSelectedChip.ChipInfo.MoveValueInformation(lMainSelectedChip.StartX, lMainSelectedChip.StartY).Clone
        Else
            lValInfo = New RectMoveCoefficient
        End If
        Dim lEditCoef As New EditMoveCoefficient
        lEditCoef.ShowLiftMode(False)
        lEditCoef.EditValInformation = lValInfo         '現在の値を渡す。

        Using ldig As New frmStandardDiag(lEditCoef)
            '表示事項を設定
            With ldig
                .Text = "移動係数の設定"
                .Information = "移動係数を設定してください。"
            End With

            '移動係数設定ダイアログを表示
            If ldig.ShowDialog = Windows.Forms.DialogResult.OK Then
                '設定された情報を渡す
                For CountX As Integer = lMainSelectedChip.StartX To lMainSelectedChip.EndX
                    For CountY As Integer = lMainSelectedChip.StartY To lMainSelectedChip.EndY
                        lMainSelectedChip.ChipInfo.MoveValueInformation(CountX, CountY) = lValInfo.Clone
                    Next
                Next

                SetLogData("マップチップ移動係数設定(ChipView)")
            End If
        End Using
    End Sub


    Private Sub chkDraw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDraw.Click
        ' Checked is flipped in code, and the change then reaches chkDraw_CheckedChanged.
        chkDraw.Checked = Not chkDraw.Checked
    End Sub

    Private Sub btnMove_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMove.MouseLeave
        ' Each leave handler sends the idle text, and each move handler sends that control's help
        ' text, for whoever handles SendEditMessage to show.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnMove_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMove.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているマップチップの移動係数を設定します。"))
    End Sub

    Private Sub btnUpdate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnUpdate_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUpdate.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("表示を更新します。"))
    End Sub

    Private Sub chkDraw_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDraw.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub chkDraw_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkDraw.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("通行可否情報の表示・非表示を設定します。"))
    End Sub

    Private Sub chkTrafficSet_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTrafficSet.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub chkTrafficSet_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkTrafficSet.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("通行可否情報を配置するかどうかを設定します。（配置の場合->右クリックで通行可、左クリックで通行不可"))
    End Sub
End Class
