' Moves a route item along an elliptical arc from an initial phase to a target phase. The angular
' speed starts at an initial value, changes by a fixed acceleration each frame and is clamped
' between a minimum and a maximum. RouteRefresh arms Invoke, whose first call captures the item's
' position so the arc passes through it. Each call then steers the item toward the next arc point,
' and once the phase passes the target the route finishes by snapping the item to a precomputed
' end offset. SetEndPosition keeps that offset in step with radii and phases. The parameterless
' MakeReverseRoute builds a mirrored run that reads its parent's speed and turning point.
Imports System.IO

<Serializable()>
Public Class CircleRouteGuider_v2 : Inherits RouteStack : Implements IRouteStackInvoke : Implements IRouteStrIO

    ''' <summary>
    ''' Returns False; lEndPositionVector is still computed here and used by Invoke to place the
    ''' item at the finish.
    ''' </summary>
    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Drops the references to the radius vectors and the chip array; other fields are left as they
    ''' are.
    ''' </summary>
    Public Overrides Sub OnDispose(disposing As Boolean)
        XCoefficientVec = Nothing
        YCoefficientVec = Nothing
        chpRouteLine = Nothing
    End Sub

    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Gives the copy its own radius and end-position vectors. The chip array, the edit list and
    ''' any other reference fields stay shared with this route through MemberwiseClone.
    ''' </summary>
    Public Overrides Function DeepClone() As RouteStack
        Dim ret As CircleRouteGuider_v2 = Me.MemberwiseClone
        ret.XCoefficientVec = New Vector(Me.XCoefficientVec.X1, Me.XCoefficientVec.Y1)
        ret.YCoefficientVec = New Vector(Me.YCoefficientVec.X1, Me.YCoefficientVec.Y1)
        If Me.lEndPositionVector IsNot Nothing Then
            ret.lEndPositionVector = New Vector(Me.lEndPositionVector.X1, Me.lEndPositionVector.Y1)
        End If
        Return ret
    End Function

    Public Overrides Sub RenderLine(lShowDevice As DxDrawSet)
        RenderLine(lShowDevice, Me.MoveItem.X(), Me.MoveItem.Y())
    End Sub

    ''' <summary>
    ''' Draws a vertex every 5 degrees from the initial phase toward the target, in the direction
    ''' given by the sign of lInitialVelocity. Drawing stops past the target or when all 101 chips
    ''' are used (500 degrees of arc). Angles are offset by π and subtracted, and -cos(a + π) =
    ''' cos(a). Each point is therefore start + (rx·cos a - rx·cos θ0, ry·sin a - ry·sin θ0), the
    ''' same curve Invoke follows. The default 0 to 360 degrees gives roughly 72 points.
    ''' </summary>
    Public Overrides Sub RenderLine(ShowDevice As DxDrawSet, startX As Integer, startY As Integer)
        Dim Count As Integer
        Dim DrawAngle As Double
        DrawAngle = 180.0F * Math.PI / 180.0F
        Count = 0
        Dim DrawNextx, DrawNexty As Integer

        Dim StepAngle As Double = 5 * Math.PI / 180.0F
        ' Vertex positions are recomputed only while this flag is set; otherwise the chips from
        ' the last rebuild are drawn again.
        If Me.flgInitializeRender = True Then

            Dim InitPosX As Integer = Me.XCoefficientVec.X1 * Math.Cos(lInitialAngle)
            Dim InitPosY As Integer = Me.YCoefficientVec.Y1 * Math.Sin(lInitialAngle)

            DrawAngle = 180.0F * Math.PI / 180.0F + Me.lInitialAngle
            ' And binds tighter than Or, so the loop ends on a forward run past the target, a
            ' backward run below it, or a full chip array.
            Do Until (lInitialVelocity >= 0.0F) And (DrawAngle > (lTargetAngle + 180.0F * Math.PI / 180.0F)) _
           Or (lInitialVelocity < 0.0F) And (DrawAngle < (lTargetAngle + 180.0F * Math.PI / 180.0F)) Or Count >= chpRouteLine.Length
                DrawNextx = startX - Me.XCoefficientVec.X1 * Math.Cos(DrawAngle) - InitPosX
                DrawNexty = startY - Me.YCoefficientVec.Y1 * Math.Sin(DrawAngle) - InitPosY

                ShowDevice.DxObj.AddVertex(chpRouteLine(Count), DrawNextx, DrawNexty, 2, 2, Nothing, 0, 0, 8, 8, 150)
                ShowDevice.DxObj.SetColor(255, 255, 0, 0, chpRouteLine(Count))
                If lInitialVelocity >= 0.0F Then
                    DrawAngle += StepAngle
                Else
                    DrawAngle -= StepAngle
                End If
                Count = Count + 1
            Loop
            lDrawPointCount = Count
            ShowDevice.DxObj.AddVertex(chpXPoint, startX + Me.XCoefficientVec.X1, startY, 10, 10, Nothing, 0, 0, 1, 1, 255)
            ShowDevice.DxObj.AddVertex(chpYPoint, startX, startY + Me.YCoefficientVec.Y1, 10, 10, Nothing, 0, 0, 1, 1, 255)
            ShowDevice.DxObj.SetColor(255, 255, 0, 0, chpXPoint)
            ShowDevice.DxObj.SetColor(255, 255, 0, 0, chpYPoint)
        End If

        For a As Integer = 0 To lDrawPointCount - 1
            ShowDevice.DxObj.RenderPolygone(chpRouteLine(a))
        Next
        ShowDevice.DxObj.RenderPolygone(chpXPoint)
        ShowDevice.DxObj.RenderPolygone(chpYPoint)

    End Sub

    ''' <summary>
    ''' Same open-box handle test as in CircleRouteGuider: the Y handle wins when both match, and a
    ''' miss returns Nothing. It also refreshes the end offset and marks the vertices for a rebuild.
    ''' </summary>
    Public Overrides Function CursorPointCheck(CursorX As Integer, CursorY As Integer) As Vector
        Dim ret As Vector = Nothing

        With Me
            Dim targetStartx As Integer = Convert.ToInt32(.XCoefficientVec.X1) - 5
            Dim targetEndx As Integer
            Dim targetStarty As Integer = -5
            Dim targetEndy As Integer

            targetEndx = targetStartx + 10 + 5
            targetEndy = targetStarty + 10 + 5
            If targetStartx < CursorX And CursorX < targetEndx And targetStarty < CursorY And CursorY < targetEndy Then
                ret = Me.XCoefficientVec
            End If

            targetStartx = -5
            targetStarty = Convert.ToInt32(.YCoefficientVec.Y1) - 5
            targetEndx = targetStartx + 10 + 5
            targetEndy = targetStarty + 10 + 5
            If targetStartx < CursorX And CursorX < targetEndx And targetStarty < CursorY And CursorY < targetEndy Then
                ret = Me.YCoefficientVec
            End If

        End With
        SetEndPosition()
        flgInitializeRender = True
        Return ret
    End Function

    ''' <summary>
    ''' Stores the end point relative to the captured start: (rx·cos θt - rx·cos θ0, ry·sin θt -
    ''' ry·sin θ0). The default 0 to 360 degrees gives about (0, 0), since a full turn returns to
    ''' the start. A 90-degree target from 0 with radii 100 gives (-100, 100). The vector is created
    ''' on first use, so later calls only overwrite its components.
    ''' </summary>
    Private Sub SetEndPosition()
        If lEndPositionVector Is Nothing Then
            lEndPositionVector = New Vector(0, 0)
        End If

        Dim InitPosX As Double = Me.XCoefficientVec.X1 * Math.Cos(lInitialAngle)
        Dim InitPosY As Double = Me.YCoefficientVec.Y1 * Math.Sin(lInitialAngle)
        lEndPositionVector.X1 = Me.XCoefficientVec.X1 * Math.Cos(lTargetAngle) - InitPosX
        lEndPositionVector.Y1 = Me.YCoefficientVec.Y1 * Math.Sin(lTargetAngle) - InitPosY

    End Sub

    ''' <summary>
    ''' Writes sixteen CRLF-separated lines in the order InputLoadStr reads them: unit, initial
    ''' phase, end offset X and Y, X and Y radii, initial velocity, animation ID, target phase, max,
    ''' min and acceleration. Two placeholder lines, the next event ID, and the reverse flag without
    ''' a trailing newline follow. Angles and speeds are written in radians. This reads
    ''' lEndPositionVector, which the constructor creates through SetEndPosition.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim myStrBuilder As String = ""

        myStrBuilder = myStrBuilder & PositionUnit & vbCrLf
        myStrBuilder = myStrBuilder & lInitialAngle & vbCrLf
        myStrBuilder = myStrBuilder & Me.lEndPositionVector.X1 & vbCrLf
        myStrBuilder = myStrBuilder & Me.lEndPositionVector.Y1 & vbCrLf
        myStrBuilder = myStrBuilder & Me.XCoefficientVec.X1 & vbCrLf
        myStrBuilder = myStrBuilder & Me.YCoefficientVec.Y1 & vbCrLf
        myStrBuilder = myStrBuilder & lInitialVelocity & vbCrLf
        myStrBuilder = myStrBuilder & AnimationID & vbCrLf
        myStrBuilder = myStrBuilder & lTargetAngle & vbCrLf
        myStrBuilder = myStrBuilder & MaxVelocity & vbCrLf
        myStrBuilder = myStrBuilder & MinVelocity & vbCrLf
        myStrBuilder = myStrBuilder & lAccelelation & vbCrLf
        myStrBuilder = myStrBuilder & "(Reserve Space)" & vbCrLf
        myStrBuilder = myStrBuilder & "(Reserve Space)" & vbCrLf
        myStrBuilder = myStrBuilder & lNextEventStartId & vbCrLf
        myStrBuilder = myStrBuilder & Me.ReverseRoute

        Return myStrBuilder
    End Function

    ''' <summary>
    ''' Reads that layout with VB's implicit conversions. A failing line stops the read and is
    ''' swallowed, so whatever was already set stays. The max, min and acceleration slots may hold
    ''' the placeholder text, in which case the current values are kept. A missing last line keeps
    ''' the reverse flag. The eight edit entries are then refreshed in degrees. The loaded end
    ''' offset stands until the next SetEndPosition, which the first Invoke performs.
    ''' </summary>
    Public Overrides Sub InputLoadStr(str As String)
        Dim myStrReader As New StringReader(str)
        Dim WkReadStr As String

        Try
            PositionUnit = myStrReader.ReadLine
            lInitialAngle = myStrReader.ReadLine
            lEndPositionVector.X1 = myStrReader.ReadLine
            lEndPositionVector.Y1 = myStrReader.ReadLine
            XCoefficientVec.X1 = myStrReader.ReadLine
            YCoefficientVec.Y1 = myStrReader.ReadLine
            lInitialVelocity = myStrReader.ReadLine
            AnimationID = myStrReader.ReadLine
            lTargetAngle = myStrReader.ReadLine
            WkReadStr = myStrReader.ReadLine
            If WkReadStr <> "(Reserve Space)" Then Me.MaxVelocity = WkReadStr
            WkReadStr = myStrReader.ReadLine
            If WkReadStr <> "(Reserve Space)" Then Me.MinVelocity = WkReadStr
            WkReadStr = myStrReader.ReadLine
            If WkReadStr <> "(Reserve Space)" Then Me.lAccelelation = WkReadStr

            ' Skips the two placeholder lines.
            myStrReader.ReadLine()
            myStrReader.ReadLine()
            lNextEventStartId = myStrReader.ReadLine
            WkReadStr = myStrReader.ReadLine
            If WkReadStr <> Nothing Then Me.ReverseRoute = WkReadStr

            Me.lEditListItem(0).setValue = Me.XCoefficientVec.X1
            Me.lEditListItem(1).setValue = Me.YCoefficientVec.Y1
            Me.lEditListItem(2).setValue = 180.0F / Math.PI * Me.lInitialVelocity
            Me.lEditListItem(3).setValue = 180.0F / Math.PI * Me.lAccelelation
            Me.lEditListItem(4).setValue = 180.0F / Math.PI * Me.MaxVelocity
            Me.lEditListItem(5).setValue = 180.0F / Math.PI * Me.MinVelocity
            Me.lEditListItem(6).setValue = 180.0F / Math.PI * lInitialAngle
            Me.lEditListItem(7).setValue = 180.0F / Math.PI * lTargetAngle
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Set only by RouteRefresh and cleared by the next Invoke, which captures the start state once
    ''' per run.
    ''' </summary>
    Dim flgFirstInvoke As Boolean = False
    ''' <summary>
    ''' Angular acceleration in radians per frame, added to the speed each frame; 0 keeps the speed
    ''' at its starting value apart from clamping.
    ''' </summary>
    Dim lAccelelation As Double = 0

    Private Const ROUTE_NAME As String = "円移動(目標位相指定)"
    ''' <summary>初期位相[rad]</summary>
    Private lInitialAngle As Double
    ''' <summary>目標位相[rad]。ここを過ぎるとルートが終了します</summary>
    Private lTargetAngle As Double
    ''' <summary>初期角速度[rad/frame]</summary>
    Private lInitialVelocity As Double
    ''' <summary>
    ''' Clamp bounds for the running speed in rad/frame. The parameterless MakeReverseRoute swaps
    ''' and negates them for its child.
    ''' </summary>
    Dim MaxVelocity As Double = 1
    Dim MinVelocity As Double = 0.00001
    Dim flgInitializeRender As Boolean = True

    ''' <summary>x座標係数ベクトル</summary>
    Dim XCoefficientVec As New Vector(100, 0)
    ''' <summary>y座標係数ベクトル</summary>
    Dim YCoefficientVec As New Vector(0, 100)

    Dim chpRouteLine(100) As DxLib.DxVector.CHIP
    Dim chpXPoint As DxLib.DxVector.CHIP
    Dim chpYPoint As DxLib.DxVector.CHIP
    Dim lDrawPointCount As Integer

    ''' <summary>
    ''' Field initialisers run before the constructor body, while lInitialAngle is still 0, so these
    ''' start at (100, 0). Invoke recomputes them on its first call after RouteRefresh.
    ''' </summary>
    Private runInitPosX As Double = Me.XCoefficientVec.X1 * Math.Cos(Me.lInitialAngle)
    Private runInitPosY As Double = Me.YCoefficientVec.Y1 * Math.Sin(Me.lInitialAngle)

    ''' <summary>
    ''' Angles and speeds arrive in degrees and are stored in radians, e.g. 1 degree per frame
    ''' becomes about 0.01745 rad. setUnit is ignored and the unit forced to relative. The
    ''' acceleration, max and min entries show their field defaults, e.g. the 1 rad maximum appears
    ''' as about 57.3 degrees. Entry order matches ChangeEditValue's indices. The final
    ''' SetEndPosition guarantees the end vector exists for saving and loading.
    ''' </summary>
    Public Sub New(setXCoefficient As Integer, setYCoefficient As Integer, setAngle As Double, setInitialAngleVelocity As Double, setTargetAngle As Double, setMoveItem As IRouteControlParts, setUnit As PositionUnitMode)
        lID = 10 'v2.0
        PositionUnit = RouteStack.PositionUnitMode.Relativity
        XCoefficientVec.X1 = setXCoefficient
        YCoefficientVec.Y1 = setYCoefficient
        tAngle = Math.PI / 180.0F * setAngle
        lInitialAngle = Math.PI / 180.0F * setAngle
        lTargetAngle = Math.PI / 180.0F * setTargetAngle
        lInitialVelocity = Math.PI / 180.0F * setInitialAngleVelocity
        MoveItem = setMoveItem
        lEditListItem.Add(New MoveParam("X軸方向半径", XCoefficientVec.X1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("Y軸方向半径", YCoefficientVec.Y1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("初期角速度[deg/frame]", 180.0F / Math.PI * Me.lInitialVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("角加速度[deg/frame]", 180.0F / Math.PI * Me.lAccelelation, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("最高角速度[deg/frame]", 180.0F / Math.PI * Me.MaxVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("最低角速度[deg/frame]", 180.0F / Math.PI * Me.MinVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("初期位相", 180.0F / Math.PI * Me.lInitialAngle, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("目標位相", 180.0F / Math.PI * Me.lTargetAngle, MoveParam.MoveItemEditMode.Dbl))
        AbsoluteProhibit = True
        SetEndPosition()
    End Sub

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ、半径100の円を0度から360度まで)
    ''' </summary>
    Public Sub New()
        Me.New(100, 100, 0.0F, 1.0F, 360.0F, Nothing, RouteStack.PositionUnitMode.Relativity)
    End Sub

    ''' <summary>
    ''' Copies one edited entry back into its field, converting degrees to radians for indices 2 to
    ''' 7. Afterwards it recomputes the end offset so it matches the current radii and phases. A
    ''' conversion failure returns Err.
    ''' </summary>
    Protected Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
        Try
            Select Case Index
                Case 0
                    Me.XCoefficientVec.X1 = lEditListItem.Item(Index).setValue
                Case 1
                    Me.YCoefficientVec.Y1 = lEditListItem.Item(Index).setValue
                Case 2
                    Me.lInitialVelocity = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
                Case 3
                    Me.lAccelelation = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
                Case 4
                    Me.MaxVelocity = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
                Case 5
                    Me.MinVelocity = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
                Case 6
                    Me.lInitialAngle = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
                Case 7
                    Me.lTargetAngle = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
            End Select
            SetEndPosition()
        Catch ex As Exception
            Return AcceptInfo.Err
        End Try
    End Function

    ''' <summary>
    ''' Keeps the radii and initial phase but negates both the initial velocity and the target
    ''' phase, converting them back to degrees for the constructor. The start coordinates are
    ''' unused. No parent link is set, so the new route's Invoke starts from its own initial
    ''' velocity, with acceleration and bounds at their field defaults.
    ''' </summary>
    Public Overrides Function MakeReverseRoute(StartX As Integer, StartY As Integer) As RouteStack
        Dim ret As New CircleRouteGuider_v2(Me.XCoefficientVec.X1, Me.YCoefficientVec.Y1, 180.0F / Math.PI * lInitialAngle, -180.0F / Math.PI * Me.lInitialVelocity, -180.0F / Math.PI * lTargetAngle, lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True
        Return ret
    End Function

    ''' <summary>
    ''' Runs the arc backwards: the phases swap and the initial velocity is negated. The bounds are
    ''' swapped and negated, so max 1 and min 0.00001 become max -0.00001 and min -1, keeping
    ''' clamping meaningful for a negative speed. Acceleration keeps its sign, which pulls the
    ''' negative speed toward zero. ReverseItemParent lets Invoke reuse the parent's speed and
    ''' turning point.
    ''' </summary>
    Public Overrides Function MakeReverseRoute() As RouteStack
        Dim ret As New CircleRouteGuider_v2(Me.XCoefficientVec.X1, Me.YCoefficientVec.Y1, 180.0F / Math.PI * Me.lTargetAngle, -180.0F / Math.PI * Me.lInitialVelocity, 180.0F / Math.PI * Me.lInitialAngle, lMoveItem, Me.PositionUnit)
        ret.MaxVelocity = -MinVelocity
        ret.MinVelocity = -MaxVelocity
        ret.lAccelelation = Me.lAccelelation
        ret.ReverseItemParent = Me
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True
        Return ret
    End Function


    ''' <summary>
    ''' Makes the next Invoke re-capture the item's position and restart the phase and speed.
    ''' </summary>
    Public Overrides Sub RouteRefresh()
        flgFirstInvoke = True
    End Sub

    Private tAngle As Double
    Private lItemInitialPosX As Double
    Private lItemInitialPosY As Double
    Private lAngVelocity As Double
    ''' <summary>
    ''' Angle still left to the target when the speed was clamped at the maximum; a reverse child
    ''' reads it to decide how long to hold its speed.
    ''' </summary>
    Private RadAtMaxVelocity As Double

    ''' <summary>
    ''' Each call targets the arc point for the current phase and sets the speed vector to that
    ''' point minus the item's position. It then advances the phase by the current speed and updates
    ''' the speed. Gravity is switched off on the first call of a run.
    ''' </summary>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        Dim PosX As Double
        Dim PosY As Double
        Dim lCondition As Boolean
        Dim ret As IRouteStackInvoke.ResultRoute = IRouteStackInvoke.ResultRoute.Doing

        ' A Static local in an instance method is kept per instance; it records whether the
        ' maximum was reached in this run and is reset on each restart.
        Static am As Boolean = False
        If flgFirstInvoke Then
            Me.tAngle = Me.lInitialAngle
            ' A reverse child with a parent starts at the negation of the parent's current speed;
            ' otherwise the route starts at its own initial velocity.
            If ReverseItemParent IsNot Nothing And ReverseRoute Then
                lAngVelocity = -CType(ReverseItemParent, CircleRouteGuider_v2).lAngVelocity
            Else
                lAngVelocity = Me.lInitialVelocity
            End If
            am = False
            lItemInitialPosX = Me.lMoveItem.PositionVector.X1
            lItemInitialPosY = Me.lMoveItem.PositionVector.Y1

            runInitPosX = Me.XCoefficientVec.X1 * Math.Cos(Me.lInitialAngle)
            runInitPosY = Me.YCoefficientVec.Y1 * Math.Sin(Me.lInitialAngle)

            SetEndPosition()

            Me.MoveItem.GravityEnable = False
            flgFirstInvoke = False
        End If

        PosX = -Me.MoveItem.PositionVector.X1 + (Me.lItemInitialPosX + Me.XCoefficientVec.X1 * Math.Cos(Me.tAngle) - runInitPosX)
        PosY = -Me.MoveItem.PositionVector.Y1 + (Me.lItemInitialPosY + Me.YCoefficientVec.Y1 * Math.Sin(Me.tAngle) - runInitPosY)

        Me.MoveItem.InitializeMoveVector()
        Me.MoveItem.SpeedVector.X1 = PosX
        Me.MoveItem.SpeedVector.Y1 = PosY

        Me.tAngle = Me.tAngle + Me.lAngVelocity
        lCondition = True
        ' In a reverse child, acceleration is held back while the angle covered is below the
        ' parent's RadAtMaxVelocity. The child therefore cruises over the stretch where the parent
        ' ran at top speed. For example, if the parent hit its maximum with 3π/2 left, the child
        ' keeps its speed for its first 3π/2.
        If Me.ReverseRoute And Me.ReverseItemParent IsNot Nothing Then
            If CType(Me.ReverseItemParent, CircleRouteGuider_v2).RadAtMaxVelocity > Math.Abs(lInitialAngle - tAngle) Then lCondition = False
        End If
        If lCondition Then
            Me.lAngVelocity = Me.lAngVelocity + Me.lAccelelation
        End If

        ' When the speed is first clamped at the maximum, the angle remaining is recorded as |θt -
        ' θ0| - |θ0 - t|. For example, a run from 0 to 2π that hits its maximum at π/2 records
        ' 3π/2.
        If Me.lAngVelocity > Me.MaxVelocity Then
            Me.lAngVelocity = Me.MaxVelocity
            If Not am Then
                RadAtMaxVelocity = Math.Abs(Math.Abs(lTargetAngle - lInitialAngle) - Math.Abs(lInitialAngle - tAngle))
                am = True
            End If
        End If
        ' The minimum clamp re-records the remaining angle only if the maximum was reached earlier
        ' in this run.
        If Me.lAngVelocity < Me.MinVelocity Then
            Me.lAngVelocity = Me.MinVelocity
            If (am) Then
                RadAtMaxVelocity = Math.Abs(Math.Abs(lTargetAngle - lInitialAngle) - Math.Abs(lInitialAngle - tAngle))
                am = True
            End If
        End If

        ' Finishes once the phase passes the target in the direction of lInitialVelocity's sign; a
        ' zero initial velocity never satisfies either side. The item is placed at the start plus
        ' the end offset, as rounded X/Y and as its position vector. Its move vector is then reset
        ' before Finish is returned.
        If (lTargetAngle < Me.tAngle) And (lInitialVelocity > 0F) Or (lTargetAngle > Me.tAngle) And (lInitialVelocity < 0F) Then
            Me.MoveItem.X = Math.Round(lItemInitialPosX + lEndPositionVector.X1)
            Me.MoveItem.Y = Math.Round(lItemInitialPosY + lEndPositionVector.Y1)

            Me.MoveItem.PositionVector.X1 = lItemInitialPosX + lEndPositionVector.X1
            Me.MoveItem.PositionVector.Y1 = lItemInitialPosY + lEndPositionVector.Y1

            Me.MoveItem.InitializeMoveVector()
            ret = IRouteStackInvoke.ResultRoute.Finish
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Default editor instance: radius 100 on both axes, from 0 to 360 degrees at 1 degree per
    ''' frame, no item attached.
    ''' </summary>
    Public Overrides Function CreateMe(setEditMode As Boolean) As RouteStack
        Dim ret As New CircleRouteGuider_v2(100, 100, 0.0F, 1.0F, 360.0F, Nothing, RouteStack.PositionUnitMode.Relativity)
        ret.EditMode = setEditMode
        Return ret
    End Function
End Class
