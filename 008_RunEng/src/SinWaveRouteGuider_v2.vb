' Moves an item along a sine wave from its start toward a draggable end handle, with a second
' handle setting the wave height. GetSinPoint is the stepping core. On its first call after
' RouteRefresh it derives wave height, cycle width and direction from the two handle vectors. Each
' call then advances an angle by a clamped, accelerating angular velocity and maps that angle to
' an offset from the item's start. Invoke turns the offset into a speed vector each frame, while
' MakeOrbit replays the same stepping without moving the item to draw a preview path. A reverse
' route reads its parent's velocity and PositionAtMaxVelocity so that it holds speed before
' decelerating.
Partial Public Class SinWaveRouteGuider_v2
    Inherits RouteStack
    Implements IRouteStrIO

    ''' <summary>
    ''' Along-axis distance per radian of angle, equal to CycleWidth divided by PI_2; GetSinPoint
    ''' sets it when it initializes.
    ''' </summary>
    Private CycleWidthWeight As Double = 0
    Private CycleCount As Double = 1
    Private WaveHeight As Double = 3
    Private InitialAngle As Double = 0
    Private NormalizeVector As Vector = New Vector(0, 0)
    Private AccelelationVector As Vector = New Vector(0, 0)
    Private DirectionVector As Vector = New Vector(0, 0)
    ''' <summary>
    ''' Angular speeds and acceleration are held in radians per frame; the edit list shows them in
    ''' degrees.
    ''' </summary>
    Private InitialVelocity As Double = 0
    Private MaxVelocity As Double = 1
    Private MinVelocity As Double = 0
    Private Accelelation As Double = 1
    ''' <summary>
    ''' Handles tested by CursorPointCheck. It holds the same objects as lEndPositionVector and
    ''' vecWaveHeight, so a dragged handle edits the route directly.
    ''' </summary>
    Private Vectors As CounterList(Of Vector) = New CounterList(Of Vector)
    ''' <summary>
    ''' When True the wave advances along Y and oscillates in X; otherwise it advances along X and
    ''' oscillates in Y.
    ''' </summary>
    Private YMode As Boolean = False
    ''' <summary>
    ''' RouteRefresh clears this so the next GetSinPoint re-reads the handles and the start
    ''' position.
    ''' </summary>
    Private flgInitialized As Boolean = False
    ''' <summary>
    ''' Set to 1 or -1 from the sign of the end handle's along-axis component; it multiplies each
    ''' angle step so travel heads toward the end.
    ''' </summary>
    Private XSign As Integer = 1

    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return True
        End Get
    End Property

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
    Private Sub MakeVector()
        ' Both handles start at (30,0) and are added to Vectors, so hit testing returns the same
        ' objects the route reads.
        lEndPositionVector = New Vector(30, 0)
        Vectors.Add(lEndPositionVector)
        vecWaveHeight = New Vector(30, 0)
        Vectors.Add(vecWaveHeight)
    End Sub
    ''' <summary>
    ''' Velocities arrive in radians per frame. MakeEditList must run after the fields are assigned
    ''' because it copies them into the edit items.
    ''' </summary>
    Public Sub New(MaxV As Double, minV As Double, setAccelelation As Double, setCycle As Double, setInitialVelocity As Double, setYMode As Boolean, setMoveItem As IRouteControlParts)
        MaxVelocity = MaxV
        MinVelocity = minV
        Accelelation = setAccelelation
        CycleCount = setCycle
        YMode = setYMode
        InitialVelocity = setInitialVelocity
        lID = ROUTEID
        ' Relative positioning, since every GetSinPoint offset is added to the item's captured
        ' start position.
        Me.PositionUnit = PositionUnitMode.Relativity
        MakeVector()
        MakeEditList()
        Me.AbsoluteProhibit = True
    End Sub
    Private Sub MakeEditList()
        ' Item order fixes the indexes used by ChangeEditValue and InputLoadStr: 0 max, 1 min, 2
        ' acceleration, 3 initial velocity, 4 cycle count, 5 Y mode. Angular values are shown in
        ' degrees, e.g. 0.0174533 rad becomes 1 deg.
        lEditListItem.Add(New MoveParam("最大角速度[deg/frame]", 57.29577951308232 * MaxVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("最低角速度[deg/frame]", 57.29577951308232 * MinVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("角加速度[deg/frame]", 57.29577951308232 * Accelelation, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("初速[deg/frame]", 57.29577951308232 * InitialVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("振動数", CycleCount, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("Y増分モードにする", YMode, MoveParam.MoveItemEditMode.YesNo))
    End Sub
    Public Overrides Sub RouteRefresh()
        ' Resets the stepping state so the next GetSinPoint starts again from angle 0 and
        ' re-initializes.
        NowAngleVelocity = 0
        NowCycleCount = 0
        NowY = 0
        NowAnglePos = 0
        flgInitialized = False
    End Sub

    Protected Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
        Try
            Select Case Index
                Case 0
                    ' Edited values come in degrees and are converted back to radians, e.g. 90
                    ' becomes about 1.5708.
                    MaxVelocity = (0.017453292519943295 * CDbl(lEditListItem(Index).setValue))
                Case 1
                    MinVelocity = (0.017453292519943295 * CDbl(lEditListItem(Index).setValue))
                Case 2
                    Accelelation = (0.017453292519943295 * CDbl(lEditListItem(Index).setValue))
                Case 3
                    InitialVelocity = (0.017453292519943295 * CDbl(lEditListItem(Index).setValue))
                Case 4
                    CycleCount = (CDbl(lEditListItem(Index).setValue))
                Case 5
                    ' Switching mode moves both handles to a default layout: end 30 along the new
                    ' travel axis and wave height 10 across it. This replaces any dragged
                    ' positions.
                    Dim flg As Boolean = CBool(lEditListItem(Index).setValue)
                    If flg = False Then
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
            End Select

        Catch ex As Exception
            ' A value that cannot be converted returns Err; fields assigned by earlier calls are
            ' kept.
            Return AcceptInfo.Err
        End Try
        Return AcceptInfo.OK
    End Function

    ''' <summary>
    ''' Each handle gets a strict 10×10 box around its raw vector, so a cursor counts as a hit
    ''' within 4 units on each axis. The loop does not stop on a hit, so where boxes overlap the
    ''' later entry, the wave height handle, is returned; RenderLine draws these handles shifted by
    ''' the start position.
    ''' </summary>
    Public Overrides Function CursorPointCheck(eX As Integer, eY As Integer) As Vector
        Dim ret As Vector = Nothing
        For i1 = 0 To Vectors.Count - 1 Step 1
            Dim chVec As Vector = Vectors(i1)

            Dim x1 As Integer = Convert.ToInt32(chVec.X1) - 5
            Dim y1 As Integer = Convert.ToInt32(chVec.Y1) - 5
            Dim x2 As Integer = x1 + 10
            Dim y2 As Integer = y1 + 10


            If (x1 < eX And eX < x2 And y1 < eY And eY < y2) Then
                ret = chVec
            End If
        Next
        Return ret
    End Function
    Public Overrides Sub RenderLine(lShowDevice As DxDrawSet)
        RenderLine(lShowDevice, MoveItem.X, MoveItem.Y)
    End Sub
    Private chpMoveOrbit As CounterList(Of DxLib.DxVector.CHIP) = New CounterList(Of DxLib.DxVector.CHIP)
    Dim oldEndPos As Vector = Nothing
    Dim oldWaveHeight As Vector = Nothing

    Dim oldStartPosX As Integer = 0
    Dim oldStartPosY As Integer = 0


    Public Overrides Sub RenderLine(ShowDevice As DxDrawSet, startX As Integer, startY As Integer)

        ' Vertices and the orbit are rebuilt only when the start position or either handle differs
        ' from the cached copies; otherwise the existing chips are simply drawn again.
        If (oldStartPosX <> startX Or
            oldStartPosY <> startY Or
            oldEndPos <> lEndPositionVector Or
            oldWaveHeight <> vecWaveHeight) Then
            'チェップ設定

            oldEndPos = lEndPositionVector.DeepClone
            oldWaveHeight = vecWaveHeight.DeepClone

            oldStartPosX = startX
            oldStartPosY = startY

            Dim x1, y1 As Integer
            Try
                ' Handles are drawn as 10×10 squares centred on the handle, e.g. X1 = 30 puts the
                ' left edge 25 units right of startX. A value Convert.ToInt32 cannot convert, such
                ' as NaN or one outside Integer range, falls back to 10.
                x1 = Convert.ToInt32(lEndPositionVector.X1) - 5
            Catch

                x1 = 10
            End Try
            Try
                y1 = Convert.ToInt32(lEndPositionVector.Y1) - 5
            Catch ex As Exception
                y1 = 10
            End Try
            With ShowDevice
                .DxObj.AddVertex(chpVecEnd,
                        x1 + startX, y1 + startY, 10, 10, Nothing,
                        0.0F, 0.0F, 1.0F, 1.0F, 255)
                .DxObj.SetColor(255, 0, 0, 128, chpVecEnd)
            End With
            Dim x2, y2 As Integer

            Try
                x2 = Convert.ToInt32(vecWaveHeight.X1) - 5
            Catch ex As Exception
                x2 = 10
            End Try
            Try
                y2 = Convert.ToInt32(vecWaveHeight.Y1) - 5
            Catch ex As Exception
                y2 = 10
            End Try
            With ShowDevice
                .DxObj.AddVertex(chpVecWidth,
                                      x2 + startX, y2 + startY, 10, 10, Nothing,
                                      0.0F, 0.0F, 1.0F, 1.0F, 255)
                .DxObj.SetColor(255, 0, 0, 128, chpVecWidth)
            End With
            MakeOrbit(ShowDevice, startX, startY)
        End If
        ' Orbit chips are drawn first so the two handles render on top of the path.
        For i1 = 0 To chpMoveOrbit.Count - 1 Step 1
            ShowDevice.DxObj.RenderPolygone(chpMoveOrbit(i1))
        Next

        ShowDevice.DxObj.RenderPolygone(chpVecEnd)
        ShowDevice.DxObj.RenderPolygone(chpVecWidth)

    End Sub
    ''' <summary>
    ''' Runs the same stepping as runtime, with RunMode False so the object is not moved, and adds
    ''' one 2×2 chip per frame step. It ends once the angle completes CycleCount cycles, or once a
    ''' step leaves both the angle and the angular velocity as they were (for example initial and
    ''' minimum velocity 0), since the angle then never advances again. RouteRefresh on both sides
    ''' leaves no preview state behind.
    ''' </summary>
    Private Sub MakeOrbit(ShowDevice As DxDrawSet, startX As Integer, startY As Integer)
        chpMoveOrbit.Clear()
        RouteRefresh()
        Dim LastPoint As Boolean
        Dim ret As Double
        Do
            Dim chpNowOrbit As New DxLib.DxVector.CHIP
            Dim lastAnglePos As Double = NowAnglePos
            Dim lastAngleVelocity As Double = NowAngleVelocity
            ' RunMode False keeps the item in place, but on the final step GetSinPoint still
            ' rewrites the end handle's cross-axis component onto the wave.
            ret = GetSinPoint(LastPoint, False)
            ShowDevice.DxObj.AddVertex(chpNowOrbit, NowX + startX, NowY + startY, 2, 2, Nothing,
                                      0.0F, 0.0F, 1.0F, 1.0F, 255)
            chpMoveOrbit.Add(chpNowOrbit)
            If LastPoint = True Then Exit Do
            If NowAnglePos = lastAnglePos And NowAngleVelocity = lastAngleVelocity Then Exit Do
        Loop

        RouteRefresh()
    End Sub

    ''' <summary>
    ''' Reads lines in the order OutputSaveStr writes them, using implicit string conversion for
    ''' each field. The seventh line is MinVelocity unless it holds the "(Reserve Space)" marker,
    ''' which keeps the current MinVelocity. A failed conversion ends loading silently, with earlier
    ''' fields already set.
    ''' </summary>
    Public Overrides Sub InputLoadStr(str As String)
        Dim stReader As New System.IO.StringReader(str)
        Try
            Me.PositionUnit = stReader.ReadLine
            InitialVelocity = stReader.ReadLine
            MaxVelocity = stReader.ReadLine
            Accelelation = stReader.ReadLine
            CycleCount = stReader.ReadLine
            YMode = stReader.ReadLine
            Dim l As String = stReader.ReadLine
            If l <> "(Reserve Space)" Then
                MinVelocity = l
            End If
            vecWaveHeight.X1 = stReader.ReadLine
            vecWaveHeight.Y1 = stReader.ReadLine

            lEndPositionVector.X1 = stReader.ReadLine
            lEndPositionVector.Y1 = stReader.ReadLine
            Me.AnimationID = stReader.ReadLine
            Me.AutoSlowDown = stReader.ReadLine
            lNextEventStartId = stReader.ReadLine
            Dim rflgStr As String = stReader.ReadLine
            ' An empty or absent final line leaves ReverseRoute unchanged, because VB compares
            ' Nothing as an empty string.
            If rflgStr <> Nothing Then
                ReverseRoute = rflgStr
            End If

            ' Syncs the edit list with the loaded radian values, shown in degrees.
            lEditListItem(0).setValue = 57.29577951308232 * MaxVelocity
            lEditListItem(1).setValue = 57.29577951308232 * MinVelocity
            lEditListItem(2).setValue = 57.29577951308232 * Accelelation
            lEditListItem(3).setValue = 57.29577951308232 * InitialVelocity
            lEditListItem(4).setValue = (CycleCount)
            lEditListItem(5).setValue = YMode
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes 15 CrLf-separated lines, the last without a trailing break. Velocities are saved in
    ''' radians, and the order must match InputLoadStr.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim line As String = ""

        line = line & PositionUnit & vbCrLf
        line = line & InitialVelocity & vbCrLf
        line = line & MaxVelocity & vbCrLf
        line = line & Accelelation & vbCrLf
        line = line & CycleCount & vbCrLf
        line = line & YMode & vbCrLf
        line = line & MinVelocity & vbCrLf
        line = line & vecWaveHeight.X1 & vbCrLf
        line = line & vecWaveHeight.Y1 & vbCrLf

        line = line & lEndPositionVector.X1 & vbCrLf
        line = line & lEndPositionVector.Y1 & vbCrLf
        line = line & Me.AnimationID & vbCrLf
        line = line & Me.AutoSlowDown & vbCrLf
        line = line & lNextEventStartId & vbCrLf
        line = line & ReverseRoute
        Return line
    End Function

    ''' <summary>
    ''' The speed vector is the gap between the target (start plus this step's offset) and the
    ''' current position, e.g. target X 130 at position 127 gives speed 3. On the finishing step
    ''' GetSinPoint, run with RunMode True, has already placed the item at the end.
    ''' </summary>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        Dim LastPoint As Boolean
        Dim S1 As Double
        S1 = GetSinPoint(LastPoint, True)
        If LastPoint = True Then
            Return IRouteStackInvoke.ResultRoute.Finish
        Else
            MoveItem.InitializeMoveVector()
            MoveItem.SpeedVector.X1 = NowX + MoveItemStartPosX - MoveItem.PositionVector.X1
            MoveItem.SpeedVector.Y1 = NowY + MoveItemStartPosY - MoveItem.PositionVector.Y1
            Return IRouteStackInvoke.ResultRoute.Doing
        End If

    End Function
    Private ROUTE_FINISH_MARGIN As Double = 0.001

    Public Function GetSinPoint(Optional ByRef Status As Boolean = True, Optional RunMode As Boolean = True) As Double
        Static MeFlip As Boolean = False
        Static Cnt As Integer = 0
        Dim YScalar As Double
        Dim XAngleDelta As Double 'Radian
        ' Runs once per RouteRefresh. Example without YMode: end (30,0), wave height handle
        ' (15,10) and CycleCount 1 give WaveHeight 10, CycleWidth 30 and XSign 1, so the
        ' along-axis position reaches 30 when the angle reaches PI_2.
        If flgInitialized = False Then
            If YMode = True Then
                WaveHeight = vecWaveHeight.X1
                CycleWidth = Math.Abs(lEndPositionVector.Y1) / CycleCount
                If lEndPositionVector.Y1 > 0 Then
                    XSign = 1
                Else
                    XSign = -1
                End If
            Else
                WaveHeight = vecWaveHeight.Y1
                CycleWidth = Math.Abs(lEndPositionVector.X1) / CycleCount
                If lEndPositionVector.X1 > 0 Then
                    XSign = 1
                Else
                    XSign = -1
                End If
            End If

            CycleWidthWeight = CycleWidth / PI_2
            PositionAtMaxVelocity = 0
            Cnt = 0
            MeFlip = False
            ' A reverse route continues at its parent's current angular velocity instead of its
            ' own initial value.
            If ReverseItemParent IsNot Nothing And ReverseRoute = True Then
                NowAngleVelocity = CType(ReverseItemParent, SinWaveRouteGuider_v2).NowAngleVelocity
            Else
                NowAngleVelocity = Me.InitialVelocity
            End If
            ' Gravity is switched off and the start position captured, since every later offset is
            ' measured from it.
            If MoveItem IsNot Nothing Then
                With Me.MoveItem
                    .GravityEnable = False
                    MoveItemStartPosX = .PositionVector.X1
                    MoveItemStartPosY = .PositionVector.Y1
                End With
            End If
            flgInitialized = True

        End If

        Dim cImage As Double
        Status = False

        ' Velocity is clamped to Max first and then to Min, so if MinVelocity exceeds MaxVelocity
        ' the Min clamp wins.
        If NowAngleVelocity > MaxVelocity Then
            NowAngleVelocity = MaxVelocity
            ' The first time a forward route accelerating upward hits the limit, it records the
            ' distance left along the travel axis to the end; its reverse route reads this
            ' distance.
            If Accelelation > 0 And ReverseRoute = False _
                    And PositionAtMaxVelocity = 0 Then

                If YMode = True Then
                    PositionAtMaxVelocity = Math.Abs(Math.Abs(lEndPositionVector.Y1) - Math.Abs(MoveItemStartPosY - MoveItem.PositionVector.Y1))
                Else
                    PositionAtMaxVelocity = Math.Abs(Math.Abs(lEndPositionVector.X1) - Math.Abs(MoveItemStartPosX - MoveItem.PositionVector.X1))

                End If
            End If
        End If

        If NowAngleVelocity < MinVelocity Then
            NowAngleVelocity = MinVelocity
            ' Same record for a decelerating route that reaches the minimum.
            If Accelelation < 0 And ReverseRoute = False _
                    And PositionAtMaxVelocity = 0 Then
                If YMode = True Then
                    PositionAtMaxVelocity = Math.Abs(Math.Abs(lEndPositionVector.Y1) - Math.Abs(MoveItemStartPosY - MoveItem.PositionVector.Y1))
                Else
                    PositionAtMaxVelocity = Math.Abs(Math.Abs(lEndPositionVector.X1) - Math.Abs(MoveItemStartPosX - MoveItem.PositionVector.X1))
                End If
            End If
        End If
        ' The cross-axis value uses the angle before this step's advance, while the along-axis
        ' position below uses the advanced angle.
        YScalar = WaveHeight * Math.Sin(NowAnglePos)

        XAngleDelta = NowAngleVelocity * XSign

        cImage = YScalar

        NowAnglePos = NowAnglePos + XAngleDelta
        Dim MoveFlg As Boolean = True

        ' While a reverse route has travelled less than the parent's recorded distance,
        ' acceleration is skipped, so its speed is held until then.
        If ReverseRoute = True And ReverseItemParent IsNot Nothing Then
            If YMode = False And Math.Abs(MoveItemStartPosX - MoveItem.PositionVector.X1) <
                    CType(ReverseItemParent, SinWaveRouteGuider_v2).PositionAtMaxVelocity Then
                MoveFlg = False
            End If

            If YMode = True And Math.Abs(MoveItemStartPosY - MoveItem.PositionVector.Y1) <
                    CType(ReverseItemParent, SinWaveRouteGuider_v2).PositionAtMaxVelocity Then

                MoveFlg = False
            End If
        End If

        If MoveFlg = True Then
            NowAngleVelocity = NowAngleVelocity + Accelelation
        End If
        If YMode = True Then
            NowX = cImage
            NowY = NowAnglePos * CycleWidthWeight
        Else
            NowY = cImage
            NowX = NowAnglePos * CycleWidthWeight
        End If
        ' Completed cycles regardless of direction; e.g. an angle of -PI_2 counts as 1.
        Dim Cnt2 As Double = Math.Abs(NowAnglePos / PI_2)

        ' On finishing, the end handle's cross-axis component is set to the wave value at
        ' CycleCount cycles. For example, CycleCount 1.25 puts it at the full WaveHeight, and a
        ' whole count puts it near 0.
        If CycleCount <= Cnt2 Then
            Status = True
            If YMode = True Then
                lEndPositionVector.Y1 = lEndPositionVector.Y1
                lEndPositionVector.X1 = WaveHeight * Math.Sin(PI_2 * CycleCount)
            Else
                lEndPositionVector.Y1 = WaveHeight * Math.Sin(PI_2 * CycleCount)
                lEndPositionVector.X1 = lEndPositionVector.X1
            End If
            ' Only a running route snaps the item onto the exact end point.
            If RunMode = True Then
                Me.MoveItem.PositionVector.X1 = MoveItemStartPosX + lEndPositionVector.X1
                Me.MoveItem.PositionVector.Y1 = MoveItemStartPosY + lEndPositionVector.Y1
                Me.MoveItem.X = Me.MoveItem.PositionVector.X1
                Me.MoveItem.Y = Me.MoveItem.PositionVector.Y1
                Me.MoveItem.InitializeMoveVector()
            End If

        End If
        Cnt += 1
        Return cImage
    End Function

    Public Overrides Function CreateMe(setEditMode As Boolean) As RouteStack
        ' Defaults in radians per frame: max 1, min 0.1 deg, no acceleration, one cycle, initial 1
        ' deg, and travel along X.
        Dim ret As New SinWaveRouteGuider_v2(1, 0.0017453292519943296, 0, 1, 0.017453292519943295, False, Nothing)
        ret.EditMode = setEditMode
        Return ret
    End Function
    Public Overrides Function DeepClone() As RouteStack
        ' MemberwiseClone is shallow: the end and wave height vectors get their own copies, and so
        ' do the handle list (holding those copies) and the orbit chips. The edit list stays shared
        ' with this instance.
        Dim ret As SinWaveRouteGuider_v2 = MyBase.MemberwiseClone
        ret.lEndPositionVector = lEndPositionVector.DeepClone
        ret.vecWaveHeight = vecWaveHeight.DeepClone
        ret.Vectors = New CounterList(Of Vector)
        ret.Vectors.Add(ret.lEndPositionVector)
        ret.Vectors.Add(ret.vecWaveHeight)
        ret.chpMoveOrbit = New CounterList(Of DxLib.DxVector.CHIP)
        ret.chpMoveOrbit.AddRange(chpMoveOrbit)
        Return ret
    End Function
    Public Overrides Function MakeReverseRoute() As RouteStack
        ' The reverse starts at MaxVelocity with negated acceleration and a negated end handle, so
        ' it heads back toward the start. GetSinPoint then replaces that initial velocity with the
        ' parent's current one.
        Dim ret As New SinWaveRouteGuider_v2(MaxVelocity, MinVelocity, -Accelelation, CycleCount, MaxVelocity, YMode, Nothing)
        ret.EditMode = EditMode
        With ret
            .lEndPositionVector.X1 = -lEndPositionVector.X1
            .lEndPositionVector.Y1 = -lEndPositionVector.Y1
            .vecWaveHeight.X1 = vecWaveHeight.X1
            .vecWaveHeight.Y1 = vecWaveHeight.Y1

            ' The parent must be a SinWaveRouteGuider_v2, because GetSinPoint casts it to read
            ' NowAngleVelocity and PositionAtMaxVelocity.
            .ReverseItemParent = Me
            .MinVelocity = MinVelocity
            .ReverseRoute = True
            .YMode = YMode
        End With
        Return ret
    End Function
    Public Overrides Function MakeReverseRoute(StartX As Integer, StartY As Integer) As RouteStack
        Return Nothing
    End Function

    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property
End Class
