' Holds the editing state of one stage map and turns mouse and key input into changes to its
' tiles, passability values, layers, placed objects, object groups and motion routes, recording
' each change in MapEditHistory so it can be undone. Input handlers such as ObjectEdit, PutCamera
' and RouteEdit are called once per mouse event with the current button state. Their Static locals
' carry a press, drag and release across calls, so a gesture only finishes when a call reports
' EditPushedButton.None. Edits go through PutMapChips, SetThroughInfo, PutObjectIntoMap and
' DeletePutObject, which build undo and redo argument lists in exactly the order the matching
' undo_ callbacks read them back. Redraws are requested through RenderRequest, which raises OnDraw
' only while DrawEnable is True. Object groups are kept in memory and saved to and loaded from a
' per-map .mei file in the project folder.
Imports RunEng.Utility
Imports RunEng
Imports RunEng._2D
Imports System.Text
Imports System.IO
Imports System.Drawing
Imports DxDrawing2D
Imports RunEng.Utility.NumericOperator

''' <summary>
''' Implements IMapEditTools through EditMap, EditLayer and Render; EditProjects and EditMapList are
''' Shared, so every instance sees the same project and map list.
''' </summary>
Public Class MapEditInterface
    Implements IMapEditTools, IDisposable
    '選択配置オブジェクト
    Private lSelPutObjs As New CounterList(Of SelectedPutObject)
    '配置オブジェクトグループ
    Private PutObjGroups As New CounterList(Of ObjGroupItem)
    '操作したプロジェクト
    Public Shared EditProjects As Projects
    '選択レイヤー
    Private lEditLayer As MapLayer

    ''' <summary>
    ''' Shared list exposed through EditMapList.
    ''' </summary>
    Private Shared lEditMaps As New List(Of Maps)
    ''' <summary>
    ''' Declared WithEvents so the ChangeCameraZoom handler below follows whichever map is assigned
    ''' through EditMap.
    ''' </summary>
    Private WithEvents lEditMap As Maps
    '編集履歴
    Public WithEvents MapEditHistory As New ManageUndoRedo
    '編集ヒストリーの中でUndo/Redoボタンが一つも使える状態ではないとき発生
    Public Event UndoNone(sender As Object, e As EventArgs)
    '編集ヒストリーの中でRedoボタンが一つも使えない状態にならいときに発生
    Public Event RedoNone(sender As Object, e As EventArgs)
    '編集ヒストリーの中でRedoボタンが一つでも使える状態になったときに発生
    Public Event UndoAdd(sender As Object, e As EventArgs)
    '編集ヒストリーの中でUndoボタンが一つでも使える状態になったときに発生
    Public Event RedoAdd(sender As Object, e As EventArgs)
    '選択配置オブジェクトに動的挙動が追加されたときに発生
    Public Event UpdateMotion(sender As Object, e As EventArgs)
    '選択オブジェクトの情報（大きさ、位置など）が変更されたときに発生
    Public Event UpdatePutObject(sender As Object, e As PutObjectEventArgs)
    'レイヤーの情報（名称、順位など）が変更されたときに発生
    Public Event UpdateLayer(sender As Object, e As EventArgs)
    '編集操作をした時のステータス情報を発生
    Public Event SendEditMessage(sender As Object, e As EditInfoEventArgs)
    '選択オブジェクトがマップに配置された時に発生
    Public Event PutObject(sender As Object, e As PutObjectEventArgs)
    '選択オブジェクトが選択状態になった時に発生
    Public Event ChangeSelectPutObject(sender As Object, e As EventArgs)
    '編集レイヤーが変更された時に発生
    Public Event ChangedEditLayer(sender As Object, e As EventArgs)
    'コピーしたマップ情報
    Public CopyData As Maps
    '選択したマップ領域の大きさ（通常コピー時に使う）
    Public lSelectRect As New SelectedRect
    'マップのグリッド入力の時に使う
    Public MapGrid As MapGridDrawTool
    ''' <summary>
    ''' Route edited for the selected object; ObjectRouteEdit does nothing while it is Nothing, and
    ''' Render draws its lines while ObjectRouteRenderEnable is True.
    ''' </summary>
    Private lEditObjectRoute As RouteInformation
    ''' <summary>
    ''' Route edited for the camera; CameraRouteEdit does nothing while it is Nothing, and Render
    ''' draws it while CameraRouteRenderEnable is True.
    ''' </summary>
    Private lEditCameraRoute As RouteInformation
    Private lShowGrid As Boolean
    ''' <summary>
    ''' Passed to each MapGridDrawTool the EditLayer setter creates, so a colour chosen earlier
    ''' carries over to grids built for later layers.
    ''' </summary>
    Private lGridColor As Color = Nothing
    ''' <summary>
    ''' While True, the EditPutObject setter ignores assignments and the selection stays as it is.
    ''' </summary>
    Private flgLimitChangePutObj As Boolean = False
    ''' <summary>
    ''' Template for new route steps: RouteEdit clones it with CreateMe(True) for each point added
    ''' and adds only the clone, never the template itself.
    ''' </summary>
    Private lSetRoute As RouteStack
    Private lObjRouteRenderEnable As Boolean = True
    Private lCameraRouteRenderEnable As Boolean = True
    ''' <summary>
    ''' Decides whether RouteEdit stores a new point as an absolute map pixel or relative to the
    ''' edited item's position.
    ''' </summary>
    Private lEditRouteUnit As RouteStack.PositionUnitMode
    ''' <summary>
    ''' When True, a press on empty route space in RouteEdit adds no step.
    ''' </summary>
    Private lHabitNewRoute As Boolean = False
    'マップの生成施設
    Private lShowDevice As DxDrawSet

    ''' <summary>
    ''' Gate read by RenderRequest; batch operations clear it so their many per-cell redraw requests
    ''' collapse into one OnDraw at the end.
    ''' </summary>
    Private lDrawEnable As Boolean = True

    Private Const MSG_PUTTHROUGH_HISTORY_ONE As String = "通行可否情報の配置"
    Private Const MSG_PUTCHIP_HISTORY_ONE As String = "マップチップの配置"
    Public Const MapEditFileHeader As String = "StageDesigner/MapEditInformationFile/"
    Public Const LIST_END As String = "[EOF]"

    ''' <summary>
    ''' Win32 multimedia timer function from winmm.dll, returning milliseconds since system start as
    ''' an Integer.
    ''' </summary>
    Public Declare Function timeGetTime Lib "WINMM.dll" () As Integer

    ''' <summary>
    ''' These four handlers re-raise MapEditHistory's availability events so a form can enable or
    ''' disable its undo and redo controls; the sender is passed as Nothing.
    ''' </summary>
    Private Sub UndoEventNone(sender As Object, e As EventArgs) Handles MapEditHistory.UndoItemNone
        RaiseEvent UndoNone(Nothing, New EventArgs)
    End Sub
    Private Sub RedoEventNone(sender As Object, e As EventArgs) Handles MapEditHistory.RedoItemNone
        RaiseEvent RedoNone(Nothing, New EventArgs)
    End Sub
    Private Sub RedoEventAdd(sender As Object, e As EventArgs) Handles MapEditHistory.RedoItemAdd
        RaiseEvent RedoAdd(Nothing, New EventArgs)
    End Sub
    Private Sub UndoEventAdd(sender As Object, e As EventArgs) Handles MapEditHistory.UndoItemAdd
        RaiseEvent UndoAdd(Nothing, New EventArgs)
    End Sub

    Public Property ObjectRouteRenderEnable As Boolean
        Get
            Return lObjRouteRenderEnable
        End Get
        Set(value As Boolean)
            lObjRouteRenderEnable = value
        End Set
    End Property
    Public Property CameraRouteRenderEnable As Boolean
        Get
            Return lCameraRouteRenderEnable
        End Get
        Set(value As Boolean)
            lCameraRouteRenderEnable = value
        End Set
    End Property

    Public Property HabitNewRoute As Boolean
        Get
            Return lHabitNewRoute
        End Get
        Set(value As Boolean)
            lHabitNewRoute = value
        End Set
    End Property
    Public Shared Property EditMapList As List(Of Maps)
        Get
            Return lEditMaps
        End Get
        Set(value As List(Of Maps))
            lEditMaps = value
        End Set
    End Property

    Public Property EditRouteUnit() As RouteStack.PositionUnitMode
        Get
            Return lEditRouteUnit
        End Get
        Set(value As RouteStack.PositionUnitMode)
            lEditRouteUnit = value
        End Set
    End Property
    Public Property EditCameraRoute() As RouteInformation
        Get
            Return lEditCameraRoute
        End Get
        Set(value As RouteInformation)
            lEditCameraRoute = value
        End Set
    End Property
    Public Property EditObjectRoute() As RouteInformation
        Get
            Return lEditObjectRoute
        End Get
        Set(value As RouteInformation)
            lEditObjectRoute = value
        End Set
    End Property

    '選択配置オブジェクトにセットするモーション情報
    Public Property SetRoute() As RouteStack
        Get
            Return lSetRoute
        End Get
        Set(value As RouteStack)
            lSetRoute = value
        End Set
    End Property

    Public Property LimitChangePutObject As Boolean
        Get
            Return flgLimitChangePutObj
        End Get
        Set(value As Boolean)
            flgLimitChangePutObj = value
        End Set
    End Property
    Public Property DrawEnable As Boolean
        Get
            Return lDrawEnable
        End Get
        Set(value As Boolean)
            lDrawEnable = value
        End Set
    End Property
    '選択領域情報
    Public Property SelectRect As SelectedRect
        Get
            Return lSelectRect
        End Get
        Set(value As SelectedRect)
            ' Assigning a new selection rectangle redraws at once so the highlighted cells follow
            ' it.
            lSelectRect = value
            RenderRequest()
        End Set
    End Property
    '編集マップ情報
    Public Property EditMap As Maps Implements IMapEditTools.EditMap
        Get
            Return lEditMap
        End Get
        Set(value As Maps)
            ' The in-memory groups are dropped before LoadMapInfo rebuilds them from the new map's
            ' .mei file; without the clear, groups of the previous map would stay mixed in with
            ' the new ones.
            lEditMap = value
            PutObjGroups.Clear()
            LoadMapInfo()
        End Set
    End Property
    Public Property GridColor() As Color
        Get
            Return lGridColor
        End Get
        Set(value As Color)
            lGridColor = value
            ' MapGrid must already exist, which the EditLayer setter provides; setting GridColor
            ' before any layer was assigned fails on Nothing.
            MapGrid.GridColor = value
        End Set
    End Property
    '編集レイヤー情報
    Public Property EditLayer As MapLayer Implements IMapEditTools.EditLayer
        Get
            Return lEditLayer
        End Get
        Set(value As MapLayer)
            ' A new grid tool is built only when the layer really changes, but ChangedEditLayer is
            ' raised on every assignment, including assigning the same layer again.
            If lEditLayer IsNot value Then
                MapGrid = New MapGridDrawTool(value, lShowDevice, lGridColor)
            End If
            lEditLayer = value

            RaiseEvent ChangedEditLayer(Me, New EventArgs)
        End Set
    End Property

    Public Property ShowGrid As Boolean
        Get
            Return lShowGrid
        End Get
        Set(value As Boolean)
            ' Render draws MapGrid only while this is True.
            lShowGrid = value
            RenderRequest()
        End Set
    End Property

    '選択オブジェクト情報
    Public Property EditPutObject(Optional Index As Integer = 0) As MapPutObject
        Get
            ' Index defaults to 0, so EditPutObject without an argument is the first selected
            ' object; an index at or past the selection's end gives Nothing rather than an error.
            If Index < lSelPutObjs.Count Then
                Return lSelPutObjs(Index).lEditPutObj
            Else
                Return Nothing
            End If
        End Get
        Set(value As MapPutObject)
            ' An index inside the selection replaces that entry's object in place; any other index
            ' appends a new selection entry through RegistlationSelPutObj and raises
            ' ChangeSelectPutObject. ObjectEdit relies on the append case, right after clearing
            ' the selection, to select an object it has just placed.
            If Not flgLimitChangePutObj Then
                If Index < lSelPutObjs.Count Then
                    lSelPutObjs(Index).lEditPutObj = value

                    If lSelPutObjs(Index).SelectObjectTool IsNot Nothing Then
                        lSelPutObjs(Index).SelectObjectTool.EditPutObject = EditPutObject
                    End If

                Else
                    RegistlationSelPutObj(value)

                    RaiseEvent ChangeSelectPutObject(Me, New EventArgs)
                End If
            End If
        End Set
    End Property

    Public Sub New(setDxObj As DxDrawSet)
        ' This draw set is shared by every selection frame, grid tool and copied map the instance
        ' creates.
        lShowDevice = setDxObj
    End Sub

    ''' <summary>
    ''' Resizes the grid to the edit layer's cell size and rebuilds it; does nothing until both a
    ''' grid tool and a layer exist.
    ''' </summary>
    Public Sub RemakeGrid()
        If MapGrid Is Nothing Then Exit Sub
        If lEditLayer Is Nothing Then Exit Sub

        MapGrid.GridWidth = lEditLayer.EditWidth
        MapGrid.GridHeight = lEditLayer.EditHeight
        MapGrid.MakeGrid()

    End Sub

    '指定したカーソル座標からマップでの座標位置に変換(X)
    Public Function GetMapPositionX(ScrollVal As Integer, CursorX As Integer) As Integer

        ' Converts a cursor position to a cell column: the scroll offset is scaled by zoom, added
        ' to the cursor and divided, with integer division, by the zoomed cell width. With zoom 2,
        ' cell width 32, scroll 10 and cursor 70, (70 + 20) \ 64 gives column 1.
        Return (CursorX + ScrollVal * EditMap.Camera.Zoom) \
               (EditLayer.EditWidth * EditMap.Camera.Zoom)

    End Function
    '指定したカーソル座標からマップでの座標位置に変換(Y)
    Public Function GetMapPositionY(ScrollVal As Integer, CursorY As Integer) As Integer
        ' Same conversion for rows, using the cell height.
        Return (CursorY + ScrollVal * EditMap.Camera.Zoom) \
               (EditLayer.EditHeight * EditMap.Camera.Zoom)
    End Function

    '指定したカーソル座標からマップでの座標位置座標に変換(X)
    Public Shared Function GetMapPixelPositionX(ByVal setMap As Maps, CursorX As Integer) As Integer

        ' Cursor to map pixel: divide by zoom, add the camera origin, and CInt rounds halves to
        ' even. Cursor 101 at zoom 2 with camera X 50 gives 50.5 + 50 = 100.5, which rounds to
        ' 100.
        Return CInt(CursorX / setMap.Camera.Zoom + setMap.Camera.X)

    End Function

    '指定したカーソル座標からマップでの座標位置座標に変換(Y)
    Public Shared Function GetMapPixelPositionY(ByVal setMap As Maps, CursorY As Integer) As Integer

        ' Same conversion on the Y axis with the camera's Y origin.
        Return CInt(CursorY / setMap.Camera.Zoom + setMap.Camera.Y)

    End Function

    'マップデータのコピー
    Public Sub CopyMapData()
        Dim setWidth As Integer
        Dim setHeight As Integer

        ' Selection bounds are inclusive cell indices, hence the + 1: cells 2 to 4 at a cell width
        ' of 32 give 3 × 32 = 96 pixels.
        setWidth = (SelectRect.SelEndX - SelectRect.SelStartX + 1) * EditLayer.EditWidth
        setHeight = (SelectRect.SelEndY - SelectRect.SelStartY + 1) * EditLayer.EditHeight
        ' The copy is a separate map sized to the selection, with the same cell size and the
        ' project's map file list; LayerAdd below gives it the layer 0 that PasteMapData and
        ' Render read.
        CopyData = New Maps(0, "", True, "", setWidth, setHeight, EditLayer.EditWidth, EditLayer.EditHeight, True, lShowDevice, EditProjects.MapFileList)
        CopyData.Camera.Width = setWidth
        CopyData.Camera.Height = setHeight

        CopyData.LayerAdd("")

        ' Rendering is suspended while cells are copied and resumed afterwards with a single
        ' redraw.
        DrawEnable = False

        For setPosCX As Integer = SelectRect.SelStartX To SelectRect.SelEndX
            For setPosCY As Integer = SelectRect.SelStartY To SelectRect.SelEndY
                Dim setPosX As Integer = setPosCX - SelectRect.SelStartX
                Dim setPosY As Integer = setPosCY - SelectRect.SelStartY
                ' Cells beyond the layer's canvas are skipped, leaving those cells of the copy as
                ' the new map created them.
                If setPosCX < EditLayer.EditCanvasWidth And setPosCY < EditLayer.EditCanvasHeight Then
                    ' Chip cells are cloned so later edits to the source do not change the copy;
                    ' the passability value is copied as a plain value.
                    CopyData.Layer.Item(0).MapData(setPosX, setPosY) = EditLayer.MapData(setPosCX, setPosCY).Clone
                    CopyData.ThroughInformation(setPosX, setPosY) = EditMap.ThroughInformation(setPosCX, setPosCY)
                End If
            Next
        Next

        DrawEnable = True

        RenderRequest()
    End Sub
    'コピーしたマップデータの貼り付け
    Public Sub PasteMapData(MapEditHistorySetting As Boolean)
        ' DrawEnable stays False through the loop so each per-cell RenderRequest is suppressed,
        ' giving one OnDraw at the end.
        DrawEnable = False
        If CopyData IsNot Nothing Then

            ' With MapEditHistorySetting, every chip and passability write below falls inside one
            ' group, so one undo reverses the whole paste.
            If MapEditHistorySetting Then MapEditHistory.GroupStart("貼り付け")
            ' The current selection decides both where cells go and how many are read from the
            ' copy, starting at the copy's top-left cell and keeping the same relative offsets.
            For CopyMapX As Integer = SelectRect.SelStartX To SelectRect.SelEndX
                For CopyMapY As Integer = SelectRect.SelStartY To SelectRect.SelEndY
                    Dim setPosX As Integer = CopyMapX - SelectRect.SelStartX
                    Dim setPosY As Integer = CopyMapY - SelectRect.SelStartY

                    PutMapChips(CopyMapX, CopyMapY, _
                                CopyData.Layer.Item(0).MapData(setPosX, setPosY).PicturePointX,
                                CopyData.Layer.Item(0).MapData(setPosX, setPosY).PicturePointY,
                                CopyData.Layer.Item(0).MapData(setPosX, setPosY).ChipPicture, _
                                True, True)

                    ' Passability is pasted right after each chip, cell by cell, with history and
                    ' redraw requested; the redraws themselves are held back by DrawEnable.
                    SetThroughInfo(CopyMapX, CopyMapY, CopyData.ThroughInformation(setPosX, setPosY), True, True)
                Next
            Next
            If MapEditHistorySetting Then MapEditHistory.GroupEnd()

        End If
        DrawEnable = True
        RenderRequest()
    End Sub

    '指定したマップチップにのみ対応するマップチップに置換する
    Public Sub ReplaceMapChip(setFindChip As SelChipInfo, setReplaceChip As SelChipInfo, _
                              flgSetThrough As Boolean, Optional setEditLayer As MapLayer = Nothing)
        ' With setEditLayer, the lEditLayer field is swapped directly for the length of the call
        ' rather than through EditLayer, so no grid tool is rebuilt and ChangedEditLayer is not
        ' raised; bufLayer puts the old layer back at the end.
        Dim bufLayer As MapLayer = Nothing
        If setEditLayer IsNot Nothing Then
            bufLayer = lEditLayer
            lEditLayer = setEditLayer
        End If

        ' All replacements form one history group, so a single undo restores every replaced cell.
        MapEditHistory.GroupStart("マップチップ置換")
        For i As Integer = 0 To lEditLayer.EditCanvasWidth
            For p As Integer = 0 To lEditLayer.EditCanvasHeight
                Dim EnableSubstitute As Boolean = False
                ' A cell matches when it holds the same chip picture object, compared by
                ' reference, at the same source start point; with no chip to find, cells whose
                ' picture is Nothing match instead.
                If setFindChip IsNot Nothing Then
                    If lEditLayer.MapData(i, p) IsNot Nothing Then
                        If setFindChip.ChipInfo Is lEditLayer.MapData(i, p).ChipPicture And _
                           setFindChip.StartX = lEditLayer.MapData(i, p).PicturePointX And _
                           setFindChip.StartY = lEditLayer.MapData(i, p).PicturePointY Then

                            EnableSubstitute = True
                        End If
                    End If
                Else
                    If lEditLayer.MapData(i, p) IsNot Nothing Then
                        If lEditLayer.MapData(i, p).ChipPicture Is Nothing Then
                            EnableSubstitute = True
                        End If
                    End If

                End If

                If EnableSubstitute Then
                    ' With no replacement chip the cell is emptied with source point 0,0 and, when
                    ' flgSetThrough is set, passability 0; otherwise passability comes from the
                    ' replacement chip's own table at its start point.
                    If setReplaceChip Is Nothing Then
                        ' ReRender is False for every cell, and this method requests no redraw of
                        ' its own.
                        PutMapChips(i, p, 0, 0, Nothing, True, False)
                        If flgSetThrough Then SetThroughInfo(i, p, 0, True, False)
                    Else
                        PutMapChips(i, p, setReplaceChip.StartX, setReplaceChip.StartY, setReplaceChip.ChipInfo, True, False)
                        If flgSetThrough Then SetThroughInfo(i, p, setReplaceChip.ChipInfo.SetThroughInfo(setReplaceChip.StartX, setReplaceChip.StartY), True, False)
                    End If

                End If
            Next p
        Next i
        MapEditHistory.GroupEnd()

        If setEditLayer IsNot Nothing Then
            lEditLayer = bufLayer
        End If
    End Sub

    ''' <summary>
    ''' When the camera zoom changes, each selection frame is rebuilt at the new scale so it still
    ''' lines up with its object on screen.
    ''' </summary>
    Private Sub EditMap_ChangeCameraZoom(sender As Maps, e As EventArgs) Handles lEditMap.ChangeCameraZoom
        For Each PutObj As SelectedPutObject In lSelPutObjs
            PutObj.SelectObjectTool.MakeSelectRect(lEditMap.Camera.Zoom)
        Next
    End Sub
    '編集履歴の消去
    Public Sub ClearEditHistory()
        MapEditHistory.Initialize()
    End Sub

    '指定した座標に配置しているオブジェクトを返す
    Public Function GetPutObjectsFromCursor(ByVal CursorX As Integer, ByVal CursorY As Integer) As CounterList(Of MapPutObject)
        ' Collects every placed object whose box strictly contains the cursor point, in PutObjects
        ' order and across all layers; unlike CheckSelectPutObj it neither skips hidden layers nor
        ' stops at the first hit. A point exactly on an edge counts as outside.
        Dim returnObjs As New CounterList(Of MapPutObject)

        Dim SelectPosX As Integer
        Dim SelectPosY As Integer

        SelectPosX = GetMapPixelPositionX(EditMap, CursorX)
        SelectPosY = GetMapPixelPositionY(EditMap, CursorY)

        For i As Integer = 0 To EditMap.PutObjects.Count - 1
            If EditMap.PutObjects.Item(i).X < SelectPosX And
               EditMap.PutObjects.Item(i).Y < SelectPosY And
               EditMap.PutObjects.Item(i).X + EditMap.PutObjects.Item(i).Width > SelectPosX And
               EditMap.PutObjects.Item(i).Y + EditMap.PutObjects.Item(i).Height > SelectPosY Then

                returnObjs.Add(EditMap.PutObjects.Item(i))
            End If
        Next
        Return returnObjs

    End Function

    '指定したマップの編集用オブジェクト情報ファイルを削除
    Public Shared Sub DeleteMapInfo(mapName As String)
        ' Uses the Shared file-name builder, which does not create the EditInformation folder; a
        ' missing file is simply left alone.
        Dim editInfoFileName As String = GetEditInfoFileName(mapName)
        If File.Exists(editInfoFileName) Then
            File.Delete(editInfoFileName)
        End If
    End Sub
    '編集中マップをファイルに保存する
    Public Sub SaveMap()
        ' The map itself is saved first; the rest writes the object groups, which the map file
        ' does not hold.
        EditMap.SaveMap()

        Dim editInfoFileName As String = GetEditInfoFileName()
        ' StreamWriter on a path overwrites an existing file, so the .mei file holds only the
        ' current groups.
        Dim WriteStream As New StreamWriter(editInfoFileName)
        ' The first line holds the segment count and the second the segments: object IDs joined by
        ' commas with a * between groups. Groups [A, B] and [C] write 4 and then A,B,*,C, counting
        ' three IDs and one separator.
        Dim totalCnt As Integer = 0
        Dim ObjSerBuf As New StringBuilder
        For i As Integer = 0 To PutObjGroups.Count - 1
            For j As Integer = 0 To PutObjGroups(i).Objs.Count - 1
                ' A Nothing slot writes no ID and is not counted, but the comma after it is still
                ' written.
                If PutObjGroups(i).Objs(j) IsNot Nothing Then
                    ObjSerBuf.Append(PutObjGroups(i).Objs(j).ID)
                    totalCnt += 1
                End If

                If j <> PutObjGroups(i).Objs.Count - 1 Then
                    ObjSerBuf.Append(",")
                End If
            Next j

            ' The separator goes only between groups, so a single group writes no *.
            If i <> PutObjGroups.Count - 1 Then
                ObjSerBuf.Append(",*,")
                totalCnt += 1
            End If
        Next
        WriteStream.WriteLine(totalCnt)
        WriteStream.WriteLine(ObjSerBuf)
        WriteStream.Close()
        WriteStream.Dispose()

    End Sub

    '編集情報ファイルの読み込み
    Public Sub LoadMapInfo()
        ' The name is built from EditMap, so EditMap must be set first; the EditMap setter calls
        ' this right after clearing the groups.
        Dim editInfoFileName As String = GetEditInfoFileName()
        Dim ReadBuffer As String

        ' A map without a .mei file simply starts with no groups.
        If Not File.Exists(editInfoFileName) Then Exit Sub

        Dim ReadStream As New StreamReader(editInfoFileName)
        Dim ReadLoadCount = ReadStream.ReadLine
        ReadBuffer = ReadStream.ReadLine
        Dim loadSegments As String()
        Dim segCount As Integer
        ' The saved count is passed along with the text to LoadCommaCmd.InputLoadStr, which
        ' returns the segments and sets segCount.
        loadSegments = LoadCommaCmd.InputLoadStr(ReadBuffer, ReadLoadCount, segCount)
        Dim buf As New ObjGroupItem

        ' An empty second line gives an empty first segment, which is treated as no groups at all.
        If segCount > 0 And loadSegments(0) <> "" Then
            For i As Integer = 0 To segCount - 1
                ' Each * closes the group built so far and starts a new one; IDs are looked up
                ' among the map's placed objects and unknown ones are dropped, so a group can come
                ' back smaller, or empty when it is closed by a *.
                Select Case loadSegments(i)
                    Case "*"
                        PutObjGroups.Add(buf)
                        buf = New ObjGroupItem
                    Case Else
                        Dim setPutObj As MapPutObject = EditMap.PutObjects.SearchIDItem(loadSegments(i))
                        If setPutObj IsNot Nothing Then
                            buf.Objs.Add(setPutObj)
                        End If
                End Select
            Next i
            ' The last group has no trailing *, so it is added here, but only when it kept at
            ' least one object.
            If buf.Objs.Count > 0 Then
                PutObjGroups.Add(buf)
            End If
        End If
        ReadStream.Close()
        ReadStream.Dispose()
    End Sub
    Public Sub SetGroupFromSelObjs()
        ' Groups whatever is currently selected, in selection order.
        Dim setGrp As New ObjGroupItem
        For Each EditObj As SelectedPutObject In lSelPutObjs
            setGrp.Objs.Add(EditObj.lEditPutObj)
        Next

        ' The history entry is recorded even for an empty selection, while the group is stored
        ' only when it has objects. Undo runs undo_RemoveObjectGroup and redo undo_AddObjectGroup
        ' with the same group object, so object identity is what ties them together.
        MapEditHistory.GroupStart("配置オブジェクトのグループ化")
        Dim undoList As New ArrayList
        Dim redoList As New ArrayList
        undoList.Add(setGrp)
        redoList.Add(setGrp)
        MapEditHistory.Add(undoList, redoList, AddressOf undo_RemoveObjectGroup, AddressOf undo_AddObjectGroup)
        MapEditHistory.GroupEnd()

        If setGrp.Objs.Count > 0 Then
            PutObjGroups.Add(setGrp)
            RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("配置オブジェクトのグループ化を実行しました。", True))
        End If
    End Sub

    '選択オブジェクトを含むグループからそのグループを解除する
    Public Sub ReleaseGroupFromSelObjs()
        Dim setGrp As ObjGroupItem = Nothing

        ' Finds a group holding a selected object; when none does, nothing is recorded or removed.
        setGrp = GetGroupFromSelObjs()

        If setGrp IsNot Nothing Then
            MapEditHistory.GroupStart("配置オブジェクトのグループ化解除")
            Dim undoList As New ArrayList
            Dim redoList As New ArrayList
            undoList.Add(setGrp)
            redoList.Add(setGrp)
            ' The callbacks are the reverse of SetGroupFromSelObjs: undo re-adds the group and
            ' redo removes it again.
            MapEditHistory.Add(undoList, redoList, AddressOf undo_AddObjectGroup, AddressOf undo_RemoveObjectGroup)
            MapEditHistory.GroupEnd()

            ' Only the group record goes; its objects stay on the map and in the selection.
            PutObjGroups.Remove(setGrp)
            RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("配置オブジェクトのグループ化を解除しました。", True))
        End If
    End Sub
    '選択オブジェクトを含む全てのグループを返す
    Public Function GetGroupFromSelObjs() As ObjGroupItem
        ' Every selected object is checked against every group; Exit For leaves only the innermost
        ' loop, so a later match overwrites an earlier one and the group found last is returned.
        ' Nothing means no selected object belongs to a group.
        Dim returnGrp As ObjGroupItem = Nothing
        For Each EditObj As SelectedPutObject In lSelPutObjs
            For Each PutGrp As ObjGroupItem In PutObjGroups
                For Each GrpPutObj As MapPutObject In PutGrp.Objs
                    If GrpPutObj Is EditObj.lEditPutObj Then
                        returnGrp = PutGrp
                        Exit For
                    End If
                Next
            Next
        Next

        Return returnGrp
    End Function
    Public Sub AddHistory_LayerInfo(Layer As MapLayer, newName As String, newRank As Integer, beforeAlpha As Integer, newAlpha As Integer, newScrEn As Boolean, newLoopEn As Boolean, newScrWeight As Double)
        ' Call this before the new values are applied: the undo list reads the layer's current
        ' name, rank, scroll and loop settings as the old state, with alpha the exception, taken
        ' from beforeAlpha. Both lists keep the order undo_SetLayerInformation reads: map, layer,
        ' name, rank, alpha, scroll flag, loop flag, scroll scale.
        MapEditHistory.GroupStart("レイヤー詳細設定の変更")
        Dim undoList As New ArrayList
        Dim redoList As New ArrayList
        undoList.Add(lEditMap)
        undoList.Add(Layer)
        undoList.Add(Layer.Name)
        undoList.Add(Layer.Rank)
        undoList.Add(beforeAlpha)
        undoList.Add(Layer.ScrollEnable)
        undoList.Add(Layer.InfiniteLoopEnable)
        undoList.Add(Layer.ScrollScale)

        redoList.Add(lEditMap)
        redoList.Add(Layer)
        redoList.Add(newName)
        redoList.Add(newRank)
        redoList.Add(newAlpha)
        redoList.Add(newScrEn)
        redoList.Add(newLoopEn)
        redoList.Add(newScrWeight)
        MapEditHistory.Add(undoList, redoList, AddressOf undo_SetLayerInformation)
        MapEditHistory.GroupEnd()

    End Sub
    Public Sub AddHistory_ExchangeLayerRank(Layer1 As MapLayer, Layer2 As MapLayer)
        ' Records a rank swap as two undo_SetRank entries in one group without changing any rank
        ' itself. Ranks are read now, so call this before swapping: with Layer1 at 2 and Layer2 at
        ' 5, redo sets 5 and 2 and undo restores 2 and 5.
        MapEditHistory.GroupStart("レイヤー順位の変更")
        Dim undoList As New ArrayList
        Dim redoList As New ArrayList
        undoList.Add(lEditMap)
        undoList.Add(Layer1)
        undoList.Add(Layer1.Rank)
        redoList.Add(lEditMap)
        redoList.Add(Layer1)
        redoList.Add(Layer2.Rank)
        MapEditHistory.Add(undoList, redoList, AddressOf undo_SetRank)
        Dim undoList2 As New ArrayList
        Dim redoList2 As New ArrayList
        undoList2.Add(lEditMap)
        undoList2.Add(Layer2)
        undoList2.Add(Layer2.Rank)
        redoList2.Add(lEditMap)
        redoList2.Add(Layer2)
        redoList2.Add(Layer1.Rank)
        MapEditHistory.Add(undoList2, redoList2, AddressOf undo_SetRank)
        MapEditHistory.GroupEnd()
    End Sub
    '削除リストに登録されているレイヤーを全てマップから削除する
    Public Sub RemoveLayer(delLayers As List(Of MapLayer))
        ' Each layer is removed and recorded separately inside one group, so one undo restores
        ' them all. The loop empties the caller's list as it goes and reads delLayers(0) before
        ' testing the count, so the list must hold at least one layer.
        MapEditHistory.GroupStart("レイヤーの削除")
        Do
            Dim delLayer As MapLayer = delLayers(0)
            lEditMap.Layer.Remove(delLayer)
            Dim undoList As New ArrayList
            Dim redoList As New ArrayList
            undoList.Add(lEditMap)
            undoList.Add(delLayer)
            redoList.Add(lEditMap)
            redoList.Add(delLayer)
            ' Undo re-adds the layer through undo_AddLayer; redo removes it again through
            ' undo_RemoveLayer.
            MapEditHistory.Add(undoList, redoList, AddressOf undo_AddLayer, AddressOf undo_RemoveLayer)

            delLayers.Remove(delLayer)
        Loop While delLayers.Count <> 0
        MapEditHistory.GroupEnd()
    End Sub
    'レイヤーを追加する
    Public Sub AddLayer(setName As String, Optional HistoryGroupAdd As Boolean = True)
        ' Nothing happens while the project has no map files.
        If EditProjects.MapFileList.Count > 0 Then
            lEditMap.LayerAdd(setName)
            DebugTools.SetLogData("レイヤー新規作成(11_LayerSelect)")

            If lEditMap.Layer.Count = 0 Then
                lEditMap.Layer.Item(lEditMap.Layer.Count - 1).Rank = 0
            Else
                ' The new layer gets a rank one above the highest found across all layers, itself
                ' included: existing ranks 0, 1 and 3 give 4, as long as the new layer did not
                ' start above 3.
                Dim setRank As Integer = -1
                For Each item As MapLayer In lEditMap.Layer
                    If item.Rank > setRank Then setRank = item.Rank
                Next
                lEditMap.Layer.Item(lEditMap.Layer.Count - 1).Rank = setRank + 1
                ' HistoryGroupAdd False lets a caller fold this entry into a group it has already
                ' opened.
                If HistoryGroupAdd Then MapEditHistory.GroupStart("レイヤーの追加")
                Dim undoList As New ArrayList
                Dim redoList As New ArrayList
                undoList.Add(lEditMap)
                undoList.Add(lEditMap.Layer.Item(lEditMap.Layer.Count - 1))
                redoList.Add(lEditMap)
                redoList.Add(lEditMap.Layer.Item(lEditMap.Layer.Count - 1))

                ' Undo removes the layer and redo adds the same layer object back.
                MapEditHistory.Add(undoList, redoList, AddressOf undo_RemoveLayer, AddressOf undo_AddLayer)
                If HistoryGroupAdd Then MapEditHistory.GroupEnd()
            End If

        End If
    End Sub
    Private Shared Function GetEditInfoFileName(MapFileName As String) As String
        ' Shared form for a named map: ProjectPath\EditInformation\<name>.mei, without creating
        ' the folder.
        Return EditProjects.ProjectPath & "\EditInformation\" & MapFileName & ".mei"
    End Function

    Private Function GetEditInfoFileName() As String
        ' The instance form creates the EditInformation folder when missing before naming the
        ' current map's file, so SaveMap can write there.
        If Not IO.Directory.Exists(EditProjects.ProjectPath & "\EditInformation") Then
            IO.Directory.CreateDirectory(EditProjects.ProjectPath & "\EditInformation")
        End If
        Return EditProjects.ProjectPath & "\EditInformation\" & EditMap.FileName & ".mei"

    End Function

    Private Sub RegistlationSelPutObj(setPutObj As MapPutObject)
        ' Wraps an object in a selection entry with its own frame tool on the shared draw set and
        ' snapshots its position and size; the snapshots become the undo values when a move or
        ' resize is later recorded.
        Dim frmItem As New SelectedPutObject
        frmItem.lEditPutObj = setPutObj
        frmItem.SelectObjectTool = New SelectEditObject(lShowDevice)
        frmItem.SelectObjectTool.EditPutObject = setPutObj
        frmItem.beforeX = setPutObj.X
        frmItem.beforeY = setPutObj.Y
        frmItem.beforeHeight = setPutObj.Height
        frmItem.beforeWidth = setPutObj.Width
        lSelPutObjs.Add(frmItem)
    End Sub
    Private Function CheckSelectPutObj(ByVal CursorX As Integer, _
                                     ByVal CursorY As Integer, _
                                     ByVal PushedButton As EditPushedButton, _
                                     flgShift As Boolean) As Boolean
        Dim flgEditObj As Boolean = False
        Dim SelectPosX As Integer
        Dim SelectPosY As Integer

        ' Static, so the previous button survives between calls and the search runs only on the
        ' first call of a press, not while the button is held. It is separate from ObjectEdit's
        ' own beforeBtn.
        Static beforeBtn As EditPushedButton = EditPushedButton.None

        SelectPosX = GetMapPixelPositionX(EditMap, CursorX)
        SelectPosY = GetMapPixelPositionY(EditMap, CursorY)

        ' A fresh main-button press, with or without Shift, starts the search.
        If beforeBtn = EditPushedButton.None And (PushedButton = EditPushedButton.MainButton Or _
            PushedButton = EditPushedButton.MainButton And flgShift) Then
            '選択オブジェクト編
            'まず選択できるオブジェクトがあるか
            Dim layerCount As Integer = EditMap.Layer.Count
            Dim FindObj As MapPutObject = Nothing
            ' Layers and objects are scanned from last to first, so the object on top is found
            ' first, and the outer Exit For below stops at the first layer with a hit. Tests are
            ' strict, so a point on an edge misses.
            For layerIdx As Integer = layerCount - 1 To 0 Step -1
                For objIdx As Integer = EditMap.ObjectSortList(layerIdx).Count - 1 To 0 Step -1
                    If EditMap.ObjectSortList(layerIdx)(objIdx).X < SelectPosX And _
                    EditMap.ObjectSortList(layerIdx)(objIdx).Y < SelectPosY And _
                    EditMap.ObjectSortList(layerIdx)(objIdx).X + EditMap.ObjectSortList(layerIdx)(objIdx).Width > SelectPosX And _
                    EditMap.ObjectSortList(layerIdx)(objIdx).Y + EditMap.ObjectSortList(layerIdx)(objIdx).Height > SelectPosY Then

                        FindObj = EditMap.ObjectSortList(layerIdx)(objIdx)
                        Exit For
                    End If
                Next

                If FindObj IsNot Nothing Then
                    Exit For
                End If
            Next

            ' Marks cases where nothing new should be selected: a press on empty space, or a press
            ' inside the current selection.
            Dim flgDrawObjectNoset As Boolean = False
            ' A press on empty space returns True, which lets ObjectEdit put an object there.
            If FindObj Is Nothing Then
                flgEditObj = True
                flgDrawObjectNoset = True
            End If

            ' Only the first selected object's box is tested, and against the cursor rather than
            ' against FindObj, so a press over that box keeps the selection and returns False.
            If lSelPutObjs.Count > 0 And flgDrawObjectNoset = False Then
                '選択オブジェクトと今選択に変わろうとしているオブジェクトが一致している場合、「選択オブジェクトは
                'まだ存在している」とする
                If lSelPutObjs(0).lEditPutObj.X < SelectPosX And _
                   lSelPutObjs(0).lEditPutObj.Y < SelectPosY And _
                   lSelPutObjs(0).lEditPutObj.X + lSelPutObjs(0).lEditPutObj.Width > SelectPosX And _
                   lSelPutObjs(0).lEditPutObj.Y + lSelPutObjs(0).lEditPutObj.Height > SelectPosY Then
                    flgEditObj = False
                    flgDrawObjectNoset = True
                End If
            End If

            If flgDrawObjectNoset = False Then
                'グループ考慮編
                Dim findGrp As ObjGroupItem = Nothing
                ' Finds the group holding the hit object, so the object is selected together with
                ' its whole group.
                For Each objGrp As ObjGroupItem In PutObjGroups
                    For Each grpObj As MapPutObject In objGrp.Objs
                        If grpObj Is FindObj Then
                            findGrp = objGrp
                            Exit For
                        End If
                    Next
                Next
                '-停止
                Dim flgSelectEnable As Boolean = True
                ' An object already selected, or one on a layer whose flgDrawEnable is False,
                ' cannot be newly selected.
                For Each setItem As SelectedPutObject In lSelPutObjs
                    If setItem.lEditPutObj Is FindObj Then
                        flgSelectEnable = False
                        Exit For
                    End If
                Next
                If EditMap.Layer.SearchIDItem(FindObj.LayerID).flgDrawEnable = False Then
                    flgSelectEnable = False
                End If

                If flgSelectEnable = True Then
                    ' Without Shift the new object or group replaces the selection; with Shift it
                    ' is added to it.
                    If flgShift = False Then
                        lSelPutObjs.Clear()
                    End If

                    If findGrp IsNot Nothing Then
                        ' Each group member gets the same entry setup as RegistlationSelPutObj
                        ' gives a single object.
                        For Each grpObj As MapPutObject In findGrp.Objs
                            Dim frmItem As New SelectedPutObject
                            frmItem.lEditPutObj = grpObj
                            frmItem.SelectObjectTool = New SelectEditObject(lShowDevice)
                            frmItem.SelectObjectTool.EditPutObject = grpObj
                            frmItem.beforeX = grpObj.X
                            frmItem.beforeY = grpObj.Y
                            frmItem.beforeHeight = grpObj.Height
                            frmItem.beforeWidth = grpObj.Width

                            lSelPutObjs.Add(frmItem)
                        Next
                    Else
                        RegistlationSelPutObj(FindObj)
                    End If

                    ' A successful selection returns False so ObjectEdit does not also place an
                    ' object on this press.
                    flgEditObj = False
                    RaiseEvent ChangeSelectPutObject(Me, New EventArgs)
                End If
            End If

        End If
        ' Stored on every call, including calls that skipped the search.
        beforeBtn = PushedButton

        Return flgEditObj
    End Function
    '矢印キーオブジェクト編集
    Public Sub SetKeyDn_ObjEdit(key As Keys, flgAlt As Boolean, flgCtrl As Boolean)
        ' Arrow keys move every selected object by one map pixel; the delete key removes them all.
        Dim flgKeyMove As Boolean = False
        Dim setX As Integer
        Dim setY As Integer

        Select Case key
            Case Keys.Up
                flgKeyMove = True
                setX = 0
                setY = -1
            Case Keys.Down
                flgKeyMove = True
                setX = 0
                setY = 1
            Case Keys.Left
                flgKeyMove = True
                setX = -1
                setY = 0
            Case Keys.Right
                flgKeyMove = True
                setX = 1
                setY = 0
            ' The delete key is the one configured in EditInformation.Key_Del. Each
            ' DeletePutObject call also drops the object from lSelPutObjs, so deleting index 0
            ' Count times empties the selection, each deletion as its own history entry.
            Case EditInformation.Key_Del.KeyInfo
                For i As Integer = 0 To lSelPutObjs.Count - 1
                    DeletePutObject(lSelPutObjs(0).lEditPutObj)
                Next
                ' After deleting, EditPutObject is Nothing once the selection is empty, so
                ' listeners receive Nothing with the Delete action.
                RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Delete))
        End Select

        If flgKeyMove Then
            For Each MoveItem As SelectedPutObject In lSelPutObjs

                ' Only the first key-down of a run records the starting position; repeats while
                ' the key is held keep it, so the later history entry spans the whole run.
                If Not KeyUsedMoving Then
                    MoveItem.beforeX = MoveItem.lEditPutObj.X
                    MoveItem.beforeY = MoveItem.lEditPutObj.Y
                End If

                MoveItem.lEditPutObj.X += setX
                MoveItem.lEditPutObj.Y += setY
                ' The frame is rebuilt after each step so it follows the object at the current
                ' zoom.
                MoveItem.SelectObjectTool.MakeSelectRect(lEditMap.Camera.Zoom)


                RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
            Next
            ' Marks a run in progress for SetKeyUp_ObjEdit.
            KeyUsedMoving = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by the key-down and key-up handlers: True from the first arrow move until the next
    ''' key-up.
    ''' </summary>
    Dim KeyUsedMoving As Boolean = False
    Public Sub SetKeyUp_ObjEdit(key As Keys, flgAlt As Boolean, flgCtrl As Boolean)
        ' On the key-up after a run of arrow moves, one history group records the net move of each
        ' object that changed position, from its starting snapshot to where it is now.
        If KeyUsedMoving Then
            KeyUsedMoving = False
            With MapEditHistory
                .GroupStart("オブジェクトの位置変更")
                For Each setObj As SelectedPutObject In lSelPutObjs
                    If setObj.beforeX <> setObj.lEditPutObj.X Or setObj.beforeY <> setObj.lEditPutObj.Y Then


                        Dim undoList As New ArrayList
                        Dim redoList As New ArrayList

                        undoList.Add(setObj.beforeX)
                        undoList.Add(setObj.beforeY)
                        undoList.Add(setObj.lEditPutObj)

                        redoList.Add(setObj.lEditPutObj.X)
                        redoList.Add(setObj.lEditPutObj.Y)
                        redoList.Add(setObj.lEditPutObj)

                        .Add(undoList, redoList, AddressOf undo_SetObjectPosition)

                        If setObj.beforeY = 0 Then
                            ' Pauses an attached debugger when the starting Y is 0; without a
                            ' debugger it has no effect.
                            If Debugger.IsAttached Then Debugger.Break()
                        End If
                        ' The object's routes are rechecked and restarted from the new position,
                        ' and the snapshot advances so the next run starts from here.
                        setObj.lEditPutObj.Routes.ReverseRouteCheck()
                        setObj.lEditPutObj.Routes.InitializeStartPosition()
                        setObj.SelectObjectTool.MakeSelectRect(lEditMap.Camera.Zoom)
                        setObj.beforeX = setObj.lEditPutObj.X
                        setObj.beforeY = setObj.lEditPutObj.Y
                    End If
                Next
                .GroupEnd()
            End With
        End If
    End Sub

    'オブジェクト編集
    Public Enum ObjectPutMode
        ''' <summary>
        ''' PutOnly lets ObjectEdit only place objects, MoveOnly only move selected ones, and Both
        ''' allows either.
        ''' </summary>
        PutOnly
        MoveOnly
        Both
    End Enum

    Public Enum LineEditMode
        Line
        Bezier
        Shot
    End Enum

    '各オブジェクトの選択/移動/大きさ変更をする時に使う
    Public Sub ObjectEdit(ByVal CursorX As Integer, _
                          ByVal CursorY As Integer, _
                          ByVal PushedButton As EditPushedButton, _
                          ByVal ObjectID As Integer, _
                          ByVal GridPutMode As Boolean, _
                          ByVal PutMode As ObjectPutMode, _
                          ByVal flgShift As Boolean, _
                          ByVal flgSelectPutObjEnable As Boolean)


        ' These Static locals belong to the instance and carry the gesture between calls:
        ' IsSelectPutObjLock marks a drag or deselecting press under way, IsPutObjectLock that the
        ' selection is being moved, SizeChangedOccured that a move happened or the button was down
        ' on an earlier call, flgPutActionLock that this press already placed an object,
        ' EditSizeLock that a resize began, and beforeBtn the previous button.
        Static IsSelectPutObjLock As Boolean = False
        Static IsPutObjectLock As Boolean = False
        Static SizeChangedOccured As Boolean = False
        Static flgPutActionLock As Boolean = False
        Static EditSizeLock As Boolean = False
        Static beforeBtn As EditPushedButton = EditPushedButton.None

        Dim IsSelectPutObj As Boolean
        Dim SelectPosX As Integer
        Dim SelectPosY As Integer
        ' Starts True and no path here sets it False, so each call ends by raising UpdatePutObject
        ' and requesting a render.
        Dim flgActionRequest As Boolean = True
        Dim flgPuttingNow As Boolean = False

        SelectPosX = GetMapPixelPositionX(EditMap, CursorX)
        SelectPosY = GetMapPixelPositionY(EditMap, CursorY)

        ' With selection allowed, CheckSelectPutObj handles a fresh press and its result is
        ' inverted into IsPutObjectLock, so the lock is True unless the press landed on empty
        ' space. With selection off the lock starts False for this call.
        If flgSelectPutObjEnable Then
            IsSelectPutObj = CheckSelectPutObj(CursorX, CursorY, PushedButton, flgShift)
            IsPutObjectLock = Not IsSelectPutObj
        Else
            IsPutObjectLock = False
        End If

        ' All move, resize and deselect handling needs at least one selected object.
        If lSelPutObjs.Count > 0 Then
            ' During a drag, a cursor still inside any selected object sets flgPuttingNow, which
            ' keeps the lock decided at the press instead of recomputing it.
            If IsSelectPutObjLock Then
                If PutMode = ObjectPutMode.Both Or _
                   PutMode = ObjectPutMode.MoveOnly Then

                    For Each checkItem As SelectedPutObject In lSelPutObjs
                        If checkItem.lEditPutObj.X < SelectPosX And _
                           checkItem.lEditPutObj.Y < SelectPosY And _
                           checkItem.lEditPutObj.X + checkItem.lEditPutObj.Width > SelectPosX And _
                           checkItem.lEditPutObj.Y + checkItem.lEditPutObj.Height > SelectPosY Then

                            flgPuttingNow = True
                            Exit For
                        End If
                    Next
                End If
            Else
                ' With no drag under way, a main button down on the previous call sets
                ' SizeChangedOccured, which keeps the size check below off and, with a move lock,
                ' lets the release record positions.
                If beforeBtn = EditPushedButton.MainButton Then
                    SizeChangedOccured = True
                End If
            End If


            ' Outside a drag, and only in modes that allow moving, the lock is recomputed: True
            ' only for a fresh main-button press inside a selected object's box.
            If Not flgPuttingNow And _
               (PutMode = ObjectPutMode.Both Or _
                PutMode = ObjectPutMode.MoveOnly) Then
                ' Only a press on the selection starts a move; a drag under way keeps its lock.
                IsPutObjectLock = False
                '動かせるオブジェクトがある時、そのオブジェクト上でクリックした時動かせるようにする
                For lSelPutCount As Integer = 0 To lSelPutObjs.Count - 1
                    With lSelPutObjs(lSelPutCount)
                        If .lEditPutObj.X < SelectPosX And _
                            .lEditPutObj.Y < SelectPosY And _
                            .lEditPutObj.X + .lEditPutObj.Width > SelectPosX And _
                            .lEditPutObj.Y + .lEditPutObj.Height > SelectPosY Then
                            If PushedButton = EditPushedButton.MainButton And _
                                beforeBtn = EditPushedButton.None Then

                                IsPutObjectLock = True
                            End If
                        End If
                    End With
                Next

                If IsPutObjectLock Then
                    '選択オブジェクトの選択幅を動かしている際の視点の置いている場所をキャラクターの座標値に代入している
                    ' Until release the drag keeps going through flgPuttingNow.
                    IsSelectPutObjLock = True

                    For Each putItem As SelectedPutObject In lSelPutObjs
                        ' Each object keeps the cursor's offset from its top-left corner at the
                        ' press, so a drag keeps the grab point under the cursor instead of
                        ' jumping the corner to it.
                        putItem.PutOffsetX = SelectPosX - putItem.lEditPutObj.X
                        putItem.PutOffsetY = SelectPosY - putItem.lEditPutObj.Y

                        ' Any partial edit in the frame tool is reset before the move begins.
                        putItem.SelectObjectTool.ResetEdit()

                    Next
                End If
            End If

            Dim setObjEditResult As SelectEditObject.EditResult = SelectEditObject.EditResult.None

            ' Size handles are checked only with exactly one object selected and no move recorded
            ' for this gesture; a Changed result latches EditSizeLock until release.
            If Not SizeChangedOccured And lSelPutObjs.Count = 1 Then
                setObjEditResult = lSelPutObjs(0).SelectObjectTool.SizeChangedChecker(SelectPosX, SelectPosY, PushedButton)
                If setObjEditResult = SelectEditObject.EditResult.Changed Then
                    EditSizeLock = True
                End If
            End If

            ' The rest branches on the button reported for this call: main down, released, or
            ' secondary.
            If PushedButton = EditPushedButton.MainButton Then
                If IsPutObjectLock Then
                    'オブジェクト移動

                    If setObjEditResult = SelectEditObject.EditResult.None Then
                        Dim differenceSize As Boolean = True
                        For Each MoveItem As SelectedPutObject In lSelPutObjs
                            With MoveItem.lEditPutObj
                                ' Free placement puts the corner at cursor minus offset. In grid
                                ' mode the result is divided by the cell size with integer
                                ' division and multiplied back: cursor 100, offset 10 and width 32
                                ' give 90 \ 32 = 2, so X becomes 64; \ truncates toward zero, so
                                ' -10 gives 0.
                                If Not GridPutMode Then
                                    .X = SelectPosX - MoveItem.PutOffsetX
                                    .Y = SelectPosY - MoveItem.PutOffsetY
                                Else
                                    .X = Math.Floor((SelectPosX - MoveItem.PutOffsetX) \ MapGrid.GridWidth) * MapGrid.GridWidth
                                    .Y = Math.Floor((SelectPosY - MoveItem.PutOffsetY) \ MapGrid.GridHeight) * MapGrid.GridHeight
                                End If
                                ' After each move the object's routes are rechecked and restarted
                                ' from the new position, and its frame is rebuilt.
                                .Routes.ReverseRouteCheck()
                                .Routes.InitializeStartPosition()
                                MoveItem.SelectObjectTool.MakeSelectRect(lEditMap.Camera.Zoom)
                            End With
                            differenceSize = False
                        Next
                        ' Marks that a move happened, so the release records it in history.
                        SizeChangedOccured = True
                    End If
                Else
                    ' A main-button press that moves nothing drops the whole selection when
                    ' selection is allowed, and latches IsSelectPutObjLock when something had been
                    ' selected.
                    If flgSelectPutObjEnable Then
                        If lSelPutObjs.Count > 0 Then
                            IsSelectPutObjLock = True
                        End If

                        lSelPutObjs.Clear()
                    End If

                    SizeChangedOccured = False
                End If
            ElseIf PushedButton = EditPushedButton.None Then
                'オブジェクト大きさ
                If EditSizeLock Then
                    ' On release after a resize, size and position are recorded together in one
                    ' group, since dragging a handle can move the corner too. Only the first
                    ' selected object is recorded, the only one the size check runs for.
                    DebugTools.SetLogData("オブジェクトの大きさ")
                    MapEditHistory.GroupStart("オブジェクトの大きさ")
                    Dim undoList As New ArrayList
                    Dim undoListPos As New ArrayList

                    Dim redoList As New ArrayList
                    Dim redoListPos As New ArrayList

                    undoList.Add(lSelPutObjs(0).beforeWidth)
                    undoList.Add(lSelPutObjs(0).beforeHeight)
                    undoList.Add(lSelPutObjs(0).lEditPutObj)

                    redoList.Add(lSelPutObjs(0).lEditPutObj.Width)
                    redoList.Add(lSelPutObjs(0).lEditPutObj.Height)
                    redoList.Add(lSelPutObjs(0).lEditPutObj)

                    MapEditHistory.Add(undoList, redoList, AddressOf undo_ObjectResize)

                    undoListPos.Add(lSelPutObjs(0).beforeX)
                    undoListPos.Add(lSelPutObjs(0).beforeY)
                    undoListPos.Add(lSelPutObjs(0).lEditPutObj)

                    redoListPos.Add(lSelPutObjs(0).lEditPutObj.X)
                    redoListPos.Add(lSelPutObjs(0).lEditPutObj.Y)
                    redoListPos.Add(lSelPutObjs(0).lEditPutObj)

                    MapEditHistory.Add(undoListPos, redoListPos, AddressOf undo_SetObjectPosition)
                    MapEditHistory.GroupEnd()
                End If
                'オブジェクト移動
                If IsPutObjectLock Then
                    ' On release after a move, each object whose position differs from its
                    ' snapshot gets one position entry, all in one group, and its snapshot
                    ' advances; then every move and resize latch clears.
                    If SizeChangedOccured Then
                        MapEditHistory.GroupStart("オブジェクトの位置変更")
                        For Each setObj As SelectedPutObject In lSelPutObjs
                            If setObj.beforeX <> setObj.lEditPutObj.X Or setObj.beforeY <> setObj.lEditPutObj.Y Then

                                Dim undoList As New ArrayList
                                Dim redoList As New ArrayList
                                undoList.Add(setObj.beforeX)
                                undoList.Add(setObj.beforeY)
                                undoList.Add(setObj.lEditPutObj)
                                redoList.Add(setObj.lEditPutObj.X)
                                redoList.Add(setObj.lEditPutObj.Y)
                                redoList.Add(setObj.lEditPutObj)

                                MapEditHistory.Add(undoList, redoList, AddressOf undo_SetObjectPosition)

                                setObj.beforeX = setObj.lEditPutObj.X
                                setObj.beforeY = setObj.lEditPutObj.Y

                            End If
                        Next
                        MapEditHistory.GroupEnd()
                    End If

                    flgActionRequest = True
                    IsPutObjectLock = False
                    EditSizeLock = False
                    SizeChangedOccured = False

                End If
            ElseIf PushedButton = EditPushedButton.SubButton Then
                'オブジェクト選択解除
                IsPutObjectLock = False
                ' Clearing these latches too lets the next press start a fresh gesture.
                SizeChangedOccured = False
                lSelPutObjs.Clear()

                flgActionRequest = True

            End If
        End If

        ' Objects are placed only when nothing is selected and no move is in progress; a press on
        ' empty space has dropped the selection above, so it places here.
        If IsPutObjectLock = False And lSelPutObjs.Count = 0 Then

            '選択しているオブジェクトは一つもない
            If flgPutActionLock = False And PushedButton = EditPushedButton.MainButton And (PutMode = ObjectPutMode.Both Or PutMode = ObjectPutMode.PutOnly) Then
                ' Latched until release so holding the button places only one object.
                flgPutActionLock = True

                If PutObjectIntoMap(SelectPosX, SelectPosY, ObjectID) Then

                    ' The object just added is the last in PutObjects; it becomes the only
                    ' selection through the EditPutObject setter, which appends because the
                    ' selection was just cleared.
                    Dim houtObj As MapPutObject = EditMap.PutObjects.Item(EditMap.PutObjects.Count - 1)
                    If houtObj IsNot Nothing Then
                        lSelPutObjs.Clear()

                        EditPutObject = houtObj

                        RaiseEvent ChangeSelectPutObject(Me, New EventArgs)
                    End If

                    flgActionRequest = True
                End If
            End If

        End If
        ' A release ends the put latch and the drag.
        If PushedButton = EditPushedButton.None Then flgPutActionLock = False : IsSelectPutObjLock = False

        If flgActionRequest = True Then
            RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
            RenderRequest()
        End If

        ' Stored last, so the checks above compare against the previous call's button.
        beforeBtn = PushedButton
    End Sub
    'オブジェクト配置
    Public Function PutObjectIntoMap(ByVal PosX As Integer, _
                          ByVal PosY As Integer, _
                          ByVal ObjID As Integer) As Boolean

        ' Exit Function returns the default False, as does an unknown ObjID below.
        If EditProjects Is Nothing Then Exit Function

        Dim setObj As MapObjects
        Dim setWidth As Integer
        Dim setHeight As Integer
        Dim flgChanged As Boolean = False

        setObj = EditProjects.ObjectFileList.SearchIDItem(ObjID)
        If setObj Is Nothing Then Exit Function

        setWidth = setObj.Width
        setHeight = setObj.Height
        ' The object is centred on the position by subtracting half its width and height, so width
        ' 32 at X 100 gives 84. Any result other than OK places nothing and returns False.
        Select Case EditMap.PutObjects.Add(PosX - (setWidth / 2), PosY - (setHeight / 2), ObjID)
            Case PutObjectList.AddResult.OK
                Dim undoList As New ArrayList
                Dim undoListPos As New ArrayList
                Dim PutObj As MapPutObject = EditMap.PutObjects.Item(EditMap.PutObjects.Count - 1)

                ' The new object is tagged with the current time text followed by the millisecond
                ' count and linked to the edited map.
                EditMap.PutObjects.Item(EditMap.PutObjects.Count - 1).StringTag = Now.ToString & Now.Millisecond
                EditMap.PutObjects.Item(EditMap.PutObjects.Count - 1).PutMap = lEditMap

                undoList.Add(PutObj)
                undoListPos.Add(PutObj.X)
                undoListPos.Add(PutObj.Y)
                undoListPos.Add(PutObj)

                ' Undo removes the object with undo_DeleteObject; redo re-adds the same object at
                ' its original X and Y through undo_SetPutObject, whose list order is X, Y,
                ' object.
                MapEditHistory.Add(undoList, undoListPos, AddressOf undo_DeleteObject, AddressOf undo_SetPutObject)

                Dim eventValues As New PutObjectEventArgs(EditMap.PutObjects.Item(EditMap.PutObjects.Count - 1), PutObjectEventArgs.ActType.Other)

                ' PutObject is raised before returning True; ObjectEdit then selects the new
                ' object.
                RaiseEvent PutObject(Me, eventValues)
                DebugTools.SetLogData("マップ上に配置オブジェクトを追加（EditMap）")

                flgChanged = True

        End Select
        Return flgChanged
    End Function
    'オブジェクト削除
    Public Sub DeletePutObject(ByVal delPutObj As MapPutObject)

        ' A Nothing object is ignored.
        If delPutObj Is Nothing Then Exit Sub

        ' Only the first selection entry for the object is removed, and Exit For stops the loop
        ' before its index can run past the shortened list.
        For selIdx As Integer = 0 To lSelPutObjs.Count - 1
            Dim setObj As SelectedPutObject = lSelPutObjs(selIdx)
            If setObj.lEditPutObj Is delPutObj Then
                lSelPutObjs.Remove(setObj)
                Exit For
            End If
        Next

        lEditMap.PutObjects.Remove(delPutObj)

        Dim undoList As New ArrayList
        Dim redoList As New ArrayList

        ' The undo list is X, Y, object for undo_SetPutObject, which puts it back where it was;
        ' the redo list holds the object alone for undo_DeleteObject.
        undoList.Add(delPutObj.X)
        undoList.Add(delPutObj.Y)
        undoList.Add(delPutObj)
        redoList.Add(delPutObj)

        MapEditHistory.Add(undoList, redoList, AddressOf undo_SetPutObject, AddressOf undo_DeleteObject)

    End Sub
    Public Sub RenderCameraFrame(ShowCameraRoute As CameraRoute)
        Dim setX1 As Integer
        Dim setY1 As Integer
        Dim setX2 As Integer
        Dim setY2 As Integer

        setX1 = ShowCameraRoute.X
        setY1 = ShowCameraRoute.Y
        setX2 = ShowCameraRoute.X + Projects.DisplaySizeWidth
        setY2 = ShowCameraRoute.Y + Projects.DisplaySizeHeight

    End Sub
    'カメラ編集
    Public Function PutCamera(ByVal CursorX As Integer, _
                              ByVal CursorY As Integer, _
                              ByVal ScrollX As Integer, _
                              ByVal ScrollY As Integer, _
                              ByVal PushedButton As EditPushedButton, _
                              ByVal EditCameraRoute As CameraRoute) As Boolean

        Dim SelectPosX As Integer
        Dim SelectPosY As Integer
        Dim IsCameraObjLock As Boolean

        ' Static drag state for the camera frame: the lock is set by a main-button press over the
        ' frame and cleared on release, and the offsets keep the grab point under the cursor while
        ' dragging.
        Static IsCamPutLocked As Boolean = False
        Static OffsetPosX As Integer = 0
        Static OffsetPosY As Integer = 0

        Dim flgPutObjectAction As Boolean = False

        SelectPosX = GetMapPixelPositionX(EditMap, CursorX)
        SelectPosY = GetMapPixelPositionY(EditMap, CursorY)

        If IsCamPutLocked = False Then
            ' Before a drag the frame is only tested for a hit; a hit with the main button down
            ' starts the drag.
            IsCameraObjLock = EditCameraRoute.CursorCheck(SelectPosX, SelectPosY)
            If IsCameraObjLock = True Then
                If PushedButton = EditPushedButton.MainButton Then
                    IsCamPutLocked = True
                    OffsetPosX = SelectPosX - EditCameraRoute.X
                    OffsetPosY = SelectPosY - EditCameraRoute.Y
                End If
            End If

        Else
            ' During a drag each call moves the frame to cursor minus offset and returns True; the
            ' release call ends the drag and returns False.
            If PushedButton = EditPushedButton.None Then
                IsCamPutLocked = False
            Else
                EditCameraRoute.X = SelectPosX - OffsetPosX
                EditCameraRoute.Y = SelectPosY - OffsetPosY
                flgPutObjectAction = True
            End If
        End If

        '再描画を要求するためのイベントコール
        RenderRequest()
        Return flgPutObjectAction
    End Function
    'オブジェクトルート操作
    Public Sub ObjectRouteEdit(ByVal CursorX As Integer, _
                               ByVal CursorY As Integer, _
                               ByVal GridPutMode As Boolean, _
                               ByVal ScrollX As Integer, _
                               ByVal ScrollY As Integer, _
                               ByVal PushedButton As EditPushedButton, _
                               ByVal LineMode As LineEditMode)

        ' Needs both an object route to edit and a selected object; the first selected object is
        ' the item the route moves.
        If lEditObjectRoute Is Nothing Then Exit Sub
        If Me.EditPutObject Is Nothing Then Exit Sub

        RouteEdit(CursorX, CursorY, GridPutMode, ScrollX, ScrollY, PushedButton, Me.EditPutObject, lEditObjectRoute)
    End Sub
    'カメラルート操作
    Public Sub CameraRouteEdit(ByVal CursorX As Integer, _
                               ByVal CursorY As Integer, _
                               ByVal GridPutMode As Boolean, _
                               ByVal ScrollX As Integer, _
                               ByVal ScrollY As Integer, _
                                ByVal PushedButton As EditPushedButton, _
                                ByVal LineMode As LineEditMode, _
                                ByVal EditCamera As CameraRoute)

        ' The camera passed in is the item the camera route moves.
        If lEditCameraRoute Is Nothing Then Exit Sub

        RouteEdit(CursorX, CursorY, GridPutMode, ScrollX, ScrollY, PushedButton, EditCamera, lEditCameraRoute)

    End Sub
    ''' <summary>
    ''' RouteEdit's mode for one press: RouteAdd appends a step, VectorEdit drags an existing route
    ''' vector.
    ''' </summary>
    Public Enum RouteEditModes
        None
        RouteAdd
        VectorEdit
    End Enum
    Public Sub RouteEdit(ByVal CursorX As Integer, _
                         ByVal CursorY As Integer, _
                         ByVal GridPutMode As Boolean, _
                         ByVal ScrollX As Integer, _
                         ByVal ScrollY As Integer, _
                         ByVal PushedButton As EditPushedButton, _
                         ByVal EditItem As IRouteControlParts, _
                         ByVal EditRoute As RouteInformation)

        Dim SelectPosX As Integer
        Dim SelectPosY As Integer
        ' Static and shared by object and camera route editing, since both go through this method;
        ' the state of a press lasts until a release reaches this method.
        Static flgBtnLock As Boolean = False
        Static EditMode As RouteEditModes = RouteEditModes.None


        ' The route is pointed at the item and its start reset on every call, so it always works
        ' from the item's current position.
        EditRoute.NavigateItem = EditItem
        EditRoute.InitializeStartPosition()

        SelectPosX = GetMapPixelPositionX(EditMap, CursorX)
        SelectPosY = GetMapPixelPositionY(EditMap, CursorY)

        ' On the first call of a press the mode is chosen once, VectorEdit if the cursor is over a
        ' route vector and RouteAdd otherwise, and it holds until release.
        If flgBtnLock = False And PushedButton = EditPushedButton.MainButton Then
            If EditMode = RouteEditModes.None Then

                Dim FindSimilar As Boolean = False

                For i As Integer = 0 To EditRoute.Count - 1
                    Dim setObj As Vector = EditRoute.CursorCheck(SelectPosX, SelectPosY)
                    If setObj IsNot Nothing Then
                        FindSimilar = True
                    End If

                Next

                If FindSimilar Then
                    EditMode = RouteEditModes.VectorEdit
                Else
                    EditMode = RouteEditModes.RouteAdd
                End If
            End If
            If EditMode = RouteEditModes.RouteAdd Then

                ' A route that has a reverse route cannot get new steps; the user is told so
                ' instead.
                If EditRoute.CheckReverseRouteExist Then
                    MessageBox.Show("反転ルートが存在するため、ルートを新規作成することはできません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    If lHabitNewRoute = False Then
                        'ムーブデータ追加編
                        If lSetRoute Is Nothing Then Exit Sub
                        Dim relaPosX As Integer
                        Dim relaPosY As Integer

                        ' Absolute mode stores the map pixel; otherwise the point is taken
                        ' relative to the item, so an item at X 200 and a press at X 260 give 60.
                        If lEditRouteUnit = RouteStack.PositionUnitMode.Absolute Then
                            relaPosX = SelectPosX
                            relaPosY = SelectPosY
                        Else
                            relaPosX = SelectPosX - EditItem.X
                            relaPosY = SelectPosY - EditItem.Y
                        End If

                        EditMode = RouteEditModes.RouteAdd

                        ' GetPutEndPoint turns the point into the step's end position in the
                        ' chosen unit mode; the SetRoute template is cloned, and the clone gets
                        ' this end point, the unit mode and the item to move.
                        Dim newPos As Point = EditRoute.GetPutEndPoint(relaPosX, relaPosY, lEditRouteUnit)

                        Dim setData As RouteStack = lSetRoute.CreateMe(True)
                        With setData
                            .EndPositionVec.X1 = newPos.X
                            .EndPositionVec.Y1 = newPos.Y
                            .PositionUnit = lEditRouteUnit
                            .MoveItem = EditItem
                        End With
                        setData.InitializeEdit()

                        ' After adding, UpdateMotion tells listeners, the route start is reset and
                        ' the draw set's edit buffer is cleared.
                        EditRoute.Add(setData)

                        RaiseEvent UpdateMotion(Me, New EventArgs)
                        EditRoute.InitializeStartPosition()
                        'リセットじゃぁ。
                        lShowDevice.EditBufferClear()
                    End If

                End If

            End If

            ' Set even when nothing was added, so holding the button does not add further steps.
            flgBtnLock = True
        ElseIf flgBtnLock = True And PushedButton = EditPushedButton.MainButton Then
            If EditMode = RouteEditModes.VectorEdit Then
                'ムープ一覧のデータベクトルはここでいじくっているのか。
                If GridPutMode Then
                    ' Grid mode snaps the vector point to a cell corner with integer division: X
                    ' 100 with cell width 32 gives 96.
                    SelectPosX = Math.Floor(SelectPosX \ MapGrid.GridWidth) * MapGrid.GridWidth
                    SelectPosY = Math.Floor(SelectPosY \ MapGrid.GridHeight) * MapGrid.GridHeight
                End If

                EditRoute.ChangeVectorForCursor(SelectPosX, SelectPosY)
            End If
        ElseIf flgBtnLock = True And PushedButton = EditPushedButton.None Then
            ' On release a vector edit is finished by rechecking the reverse route and ending the
            ' selected vector's edit; every mode then returns to None.
            If EditMode = RouteEditModes.VectorEdit Then
                EditRoute.ReverseRouteCheck()
                EditRoute.SelectedVectorRoute_EndEdit()
            End If
            EditMode = RouteEditModes.None
            flgBtnLock = False
        End If

        RenderRequest()
    End Sub
    '一つ一つのマップチップをレイヤー上に配置する時に使う
    '※PutPosX、PutPosYはマップチップの値なので注意して！
    Public Function PutMapChips(ByVal PutPosX As Integer, _
                                ByVal PutPosY As Integer, _
                                ByVal SetChipX As Integer, _
                                ByVal SetChipY As Integer, _
                                ByVal SetChip As MapChips, _
                                Optional ByVal flgEditHistory As Boolean = True, _
                                Optional ByVal ReRender As Boolean = True) As Boolean

        Dim flgAllowChangeData As Boolean = True
        Dim ChangedData As Boolean = False

        ' Positions are cell indices, not pixels; nothing is done without an edit layer.
        If EditLayer Is Nothing Then Return False

        ' When MapEditHistory.Groups has entries, or history is not wanted, a write happens only
        ' for a canvas cell whose chip, source X or source Y differs, so repeated strokes over one
        ' cell add no entries. Otherwise the write goes ahead unconditionally, without the bounds
        ' check.
        If MapEditHistory.Groups.Count > 0 Or Not flgEditHistory Then
            If PutPosX >= 0 And PutPosY >= 0 And PutPosX < EditLayer.EditCanvasWidth And PutPosY < EditLayer.EditCanvasHeight Then
                If SetChipX <> EditLayer.MapData(PutPosX, PutPosY).PicturePointX Or _
                    SetChipY <> EditLayer.MapData(PutPosX, PutPosY).PicturePointY Or _
                    SetChip IsNot EditLayer.MapData(PutPosX, PutPosY).ChipPicture Then

                    ChangedData = True
                End If
            End If
        Else
            ChangedData = True
        End If

        If ChangedData Then
            If flgEditHistory = True Then
                Dim undoList As New ArrayList
                Dim redoList As New ArrayList

                ' Both lists share the order position X, position Y, source X, source Y, picture,
                ' layer, and both replay through undo_PutMapChips; storing the layer lets undo
                ' write to the right layer even after the edit layer has changed.
                undoList.Add(PutPosX)
                undoList.Add(PutPosY)
                undoList.Add(EditLayer.MapData(PutPosX, PutPosY).PicturePointX)
                undoList.Add(EditLayer.MapData(PutPosX, PutPosY).PicturePointY)
                undoList.Add(EditLayer.MapData(PutPosX, PutPosY).ChipPicture)
                undoList.Add(EditLayer)

                redoList.Add(PutPosX)
                redoList.Add(PutPosY)
                redoList.Add(SetChipX)
                redoList.Add(SetChipY)
                redoList.Add(SetChip)
                redoList.Add(EditLayer)

                MapEditHistory.Add(undoList, redoList, AddressOf undo_PutMapChips, AddressOf undo_PutMapChips)
            End If

            ' The chip is written only after the old values were captured for undo.
            EditLayer.PutChip(PutPosX, PutPosY, SetChipX, SetChipY, SetChip)
        End If

        ' ReRender applies whether or not anything changed; DrawEnable still decides whether
        ' OnDraw is raised.
        If ReRender Then
            RenderRequest()
        End If

        ' Returns whether the cell was written.
        Return ChangedData
    End Function
    '各マップチップに通行可否情報セット
    Public Sub SetThroughInfo(ByVal PutPosX As Integer, _
                              ByVal PutPosY As Integer, _
                              ByVal value As Integer, _
                              Optional ByVal flgEditHistory As Boolean = True, _
                              Optional ReRender As Boolean = True)

        Dim flgAllowChangeData As Boolean = False

        ' Same rule as PutMapChips, applied to the map's passability values: with groups present,
        ' only an in-range cell whose value differs is written, and here the upper bounds are
        ' inclusive. flgEditHistory False always writes, which undo_SetThroughInfo relies on.
        If MapEditHistory.Groups.Count > 0 Then
            If PutPosX >= 0 And PutPosY >= 0 And PutPosX <= EditMap.EditCampusWidth And PutPosY <= EditMap.EditCampusHeight Then
                If EditMap.ThroughInformation(PutPosX, PutPosY) <> value Then flgAllowChangeData = True
            End If
        Else
            flgAllowChangeData = True
        End If

        If flgEditHistory = False Then flgAllowChangeData = True

        If flgAllowChangeData Then
            If flgEditHistory = True Then

                Dim undoList As New ArrayList
                Dim redoList As New ArrayList

                ' Both lists are position X, position Y, value, so undo_SetThroughInfo serves for
                ' both directions.
                undoList.Add(PutPosX)
                undoList.Add(PutPosY)
                undoList.Add(EditMap.ThroughInformation(PutPosX, PutPosY))

                redoList.Add(PutPosX)
                redoList.Add(PutPosY)
                redoList.Add(value)

                MapEditHistory.Add(undoList, redoList, AddressOf undo_SetThroughInfo, AddressOf undo_SetThroughInfo)
            End If

            EditMap.ThroughInformation(PutPosX, PutPosY) = value
        End If

        If ReRender Then
            RenderRequest()
        End If

    End Sub

    '描画要求が発生した時
    Public Event OnDraw(sender As Object, e As EventArgs)

    Public Sub RenderRequest()
        ' Every redraw request in this class passes through here, so DrawEnable False silences all
        ' of them.
        If DrawEnable = True Then
            RaiseEvent OnDraw(Me, New EventArgs)
        End If
    End Sub
    '描画する
    Public Sub Render(ByVal RenderObjSelEn As Boolean) Implements IMapEditTools.Render
        ' While a selection is active, the copied cells are drawn as a preview at the selection's
        ' pixel origin, cell index times cell size.
        If CopyData IsNot Nothing Then
            If SelectRect.flgSelectEnable Then
                CopyData.SetRenderOffset(SelectRect.SelStartX * CopyData.EditWidth, SelectRect.SelStartY * CopyData.EditHeight)
                CopyData.RenderLayers()
            End If
        End If

        ' Then the grid, the object route, the camera route and the selection frames are drawn in
        ' that order, each only when enabled.
        If lShowGrid Then
            MapGrid.Render(lEditMap.Camera)
        End If

        If Not lEditObjectRoute Is Nothing And lObjRouteRenderEnable Then
            lEditObjectRoute.RenderLines(lShowDevice)
        End If

        If Not lEditCameraRoute Is Nothing And lCameraRouteRenderEnable Then
            lEditCameraRoute.RenderLines(lShowDevice)
        End If

        ' RenderObjSelEn lets the caller leave out the selection frames.
        If RenderObjSelEn Then
            For Each ShowSelObj As SelectedPutObject In lSelPutObjs
                ShowSelObj.SelectObjectTool.Render()
            Next
        End If

    End Sub
    '編集中レイヤー名称変更時実行
    Public Function undo_SetLayerInformation(Param As ArrayList) As Object
        ' Replays either list built by AddHistory_LayerInfo, since undo and redo share one order.
        ' A Nothing map or layer skips the change, but the events and redraw still happen.
        Dim Map As Maps = CType(Param(0), Maps)
        Dim Layer As MapLayer = CType(Param(1), MapLayer)
        Dim newName As String = Param(2)
        Dim newRank As Integer = Param(3)
        Dim newAlpha As Integer = Param(4)
        Dim newScrEn As Boolean = Param(5)
        Dim newLoopEn As Boolean = Param(6)
        Dim newScrWeight As Double = Param(7)

        If Not Map Is Nothing And Not Layer Is Nothing Then
            With Layer
                .Name = newName
                .Rank = newRank
                .Alpha = newAlpha
                .ScrollEnable = newScrEn
                .InfiniteLoopEnable = newLoopEn
                .ScrollScale = newScrWeight
            End With
        End If

        RaiseEvent UpdateLayer(Me, New EventArgs)
        ' MapEditHistory.getStrCtrlKind is put in front of each status message raised by these
        ' callbacks.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "レイヤーの詳細情報を変更しました。", True))
        RenderRequest()
        Return 0
    End Function
    '順位を付ける（もしくは剥奪する）
    Public Function undo_SetRank(Param As ArrayList) As Object

        ' Sets one layer's rank from the list; AddHistory_ExchangeLayerRank records two of these
        ' to swap ranks.
        Dim Map As Maps = CType(Param(0), Maps)
        Dim Layer As MapLayer = CType(Param(1), MapLayer)
        Dim value As Integer = CType(Param(2), Integer)

        If Not Map Is Nothing And Not Layer Is Nothing Then
            Layer.Rank = value

        End If

        RaiseEvent UpdateLayer(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "レイヤーの描画順を変更しました。", True))
        RenderRequest()
        Return 0
    End Function
    'レイヤーを削除する
    Public Function undo_RemoveLayer(Param As ArrayList) As Object
        ' Uses the map stored in the list rather than lEditMap.
        Dim Map As Maps = CType(Param(0), Maps)
        Dim Layer As MapLayer = CType(Param(1), MapLayer)

        If Not Map Is Nothing And Not Layer Is Nothing Then
            Map.Layer.Remove(Layer)
        End If

        RaiseEvent UpdateLayer(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "レイヤーを削除しました。", True))
        RenderRequest()
        Return 0
    End Function
    'レイヤーを追加する
    Public Function undo_AddLayer(Param As ArrayList) As Object
        ' Appends the stored layer object back to the end of its map's layer list.
        Dim Map As Maps = CType(Param(0), Maps)
        Dim Layer As MapLayer = CType(Param(1), MapLayer)

        If Not Map Is Nothing And Not Layer Is Nothing Then
            Map.Layer.Add(Layer)
        End If

        RaiseEvent UpdateLayer(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "レイヤーを追加しました。", True))
        RenderRequest()
        Return 0
    End Function
    '通行可否情報を設定（一つのマップチップ）
    Public Function undo_SetThroughInfo(Value As ArrayList) As Object
        ' Writes without recording history or redrawing, so replaying adds no new entries.
        SetThroughInfo(Value(0), Value(1), Value(2), False, False)
        Return 0
    End Function
    'マップチップを置く（一つのマップチップ）
    Public Function undo_PutMapChips(Value As ArrayList) As Object
        ' Switches to the recorded layer through the EditLayer property, writes the chip without
        ' history or redraw, then switches back. Because the property is used, ChangedEditLayer is
        ' raised on both switches and a grid tool is built whenever the layer differs.
        Dim BefLayer As MapLayer = EditLayer

        EditLayer = DirectCast(Value(5), MapLayer)

        PutMapChips(Value(0), Value(1), _
                     Value(2), Value(3), DirectCast(Value(4), MapChips), _
                     False, False)
        EditLayer = BefLayer
        Return 0
    End Function

    'オブジェクトをグループに登録
    Public Function undo_AddObjectGroup(Param As ArrayList) As Object

        ' Adds the recorded group back; it is the same object SetGroupFromSelObjs created, so a
        ' later remove finds it by identity.
        Dim setGrp As ObjGroupItem = Param(0)

        PutObjGroups.Add(setGrp)
        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトのグループ化を実行しました。", True))
        RenderRequest()
        Return 0

    End Function

    'オブジェクトをグループから除外する
    Public Function undo_RemoveObjectGroup(Param As ArrayList) As Object

        ' Removes that group by identity; its objects stay on the map.
        Dim setGrp As ObjGroupItem = Param(0)

        PutObjGroups.Remove(setGrp)
        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトのグループ化解除を実行しました。", True))
        RenderRequest()
        Return 0
    End Function

    'オブジェクトのカメラフォーカス
    Public Function undo_ObjectCameraFocus(Param As ArrayList) As Object
        ' List order is map, then object; the object is assigned as the map camera's focus, a
        ' Nothing object included.
        Dim setPutObject As MapPutObject = Param(1)
        Dim setMap As Maps = Param(0)

        If setMap IsNot Nothing Then
            setMap.Camera.FocusObject = setPutObject
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(Nothing, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトのカメラフォーカスを変更しました。", True))
        RenderRequest()

        Return 0
    End Function
    '配置オブジェクトのx本複製
    Public Function undo_ObjectOneTimeEn(Param As ArrayList) As Object
        ' List order is value, then object, as in the other property callbacks below; a Nothing
        ' object changes nothing but the events and redraw still happen.
        Dim setPutObject As MapPutObject = Param(1)
        Dim valueEn As Boolean = Param(0)


        If setPutObject IsNot Nothing Then
            setPutObject.DuplicationEnable = valueEn
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの生成条件を変更しました。", True))
        RenderRequest()
        Return 0
    End Function
    '可視/不可視設定の変更
    Public Function undo_ObjectVisible(Param As ArrayList) As Object
        Dim setPutObject As MapPutObject = Param(1)
        Dim valueEn As Boolean = Param(0)


        If setPutObject IsNot Nothing Then
            setPutObject.Visible = valueEn
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの可視化設定を変更しました。", True))
        RenderRequest()
        Return 0
    End Function
    '他オブジェクト、プレイヤーへの影響設定
    Public Function undo_ObjectOutSideForceEn(Param As ArrayList) As Object
        Dim setPutObject As MapPutObject = Param(1)
        Dim valueEn As Boolean = Param(0)

        If setPutObject IsNot Nothing Then
            setPutObject.OutsideForceEnable = valueEn
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの外力による影響設定を変更しました。", True))
        RenderRequest()
        Return 0
    End Function
    '重力設定
    Public Function undo_ObjectGravity(Param As ArrayList) As Object
        Dim setPutObject As MapPutObject = Param(1)
        Dim valueEn As Boolean = Param(0)

        If setPutObject IsNot Nothing Then
            setPutObject.GravityEnable = valueEn
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの重力設定を変更しました。", True))
        RenderRequest()
        Return 0
    End Function
    '描画順設定
    Public Function undo_ObjectRenderRank(Param As ArrayList) As Object
        Dim setPutObject As MapPutObject = Param(1)
        Dim rank As Integer = Param(0)

        If setPutObject IsNot Nothing Then
            setPutObject.RenderRank = rank
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの描画順を変更しました。", True))
        RenderRequest()
        Return 0
    End Function

    '配置オブジェクト名称
    Public Function undo_ObjectName(Param As ArrayList) As Object
        Dim setPutObject As MapPutObject = Param(1)
        Dim name As String = Param(0)

        If setPutObject IsNot Nothing Then
            setPutObject.Name = name
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの名称を変更しました。", True))
        RenderRequest()
        Return 0

    End Function

    '透明度設定
    Public Function undo_ObjectAlpha(Param As ArrayList) As Object
        Dim setPutObject As MapPutObject = Param(1)
        Dim alpha As Integer = Param(0)

        If setPutObject IsNot Nothing Then
            setPutObject.Alpha = alpha
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの透明度を変更しました。", True))
        RenderRequest()
        Return 0

    End Function

    '大きさ変更
    Public Function undo_ObjectResize(Param As ArrayList) As Object

        ' List order is width, height, object, matching the lists ObjectEdit records on a resize
        ' release.
        Dim setPutObject As MapPutObject = Param(2)
        Dim newWidth As Integer = Param(0)
        Dim newHeight As Integer = Param(1)

        If setPutObject IsNot Nothing Then
            setPutObject.Width = newWidth
            setPutObject.Height = newHeight
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの大きさを変更しました。", True))
        RenderRequest()
        Return 0
    End Function

    'オブジェクト削除
    Public Function undo_DeleteObject(Param As ArrayList) As Object

        ' Removes the recorded object from the edited map's placed objects; the list holds the
        ' object alone.
        Dim setPutObject As MapPutObject = Param(0)

        If setPutObject IsNot Nothing Then
            lEditMap.PutObjects.Remove(setPutObject)
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(EditPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトを削除しました。", True))
        RenderRequest()
        Return 0
    End Function
    'オブジェクト配置
    Public Function undo_SetPutObject(Param As ArrayList) As Object

        ' List order is X, Y, object; the object is moved to the recorded position before being
        ' re-added, with False passed as Add's second argument.
        Dim setPutObject As MapPutObject = Param(2)
        Dim setX As Integer = Param(0)
        Dim setY As Integer = Param(1)

        If setPutObject IsNot Nothing Then
            setPutObject.X = setX
            setPutObject.Y = setY
            lEditMap.PutObjects.Add(setPutObject, False)
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(setPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトをマップ上に配置しました。", True))
        RenderRequest()
        Return 0
    End Function
    'オブジェクト座標移動
    Public Function undo_SetObjectPosition(Param As ArrayList) As Object
        ' List order is X, Y, object. Every selection frame is reset and rebuilt afterwards, since
        ' the moved object may be among them.
        Dim setPutObject As MapPutObject = Param(2)
        Dim setX As Integer = Param(0)
        Dim setY As Integer = Param(1)

        If setPutObject IsNot Nothing Then
            setPutObject.X = setX
            setPutObject.Y = setY
        End If

        If lSelPutObjs.Count > 0 Then
            For Each editobj As SelectedPutObject In lSelPutObjs
                editobj.SelectObjectTool.ResetEdit()
                editobj.SelectObjectTool.MakeSelectRect(lEditMap.Camera.Zoom)
            Next
        End If

        RaiseEvent UpdatePutObject(Me, New PutObjectEventArgs(setPutObject, PutObjectEventArgs.ActType.Other))
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(MapEditHistory.getStrCtrlKind & "配置オブジェクトの位置を変更しました。", True))
        RenderRequest()
        Return 0
    End Function

    ''' <summary>
    ''' One selected object with its frame tool and the snapshots used for history: PutOffsetX and
    ''' PutOffsetY hold the cursor's distance from the corner at the start of a drag, and the before
    ''' fields hold position and size from when a move, key run or resize began.
    ''' </summary>
    Public Class SelectedPutObject
        Implements IDisposable

        Public lEditPutObj As MapPutObject
        Public SelectObjectTool As SelectEditObject
        Public PutOffsetX As Integer
        Public PutOffsetY As Integer
        Public beforeX As Integer
        Public beforeY As Integer
        Public beforeWidth As Integer
        Public beforeHeight As Integer

        Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Drops only the object reference; the frame tool is left as it is.
            If Not Me.disposedValue Then
                lEditPutObj = Nothing
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
        Public Sub Dispose() Implements IDisposable.Dispose
            ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    '選択オブジェクトをグループ化する時に使う
    Public Class ObjGroupItem
        Implements IDisposable

        ''' <summary>
        ''' Objects are held by reference, so a group follows later moves of its members.
        ''' </summary>
        Public Objs As New CounterList(Of MapPutObject)

        Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Clears each slot to Nothing but keeps the count; the objects themselves stay on the
            ' map.
            If Not Me.disposedValue Then
                For i As Integer = 0 To Objs.Count - 1
                    Objs(i) = Nothing
                Next
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
        Public Sub Dispose() Implements IDisposable.Dispose
            ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region


    End Class
    ''' <summary>
    ''' Carries the object an event concerns and whether it was deleted or otherwise changed.
    ''' </summary>
    Public Class PutObjectEventArgs
        Public Enum ActType
            Delete
            Other
        End Enum
        Private lSelectedPutobject As MapPutObject
        Private lActionType As ActType

        Public ReadOnly Property ActionType As ActType
            Get
                Return lActionType
            End Get
        End Property

        Public ReadOnly Property SelectedPutObject As MapPutObject
            Get
                Return lSelectedPutobject
            End Get
        End Property

        Public Sub New(ByVal setPutObject As MapPutObject, ByVal setActType As ActType)
            lSelectedPutobject = setPutObject
            lActionType = setActType
        End Sub
    End Class

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' With disposing, owned helpers are disposed: the copied map, selection rectangle,
        ' history, grid, every selection entry and every group. All references are then dropped,
        ' and disposedValue keeps a second call from repeating the work.
        If Not Me.disposedValue Then
            If disposing Then
                If CopyData IsNot Nothing Then CopyData.Dispose()
                If lSelectRect IsNot Nothing Then lSelectRect.Dispose()
                If MapEditHistory IsNot Nothing Then MapEditHistory.Dispose()
                If MapGrid IsNot Nothing Then MapGrid.Dispose()
                For i As Integer = 0 To lSelPutObjs.Count - 1
                    lSelPutObjs(i).Dispose()
                Next

                For i As Integer = 0 To PutObjGroups.Count - 1
                    PutObjGroups(i).Dispose()
                Next
            End If

            lSelPutObjs = Nothing
            PutObjGroups = Nothing
            lShowDevice = Nothing
            lEditObjectRoute = Nothing
            lEditCameraRoute = Nothing
            lSetRoute = Nothing
            lEditLayer = Nothing
            lEditMap = Nothing
            CopyData = Nothing
            lSelectRect = Nothing
            MapEditHistory = Nothing
            MapGrid = Nothing
            lSetRoute = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
