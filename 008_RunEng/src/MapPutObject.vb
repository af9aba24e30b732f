Imports DxLib
Imports DxLib.DxVector
Imports XAudioPack

Partial Public Class MapPutObject
    Implements IRouteControlParts, ICloneable, IManageListItem, IDisposable, IComparable

    ''' <summary>
    ''' ゲーム内でオブジェクトがヒットした時に発生するイベント
    ''' </summary>
    Event Hit As IRouteControlParts.HitEventHandler Implements IRouteControlParts.Hit

    ''' <summary>
    ''' Shared by every instance; AddSpeed sets it to False just before it writes X and Y from the
    ''' floating position and back to True straight after, so it is False only during those two
    ''' assignments.
    ''' </summary>
    Public Shared DebugFlag As Boolean = False
    ''' <summary>
    ''' Shared list of three slots that AddSpeed fills with the X speed of objects whose Name is
    ''' "0", "1" or "2"; it is created empty and AddSpeed adds the three zero slots on first use.
    ''' </summary>
    Private Shared DebugList As New List(Of Double)
    ''' <summary>
    ''' Counts slot writes in DebugList since the last console output; AddSpeed prints the three
    ''' values as one comma-separated line and resets this to 0 when it reaches 3.
    ''' </summary>
    Public Shared DebugCnt As Integer = 0

    ''' <summary>
    ''' オブジェクトのファイル名
    ''' </summary>
    Public FullFileName As String

    ''' <summary>
    ''' ゲームオブジェクトの座標。非表示オブジェクトも含む
    ''' </summary>
    ''' <remarks></remarks>
    Private lX As Integer
    ''' <summary>
    ''' ゲームオブジェクトの座標。非表示オブジェクトも含む
    ''' </summary>
    ''' <remarks></remarks>
    Private lY As Integer

    ''' <summary>
    ''' 配置オブジェクトに対応するオブジェクトのID
    ''' </summary>
    ''' <remarks></remarks>
    Private lObjectID As Integer

    ''' <summary>
    ''' オブジェクト情報をまとめたリスト
    ''' </summary>
    Public RefObjectList As ObjectList

    ''' <summary>
    ''' オブジェクトが表示するルート一覧
    ''' </summary>
    Private lRoutes As RouteInformation

    ''' <summary>
    ''' Chip grid for normal and wrapped drawing; MakeStandardVertex re-dimensions it with ReDim
    ''' (ChipVertexX, ChipVertexY), which in VB gives one extra index in each direction, but every
    ''' loop in this class only visits 0 to ChipVertexX-1 and 0 to ChipVertexY-1.
    ''' </summary>
    Private chpObject(,) As CHIP
    '画像分割時の生成用オブジェクト 上左、上真ん中、上右、左真ん中、中真ん中、右真ん中、下左、下真ん中、下右の順で収録
    Private chpSplitObject(9)(,) As CHIP
    'ポリゴンの分割数
    Private ChipVertexX As Integer
    ''' <summary>
    ''' Column and row counts of chpObject in use (this and ChipVertexX above); both are 1 outside
    ''' wrap mode, and in wrap mode CheckWrap_NonSplit sets them to the object size divided by the
    ''' frame size, rounded up, so every chpObject loop is bounded by these two values.
    ''' </summary>
    Private ChipVertexY As Integer
    ''' <summary>
    ''' Number of tiles across the stretched middle column of the nine-part split drawing (segments
    ''' 1, 4 and 7); CheckWrap_Split computes it as ceiling((Width - XLeft - XRight) / (frame width
    ''' - XLeft - XRight)), so width 100, borders 10 and 10 and frame 40 give ceiling(80 / 20) = 4.
    ''' </summary>
    Private SplitChipVertexX As Integer
    ''' <summary>
    ''' Vertical counterpart of SplitChipVertexX for segments 3, 4 and 5, computed from the height,
    ''' YTop, YBottom and the frame height in the same way.
    ''' </summary>
    Private SplitChipVertexY As Integer

    ''' <summary>
    ''' カメラに映っているオブジェクトだったらTrue
    ''' </summary>
    ''' <remarks></remarks>
    Private flgCameraIn As Boolean = False

    ''' <summary>
    ''' Assigned through the ID property, which also copies the first value ever given into
    ''' lFirstID.
    ''' </summary>
    Private lID As Integer

    ''' <summary>
    ''' オブジェクトの階層
    ''' </summary>
    ''' <remarks></remarks>
    Public LayerID As Integer = 1

    ''' <summary>
    ''' 自身が参照されているリスト
    ''' </summary>
    ''' <remarks></remarks>
    Private lParentList As PutObjectList

    ''' <summary>
    ''' 自分がセットされているマップ
    ''' </summary>
    ''' <remarks></remarks>
    Private lMap As Maps

    ''' <summary>
    ''' Floating-point position that AddSpeed adds the speed vector to before rounding into X and Y;
    ''' the PositionVector getter creates it from X and Y when it is still Nothing.
    ''' </summary>
    Private WithEvents lPositionVector As Vector
    ''' <summary>
    ''' Declared WithEvents so CalcAccelalationVec runs whenever a component of the current speed
    ''' vector changes; assigning a new Vector instance moves that handler to the new instance.
    ''' </summary>
    Private WithEvents lSpeedVector As New Vector(0, 0)
    ''' <summary>
    ''' Snapshot of the speed taken by ResetAccelalationVec at the end of each movement step; the
    ''' SpeedVector setter measures acceleration against it when a whole new vector is assigned.
    ''' </summary>
    Private lbeforeSpdVec As New Vector(0, 0)

    ''' <summary>
    ''' 加速度
    ''' </summary>
    ''' <remarks></remarks>
    Private lAccVector As New Vector(0, 0)

    ''' <summary>
    ''' 自身の描画デバイス
    ''' </summary>
    ''' <remarks></remarks>
    Private lShowDevice As DxDrawSet

    ''' <summary>
    ''' 不透明度
    ''' </summary>
    ''' <remarks></remarks>
    Private lAlpha As Int32 = INIT_COLOR

    ''' <summary>
    ''' 重力が作用する設定になって居たらTrue
    ''' </summary>
    ''' <remarks></remarks>
    Private lGravityEnable As Boolean = True

    ''' <summary>
    ''' オブジェクトの情報
    ''' </summary>
    ''' <remarks></remarks>
    Private lObjectInfo As MapObjects

    ''' <summary>
    ''' オブジェクトに設定されたアニメーションの内一つを再生
    ''' </summary>
    ''' <remarks></remarks>
    Private lShowAnimation As Integer
    Private AnimationFrame As Integer
    ''' <summary>
    ''' Private clone of the chosen animation made by the ShowAnimationId setter, so frame progress
    ''' and the end-of-animation callback belong to this object rather than to the shared
    ''' definition.
    ''' </summary>
    Private lShowAnimationObject As ObjectAnimationInfo

    ''' <summary>
    ''' 削除フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private lDeathFlag As Boolean = False

    ''' <summary>
    ''' HP
    ''' </summary>
    ''' <remarks></remarks>
    Private lHitPoint As Integer = 10

    ''' <summary>
    ''' エディットモードで表示されて居たらTrue
    ''' </summary>
    ''' <remarks></remarks>
    Private flgEditMode As Boolean = False

    ''' <summary>
    ''' When False, getEvent_Key and getEvent_KeyUp return before looking at any event list.
    ''' </summary>
    Private flgKeyEnable As Boolean = True

    ''' <summary>
    ''' 枠外ヒット等への影響を受けるかどうか 
    ''' </summary>
    ''' <remarks></remarks>
    Private flgOutsideForceEn As Boolean = True

    ''' <summary>
    ''' 隠しオブジェクトだったらFalse。通常はTrue
    ''' </summary>
    ''' <remarks></remarks>
    Private lVisible As Boolean = True

    ''' <summary>
    ''' 最初に配置されたマップの名称
    ''' </summary>
    ''' <remarks></remarks>
    Private lFirstMapName As String = ""
    ''' <summary>
    ''' Recorded together with lFirstMapName on the first PutMap assignment and never rewritten by
    ''' PutMap afterwards; -1 means no map has been assigned yet.
    ''' </summary>
    Private lFirstMapID As Integer = -1

    ''' <summary>
    ''' -1 until the ID setter runs for the first time, after which it keeps that first ID even if
    ''' ID changes later.
    ''' </summary>
    Private lFirstID As Integer = -1

    ''' <summary>
    ''' タグ
    ''' </summary>
    ''' <remarks></remarks>
    Private lStrTag As String

    ''' <summary>
    ''' 名称
    ''' </summary>
    ''' <remarks></remarks>
    Private lName As String = ""

    ''' <summary>
    ''' オブジェクトの移動処理を行うかどうか。スクリプト上からのみ操作可能
    ''' </summary>
    ''' <remarks></remarks>
    Private lSpeedAddEnable As Boolean = True
    ''' <summary>
    ''' Internal counterpart of lSpeedAddEnable: getEvent_Start clears it while the creation event
    ''' list is running and getEventEnd_Start sets it again, so AddSpeed does not move the object
    ''' during its start-up script.
    ''' </summary>
    Private lSpeedAddEnable_internal As Boolean = True

    ''' <summary>
    ''' 重複コピー、エクスポート可能オブジェクトだったらTrue
    ''' </summary>
    ''' <remarks></remarks>
    Private flgDuplicationEnable As Boolean = True

    ''' <summary>
    ''' オブジェクトの削除が許可されて居たら True
    ''' </summary>
    ''' <remarks></remarks>
    Private lDisposeEnable As Boolean = True

    ''' <summary>
    ''' 描画順
    ''' </summary>
    ''' <remarks></remarks>
    Private lRenderRank As Int32 = 0

    ''' <summary>
    ''' オブジェクトの回転角度
    ''' </summary>
    ''' <remarks></remarks>
    Private lRotateRadian As Double = 0

    ''' <summary>
    ''' オブジェクトが回転されるよう設定されていたらTrue
    ''' </summary>
    ''' <remarks></remarks>
    Private lRotateEnable As Boolean = False

    ''' <summary>
    ''' When True, Render advances RotateRadian by lRotateVelocity on every drawn frame.
    ''' </summary>
    Private lAutoRotEnable As Boolean = False
    ''' <summary>
    ''' Angular speed in radians per Render call; the RotateVelocity setter subtracts 2π until the
    ''' value is no greater than 2π.
    ''' </summary>
    Private lRotateVelocity As Double = 0
    ''' <summary>
    ''' Added to the rotation velocity on each Render while the velocity has not passed
    ''' lRotateMaxVelocity.
    ''' </summary>
    Private lRotateAcceleration As Double = 0
    ''' <summary>
    ''' Upper bound for auto-rotation velocity, and the flag that keeps a custom rotation centre;
    ''' when the flag is False SetRotateCenter overwrites the centre with half the current size
    ''' every time chips are rotated.
    ''' </summary>
    Private lRotateMaxVelocity As Double = 0, lRotateCenterEnable As Boolean = False
    ''' <summary>
    ''' Rotation centre handed to RotateChip, taken from the definition in Initialize and recomputed
    ''' by SetRotateCenter when a custom centre is not enabled.
    ''' </summary>
    Private lRotateCenterX As Double = 0, lRotateCenterY As Double = 0

    ''' <summary>
    ''' Set by SetupHit once the grid-cell size of the object is known; HitChipCheck runs SetupHit
    ''' itself when this is still False.
    ''' </summary>
    Private lHitInitialized As Boolean = False

    ''' <summary>
    ''' Chip座標計算用バッファ用クラス
    ''' </summary>
    Public HitInfoBuffer As New PutObjHitInfoBf

    ''' <summary>
    ''' Per-object data items read between the data-item markers of the save text; SetObjectDataBase
    ''' applies them to this object's copy of the database and OutputSaveStr writes them back out.
    ''' </summary>
    Private lPutObjDataItemList As New SetPutObjDataItemList


    ''' <summary>
    ''' 一緒に動くオブジェクト
    ''' </summary>
    ''' <remarks></remarks>
    Private lGroupPutObjs As New CounterList(Of MoveGroupItem)()


    ''' <summary>
    ''' 移動率
    ''' </summary>
    ''' <remarks></remarks>
    Private lVelocityX As Integer
    ''' <summary>
    ''' Integer copies of the clamped speed made by AddSpeed (this and lVelocityX); the Double to
    ''' Integer conversion uses VB rounding to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private lVelocityY As Integer = 0

    ''' <summary>
    ''' Own hit rectangles that overlapped something in the last HitObjectCheck; HitCheck adds the
    ''' original rectangle objects, not the offset clones, and HitObjectCheck clears the list at its
    ''' start.
    ''' </summary>
    Private lHitMyJudgeRect As New CounterList(Of RectInfo)
    ''' <summary>
    ''' Rectangles of the other objects matched against lHitMyJudgeRect, filled and cleared in the
    ''' same places.
    ''' </summary>
    Private lHitExamJudgeRect As New CounterList(Of RectInfo)
    ''' <summary>
    ''' Objects hit during the last HitObjectCheck, appended after each own rectangle has been
    ''' compared with one other object.
    ''' </summary>
    Private lHitPutObject As New CounterList(Of MapPutObject)
    ''' <summary>
    ''' Text offsets relative to the object (this and lStrOffsetY) passed to
    ''' StringDrawer.InputCommand by SetString and stored in the save text.
    ''' </summary>
    Private lStrOffsetX As Integer
    Private lStrOffsetY As Integer

    ''' <summary>
    ''' 表示する文字列
    ''' </summary>
    ''' <remarks></remarks>
    Public lShowStrEng As StringDrawer
    ''' <summary>
    ''' Text for the string drawer; the ShowString setter only re-sends it when the new value
    ''' differs from this one.
    ''' </summary>
    Private lShowString As String = ""

    ''' <summary>
    ''' Gates every text path: AcceptShowString sends text, Render draws it and OutputSaveStr writes
    ''' the string block only while this is True.
    ''' </summary>
    Private lStrEnable As Boolean = False
    ''' <summary>
    ''' Per-character display speed; Render calls the drawer's two-argument Render when it is 0 and
    ''' passes the value otherwise.
    ''' </summary>
    Private lCharSpeed As Integer = 0

    ''' <summary>
    ''' Per-object copy of a stage database; the PutObjDatabase getter and SetObjectDataBase fill it
    ''' lazily, and Dispose disposes it.
    ''' </summary>
    Private lPutObjDatabase As StageDatabase

    ''' <summary>
    ''' Marks width and height as not yet set so Initialize copies the definition size only into
    ''' fields still at -1; a size applied before the definition is assigned therefore survives
    ''' Initialize.
    ''' </summary>
    Private Const INIT_WH As Integer = -1
    Private lWidth As Integer = INIT_WH
    Private lHeight As Integer = INIT_WH

    '追跡タグ
    Private lTag As String = ""

    ''' <summary>
    ''' Trace flag saved in the save text; setting it True through TraceEnable also registers the
    ''' object with its parent list.
    ''' </summary>
    Private lSetTraceEnable As Boolean = False

    ''' <summary>
    ''' Lock state that Render forces onto every chip and the text once LockWindowPositionEnable has
    ''' been set; flgLockAccept records that the property was set at least once, and until then
    ''' Render uses its caller's arguments.
    ''' </summary>
    Private lLockWindowPosition As Boolean = False
    Private flgLockAccept As Boolean = False


    ''' <summary>
    ''' Stored and returned by RectangleColor only; no drawing code here reads it.
    ''' </summary>
    Private lShowColor As Int32 = INIT_COLOR
    ''' <summary>
    ''' Set by every colour change; while True, Render applies alpha and RGB to the chips, otherwise
    ''' it draws them white with the current alpha.
    ''' </summary>
    Private flgChangedColor As Boolean = False

    ''' <summary>
    ''' 255 is both the default and the “not loaded” marker for alpha and each colour channel: in
    ''' game mode SetObjectColor only replaces channels still equal to 255, so a channel explicitly
    ''' set to 255 is also replaced by the definition's value.
    ''' </summary>
    Private Const INIT_COLOR As Integer = 255
    Private lColorR As Integer = INIT_COLOR
    Private lColorG As Integer = INIT_COLOR
    Private lColorB As Integer = INIT_COLOR
    ''' <summary>
    ''' Set the first time getEvent_Start runs outside edit mode so the creation event is queued
    ''' only once; ResetEvent clears it to allow another start event.
    ''' </summary>
    Private flgObjectStarted As Boolean = False

    ''' <summary>
    ''' オブジェクトが相手オブジェクトとの接触判定を行う設定になって居たらTrue
    ''' </summary>
    ''' <remarks></remarks>
    Private lObjectHitEnable As Boolean = True

    ''' <summary>
    ''' Deep copy of the definition's hit rectangles made in Initialize, so free-size scaling in
    ''' SetHitObjMostOutsideRect changes only this object's copy.
    ''' </summary>
    Public lHitRects As ObjectHitRectList

    ''' <summary>
    ''' Object width and height in map grid cells, floored by SetupHit; HitChipCheck divides
    ''' rectangle sizes by these values plus one to space its edge samples.
    ''' </summary>
    Private lEditWidth, lEditHeight As Integer

    'ステータス設定

    Private Const CMD_STRSTART As String = "[strstart]"
    ''' <summary>
    ''' Marker lines that bracket the possibly multi-line text in the save text; InputLoadStr reads
    ''' lines until a line equal to CMD_STREND, so a text line identical to the marker would end the
    ''' block there.
    ''' </summary>
    Private Const CMD_STREND As String = "[strend]"
    ''' <summary>
    ''' Markers around the data-item block at the end of the save text; InputLoadStr collects the
    ''' lines between them and replaces the data-item list only when the end marker is reached.
    ''' </summary>
    Private Const CMD_SETDATAITEMSTART As String = "[setdataitemstart]"
    Private Const CMD_SETDATAITEMEND As String = "[setdataitemend]"

#Region "加速度ベクトルの影響を外部オブジェクトが受ける設定"
    ''' <summary>
    ''' 加速度ベクトルに外部のオブジェクトが影響を与えるようになって居るなら True
    ''' </summary>
    ''' <remarks></remarks>
    Private flgLockAccVecEn As Boolean = False

    ''' <summary>
    ''' 加速度ベクトルを外部オブジェクトが操作するベクトル量
    ''' </summary>
    ''' <remarks></remarks>
    Private lModefyVec As New Vector(0, 0)
#End Region


#Region "オブジェクト毎に実行しているイベント数を設定"
    Dim Watcher As StopWatcher = New StopWatcher()
    ''' <summary>
    ''' Each Running flag is set when the matching event list is queued and cleared by its
    ''' completion callback; while a flag is set the same trigger is ignored, so each object has at
    ''' most one queued copy of each event kind.
    ''' </summary>
    Private RunningEventKey As Boolean = False
    Private RunningEventKeyUp As Boolean = False
    Private RunningEventHit As Boolean = False
    Private RunningEventHitOut As Boolean = False
    Private RunningEventHitTop As Boolean = False
    Private RunningEventHitBottom As Boolean = False
    Private RunningEventHitLeft As Boolean = False
    Private RunningEventHitRight As Boolean = False
    Private RunningEventTrafficHit As Boolean = False
    Private RunningEventTrafficTop As Boolean = False
    Private RunningEventTrafficBottom As Boolean = False
    Private RunningEventTrafficLeft As Boolean = False
    Private RunningEventTrafficRight As Boolean = False
    Private RunningEventWhile As Boolean = False
    ''' <summary>
    ''' Set after the first getEvent_Death call even when the definition has no death events, in
    ''' which case no callback exists to clear it and later calls do nothing.
    ''' </summary>
    Private flgDeathEventRunning As Boolean = False
#End Region

#Region "GDIによる文字列描画"

#End Region


#Region "高速化用情報変数"

    ''' <summary>
    ''' Animation ID used by the last wrap rebuild; together with chkWrap_bufWidth and
    ''' chkWrap_bufHeight it lets CheckWrap_NonSplit skip rebuilding chips when none of the three
    ''' changed, and -1 forces a rebuild.
    ''' </summary>
    Private chkWrap_BackPlayAnim As Int32 = -1
    Private chkWrap_bufWidth As Integer = 0
    Private chkWrap_bufHeight As Integer = 0
    ''' <summary>
    ''' The same cache for CheckWrap_Split, covering the split tile counts instead of the wrapped
    ''' grid.
    ''' </summary>
    Private chkSplit_BackPlayAnim As Int32 = -1
    Private chkSplit_bufWidth As Integer = 0
    Private chkSplit_bufHeight As Integer = 0
    ''' <summary>
    ''' False until the first Render finishes; before that, split rendering repositions the segments
    ''' first so they do not draw at the positions of their initial build.
    ''' </summary>
    Private flgFirstDraw As Boolean = False
#End Region


    Public saveFricVec As New Vector(0, 0)
    Public saveFricVec_chp As New Vector(0, 0)

    'ヒット計算用の変数
    Private MostOutsideObjRectX As Integer
    ''' <summary>
    ''' Outermost hit bounds relative to the object's top-left (X, Y, W and H), set by
    ''' SetHitObjMostOutsideRect from ParentObjectRect or from the whole object size; HitObjectCheck
    ''' uses them as a coarse overlap test before comparing individual rectangles.
    ''' </summary>
    Private MostOutsideObjRectY As Integer
    Private MostOutsideObjRectW As Integer
    Private MostOutsideObjRectH As Integer

    ''' <summary>
    ''' Traffic contacts found by HitCheck, each with the side touched; ResetHitCheck clears the
    ''' list.
    ''' </summary>
    Protected Friend RelateHitObjs As New List(Of RelateHits)
    ''' <summary>
    ''' Other objects whose rectangles have been compared against this one; HitObjectCheck adds the
    ''' checking object here and removes it, queuing a hit-out event, once the outer bounds no
    ''' longer overlap.
    ''' </summary>
    Private lIntoObjs As New CounterList(Of MapPutObject)

    Protected Friend attachedList As New List(Of MapPutObject)

    ''' <summary>
    ''' Set by HitChipCheck when a two-corner tile contact pushes the object out on that side (top,
    ''' bottom, left and right); ResetHitChipCheck clears all four.
    ''' </summary>
    Protected Friend chpModefyTopSide As Boolean = False
    Protected Friend chpModefyBottomSide As Boolean = False
    Protected Friend chpModefyLeftSide As Boolean = False
    Protected Friend chpModefyRightSide As Boolean = False

    ''' <summary>
    ''' チップとの接触箇所
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure HitFlag
        ''' <summary>
        ''' Corner and side contact flags; HitChipCheck only ever sets the four corner flags.
        ''' </summary>
        Public TopLeft As Boolean
        Public TopRight As Boolean
        Public BottomLeft As Boolean
        Public BottomRight As Boolean
        Public Top As Boolean
        Public Left As Boolean
        Public Right As Boolean
        Public Bottom As Boolean
        Function Count() As Integer
            ' VB converts True to -1 when Booleans are added, so the sum is minus the number of
            ' flags set; TopLeft and BottomLeft alone give -2 and Abs returns 2.
            Return Math.Abs(TopLeft + TopRight + BottomLeft + BottomRight + Top + Left + Right + Bottom)
        End Function
        ''' <summary>
        ''' Cleared by HitChipCheck before sampling each traffic rectangle.
        ''' </summary>
        Public Sub AllReset()
            Me.TopRight = False
            Me.TopLeft = False
            Me.BottomLeft = False
            Me.BottomRight = False
            Me.Top = False
            Me.Left = False
            Me.Right = False
            Me.Bottom = False
        End Sub
    End Structure

    ''' <summary>
    ''' Only the draw device, edit mode and parent list are stored; ObjectID or ObjectInformation
    ''' must be set before size, colour, movement clamping or drawing work, because all of them read
    ''' the definition.
    ''' </summary>
    Public Sub New(ByVal getShowDevice As DxDrawSet, ByVal setEditMode As Boolean, Optional ByVal setParent As PutObjectList = Nothing)
        lShowDevice = getShowDevice
        flgEditMode = setEditMode
        lParentList = setParent
        ' The route list is created with the same edit-mode flag as the object, and RunRoute
        ' replaces it the same way when a route finishes.
        lRoutes = New RouteInformation(Me, setEditMode)
    End Sub

    ''' <summary>
    ''' In edit mode every channel is copied from the definition; in game mode only channels still
    ''' at 255 are replaced, so after loading a saved alpha of 128 keeps 128 while an untouched red
    ''' of 255 takes the definition's red.
    ''' </summary>
    Private Sub SetObjectColor()
        If flgEditMode Then
            lAlpha = lObjectInfo.ColorA
            lColorR = lObjectInfo.ColorR
            lColorG = lObjectInfo.ColorG
            lColorB = lObjectInfo.ColorB
        Else
            If lAlpha = INIT_COLOR Then lAlpha = lObjectInfo.ColorA
            If lColorR = INIT_COLOR Then lColorR = lObjectInfo.ColorR
            If lColorG = INIT_COLOR Then lColorG = lObjectInfo.ColorG
            If lColorB = INIT_COLOR Then lColorB = lObjectInfo.ColorB
        End If
        flgChangedColor = True
    End Sub
    ''' <summary>
    ''' Runs each time a non-Nothing definition is assigned, resetting hit points, rotation and hit
    ''' rectangles from it and taking the definition size only while the size is still unset.
    ''' </summary>
    Private Sub Initialize()
        lHitPoint = lObjectInfo.HitPoint
        SetObjectColor()
        If lWidth = INIT_WH Then lWidth = lObjectInfo.Width
        If lHeight = INIT_WH Then lHeight = lObjectInfo.Height
        lRotateEnable = lObjectInfo.RotateEnable
        If lRotateEnable Then
            lRotateRadian = lObjectInfo.InitRotateRadian
        End If
        lRotateCenterEnable = lObjectInfo.RotateCenterEnable
        lRotateCenterX = lObjectInfo.RotateCenterX
        lRotateCenterY = lObjectInfo.RotateCenterY
        lAutoRotEnable = lObjectInfo.AutoRotEnable
        lRotateVelocity = lObjectInfo.RotateVelocity
        lRotateAcceleration = lObjectInfo.RotateAcceleration
        lRotateMaxVelocity = lObjectInfo.RotateMaxVelocity
        flgChangedColor = True
        If lStrEnable Then
            InitializeStringEnging(True)
        End If

        ' Copied here so later scaling of this object's rectangles leaves the definition's list
        ' unchanged.
        lHitRects = lObjectInfo.HitRects.DeepClone()

        ' AddForce and ForceIgnore force the flag; with any other setting the current value stays,
        ' which lets InputLoadStr apply the saved value afterwards.
        If lObjectInfo.OutForceEffect = MapObjects.OutForceSettings.AddForce Then
            flgOutsideForceEn = True
        ElseIf lObjectInfo.OutForceEffect = MapObjects.OutForceSettings.ForceIgnore Then
            flgOutsideForceEn = False
        End If

    End Sub

    ''' <summary>
    ''' Creates a new drawer bound to this object and its device each time it is called; with
    ''' flgRenderNow the current text is sent at once through SetString.
    ''' </summary>
    Private Sub InitializeStringEnging(ByVal flgRenderNow As Boolean)
        lShowStrEng = New StringDrawer(Me)
        lShowStrEng.ShowDevice = lShowDevice
        If flgRenderNow Then
            SetString(False)
        End If
    End Sub
    ''' <summary>
    ''' 初期化
    ''' </summary>
    Public Sub InitializeStr()
        ' Creates the drawer without sending text, for callers that set the text afterwards.
        InitializeStringEnging(False)
    End Sub

    ''' <summary>
    ''' オブジェクトの描画順
    ''' </summary>
    Public Property RenderRank As Int32
        Get
            Return lRenderRank
        End Get
        Set(value As Int32)
            ' CompareTo orders objects by this value in ascending order.
            lRenderRank = value
        End Set
    End Property
    Public Property RotateMaxVelocity As Double
        Get
            Return lRotateMaxVelocity
        End Get
        Set(value As Double)
            lRotateMaxVelocity = value
        End Set
    End Property
    Public Property RotateCenterY As Double
        Get
            Return lRotateCenterY
        End Get
        Set(value As Double)
            lRotateCenterY = value
        End Set
    End Property
    Public Property RotateCenterX As Double
        Get
            Return lRotateCenterX
        End Get
        Set(value As Double)
            lRotateCenterX = value
        End Set
    End Property
    Public Property RotateCenterEnable As Boolean
        Get
            Return lRotateCenterEnable
        End Get
        Set(value As Boolean)
            lRotateCenterEnable = value
        End Set
    End Property
    Public Property RotateAcceleration As Double
        Get
            Return lRotateAcceleration
        End Get
        Set(value As Double)
            lRotateAcceleration = value
        End Set
    End Property
    Public Property RotateVelocity As Double
        Get
            Return lRotateVelocity
        End Get
        Set(value As Double)
            lRotateVelocity = value
            ' Values above 2π are reduced by whole turns, so 7.0 becomes about 0.717; negative
            ' values are kept as given.
            While lRotateVelocity > Math.PI * 2
                lRotateVelocity -= Math.PI * 2
            End While
        End Set
    End Property
    Public Property AutoRotEnable As Boolean
        Get
            Return lAutoRotEnable
        End Get
        Set(value As Boolean)
            lAutoRotEnable = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの回転角度
    ''' </summary>
    Public Property RotateRadian As Double
        Get
            Return lRotateRadian
        End Get
        Set(value As Double)
            lRotateRadian = value
            ' Reduced the same way, so 6.5 becomes about 0.217; assigning an angle also turns
            ' rotation on and repositions the chips so the new angle takes effect without waiting
            ' for another change.
            While lRotateRadian > Math.PI * 2
                lRotateRadian -= Math.PI * 2
            End While
            lRotateEnable = True
            SetChipPosition()
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの削除が可能な設定になってたらTrue
    ''' </summary>
    Property DisposeEnable As Boolean
        Get
            Return lDisposeEnable
        End Get
        Set(ByVal value As Boolean)
            lDisposeEnable = value
        End Set
    End Property

    Public ReadOnly Property FirstID() As Int32
        Get
            Return lFirstID
        End Get
    End Property

    Property PutObjDataItemList As SetPutObjDataItemList
        Get
            Return lPutObjDataItemList
        End Get
        Set(value As SetPutObjDataItemList)
            lPutObjDataItemList = value
        End Set
    End Property

    ''' <summary>
    ''' 重複コピー、エクスポート可能オブジェクトだったらTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property DuplicationEnable As Boolean
        Get
            Return flgDuplicationEnable
        End Get
        Set(ByVal value As Boolean)
            flgDuplicationEnable = value
        End Set
    End Property

    ''' <summary>
    ''' 描画可能オブジェクトの画面内に映っているオブジェクトならTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property IsCameraIn As Boolean
        Get
            Return flgCameraIn
        End Get
        Set(value As Boolean)
            flgCameraIn = value
        End Set
    End Property


    ''' <summary>
    ''' グループ化された一緒に動くオブジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property GroupPutObjs As CounterList(Of MoveGroupItem)
        Get
            Return lGroupPutObjs
        End Get
        Set(value As CounterList(Of MoveGroupItem))
            Me.lGroupPutObjs = value
        End Set
    End Property

    ''' <summary>
    ''' 移動ベクトルを追加するならTrue(外部操作でオンオフ可能)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property SpeedAddEnable As Boolean
        Get
            Return lSpeedAddEnable
        End Get
        Set(ByVal value As Boolean)
            lSpeedAddEnable = value
        End Set
    End Property

    ''' <summary>
    ''' Y方向の移動率
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property VelocityY As Integer
        Get
            Return lVelocityY
        End Get
    End Property

    ''' <summary>
    ''' X方向の移動率
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property VelocityX As Int32
        Get
            Return lVelocityX
        End Get
    End Property

    ''' <summary>
    ''' スクリプト等外部から使用できる名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Name As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property

    Property StringTag As String
        Get
            Return lStrTag
        End Get
        Set(ByVal value As String)
            lStrTag = value
        End Set
    End Property

    ''' <summary>
    ''' 移動時に自身のオブジェクトと接触 or 内部に入って居る判定を行うRectangleの一覧
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property HitMyJudgeRectList As CounterList(Of RectInfo)
        Get
            Return lHitMyJudgeRect
        End Get
    End Property
    ''' <summary>
    ''' 移動時に相手オブジェクトと接触 or 内部に入って居る判定に使った相手オブジェクトのRectangleの一覧
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property HitExamJudgeRectList As CounterList(Of RectInfo)
        Get
            Return lHitExamJudgeRect
        End Get
    End Property

    ''' <summary>
    ''' Hitしている相手のオブジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property HitPutObject As CounterList(Of MapPutObject)
        Get
            Return lHitPutObject
        End Get
    End Property

    ''' <summary>
    ''' 文字列描画エンジン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property StringEng As StringDrawer
        Get
            Return lShowStrEng
        End Get
    End Property

    ''' <summary>
    ''' 文字描画用オフセットY
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property StringOffsetY As Integer
        Get
            Return lStrOffsetY
        End Get
        Set(value As Integer)
            lStrOffsetY = value
        End Set
    End Property

    ''' <summary>
    ''' 文字描画用オフセットX
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property StringOffsetX As Integer
        Get
            Return lStrOffsetX
        End Get
        Set(value As Integer)
            lStrOffsetX = value
        End Set
    End Property
    ''' <summary>
    ''' 文字を描画するオブジェクトだったらTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property StringEnable As Boolean
        Get
            Return lStrEnable
        End Get
        Set(ByVal value As Boolean)
            lStrEnable = value
        End Set
    End Property

    ''' <summary>
    ''' 文字の描画速度(0でキャラ数×10ms)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property CharSpeed As Integer
        Get
            Return lCharSpeed
        End Get
        Set(value As Integer)
            lCharSpeed = value
        End Set
    End Property

    ''' <summary>
    ''' ゲーム内で描画する文字列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ShowString(Optional ByVal RenderEn As Boolean = True, Optional ByVal setParam As EventParameter = Nothing) As String
        Get
            Return lShowString
        End Get
        Set(ByVal value As String)
            ' Assigning the same text does nothing; with RenderEn False the text is stored but not
            ' sent to the drawer.
            If value <> lShowString Then
                lShowString = value
                If RenderEn Then
                    AcceptShowString(False, setParam)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトを表示するならTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Visible As Boolean
        Get
            Return lVisible
        End Get
        Set(value As Boolean)
            lVisible = value
        End Set
    End Property

    Public Property PutObjDatabase() As StageDatabase
        Get
            ' Created on first read by deep-copying Projects.ObjectItemDatabase when the
            ' definition enables an object database; without that setting this can return Nothing.
            If lPutObjDatabase Is Nothing AndAlso lObjectInfo.ObjectDatabaseEnable Then
                lPutObjDatabase = Projects.ObjectItemDatabase.DeepClone()
            End If
            Return lPutObjDatabase
        End Get
        Set(value As StageDatabase)
            If value IsNot Nothing Then
                Dim bln As Boolean = False
                ' When the value is the definition's own database it is deep-copied, so per-object
                ' changes do not reach the shared one; any other database is stored by reference,
                ' and Nothing is ignored.
                If (Me.lObjectInfo IsNot Nothing) AndAlso (Me.lObjectInfo.ObjectDataBase Is value) Then
                    lPutObjDatabase = value.DeepClone()
                    bln = True
                End If

                If bln = False Then
                    lPutObjDatabase = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 枠外にいるオブジェクトに重力や摩擦力等の外的要因をもたらすならTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property OutsideForceEnable As Boolean
        Get
            Return flgOutsideForceEn
        End Get
        Set(value As Boolean)
            flgOutsideForceEn = value
        End Set
    End Property

    ''' <summary>
    ''' トレース矩形の座標をオブジェクト座標にロックさせる場合はTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property LockWindowPositionEnable As Boolean
        Get
            Return lLockWindowPosition
        End Get
        Set(value As Boolean)
            lLockWindowPosition = value
            ' Once this has been set, Render overrides its caller's lock arguments with
            ' lLockWindowPosition on every frame.
            flgLockAccept = True
        End Set
    End Property

    Property KeyEnable As Boolean
        Get
            Return flgKeyEnable
        End Get
        Set(value As Boolean)
            flgKeyEnable = value
        End Set
    End Property

    ''' <summary>
    ''' このオブジェクトの座標を追跡するならTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property TraceEnable As Boolean
        Get
            Return lSetTraceEnable
        End Get
        Set(value As Boolean)
            lSetTraceEnable = value
            ' Registration needs lParentList to be set; setting the flag to False does not
            ' unregister the object here.
            If value Then
                lParentList.SetTraceObject(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 追跡の目印となる一意のテキスト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property TraceTag As String
        Get
            Return lTag
        End Get
        Set(value As String)
            lTag = value
        End Set
    End Property

    Property ParentList() As PutObjectList
        Get
            Return lParentList
        End Get
        Set(value As PutObjectList)
            lParentList = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの幅(ゲーム用オブジェクトだったら外部操作で変更可能)
    ''' </summary>
    Property Width As Integer
        Get
            Return lWidth
        End Get
        Set(value As Integer)
            ' Ignored without a definition or when the definition does not allow free sizing, and
            ' also when the width is unchanged; otherwise a non-wrapped chip is rebuilt at the new
            ' size, the wrap and split caches see a size different from the cached one and
            ' rebuild, and the chips are repositioned.
            If lObjectInfo Is Nothing Then Exit Property
            If lObjectInfo.FreeSizeEnable Then
                If lWidth = value Then Exit Property
                lWidth = value
                If (lObjectInfo.WrapMode = False) And (chpObject IsNot Nothing) Then
                    MakeStandardVertex(chpObject, ChipVertexX, ChipVertexY, lX, lY, lWidth, lHeight)
                End If
                CheckWrap_NonSplit()
                CheckWrap_Split()
                SetChipPosition()
            End If
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの高さ(ゲーム用オブジェクトだったら外部操作で変更可能)
    ''' </summary>
    Property Height As Integer
        Get
            Return lHeight
        End Get
        Set(value As Integer)
            ' Same rules as Width; here the chips are repositioned before the wrap checks run.
            If lObjectInfo Is Nothing Then Exit Property
            If lObjectInfo.FreeSizeEnable Then
                If lHeight = value Then Exit Property
                lHeight = value
                If (lObjectInfo.WrapMode = False) And (chpObject IsNot Nothing) Then
                    MakeStandardVertex(chpObject, ChipVertexX, ChipVertexY, lX, lY, lWidth, lHeight)
                End If
                SetChipPosition()
                CheckWrap_NonSplit()
                CheckWrap_Split()
            End If
        End Set
    End Property


    Property ColorB As Integer
        Get
            Return lColorB
        End Get
        Set(value As Integer)
            lColorB = value
            ' Colour setters only record the value and mark the colour as changed; Render applies
            ' it to the chips on its next pass.
            flgChangedColor = True
        End Set
    End Property


    Property ColorG As Integer
        Get
            Return lColorG
        End Get
        Set(value As Integer)
            lColorG = value
            flgChangedColor = True
        End Set
    End Property


    Property ColorR As Integer
        Get
            Return lColorR
        End Get
        Set(value As Integer)
            lColorR = value
            flgChangedColor = True
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの一意なID(コピーペーストしない限り全オブジェクトで一番)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ID As Int32 Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Int32)
            lID = value
            ' Only the first ID ever assigned is copied into lFirstID, so it survives later ID
            ' changes.
            If lFirstID = -1 Then lFirstID = lID
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトのHP
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property HitPoint As Integer
        Get
            Return lHitPoint
        End Get
        Set(ByVal value As Integer)
            ' Negative values are stored as 0.
            If value < 0 Then value = 0
            lHitPoint = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの削除フラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property DeathFlag As Boolean
        Get
            Return lDeathFlag
        End Get
        Set(ByVal value As Boolean)
            lDeathFlag = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの基礎情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ObjectInformation As MapObjects
        Get
            Return lObjectInfo
        End Get
        Set(value As MapObjects)
            ' Assigning Nothing only clears the field; any other value runs Initialize, which
            ' resets hit points, rotation and hit rectangles and, in edit mode, the colours.
            lObjectInfo = value
            If value IsNot Nothing Then
                Me.Initialize()
            End If
        End Set
    End Property


    ''' <summary>
    ''' オブジェクトに重力が作用する設定になっていたらTrue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property GravityEnable As Boolean Implements IRouteControlParts.GravityEnable
        Get
            Return lGravityEnable
        End Get
        Set(value As Boolean)
            lGravityEnable = value
        End Set
    End Property


    ''' <summary>
    ''' 移動時に相手オブジェクトとのHit判定を行うならTrue(オブジェクトを実体として扱うか)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ObjectHitEnable As Boolean
        Get
            Return lObjectHitEnable
        End Get
        Set(ByVal value As Boolean)
            lObjectHitEnable = value
        End Set
    End Property

    ''' <summary>
    ''' アニメーションID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ShowAnimationId As Int32
        Get
            Return lShowAnimation
        End Get
        Set(ByVal value As Int32)
            ' The definition lookup happens before the comparison; when the ID changes and a
            ' definition exists, a fresh clone is initialised and its end callback is pointed at
            ' EndAnimation, while an ID without a definition changes the number but keeps the
            ' previous clone.
            Dim objAnim As ObjectAnimationInfo = Me.ObjectInformation.Animations(value)
            If lShowAnimation <> value Then
                lShowAnimation = value
                If Not objAnim Is Nothing Then
                    lShowAnimationObject = objAnim.Clone()
                    lShowAnimationObject.Initialize()
                    lShowAnimationObject.SendEndAnimation = AddressOf EndAnimation

                End If
            Else
                If Not objAnim Is Nothing Then
                    ' Re-assigning the current ID restarts a non-looping animation from its
                    ' beginning; a looping one is left running.
                    If Not objAnim.LoopPlay Then
                        lShowAnimationObject.Initialize()
                        lShowAnimationObject.SendEndAnimation = AddressOf EndAnimation
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' アニメーション情報オブジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ShowAnimationObject As ObjectAnimationInfo
        Get
            Return lShowAnimationObject
        End Get
    End Property

    ''' <summary>
    ''' オブジェクトが配置されたマップ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property PutMap As Maps
        Get
            Return lMap
        End Get
        Set(value As Maps)
            lMap = value
            ' Only the first map assigned while the stored name is still empty is recorded as the
            ' first map; the map passed then must not be Nothing.
            If lFirstMapName = "" Then
                lFirstMapName = lMap.FileName
                lFirstMapID = lMap.MapID
            End If
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトが初めに配置されたマップのID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property FirstMapID As Integer
        Get
            Return lFirstMapID
        End Get
    End Property

    ''' <summary>
    ''' オブジェクトが初めに配置されたマップの名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property FirstMapName As String
        Get
            Return lFirstMapName
        End Get
    End Property

    ''' <summary>
    ''' 透過度
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Alpha As Int32
        Get
            Return lAlpha
        End Get
        Set(ByVal value As Int32)
            ' Clamps to 0 to 255, so 300 becomes 255 and -5 becomes 0.
            If value > INIT_COLOR Then
                lAlpha = INIT_COLOR
            ElseIf value < 0 Then
                lAlpha = 0
            Else
                lAlpha = value
            End If

            If lShowDevice IsNot Nothing Then
                ' The new alpha is pushed to the chips only for objects that are not free-sized;
                ' free-sized ones receive it from Render's colour pass.
                If Not lObjectInfo.FreeSizeEnable Then
                    For i = 0 To ChipVertexX - 1
                        For l = 0 To ChipVertexY - 1
                            If chpObject(i, l).vertex IsNot Nothing Then
                                lShowDevice.DxObj.SetColor(lAlpha, lColorR, lColorG, lColorB, chpObject(i, l))
                            End If
                        Next
                    Next
                End If
                If (lShowStrEng IsNot Nothing) And lStrEnable Then
                    lShowStrEng.ChangeAlpha(lAlpha)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 加速度ベクトル
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property AcclelationVec As Vector
        Get
            Return lAccVector
        End Get
    End Property

    ''' <summary>
    ''' 加速度ベクトルをゼロにする
    ''' </summary>
    ''' <remarks></remarks>
    Sub ResetAccelalationVec()
        ' Called at the end of every AddSpeed step: acceleration starts from zero, the current
        ' speed becomes the baseline for the next whole-vector assignment and the accumulated
        ' modifier is discarded.
        lAccVector.X1 = 0
        lAccVector.Y1 = 0
        lbeforeSpdVec = lSpeedVector.DeepClone()
        lModefyVec = New Vector(0, 0)
    End Sub

    ''' <summary>
    ''' SpeedVectorの差分から加速度ベクトルを計算
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub CalcAccelalationVec(ByVal sender As Object, ByVal e As vecChangeValueEventArgs) Handles lSpeedVector.ChangeValue
        ' With acceleration unlocked, the acceleration becomes the component change plus the
        ' modifier, so X going from 3 to 5 with a modifier of 0.5 gives 2.5; while locked, the
        ' reverse change is added to the modifier so the locked change is cancelled out of the
        ' next acceleration reading.
        If lSpeedVector IsNot Nothing Then
            If Not Me.flgLockAccVecEn Then
                lAccVector.X1 = e.afterX - e.beforeX
                lAccVector.Y1 = e.afterY - e.beforeY

                lAccVector.X1 += lModefyVec.X1
                lAccVector.Y1 += lModefyVec.Y1

            Else
                lModefyVec.X1 += e.beforeX - e.afterX
                lModefyVec.Y1 += e.beforeY - e.afterY
            End If
        End If
    End Sub

    ''' <summary>
    ''' オブジェクトの移動ベクトル
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property SpeedVector As Vector Implements IRouteControlParts.SpeedVector
        Get
            Return lSpeedVector
        End Get
        Set(value As Vector)
            '移動ベクトル変更後の差分を計算
            If lSpeedVector IsNot Nothing Then
                If Not Me.flgLockAccVecEn Then
                    ' Unlocked, acceleration is recomputed from VectorManage.VectorSubtraction of
                    ' the baseline snapshot and the new vector, plus the modifier; locked, the
                    ' difference between the old and new vector is folded into the modifier
                    ' instead.
                    lAccVector = VectorManage.VectorSubtraction(lbeforeSpdVec, value)
                    lAccVector = VectorManage.VectorAdd(lAccVector, lModefyVec)
                Else
                    lModefyVec = VectorManage.VectorAdd(VectorManage.VectorSubtraction(lSpeedVector, value), lModefyVec)
                End If
            End If

            ' The new instance replaces the old one, and each axis is then clamped to the
            ' definition's maximum while keeping its sign, so with MaxVelocityX 8 an X of -12
            ' becomes -8; this requires the definition to be set.
            lSpeedVector = value
            Dim mX As Double = 1
            Dim mY As Double = 1
            If SpeedVector.X1 < 0 Then mX = -1
            If SpeedVector.Y1 < 0 Then mY = -1
            If Math.Abs(lSpeedVector.X1) > lObjectInfo.MaxVelocityX Then
                SpeedVector.X1 = mX * lObjectInfo.MaxVelocityX
            End If
            If Math.Abs(lSpeedVector.Y1) > lObjectInfo.MaxVelocityY Then
                SpeedVector.Y1 = mY * lObjectInfo.MaxVelocityY
            End If
        End Set
    End Property

    ''' <summary>
    ''' AccelalationVecの外部操作を無効化させる
    ''' </summary>
    Sub LockAccVecRefresh()
        ' AddSpeed locks around its near-zero snapping so that those tiny corrections are kept in
        ' the modifier rather than reported as acceleration.
        flgLockAccVecEn = True
    End Sub

    ''' <summary>
    ''' 加速度ベクトルの外部操作を可能にする
    ''' </summary>
    Sub UnlockAccVecRefresh()
        flgLockAccVecEn = False
    End Sub

    Property GravityAcceleration As Decimal
        Get
            ' Exposes the definition's Mass; reads and writes go to the object held in
            ' ObjectInformation, and HitChipCheck passes it to AddFriction as the load factor.
            Return ObjectInformation.Mass
        End Get
        Set(value As Decimal)
            ObjectInformation.Mass = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトが参照するオブジェクトリストのID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ObjectID As Integer
        Get
            Return lObjectID
        End Get
        Set(ByVal value As Integer)
            lObjectID = value
            ' IDs below 1 are stored without any lookup; otherwise RefObjectList must already be
            ' set, the definition is fetched from it and Initialize runs only when the lookup
            ' returns something.
            If value >= 1 Then
                lObjectInfo = RefObjectList(lObjectID)
                If lObjectInfo IsNot Nothing Then
                    Initialize()
                End If
            End If
        End Set
    End Property

    Private Sub lPositionVector_ChangeValue(sender As Object, e As vecChangeValueEventArgs) Handles lPositionVector.ChangeValue
        Dim dif As Double = Math.Abs(e.afterX - e.beforeX)
    End Sub
    ''' <summary>
    ''' オブジェクトの座標
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property PositionVector As Vector Implements IRouteControlParts.PositionVector
        Get
            ' Created on first access from the current integer X and Y, so reading it before any
            ' movement gives the placed position.
            If lPositionVector Is Nothing Then
                lPositionVector = New Vector(Me.X, Me.Y)
            End If
            Return lPositionVector
        End Get
    End Property

    ''' <summary>
    ''' オブジェクトの座標
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property X As Integer Implements IRouteControlParts.X
        Get
            Return lX
        End Get
        Set(ByVal value As Integer)
            ' The value is applied only when the sum of the old and new coordinate lies strictly
            ' inside the Int32 range, and chips are repositioned only when a draw device exists.
            If lX + value < Int32.MaxValue And lX + value > Int32.MinValue Then
                lX = value
                If lShowDevice IsNot Nothing Then
                    SetChipPosition()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの座標
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Y As Integer Implements IRouteControlParts.Y
        Get
            Return lY
        End Get
        Set(ByVal value As Integer)
            ' Same rule as X for the vertical coordinate.
            If lY + value < Int32.MaxValue And lY + value > Int32.MinValue Then
                lY = value
                If lShowDevice IsNot Nothing Then
                    SetChipPosition()

                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 移動ルート
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Routes() As RouteInformation
        Get
            Return lRoutes
        End Get
        Set(ByVal value As RouteInformation)
            lRoutes = value
        End Set
    End Property

    Property RectangleColor As Int32
        Get
            Return lShowColor
        End Get
        Set(ByVal value As Int32)
            lShowColor = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the drawer on first use; text is sent only while string drawing is enabled, and
    ''' AddFlag True appends to the drawer's current text because SetString passes the negation as
    ''' its replace argument.
    ''' </summary>
    Sub AcceptShowString(ByVal AddFlag As Boolean, Optional ByVal setParam As EventParameter = Nothing)
        If lShowStrEng Is Nothing Then
            InitializeStringEnging(False)
        End If
        If lStrEnable Then
            SetString(AddFlag, setParam)
        End If
    End Sub
    ''' <summary>
    ''' Re-sends the whole text; the drawer must already exist, and unlike AcceptShowString this
    ''' does not check lStrEnable.
    ''' </summary>
    Sub UpdateText()
        SetString(False)
    End Sub

    ''' <summary>
    ''' Needs lShowStrEng to exist; the text follows the camera lock of the current map, or no lock
    ''' when there is no map, and the current alpha is applied again after the command.
    ''' </summary>
    Sub SetString(ByVal flgAdd As Boolean, Optional ByVal setParam As EventParameter = Nothing)
        If lShowDevice IsNot Nothing Then
            Dim ShowSync As Boolean
            If lMap IsNot Nothing Then
                ShowSync = lMap.LockCameraEnable
            Else
                ShowSync = False
            End If
            lShowStrEng.InputCommand(lShowString, Not flgAdd, setParam, lStrOffsetX, lStrOffsetY, ShowSync)

            lShowStrEng.ChangeAlpha(lAlpha)

        End If
    End Sub

    ''' <summary>
    ''' セーブ用文字列を出力
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function OutputSaveStr() As String
        ' Writes one value per line in a fixed order that InputLoadStr reads back: layer and
        ' render rank share one comma-separated line, Booleans appear as True or False, the text
        ' block appears only when string drawing is on, and the data-item block only when items
        ' exist.
        OutputSaveStr = ""
        OutputSaveStr &= lX & vbCrLf
        OutputSaveStr &= lY & vbCrLf
        OutputSaveStr &= Me.ID & vbCrLf
        OutputSaveStr &= lAlpha & vbCrLf
        OutputSaveStr &= lObjectID & vbCrLf
        OutputSaveStr &= Me.GravityEnable & vbCrLf
        OutputSaveStr &= lVisible & vbCrLf
        OutputSaveStr &= lStrTag & vbCrLf
        OutputSaveStr &= lSetTraceEnable & vbCrLf
        OutputSaveStr &= lTag & vbCrLf
        OutputSaveStr &= CStr(Me.LayerID) & "," & CStr(lRenderRank) & vbCrLf
        OutputSaveStr &= lWidth & vbCrLf
        OutputSaveStr &= lHeight & vbCrLf
        OutputSaveStr &= flgOutsideForceEn & vbCrLf

        OutputSaveStr &= lName & vbCrLf

        ' The text sits between its markers and may span several lines; the four settings after
        ' CMD_STREND are read back as single lines.
        If lStrEnable Then

            OutputSaveStr &= CMD_STRSTART & vbCrLf
            OutputSaveStr &= ShowString() & vbCrLf
            OutputSaveStr &= CMD_STREND & vbCrLf
            OutputSaveStr &= lStrOffsetX & vbCrLf
            OutputSaveStr &= lStrOffsetY & vbCrLf
            OutputSaveStr &= lStrEnable & vbCrLf
            OutputSaveStr &= lCharSpeed & vbCrLf
        End If
        OutputSaveStr &= flgDuplicationEnable & vbCrLf

        ' The end marker is written without a trailing line break, so it is the last line of the
        ' text.
        If lPutObjDataItemList.Count > 0 Then
            OutputSaveStr &= CMD_SETDATAITEMSTART & vbCrLf
            OutputSaveStr &= lPutObjDataItemList.OutputSaveStr() & vbCrLf
            OutputSaveStr &= CMD_SETDATAITEMEND
        End If

    End Function

    ''' <summary>
    ''' セーブ文字列をロード
    ''' </summary>
    ''' <param name="setStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function InputLoadStr(ByVal setStr As String, ByVal setRefObjectList As ObjectList, ByVal setMap As Maps) As Boolean
        ' Reads the lines in the order OutputSaveStr writes them; RefObjectList and the map are
        ' set first because ObjectID looks the definition up and Initialize needs it, and size is
        ' applied only after the definition exists because the Width and Height setters depend on
        ' it.
        Dim textStr As New System.IO.StringReader(setStr)
        Dim rStr As String, mStr As String, getStr As String
        Dim cmdStr As String
        Dim RectStr As String
        Dim StrTmp() As String
        RefObjectList = setRefObjectList
        Me.PutMap = setMap
        X = CInt(textStr.ReadLine)
        Y = CInt(textStr.ReadLine)
        Me.ID = CInt(textStr.ReadLine)
        ' Alpha is written to the field directly, bypassing the clamp; Initialize, triggered by
        ' ObjectID on the next line, keeps it in game mode unless it is still 255.
        lAlpha = CInt(textStr.ReadLine)
        ObjectID = CInt(textStr.ReadLine)
        Me.GravityEnable = CBool(textStr.ReadLine)
        lVisible = CBool(textStr.ReadLine)
        lStrTag = textStr.ReadLine()
        ' An ID that does not resolve ends the load with False before the optional fields are
        ' read.
        If lObjectInfo Is Nothing Then Return False

        rStr = textStr.ReadLine()
        ' VB compares a Nothing string like an empty one, so this holds for any non-empty line; an
        ' empty line or the end of input skips both the trace flag and the tag line.
        If rStr <> Nothing Or rStr <> "" Then
            lSetTraceEnable = CBool(rStr)
            lTag = textStr.ReadLine
        End If

        mStr = textStr.ReadLine()
        Dim cmdCount As Integer
        If mStr <> Nothing Or mStr <> "" Then

            ' The line is split at its comma into at most two values; a line with one value sets
            ' only the layer and keeps the current render rank.
            StrTmp = LoadCommaCmd.InputLoadStr(mStr, 2, cmdCount)

            Me.LayerID = CInt(StrTmp(0))
            If cmdCount = 2 Then
                lRenderRank = CInt(StrTmp(1))
            End If
        End If


        RectStr = textStr.ReadLine
        If RectStr <> Nothing Or RectStr <> "" Then
            ' Goes through the property setters, so the saved size takes effect only for free-size
            ' objects and the definition's size stays for the others.
            Width = CInt(RectStr)
            Height = CInt(textStr.ReadLine)
        End If

        getStr = textStr.ReadLine
        If getStr <> Nothing Or getStr <> "" Then
            ' The saved flag is applied only when the definition leaves the choice open (None);
            ' AddForce and ForceIgnore keep the value Initialize set.
            If Me.lObjectInfo.OutForceEffect = MapObjects.OutForceSettings.None Then
                flgOutsideForceEn = CBool(getStr)
            End If
        End If
        lName = textStr.ReadLine

        ' The line after the name is either the text start marker or, when no text was saved,
        ' already the duplication flag.
        cmdStr = textStr.ReadLine
        If cmdStr = CMD_STRSTART Then
            Dim getStrTmp As String = ""
            Dim getStrAdd As String = ""
            ' Lines are joined with CRLF until the end marker, so "Hello" followed by "World"
            ' becomes "Hello" CRLF "World".
            Do
                getStrAdd = textStr.ReadLine
                If getStrAdd = CMD_STREND Then Exit Do 'ぬける
                If getStrTmp <> "" Then
                    getStrTmp &= vbCrLf
                End If
                getStrTmp = getStrTmp & getStrAdd

            Loop
            lShowString = getStrTmp
            lStrOffsetX = CInt(textStr.ReadLine)
            lStrOffsetY = CInt(textStr.ReadLine)
            lStrEnable = CBool(textStr.ReadLine)
            lCharSpeed = CInt(textStr.ReadLine)
            ' Sent only after the offsets, enable flag and speed have been read, so the drawer
            ' receives the loaded settings.
            AcceptShowString(False)
            mStr = textStr.ReadLine
        Else
            ' Without a text block the line just read is reused as the duplication flag and string
            ' drawing is turned off.
            mStr = cmdStr
            lStrEnable = False
        End If
        ' Only the literal text True or False is applied; anything else leaves the default of
        ' True.
        If mStr = "True" Or mStr = "False" Then
            flgDuplicationEnable = CBool(mStr)
        End If

        mStr = textStr.ReadLine

        ' The lines between the markers are rejoined with CRLF and parsed by a new data-item list,
        ' which replaces the current one only when the end marker is found.
        If mStr = CMD_SETDATAITEMSTART Then

            Dim textStr2 As String = ""

            Do
                mStr = textStr.ReadLine()
                If mStr = CMD_SETDATAITEMEND Then
                    lPutObjDataItemList = New SetPutObjDataItemList
                    lPutObjDataItemList.InputLoadStr(textStr2)
                    Exit Do
                Else
                    textStr2 &= mStr & vbCrLf
                End If
            Loop
        End If

        ' Prepares database, hit bounds and chips without queuing the creation event.
        SetupLoadPutObj(False)

        textStr.Close()
        textStr.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' オブジェクトに設定されているデータベースをコピーしてゲーム用にする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetObjectDataBase()
        ' Runs only when the definition enables a database and no copy exists yet: the
        ' definition's database is deep-copied and saved data items are applied to the copy, so
        ' later calls keep the first copy and its changes.
        If Me.lObjectInfo.ObjectDatabaseEnable Then
            If lPutObjDatabase Is Nothing Then
                lPutObjDatabase = lObjectInfo.ObjectDataBase.DeepClone
                If Me.lPutObjDataItemList.Count > 0 Then
                    lPutObjDataItemList.SetDataItem(lPutObjDatabase)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the database copy exists before the creation event can read it, hit bounds
    ''' and grid size are set before any hit test, and chips are built last; PutMap must already be
    ''' set because SetupHit reads its grid size.
    ''' </summary>
    Protected Friend Sub SetupLoadPutObj(Optional ByVal RaiseEvent_Start As Boolean = True)

        SetObjectDataBase() '1

        SetHitObjMostOutsideRect()  '2
        SetupHit()  '3

        If RaiseEvent_Start Then
            getEvent_Start()    '4
        End If

        CheckVertex()


    End Sub
    Private Sub SetupHit()
        ' Floors the object size in grid cells, so width 50 on a 16-pixel grid gives 3.
        lEditWidth = Math.Floor(lWidth / PutMap.EditWidth)
        lEditHeight = Math.Floor(lHeight / PutMap.EditHeight)
        lHitInitialized = True
    End Sub
    ''' <summary>
    ''' Returns without queuing when keys are disabled, no key events are defined or the previous
    ''' key event is still running; a deep copy of the list is queued so running it leaves the
    ''' definition's list unchanged.
    ''' </summary>
    Sub getEvent_Key()
        If Not Me.KeyEnable Then
            Exit Sub
        End If
        Dim cSL As EventStartList.EventStartListItem, mEL As EventList
        cSL = Me.ObjectInformation.EventStart_PushKey
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventKey Then Exit Sub
        mEL = cSL.Events.DeepClone()
        Projects.RunEventEngine.IntoEventPool(AddressOf getEventEnd_Key, mEL, cSL.Name, lMap, Me, Nothing)
        RunningEventKey = True
        cSL = Nothing

    End Sub
    Private Sub getEventEnd_Key()
        RunningEventKey = False
    End Sub

    ''' <summary>
    ''' Key-release counterpart of getEvent_Key with its own running flag, so a press and a release
    ''' event can run at the same time.
    ''' </summary>
    Sub getEvent_KeyUp()
        If Not Me.KeyEnable Then
            Exit Sub
        End If
        Dim cSL As EventStartList.EventStartListItem, mEL As EventList
        cSL = Me.ObjectInformation.EventStart_KeyUp
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventKeyUp Then Exit Sub
        mEL = cSL.Events.DeepClone()
        Projects.RunEventEngine.IntoEventPool(AddressOf getEventEnd_KeyUp, mEL, cSL.Name, lMap, Me, Nothing)
        RunningEventKeyUp = True
        cSL = Nothing
    End Sub
    Private Sub getEventEnd_KeyUp()
        RunningEventKeyUp = False
    End Sub
    ''' <summary>
    ''' Queues the creation event at most once per object and never in edit mode; movement is paused
    ''' until getEventEnd_Start runs, and the object counts as started even when no creation events
    ''' are defined.
    ''' </summary>
    Protected Friend Sub getEvent_Start()
        If flgObjectStarted = False And flgEditMode = False Then
            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_CreatePutObject
            If Me.ObjectInformation.EventStart_CreatePutObject.Events IsNot Nothing Then
                lSpeedAddEnable_internal = False
                Projects.RunEventEngine.IntoEventPool(AddressOf getEventEnd_Start, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)
            End If
            cSL = Nothing
            flgObjectStarted = True
        End If
    End Sub
    Private Sub getEventEnd_Start()
        lSpeedAddEnable_internal = True
    End Sub
    ''' <summary>
    ''' The list of objects hit is handed to the event engine with the event, so scripts can see
    ''' which objects were touched.
    ''' </summary>
    Private Sub getEvent_Hit(ByVal HitObjs As CounterList(Of MapPutObject))
        If HitObjs IsNot Nothing And Not RunningEventHit Then

            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_ObjectHit
            If cSL.Events Is Nothing Then Exit Sub
            If cSL.Events.Count() = 0 Then Exit Sub
            Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_Hit, cSL.Events.DeepClone(), cSL.Name, lMap, Me, HitObjs, True)
            RunningEventHit = True
            cSL = Nothing
        End If
    End Sub
    Private Sub getEndEvent_Hit()
        RunningEventHit = False
    End Sub
    ''' <summary>
    ''' Queued by HitObjectCheck when the outer bounds of an object that this one had entered stop
    ''' overlapping.
    ''' </summary>
    Private Sub getEvent_HitOut(ByVal OutHitObj As MapPutObject)
        If OutHitObj IsNot Nothing And Not RunningEventHitOut Then
            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_ObjectHitOut
            If cSL.Events Is Nothing Then Exit Sub
            If cSL.Events.Count() = 0 Then Exit Sub
            Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_HitOut, cSL.Events.DeepClone(), cSL.Name, lMap, Me, OutHitObj)
            RunningEventHitOut = True
            cSL = Nothing
        End If
    End Sub
    Private Sub getEndEvent_HitOut()
        RunningEventHitOut = False
    End Sub
    ''' <summary>
    ''' HitCheck calls this when the other rectangle is above this one's centre, meaning this object
    ''' was struck on its top side.
    ''' </summary>
    Private Sub getEvent_HitTop(ByVal HitObj As MapPutObject)
        If Not HitObj Is Nothing And Not RunningEventHitTop Then
            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_ObjectHit_Top
            If cSL.Events Is Nothing Then Exit Sub
            If cSL.Events.Count() = 0 Then Exit Sub
            Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_HitTop, cSL.Events.DeepClone(), cSL.Name, lMap, Me, HitObj)
            RunningEventHitTop = True
            cSL = Nothing
        End If
    End Sub
    Private Sub getEndEvent_HitTop()
        RunningEventHitTop = False
    End Sub
    ''' <summary>
    ''' Called when the other rectangle is below this one's centre.
    ''' </summary>
    Private Sub getEvent_HitBottom(ByVal HitObj As MapPutObject)
        If Not HitObj Is Nothing And Not RunningEventHitBottom Then
            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_ObjectHit_Bottom
            If cSL.Events Is Nothing Then Exit Sub
            If cSL.Events.Count() = 0 Then Exit Sub
            Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_HitBottom, cSL.Events.DeepClone(), cSL.Name, lMap, Me, HitObj)
            RunningEventHitBottom = True
            cSL = Nothing
        End If
    End Sub
    Private Sub getEndEvent_HitBottom()
        RunningEventHitBottom = False
    End Sub

    ''' <summary>
    ''' Called when the other rectangle is to the left of this one's centre.
    ''' </summary>
    Private Sub getEvent_HitLeft(ByVal HitObj As MapPutObject)
        If Not HitObj Is Nothing And Not RunningEventHitLeft Then
            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_ObjectHit_Left
            If cSL.Events Is Nothing Then Exit Sub
            If cSL.Events.Count() = 0 Then Exit Sub
            Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_HitLeft, cSL.Events.DeepClone(), cSL.Name, lMap, Me, HitObj)
            RunningEventHitLeft = True
            cSL = Nothing
        End If
    End Sub
    Private Sub getEndEvent_HitLeft()
        RunningEventHitLeft = False
    End Sub

    ''' <summary>
    ''' Called when the other rectangle is to the right of this one's centre.
    ''' </summary>
    Private Sub getEvent_HitRight(ByVal HitObj As MapPutObject)
        If Not HitObj Is Nothing And Not RunningEventHitRight Then
            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_ObjectHit_Right
            If cSL.Events Is Nothing Then Exit Sub
            If cSL.Events.Count() = 0 Then Exit Sub
            Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_HitRight, cSL.Events.DeepClone(), cSL.Name, lMap, Me, HitObj)
            RunningEventHitRight = True
            cSL = Nothing
        End If
    End Sub
    Private Sub getEndEvent_HitRight()
        RunningEventHitRight = False
    End Sub

    ''' <summary>
    ''' Queued from HitObjectCheck for traffic-to-traffic contacts and from HitChipCheck once per
    ''' rectangle that a line or tile resolved.
    ''' </summary>
    Private Sub getEvent_TrafficHit()
        Dim cSL As EventStartList.EventStartListItem
        cSL = Me.ObjectInformation.EventStart_TrafficHit
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventTrafficHit Then Exit Sub
        Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_TrafficHit, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)

        RunningEventTrafficHit = True
        cSL = Nothing
    End Sub
    Private Sub getEndEvent_TrafficHit()
        RunningEventTrafficHit = False
    End Sub
    ''' <summary>
    ''' Unlike the hit events, the traffic-side handlers set their running flag before queuing.
    ''' </summary>
    Private Sub getEvent_TrafficTop()
        Dim cSL As EventStartList.EventStartListItem
        cSL = Me.lObjectInfo.EventStart_Traffic_Top
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventTrafficTop Then Exit Sub
        RunningEventTrafficTop = True
        Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_TrafficTop, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)
        cSL = Nothing
    End Sub
    Private Sub getEndEvent_TrafficTop()
        RunningEventTrafficTop = False
    End Sub
    Private Sub getEvent_TrafficBottom()
        Dim cSL As EventStartList.EventStartListItem
        cSL = Me.ObjectInformation.EventStart_Traffic_Bottom
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventTrafficBottom Then Exit Sub
        RunningEventTrafficBottom = True
        Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_TrafficBottom, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)
        cSL = Nothing
    End Sub
    Private Sub getEndEvent_TrafficBottom()
        RunningEventTrafficBottom = False
    End Sub
    Private Sub getEvent_TrafficLeft()
        Dim cSL As EventStartList.EventStartListItem
        cSL = Me.lObjectInfo.EventStart_Traffic_Left
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventTrafficLeft Then Exit Sub
        RunningEventTrafficLeft = True
        Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_TrafficLeft, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)
        cSL = Nothing
    End Sub
    Private Sub getEndEvent_TrafficLeft()
        RunningEventTrafficLeft = False
    End Sub
    Private Sub getEvent_TrafficRight()
        Dim cSL As EventStartList.EventStartListItem
        cSL = Me.ObjectInformation.EventStart_Traffic_Right
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventTrafficRight Then Exit Sub
        RunningEventTrafficRight = True
        Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_TrafficRight, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)
        cSL = Nothing
    End Sub
    Private Sub getEndEvent_TrafficRight()
        RunningEventTrafficRight = False
    End Sub
    ''' <summary>
    ''' Render calls this on every frame; it does nothing in edit mode or while the previous run is
    ''' still active, so the loop event restarts only after it finishes.
    ''' </summary>
    Private Sub getEvent_While()
        Dim cSL As EventStartList.EventStartListItem
        cSL = Me.ObjectInformation.EventStart_While
        If cSL.Events Is Nothing Then Exit Sub
        If cSL.Events.Count() = 0 Then Exit Sub
        If RunningEventWhile Then Exit Sub
        If flgEditMode Then Exit Sub
        RunningEventWhile = True
        Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_While, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)
        cSL = Nothing
    End Sub
    Private Sub getEndEvent_While()
        RunningEventWhile = False
    End Sub
    ''' <summary>
    ''' Queued at most once while its flag is set; callers decide when an object has died.
    ''' </summary>
    Protected Friend Sub getEvent_Death()
        If Not flgDeathEventRunning Then
            Dim cSL As EventStartList.EventStartListItem
            cSL = Me.ObjectInformation.EventStart_Death
            If cSL.Events IsNot Nothing Then
                Projects.RunEventEngine.IntoEventPool(AddressOf getEventEnd_Death, cSL.Events.DeepClone(), cSL.Name, lMap, Me, Nothing)
            End If
            cSL = Nothing
            flgDeathEventRunning = True
        End If
    End Sub
    Private Sub getEventEnd_Death()
        flgDeathEventRunning = False
    End Sub
    Sub getEvent_FromID(ByVal EventStartID As Int32)

    End Sub

    ''' <summary>
    ''' When no custom centre is enabled the centre is recomputed from the current size on every
    ''' call, so a 64 by 32 object rotates about (32, 16) and keeps doing so after a resize.
    ''' </summary>
    Protected Friend Sub SetRotateCenter()
        If RotateCenterEnable = False Then
            RotateCenterX = lWidth / 2
            RotateCenterY = lHeight / 2
        End If
    End Sub
    ''' <summary>
    ''' 配置オブジェクトの座標によってポリゴン設定を変更する
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Sub SetChipPosition()
        ' Moves existing chips without rebuilding them, except that the nine split segments are
        ' rebuilt on every call while an animation is selected.
        If lObjectInfo Is Nothing Then Exit Sub
        Dim StrangeW, StrangeH, posX, posY, vx, vy, Stx, Sty, cntX, cntY As Integer
        If Me.chpObject IsNot Nothing Then
            ' In wrap mode each tile (i, l) sits at the position plus i times the frame width and
            ' l times the frame height, so with a 32-pixel frame and X 100 the columns start at
            ' 100, 132 and 164; every tile is rotated about the same centre.
            If lObjectInfo.WrapMode And Me.lShowAnimationObject IsNot Nothing Then
                With Me.lShowAnimationObject.AnimationRects.Item(0)
                    StrangeW = .Width
                    StrangeH = .Height

                End With
                For i = 0 To ChipVertexX - 1
                    For l = 0 To ChipVertexY - 1
                        If chpObject(i, l).vertex IsNot Nothing Then
                            lShowDevice.DxObj.SetPosition(chpObject(i, l), lX + i * StrangeW, lY + l * StrangeH)
                            If lRotateEnable Then
                                SetRotateCenter()
                                lShowDevice.DxObj.RotateChip(chpObject(i, l), lRotateRadian, RotateCenterX, RotateCenterY)
                            End If
                        End If
                    Next
                Next
            Else
                ' Outside wrap mode only the single chip at (0, 0) is moved and rotated.
                If chpObject(0, 0).vertex IsNot Nothing Then
                    lShowDevice.DxObj.SetPosition(chpObject(0, 0), lX, lY)
                    If lRotateEnable Then
                        SetRotateCenter()
                        lShowDevice.DxObj.RotateChip(chpObject(0, 0), lRotateRadian, RotateCenterX, RotateCenterY)
                    End If
                End If
            End If
        End If

        ' All nine segments are processed; when split drawing is off or the definition has no
        ' animations, each one is rebuilt as a 1 by 1 chip of zero size at the origin with an
        ' empty texture range.
        If lShowAnimationObject IsNot Nothing Then
            For l = 0 To 8
                posX = 0
                posY = 0
                vx = 0
                vy = 0
                Stx = 0
                Sty = 0
                StrangeW = 0
                StrangeH = 0
                cntX = 1
                cntY = 1
                If Me.lShowAnimationObject.SplitEnable AndAlso Me.ObjectInformation.Animations.Count > 0 Then


                    With Me.ObjectInformation.Animations.Item(0).AnimationRects.Item(0)

                        ' Rows: segments 0 to 2 take the top border height, 3 to 5 the remaining
                        ' middle and 6 to 8 the bottom border; height 100 with YTop 10 and YBottom
                        ' 20 puts the middle at Y + 10 with height 70 and the bottom at Y + 80
                        ' with height 20.
                        Select Case l
                            Case 0, 1, 2
                                posY = lY
                                vy = lShowAnimationObject.PictureSplitLines.YTop
                                Sty = .Y
                                StrangeH = Me.lShowAnimationObject.PictureSplitLines.YTop
                            Case 3, 4, 5
                                posY = lY + lShowAnimationObject.PictureSplitLines.YTop
                                vy = lHeight - Me.lShowAnimationObject.PictureSplitLines.YBottom - lShowAnimationObject.PictureSplitLines.YTop
                                Sty = .Y + lShowAnimationObject.PictureSplitLines.YTop
                                StrangeH = .Height - Me.lShowAnimationObject.PictureSplitLines.YBottom - lShowAnimationObject.PictureSplitLines.YTop
                                ' The texture height used by middle rows is capped at the drawn
                                ' height so a tile never covers more than its segment.
                                If StrangeH > vy Then StrangeH = vy
                            Case 6, 7, 8
                                posY = lY + Me.lShowAnimationObject.PictureSplitLines.YTop + (lHeight - Me.lShowAnimationObject.PictureSplitLines.YBottom - lShowAnimationObject.PictureSplitLines.YTop)
                                vy = Me.lShowAnimationObject.PictureSplitLines.YBottom
                                Sty = .Y + lShowAnimationObject.PictureSplitLines.YTop + lShowAnimationObject.PictureSplitLines.YBottom
                                StrangeH = Me.lShowAnimationObject.PictureSplitLines.YBottom
                        End Select

                        ' Columns work the same way: width 120 with borders 8 and 8 puts the
                        ' middle column at X + 8, 104 wide, and the right column at X + 112.
                        Select Case l
                            Case 0, 3, 6
                                posX = lX
                                vx = Me.lShowAnimationObject.PictureSplitLines.XLeft
                                Stx = .X
                                StrangeW = Me.lShowAnimationObject.PictureSplitLines.XLeft
                            Case 1, 4, 7
                                posX = lX + Me.lShowAnimationObject.PictureSplitLines.XLeft
                                vx = lWidth - Me.lShowAnimationObject.PictureSplitLines.XRight - Me.lShowAnimationObject.PictureSplitLines.XLeft
                                Stx = .X + vx
                                StrangeW = .Width - Me.lShowAnimationObject.PictureSplitLines.XRight - Me.lShowAnimationObject.PictureSplitLines.XLeft
                                ' The texture width of middle columns is capped at the drawn width
                                ' in the same way.
                                If StrangeW > vx Then StrangeW = vx
                            Case 2, 5, 8
                                posX = (lX + lWidth) - Me.lShowAnimationObject.PictureSplitLines.XRight
                                vx = Me.lShowAnimationObject.PictureSplitLines.XRight
                                Stx = .X + (lWidth - Me.lShowAnimationObject.PictureSplitLines.XRight - Me.lShowAnimationObject.PictureSplitLines.XLeft)
                                StrangeW = Me.lShowAnimationObject.PictureSplitLines.XRight
                        End Select


                    End With

                    ' Edge segments between corners repeat along their edge and the centre repeats
                    ' in both directions, using the counts from CheckWrap_Split; corners stay 1 by
                    ' 1.
                    Select Case l
                        Case 1, 7
                            cntX = SplitChipVertexX
                            cntY = 1
                        Case 3, 5
                            cntX = 1
                            cntY = SplitChipVertexY
                        Case 4
                            cntX = SplitChipVertexX
                            cntY = SplitChipVertexY
                    End Select
                End If

                Dim flgLoad As Boolean = False

                ' An existing segment 0 passes its camera-lock state to the rebuilt chips, because
                ' MakeStandardVertex otherwise resets it.
                If Me.chpSplitObject Is Nothing Then
                    Me.chpSplitObject = New CHIP(9)(,) {}
                ElseIf Me.chpSplitObject(0) IsNot Nothing Then
                    flgLoad = Me.chpSplitObject(0)(0, 0).lockshowpos
                End If

                MakeStandardVertex(Me.chpSplitObject(l), cntX, cntY, posX, posY, vx, vy, Stx, Sty, Stx + StrangeW, Sty + StrangeH, flgLoad)
            Next
        End If
    End Sub
    ''' <summary>
    ''' With both arrays cleared, the next CheckVertex call rebuilds every chip.
    ''' </summary>
    Private Sub ClearVertex()
        chpObject = Nothing
        chpSplitObject = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the chips from scratch after re-reading colours from the definition under the same
    ''' rules as Initialize.
    ''' </summary>
    Sub UpdateVertex()
        ClearVertex()
        SetObjectColor()
        CheckVertex()
    End Sub

    ''' <summary>
    ''' ラップモード判定(画像分割なし)
    ''' </summary>
    Protected Friend Sub CheckWrap_NonSplit(Optional ByVal flgInitialized As Boolean = False)
        ' With flgInitialized the cache is cleared so the grid is rebuilt even when nothing
        ' appears to have changed.
        Dim flgVertexChanged As Boolean = False

        If flgInitialized Then
            chkWrap_bufWidth = 0
            chkWrap_bufHeight = 0
            chkWrap_BackPlayAnim = -1
        End If
        ' Only wrap-mode objects are handled here; the camera lock of the current chips is kept so
        ' it can be restored after the rebuild.
        If lObjectInfo.WrapMode = False Then Exit Sub
        Dim flgCamLocker As Boolean = False
        If chpObject IsNot Nothing Then flgCamLocker = chpObject(0, 0).lockshowpos
        ' Without a selected animation a single chip covers the whole object.
        If lShowAnimation < 1 Then
            ChipVertexX = 1
            ChipVertexY = 1
            MakeStandardVertex(chpObject, ChipVertexX, ChipVertexY, lX, lY, lWidth, lHeight)
            SetChipPosition()
            flgVertexChanged = True

        ElseIf (chkWrap_BackPlayAnim <> lShowAnimation) Or (lWidth <> chkWrap_bufWidth) Or (lHeight <> chkWrap_bufHeight) Then

            ' Tile counts are the object size divided by the first frame of the selected
            ' animation, rounded up, so width 100 over a 32-pixel frame gives 4 columns, the last
            ' of which MakeStandardVertex makes 4 pixels wide.
            Dim anim As ObjectAnimationInfo = lObjectInfo.Animations(lShowAnimation)
            If anim IsNot Nothing Then
                ChipVertexX = Math.Ceiling(lWidth / anim.AnimationRects.Item(0).Width)
                ChipVertexY = Math.Ceiling(lHeight / anim.AnimationRects.Item(0).Height)
                MakeStandardVertex(chpObject, ChipVertexX, ChipVertexY, lX, lY, lWidth, lHeight)
                SetChipPosition()
                chkWrap_BackPlayAnim = lShowAnimation
                chkWrap_bufWidth = lWidth
                chkWrap_bufHeight = lHeight
                flgVertexChanged = True
            End If
        End If

        ' MakeStandardVertex resets each chip's camera lock, so the value captured before the
        ' rebuild is written back to every new chip.
        If flgVertexChanged Then
            If chpObject IsNot Nothing Then
                For i = 0 To ChipVertexX - 1
                    For l = 0 To ChipVertexY - 1
                        chpObject(i, l).lockshowpos = flgCamLocker
                    Next
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' ラップモード判定(画像分割あり)
    ''' </summary>
    Protected Friend Sub CheckWrap_Split(Optional ByVal flgInitialized As Boolean = False)
        ' With flgInitialized the cache is cleared to force a recount.
        If flgInitialized Then
            chkSplit_bufWidth = 0
            chkSplit_bufHeight = 0
            chkSplit_BackPlayAnim = -1
        End If

        If Me.lShowAnimationObject Is Nothing Then Exit Sub


        ' Without a selected animation each split segment has a single tile.
        If lShowAnimation < 1 Then
            SplitChipVertexX = 1
            SplitChipVertexY = 1
            SetChipPosition()

        ElseIf (chkSplit_BackPlayAnim <> lShowAnimation) Or (lWidth <> chkSplit_bufWidth) Or (lHeight <> chkSplit_bufHeight) Then

            Dim slItem As ObjectAnimationInfo.SplitLine = lShowAnimationObject.PictureSplitLines
            Dim Sr, Sb, Dr, Db As Integer
            Sr = lWidth - slItem.XLeft - slItem.XRight
            Sb = lHeight - slItem.YBottom - slItem.YTop
            Dr = lShowAnimationObject.AnimationRects.Item(0).Width - slItem.XLeft - slItem.XRight
            Db = lShowAnimationObject.AnimationRects.Item(0).Height - slItem.YBottom - slItem.YTop
            ' A frame whose middle width or height is zero leaves the counts and the cache
            ' unchanged, so the check runs again next time.
            If Dr = 0 Or Db = 0 Then Exit Sub
            SplitChipVertexX = Math.Ceiling(Sr / Dr)
            SplitChipVertexY = Math.Ceiling(Sb / Db)
            SetChipPosition()
            chkSplit_BackPlayAnim = lShowAnimation
            chkSplit_bufWidth = lWidth
            chkSplit_bufHeight = lHeight

        End If
    End Sub

    ''' <summary>
    ''' アニメーションの設定を基にポリゴン設定を行う
    ''' </summary>
    Private Sub MakeStandardVertex(ByRef setChips(,) As CHIP, ChipArraySizeX As Integer, ChipArraySizeY As Integer, iX As Integer, iY As Integer, iW As Integer, iH As Integer, Optional ByVal setTexX As Integer = -1, Optional ByVal setTexY As Integer = -1, Optional ByVal setTexR As Integer = -1, Optional ByVal setTexB As Integer = -1, Optional ByVal CameraLock As Boolean = False)
        ' Fills the array passed ByRef after re-dimensioning it; the first animation's picture
        ' provides the texture, and the texture rectangle defaults to that animation's first frame
        ' when setTexB is -1.
        If lShowDevice Is Nothing Then Exit Sub
        Dim bufTx As PictureResource.Texture = Nothing

        Dim pRes As PictureResource = Nothing
        Dim i As Integer, l As Integer
        Dim cStX As Integer, cStY As Integer
        Dim px As Integer, py As Integer
        Dim pw As Integer, ph As Integer

        cStX = 0
        cStY = 0

        px = iX
        py = iY

        pw = iW
        ph = iH

        Dim StrangeW As Integer, StrangeH As Integer
        If Me.ObjectInformation.Animations.Item(0) IsNot Nothing Then
            pRes = PictureResourceList.IDPicture(Me.ObjectInformation.Animations.Item(0).PictureID)
            bufTx = pRes(lShowDevice.DxObj)
            If setTexB = -1 Then
                setTexX = Me.ObjectInformation.Animations.Item(0).AnimationRects.Item(0).X
                setTexB = Me.ObjectInformation.Animations.Item(0).AnimationRects.Item(0).Bottom
                setTexY = Me.ObjectInformation.Animations.Item(0).AnimationRects.Item(0).Y
                setTexR = Me.ObjectInformation.Animations.Item(0).AnimationRects.Item(0).Right
            End If
            ' The texture rectangle only sets the tile step used in wrap mode; AddVertex below
            ' always receives the full 0 to 1 texture range.
            StrangeW = setTexR - setTexX
            StrangeH = setTexB - setTexY
        End If

        ' Zero or negative counts are raised to 1 so at least one chip is created.
        If ChipArraySizeX <= 0 Then ChipArraySizeX = 1
        If ChipArraySizeY <= 0 Then ChipArraySizeY = 1
        ReDim setChips(ChipArraySizeX, ChipArraySizeY)


        For i = 0 To ChipArraySizeX - 1
            For l = 0 To ChipArraySizeY - 1

                ' Outside wrap mode every chip gets the full rectangle passed in; in wrap mode
                ' tiles step by the frame size and the last column and row get the remaining width
                ' and height, clamped at zero.
                If lObjectInfo.WrapMode AndAlso Me.lShowAnimationObject IsNot Nothing Then
                    px = iX + i * StrangeW


                    If i = ChipArraySizeX - 1 And i <> 0 Then
                        ' Width 100 with 32-pixel frames and 4 columns leaves 100 - 3 × 32 = 4
                        ' pixels for the last column.
                        pw = iW - (ChipArraySizeX - 1) * StrangeW
                        If pw < 0 Then pw = 0
                        cStX = pw
                    Else
                        pw = StrangeW
                    End If

                    py = iY + l * StrangeH

                    If l = ChipArraySizeY - 1 And l <> 0 Then
                        ph = iH - (ChipArraySizeY - 1) * StrangeH
                        If ph < 0 Then ph = 0
                        cStY = ph
                    Else
                        ph = StrangeH
                    End If
                End If

                If bufTx IsNot Nothing Then
                    lShowDevice.DxObj.AddVertex(setChips(i, l), px, py, pw, ph, bufTx.ltexPicture, 0, 1.0F, 0, 1.0F, lAlpha)
                Else
                    lShowDevice.DxObj.AddVertex(setChips(i, l), px, py, pw, ph, Nothing, 0, 1.0F, 0, 1.0F, lAlpha)
                End If
                ' Each chip's camera lock is reset to the CameraLock argument, which defaults to
                ' False; callers that need to keep a lock restore it afterwards.
                setChips(i, l).lockshowpos = CameraLock
            Next
        Next
    End Sub

    ''' <summary>
    ''' ポリゴンが未生成なら生成する
    ''' </summary>
    Private Sub CheckVertex()
        ' Builds chips only when they are missing: textured chips when the first animation's
        ' picture loads, a single untextured chip at the object's rectangle when there are no
        ' animations, and nothing when the picture reports an error, so the next call tries again.
        If lShowDevice Is Nothing Then Exit Sub
        If Me.ObjectInformation Is Nothing Then Exit Sub
        Dim pRes, SplitPres As PictureResource

        If chpObject Is Nothing Then


            If Me.ObjectInformation.Animations.Count > 0 Then
                pRes = PictureResourceList.IDPicture(Me.ObjectInformation.Animations.Item(0).PictureID)
                If Not pRes.ErrorFlag Then
                    If lObjectInfo.WrapMode Then
                        CheckWrap_NonSplit(True)
                    Else
                        ChipVertexX = 1
                        ChipVertexY = 1
                        MakeStandardVertex(chpObject, ChipVertexX, ChipVertexY, lX, lY, lWidth, lHeight)
                    End If
                End If
            Else
                ReDim chpObject(0, 0)
                ChipVertexX = 1
                ChipVertexY = 1
                lShowDevice.DxObj.AddVertex(chpObject(0, 0), X, Y, lWidth, lHeight, Nothing, 0, 0, 1.0F, 1.0F, lAlpha)
            End If
        End If
        ' Split segments are built through CheckWrap_Split whenever the array or its first segment
        ' is missing and the picture loads.
        Dim flgSkip As Boolean = False
        If chpSplitObject Is Nothing Then
            flgSkip = True
        ElseIf chpSplitObject(0) Is Nothing Then
            flgSkip = True
        End If

        If flgSkip AndAlso Me.ObjectInformation.Animations.Count > 0 Then
            SplitPres = PictureResourceList.IDPicture(Me.ObjectInformation.Animations.Item(0).PictureID)
            If SplitPres.ErrorFlag Then Exit Sub

            CheckWrap_Split(True)
        End If
    End Sub

    ''' <summary>
    ''' アニメーション終了時に呼び出されるイベント
    ''' </summary>
    Public Sub EndAnimation(ByVal Index As Integer)
        ' Called by the animation clone when it ends; when the animation names a follow-up event
        ' start ID of 1 or more, that event list is queued, and no running flag limits how often
        ' this happens.
        If Me.lShowAnimationObject.NextEventStartID >= 1 Then
            Dim getID As Integer = lShowAnimationObject.NextEventStartID
            Dim getESI As EventStartList.EventStartListItem = ObjectInformation.EventStartInformation(getID)
            If getESI IsNot Nothing Then
                Projects.RunEventEngine.IntoEventPool(AddressOf getEndEvent_EndAnimation, getESI.Events.DeepClone(), getESI.Name, lMap, Me, Nothing)

            End If
        End If
    End Sub
    Private Sub getEndEvent_EndAnimation()

    End Sub

    ''' <summary>
    ''' オブジェクトの描画
    ''' </summary>
    ''' <remarks></remarks>
    Sub Render(Optional ByVal setLock As Boolean = False, Optional ByVal setLockVal As Boolean = False)
        ' Draws one frame: objects without a definition or already marked dead are skipped, hidden
        ' objects are still drawn in edit mode, chips are made sure to exist and fit,
        ' auto-rotation advances, the animation is chosen and drawn into the chips, colour is
        ' applied, polygons and text are rendered, and finally the loop event is queued.
        Dim flgAddR As Boolean = True
        If lObjectInfo Is Nothing Then Exit Sub
        If DeathFlag Then Exit Sub
        If lVisible = False And flgEditMode = False Then Exit Sub
        ' Once LockWindowPositionEnable has been set, its value overrides the caller's lock
        ' arguments for chips and text.
        If flgLockAccept Then
            setLock = True
            setLockVal = lLockWindowPosition
        End If


        CheckVertex()

        CheckWrap_NonSplit()
        CheckWrap_Split()

        ' With velocity 0.1, acceleration 0.05 and maximum 0.2, the velocity goes 0.15, 0.2, 0.25
        ' and then back to 0.2, because the check runs before adding and can pass the maximum by
        ' one step before it is snapped back.
        If lAutoRotEnable Then
            RotateRadian = RotateRadian + lRotateVelocity
            If lRotateMaxVelocity >= RotateVelocity Then
                RotateVelocity += lRotateAcceleration
            Else
                RotateVelocity = lRotateMaxVelocity
            End If
        End If
        If Me.ObjectInformation.Animations.Count > 0 Then
            ' A playing route with an animation ID of 1 or more picks the animation; without a
            ' route the first defined animation is chosen when none is set, and the caches are
            ' refreshed for it.
            Dim rs As RouteStack = lRoutes.PlayingRoute
            If Not rs Is Nothing Then
                If rs.AnimationID >= 1 Then
                    ShowAnimationId = rs.AnimationID
                End If
            Else
                If Me.ShowAnimationId < 1 Then
                    ShowAnimationId = lObjectInfo.Animations.Item(0).ID
                    CheckWrap_Split()
                    CheckWrap_NonSplit()
                End If
            End If

            ' The animation object writes its current frame into the split or the normal chips;
            ' flgAddR False then marks that the animated path drew.
            If lShowAnimationObject IsNot Nothing Then
                If lShowAnimationObject.SplitEnable Then
                    lShowAnimationObject.CheckAndDrawAnimation(Me, lShowDevice, chpSplitObject, SplitChipVertexX, SplitChipVertexY)
                Else
                    lShowAnimationObject.CheckAndDrawAnimation(Me, lShowDevice, chpObject, ChipVertexX, ChipVertexY)
                End If
                flgAddR = False
            End If

            ' Without an animation object each chip gets the first animation's frame 0, and the
            ' return value of Draw decides whether split rendering is used below.
            If flgAddR Then
                For i = 0 To ChipVertexX - 1
                    For l = 0 To ChipVertexY - 1
                        flgAddR = Me.ObjectInformation.Animations.Item(0).Draw(lShowDevice, chpObject(i, l), 0, 0, 0)
                        CheckWrap_NonSplit()
                    Next
                Next
            End If

        End If

        ' Split chips are coloured when split drawing is active, and flg records that at least one
        ' split chip was visited; otherwise the normal chips are coloured.
        If flgChangedColor Then

            Dim flg As Boolean = False
            If (Me.lShowAnimationObject IsNot Nothing) AndAlso (Me.lShowAnimationObject.SplitEnable) Then
                For j As Integer = 0 To 8
                    If (chpSplitObject IsNot Nothing) AndAlso (chpSplitObject(j) IsNot Nothing) Then
                        For ii As Integer = 0 To chpSplitObject(j).GetLength(0) - 1
                            For l As Integer = 0 To chpSplitObject(j).GetLength(1) - 1
                                If chpSplitObject(j)(ii, l).vertex IsNot Nothing Then
                                    lShowDevice.DxObj.SetColor(lAlpha, lColorR, lColorG, lColorB, chpSplitObject(j)(ii, l))
                                End If
                                flg = True
                            Next
                        Next
                    End If
                Next
            End If

            If flg = False Then

                For i = 0 To ChipVertexX - 1
                    For l = 0 To ChipVertexY - 1
                        lShowDevice.DxObj.SetColor(lAlpha, lColorR, lColorG, lColorB, chpObject(i, l))
                    Next
                Next
            End If
        Else

            ' When no colour change is pending the chips are drawn white with the current alpha.
            For i = 0 To ChipVertexX - 1
                For l = 0 To ChipVertexY - 1
                    lShowDevice.DxObj.SetColor(lAlpha, INIT_COLOR, INIT_COLOR, INIT_COLOR, chpObject(i, l))
                Next
            Next
        End If

        Dim flgSplitRenderd As Boolean = False
        ' Split polygons are drawn only when the animation object drew into them; before the first
        ' completed Render the segments are repositioned first.
        If (Me.lShowAnimationObject IsNot Nothing) AndAlso (Me.lShowAnimationObject.SplitEnable) AndAlso flgAddR = False Then

            If Me.flgFirstDraw = False Then
                Me.SetChipPosition()
            End If
            RenderSplitPolygone(setLock, setLockVal)
            flgSplitRenderd = True
        End If

        If flgSplitRenderd = False Then

            For i = 0 To ChipVertexX - 1
                For l = 0 To ChipVertexY - 1
                    ' Each chip's camera lock is set just before it is drawn when the caller or
                    ' LockWindowPositionEnable asks for it.
                    If setLock Then
                        chpObject(i, l).lockshowpos = setLockVal
                    End If
                    lShowDevice.DxObj.RenderPolygone(chpObject(i, l))
                Next
            Next
        End If


        ' The text is drawn at the object's integer position, with the lock applied first and the
        ' character speed passed only when it is not 0.
        If lStrEnable And Not lShowStrEng Is Nothing Then
            With Me.lShowStrEng

                If setLock Then
                    .LockPosition(setLockVal)
                End If
                If lShowStrEng IsNot Nothing Then
                    If lCharSpeed = 0 Then
                        .Render(Me.X, Me.Y)
                    Else
                        .Render(Me.X, Me.Y, lCharSpeed)
                    End If
                Else
                    InitializeStringEnging(True)
                End If
            End With
        End If

        ' The loop event is queued after drawing, on every frame in which the object is drawn.
        Me.flgFirstDraw = True
        getEvent_While()
    End Sub


    ''' <summary>
    ''' Uses the same per-segment counts as SetChipPosition so exactly the built tiles are drawn.
    ''' </summary>
    Private Sub RenderSplitPolygone(Optional ByVal setLock As Boolean = False, Optional ByVal setLockVal As Boolean = False)
        Dim TargetX As Integer = 1, TargetY As Integer = 1
        If chpSplitObject Is Nothing Then Exit Sub
        For i = 0 To 8
            Select Case i
                Case 1, 7
                    TargetX = SplitChipVertexX
                    TargetY = 1
                Case 3, 5
                    TargetX = 1
                    TargetY = SplitChipVertexY
                Case 4
                    TargetX = SplitChipVertexX
                    TargetY = SplitChipVertexY
                Case Else
                    TargetX = 1
                    TargetY = 1
            End Select
            For j = 0 To TargetX - 1
                For k = 0 To TargetY - 1
                    If setLock Then
                        chpSplitObject(i)(j, k).lockshowpos = setLockVal
                    End If
                    lShowDevice.DxObj.RenderPolygone(chpSplitObject(i)(j, k))
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' 移動ベクトルと移動時接触判定用ベクトルの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Sub InitializeMoveVector() Implements IRouteControlParts.InitializeMoveVector
        ' Keeps the existing speed instance and zeroes it in place, so its change handler stays
        ' attached; the position vector is only created when missing.
        If lPositionVector Is Nothing Then
            lPositionVector = New Vector(Me.X, Me.Y)
        End If
        If lSpeedVector Is Nothing Then
            lSpeedVector = New Vector(0, 0)
        Else
            Me.lSpeedVector.X1 = 0
            Me.lSpeedVector.Y1 = 0
        End If
    End Sub

    ''' <summary>
    ''' Replaces the floating position with the integer X and Y, dropping any fractional part that
    ''' AddSpeed had accumulated.
    ''' </summary>
    Sub InitializePositionVector() Implements IRouteControlParts.InitializePositionVector
        lPositionVector = New Vector(X, Y)
    End Sub

    ''' <summary>
    ''' Lets getEvent_Start queue the creation event again.
    ''' </summary>
    Sub ResetEvent()
        flgObjectStarted = False
    End Sub

    ''' <summary>
    ''' Advances the routes one step; when a route finishes without looping, or is cancelled, the
    ''' floating position is resynchronised, the speed zeroed and the route list replaced by an
    ''' empty one.
    ''' </summary>
    Sub RunRoute()
        If lRoutes IsNot Nothing Then
            If lRoutes.Count > 0 Then
                Dim getSt As RouteInformation.RunningInformation
                getSt = lRoutes.RunRoutes()
                If getSt = RouteInformation.RunningInformation.Done _
                    Or getSt = RouteInformation.RunningInformation.Canceled Then
                    If lRoutes.LoopPlay = False Or getSt = RouteInformation.RunningInformation.Canceled Then

                        InitializePositionVector()
                        InitializeMoveVector()

                        lRoutes = New RouteInformation(Me, flgEditMode)

                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Queues the event list named by the route's follow-up event start ID when it is 1 or more.
    ''' </summary>
    Public Sub GetNextRoute(ByVal Index As Integer)
        If Me.lRoutes.Item(Index).NextEventStartId >= 1 Then
            Dim getID As Integer = lRoutes.Item(Index).NextEventStartId
            Dim getESI As EventStartList.EventStartListItem = Me.ObjectInformation.EventStartInformation(getID)
            If getESI IsNot Nothing Then
                Projects.RunEventEngine.IntoEventPool(AddressOf getEventEnd_NextRoute, getESI.Events.DeepClone(), getESI.Name, lMap, Me, Nothing)

            End If
        End If
    End Sub
    Private Sub getEventEnd_NextRoute()

    End Sub

    ''' <summary>
    ''' One movement step: skipped while movement is turned off by scripts or by the creation event,
    ''' then the speed is cleaned up and clamped, integrated into the floating position, rounded
    ''' into X and Y, checked against tiles and lines, and finally acceleration is reset and gravity
    ''' added for the next step.
    ''' </summary>
    Sub AddSpeed() Implements IRouteControlParts.AddSpeed
        If Not lSpeedAddEnable Or Not lSpeedAddEnable_internal Then Exit Sub
        If Me.lPositionVector Is Nothing Then Me.InitializePositionVector()

        ' Components below 0.0001 are snapped to zero while acceleration is locked, so the snap is
        ' kept in the modifier instead of being reported as acceleration.
        LockAccVecRefresh()
        If Math.Abs(Me.SpeedVector.X1) < 0.0001 Then SpeedVector.X1 = 0
        If Math.Abs(Me.SpeedVector.Y1) < 0.0001 Then SpeedVector.Y1 = 0
        UnlockAccVecRefresh()

        ' Clamped again here because scripts may change components directly without going through
        ' the SpeedVector setter.
        Dim mX As Double = 1
        Dim mY As Double = 1
        If SpeedVector.X1 < 0 Then mX = -1
        If SpeedVector.Y1 < 0 Then mY = -1
        If Math.Abs(SpeedVector.X1) > lObjectInfo.MaxVelocityX Then
            SpeedVector.X1 = mX * lObjectInfo.MaxVelocityX
        End If
        If Math.Abs(SpeedVector.Y1) > lObjectInfo.MaxVelocityY Then
            SpeedVector.Y1 = mY * lObjectInfo.MaxVelocityY
        End If
        lVelocityY = SpeedVector.Y1
        lVelocityX = SpeedVector.X1

        ' Debug output: objects named "0", "1" and "2" record their X speed, and every third
        ' record prints the three values.
        If DebugList.Count = 0 Then
            DebugList.Add(0.0)
            DebugList.Add(0.0)
            DebugList.Add(0.0)
        End If

        If Me.Name = "0" Then
            DebugList.Item(0) = SpeedVector.X1
            DebugCnt += 1
        ElseIf Me.Name = "1" Then
            DebugList.Item(1) = SpeedVector.X1
            DebugCnt += 1
        ElseIf Me.Name = "2" Then
            DebugList.Item(2) = SpeedVector.X1
            DebugCnt += 1
        End If
        If DebugCnt = 3 Then
            DebugCnt = 0
            Console.WriteLine(DebugList(0) & "," & DebugList(1) & "," & DebugList(2))
        End If

        ' Rounding is away from zero, so 2.5 becomes 3 and -2.5 becomes -3; assigning X and Y also
        ' repositions the chips.
        Me.lPositionVector = VectorManage.VectorAdd(Me.lPositionVector, Me.SpeedVector)
        DebugFlag = False
        Me.X = Convert.ToInt32(Math.Round(Me.lPositionVector.X1, MidpointRounding.AwayFromZero))
        Me.Y = Convert.ToInt32(Math.Round(Me.lPositionVector.Y1, MidpointRounding.AwayFromZero))
        DebugFlag = True

        ' When chip friction was already computed elsewhere for this step, the tile check runs
        ' without friction; the flag is cleared right after so the next step applies friction
        ' again.
        Dim cff As Boolean = Not Me.HitInfoBuffer.flgChipFricCalced

        ' The tile check looks ahead by the current speed plus one step of gravity; the offsets
        ' are converted to Integer on the call.
        Me.HitChipCheck(SpeedVector.X1, SpeedVector.Y1 + Projects.GravityAcceleration, True, cff)
        Me.HitInfoBuffer.flgChipFricCalced = False

        Me.ResetAccelalationVec()
        Me.AddGravity()
    End Sub
    ''' <summary>
    ''' Places every group member at this object's position plus its offset and resynchronises the
    ''' member's floating position, so the member's own next AddSpeed starts from there.
    ''' </summary>
    Sub CheckMoveGroupItem()
        For Each mgi As MoveGroupItem In Me.GroupPutObjs
            mgi.PutObj.X = Convert.ToInt32(Me.X + mgi.OffsetX)
            mgi.PutObj.Y = Convert.ToInt32(Me.Y + mgi.OffsetY)
            mgi.PutObj.InitializePositionVector()
        Next
    End Sub


    ''' <summary>
    ''' Goes through the SpeedVector setter, so the added gravity is clamped to the maximum speed
    ''' and counted as acceleration.
    ''' </summary>
    Friend Sub AddGravity()
        If lGravityEnable Then
            Dim GravityVec As New Vector(0, Projects.GravityAcceleration)
            Me.SpeedVector = VectorManage.VectorAdd(Me.SpeedVector, GravityVec)

        End If
    End Sub
    ''' <summary>
    ''' Pushes the object out along the axis with the smaller overlap between its corner and the
    ''' cell corner: corner (35, 20) against cell corner (32, 16) gives 3 and 4, so X moves back by
    ''' 3.
    ''' </summary>
    Private Sub ModifyPosition(ByVal ObjCompareX As Integer, ByVal ObjCompareY As Integer, ByVal ChipX As Integer, ByVal ChipY As Integer)
        Dim flgSkip As Boolean = False

        Dim calcX As Integer = ObjCompareX - ChipX
        Dim calcY As Integer = ObjCompareY - ChipY
        If Math.Abs(calcX) <= Math.Abs(calcY) And flgSkip = False Then
            Me.X -= calcX
            PositionVector.X1 -= calcX
        Else
            Me.Y -= calcY
            PositionVector.Y1 -= calcY
        End If
    End Sub

    ''' <summary>
    ''' オブジェクトの反発力を追加する
    ''' </summary>
    ''' <param name="flgObjectAddEnable">実際に反発力を適用させるならTrue</param>
    ''' <param name="setFrictionAngle">摩擦力の角度(degree)</param>
    ''' <param name="MyReplusionVal">自分自身の反発係数</param>
    ''' <param name="PairRepulsionVal">相手オブジェクトの反発係数</param>
    ''' <param name="AddSpdPairObj">相手オブジェクトにも同様の制動力を反映させるならばTrue</param>
    ''' <returns>制動力が適用されたスピードベクトル</returns>
    ''' <remarks></remarks>
    Function AddRepulsion(ByVal flgObjectAddEnable As Boolean, ByVal setFrictionAngle As Double, ByVal MyReplusionVal As Double, Optional ByVal PairRepulsionVal As Double = 0, Optional ByVal AddSpdPairObj As Boolean = True, Optional ByVal PairPutObj As MapPutObject = Nothing) As Vector
        ' Reflects the velocity, relative to PairPutObj when given, about the surface at
        ' setFrictionAngle and scales it by the sum of both repulsion values; a velocity already
        ' moving away from the surface yields a zero vector and leaves the speed untouched.
        Dim vecAngle As Double
        Dim RepulVector As Vector
        Dim dotR As Double
        Dim insVec As Vector
        Dim scl As Decimal

        Dim rfv As New Vector(0, 0)
        Dim cv As New Vector(0, 0)
        Dim rv As New Vector(0, 0)

        Dim flgAddRepul As Boolean
        Dim rpVal As Double

        Dim repVector As New Vector(0, 0)
        Dim RFVector As New Vector(0, 0)

        flgAddRepul = False

        '摩擦軸ベクトルを単位ベクトルに変換
        rfv.X1 = Convert.ToInt32(Math.Cos(setFrictionAngle))
        ' The axis components are rounded to integers, so the angles 0, π/2, π and 3π/2 used by
        ' HitChipCheck give (1,0), (0,1), (-1,0) and (0,-1).
        rfv.Y1 = Convert.ToInt32(Math.Sin(setFrictionAngle))
        cv = VectorManage.RectangularVector(rfv, VectorManage.Direction.Front)
        rv = VectorManage.RectangularVector(rfv, VectorManage.Direction.Back)
        If (PairPutObj IsNot Nothing) Then
            ' With a partner object the reflection works on the difference of the two speeds.
            RFVector = VectorManage.VectorSubtraction(PairPutObj.SpeedVector, Me.lSpeedVector)

        Else
            RFVector = Me.lSpeedVector
        End If

        dotR = VectorManage.VectorMultiplication(cv, RFVector)

        ' A positive dot product means the velocity already points away from the surface normal,
        ' so no repulsion is produced.
        If dotR <= 0 Then
            RepulVector = cv
        Else
            Return New Vector(0, 0)
        End If

        insVec = New Vector(0, 0)

        scl = VectorManage.VectorMultiplication(RFVector, RepulVector)

        ' Standard reflection v - 2(v·n)n: if cv is (0,-1) and the speed is (3,4), the dot is -4
        ' and the result is (3,-4), which coefficients of 0.5 and 0.3 then scale to (2.4,-3.2).
        insVec = VectorManage.VectorScalarMultiplication(RepulVector, -2 * scl)
        repVector = VectorManage.VectorAdd(insVec, RFVector)

        rpVal = PairRepulsionVal + MyReplusionVal

        repVector = VectorManage.VectorScalarMultiplication(repVector, rpVal)

        vecAngle = VectorManage.VectorLength(repVector)
        ' The speed is replaced only when the reflected vector is longer than 0.01, the
        ' coefficients do not sum to zero and flgObjectAddEnable is True; the vector is returned
        ' either way.
        If vecAngle > 0.01 And rpVal <> 0 And flgObjectAddEnable Then
            Me.lSpeedVector = repVector
            flgAddRepul = True
        End If
        Return repVector
    End Function

    ''' <summary>
    ''' Outcome of SetCollision: AddSpdVec when the speed was replaced by its slide along the face,
    ''' ModefiedVec when the motion was straight into the face, Null when nothing changed.
    ''' </summary>
    Enum ColisionResult
        AddSpdVec
        ModefiedVec
        Null
    End Enum

    ''' <summary>
    ''' Removes the velocity component pointing into a face: if the speed already leaves the face,
    ''' or moves with a pair object that is leaving faster, nothing happens; otherwise the speed is
    ''' projected onto the face direction, so with a face at angle 0 and a speed of (3,5) heading
    ''' into it the result is (3,0).
    ''' </summary>
    Function SetCollision(ByVal setFaceAngle As Double, Optional ByVal pairVec As Vector = Nothing) As ColisionResult
        Dim ins_Vec As Vector, faceangle As Double
        Dim faceVec As New Vector(Math.Cos(setFaceAngle), Math.Sin(setFaceAngle))
        Dim faceRevVec As Vector = VectorManage.VectorReverse(faceVec)

        Dim vecDirection As Vector, friVector As Vector = Me.lSpeedVector
        Dim befVel As Vector


        befVel = VectorManage.RectangularVector(faceVec, VectorManage.Direction.Front)
        If VectorManage.VectorMultiplication(befVel, friVector) > 0 Then
            Return ColisionResult.Null
        End If
        If pairVec IsNot Nothing Then
            ' With a pair vector, a speed in the same general direction whose normal component is
            ' smaller than the pair's is left alone, since the pair is moving away ahead of this
            ' object.
            If VectorManage.VectorMultiplication(friVector, pairVec) > 0 And Math.Abs(VectorManage.VectorMultiplication(befVel, friVector)) < Math.Abs(VectorManage.VectorMultiplication(befVel, pairVec)) Then
                Return ColisionResult.Null
            End If
        End If
        faceangle = VectorManage.VectorMultiplication(faceVec, friVector)
        ' A speed with almost no component along the face hits it head-on; the speed then becomes
        ' the pair's speed masked by the normal direction, or zero without a pair.
        If Math.Abs(faceangle) < 0.01 Then
            Dim c As Double = VectorManage.VectorMultiplication(befVel, friVector)
            Dim cro As Double = c - (Math.PI / 2)
            If c < 0.01 Then
                Dim pvec As Vector
                If pairVec Is Nothing Then
                    pvec = New Vector(0, 0)
                Else
                    pvec = pairVec
                End If
                Dim ReversePair As New Vector(pvec.X1 * Math.Abs(befVel.X1), pvec.Y1 * Math.Abs(befVel.Y1))

                Me.lSpeedVector = ReversePair
            End If

            Return ColisionResult.ModefiedVec
        End If
        If faceangle > 0 Then
            vecDirection = faceVec
        ElseIf faceangle < 0 Then
            vecDirection = faceRevVec
        End If
        vecDirection = VectorManage.VectorNormalize(vecDirection)
        Dim rt As Double = VectorManage.VectorMultiplication(vecDirection, friVector)

        ins_Vec = VectorManage.VectorScalarMultiplication(vecDirection, rt)
        ' With a pair, the normal component removed is limited to the smaller of this object's and
        ' the pair's, so the object keeps up with a pair moving away from it.
        If Not pairVec Is Nothing Then

            Dim pFace As Double = -VectorManage.VectorMultiplication(befVel, Me.lSpeedVector)
            Dim tmpPV As Double = -VectorManage.VectorMultiplication(befVel, pairVec)

            If pFace > tmpPV Then pFace = tmpPV
            Dim ptmp As Vector = VectorManage.VectorScaling(befVel, pFace)
            ptmp = VectorManage.VectorReverse(ptmp)
            ins_Vec = VectorManage.VectorAdd(ins_Vec, ptmp)

        End If

        Me.lSpeedVector = ins_Vec
        Return ColisionResult.AddSpdVec
    End Function

#Region "陸用"

    ''' <summary>
    ''' オブジェクトの摩擦力を適用させる 戻り値は摩擦力ベクトル
    ''' </summary>
    ''' <param name="acceptFric">実際に適用させるならTrue</param>
    ''' <param name="setFrictionAngle">摩擦角度(摩擦軸ベクトルを垂直後座標系に射影したベクトル)</param>
    ''' <param name="dVal">重力方向単位ベクトルとチップ反射法線ベクトルの内積</param>
    ''' <param name="MyFrictionVal">Me(このメソッドを使っているオブジェクト)の摩擦係数</param>
    ''' <param name="HitPairFrictionVal">衝突相手の摩擦係数(ない場合は0で)</param>
    ''' <param name="HitObj">衝突相手オブジェクト</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddFriction(ByVal acceptFric As Boolean, ByVal setFrictionAngle As Double, ByVal dVal As Decimal, ByVal MyFrictionVal As Double, ByVal MyStaticFricVal As Double, Optional ByVal HitPairFrictionVal As Double = 0, Optional ByVal HitObj As MapPutObject = Nothing, Optional ByVal flgModefySpdVec As Boolean = True)

        ''ds=(重力軸負荷)*df(摩擦係数)
        'BE@Param1:acceptFric     無し           :移動ベクトルを操作するならTrue
        'BE@Param2:setFrictionAngle [-PI〜PI]      :適応する摩擦角度
        '[MAP]
        'BE@Param3:dVal    [-Gravity〜Gravity] : 摩擦係数
        'BE@Param4:MyFrictionVal [0.0〜1.0]         : オブジェクトの摩擦係数
        'BE@Param5:HitPairFrictionVal [0.0〜1.0]         : 開発中

        Dim Fric_Vector As New Vector(0, 0)
        ' Applies friction along a surface at setFrictionAngle: the force points against the
        ' motion along that axis and grows with the load dVal, the summed friction values, the
        ' speed along the axis and the part of the acceleration pressing into the surface; it is
        ' capped so it cannot reverse the motion.
        Dim RevVector As New Vector(0, 0)
        Dim FricDirection As New Vector(0, 0)
        Dim runFricVector As Vector
        Dim fricValue As Double
        Dim friInterVal As Double = MyFrictionVal + HitPairFrictionVal
        Dim spdVec As New Vector(0, 0)

        '移動方向ベクトルを作成
        If HitObj IsNot Nothing Then
            spdVec = VectorManage.VectorSubtraction(HitObj.SpeedVector, Me.SpeedVector)
        Else
            spdVec.X1 = Me.SpeedVector.X1
            spdVec.Y1 = Me.SpeedVector.Y1
        End If

        '摩擦軸ベクトルを単位ベクトルに変換
        RevVector.X1 = Math.Cos(setFrictionAngle)
        RevVector.Y1 = Math.Sin(setFrictionAngle)
        ' Perpendicular to the surface axis; only the negative part of the acceleration along this
        ' direction counts as pressure into the surface.
        Dim Prev As New Vector(Math.Cos(setFrictionAngle - (Math.PI / 2)), Math.Sin(setFrictionAngle - (Math.PI / 2)))

        '摩擦軸ベクトルを垂直後座標系に射影したベクトルを作成
        FricDirection = VectorManage.VectorReverse(RevVector)
        Dim cVal As Double = VectorManage.VectorMultiplication(RevVector, spdVec)

        Dim runVector As Vector, chngFricDir As Double
        ' The friction direction is chosen opposite to the velocity's component along the axis.
        If cVal < 0 Then
            runVector = RevVector
        Else
            runVector = FricDirection
        End If
        runVector = VectorManage.VectorNormalize(runVector)
        chngFricDir = Math.Abs(VectorManage.VectorMultiplication(spdVec, runVector))

        '摩擦力ベクトルを計算
        Dim cV As Double = VectorManage.VectorMultiplication(Prev, Me.AcclelationVec)
        If cV > 0 Then cV = 0
        cV = Math.Abs(cV)

        ' For |dVal| 1, summed friction 0.5, speed along the axis 2 and pressure 0.3, the friction
        ' length is 1 × 0.5 × 2 × 0.3 × 4 = 1.2.
        Fric_Vector = VectorManage.VectorScaling(runVector, System.Math.Abs(dVal) * friInterVal * chngFricDir * cV * 4)
        '摩擦力ベクトルの大きさを取得
        Dim FricValVector As Double = VectorManage.VectorLength(Fric_Vector)
        fricValue = VectorManage.VectorLength(spdVec)
        '移動ベクトルを反映

        runFricVector = New Vector(0, 0)

        Dim flgAddFric As Boolean = True
        Dim flgInArea As Boolean = False

        ' When friction would be longer than the speed itself, it is cut to the speed's length, so
        ' a speed of length 1 against friction 1.2 gets friction 1 and stops instead of reversing.
        If Math.Abs(fricValue) < Math.Abs(FricValVector) Then
            flgInArea = True
        End If

        If flgInArea And chngFricDir > 0.01 And flgModefySpdVec Then
            Fric_Vector = VectorManage.VectorNormalize(Fric_Vector)
            Fric_Vector = VectorManage.VectorScaling(Fric_Vector, fricValue)
            flgAddFric = True
        End If


        ' With acceptFric the speed becomes speed plus friction and that new speed is returned;
        ' without it only the friction vector is returned.
        If acceptFric Then
            If flgAddFric Then
                runFricVector = VectorManage.VectorAdd(Me.lSpeedVector, Fric_Vector)
            End If
            Me.lSpeedVector = runFricVector

        Else
            runFricVector = Fric_Vector
        End If

        Return runFricVector
    End Function

#End Region


    ''' <summary>
    ''' For free-size objects each hit rectangle is scaled from the definition size to the current
    ''' size; the coarse bounds come from the parent rectangle, scaled on a clone, or from the whole
    ''' object when the definition has none.
    ''' </summary>
    Private Sub SetHitObjMostOutsideRect()
        If Me.lObjectInfo.FreeSizeEnable Then
            For i = 0 To lHitRects.Count - 1
                lHitRects.Item(i).ConvertAnchorSize(ObjectInformation.Width, ObjectInformation.Height, Me.lWidth, Me.lHeight)
            Next
        End If
        If lObjectInfo.ParentObjectRect IsNot Nothing Then
            Dim prr As RectInfo = lObjectInfo.ParentObjectRect
            If Me.lObjectInfo.FreeSizeEnable Then

                prr = lObjectInfo.ParentObjectRect.Clone()
                prr.ConvertAnchorSize(ObjectInformation.Width, ObjectInformation.Height, Me.lWidth, Me.lHeight)

            End If
            MostOutsideObjRectX = prr.X
            MostOutsideObjRectY = prr.Y
            MostOutsideObjRectW = prr.Width
            MostOutsideObjRectH = prr.Height
        Else
            MostOutsideObjRectX = 0
            MostOutsideObjRectY = 0
            MostOutsideObjRectW = Me.lWidth
            MostOutsideObjRectH = Me.lHeight
        End If
    End Sub

    ''' <summary>
    ''' Names the side of the other object that was touched: TopSide means this object's bottom met
    ''' its top, and getMoveCoefficient reads the matching pair of coefficients; Fit is used when
    ''' the centres line up on the resolved axis.
    ''' </summary>
    Enum modefyDirection As Integer
        TopSide
        BottomSide
        LeftSide
        RightSide
        Fit
    End Enum

    ''' <summary>
    ''' Rectangle-specific coefficients replace the definition's when present; static friction is
    ''' only written from rectangle values, so otherwise the caller's value stays, and Fit leaves
    ''' all outputs unchanged when rectangle values exist.
    ''' </summary>
    Public Sub getMoveCoefficient(ByVal modefySyde As modefyDirection, ByVal myObjRect As RectInfo, ByVal pairObjRect As RectInfo, ByVal pairObj As MapPutObject, ByRef myFricVal As Double, ByRef myRepVal As Double, ByRef pairFricVal As Double, ByRef pairRepVal As Double, ByRef myStaticFricVal As Double)
        If myObjRect.MoveValueInformation Is Nothing Then
            myFricVal = Me.ObjectInformation.FrictionValue
            myRepVal = Me.ObjectInformation.ReplsionValue
        Else
            Select Case modefySyde
                Case modefyDirection.TopSide
                    myFricVal = myObjRect.MoveValueInformation.BottomFrictionValue
                    myRepVal = myObjRect.MoveValueInformation.BottomRepulsionValue
                    myStaticFricVal = myObjRect.MoveValueInformation.StaticBottomFricValue
                Case modefyDirection.BottomSide
                    myFricVal = myObjRect.MoveValueInformation.TopFrictionValue
                    myRepVal = myObjRect.MoveValueInformation.TopRepulsionValue
                    myStaticFricVal = myObjRect.MoveValueInformation.StaticTopFricValue
                Case modefyDirection.LeftSide
                    myFricVal = myObjRect.MoveValueInformation.LeftFrictionValue
                    myRepVal = myObjRect.MoveValueInformation.LeftRepulsionValue
                    myStaticFricVal = myObjRect.MoveValueInformation.StaticLeftFricValue
                Case modefyDirection.RightSide
                    myFricVal = myObjRect.MoveValueInformation.RightFrictionValue
                    myRepVal = myObjRect.MoveValueInformation.RightRepulsionValue
                    myStaticFricVal = myObjRect.MoveValueInformation.StaticRightFricValue
            End Select
        End If
        If pairObjRect.MoveValueInformation Is Nothing Then
            pairFricVal = pairObj.ObjectInformation.FrictionValue
            pairRepVal = pairObj.ObjectInformation.ReplsionValue
        Else
            Select Case modefySyde
                Case modefyDirection.TopSide
                    pairFricVal = pairObjRect.MoveValueInformation.TopFrictionValue
                    pairRepVal = pairObjRect.MoveValueInformation.TopRepulsionValue
                Case modefyDirection.BottomSide
                    pairFricVal = pairObjRect.MoveValueInformation.BottomFrictionValue
                    pairRepVal = pairObjRect.MoveValueInformation.BottomRepulsionValue
                Case modefyDirection.LeftSide
                    pairFricVal = pairObjRect.MoveValueInformation.RightFrictionValue
                    pairRepVal = pairObjRect.MoveValueInformation.RightRepulsionValue
                Case modefyDirection.RightSide
                    pairFricVal = pairObjRect.MoveValueInformation.LeftFrictionValue
                    pairRepVal = pairObjRect.MoveValueInformation.LeftRepulsionValue
            End Select
        End If
    End Sub

    Partial Public Class RelateHits
        ''' <summary>
        ''' Records one traffic contact: both objects, clones of the two rectangles and the side
        ''' touched.
        ''' </summary>
        Public ModefyDirectionInfo As modefyDirection
        Public putObj As MapPutObject
        Public myObjRect As RectInfo
        Public pairObjRect As RectInfo
        Public pairObj As MapPutObject

        ''' <summary>
        ''' 現在Hit判定中の自分オブジェクトRect座標
        ''' </summary>
        ''' <remarks></remarks>
        Public myObjPos As Point
        ''' <summary>
        ''' 現在Hit判定中の相手オブジェクトRect座標
        ''' </summary>
        ''' <remarks></remarks>
        Public pairObjPos As Point

        ''' <summary>
        ''' The recorded positions start at the Point default, so UpdatePosInfo must run before the
        ''' first UpdateRect or the rectangles shift by the full object coordinates.
        ''' </summary>
        Sub New(ByVal setPutObj As MapPutObject, ByVal setPairObj As MapPutObject, ByVal setMyRect As RectInfo, ByVal setPairRect As RectInfo, ByVal setDirection As modefyDirection)
            putObj = setPutObj
            ModefyDirectionInfo = setDirection
            myObjRect = setMyRect
            pairObj = setPairObj
            pairObjRect = setPairRect
        End Sub

        ''' <summary>
        ''' 矩形座標更新
        ''' </summary>
        ''' <remarks></remarks>
        Sub UpdateRect()
            ' Moves both rectangles by how far their objects moved since the last recorded
            ' positions: rectangle X 10, recorded object X 100 and current X 104 give 14.
            myObjRect.X = myObjRect.X - myObjPos.X + putObj.X
            myObjRect.Y = myObjRect.Y - myObjPos.Y + putObj.Y
            pairObjRect.X = pairObjRect.X - pairObjPos.X + pairObj.X
            pairObjRect.Y = pairObjRect.Y - pairObjPos.Y + pairObj.Y

            UpdatePosInfo()
        End Sub

        ''' <summary>
        ''' 自分と相手の配置オブジェクトの現在座標を myObjPos と pairObjPos に記録します。
        ''' 次の UpdateRect は、ここからの移動量だけ矩形をずらします。
        ''' </summary>
        Sub UpdatePosInfo()
            myObjPos = New Point(putObj.X, putObj.Y)
            pairObjPos = New Point(pairObj.X, pairObj.Y)
        End Sub

        ''' <summary>
        ''' Adds the owner's floating position to the rectangle's X; the other edge properties work
        ''' the same way with Y, Bottom and Right.
        ''' </summary>
        Public ReadOnly Property MyObjRectX As Double
            Get
                Return myObjRect.X + putObj.PositionVector.X1
            End Get
        End Property
        Public ReadOnly Property MyObjRectY As Double
            Get
                Return myObjRect.Y + putObj.PositionVector.Y1
            End Get
        End Property
        Public ReadOnly Property MyObjRectBottom As Double
            Get
                Dim setValue As Double
                Dim x As Double = myObjRect.Bottom
                setValue = x + putObj.PositionVector.Y1
                Return setValue
            End Get
        End Property
        Public ReadOnly Property MyObjRectRight As Double
            Get
                Return myObjRect.Right + putObj.PositionVector.X1
            End Get
        End Property

        Public ReadOnly Property PairObjRectX As Double
            Get
                Return pairObjRect.X + pairObj.PositionVector.X1
            End Get
        End Property

        Public ReadOnly Property PairObjRectY As Double
            Get
                Return pairObjRect.Y + pairObj.PositionVector.Y1
            End Get
        End Property

        Public ReadOnly Property PairObjRectBottom As Double
            Get
                Return pairObjRect.Bottom + pairObj.PositionVector.Y1
            End Get
        End Property

        Public ReadOnly Property PairObjRectRight As Double
            Get
                Return pairObjRect.Right + pairObj.PositionVector.X1
            End Get
        End Property
    End Class

    ''' <summary>
    ''' 接触判定情報をリセット
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetHitCheck()
        ' Clears the recorded contacts and drops the attached-object list.
        RelateHitObjs.Clear()
        attachedList = Nothing
    End Sub
    ''' <summary>
    ''' Tests one rectangle pair after offsetting clones by the floating positions; on overlap it
    ''' picks the axis of smaller penetration, reports the side, queues hit and traffic events and
    ''' records traffic contacts, and sets resultObjHit even when neither axis wins.
    ''' </summary>
    Private Function HitCheck(ByVal MyObjRect As RectInfo, ByVal ExamObjRect As RectInfo, ByVal ConvertPosObj As MapPutObject, ByRef resultObjHit As Boolean, ByRef resultTrafficHit As Boolean) As HitEventArgs.Hits
        Dim rs As HitEventArgs.Hits = HitEventArgs.Hits.None

        Dim ExmObj As RectInfo = ExamObjRect.Clone()
        Dim MyObj As RectInfo = MyObjRect.Clone()

        MyObj.X += Me.PositionVector.X1
        MyObj.Y += Me.PositionVector.Y1

        If ConvertPosObj IsNot Nothing Then
            ExmObj.X += ConvertPosObj.PositionVector.X1
            ExmObj.Y += ConvertPosObj.PositionVector.Y1
        End If


        ' Edges count as touching, since the comparisons are inclusive.
        If ExmObj.X <= MyObj.Right AndAlso ExmObj.Right >= MyObj.X AndAlso ExmObj.Y <= MyObj.Bottom AndAlso ExmObj.Bottom >= MyObj.Y Then
            Dim centerDisX As Double = MyObj.CenterPointX - ExmObj.CenterPointX
            Dim centerDisY As Double = MyObj.CenterPointY - ExmObj.CenterPointY
            Dim absCX As Double = Math.Abs(centerDisX)
            Dim absCY As Double = Math.Abs(centerDisY)
            ' The sums of the two rectangles' CenterPointWithoutPosition values; each penetration
            ' is how far the centre distance falls short of that sum.
            Dim hitCX As Double = (MyObj.CenterPointWithoutPositionX + ExmObj.CenterPointWithoutPositionX)
            Dim hitCY As Double = (MyObj.CenterPointWithoutPositionY + ExmObj.CenterPointWithoutPositionY)

            Dim disPushedX As Double = 0
            Dim disPushedY As Double = 0

            If absCX < hitCX Then
                disPushedX = hitCX - absCX
            End If
            If absCY < hitCY Then
                disPushedY = hitCY - absCY
            End If
            Dim flgTraffic As Boolean = False
            If ExmObj.RectangleType = RectInfo.RectType.Traffic And MyObj.RectangleType = RectInfo.RectType.Traffic Then
                If MyObj.TrafficHitObjEnable AndAlso ExmObj.TrafficHitObjEnable Then
                    flgTraffic = True
                End If
            End If
            ' Larger X penetration means the contact is resolved vertically: with penetrations of
            ' 22 across and 4 down and this centre above the other, the result is Bottom.
            If Math.Abs(disPushedX) > Math.Abs(disPushedY) Then
                If centerDisY < 0 Then
                    If MyObj.RectangleType = RectInfo.RectType.ObjHit Then
                        getEvent_HitBottom(ConvertPosObj)
                    End If
                    rs = HitEventArgs.Hits.Bottom

                    If flgTraffic Then

                        Me.RelateHitObjs.Add(New RelateHits(Me, ConvertPosObj, MyObjRect.Clone(), ExamObjRect.Clone(), modefyDirection.TopSide))
                        getEvent_TrafficBottom()
                    End If
                ElseIf centerDisY > 0 Then
                    If MyObj.RectangleType = RectInfo.RectType.ObjHit Then
                        getEvent_HitTop(ConvertPosObj)
                    End If
                    rs = HitEventArgs.Hits.Top
                    If flgTraffic Then
                        Me.RelateHitObjs.Add(New RelateHits(Me, ConvertPosObj, MyObjRect.Clone(), ExamObjRect.Clone(), modefyDirection.BottomSide))
                        getEvent_TrafficTop()
                    End If

                ElseIf flgTraffic Then
                    Me.RelateHitObjs.Add(New RelateHits(Me, ConvertPosObj, MyObjRect.Clone(), ExamObjRect.Clone(), modefyDirection.Fit))
                End If
            ElseIf Math.Abs(disPushedX) < Math.Abs(disPushedY) Then
                If centerDisX > 0 Then
                    If MyObj.RectangleType = RectInfo.RectType.ObjHit Then
                        getEvent_HitRight(ConvertPosObj)
                    End If
                    rs = HitEventArgs.Hits.Right
                    If flgTraffic Then
                        Me.RelateHitObjs.Add(New RelateHits(Me, ConvertPosObj, MyObjRect.Clone(), ExamObjRect.Clone(), modefyDirection.LeftSide))
                        getEvent_TrafficRight()
                    End If
                ElseIf centerDisX < 0 Then
                    If MyObj.RectangleType = RectInfo.RectType.ObjHit Then
                        getEvent_HitLeft(ConvertPosObj)
                    End If
                    rs = HitEventArgs.Hits.Left
                    If flgTraffic Then
                        Me.RelateHitObjs.Add(New RelateHits(Me, ConvertPosObj, MyObjRect.Clone(), ExamObjRect.Clone(), modefyDirection.RightSide))
                        getEvent_TrafficLeft()
                    End If
                ElseIf flgTraffic Then
                    Me.RelateHitObjs.Add(New RelateHits(Me, ConvertPosObj, MyObjRect.Clone(), ExamObjRect.Clone(), modefyDirection.Fit))
                End If
            End If

            ' Traffic is reported only when both rectangles are traffic type and both allow
            ' traffic hits.
            If flgTraffic Then resultTrafficHit = True


            resultObjHit = True

            ' The original rectangles, not the offset clones, are recorded for callers.
            lHitMyJudgeRect.Add(MyObjRect)
            lHitExamJudgeRect.Add(ExamObjRect)

        End If
        Return rs

    End Function

    ''' <summary>
    ''' 内部判定が入った対象オブジェクト一覧
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IntoObj As CounterList(Of MapPutObject)
        Get
            Return lIntoObjs
        End Get
        Set(ByVal value As CounterList(Of MapPutObject))
            lIntoObjs = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクトの移動後に矩形の重複があるかチェック
    ''' </summary>
    ''' <remarks></remarks>
    Public Function HitObjectCheck(ByRef resultObjHit As Boolean, ByRef resultTrafficHit As Boolean) As Boolean
        resultObjHit = False
        resultTrafficHit = False
        lHitMyJudgeRect.Clear()
        lHitExamJudgeRect.Clear()
        lHitPutObject.Clear()

        Dim MPutO As CounterList(Of MapPutObject) = Nothing

        Dim objChk As Boolean
        For a As Integer = 0 To Me.lMap.PutObjects.Count - 1
            For cntH As Integer = 0 To Me.lHitRects.Count - 1

                Dim mpo As MapPutObject = lMap.PutObjects.Item(a)

                ' Exit For leaves the rectangle loop for this object, so an object is never
                ' compared with itself.
                If mpo Is Me Then Exit For
                Dim ox1 As Integer = Me.MostOutsideObjRectX + Me.X
                Dim oy1 As Integer = Me.MostOutsideObjRectY + Me.Y
                Dim ox2 As Integer = mpo.MostOutsideObjRectX + mpo.X
                Dim oy2 As Integer = mpo.MostOutsideObjRectY + mpo.Y

                ' Coarse test on the outermost bounds, edges inclusive; only objects passing it go
                ' on to the per-rectangle comparison.
                If ox1 <= ox2 + mpo.MostOutsideObjRectW AndAlso _
                ox2 <= ox1 + Me.MostOutsideObjRectW AndAlso _
                oy2 <= oy1 + Me.MostOutsideObjRectH AndAlso _
                oy1 <= oy2 + mpo.MostOutsideObjRectH Then
                    Dim chkRect As Boolean
                    For iii As Integer = 0 To mpo.lHitRects.Count - 1
                        Dim exObj As RectInfo = mpo.lHitRects.Item(iii).Clone()
                        Dim myObj As RectInfo = lHitRects.Item(cntH).Clone()

                        ' Only rectangles with matching tags and the same rectangle type are
                        ' compared.
                        chkRect = RectInfo.CompareTag(myObj, exObj) And myObj.RectangleType = exObj.RectangleType

                        If chkRect Then

                            Dim f As Boolean = True

                            ' Adds this object to the other's entry list only when it is not
                            ' already there, so each object is listed once.
                            For Each pob As MapPutObject In mpo.IntoObj
                                If pob Is Me Then
                                    f = False
                                    Exit For
                                End If
                            Next
                            If f Then
                                mpo.IntoObj.Add(Me) '新しく内部侵入者をオブジェクトに追加

                            End If

                            objChk = False

                            Dim hf As HitEventArgs.Hits = HitCheck(myObj, exObj, mpo, objChk, resultTrafficHit)
                            resultObjHit = resultObjHit Or objChk

                            If objChk Then

                                If MPutO Is Nothing Then MPutO = New CounterList(Of MapPutObject)
                                ' In edit mode every contact raises Hit; in play, only traffic
                                ' contacts with an object that ignores outside forces do.
                                If flgEditMode Then
                                    RaiseEvent Hit(Me, New HitEventArgs(hf, Me.lSpeedVector.DeepClone()))

                                End If
                                MPutO.Add(mpo)
                                If myObj.RectangleType = RectInfo.RectType.Traffic And exObj.RectangleType = RectInfo.RectType.Traffic Then


                                    If Not mpo.OutsideForceEnable Then

                                        If exObj.TrafficHitObjEnable Then
                                            RaiseEvent Hit(Me, New HitEventArgs(hf, Me.lSpeedVector.DeepClone()))

                                        End If
                                    End If
                                    If myObj.TrafficHitObjEnable AndAlso exObj.TrafficHitObjEnable Then
                                        getEvent_TrafficHit()
                                    End If

                                    ' Traffic contacts also notify the playing route.
                                    If Me.Routes.PlayingRoute IsNot Nothing Then
                                        Me.Routes.PlayingRoute.HitTrafficRect()
                                    End If
                                End If

                            End If
                        End If

                    Next
                    ' The hit event for the collected objects is queued after each own rectangle
                    ' finishes with one other object.
                    If MPutO IsNot Nothing Then
                        getEvent_Hit(MPutO)
                        lHitPutObject.AddRange(MPutO)
                        MPutO = Nothing
                    End If

                Else
                    ' The bound is checked again inside the loop because removing an entry
                    ' shortens the list.
                    For b As Integer = 0 To mpo.lIntoObjs.Count - 1
                        If b >= mpo.lIntoObjs.Count Then Exit For
                        Dim lo As MapPutObject = mpo.lIntoObjs.Item(b)
                        If lo Is Me Then
                            getEvent_HitOut(mpo)
                            mpo.lIntoObjs.Remove(lo)
                        End If
                    Next

                End If
            Next
        Next

        ' Returning Nothing from a Boolean function yields False; callers read the ByRef flags
        ' instead.
        Return Nothing
    End Function

    ''' <summary>
    ''' Clears the side flags set by two-corner tile contacts; HitChipCheck calls this when
    ''' flgInitialize is True.
    ''' </summary>
    Public Sub ResetHitChipCheck()
        chpModefyTopSide = False
        chpModefyBottomSide = False
        chpModefyLeftSide = False
        chpModefyRightSide = False

    End Sub

    ''' <summary>
    ''' オブジェクトの移動後にチップとオブジェクトの矩形の重複があるかチェック
    ''' </summary>
    ''' <returns>チップと重複していたらTrue</returns>
    ''' <remarks></remarks>
    Public Function HitChipCheck(Optional ByVal xOffset As Integer = 0, Optional ByVal yOffset As Integer = 0, Optional ByVal flgInitialize As Boolean = False, Optional ByVal fricEnable As Boolean = True) As Boolean
        ' Resolves contacts of each traffic rectangle with hit lines and solid tiles: lines near
        ' the camera are tried first, then corners and edge samples are checked in map cells
        ' offset by the look-ahead, and contacts are pushed out with repulsion and friction;
        ' returns True when any corner touched a solid cell, and exits with False for negative
        ' coordinates.
        Dim botAry As HitFlag
        Dim lImplementHit As HitEventArgs.Hits
        Dim px, py, lxx, lyy As Integer
        Dim frictionAngle As Double
        Dim flgRtn As Boolean = False
        If Me.X < 0 Or Me.Y < 0 Then
            Exit Function
        End If

        If Not lHitInitialized Then
            SetupHit()
        End If

        If flgInitialize Then
            ResetHitChipCheck()
        End If

        Dim exmObjRect As RectInfo
        Dim flgObjR As Boolean

        'HitObjの数だけループ
        Dim xb As Double
        Dim istx, isty As Integer
        Dim StartX, EndX, StartY, EndY As Integer
        Dim ChipSizeX, ChipSizeY, chipPosX, chipPosY As Integer


        ' VB keeps Static locals of an instance method per instance; they start from the position
        ' at the first call and are updated at the end of each call.
        Static bufX As Integer = lX
        Static bufY As Integer = lY

        ' Only traffic rectangles take part in tile and line collision.
        For i As Integer = 0 To lHitRects.Count - 1

            If lHitRects.Item(i).RectangleType = RectInfo.RectType.Traffic Then

                exmObjRect = lHitRects.Item(i).Clone()
                exmObjRect.X += X
                exmObjRect.Y += Y

                Dim myObj As RectInfo = Me.lHitRects.Item(i)
                flgObjR = False

                ' Cell indexes include the look-ahead: rectangle X 40, offset 3 and a 16-pixel
                ' grid give StartX floor(43/16) = 2, and Right 71 gives EndX floor(74/16) = 4.
                StartX = Math.Floor((exmObjRect.X + xOffset) / lMap.EditWidth)
                EndX = Math.Floor((exmObjRect.Right + xOffset) / lMap.EditWidth)
                StartY = Math.Floor((exmObjRect.Y + yOffset) / lMap.EditHeight)
                EndY = Math.Floor((exmObjRect.Bottom + yOffset) / lMap.EditHeight)

                ' The block runs when at least one of the four range comparisons holds.
                If 0 <= StartX Or EndX <= lMap.EditCampusWidth Or 0 <= StartY Or EndY <= lMap.EditCampusHeight Then

                    Dim flgChipHitChked As Boolean = False


                    ' Refreshes the lines near the camera; only those lines are tested.
                    lMap.HitLines.getLinesAtCameraPos(lMap)
                    For Each lineItem As HitLine In Me.lMap.HitLines.CameraInLines
                        Dim chkResult As HitLine.HitCheckResult
                        chkResult = lineItem.HitCheck(exmObjRect.getRectangleObject(), exmObjRect.Width)

                        Dim centerBottomPoint As New Vector(exmObjRect.X + exmObjRect.Width / 2, exmObjRect.Bottom)

                        Dim centerPoint As New Vector(exmObjRect.X + exmObjRect.Width / 2, exmObjRect.Y)
                        Dim flgForceVB As Boolean = False

                        ' Vertical lines discard the normal result; if the rectangle's top or
                        ' bottom centre lies within the line's Y span and its centre X is on the
                        ' facing side, a wall push is forced.
                        If lineItem.StartPosX = lineItem.EndPosX And chkResult <> HitLine.HitCheckResult.Null Then 'ぬける！
                            Dim tmpX As Integer = exmObjRect.X + exmObjRect.Width / 2
                            chkResult = HitLine.HitCheckResult.Null
                            If (Math.Round(centerBottomPoint.Y1) >= lineItem.StartPosY And Math.Round(centerBottomPoint.Y1) <= lineItem.EndPosY) Or _
                                (Math.Round(centerPoint.Y1) >= lineItem.StartPosY And Math.Round(centerPoint.Y1) <= lineItem.EndPosY) Then


                                If lineItem.FaceDirection = HitLine.dirInfo.Up And tmpX >= lineItem.StartPosX Then
                                    flgForceVB = True
                                ElseIf lineItem.FaceDirection = HitLine.dirInfo.Dn And tmpX <= lineItem.StartPosX Then
                                    flgForceVB = True
                                End If
                            End If
                        ElseIf lineItem.StartPosX > centerBottomPoint.X1 Or lineItem.EndPosX < centerBottomPoint.X1 Then
                            chkResult = HitLine.HitCheckResult.Null
                        ElseIf chkResult = HitLine.HitCheckResult.Downside Then
                            Dim IppenYX As Double = lineItem.paramA * (centerBottomPoint.X1 - lineItem.StartPosX)
                            Dim HidariX As Double = lineItem.StartPosY - centerBottomPoint.Y1
                            Dim Dif As Double = IppenYX + HidariX
                            If lineItem.LineRect.X > centerBottomPoint.X1 Or lineItem.LineRect.Right < centerBottomPoint.X1 Or lineItem.LineRect.Y > centerBottomPoint.Y1 Or lineItem.LineRect.Bottom < centerBottomPoint.Y1 Then
                                chkResult = HitLine.HitCheckResult.Null
                            End If
                            Dim fiv As Vector = lineItem.getNormalVector()
                            Dim cresult As Double = VectorManage.VectorMultiplication(fiv, Me.lSpeedVector)
                            If cresult > 0 Then chkResult = HitLine.HitCheckResult.Null
                            If (Dif > 2) Or (lineItem.FaceDirection = HitLine.dirInfo.Dn) Then
                                chkResult = HitLine.HitCheckResult.Null
                            End If
                        ElseIf chkResult = HitLine.HitCheckResult.Upside Then
                            Dim IppenYX As Double = lineItem.paramA * (centerPoint.X1 - lineItem.StartPosX)
                            Dim HidariX As Double = lineItem.StartPosY - centerPoint.Y1
                            Dim Dif As Double = IppenYX + HidariX

                            If (lineItem.LineRect.X > centerPoint.X1) Or (lineItem.LineRect.Right < centerPoint.X1) Or (lineItem.LineRect.Y > centerPoint.Y1) Or (lineItem.LineRect.Bottom < centerPoint.Y1) Then
                                chkResult = HitLine.HitCheckResult.Null
                            End If
                            If (Dif < 0) Or (lineItem.FaceDirection = HitLine.dirInfo.Up) Then
                                chkResult = HitLine.HitCheckResult.Null
                            End If

                        End If

                        ' A forced wall push moves the rectangle so its centre sits on the line's
                        ' X, writing lX directly so chips move on the next repositioning; Exit For
                        ' means at most one line is resolved per rectangle.
                        If flgForceVB Then

                            xb = exmObjRect.X + exmObjRect.Width / 2
                            If lineItem.FaceDirection = HitLine.dirInfo.Dn Then
                                If xb <= lineItem.StartPosX Then
                                    ' With a line at X 200, rectangle width 20 and the rectangle 4
                                    ' pixels right of the object origin, the position becomes 200
                                    ' - 10 - 4 = 186.
                                    lPositionVector.X1 = lineItem.StartPosX - exmObjRect.Width / 2 - (exmObjRect.X - lX)
                                    Me.lX = Math.Ceiling(lPositionVector.X1)

                                    Me.SetCollision(Math.PI * (1 / 2))

                                    Dim fricInterval1 As Double
                                    If lineItem.MoveCoefficient IsNot Nothing Then
                                        fricInterval1 = lineItem.MoveCoefficient.TopFrictionValue
                                    Else
                                        fricInterval1 = 0
                                    End If

                                    Dim fril As Double
                                    Dim fril2 As Double
                                    If myObj.MoveValueInformation IsNot Nothing Then
                                        fril = myObj.MoveValueInformation.LeftFrictionValue
                                        fril2 = myObj.MoveValueInformation.StaticLeftFricValue
                                    Else
                                        fril = 0
                                        fril2 = 0
                                    End If
                                    If fricEnable Then
                                        Me.AddFriction(True, CType(Math.PI * (1.0 / 2), Double), Me.GravityAcceleration, fril, fril2, fricInterval1, Nothing)
                                    End If
                                    flgObjR = True
                                End If
                            ElseIf xb >= lineItem.StartPosX Then

                                lPositionVector.X1 = lineItem.StartPosX - exmObjRect.Width / 2 - (exmObjRect.X - lX)

                                Me.lX = Math.Floor(lPositionVector.X1)
                                Me.SetCollision(-Math.PI * (1 / 2))
                                Dim fricInterval1 As Double
                                If lineItem.MoveCoefficient IsNot Nothing Then
                                    fricInterval1 = lineItem.MoveCoefficient.TopFrictionValue
                                Else
                                    fricInterval1 = 0
                                End If

                                Dim fril As Double
                                Dim fril2 As Double
                                If myObj.MoveValueInformation IsNot Nothing Then
                                    fril = myObj.MoveValueInformation.RightFrictionValue
                                    fril2 = myObj.MoveValueInformation.StaticRightFricValue
                                Else
                                    fril = 0
                                    fril2 = 0
                                End If
                                If fricEnable Then
                                    Me.AddFriction(True, CType(-Math.PI * (1.0 / 2), Double), Me.GravityAcceleration, fril, fril2, fricInterval1, Nothing)
                                End If
                                flgObjR = True

                            End If
                            Exit For

                        ElseIf chkResult = HitLine.HitCheckResult.Downside Then
                            Dim fiv As Vector = lineItem.getNormalVector()

                            Dim ipAmari As Double = Math.Sqrt(Math.Pow(centerBottomPoint.X1 - lineItem.StartPosX, 2) + Math.Pow(lineItem.StartPosY - centerBottomPoint.Y1, 2))

                            Dim ip1 As Double = Me.SpeedVector.X1 * Math.Cos(lineItem.getSlope_rad())
                            Dim ip2 As Double = Me.SpeedVector.Y1 * Math.Sin(lineItem.getSlope_rad())

                            ' On a flat line starting at Y 100 with the rectangle's bottom 32
                            ' below the object origin, the position Y becomes 68.
                            lPositionVector.Y1 = lineItem.StartPosY - Math.Sin(lineItem.getSlope_rad) * ipAmari - (exmObjRect.Bottom - lY)
                            Me.lY = Math.Round(lPositionVector.Y1)

                            Me.SetCollision(-lineItem.getSlope_rad())

                            Dim fricInterval1 As Double

                            If lineItem.MoveCoefficient IsNot Nothing Then
                                fricInterval1 = lineItem.MoveCoefficient.TopFrictionValue
                            Else
                                fricInterval1 = 0
                            End If

                            Dim fril As Double
                            Dim fril2 As Double
                            If myObj.MoveValueInformation IsNot Nothing Then
                                fril = myObj.MoveValueInformation.BottomFrictionValue
                                fril2 = myObj.MoveValueInformation.StaticBottomFricValue
                            Else
                                fril = 0
                                fril2 = 0
                            End If
                            If fricEnable Then
                                Me.AddFriction(True, -lineItem.getSlope_rad(), Me.GravityAcceleration, fril, fril2, fricInterval1, Nothing)
                            End If
                            flgObjR = True
                            flgChipHitChked = True
                            Me.getEvent_TrafficBottom()
                            Exit For

                        ElseIf chkResult = HitLine.HitCheckResult.Upside Then

                            Dim ipAmari As Double = Math.Sqrt(Math.Pow(centerPoint.X1 - lineItem.StartPosX, 2) + Math.Pow(lineItem.StartPosY - centerPoint.Y1, 2))


                            Dim ip1 As Double = Me.SpeedVector.X1 * Math.Cos(lineItem.getSlope_rad())
                            Dim ip2 As Double = Me.SpeedVector.Y1 * Math.Sin(lineItem.getSlope_rad())

                            lPositionVector.Y1 = lineItem.StartPosY - Math.Sin(lineItem.getSlope_rad) * ipAmari - (exmObjRect.Y - lY)
                            lPositionVector.X1 = lineItem.StartPosX + Math.Cos(lineItem.getSlope_rad) * ipAmari - ((exmObjRect.X + exmObjRect.Width / 2) - lX)

                            Me.lY = Math.Round(lPositionVector.Y1)

                            ' The face angle for SetCollision and AddFriction depends on the sign
                            ' of the slope.
                            Dim ang As Double
                            If lineItem.getSlope_rad < 0 Then
                                ang = -(lineItem.getSlope_rad + Math.PI)
                            Else
                                ang = (lineItem.getSlope_rad + Math.PI / 2)
                            End If
                            Me.SetCollision(ang)

                            Dim fricInterval1 As Double

                            If lineItem.MoveCoefficient IsNot Nothing Then
                                fricInterval1 = lineItem.MoveCoefficient.TopFrictionValue
                            Else
                                fricInterval1 = 0
                            End If

                            Dim fril As Double
                            Dim fril2 As Double


                            If myObj.MoveValueInformation IsNot Nothing Then
                                fril = myObj.MoveValueInformation.TopFrictionValue
                                fril2 = myObj.MoveValueInformation.StaticTopFricValue
                            Else
                                fril = 0
                                fril2 = 0
                            End If

                            If fricEnable Then
                                Me.AddFriction(True, ang, Me.GravityAcceleration, fril, fril2, fricInterval1, Nothing)
                            End If
                            flgObjR = True
                            Me.getEvent_TrafficTop()
                            Exit For
                        End If
                    Next


                    ' Cells whose map value is 1 count as solid; the four corner cells are sampled
                    ' first.
                    botAry.AllReset()

                    If lMap(StartX, StartY) = 1 Then botAry.TopLeft = True
                    If lMap(EndX, StartY) = 1 Then botAry.TopRight = True
                    ' Bottom corners are not sampled once a line has already resolved a floor.
                    If lMap(StartX, EndY) = 1 And Not flgChipHitChked Then botAry.BottomLeft = True
                    If lMap(EndX, EndY) = 1 And Not flgChipHitChked Then botAry.BottomRight = True


                    ' Wider rectangles also sample points along the top and bottom edges; any
                    ' solid sample sets both top or both bottom corners.
                    If Math.Floor(exmObjRect.Width / lMap.EditWidth) > 0 Then
                        ' The step is the rectangle width over the object's cell count plus one,
                        ' so width 48 with 3 cells gives samples 12, 24 and 36 pixels in.
                        ChipSizeX = exmObjRect.Width / (lEditWidth + 1)
                        chipPosX = exmObjRect.X

                        For ii As Integer = 0 To Math.Floor(exmObjRect.Width / lMap.EditWidth) - 1

                            chipPosX += ChipSizeX
                            istx = Math.Floor(chipPosX / lMap.EditWidth)


                            If lMap(istx, StartY) = 1 Then
                                botAry.TopLeft = True
                                botAry.TopRight = True
                            End If
                            If lMap(istx, EndY) = 1 Then
                                botAry.BottomLeft = True
                                botAry.BottomRight = True
                            End If
                        Next
                    End If

                    ' Taller rectangles sample the left and right edges the same way, setting both
                    ' left or both right corners.
                    If Math.Floor(exmObjRect.Height / lMap.EditHeight) > 0 Then

                        ChipSizeY = exmObjRect.Height / (lEditHeight + 1)
                        chipPosY = exmObjRect.Y

                        For ii As Integer = 0 To Math.Floor(exmObjRect.Height / lMap.EditHeight) - 1

                            chipPosY += ChipSizeY
                            isty = Math.Floor(chipPosY / lMap.EditHeight)

                            If lMap(StartX, isty) = 1 And Not flgChipHitChked Then
                                botAry.TopLeft = True
                                botAry.BottomLeft = True
                            End If
                            If lMap(EndX, isty) = 1 And Not flgChipHitChked Then
                                botAry.TopRight = True
                                botAry.BottomRight = True
                            End If
                        Next
                    End If


                    ' The speed before resolution is kept for the Hit event arguments.
                    If botAry.Count() <> 0 Then

                        Dim frictionVector As Vector = Me.lSpeedVector.DeepClone()
                        Dim ap1, ap2 As Double
                        Dim fricWeight As Double
                        Dim af1, af2 As Double
                        ' A single touching corner is pushed out along the smaller penetration,
                        ' with friction from the rectangle and the cell's coefficients.
                        If botAry.Count() = 1 Then

                            ap1 = 0
                            ap2 = 0
                            af1 = 0
                            af2 = 0

                            If myObj.MoveValueInformation Is Nothing Then
                                af1 = Me.ObjectInformation.FrictionValue
                            Else
                                af1 = myObj.MoveValueInformation.BottomFrictionValue
                                af2 = myObj.MoveValueInformation.StaticBottomFricValue
                            End If
                            '左上
                            If botAry.TopLeft Then
                                px = exmObjRect.X
                                py = exmObjRect.Y

                                lxx = StartX + 1
                                lyy = StartY + 1

                                Dim bufChip As PutChips
                                Dim bufpc As RectMoveCoefficient

                                bufChip = lMap.MasterLayer.MapData(StartX, StartY)
                                With bufChip
                                    If .ChipPicture IsNot Nothing Then
                                        bufpc = bufChip.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                        If bufpc IsNot Nothing Then
                                            ap1 = bufpc.BottomFrictionValue
                                            ap2 = bufpc.BottomRepulsionValue
                                        End If
                                    End If
                                End With

                                Dim iiix As Integer = px - lxx * lMap.EditWidth
                                Dim iiiy As Integer = py - lyy * lMap.EditHeight

                                ' The corner's distance to the cell's far edges chooses the side:
                                ' a rectangle at (40, 37) on a 16-pixel grid gives -8 across and
                                ' -11 down, so the smaller horizontal overlap makes it a left
                                ' contact.
                                If Math.Abs(iiix) > Math.Abs(iiiy) Then
                                    frictionAngle = Math.PI
                                    lImplementHit = HitEventArgs.Hits.Top
                                    getEvent_TrafficTop()

                                Else
                                    frictionAngle = Math.PI / 2
                                    lImplementHit = HitEventArgs.Hits.Left
                                    getEvent_TrafficLeft()

                                End If

                                fricWeight = Me.GravityAcceleration

                                '右上
                            ElseIf botAry.TopRight Then
                                Dim bufChip As PutChips
                                Dim bufpc As RectMoveCoefficient
                                bufChip = lMap.MasterLayer.MapData(EndX, StartY)
                                With bufChip
                                    If .ChipPicture IsNot Nothing Then
                                        bufpc = bufChip.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                        If bufpc IsNot Nothing Then
                                            ap1 = bufpc.BottomFrictionValue
                                            ap2 = bufpc.BottomRepulsionValue
                                        End If
                                    End If
                                End With

                                px = (exmObjRect.Right)
                                py = exmObjRect.Y

                                lxx = EndX
                                lyy = StartY + 1

                                Dim iiix As Integer = px - lxx * lMap.EditWidth
                                Dim iiiy As Integer = py - lyy * lMap.EditHeight

                                If Math.Abs(iiix) > Math.Abs(iiiy) Then
                                    frictionAngle = Math.PI
                                    lImplementHit = HitEventArgs.Hits.Top
                                    getEvent_TrafficTop()
                                Else
                                    frictionAngle = Math.PI * (3.0 / 2.0)
                                    lImplementHit = HitEventArgs.Hits.Right
                                    getEvent_TrafficRight()

                                End If
                                fricWeight = Me.GravityAcceleration

                                '左下
                            ElseIf botAry.BottomLeft And (Not flgChipHitChked) Then

                                Dim bufChip As PutChips
                                Dim bufpc As RectMoveCoefficient

                                bufChip = lMap.MasterLayer.MapData(StartX, EndY)
                                With bufChip
                                    If .ChipPicture IsNot Nothing Then
                                        bufpc = bufChip.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                        If bufpc IsNot Nothing Then
                                            ap1 = bufpc.TopFrictionValue
                                            ap2 = bufpc.TopRepulsionValue
                                        End If
                                    End If
                                End With

                                px = exmObjRect.X
                                py = exmObjRect.Bottom

                                lxx = StartX + 1
                                lyy = EndY


                                Dim iiix As Integer = px - lxx * lMap.EditWidth
                                Dim iiiy As Integer = py - lyy * lMap.EditHeight

                                If Math.Abs(iiix) > Math.Abs(iiiy) Then
                                    frictionAngle = 0
                                    lImplementHit = HitEventArgs.Hits.Bottom
                                    getEvent_TrafficBottom()
                                Else
                                    frictionAngle = Math.PI * (1.0 / 2.0)
                                    lImplementHit = HitEventArgs.Hits.Left
                                    getEvent_TrafficLeft()
                                End If

                                fricWeight = Me.GravityAcceleration

                                '右下
                            ElseIf botAry.BottomRight And (Not flgChipHitChked) Then

                                Dim bufChip As PutChips
                                Dim bufpc As RectMoveCoefficient

                                bufChip = lMap.MasterLayer.MapData(EndX, EndY)
                                With bufChip
                                    If .ChipPicture IsNot Nothing Then
                                        bufpc = bufChip.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                        If bufpc IsNot Nothing Then
                                            ap1 = bufpc.TopFrictionValue
                                            ap2 = bufpc.TopRepulsionValue
                                        End If
                                    End If


                                End With
                                px = (exmObjRect.Right)
                                py = (exmObjRect.Bottom)

                                lxx = EndX
                                lyy = EndY

                                Dim iiix As Integer = px - lxx * lMap.EditWidth
                                Dim iiiy As Integer = py - lyy * lMap.EditHeight

                                If Math.Abs(iiix) > Math.Abs(iiiy) Then
                                    frictionAngle = (0)
                                    lImplementHit = HitEventArgs.Hits.Bottom

                                    getEvent_TrafficBottom()

                                Else
                                    frictionAngle = Math.PI * (3.0 / 2.0)
                                    lImplementHit = HitEventArgs.Hits.Right

                                    getEvent_TrafficRight()
                                End If
                                fricWeight = Me.GravityAcceleration


                            End If
                            ' The side chosen above sets the push axis, the collision face and the
                            ' friction direction.
                            Me.ModifyPosition(px, py, lxx * lMap.EditWidth, lyy * lMap.EditHeight)
                            Me.SetCollision(frictionAngle)
                            If fricEnable Then
                                Me.AddFriction(True, CType(frictionAngle, Double), Me.GravityAcceleration, af1, af2, ap1, Nothing)
                            End If
                        Else

                            ' With two or more corners, each touching pair is handled on its own
                            ' and several may apply in one call; a top pair is repelled, slid and
                            ' snapped below the cell row, so StartY 2 on a 16-pixel grid with a
                            ' rectangle offset of 4 gives Y 44.
                            If botAry.TopLeft And botAry.TopRight Then

                                Dim repulVal, moveFri As Double

                                If myObj.MoveValueInformation Is Nothing Then

                                    moveFri = Me.ObjectInformation.FrictionValue
                                    af2 = 0
                                    repulVal = Me.ObjectInformation.ReplsionValue

                                Else
                                    moveFri = myObj.MoveValueInformation.TopFrictionValue
                                    af2 = myObj.MoveValueInformation.StaticTopFricValue
                                    repulVal = myObj.MoveValueInformation.TopRepulsionValue
                                End If

                                Dim bufChip1 As PutChips = lMap.MasterLayer.MapData(StartX, StartY)

                                Dim Fr1 As Double = 0
                                Dim Re1 As Double = 0
                                With bufChip1
                                    If .ChipPicture IsNot Nothing Then
                                        Dim bufpc As RectMoveCoefficient = bufChip1.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                        If bufpc IsNot Nothing Then
                                            Fr1 = bufpc.BottomFrictionValue
                                            Re1 = bufpc.BottomRepulsionValue
                                        End If
                                    End If
                                End With
                                Me.AddRepulsion(True, Math.PI, repulVal, Re1, True, Nothing)

                                Me.SetCollision(Math.PI)
                                If fricEnable Then

                                    Me.AddFriction(True, CType(Math.PI, Double), Me.GravityAcceleration, moveFri, af2, Fr1, Nothing)

                                End If
                                Me.Y = (StartY + 1) * lMap.EditHeight - myObj.Y

                                Me.PositionVector.Y1 = Y
                                lImplementHit = HitEventArgs.Hits.Top
                                chpModefyTopSide = True
                                Me.getEvent_TrafficTop()
                            End If
                            ' A right pair snaps the rectangle's right edge to one pixel left of
                            ' the cell column: EndX 5, a 16-pixel grid and a rectangle right of 30
                            ' give X 49.
                            If botAry.TopRight And botAry.BottomRight Then
                                Dim repulVal, moveFri As Double


                                If myObj.MoveValueInformation Is Nothing Then
                                    moveFri = Me.ObjectInformation.FrictionValue
                                    af2 = 0
                                    repulVal = Me.ObjectInformation.ReplsionValue
                                Else
                                    moveFri = myObj.MoveValueInformation.LeftFrictionValue
                                    af2 = myObj.MoveValueInformation.StaticLeftFricValue
                                    repulVal = myObj.MoveValueInformation.LeftRepulsionValue
                                End If

                                Dim bufChip1 As PutChips = lMap.MasterLayer.MapData(EndX, StartY)
                                Dim Fr1 As Double = 0
                                Dim Re1 As Double = 0
                                With bufChip1
                                    If .ChipPicture IsNot Nothing Then
                                        Dim bufpc As RectMoveCoefficient = bufChip1.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                        If bufpc IsNot Nothing Then
                                            Fr1 = bufpc.LeftFrictionValue
                                            Re1 = bufpc.LeftRepulsionValue
                                        End If
                                    End If
                                End With

                                Me.AddRepulsion(True, Math.PI * (3.0 / 2.0), repulVal, Re1, True, Nothing)

                                Me.SetCollision(Math.PI * (3.0 / 2.0))
                                If fricEnable Then
                                    Me.AddFriction(True, CType(Math.PI * (3.0 / 2.0), Double), Me.GravityAcceleration, moveFri, af2, Fr1, Nothing)

                                End If
                                Me.X = EndX * lMap.EditWidth - myObj.Right - 1

                                Me.PositionVector.X1 = X
                                lImplementHit = HitEventArgs.Hits.Right
                                chpModefyRightSide = True
                                Me.getEvent_TrafficRight()
                            End If
                            ' A bottom pair repels only when the vertical speed exceeds gravity
                            ' plus 0.3 (0.8 when gravity is 0.5), so an object resting on the
                            ' floor is not bounced each step.
                            If (botAry.BottomRight And botAry.BottomLeft) And (Not flgChipHitChked) Then
                                Dim repulVal, moveFri As Double


                                If myObj.MoveValueInformation Is Nothing Then
                                    moveFri = Me.ObjectInformation.FrictionValue
                                    af2 = 0
                                    repulVal = Me.ObjectInformation.ReplsionValue
                                Else
                                    moveFri = myObj.MoveValueInformation.BottomFrictionValue
                                    af2 = myObj.MoveValueInformation.StaticBottomFricValue
                                    repulVal = myObj.MoveValueInformation.BottomRepulsionValue
                                End If
                                Dim bufChip1 As PutChips = lMap.MasterLayer.MapData(EndX, EndY)
                                Dim Fr1 As Double = 0
                                Dim Re1 As Double = 0
                                If bufChip1 IsNot Nothing Then
                                    With bufChip1
                                        If .ChipPicture IsNot Nothing Then
                                            Dim bufpc As RectMoveCoefficient = bufChip1.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                            If bufpc IsNot Nothing Then
                                                Fr1 = bufpc.TopFrictionValue
                                                Re1 = bufpc.TopRepulsionValue
                                            End If
                                        End If
                                    End With
                                End If

                                If System.Math.Abs(Me.lSpeedVector.Y1) > (Projects.GravityAcceleration + 0.3) Then
                                    Me.AddRepulsion(True, 0, repulVal, Re1, True, Nothing)

                                End If

                                Me.SetCollision(0)
                                If fricEnable Then
                                    Me.AddFriction(True, 0, Me.GravityAcceleration, moveFri, af2, Fr1, Nothing)

                                End If

                                Me.Y = EndY * lMap.EditHeight - myObj.Bottom
                                Me.PositionVector.Y1 = Y
                                lImplementHit = HitEventArgs.Hits.Bottom
                                chpModefyBottomSide = True
                                Me.getEvent_TrafficBottom()
                            End If

                            ' A left pair snaps the rectangle's left edge to the right edge of the
                            ' cell column.
                            If botAry.BottomLeft And botAry.TopLeft Then
                                Dim repulVal, moveFri As Double


                                If myObj.MoveValueInformation Is Nothing Then
                                    moveFri = Me.ObjectInformation.FrictionValue
                                    af2 = 0
                                    repulVal = Me.ObjectInformation.ReplsionValue
                                Else
                                    moveFri = myObj.MoveValueInformation.RightFrictionValue
                                    af2 = myObj.MoveValueInformation.StaticRightFricValue
                                    repulVal = myObj.MoveValueInformation.RightRepulsionValue
                                End If
                                Dim bufchip3 As PutChips = lMap.MasterLayer.MapData(StartX, StartY)
                                Dim Fr1 As Double = 0
                                Dim Re1 As Double = 0
                                If bufchip3 IsNot Nothing Then
                                    With bufchip3
                                        If .ChipPicture IsNot Nothing Then
                                            Dim bufpc As RectMoveCoefficient = bufchip3.ChipPicture.MoveValueInformation(.PicturePointX, .PicturePointY)
                                            If bufpc IsNot Nothing Then
                                                Fr1 = bufpc.RightFrictionValue
                                                Re1 = bufpc.RightRepulsionValue
                                            End If
                                        End If
                                    End With
                                End If


                                Me.AddRepulsion(True, Math.PI * (1.0 / 2.0), repulVal, Re1, True, Nothing)
                                Me.SetCollision(Math.PI * (1.0 / 2.0))
                                If fricEnable Then

                                    Me.AddFriction(True, CType(Math.PI * (1.0 / 2.0), Double), Me.GravityAcceleration, moveFri, af2, Fr1, Nothing)

                                End If
                                Me.X = (StartX + 1) * lMap.EditWidth - myObj.X
                                Me.PositionVector.X1 = X
                                lImplementHit = HitEventArgs.Hits.Left
                                chpModefyLeftSide = True
                                Me.getEvent_TrafficLeft()

                            End If
                        End If
                        ' Hit reports the side of the last branch that ran and the speed before
                        ' resolution; the playing route is notified as well.
                        RaiseEvent Hit(Me, New HitEventArgs(lImplementHit, frictionVector))
                        flgObjR = True
                        If Me.Routes.PlayingRoute IsNot Nothing Then
                            Me.Routes.PlayingRoute.HitTrafficRect()
                        End If
                    End If

                    ' The result accumulates over all traffic rectangles and counts any touching
                    ' corner.
                    Dim flg As Boolean
                    flg = botAry.TopLeft Or botAry.TopRight Or botAry.BottomLeft Or botAry.BottomRight

                    flgRtn = flgRtn Or flg


                End If
                ' Queued once per rectangle that a line or tile contact touched.
                If flgObjR Then Me.getEvent_TrafficHit()
            End If
        Next

        bufX = lX
        bufY = lY


        Return flgRtn
    End Function

    ''' <summary>
    ''' オブジェクトの複製
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements IRouteControlParts.Clone
        ' MemberwiseClone shares every reference field with the original, including position
        ' vector, lists, chips and routes; only the speed vector is replaced by a deep copy, and
        ' that assignment goes through the setter, which needs the definition.
        Dim obj As MapPutObject = Me.bClone()
        obj.SpeedVector = Me.SpeedVector.DeepClone()
        Return obj
    End Function

    Public Function bClone() As Object
        Dim notneed As Object = Me.MemberwiseClone
        Return notneed

    End Function
    Private Function CloneICloneable() As Object Implements ICloneable.Clone
        Return Me.bClone()
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Set at the end of Dispose, so a second call does nothing.
    ''' </summary>
    Private disposedValue As Boolean = False ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Releases vectors, group items and judged rectangles when disposing, then, when a
        ' definition is set, clears chips, text, database, hit rectangles, routes and animation
        ' and drops references.
        If Not Me.disposedValue Then
            If disposing Then
                If lSpeedVector IsNot Nothing Then
                    lSpeedVector.Dispose()
                End If
                If lPositionVector IsNot Nothing Then
                    lPositionVector.Dispose()
                End If
                If lGroupPutObjs IsNot Nothing Then
                    For i As Integer = 0 To lGroupPutObjs.Count - 1
                        lGroupPutObjs.Item(i).Dispose()
                    Next
                End If
                If lHitMyJudgeRect IsNot Nothing Then
                    For i As Integer = 0 To lHitMyJudgeRect.Count - 1
                        lHitMyJudgeRect.Item(i).Dispose()
                        lHitMyJudgeRect.Item(i) = Nothing
                    Next
                End If
                If lHitMyJudgeRect IsNot Nothing Then
                    For i As Integer = 0 To lHitMyJudgeRect.Count - 1
                        lHitExamJudgeRect.Item(i).Dispose()
                        lHitExamJudgeRect.Item(i) = Nothing
                    Next
                End If

            End If

            If Me.lObjectInfo IsNot Nothing Then
                If chpObject IsNot Nothing Then
                    For i = 0 To ChipVertexX - 1
                        For l = 0 To ChipVertexY - 1
                            chpObject(i, l).Texture = Nothing
                            chpObject(i, l) = Nothing
                        Next
                    Next
                End If

                Dim Yx, Yy As Integer

                ' Uses the same per-segment tile counts as the split rendering, with bounds checks
                ' on each array dimension.
                For i = 0 To 9
                    Select Case i
                        Case 1, 7
                            Yx = Me.SplitChipVertexX
                            Yy = 1
                        Case 3, 5
                            Yx = 1
                            Yy = SplitChipVertexY - 1
                        Case 4
                            Yx = SplitChipVertexX - 1
                            Yy = SplitChipVertexY - 1
                        Case Else
                            Yx = 1
                            Yy = 1
                    End Select

                    If chpSplitObject IsNot Nothing AndAlso chpSplitObject(0) IsNot Nothing Then

                        For j = 0 To Yx
                            If chpSplitObject(i) Is Nothing Then Exit For
                            If chpSplitObject(i).GetLength(0) <= j Then Exit For
                            For k = 0 To Yy
                                If chpSplitObject(i).GetLength(1) <= k Then Exit For
                                If chpSplitObject(i) IsNot Nothing AndAlso chpSplitObject(i)(j, k).vertex IsNot Nothing Then
                                    chpSplitObject(i)(j, k).Texture = Nothing
                                    chpSplitObject(i)(j, k) = Nothing
                                End If
                            Next
                        Next
                    End If
                Next

                chpSplitObject = Nothing

                If lShowStrEng IsNot Nothing Then
                    DisposeStr()
                End If

                If lPutObjDatabase IsNot Nothing Then
                    Me.lPutObjDatabase.Dispose()
                End If
                If lHitRects IsNot Nothing Then
                    lHitRects.Dispose()
                End If
                If lRoutes IsNot Nothing Then
                    lRoutes.Dispose()
                End If
                lSpeedVector.Dispose()
                If lShowAnimationObject IsNot Nothing Then
                    lShowAnimationObject.Dispose()
                End If
                If lPutObjDataItemList IsNot Nothing Then
                    lPutObjDataItemList.Dispose()
                End If

                If lShowStrEng IsNot Nothing Then
                    lShowStrEng.Dispose()
                End If
                RefObjectList = Nothing

                lRoutes = Nothing

                If chpObject IsNot Nothing Then
                    chpObject = Nothing
                End If
                chpObject = Nothing
                If chpSplitObject IsNot Nothing Then
                    For i = 0 To 8
                        For j = 0 To ChipVertexX - 1
                            For k = 0 To ChipVertexY - 1
                                If chpSplitObject.GetValue(i) IsNot Nothing Then
                                    chpSplitObject(i)(j, k) = Nothing
                                End If
                            Next
                        Next
                    Next
                End If

                chpSplitObject = Nothing

                lParentList = Nothing
                lMap = Nothing
                lPositionVector = Nothing
                lSpeedVector = Nothing

                lShowDevice = Nothing
                lObjectInfo = Nothing
                lShowAnimationObject = Nothing
                lPutObjDataItemList = Nothing
                lHitMyJudgeRect = Nothing
                lShowStrEng = Nothing
                lPutObjDatabase = Nothing
                lHitRects = Nothing
                For i = 0 To lGroupPutObjs.Count - 1
                    lGroupPutObjs.Item(i) = Nothing
                Next
                lGroupPutObjs = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Disposes the text drawer and clears it; the drawer must exist.
    ''' </summary>
    Public Sub DisposeStr()
        lShowStrEng.Dispose()
        lShowStrEng = Nothing
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。Dispose(disposing As Boolean) にクリーンアップ コードを記述します。
        Dispose(True)
        ' Finalisation is suppressed because Dispose has already released everything.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' 描画順で比較する
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' Nothing sorts first because any object compares greater than it; a different type
        ' throws, and otherwise render ranks are compared ascending, so rank 2 against rank 5
        ' returns a negative value.
        Dim castObj As MapPutObject
        If obj Is Nothing Then
            Return 1
        End If

        If Me.GetType() IsNot obj.GetType() Then
            Throw New ArgumentException("別の型とは比較できません。", "obj")
        End If
        castObj = CType(obj, MapPutObject)

        Return lRenderRank.CompareTo(castObj.lRenderRank)

    End Function

End Class
