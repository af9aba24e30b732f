' Two route types that move a map object and draw an editable preview of its path. ShotRouteGuider
' launches the object. On the first Invoke it adds a speed along a draggable direction handle and
' turns gravity on, then reports Doing until a hit ends the route. Its preview runs a throwaway
' copy of the object through the same stepping. SinWaveRouteGuider instead places the object on
' each Invoke at a start point plus an offset that GetSinPoint advances, and its preview repeats
' that stepping in a dry run bracketed by RouteRefresh calls. Both expose Vector handles through
' CursorPointCheck, keep settings in an index-ordered edit list and save them as fixed-order text
' lines.
Imports RunEng.RouteStack.AcceptInfo

<Serializable>
Public Class ShotRouteGuider
    Inherits RouteStack
    Implements IRouteStackInvoke
    Implements IRouteStrIO

    'ルート線
    'ロードもセーブもしないので輸送に使うコレクションをただ静的に置いておく。
    Private WithEvents eItem As IRouteControlParts
    ''' <summary>
    ''' Throwaway object that GetRouteOrbit steps through the physics for the preview; its Hit event
    ''' is what stops that simulation.
    ''' </summary>
    Private WithEvents oObj As MapPutObject
    ''' <summary>
    ''' Set by RouteOrbitHit and read by the GetRouteOrbit loop; it is cleared before each
    ''' simulation so a previous hit doesn't cut the next one short.
    ''' </summary>
    Private flgEndRouteOrbit As Boolean = False

    ''' <summary>
    ''' Absolute positions from the last simulated trajectory. They are refilled only while the
    ''' route is not started, so the preview stays frozen during a run.
    ''' </summary>
    Private oPoint As New CounterList(Of Point)
    ''' <summary>
    ''' Here lEndPositionVector is written only by GetRouteOrbit and MakeReverseRoute, never through
    ''' the edit list.
    ''' </summary>
    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Disposes the simulation object because this instance creates it, then drops the references.
    ''' </summary>
    Public Overrides Sub OnDispose(disposing As Boolean)
        eItem = Nothing
        If oObj IsNot Nothing Then oObj.Dispose()
        oObj = Nothing
        chpRouteLine = Nothing
        lInitialVector = Nothing

    End Sub

    '終了ルート
    Private bufPositionVector As New Vector(0, 0)
    Private bufSpeedVector As New Vector(0, 0)

    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property

    ''' <summary>
    ''' MemberwiseClone is shallow: lInitialVector, the end vector and oPoint get their own copies
    ''' here, while the edit list and the chips stay shared with this instance.
    ''' </summary>
    Public Overrides Function DeepClone() As RouteStack
        Dim retObj As ShotRouteGuider
        retObj = MemberwiseClone()
        retObj.lInitialVector = lInitialVector.DeepClone
        retObj.lEndPositionVector = lEndPositionVector.DeepClone
        retObj.oPoint = New CounterList(Of Point)
        retObj.oPoint.AddRange(oPoint)

        Return retObj
    End Function

    Private Const ROUTE_NAME As String = "投射移動"
    ''' <summary>軌道の予測で計算する最大の点の数</summary>
    Private Const MAX_ORBITOBJ As Integer = 300

    ''' <summary>最大速度</summary>
    Private MaxVelocity As Double
    ''' <summary>加速度</summary>
    Private Accelelation As Double
    ''' <summary>初速</summary>
    Private InitialVelocity As Double
    ''' <summary>投射する向き(編集用ハンドル)</summary>
    Private lInitialVector As Vector

    ''' <summary>
    ''' Drawing handles are excluded from serialization; RenderLine fills them again through
    ''' AddVertex and AddLine.
    ''' </summary>
    <NonSerialized()> Private chpPoint As DxLib.DxVector.CHIP
    <NonSerialized()> Private chpInitialLine As DxLib.DxVector.CHIP
    <NonSerialized()> Private chpRouteLine As DxLib.DxVector.CHIP()

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ、初速0)
    ''' </summary>
    Public Sub New()
        ' Same as CreateMe: initial speed 0 and no move item.
        Me.New(0, Nothing)
    End Sub

    Public Sub New(ByVal InitialV As Decimal, ByVal setMoveItem As IRouteControlParts)
        MyBase.New()
        ' Route type identifier 3; SinWaveRouteGuider uses 4.
        lID = 3
        ' The default handle (10,10) points diagonally, so SetInitialVelocity gets a non-zero
        ' direction before any edit.
        lInitialVector = New Vector(10, 10)
        InitialVelocity = InitialV
        Me.MoveItem = setMoveItem

        ' The item order 0 max speed, 1 acceleration, 2 initial speed must match the indices in
        ' ChangeEditValue and InputLoadStr. Items 0 and 1 start at 0 because those fields are
        ' still unset here.
        lEditListItem.Add(New MoveParam("最大速度", MaxVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("加速度", Accelelation, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("初速", InitialVelocity, MoveParam.MoveItemEditMode.Dbl))
        Visible = False

    End Sub

    ''' <summary>
    ''' Copies edit-list item Index into its field. A value that CDbl can't convert returns Err and
    ''' leaves the field as it was.
    ''' </summary>
    Protected Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
        Try
            Select Case Index
                Case 0
                    MaxVelocity = CDbl(lEditListItem.Item(Index).setValue)
                Case 1
                    Accelelation = CDbl(lEditListItem.Item(Index).setValue)
                Case 2
                    InitialVelocity = CDbl(lEditListItem.Item(Index).setValue)
            End Select
        Catch ex As Exception
            Return AcceptInfo.Err
        End Try
    End Function

#Region "ルートオーブ保留"

    ''' <summary>
    ''' Simulates the launch on a copy of the move item and appends each stepped position to
    ''' SetList. It stops on a hit, once Length steps are counted (if Length &gt; 0) or once the
    ''' count passes MAX_ORBITOBJ. With Length 5 it adds 6 points and returns 5; with no limit and
    ''' no hit it adds 301 points and returns 301. The final offset becomes lEndPositionVector. If
    ''' the move item is not a MapPutObject, SetList is untouched and 0 is returned.
    ''' </summary>
    Private Function GetRouteOrbit(ByRef SetList As CounterList(Of Point), Optional ByVal Length As Integer = -1) As Integer
        Dim ret As Integer = -0
        If TypeOf MoveItem Is MapPutObject Then
            Dim lPut As MapPutObject = MoveItem
            If oObj IsNot Nothing Then oObj.Dispose()
            ' The copy shares the real object's information and map, so it follows the same
            ' physics without moving the real object.
            oObj = New MapPutObject(Nothing, True, Nothing)
            oObj.X = MoveItem.X
            oObj.Y = MoveItem.Y
            oObj.InitializeMoveVector()
            oObj.ObjectInformation = lPut.ObjectInformation
            oObj.PutMap = lPut.PutMap
            oObj.ObjectHitEnable = False

            ' Cleared after oObj is replaced, since the hit handler that sets it is wired to the
            ' new object.
            flgEndRouteOrbit = False

            ' Applies the same direction and initial speed that Invoke later gives the real
            ' object.
            SetInitialVelocity(oObj)
            Do
                oObj.AddSpeed()
                SetList.Add(New Point(oObj.X, oObj.Y))
                If flgEndRouteOrbit = True Then
                    Exit Do
                Else
                    ' A point is added before this check, so the last step that reaches the limit
                    ' is still recorded.
                    If 0 < Length And Length <= ret Then Exit Do
                    ret += 1
                    If ret > MAX_ORBITOBJ Then
                        Exit Do
                    End If
                End If

            Loop
            ' The end vector is the simulated end point relative to where the real object stands
            ' now.
            lEndPositionVector.X1 = oObj.X - MoveItem.X
            lEndPositionVector.Y1 = oObj.Y - MoveItem.Y
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Wired to oObj through WithEvents, so only the simulation object can end the preview loop.
    ''' </summary>
    Private Sub RouteOrbitHit(ByVal sender As Object, ByVal e As HitEventArgs) Handles oObj.Hit
        flgEndRouteOrbit = True
    End Sub

#End Region

    ''' <summary>
    ''' Draws from the move item's current position.
    ''' </summary>
    Public Overrides Sub RenderLine(ByVal lShowDevice As DxDrawSet)

        RenderLine(lShowDevice, MoveItem.X, MoveItem.Y)
    End Sub

    ''' <summary>
    ''' Draws a red line from the start point to the direction handle, a 10 by 10 square centred on
    ''' the handle tip, and the trajectory dots. The dots use GetRouteOrbit's absolute coordinates,
    ''' not startX and startY.
    ''' </summary>
    Public Overrides Sub RenderLine(ByVal ShowDevice As DxDrawSet, ByVal startX As Integer, ByVal startY As Integer)
        Dim x, y As Integer
        x = startX
        y = startY

        ShowDevice.DxObj.AddLine(chpInitialLine, startX, startY, _
                                 x + CInt(lInitialVector.X1), y + CInt(lInitialVector.Y1), 3, &HFFFF0000)

        Dim posX, posY As Integer
        ' Subtracting 5 centres the 10 by 10 square on the handle tip.
        posX = CInt(x + lInitialVector.X1) - 5
        posY = CInt(y + lInitialVector.Y1) - 5
        ShowDevice.DxObj.AddVertex(chpPoint, posX, posY, 10, 10, Nothing, 0, 0, 1, 1, 255)
        ShowDevice.DxObj.SetColor(255, 200, 0, 128, chpPoint)
        ' Before launch the trajectory is simulated again on every draw, so handle drags and
        ' edited speeds show at once. After launch the last dots are reused.
        If flgStarted = False Then


            oPoint.Clear()
            GetRouteOrbit(oPoint)
            ' ReDim with an upper bound of Count gives Count + 1 slots, one more than the loop
            ' below fills.
            ReDim chpRouteLine(oPoint.Count)
            For j = 0 To oPoint.Count - 1
                ShowDevice.DxObj.AddVertex(chpRouteLine(j), oPoint(j).X, oPoint(j).Y, 5, 5, Nothing, 0, 0, 8, 8, 150)
                ShowDevice.DxObj.SetColor(255, 0, 0, 255, chpRouteLine(j))
            Next
        End If
        ' Runs on every call, whether or not the dots were rebuilt above.
        For j = 0 To oPoint.Count - 1
            ShowDevice.DxObj.RenderPolygone(chpRouteLine(j))
        Next
        ShowDevice.DxObj.RenderPolygone(chpInitialLine)
        ShowDevice.DxObj.RenderPolygone(chpPoint)

    End Sub


    ''' <summary>
    ''' Hit-tests a 10 by 10 box around the handle tip, in coordinates relative to the route start.
    ''' The bounds are exclusive: for the handle (10,10) the box is 5 to 15, so the cursor (6,14)
    ''' hits and (5,10) misses. It returns the live lInitialVector so the caller can drag it in
    ''' place.
    ''' </summary>
    Public Overrides Function CursorPointCheck(ByVal CursorX As Integer, ByVal CursorY As Integer) As Vector

        Dim ret As Vector = Nothing
        Dim leftX, leftY, RightX, RightY As Integer

        leftX = CInt(lInitialVector.X1) - 5
        leftY = CInt(lInitialVector.Y1) - 5
        RightX = leftX + 10
        RightY = leftY + 10
        If leftX < CursorX And CursorX < RightX And leftY < CursorY And CursorY < RightY Then
            ret = lInitialVector
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Writes one value per line in a fixed order that InputLoadStr reads back. ReverseRoute comes
    ''' last, with no line break after it.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim astr As String = ""
        astr &= PositionUnit & ControlChars.CrLf
        astr &= InitialVelocity & ControlChars.CrLf
        astr &= MaxVelocity & ControlChars.CrLf
        astr &= Accelelation & ControlChars.CrLf
        astr &= lInitialVector.X1 & ControlChars.CrLf
        astr &= lInitialVector.Y1 & ControlChars.CrLf
        astr &= AnimationID & ControlChars.CrLf
        astr &= AutoSlowDown & ControlChars.CrLf
        astr &= lNextEventStartId & ControlChars.CrLf
        astr &= ReverseRoute
        Return astr
    End Function

    ''' <summary>
    ''' Reads the lines in OutputSaveStr order. On a conversion error the fields already read keep
    ''' their new values and the edit list is not refreshed, because the exception is swallowed.
    ''' </summary>
    Public Overrides Sub InputLoadStr(ByVal str As String)
        Dim sr As New IO.StringReader(str)
        Dim astr As String
        Try
            PositionUnit = CInt(sr.ReadLine)
            InitialVelocity = CDec(sr.ReadLine)
            MaxVelocity = CDec(sr.ReadLine)
            Accelelation = CDec(sr.ReadLine)
            lInitialVector.X1 = CDbl(sr.ReadLine)
            lInitialVector.Y1 = CDbl(sr.ReadLine)
            AnimationID = CInt(sr.ReadLine)
            AutoSlowDown = CBool(sr.ReadLine)
            lNextEventStartId = CInt(sr.ReadLine)
            astr = sr.ReadLine

            ' Comparing a String with Nothing treats it as empty, so a missing or blank last line
            ' leaves ReverseRoute as it was.
            If astr <> Nothing Then ReverseRoute = CBool(astr)
            ' Pushes the loaded values back into the edit list so the editor shows them.
            lEditListItem(0).setValue = MaxVelocity
            lEditListItem(1).setValue = Accelelation
            lEditListItem(2).setValue = InitialVelocity
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Negates the end and direction vectors so the reverse shot flies the other way. Only the
    ''' initial speed, the move item and these vectors carry over, and the new route is flagged with
    ''' ReverseRoute.
    ''' </summary>
    Public Overrides Function MakeReverseRoute() As RouteStack
        Dim newX As Integer
        Dim newY As Integer
        Dim initX As Integer
        Dim initY As Integer
        newX = -EndPositionVec.X1
        newY = -EndPositionVec.Y1
        ' The values pass through Integer, so fractions are rounded half to even: an X1 of 12.5
        ' becomes -12.
        initX = -lInitialVector.X1
        initY = -lInitialVector.Y1

        Dim retV As ShotRouteGuider
        retV = New ShotRouteGuider(InitialVelocity, lMoveItem)

        retV.EndPositionVec.X1 = newX
        retV.EndPositionVec.Y1 = newY
        retV.lInitialVector.X1 = initX
        retV.lInitialVector.Y1 = initY
        retV.ReverseRoute = True
        Return retV
    End Function
    Public Overrides Function MakeReverseRoute(ByVal StartX As Integer, ByVal StartY As Integer) As RouteStack

        Return Nothing
    End Function

    ''' <summary>
    ''' Invoke does not move the object. The first call adds the launch speed and enables gravity,
    ''' so the object's own physics moves it. Later calls only report Doing until flgEnd is set.
    ''' </summary>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute

        Dim ret As IRouteStackInvoke.ResultRoute = IRouteStackInvoke.ResultRoute.Doing

        ' flgStarted also freezes the preview in RenderLine once the launch has happened.
        If Not flgStarted Then

            SetInitialVelocity()
            MoveItem.GravityEnable = True
            flgStarted = True
            ' Clears a hit left over from a previous run, so a relaunched route doesn't finish
            ' right away.
            flgEnd = False
        End If

        If flgEnd = True Then

            ' Resetting flgStarted lets the next Invoke launch again.
            flgStarted = False
            ret = IRouteStackInvoke.ResultRoute.Finish
        End If

        Return ret
    End Function

    ' ヒットイベント

    Private Sub Hit(ByVal sender As Object, ByVal e As HitEventArgs) Handles lMoveItem.Hit
        ' Hits end the route only when EndMode is Hit.
        If EndMode = RouteStack.EndModeType.Hit Then
            flgEnd = True
        End If
    End Sub
    ''' <summary>
    ''' Same end rule as Hit, applied after the base class handles the traffic rectangle.
    ''' </summary>
    Public Overrides Sub HitTrafficRect()
        MyBase.HitTrafficRect()
        If EndMode = RouteStack.EndModeType.Hit Then
            flgEnd = True
        End If
    End Sub

    '初速の設定をすい出し。
    Private Sub SetInitialVelocity(Optional ByVal setItem As IRouteControlParts = Nothing)
        Dim initV As Vector
        Dim lSetItem As IRouteControlParts
        If setItem Is Nothing Then
            lSetItem = MoveItem
        Else
            lSetItem = setItem
        End If
        initV = New Vector(0, 0)
        ' The direction comes only from the handle and its length is dropped: the handle (10,10)
        ' with an initial speed of 5 gives about (3.54, 3.54).
        initV = VectorManage.VectorNormalize(Me.lInitialVector)

        initV = VectorManage.VectorScaling(initV, InitialVelocity)
        ' The launch speed is added to the item's existing speed, not put in its place.
        lSetItem.SpeedVector = VectorManage.VectorAdd(lSetItem.SpeedVector, initV)
    End Sub

    Public Overrides Sub RouteEnd()
        MyBase.RouteEnd()
        ' Resetting the flag resumes the live trajectory preview and lets the next Invoke launch
        ' again.
        flgStarted = False
    End Sub

    ''' <summary>
    ''' True from the launch in Invoke until the route finishes or RouteEnd runs.
    ''' </summary>
    Private flgStarted As Boolean = False
    Private flgEnd As Boolean = False

    ''' <summary>
    ''' Gives a fresh instance with initial speed 0 and no move item, with the requested edit mode.
    ''' </summary>
    Public Overrides Function CreateMe(setEditMode As Boolean) As RouteStack
        Dim lNew As New ShotRouteGuider(0, Nothing)
        lNew.EditMode = setEditMode
        Return lNew
    End Function
End Class

Partial Public Class SinWaveRouteGuider
    Inherits RouteStack
    Implements IRouteStrIO

    Private CycleTimeWeight As Double = 0
    Private CycleCount As Double = 1
    Private WaveHeight As Double = 3
    Private InitialAngle As Double = 0
    Private NormalizeVector As New Vector(0, 0)
    Private AccelelationVector As New Vector(0, 0)
    Private DirectionVector As New Vector(0, 0)
    ''' <summary>
    ''' Shadows hides base members of the same names; this class's edit list and save format use
    ''' these fields.
    ''' </summary>
    Private Shadows InitialVelocity As Double = 0
    Private Shadows MaxVelocity As Double = 1
    Private Shadows Accelelation As Double = 1
    ''' <summary>
    ''' The draggable handles: the end vector and the wave height vector. CursorPointCheck searches
    ''' this list, so it must hold the same objects as the two fields.
    ''' </summary>
    Private Vectors As New CounterList(Of Vector)
    Private YMode As Boolean = False
    ''' <summary>
    ''' Origin that Invoke adds the wave offset to.
    ''' </summary>
    Private MoveItemStartPos As Point = Nothing
    Private flgInitialized As Boolean = False
    Private XSign As Integer = 1
    Private chpMoveOrbit As New CounterList(Of DxLib.DxVector.CHIP)
    ''' <summary>
    ''' Copies of the handles and start point from the last orbit build; RenderLine compares against
    ''' them to decide whether to rebuild.
    ''' </summary>
    Private oldEndPos As Vector = Nothing
    Private oldWaveHeight As Vector = Nothing
    Private oldStartPosX As Integer = 0
    Private oldStartPosY As Integer = 0
    Private ROUTE_FINISH_MARGIN As Double = 0.001

    ''' <summary>
    ''' The end point here is an editable handle, unlike in ShotRouteGuider.
    ''' </summary>
    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Clears and drops the orbit dots, the handle list and the drawing handles.
    ''' </summary>
    Public Overrides Sub OnDispose(disposing As Boolean)
        oldEndPos = Nothing
        oldWaveHeight = Nothing
        chpMoveOrbit.Clear()
        chpMoveOrbit = Nothing
        Vectors.Clear()
        Vectors = Nothing
        chpMoveOrbit = Nothing
        chpVecEnd = Nothing
        chpVecStart = Nothing
        chpVecWidth = Nothing
        vecWaveHeight = Nothing
        NormalizeVector = Nothing
        AccelelationVector = Nothing
        DirectionVector = Nothing
    End Sub

    ''' <summary>
    ''' Both handles start at (30,0), so they overlap until one is moved or the mode is switched.
    ''' </summary>
    Private Sub MakeVector()

        lEndPositionVector = New Vector(30, 0)
        Vectors.Add(lEndPositionVector)
        vecWaveHeight = New Vector(30, 0)
        Vectors.Add(vecWaveHeight)

    End Sub

    ''' <summary>
    ''' MakeVector must run before MakeEditList, because the edit list reads lEndPositionVector.X1
    ''' and would fail on a null vector.
    ''' </summary>
    Public Sub New(ByVal MaxV As Decimal, ByVal MaxA As Decimal, ByVal setCycle As Double, ByVal setMoveItem As IRouteControlParts)
        MyBase.New()
        Visible = False
        MaxVelocity = MaxV
        Accelelation = MaxA
        CycleCount = setCycle
        Me.MoveItem = setMoveItem
        lID = 4

        ' Handle coordinates are offsets from the start point.
        PositionUnit = PositionUnitMode.Relativity

        MakeVector()
        MakeEditList()
        AbsoluteProhibit = True

    End Sub

    ''' <summary>
    ''' Puts the phase state that GetSinPoint advances back to its beginning. MakeOrbit calls it
    ''' before and after its dry run, so the dry run starts at phase 0 and leaves the state reset
    ''' for Invoke.
    ''' </summary>
    Public Overrides Sub RouteRefresh()
        NowAngleVelocity = 0
        NowCycleCount = 0
        NowY = 0
        NowAnglePos = 0
        flgInitialized = False
    End Sub

    ''' <summary>
    ''' Seven items, indices 0 to 6. ChangeEditValue, ShowSettingInfo and InputLoadStr all rely on
    ''' this order.
    ''' </summary>
    Private Sub MakeEditList()

        lEditListItem.Add(New MoveParam("最大速度", MaxVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("加速度", Accelelation, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("初速", InitialVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("振動数", CycleCount, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("XY切替(通常:0、Y増加モード:0以外に設定してください。)", CycleCount, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("終了地点X座標", lEndPositionVector.X1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("終了地点Y座標", lEndPositionVector.Y1, MoveParam.MoveItemEditMode.Int))
    End Sub

    ''' <summary>
    ''' Refreshes the edit list from the fields. Item 4 receives the Boolean YMode, which
    ''' ChangeEditValue reads back with CInt: True gives -1, which is non-zero, so Y mode stays on,
    ''' and False gives 0.
    ''' </summary>
    Public Overrides Sub ShowSettingInfo()
        MyBase.ShowSettingInfo()

        lEditListItem.Item(0).setValue = MaxVelocity
        lEditListItem.Item(1).setValue = Accelelation
        lEditListItem.Item(2).setValue = InitialVelocity
        lEditListItem.Item(3).setValue = CycleCount
        lEditListItem.Item(4).setValue = YMode
        If lEndPositionVector IsNot Nothing Then lEditListItem.Item(5).setValue = lEndPositionVector.X1

        If lEndPositionVector IsNot Nothing Then lEditListItem.Item(6).setValue = lEndPositionVector.Y1

    End Sub

    ''' <summary>
    ''' Copies edit-list item Index into its field and returns OK. A value that can't be converted
    ''' returns Err.
    ''' </summary>
    Protected Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
        Try
            Select Case Index
                Case 0
                    MaxVelocity = CDbl(lEditListItem.Item(Index).setValue)
                Case 1
                    Accelelation = CDbl(lEditListItem.Item(Index).setValue)
                Case 2
                    InitialVelocity = CDbl(lEditListItem.Item(Index).setValue)
                Case 3
                    CycleCount = CDbl(lEditListItem.Item(Index).setValue)
                Case 4
                    ' 0 selects normal mode and anything else selects Y mode. Either choice resets
                    ' both handles to that mode's preset: end (30,0) and wave (15,10) for normal,
                    ' or end (0,30) and wave (10,15) for Y mode.
                    Dim journalY As Integer = CInt(lEditListItem.Item(Index).setValue)
                    If journalY = 0 Then
                        YMode = False
                        lEndPositionVector.X1 = 30
                        lEndPositionVector.Y1 = 0
                        vecWaveHeight.X1 = 15
                        vecWaveHeight.Y1 = 10
                    Else
                        YMode = True
                        lEndPositionVector.X1 = 0
                        lEndPositionVector.Y1 = 30
                        vecWaveHeight.X1 = 10
                        vecWaveHeight.Y1 = 15
                    End If
                Case 5
                    ' The end coordinates are edited as integers, so CInt rounds a value such as
                    ' 12.5 to 12.
                    If lEndPositionVector IsNot Nothing Then
                        lEndPositionVector.X1 = CInt(lEditListItem.Item(Index).setValue)
                    End If
                    Exit Select
                Case 6
                    If lEndPositionVector IsNot Nothing Then
                        lEndPositionVector.Y1 = CInt(lEditListItem.Item(Index).setValue)
                    End If
                    Exit Select
            End Select
        Catch ex As Exception
            Return AcceptInfo.Err
        End Try

        Return AcceptInfo.OK
    End Function

    ''' <summary>
    ''' Hit-tests an exclusive 10 by 10 box around each handle, in start-relative coordinates. The
    ''' loop keeps the last match, so at the shared default (30,0) the cursor (30,0) returns the
    ''' wave height handle.
    ''' </summary>
    Public Overrides Function CursorPointCheck(ByVal eX As Integer, ByVal eY As Integer) As Vector
        Dim ret As Vector = Nothing

        For j = 0 To Vectors.Count - 1
            Dim vec As Vector
            Dim startX, startY As Integer
            Dim endX, endY As Integer
            vec = Vectors(j)
            startX = CInt(vec.X1) - 5
            startY = CInt(vec.Y1) - 5
            endX = startX + 10
            endY = startY + 10
            If startX < eX And eX < endX And startY < eY And eY < endY Then
                ret = vec
            End If

        Next

        Return ret
    End Function


    ''' <summary>
    ''' Draws from the move item's current position.
    ''' </summary>
    Public Overrides Sub RenderLine(ByVal lShowDevice As DxDrawSet)

        RenderLine(lShowDevice, MoveItem.X, MoveItem.Y)
    End Sub
    ''' <summary>
    ''' Rebuilds the handle squares and the orbit only when the start point or a handle has changed
    ''' since the last build, then renders the cached chips on every call.
    ''' </summary>
    Public Overrides Sub RenderLine(ByVal ShowDevice As DxDrawSet, ByVal startX As Integer, ByVal startY As Integer)

        ' The comparisons chain from left to right, so oldStartPosX = startX = False is true when
        ' the X positions differ.
        If oldStartPosX = startX = False Or oldStartPosY = startY = False Or oldEndPos <> lEndPositionVector Or oldWaveHeight <> vecWaveHeight Then
            ' Copies are kept because the handles are edited in place, and a kept reference would
            ' always be the same object as the current one.
            oldEndPos = lEndPositionVector.DeepClone
            oldWaveHeight = vecWaveHeight.DeepClone
            oldStartPosX = startX
            oldStartPosY = startY


            Dim posX, posY As Integer
            Try
                ' If the coordinate can't be converted to Integer, the square falls back to offset
                ' 10 from the start.
                posX = CInt(lEndPositionVector.X1) - 5
            Catch ex As Exception
                posX = 10
            End Try

            Try
                posY = CInt(lEndPositionVector.Y1) - 5
            Catch ex As Exception
                posY = 10
            End Try

            ShowDevice.DxObj.AddVertex(chpVecEnd, posX + startX, posY + startY, 10, 10, Nothing, 0, 0, 1, 1, 255)
            ShowDevice.DxObj.SetColor(255, 0, 0, 128, chpVecEnd)


            Dim posWidthX, posWidthY As Integer
            Try
                posWidthX = CInt(vecWaveHeight.X1) - 5
            Catch ex As Exception
                posWidthX = 10
            End Try

            Try
                posWidthY = CInt(vecWaveHeight.Y1) - 5
            Catch ex As Exception
                posWidthY = 10
            End Try

            ShowDevice.DxObj.AddVertex(chpVecWidth, posWidthX + startX, posWidthY + startY, 10, 10, Nothing, 0, 0, 1, 1, 255)
            ShowDevice.DxObj.SetColor(255, 0, 0, 128, chpVecWidth)
            ' The orbit is rebuilt only in this branch, so the dry run happens once per change
            ' rather than once per frame.
            MakeOrbit(ShowDevice, startX, startY)
        End If

        For i = 0 To chpMoveOrbit.Count - 1
            ShowDevice.DxObj.RenderPolygone(chpMoveOrbit(i))
        Next

        ShowDevice.DxObj.RenderPolygone(chpVecEnd)
        ShowDevice.DxObj.RenderPolygone(chpVecWidth)

    End Sub
    ''' <summary>
    ''' Adds one 2 by 2 dot per step until GetSinPoint reports the end, or until a step leaves both
    ''' the phase and the velocity as they were (for example initial velocity and acceleration 0),
    ''' since the phase then never advances again.
    ''' </summary>
    Private Sub MakeOrbit(ByVal ShowDevice As DxDrawSet, ByVal startX As Integer, ByVal startY As Integer)
        chpMoveOrbit.Clear()
        RouteRefresh()
        Do
            Dim chp As New DxLib.DxVector.CHIP
            Dim sinPos As Double
            Dim endFlg As Boolean
            ' Snapshot taken before the step; the stall check below compares the state after the
            ' step with it.
            Dim lastAnglePos As Double = NowAnglePos
            Dim lastAngleVelocity As Double = NowAngleVelocity

            sinPos = GetSinPoint(endFlg)
            ' Each dot sits at the stepped offset plus the start point given to RenderLine.
            ShowDevice.DxObj.AddVertex(chp, NowX + startX, NowY + startY, 2, 2, Nothing, 0, 0, 1, 1, 255)
            chpMoveOrbit.Add(chp)
            If endFlg = True Then Exit Do
            If NowAnglePos = lastAnglePos And NowAngleVelocity = lastAngleVelocity Then Exit Do
        Loop
        ' Resets the state again so the next Invoke starts at the beginning of the wave, not at
        ' the end of the dry run.
        RouteRefresh()
    End Sub

    ''' <summary>
    ''' Reads the lines in OutputSaveStr order. YMode is set directly here, so the handle presets in
    ''' ChangeEditValue are skipped and the saved handle positions are kept.
    ''' </summary>
    Public Overrides Sub InputLoadStr(ByVal str As String)
        Dim sr As New IO.StringReader(str)
        Dim astr As String
        Try
            PositionUnit = CInt(sr.ReadLine)
            InitialVelocity = sr.ReadLine
            MaxVelocity = sr.ReadLine
            Accelelation = sr.ReadLine
            CycleCount = sr.ReadLine
            YMode = CBool(sr.ReadLine)

            ' Skips the placeholder line that OutputSaveStr writes.
            sr.ReadLine()

            vecWaveHeight.X1 = CDbl(sr.ReadLine)
            vecWaveHeight.Y1 = CDbl(sr.ReadLine)
            lEndPositionVector.X1 = sr.ReadLine
            lEndPositionVector.Y1 = sr.ReadLine
            AnimationID = CInt(sr.ReadLine)
            AutoSlowDown = CBool(sr.ReadLine)
            lNextEventStartId = CInt(sr.ReadLine)
            astr = sr.ReadLine

            ' Comparing a String with Nothing treats it as empty, so a missing or blank last line
            ' leaves ReverseRoute as it was.
            If astr <> Nothing Then ReverseRoute = CBool(astr)
            lEditListItem.Item(0).setValue = MaxVelocity
            lEditListItem.Item(1).setValue = Accelelation
            lEditListItem.Item(2).setValue = InitialVelocity
            lEditListItem.Item(3).setValue = CycleCount
            lEditListItem.Item(4).setValue = YMode

            If lEndPositionVector IsNot Nothing Then lEditListItem.Item(5).setValue = lEndPositionVector.X1

            If lEndPositionVector IsNot Nothing Then lEditListItem.Item(6).setValue = lEndPositionVector.Y1

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes fifteen lines in the order InputLoadStr reads them. ReverseRoute comes last, with no
    ''' line break after it.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim astr As String = ""
        astr &= PositionUnit & ControlChars.CrLf
        astr &= InitialVelocity & ControlChars.CrLf
        astr &= MaxVelocity & ControlChars.CrLf
        astr &= Accelelation & ControlChars.CrLf
        astr &= CycleCount & ControlChars.CrLf
        astr &= YMode & ControlChars.CrLf
        ' Placeholder that keeps the later lines in their positions; InputLoadStr reads it and
        ' ignores it.
        astr &= "(Reserve Space)" & ControlChars.CrLf
        astr &= vecWaveHeight.X1 & ControlChars.CrLf
        astr &= vecWaveHeight.Y1 & ControlChars.CrLf
        astr &= lEndPositionVector.X1 & ControlChars.CrLf
        astr &= lEndPositionVector.Y1 & ControlChars.CrLf
        astr &= AnimationID & ControlChars.CrLf
        astr &= AutoSlowDown & ControlChars.CrLf
        astr &= lNextEventStartId & ControlChars.CrLf


        astr &= ReverseRoute

        Return astr
    End Function

    ''' <summary>
    ''' Each call advances GetSinPoint by one step and sets the item's position directly, rather
    ''' than its speed. It returns Finish on the step where endFlg is set.
    ''' </summary>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        Dim newY As Double
        Dim endFlg As Boolean
        newY = GetSinPoint(endFlg)
        Dim ret As IRouteStackInvoke.ResultRoute
        With MoveItem
            ' The position is mirrored into PositionVector so both forms of the item's position
            ' agree.
            .X = MoveItemStartPos.X + NowX
            .Y = MoveItemStartPos.Y + NowY
            .PositionVector.X1 = .X
            .PositionVector.Y1 = .Y
            If endFlg = True Then
                ret = IRouteStackInvoke.ResultRoute.Finish
            Else
                ret = IRouteStackInvoke.ResultRoute.Doing
            End If
        End With

        Return ret
    End Function

    ''' <summary>
    ''' Gives a fresh instance with max speed 1, acceleration 1 and frequency 1, with no move item.
    ''' </summary>
    Public Overrides Function CreateMe(setEditMode As Boolean) As RouteStack
        Dim ret As SinWaveRouteGuider = New SinWaveRouteGuider(1, 1, 1, Nothing)
        ret.EditMode = setEditMode
        Return ret
    End Function
    ''' <summary>
    ''' MemberwiseClone is shallow: the end and wave height vectors, Vectors (holding those copies)
    ''' and chpMoveOrbit get their own copies here. The edit list stays shared with this instance.
    ''' </summary>
    Public Overrides Function DeepClone() As RouteStack
        Dim newRoute As SinWaveRouteGuider
        newRoute = MemberwiseClone()
        newRoute.lEndPositionVector = lEndPositionVector.DeepClone
        newRoute.vecWaveHeight = vecWaveHeight.DeepClone
        newRoute.Vectors = New CounterList(Of Vector)
        ' Vectors is rebuilt from the clone's own copies, so dragging a handle on the clone never
        ' moves the original's handles.
        newRoute.Vectors.Add(newRoute.lEndPositionVector)
        newRoute.Vectors.Add(newRoute.vecWaveHeight)
        newRoute.chpMoveOrbit = New CounterList(Of DxLib.DxVector.CHIP)
        newRoute.chpMoveOrbit.AddRange(chpMoveOrbit)
        Return newRoute
    End Function
    ''' <summary>
    ''' Negates the end vector and keeps the wave height and YMode. With end (30,0) the new route
    ''' ends at (-30,0), an offset back to the original start. The initial speed and the move item
    ''' do not carry over.
    ''' </summary>
    Public Overrides Function MakeReverseRoute() As RouteStack
        Dim newRoute As New SinWaveRouteGuider(MaxVelocity, Accelelation, CycleCount, Nothing)
        newRoute.EditMode = Me.EditMode
        With newRoute
            .lEndPositionVector.X1 = -lEndPositionVector.X1
            .lEndPositionVector.Y1 = -lEndPositionVector.Y1
            .vecWaveHeight.X1 = vecWaveHeight.X1
            .vecWaveHeight.Y1 = vecWaveHeight.Y1
            .ReverseRoute = True
            .YMode = Me.YMode
        End With
        Return newRoute
    End Function
    Public Overrides Function MakeReverseRoute(ByVal StartX As Integer, ByVal StartY As Integer) As RouteStack
        Return Nothing
    End Function

    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property

End Class
