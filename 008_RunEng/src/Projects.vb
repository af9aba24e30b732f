' Holds one stage project: it opens or creates the project file and its folder tree, loads and
' saves every list and database the project names, and runs the game loop. The constructor sets
' the folder paths, then calls LoadProject, or NewProject when the file is missing; SaveProject
' writes the same line layout that LoadProject reads. RunLoop calls RunInitialize, loads the
' startup map with AddRunMap, then repeats CheckLoadMap and Run until LoopStop is called, or until
' Escape is held or a game end is reserved while EscEnable is on. Many settings and databases are
' Shared, so they outlive an instance and LoadProject refills them only when they are empty.
Imports CounterList.ErrBase
Imports CounterList.ErrBase.ErrBaseItem
Imports SoundList.SoundData
Imports SoundList.SoundDataItem
Imports IDataBase.IEnumName
Imports IDataBase.EnumList
Imports IDataBase.StageDatabase
Imports IDataBase.StageDatabaseItem
Imports ListStructure.IListStructure
Imports CounterList.ReferenceTrace
Imports CounterList.ReferenceTraceItem
Imports EventKeys
Imports MapChip.MapChipList
Imports EvEng.EventStartList
Imports EvEng.EventList
Imports EvEng.EventListItem
Imports EvEng.EventConnectList
Imports EvEng.EventEngine
Imports EvEng.EventItem
Imports CounterList.LoadErrorCollect
Imports CounterList.LoadErrorItem
Imports CounterList.LoadErrorItem.errSet
Imports FileVerManageList.FileVerManage
Imports ImageList.Images.ImageList
Imports ImageList.Images.ImageListItem
Imports Menus.MenuStatusList
Imports Menus.JumpSelectMenuList
Imports Menus.MenuCalcSet
Imports Menus.MenuCalcSet.MenuCalcSetItem
Imports MapChip.MapChipCollect
Imports MapChip.MapChipCollect.MapChipkey
Imports MapChip.MapChipCollect.MapChipKey.KeyEnabled
Imports proc
Imports CounterList.InheritObjectItem.ConnectSetting
Imports CounterList.InheritObjectItem
Imports CounterList.CounterList
Imports SceneMode
Imports MultiMediaPack

''' <summary>
''' Instance members describe the open project and its running maps, while the Shared members hold
''' data common to every instance in the process, such as chips, sounds, keys, enums, display size
''' and the event engine.
''' </summary>
<Serializable()> _
Public Class Projects
    Implements IDisposable

    ''' <summary>
    ''' Map file entries, filled from the map section of the project file; AddRunMap and
    ''' SearchRunningMapFromID look maps up here by ID.
    ''' </summary>
    Public WithEvents MapFileList As MapList
    ''' <summary>
    ''' Object file entries, filled from the object section of the project file and saved one by one
    ''' at the end of SaveProject.
    ''' </summary>
    Public ObjectFileList As ObjectList
    ''' <summary>
    ''' Plain file names from the last section of the project file, written back unchanged by
    ''' SaveProject.
    ''' </summary>
    Public CommandFileList As CounterList(Of String)
    ''' <summary>
    ''' Starting frame rate; lTargetMinutePerFrame starts at 17 because CInt(1000 / 60) rounds 16.67
    ''' up to 17.
    ''' </summary>
    Private Const STANDARDSET_FPS As Integer = 60

    Public Event SendDebugMsg As SendDebugMsgEventHandler
    ''' <summary>
    ''' Set by RunLoop and cleared by LoopStop; RunLoop checks it after every frame and leaves its
    ''' loop once it is False.
    ''' </summary>
    Private flgLoopRun As Boolean
    Public Shared RndVal As New Random                      'ランダム変数（Randomメソッドで初期化が必要）
    ''' <summary>
    ''' Set by RunLoop once the startup map has loaded, and reset to Nothing by ExitGame.
    ''' </summary>
    Public Shared RunningProject As Projects = Nothing      '実行プロジェクトであることを示す
    'ステージデータベース情報
    Public StageDatas As StageDatabase = New StageDatabase("BaseRoot")
    ''' <summary>
    ''' Map groups loaded from MapGroup.mgr; their count sets how many slots RunInitialize gives
    ''' lRunMaps, and SearchID on a map's group picks its slot.
    ''' </summary>
    Public MapGroups As New MapGroupDatas
    Private StageCommonEvents As CommonEvents
    'オブジェクトファイルのコレクション
    Private Shared lObjectItemDatabase As New StageDatabase("BaseRoot")
    Public Shared Property ObjectItemDatabase() As StageDatabase
        Get
            Return lObjectItemDatabase
        End Get
        Set(ByVal value As StageDatabase)
            lObjectItemDatabase = value
        End Set
    End Property
    ''' <summary>
    ''' Name of the child database that LoadProject adds when ObjItemDataBase.sdb leaves the object
    ''' database with no children.
    ''' </summary>
    Public Const OBJDB_ROOTNAME As String = "共通データ"

    Public Shared EventBlockLoaded As Boolean = False

    'イベント開始条件の仕組み
    Private Shared lRunEventEngine As New EventEngine
    Public Shared Property RunEventEngine As EventEngine
        Get
            Return lRunEventEngine
        End Get
        Set(ByVal value As EventEngine)
            lRunEventEngine = value
        End Set
    End Property
    ''' <summary>
    ''' Read from the third line of the project file; when on, SetGameWindow and AddRunMap apply
    ''' lZoomVal to the display and cameras.
    ''' </summary>
    Private Shared lZoomEn As Boolean = False
    Public Shared Property ZoomEnable As Boolean
        Get
            Return lZoomEn
        End Get
        Set(ByVal value As Boolean)
            lZoomEn = value
        End Set
    End Property
    Private Shared lZoomVal As Double   '自動拡大機能不要（倍率を直接指定する）
    Public Shared Property ZoomValue As Double
        Get
            Return lZoomVal
        End Get
        Set(ByVal value As Double)
            lZoomVal = value
        End Set
    End Property

    'キー入力に関する定義
    Public Shared StageKey As New KeyDataBase
    '列挙子の情報を保存
    Private Shared lStageEnumList As New EnumList
    Public Shared Property StageEnumList As EnumList
        Get
            Return lStageEnumList
        End Get
        Set(ByVal value As EnumList)
            lStageEnumList = value
        End Set
    End Property

    'イベントブロック情報（Not Changedイベントコマンド）
    Private lEventBlocks As EventStartList
    ''' <summary>
    ''' Event blocks loaded from Commands\EventBlocks.ebi; the constructor creates the list before
    ''' LoadProject fills it.
    ''' </summary>
    Public Property EventBlocks As EventStartList
        Get
            Return lEventBlocks
        End Get
        Set(ByVal value As EventStartList)
            lEventBlocks = value
        End Set
    End Property

    Private Shared lSoundDatas As SoundData
    ''' <summary>
    ''' Shared sound list; the constructor creates it once and on later projects only changes its
    ''' root folder, and LoadProject fills it only when empty.
    ''' </summary>
    Public Shared Property SoundDatas As SoundData
        Get
            Return lSoundDatas
        End Get
        Set(ByVal value As SoundData)
            lSoundDatas = value
        End Set
    End Property
    'マップチップ情報
    Private Shared lChipPictures As MapChipList
    ''' <summary>
    ''' Shared map chip list, created by the first constructor and loaded from MapChip.chp only when
    ''' it holds no chips.
    ''' </summary>
    Public Shared Property ChipPictures As MapChipList
        Get
            Return lChipPictures
        End Get
        Set(ByVal value As MapChipList)
            lChipPictures = value
        End Set
    End Property
    '画面描画用のバッファ
    Private lRunShowDevice As New DxDrawSet
    ''' <summary>
    ''' One slot per map group, in group order; a slot is Nothing until AddRunMap loads a map of
    ''' that group, and loading another map of the same group replaces it.
    ''' </summary>
    Private lRunMaps As New CounterList(Of Maps)
    Public Property RunMaps() As CounterList(Of Maps)
        Get
            Return lRunMaps
        End Get
        Set(ByVal value As CounterList(Of Maps))
            lRunMaps = value
        End Set
    End Property
    ''' <summary>
    ''' Exposed list of changed-map events; Dispose sets it to Nothing.
    ''' </summary>
    Private lChangedMapEventList As New EventList
    Public Property ChangedMapEventList() As EventList
        Get
            Return lChangedMapEventList
        End Get
        Set(ByVal value As EventList)
            lChangedMapEventList = value
        End Set
    End Property
    ''' <summary>
    ''' Objects waiting to move to another map; AddRunMap takes out each item whose MapId matches
    ''' the map it loads.
    ''' </summary>
    Private lInheritObject As New CounterList(Of InheritObjectItem)
    Public Property InheritObject() As CounterList(Of InheritObjectItem)
        Get
            Return lInheritObject
        End Get
        Set(ByVal value As CounterList(Of InheritObjectItem))
            lInheritObject = value
        End Set
    End Property
    ''' <summary>
    ''' Map IDs queued for loading; CheckLoadMap loads them at the start of the next loop pass, then
    ''' empties the queue.
    ''' </summary>
    Private lReserveLoadMap As New CounterList(Of Integer)
    Public Property ReserveLoadMap() As CounterList(Of Integer)
        Get
            Return lReserveLoadMap
        End Get
        Set(ByVal value As CounterList(Of Integer))
            lReserveLoadMap = value
        End Set
    End Property
    'オブジェクト出現回数トレース
    Private lTrace As ReferenceTrace
    ''' <summary>
    ''' Reference trace rebuilt over StageDatas on load or new project and saved to
    ''' ReferenceTrace.ref.
    ''' </summary>
    Public Property TraceList() As ReferenceTrace
        Get
            Return lTrace
        End Get
        Set(ByVal value As ReferenceTrace)
            lTrace = value
        End Set
    End Property

    'カメラロックポイント表示用マップ
    Private lUnLockCameraMap As Maps

    ''' <summary>
    ''' While set, Run skips key events, the event engine, object movement and camera routes, but
    ''' still updates the camera of lUnLockCameraMap and still renders.
    ''' </summary>
    Private flgPause As Boolean
    Public ReadOnly Property Paused As Boolean
        Get
            Return flgPause
        End Get
    End Property
    ''' <summary>
    ''' Set by either RaiseError overload; RunLoop resets it before its loop starts.
    ''' </summary>
    Private flgRaisedError As Boolean
    Public ReadOnly Property RaisedError As Boolean
        Get
            Return flgRaisedError
        End Get
    End Property
    ''' <summary>
    ''' The stored method is called by Run about once per second, right after RunFPS is updated.
    ''' </summary>
    Public Sub SetSendInfo(ByVal setMethod As SendControlInfo)
        lSendInfo = setMethod
    End Sub
    Public Delegate Sub SendControlInfo()
    Private lSendInfo As SendControlInfo
    ''' <summary>
    ''' Frame interval in milliseconds; Run treats a frame as due once this many milliseconds have
    ''' passed since the last one.
    ''' </summary>
    Private lTargetFPS As Integer = STANDARDSET_FPS
    Private lTargetMinutePerFrame As Integer = 17
    Public Property TargetFPS As Integer
        Get
            Return lTargetFPS
        End Get
        Set(ByVal value As Integer)
            lTargetFPS = value
            ' For 30 FPS this gives CInt(33.3) = 33 ms; a value of 0 makes 1000 / value infinite,
            ' which CInt cannot convert, so the setter throws.
            lTargetMinutePerFrame = CInt(1000 / value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the rounded integer interval as a Double, so 60 FPS reads back as 17, not 16.67.
    ''' </summary>
    Public ReadOnly Property TargetMinutePerFrame As Double
        Get
            Return lTargetMinutePerFrame
        End Get
    End Property
    ''' <summary>
    ''' Started on the first Run call and reset after each second, when the frame count is copied
    ''' into lRunFPS.
    ''' </summary>
    Private lFPSTimer As New StopWatcher
    Private lRunFPS As Integer = 0
    ''' <summary>
    ''' Frames processed in the last measured period of just over one second.
    ''' </summary>
    Public ReadOnly Property RunFPS As Integer
        Get
            Return lRunFPS
        End Get
    End Property


    ''' <summary>
    ''' Set by ReserveGameEnd and both RaiseError overloads; RunLoop exits on it only while
    ''' flgEscEnable is True.
    ''' </summary>
    Private flgEndGame As Boolean = False
    Public ReadOnly Property IsEndGameReserved As Boolean
        Get
            Return flgEndGame
        End Get
    End Property
    ''' <summary>
    ''' timeGetTime value taken in RunInitialize; TimeBetweenStart measures from it.
    ''' </summary>
    Private StartTime As Integer

    ''' <summary>
    ''' When False, both SetDebugMsg overloads return without raising SendDebugMsg.
    ''' </summary>
    Private flgSendDebugMsg As Boolean = True
    Public Property SendDebugMsgEnable As Boolean
        Get
            Return flgSendDebugMsg
        End Get
        Set(ByVal value As Boolean)
            flgSendDebugMsg = value
        End Set
    End Property

    ''' <summary>
    ''' Error pool filled by SetError and shown and emptied by RaiseError(EventList).
    ''' </summary>
    Private lErrorList As New CounterList(Of ErrBaseItem)

    ''' <summary>
    ''' Gates the RunLoop exit test, so while False neither Escape nor a reserved game end stops the
    ''' loop, and only LoopStop does.
    ''' </summary>
    Private flgEscEnable As Boolean = True
    Private flgRenderEnable As Boolean = True

    ''' <summary>
    ''' Holds one of the LOADERR_ constants returned by LoadProject; a newly created project keeps
    ''' LOADERR_NONE.
    ''' </summary>
    Private flgLoadErr As Integer = LOADERR_NONE
    ''' <summary>
    ''' Exposed flag; only its property reads or writes it here.
    ''' </summary>
    Private flgChipPicturesSaved As Boolean = True
    Private flgDrawHitRect As Boolean = False
    Public Property RenderEnable As Boolean
        Get
            Return flgRenderEnable
        End Get
        Set(value As Boolean)
            flgRenderEnable = value
        End Set
    End Property
    Public Property EscEnable As Boolean
        Get
            Return flgEscEnable
        End Get
        Set(value As Boolean)
            flgEscEnable = value
        End Set
    End Property
    Public Property ChipPictureSaved As Boolean
        Get
            Return flgChipPicturesSaved
        End Get
        Set(value As Boolean)
            flgChipPicturesSaved = value
        End Set
    End Property
    ''' <summary>
    ''' Applies the new value to every map already running, and AddRunMap copies the stored flag
    ''' onto each map it loads later.
    ''' </summary>
    Public Property DrawHitRectEnable As Boolean
        Get
            Return flgDrawHitRect
        End Get
        Set(value As Boolean)
            flgDrawHitRect = value
            Dim i As Integer
            For i = 0 To RunMaps.Count - 1
                If RunMaps(i) IsNot Nothing Then
                    RunMaps(i).ShowHitRectEnable = value
                End If
            Next
        End Set
    End Property


    ''' <summary>
    ''' Called by SetBreakPoint when it is set; with no method assigned, breakpoints do nothing.
    ''' </summary>
    Public Delegate Sub SendBreak(sender As Projects, ByVal e As ProjectSendBreakMsgEventArgs)
    Public SendBreakPoint As SendBreak

    '指定プロジェクトの開始メソッドのデリゲートおよびイベントを生成する
    Public Delegate Sub SendDebugMsgEventHandler(sender As Projects, e As ProjectSendDebugMsgEventArgs)
    ''' <summary>
    ''' When set, RaiseError(Integer, EventList) passes the error here instead of showing
    ''' frmErrorInformation.
    ''' </summary>
    Public Delegate Sub SendErrorInformation(ByVal setErrorItem As ErrBaseItem, ByVal setEventList As EventList)
    Public setErrorMethod As SendErrorInformation

    Public Delegate Sub EndGameMethod()
    ''' <summary>
    ''' Called at the end of RunLoop once the loop has ended, but not when the startup map fails to
    ''' load.
    ''' </summary>
    Public GameStopMethod As EndGameMethod

    ''' <summary>
    ''' Marker written after the gravity line when pictures are saved as a file list; LoadProject
    ''' takes any other marker as the binary pack format.
    ''' </summary>
    Private Const CMD_PICTIO_LIST As String = "[plist]"
    Private Const CMD_PICTIO_BIN As String = "[pbin]"

    Private DebugTmr As New StopWatcher

    ''' <summary>
    ''' Shared error table; RaiseError looks up an item by its error number here.
    ''' </summary>
    Private Shared EventErrorBase As New ErrBase

    ''' <summary>
    ''' All paths below are set in the constructor from the project file's folder, and the folder
    ''' paths end with a backslash.
    ''' </summary>
    Private lProjectFullName As String  'プロジェクトデータファイルの完全パス名
    Private lProjectPath As String      'プロジェクトデータファイルのパス
    Private lResourcePath As String
    Private lObjectRootPath As String
    Private lMapRootPath As String
    Private lProjectName As String
    Private lPictureRootPath As String
    Private lCommandPath As String
    Private lSoundFilePath As String
    Public ReadOnly Property SoundFilePath As String
        Get
            Return lSoundFilePath
        End Get
    End Property
    Public ReadOnly Property PictureRootPath As String
        Get
            Return lPictureRootPath
        End Get
    End Property
    Public ReadOnly Property ProjectName As String
        Get
            Return lProjectName
        End Get
    End Property
    Public ReadOnly Property MapRootPath As String
        Get
            Return lMapRootPath
        End Get
    End Property
    Public ReadOnly Property ObjectRootPath As String
        Get
            Return lObjectRootPath
        End Get
    End Property
    Public ReadOnly Property ProjectFullName As String
        Get
            Return lProjectFullName
        End Get
    End Property
    Public ReadOnly Property ProjectPath As String
        Get
            Return lProjectPath
        End Get
    End Property
    Public ReadOnly Property ResourcePath As String
        Get
            Return lResourcePath
        End Get
    End Property
    ''' <summary>
    ''' One of LOADERR_NONE, LOADERR_SOMETHING, LOADERR_FILEVER or LOADERR_FILEVER_OLD, as set by
    ''' LoadProject.
    ''' </summary>
    Public ReadOnly Property LoadError As Integer
        Get
            Return flgLoadErr
        End Get
    End Property
    ''' <summary>
    ''' Adds a map file from the project's Maps folder to MapFileList, linked to the current object
    ''' list.
    ''' </summary>
    Public Sub AddMapDataBase(ByVal getFileName As String)
        MapFileList.Add(ProjectPath & "\Maps\" & getFileName, ObjectFileList)
    End Sub
    Public Sub ReserveGameEnd()
        flgEndGame = True
    End Sub
    ''' <summary>
    ''' Initialises the device at the Shared display size; the camera size comes from the same two
    ''' values that AddRunMap gives each map camera.
    ''' </summary>
    Public Sub SetGameWindow(ShowWindowHandle As IntPtr)
        lRunShowDevice.Init_DDraw(CInt(ShowWindowHandle), DisplaySizeWidth, DisplaySizeHeight)
        ' The zoom is first set to 1 and then to the stored value, which is narrowed to Single for
        ' the device.
        If lZoomEn = True Then
            lRunShowDevice.DxObj.SetZoom(1)
            lRunShowDevice.DxObj.SetZoom(CSng(lZoomVal))
        End If
        lRunShowDevice.ShowTrafficMarker = False
        lRunShowDevice.DrawAutoStartEnable = False
    End Sub
    ''' <summary>
    ''' Windows multimedia timer giving milliseconds since system start; Run, RunInitialize and
    ''' TimeBetweenStart all compare its values.
    ''' </summary>
    Public Declare Function timeGetTime Lib "WINMM.dll" () As Int32

    '収容開始マップをListに加える
    Public Function AddRunMap(ByVal MapID As Integer) As Boolean

        Dim flgLoadOK As Boolean = True

        Dim BufMapItem As MapListItem = MapFileList(MapID)
        Dim i As Integer
        ' A map already running is never loaded twice; CheckLoadMap relies on this when the same
        ' ID is queued more than once.
        For i = 0 To lRunMaps.Count - 1
            If lRunMaps(i) IsNot Nothing Then
                If lRunMaps(i).MapID = MapID Then
                    Return False
                End If
            End If
        Next
        If BufMapItem IsNot Nothing Then
            Dim buffile As String = BufMapItem.FullFileName
            Dim bufMap As Maps = New Maps(BufMapItem.ID, BufMapItem.StringTag, False, buffile, True, lRunShowDevice,
                                           ObjectFileList, MapFileList)
            ' The group ID is turned into a slot index in lRunMaps; RunInitialize must have sized
            ' the list to the group count before this index is used.
            Dim setIndex As Integer = MapGroups.SearchID(bufMap.GroupId, 0, 0)
            bufMap.Camera.Width = lDisplaySizeWidth
            bufMap.Camera.Height = lDisplaySizeHeight
            bufMap.ShowHitRectEnable = flgDrawHitRect

            If lZoomEn = True Then
                bufMap.Camera.Zoom = lZoomVal
            End If

            ' The map that currently holds this group's slot, if any, which the new map replaces
            ' below; inherited objects are taken out of it.
            Dim prevMap As Maps = lRunMaps(setIndex)
            bufMap.MapObjects = ObjectFileList
            If bufMap.LockCameraEnable = False Then
                lUnLockCameraMap = bufMap
            End If
            ' The upper bound is fixed when the loop starts, so after RemoveAt shrinks the list
            ' the count test below ends the loop before it reads past the end.
            For i = 0 To lInheritObject.Count - 1
                If Not lInheritObject.Count > i Then
                    Exit For
                End If
                Dim InheritObjItem As InheritObjectItem = lInheritObject(i)
                If InheritObjItem.MapId = MapID Then
                    'インスタンス生成をして特定後にインスタンスを登録する
                    Dim mpj As MapPutObject = InheritObjItem.PutObject
                    ' The object's position comes from a connect point of the new map for Point
                    ' items, or from the stored X and Y for XY items; any other type keeps the
                    ' position the object had.
                    With mpj
                        .PutMap = bufMap
                        If InheritObjItem.ConnectType = InheritObjectItem.ConnectSetting.Point Then
                            .X = bufMap.ConnectPoints(InheritObjItem.ConnectPointId).PointX
                            .Y = bufMap.ConnectPoints(InheritObjItem.ConnectPointId).PointY
                        ElseIf InheritObjItem.ConnectType = InheritObjectItem.ConnectSetting.XY Then
                            .X = InheritObjItem.PutX
                            .Y = InheritObjItem.PutY
                        End If
                        .InitializeMoveVector()
                        .InitializePositionVector()
                        ' Runs once per moved object, so the new map's camera follows whatever the
                        ' previous map's camera was following.
                        If prevMap IsNot Nothing AndAlso prevMap.Camera.FocusObject IsNot Nothing Then
                            bufMap.Camera.FocusObject = prevMap.Camera.FocusObject
                        End If
                        ' In rank mode the layer is picked by rank. With layers of rank 0, 2 and 5
                        ' and IDs 1, 2 and 3, a rank of 2 picks ID 2 from the exact match, and a
                        ' rank of 3, which has no exact match, picks the last layer in order with
                        ' rank at or below 3, again ID 2.
                        If InheritObjItem.flgLayerRankEn Then
                            Dim setCopyLayer As Integer = -1
                            Dim MinRank As Integer
                            Dim MaxTypeLayer1Id As Integer = 0
                            MinRank = bufMap.Layer.Item(0).Rank
                            Dim MaxTypeLayer2Id As Integer = 0
                            Dim MinTypeLayerID As Integer = 0
                            Dim equalRankCheck As Boolean = False
                            Dim mli1 As MapLayer
                            'Rankが一致するかを確認する
                            For Each mli1 In bufMap.Layer
                                If mli1.Rank = InheritObjItem.LayerRank Then
                                    If MinRank < mli1.Rank Then
                                        MinRank = mli1.Rank
                                        MaxTypeLayer1Id = mli1.ID
                                    End If
                                    If MinTypeLayerID > mli1.Rank Then
                                        MinTypeLayerID = mli1.Rank
                                        MaxTypeLayer2Id = mli1.ID
                                    End If
                                    setCopyLayer = mli1.ID
                                    equalRankCheck = True
                                    Exit For
                                End If
                            Next
                            ' With no exact match fidRank keeps the ID of the last layer whose
                            ' rank is not above the wanted rank; if no layer qualifies it keeps
                            ' its default of 0.
                            If equalRankCheck = False Then
                                Dim fidRank As Integer
                                Dim mli2 As MapLayer
                                For Each mli2 In bufMap.Layer
                                    If mli2.Rank <= InheritObjItem.LayerRank Then
                                        fidRank = mli2.ID
                                    End If
                                Next
                                setCopyLayer = fidRank
                            End If
                            If setCopyLayer = -1 Then
                                'この処理はほぼ通る事はないが、バグとか嫌なので
                                'なんとなく保険に入れた
                                setCopyLayer = MaxTypeLayer1Id
                            End If
                            .LayerID = setCopyLayer
                        Else
                            .LayerID = InheritObjItem.LayerID
                        End If
                    End With

                    ' The object's contents list is emptied before it joins the new map.
                    mpj.IntoObj.Clear()

                    bufMap.PutObjects.Add(mpj)
                    ' The object moves from the old map to the new one; AddInheritPutObj cleared
                    ' DisposeEnable so that disposing the old map leaves it alone, and it is set
                    ' back once the move is done.
                    If prevMap IsNot Nothing Then prevMap.PutObjects.Remove(mpj)
                    mpj.DisposeEnable = True
                    lInheritObject.RemoveAt(i)
                    ' Stepping back keeps the index on the item that moved into position i after
                    ' RemoveAt.
                    i -= 1
                End If
            Next

            Dim CmpObj As MapPutObject
            ' Each object on the new map, whether it came from the map file or was inherited, gets
            ' its start events set up before the map goes live.
            For Each CmpObj In bufMap.PutObjects
                CmpObj.getEvent_Start()
            Next
            ' The replaced map is disposed only after its inherited objects have been moved out of
            ' it.
            If lRunMaps(setIndex) IsNot Nothing Then
                lRunMaps(setIndex).Dispose()
            End If
            lRunMaps(setIndex) = bufMap

            ' The event pool is checked again after the switch, and reserved events are checked
            ' against the new map.
            lRunEventEngine.CheckEventPool()    'イベント条件がまだ存在するのかを確認する
            EventEngine.CheckReserveEvent(bufMap)
        Else
            MessageBox.Show("開始マップが存在しません。開始マップを設定しなおしてください。", "エラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Hand)
            flgLoadOK = False
        End If
        Return flgLoadOK
    End Function

    'イベントのエラーバッファのクリア
    Public Sub ClearErrorBuffer()
        lErrorList.Clear()
    End Sub
    ''' <summary>
    ''' Shows the error for setErrNum, through setErrorMethod when set or else in a modal dialog,
    ''' then marks the project as failed and reserves the game end.
    ''' </summary>
    Public Sub RaiseError(ByVal setErrNum As Integer, ByVal senderEventList As EventList)
        Dim bufErrItem As ErrBaseItem = EventErrorBase(setErrNum)

        If setErrorMethod Is Nothing Then
            Dim frm As New frmErrorInformation(bufErrItem, senderEventList)
            frm.ShowDialog()
            frm.Dispose()
        Else
            setErrorMethod(bufErrItem, senderEventList)
        End If
        flgRaisedError = True
        ReserveGameEnd()
    End Sub
    'エラーをプールする
    Public Sub SetError(ByVal setErrItem As ErrBaseItem)
        Dim id As Boolean = True

        Dim errItem As ErrBaseItem
        For Each errItem In lErrorList
            If setErrItem Is errItem Then
                id = False
                Exit For
            End If
        Next
        If id = True Then
            lErrorList.Add(setErrItem)
        End If
    End Sub
    'エラーをすべて表示する
    Public Function RaiseError(ByVal setEventList As EventList) As Boolean
        Dim flgError As Boolean = False
        If lErrorList.Count > 0 Then
            Dim errItem As ErrBaseItem
            For Each errItem In lErrorList
                Dim frm As New frmErrorInformation(errItem, setEventList)
                frm.ShowDialog()
                frm.Dispose()
            Next
            flgError = True
            lErrorList.Clear()

            flgRaisedError = True
            ReserveGameEnd()
        End If
        Return flgError
    End Function

    '一時的にイベントを停止する
    Public Sub SetBreakPoint(ByVal setEventList As EventList, ByVal setPoint As Integer)
        If SendBreakPoint IsNot Nothing Then
            SendBreakPoint(Me, New ProjectSendBreakMsgEventArgs(setEventList, setPoint))
        End If
    End Sub

    'デバッグメッセージ
    Public Sub SetDebugMsg(ByVal Msg As String)
        If flgSendDebugMsg = True Then
            RaiseEvent SendDebugMsg(Me, New ProjectSendDebugMsgEventArgs(Msg))
        End If
    End Sub

    ''' <summary>
    ''' Adds the map file name, object name, running line and start condition name of setEventList
    ''' to the message, so setEventList, its Map and its PutObject must not be Nothing.
    ''' </summary>
    Public Sub SetDebugMsg(ByVal Msg As String, ByVal setEventList As EventList)
        If flgSendDebugMsg = True Then
            Dim mb As New Text.StringBuilder
            With mb
                .Append("　 発生場所：")
                .Append("   発生マップ -> ")
                .Append(setEventList.Map.FileName)
                .Append("   発生オブジェクト -> ")
                .Append(setEventList.PutObject.ObjectInformation.Name)
                .Append("   行番号　-> ")
                .Append(setEventList.NowRunLine)

                .Append("   発生イベント開始条件 -> ")
                .Append(setEventList.ListName)
            End With
            Msg &= mb.ToString()
            RaiseEvent SendDebugMsg(Me, New ProjectSendDebugMsgEventArgs(Msg))
        End If
    End Sub
    ''' <summary>
    ''' Finds the running map whose file matches map MapID, disposes it and leaves its slot empty
    ''' rather than removing it, so the other slots keep their group positions.
    ''' </summary>
    Public Sub DisposeRunMap(ByVal MapID As Integer)
        Dim i As Integer
        For i = 0 To lRunMaps.Count - 1
            If lRunMaps(i) IsNot Nothing AndAlso lRunMaps(i).FullFileName = MapFileList(MapID).FullFileName Then
                lRunMaps(i).Dispose()
                lRunMaps(i) = Nothing
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the running map whose file name matches entry MapID, or Nothing when MapID is below
    ''' 1, the entry does not exist or the map is not running.
    ''' </summary>
    Public Function SearchRunningMapFromID(ByVal MapID As Integer) As Maps
        Dim bufMap As Maps = Nothing
        If MapID < 1 Then
            Return Nothing
        End If
        For Each cpMap As Maps In lRunMaps
            Dim mli As MapListItem = MapFileList(MapID)
            If mli IsNot Nothing Then
                If cpMap IsNot Nothing AndAlso mli.FullFileName = cpMap.FullFileName Then
                    bufMap = cpMap
                    Exit For
                End If
            End If
        Next
        Return bufMap

    End Function

    ''' <summary>
    ''' Queues an object to move to map setMapID at a connect point; DisposeEnable is cleared so
    ''' that disposing its current map does not dispose it before AddRunMap takes it over.
    ''' </summary>
    Public Sub AddInheritPutObj(ByVal CtrlObject As MapPutObject, ByVal setMapID As Integer, ByVal setConnectPointID As Integer,
                                ByVal setLayerID As Integer, ByVal RankModeEn As Boolean)
        CtrlObject.DisposeEnable = False
        InheritObject.Add(New InheritObjectItem(CtrlObject, setMapID, setConnectPointID, setLayerID, RankModeEn))
    End Sub
    ''' <summary>
    ''' Same as the overload above, but the object is placed at the given X and Y on the target map.
    ''' </summary>
    Public Sub AddInheritPutObj(ByVal CtrlObject As MapPutObject, ByVal setMapID As Integer, ByVal setPosX As Integer,
                                ByVal setPosY As Integer, ByVal setLayerID As Integer, ByVal RankModeEn As Boolean)
        CtrlObject.DisposeEnable = False
        InheritObject.Add(New InheritObjectItem(CtrlObject, setMapID, setPosX, setPosY, setLayerID, RankModeEn))
    End Sub
    Public Sub Pause()
        flgPause = True
    End Sub
    Public Sub UnlockPause()
        flgPause = False
    End Sub

    ''' <summary>
    ''' Set once XAudio2pack init returns 0; it is Shared, so later constructors do not call init
    ''' again after a success.
    ''' </summary>
    Private Shared flgInitXAudio As Boolean = False
    Public Shared ReadOnly Property IsAudioError As Boolean
        Get
            Return Not flgInitXAudio
        End Get
    End Property
    '実行メソッド
    Public Function Run() As Boolean
        Dim flgRun As Boolean = False
        Dim flgRendered As Boolean = False
        Dim BufMap As Maps
        Dim e As Integer
        ' Static locals keep their values between calls, so frame timing, the frame count and the
        ' first-render flag carry over from frame to frame.
        Static BufTime As Integer = 0
        Dim setTime As Integer
        Static BufFrameCount As Integer = 0
        Static flgAfterLazy As Boolean = False
        Dim i As Integer

        setTime = timeGetTime()
        Static FPSCount As Integer = 0
        ' Example: with a 17 ms target and 5 ms since the last frame, no frame runs and the thread
        ' sleeps 17 - 5 - 1 = 11 ms.
        e = setTime - BufTime
        If lFPSTimer.Started = False Then
            lFPSTimer.Start()
        End If

        If e >= lTargetMinutePerFrame Or BufTime = 0 Then
            'FPS補正を行う
            flgRun = True
            '60FPSの場合は1秒あたり１７がターゲットミリ秒になる

            '↓↓↓描画タイミングが一致した場合にタイマー初期化
            BufFrameCount += 1
            ' Keys are read once per frame, before any map receives events, so every map sees the
            ' same key state.
            CommonEvents.KeyCheck()
            For i = 0 To lRunMaps.Count - 1
                BufMap = lRunMaps(i)
                If BufMap IsNot Nothing Then
                    If flgPause = False Then
                        'イベント
                        CommonEvents.SendEvent(BufMap)
                    End If
                End If
            Next

            'オブジェクト制御とイベント処理を行う
            For i = 0 To lRunMaps.Count - 1
                ' Objects and cameras move on every running map, but the event engine runs only
                ' when slot 0 holds a map, so it does not run in a frame where slot 0 is empty.
                Dim RunMap As Maps = lRunMaps(i)
                If Not RunMap Is Nothing Then
                    If flgPause = False Then
                        If i = 0 Then '0以外は複数の場合が多く負荷が大きいので0番以外は実行しない
                            Call lRunEventEngine.RunEvents()  'イベントを動作
                            FPSCount += 1
                        End If
                        '現在動いているマップのみオブジェクトの動作を行う
                        RunMap.PutObjects.RunObjects()   '物体動作
                        RunMap.Camera.RunRoute()        'カメラの処理を行う

                    End If
                    ' This camera update runs even while paused, so the display still follows the
                    ' camera of lUnLockCameraMap.
                    If lUnLockCameraMap IsNot Nothing Then
                        If RunMap Is lUnLockCameraMap Then
                            lUnLockCameraMap.Camera.AutoPositionChange()
                            lRunShowDevice.DxObj.SetZoom(lUnLockCameraMap.Camera.Zoom)
                            lRunShowDevice.DxObj.SetCameraPosition(lUnLockCameraMap.Camera.X,
                                                               lUnLockCameraMap.Camera.Y)
                        End If

                    End If
                End If
            Next

            '描画
            If flgRenderEnable = True Then
                For i = 0 To lRunMaps.Count - 1
                    If lRunMaps(i) IsNot Nothing Then

                        ' RenderStart is called once, before the first non-empty slot, and the
                        ' matching RenderEnd comes after the FPS check below.
                        If flgRendered = False Then
                            lRunShowDevice.RenderStart()
                            flgRendered = True
                        End If
                        lRunShowDevice.ShowMap = lRunMaps(i)
                        ' flgAfterLazy is static, so only the very first map rendered after start
                        ' skips Flip; every later one flips.
                        If flgAfterLazy = True Then
                            lRunShowDevice.Flip(False)

                        Else
                            flgAfterLazy = True
                        End If
                    End If
                Next
            End If
            ' Only a processed frame moves the time stamp, so skipped calls keep measuring from
            ' the last real frame.
            BufTime = setTime
        Else
            System.Threading.Thread.Sleep(lTargetMinutePerFrame - e - 1)
        End If

        ' About once per second the frame count becomes RunFPS, the counters and timer reset, and
        ' lSendInfo is called.
        If lFPSTimer.Time > 1000 Then
            lRunFPS = BufFrameCount
            BufFrameCount = 0
            FPSCount = 0
            lFPSTimer.Reset()
            If lSendInfo IsNot Nothing Then
                lSendInfo()
            End If
        End If
        If flgRendered = True Then
            lRunShowDevice.RenderEnd()
        End If
        Return flgRun

    End Function

    ''' <summary>
    ''' Moves each object queued in ReserveTracePutObjs into the reference trace, then empties the
    ''' queue.
    ''' </summary>
    Private Sub SetTrace(ByRef setPutObjList As PutObjectList)
        Dim mpo As MapPutObject
        For Each mpo In setPutObjList.ReserveTracePutObjs
            lTrace.SetTrace(mpo)
        Next
        If setPutObjList.ReserveTracePutObjs.Count > 0 Then
            setPutObjList.ReserveTracePutObjs.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Edit mode flag passed in by the constructor and given to the event start list, map list,
    ''' object list and chip list.
    ''' </summary>
    Public flgEdit As Boolean
    '描画を行うモード
    Public flgDrawEnable As Boolean
    Public Const ERR_NONE As Integer = 0

    '画面サイズ関連
    Private Shared lDisplaySizeWidth As Integer
    Public Shared Property DisplaySizeWidth() As Integer
        Get
            Return lDisplaySizeWidth
        End Get
        Set(ByVal value As Integer)
            lDisplaySizeWidth = value
        End Set
    End Property
    Private Shared lDisplaySizeHeight As Integer
    Public Shared Property DisplaySizeHeight() As Integer
        Get
            Return lDisplaySizeHeight
        End Get
        Set(ByVal value As Integer)
            lDisplaySizeHeight = value
        End Set
    End Property
    '初期表示マップ
    Private lStartupMapId As Integer
    Public Property StartupMapID() As Integer
        Get
            Return lStartupMapId
        End Get

        Set(ByVal Value As Integer)
            lStartupMapId = Value
        End Set
    End Property

    ''' <summary>
    ''' When False, SaveProject writes KeyData.std and sets this back to True; when True, key data
    ''' is not saved.
    ''' </summary>
    Private Shared flgKeyDataSaved As Boolean = True
    Public Shared Property KeyDataSaved As Boolean
        Get
            Return flgKeyDataSaved
        End Get
        Set(ByVal value As Boolean)
            flgKeyDataSaved = value
        End Set
    End Property

    Public Shared FileVersionManage As New FileVerManage()

    ''' <summary>
    ''' Default of 0.2, replaced by the value on the fifth line of the project file.
    ''' </summary>
    Public Shared lGravityAcceleration As Double = 0.2
    Public Shared Property GravityAcceleration As Double
        Get
            Return lGravityAcceleration
        End Get
        Set(ByVal value As Double)
            lGravityAcceleration = value
        End Set
    End Property

    '初期化関連の処理
    Private Shared flgDoubleStartMessageEnable As Boolean = True
    ''' <summary>
    ''' Shared flag; only its property reads or writes it here.
    ''' </summary>
    Public Shared Property DoubleEventStartMessageEnable As Boolean
        Get
            Return flgDoubleStartMessageEnable
        End Get
        Set(ByVal value As Boolean)
            flgDoubleStartMessageEnable = value
        End Set
    End Property
    ''' <summary>
    ''' Picks how SaveProject stores the picture list: as file name and ID lines in the project
    ''' file, or as a binary pack in ImgPack.ipk.
    ''' </summary>
    Private lResourcePictIOMode As PictureIOMode = PictureIOMode.ListOnly
    Public Property ResourcePictIOMode As PictureIOMode
        Get
            Return lResourcePictIOMode
        End Get
        Set(value As PictureIOMode)
            lResourcePictIOMode = value
        End Set
    End Property
    Public Enum PictureIOMode
        ListOnly
        WithBinary
    End Enum
    ''' <summary>
    ''' Shared pool of load errors; RunLoop and ExitGame clear it.
    ''' </summary>
    Private Shared lLoadErrors As New LoadErrorCollect
    Public Shared Property LoadErrors As LoadErrorCollect
        Get
            Return lLoadErrors
        End Get
        Set(ByVal value As LoadErrorCollect)
            lLoadErrors = value
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds since RunInitialize last ran.
    ''' </summary>
    Public ReadOnly Property TimeBetweenStart As Integer
        Get
            Return timeGetTime() - StartTime
        End Get
    End Property

    'プロジェクトオープン処理
    Public Sub New(ByVal Name As String, getDrawEn As Boolean, getEditMode As Boolean)
        Console.WriteLine("Run StageDesigner_Core Ver" & Define.AppVersion)
        flgEdit = getEditMode

        lProjectFullName = Name
        lProjectPath = IO.Path.GetDirectoryName(ProjectFullName)
        lProjectName = IO.Path.GetFileName(lProjectFullName)
        flgDrawEnable = getDrawEn
        FileVersionManage.RegistrationManageItem()
        lEventBlocks = New EventStartList(getEditMode)
        ' The event and category tables are shared by the event engine and filled only while
        ' empty, so only the first project creates them.
        If EventEngine.EventDB.Count = 0 Then
            EventEngine.RegistrationEvent()
        End If
        If EventEngine.EventCategories.Count = 0 Then
            EventEngine.RegistrationEventCategory()
        End If
        Param_If.RegistrationCompareParam()

        lMapRootPath = ProjectPath & "\Maps\"
        lPictureRootPath = ProjectPath & "\Resources\Pictures\"
        lObjectRootPath = ProjectPath & "\Objects\"
        lResourcePath = ProjectPath & "\Resources\"
        lCommandPath = ProjectPath & "\Commands\"
        lSoundFilePath = ProjectPath & "\Resources\Sounds\"
        ' Binary picture pack used when the picture list is saved in the WithBinary mode.
        lImgPackFullName = lPictureRootPath & "ImgPack.ipk"
        Define.SaveFilePath = ProjectPath & "\Sav"

        'サウンドデータを保存するリスト
        If lSoundDatas Is Nothing Then
            lSoundDatas = New SoundData(lSoundFilePath)
        Else
            lSoundDatas.RootSoundDir = lSoundFilePath
        End If


        PictureResourceList.ListInit(PictureRootPath)

        MapFileList = New MapList(PictureRootPath, getDrawEn, getEditMode)
        ObjectFileList = New ObjectList(ObjectRootPath, getDrawEn, getEditMode)
        CommandFileList = New CounterList(Of String)

        If flgInitXAudio = False Then
            Dim rv As Integer = XAudio2pack.DxAudioPack.Init()
            If rv = 0 Then
                flgInitXAudio = True
            End If
        End If

        If lChipPictures Is Nothing Then
            lChipPictures = New MapChipList(getEditMode)
        End If
        ' A missing file leads to NewProject, whose result is not kept, so LoadError stays
        ' LOADERR_NONE; otherwise LoadError holds the LoadProject result.
        If IO.File.Exists(ProjectFullName) = False Then
            NewProject()
        Else
            flgLoadErr = LoadProject()
        End If
        ' LoadProject and NewProject each build a trace; this one covers a load that failed before
        ' the trace was created.
        If lTrace Is Nothing Then
            lTrace = New ReferenceTrace(StageDatas)
        End If
    End Sub

    ''' <summary>
    ''' 解放時処理
    ''' </summary>
    Public Sub ExitGame()
        For Each sounditem As SoundDataItem In SoundDatas

            sounditem.StopSound()
        Next
        PutObjectList.Reset()
        RunningProject = Nothing
        ObjectFileList.Dispose()
        MapFileList.Dispose()
        lLoadErrors.ClearErrorPool()
        lRunEventEngine.ClearEventPool()
        EventEngine.RunProject = Nothing
    End Sub

    ''' <summary>
    ''' Creates the project folder with its Maps, Objects, Commands and Resources subfolders, adds
    ''' one map group with ID 1, then saves, so the project file and its data files exist at once.
    ''' Always returns ERR_NONE.
    ''' </summary>
    Private Function NewProject() As Integer
        Dim rv As Integer = ERR_NONE

        IO.Directory.CreateDirectory(ProjectPath)

        IO.Directory.CreateDirectory(ProjectPath & "\Maps")
        IO.Directory.CreateDirectory(ProjectPath & "\Objects")
        IO.Directory.CreateDirectory(ProjectPath & "\Commands")
        IO.Directory.CreateDirectory(ProjectPath & "\Resources\Pictures")
        IO.Directory.CreateDirectory(ProjectPath & "\Resources\Sounds")
        IO.Directory.CreateDirectory(ProjectPath & "\Resources\BGMs")
        lTrace = New ReferenceTrace(StageDatas)
        Dim mgdi As New MapGroupDataItem

        With mgdi
            .ID = 1
            .Name = "ステージ"
        End With
        MapGroups.Add(mgdi)

        SaveProject()
        Return rv
    End Function
    Public Sub LoopStop()
        flgLoopRun = False
    End Sub
    ''' <summary>
    ''' Binary picture pack file; its path is set in the constructor.
    ''' </summary>
    Private lImgPackFullName As String
    Public Const LOADERR_FILEVER_OLD As Integer = 3
    Public Const LOADERR_SOMETHING As Integer = 1
    Public Const LOADERR_FILEVER As Integer = 2
    Public Const LOADERR_NONE As Integer = 0

    ''' <summary>
    ''' Reads the project file in the order SaveProject writes it, then loads the linked data files.
    ''' Returns LOADERR_SOMETHING for a bad header or any exception, LOADERR_FILEVER for a file
    ''' newer than the application, LOADERR_FILEVER_OLD for an older one, and otherwise
    ''' LOADERR_NONE.
    ''' </summary>
    Private Function LoadProject() As Integer
        Dim rv As Integer
        rv = LOADERR_NONE
        Dim b As IO.StreamReader = Nothing
        Try
            Dim BufObjFile As String
            Dim BufMapString As String

            b = New IO.StreamReader(ProjectFullName)

            Dim tmp As String = b.ReadLine()
            Dim cp As Integer
            ' The header is split on "/" into at most three fields; the code takes fewer than
            ' three as a bad header, expects the first field to be "StageDesigner" and the third
            ' to be a version number.
            Dim sp() As String = InputSplitCmd("/", tmp, 3, cp)
            If cp < 3 Then
                '各種バージョンチェック
                rv = LOADERR_SOMETHING
            Else
                If sp(0) <> "StageDesigner" Then
                    rv = LOADERR_SOMETHING
                End If
                Try
                    Dim AppVer As String = My.Application.Info.Version.Major & My.Application.Info.Version.Minor &
                                           My.Application.Info.Version.Build & My.Application.Info.Version.Revision
                    Dim FileVer As Integer = CInt(sp(2))
                    If CInt(AppVer) < FileVer Then
                        rv = LOADERR_FILEVER
                        Exit Try
                    ElseIf CInt(AppVer) > FileVer AndAlso rv = LOADERR_NONE Then
                        rv = LOADERR_FILEVER_OLD
                    End If

                    Exit Try
                Catch

                End Try
            End If

            ' A bad header or a newer file stops the load here, before any list is filled; an
            ' older file goes on loading.
            If rv = LOADERR_SOMETHING Or rv = LOADERR_FILEVER Then
                b.Close()
                Return rv
            End If
            ' The enum list is Shared and is read only while empty, so a second project keeps the
            ' enums of the first.
            If lStageEnumList.Count = 0 Then
                lStageEnumList.Load(ResourcePath & "EnList.enm")
            End If

            WaitInfo.SetWaitMsg("イベントブロックを読み込んでいます...")
            lEventBlocks.Load(lCommandPath & "EventBlocks.ebi")
            DisplaySizeWidth = CInt(b.ReadLine)   '画面サイズの読み込み
            tmp = b.ReadLine
            Dim BufLoad As String() = InputLoadStr(tmp, 3, cp)
            ' The height line holds "height,zoom on,zoom value"; with fewer than three fields only
            ' the height is read and the zoom settings keep their current values.
            If cp = 3 Then
                DisplaySizeHeight = CInt(BufLoad(0))
                lZoomEn = CBool(BufLoad(1))
                lZoomVal = CDbl(BufLoad(2))
            Else
                DisplaySizeHeight = CInt(BufLoad(0))
            End If

            lStartupMapId = CInt(b.ReadLine())
            lGravityAcceleration = CDbl(b.ReadLine())
            Dim BuffPictureIO As String = b.ReadLine()
            If BuffPictureIO = CMD_PICTIO_LIST Then
                WaitInfo.SetWaitMsg("画像を読み込んでいます...")
                WaitInfo.SetVal(0)
                Dim BufFileName As String
                Dim BufID As String
                Dim count As Integer = 0
                Dim flgLoad As Boolean = True
                ' When picture resources are already loaded the entries are still read, to keep
                ' the reader in step with the file, but they are not added.
                If PictureResourceList.ResourceItems.Count > 0 Then
                    flgLoad = False
                End If
                Do
                    WaitInfo.SetVal(count)
                    BufFileName = b.ReadLine
                    If BufFileName = "[EOF]" Then Exit Do
                    BufID = b.ReadLine
                    If flgLoad = True Then
                        PictureResourceList.Add(BufFileName, CInt(BufID), False)
                    End If
                    count += 1
                Loop
            Else
                PictureResourceList.LoadBinary(lImgPackFullName)
                b.ReadLine() ' SaveProject writes [EOF] after [pbin] too
            End If

            WaitInfo.SetWaitMsg("オブジェクトを読み込んでいます...")
            WaitInfo.SetVal(0)
            Dim j As Integer = 0
            ' Object entries come in pairs, file name then ID, until [EOF]; each ID is set on the
            ' item just added at index j.
            Do
                WaitInfo.SetVal(j)
                BufObjFile = b.ReadLine()
                If BufObjFile = "[EOF]" Then
                    Exit Do
                End If
                ObjectFileList.Add(BufObjFile)
                ObjectFileList.Item(j).ID = CInt(b.ReadLine())
                j += 1
            Loop
            WaitInfo.SetWaitMsg("マップリストを読み込んでいます...")
            WaitInfo.SetVal(0)
            Dim btcount As Integer = 0
            Do
                Dim BufID As Integer
                Dim BufFileName As String
                WaitInfo.SetVal(btcount)
                BufObjFile = b.ReadLine()
                If BufObjFile = "[EOF]" Then Exit Do
                BufMapString = b.ReadLine()
                ' The second map line is "ID,tag"; a line with no tag gets a newly created string
                ' tag, so every map entry has one.
                Dim BufMapLoad() As String = InputLoadStr(BufMapString, 2, cp)
                BufID = CInt(BufMapLoad(0))
                If cp >= 2 Then
                    BufFileName = BufMapLoad(1)
                Else
                    BufFileName = CommonProc.CreateStrTag.CreateStringTag()
                End If
                MapFileList.Add(MapRootPath & BufObjFile, ObjectFileList, BufID, BufFileName)

                ' The third map line is the group ID, stored on the entry just added to the list.
                Dim gid As Integer = CInt(b.ReadLine)
                MapFileList.MapOfLastIndex.GroupId = gid

                btcount += 1
            Loop



            Do
                BufObjFile = b.ReadLine()
                If BufObjFile = "[EOF]" Then Exit Do
                CommandFileList.Add(BufObjFile)
            Loop
            b.Close()
            b.Dispose()
            ' Chip pictures, key data, sound data and the object database are Shared and are
            ' loaded only while empty, unlike StageDatas, MapGroups and the trace, which load
            ' every time.
            If lChipPictures.Count = 0 Then
                lChipPictures.Load(ResourcePath & "MapChip.chp")
            End If
            If StageKey.Count = 0 Then
                StageKey.Load(ResourcePath & "KeyData.std")

            End If

            WaitInfo.SetWaitMsg("データベース情報を読み込んでいます...")
            WaitInfo.SetVal(0)
            StageDatas.Load(ResourcePath & "StgDataBase.sdb")
            MapGroups.Load(ResourcePath & "MapGroup.mgr")
            lTrace = New ReferenceTrace(StageDatas)
            lTrace.Load(ResourcePath & "ReferenceTrace.ref")
            If lSoundDatas.Count = 0 And lSoundDatas.PlaySoundRuleList.Count = 0 Then
                lSoundDatas.Load(lSoundFilePath & "SoundList.snd")
            End If
            If lObjectItemDatabase.Count = 0 And lObjectItemDatabase.ChildItem.Count = 0 Then
                lObjectItemDatabase.Load(ResourcePath & "ObjItemDataBase.sdb")
                If lObjectItemDatabase.ChildItem.Count = 0 Then
                    lObjectItemDatabase.ChildItem.Add(New StageDatabase(OBJDB_ROOTNAME))
                End If
            End If
        Catch
            If b IsNot Nothing Then b.Dispose()
            rv = LOADERR_SOMETHING
            If lSoundDatas IsNot Nothing Then lSoundDatas.Clear()
            If MapGroups IsNot Nothing Then MapGroups.Clear()
            If lObjectItemDatabase IsNot Nothing Then lObjectItemDatabase.Clear()
            If lTrace IsNot Nothing Then lTrace.Clear()
            If StageDatas IsNot Nothing Then StageDatas.Clear()
            If lEventBlocks IsNot Nothing Then lEventBlocks.Clear()
            ObjectFileList.Clear() : MapFileList.Clear() : CommandFileList.Clear()
            PictureResourceList.ResourceItems.Clear() : lChipPictures.Clear() : StageKey.Clear() : lStageEnumList.Clear()
        End Try
        Return rv
    End Function

    ''' <summary>
    ''' Writes the project file as header, width, "height,zoom on,zoom value", startup map ID,
    ''' gravity, picture marker, then picture, object, map and command sections each ending in
    ''' [EOF], then saves every linked data file. Always returns 0.
    ''' </summary>
    Public Function SaveProject() As Integer
        Dim b As IO.StreamWriter
        Dim i As Integer
        Dim bfs As Integer
        Dim bps As Integer
        Dim Bufn As Integer

        b = New IO.StreamWriter(ProjectFullName)
        Dim retV As Integer

        b.WriteLine(Define.ProjectFileHeader)
        b.WriteLine(DisplaySizeWidth) '画面サイズの保存
        b.WriteLine(DisplaySizeHeight & "," & lZoomEn & "," & lZoomVal) '画面サイズの保存


        b.WriteLine(lStartupMapId)
        b.WriteLine(CStr(GravityAcceleration))
        ' Only pictures whose SaveEnable is True go into the list. In binary mode the pack file is
        ' written instead, and the [EOF] below follows the [pbin] marker directly.
        If lResourcePictIOMode = Projects.PictureIOMode.ListOnly Then
            b.WriteLine(CMD_PICTIO_LIST)

            For i = 0 To PictureResourceList.ResourceItems.Count - 1
                If PictureResourceList.ResourceItems.Item(i).SaveEnable = True Then
                    b.WriteLine(PictureResourceList.ResourceItems.Item(i).FileName)
                    b.WriteLine(PictureResourceList.ResourceItems.Item(i).ID)
                End If
            Next
        Else
            b.WriteLine(CMD_PICTIO_BIN)
            PictureResourceList.SaveBinary(lImgPackFullName)

        End If

        b.WriteLine("[EOF]")
        For bfs = 0 To ObjectFileList.Count - 1
            b.WriteLine(ObjectFileList.Item(bfs).FileName)
            b.WriteLine(ObjectFileList.Item(bfs).ID)
        Next
        b.WriteLine("[EOF]")
        For bps = 0 To MapFileList.Count - 1
            ' The .map extension is added here to the stored file name, so LoadProject reads the
            ' full file name back.
            b.WriteLine(MapFileList.Item(bps).FileName & ".map")
            b.WriteLine(CStr(MapFileList.Item(bps).ID) & "," & MapFileList.Item(bps).StringTag)
            b.WriteLine(MapFileList.Item(bps).GroupId)
        Next

        b.WriteLine("[EOF]")
        For Bufn = 0 To CommandFileList.Count - 1
            b.WriteLine(CommandFileList(Bufn))
        Next

        b.WriteLine("[EOF]")
        b.Close()
        b.Dispose()

        For Bufn = 0 To ObjectFileList.Count - 1
            ObjectFileList.Item(Bufn).Save()
        Next

        lChipPictures.Save(ResourcePath & "MapChip.chp")
        If flgKeyDataSaved = False Then
            StageKey.Save(ResourcePath & "KeyData.std")
            flgKeyDataSaved = True
        End If
        StageDatas.Save(ResourcePath & "StgDataBase.sdb", False, False)
        MapGroups.Save(ResourcePath & "MapGroup.mgr")
        lTrace.Save(ResourcePath & "ReferenceTrace.ref")
        lEventBlocks.Save(lCommandPath & "EventBlocks.ebi")

        lSoundDatas.Save(lSoundFilePath & "SoundList.snd")

        lObjectItemDatabase.Save(ResourcePath & "ObjItemDataBase.sdb", False, False)

        lStageEnumList.Save(ResourcePath & "EnList.enm")

        Return retV
    End Function
    ''' <summary>
    ''' Binds the display to hWnd, clears and resizes the running state, loads the startup map and
    ''' then loops until stopped. If the startup map fails to load, the method returns at once,
    ''' skipping the error pool clear and GameStopMethod.
    ''' </summary>
    Public Sub RunLoop(ByVal hWnd As IntPtr)
        flgLoopRun = True
        Me.SetGameWindow(hWnd)
        lRunShowDevice.AutoCameraSizeChange = True
        Call RunInitialize()

        If AddRunMap(lStartupMapId) = False Then
            Exit Sub
        Else
            RunningProject = Me
            Dim count As Integer = 0
            flgRaisedError = False
            Do

                ' Queued maps load before each frame, so a map requested during a frame starts
                ' running on the next one.
                CheckLoadMap()
                Run()
                ' The high bit of GetAsyncKeyState means Escape is held now; the exit then also
                ' needs flgEscEnable.
                If (CommonEvents.GetAsyncKeyState(Keys.Escape) And &H8000 Or flgEndGame = True) And flgEscEnable = True Then
                    Exit Do
                End If
                If flgLoopRun = False Then
                    Exit Do
                End If
            Loop
        End If
        lLoadErrors.ClearErrorPool()
        If GameStopMethod IsNot Nothing Then
            GameStopMethod()
        End If

    End Sub

    ''' <summary>
    ''' Empties the running maps and event pool, restarts the timers, makes this project the event
    ''' engine's target, and gives lRunMaps one empty slot per map group for AddRunMap to fill.
    ''' </summary>
    Private Sub RunInitialize()
        lRunMaps.Clear()
        lRunEventEngine.ClearEventPool()
        lFPSTimer.Reset()
        StartTime = timeGetTime()
        EventEngine.RunProject = Me

        PutObjectList.Reset()

        For i As Integer = 0 To MapGroups.Count - 1
            lRunMaps.Add(Nothing)
        Next


    End Sub
    ''' <summary>
    ''' Loads each queued map ID in order and then empties the queue; IDs that are unknown or
    ''' already running are passed over by AddRunMap.
    ''' </summary>
    Private Sub CheckLoadMap()
        Dim i As Integer
        For i = 0 To ReserveLoadMap.Count - 1
            Me.AddRunMap(ReserveLoadMap(i))
        Next
        If ReserveLoadMap.Count > 0 Then
            ReserveLoadMap.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Guards Dispose so that its cleanup runs only on the first call.
    ''' </summary>
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' ExitGame runs before the maps and databases are disposed, so sounds stop and the file
        ' lists are released first; the fields are then set to Nothing.
        If Not Me.disposedValue Then
            ExitGame()
            Dim rm As Maps
            For Each rm In lRunMaps
                If rm IsNot Nothing Then
                    rm.Dispose()
                End If
            Next
            StageDatas.Dispose()
            If lEventBlocks IsNot Nothing Then
                lEventBlocks.Dispose()
            End If
            lRunShowDevice.Dispose()
            ObjectFileList = Nothing
            CommandFileList = Nothing
            StageCommonEvents = Nothing
            StageDatas = Nothing
            MapGroups = Nothing
            lRunShowDevice = Nothing
            lChangedMapEventList = Nothing
            lInheritObject = Nothing
            lReserveLoadMap = Nothing
            lTrace = Nothing
            lUnLockCameraMap = Nothing
            lErrorList = Nothing
            lEventBlocks = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Dispose(True) has already released everything, so the finalizer is not needed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
