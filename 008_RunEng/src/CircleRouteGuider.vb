' Moves a route item around an ellipse whose X and Y radii come from two coefficient vectors,
' starting at a chosen phase and advancing a fixed angle each frame. RouteRefresh arms Invoke.
' Invoke's first call captures the item's current position, so the ellipse is shifted to pass
' through it. Each call then sets the item's speed vector to the gap between its position and the
' point the ellipse gives for the current phase. The editor side draws the same ellipse and two
' radius handles and hit-tests those handles. Four edit-list entries are kept in degrees while the
' fields hold radians, and save and load share a fixed ten-line text layout.
Imports System.IO

<Serializable()>
Public Class CircleRouteGuider : Inherits RouteStack : Implements IRouteStackInvoke : Implements IRouteStrIO

    ''' <summary>
    ''' Returns False; Invoke returns Doing on every call, so this route has no end position to
    ''' offer.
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
    ''' MemberwiseClone alone would leave the copy sharing the radius vectors, chip array and edit
    ''' list with this route. A fresh instance built from the same radii, phase and item supplies
    ''' new ones, and the current values are copied back onto them. The step angle and other value
    ''' fields come across through the member-wise copy. Edit values are copied index by index up to
    ''' the shorter list.
    ''' </summary>
    Public Overrides Function DeepClone() As RouteStack
        Dim ret As CircleRouteGuider = Me.MemberwiseClone
        Dim fresh As New CircleRouteGuider(Me.XCoefficientVec.X1, Me.YCoefficientVec.Y1, lInitialAngle, lMoveItem, Me.PositionUnit)
        ret.XCoefficientVec = fresh.XCoefficientVec
        ret.XCoefficientVec.X1 = Me.XCoefficientVec.X1
        ret.YCoefficientVec = fresh.YCoefficientVec
        ret.YCoefficientVec.Y1 = Me.YCoefficientVec.Y1
        ret.chpRouteLine = fresh.chpRouteLine
        ' Forces the copy to build its own vertices on its first draw.
        ret.flgInitializeRender = True
        ret.lEditListItem = fresh.lEditListItem
        For i As Integer = 0 To Math.Min(Me.lEditListItem.Count, ret.lEditListItem.Count) - 1
            ret.lEditListItem(i).setValue = Me.lEditListItem(i).setValue
        Next
        Return ret
    End Function

    Public Overrides Sub RenderLine(lShowDevice As DxDrawSet)
        RenderLine(lShowDevice, Me.MoveItem.X(), Me.MoveItem.Y())
    End Sub

    ''' <summary>
    ''' Builds one small vertex every 10 degrees around the ellipse (about 36), plus the two radius
    ''' handles, then draws them. Points are startX - rx·cos(a) - rx·cos(θ0). With rx = 100 and θ0 =
    ''' 0, a = 0 gives startX - 200 and a = π gives startX. Handles sit at start + (rx, 0) and start
    ''' + (0, ry).
    ''' </summary>
    Public Overrides Sub RenderLine(ShowDevice As DxDrawSet, startX As Integer, startY As Integer)
        Dim Count As Integer
        Dim DrawAngle As Double
        DrawAngle = 0.0F
        Count = 0
        Dim DrawNextx, DrawNexty As Integer

        Dim StepAngle As Double = 10 * Math.PI / 180.0F
        ' Vertex positions are recomputed only while this flag is set; otherwise the chips from
        ' the last rebuild are drawn again.
        If Me.flgInitializeRender = True Then

            ' Assigning to Integer rounds the phase offset to whole pixels before it is used for
            ' every point.
            Dim InitPosX As Integer = Me.XCoefficientVec.X1 * Math.Cos(lInitialAngle)
            Dim InitPosY As Integer = Me.YCoefficientVec.Y1 * Math.Sin(lInitialAngle)

            Do While DrawAngle < (2.0F * Math.PI)
                DrawNextx = startX - Me.XCoefficientVec.X1 * Math.Cos(DrawAngle) - InitPosX
                DrawNexty = startY - Me.YCoefficientVec.Y1 * Math.Sin(DrawAngle) - InitPosY

                ShowDevice.DxObj.AddVertex(chpRouteLine(Count), DrawNextx, DrawNexty, 5, 5, Nothing, 0, 0, 8, 8, 150)
                ShowDevice.DxObj.SetColor(255, 0, 0, 255, chpRouteLine(Count))
                DrawAngle = DrawAngle + StepAngle
                Count = Count + 1
            Loop
            ' Remembered so that draws without a rebuild render exactly the points built here.
            lDrawPointCount = Count
            ShowDevice.DxObj.AddVertex(chpXPoint, startX + Me.XCoefficientVec.X1, startY, 10, 10, Nothing, 0, 0, 1, 1, 255)
            ShowDevice.DxObj.AddVertex(chpYPoint, startX, startY + Me.YCoefficientVec.Y1, 10, 10, Nothing, 0, 0, 1, 1, 255)
            ShowDevice.DxObj.SetColor(255, 0, 0, 128, chpXPoint)
            ShowDevice.DxObj.SetColor(255, 0, 0, 128, chpYPoint)
        End If

        For a As Integer = 0 To lDrawPointCount - 1
            ShowDevice.DxObj.RenderPolygone(chpRouteLine(a))
        Next
        ShowDevice.DxObj.RenderPolygone(chpXPoint)
        ShowDevice.DxObj.RenderPolygone(chpYPoint)

    End Sub

    ''' <summary>
    ''' Hit-tests the cursor, given relative to the route origin, against the two radius handles.
    ''' Each box is open and spans from 5 before to 10 after the handle. With rx = 100, the X handle
    ''' is hit for 95 &lt; x &lt; 110 and -5 &lt; y &lt; 10. When both boxes match, the Y vector
    ''' wins because it is checked second. A miss returns Nothing; a hit returns the route's own
    ''' vector object rather than a copy.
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
        ' Every check, hit or miss, marks the vertices for a rebuild on the next draw.
        flgInitializeRender = True
        Return ret
    End Function

    ''' <summary>
    ''' Writes ten CRLF-separated lines: unit, initial phase, X radius, Y radius, step angle in
    ''' radians, animation ID, two placeholder lines, next event ID, and the reverse flag with no
    ''' trailing newline. InputLoadStr reads the same order, so the two must change together.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim myStrBuilder As String = ""

        myStrBuilder = myStrBuilder & PositionUnit & vbCrLf
        myStrBuilder = myStrBuilder & lInitialAngle & vbCrLf
        myStrBuilder = myStrBuilder & Me.XCoefficientVec.X1 & vbCrLf
        myStrBuilder = myStrBuilder & Me.YCoefficientVec.Y1 & vbCrLf
        myStrBuilder = myStrBuilder & Me.lStepAngle & vbCrLf
        myStrBuilder = myStrBuilder & AnimationID & vbCrLf
        myStrBuilder = myStrBuilder & "(Reserve Space)" & vbCrLf
        myStrBuilder = myStrBuilder & "(Reserve Space)" & vbCrLf
        myStrBuilder = myStrBuilder & lNextEventStartId & vbCrLf
        myStrBuilder = myStrBuilder & Me.ReverseRoute

        Return myStrBuilder
    End Function

    ''' <summary>
    ''' Reads the layout written by OutputSaveStr using VB's implicit string conversions. A failing
    ''' line stops the read and the exception is swallowed, so fields read before it keep their new
    ''' values and the rest are unchanged. A missing last line keeps the current reverse flag. The
    ''' four edit entries are then refreshed, with angles converted from radians to degrees.
    ''' </summary>
    Public Overrides Sub InputLoadStr(str As String)
        Dim myStrReader As New StringReader(str)
        Dim WkReadStr As String

        Try
            PositionUnit = myStrReader.ReadLine
            lInitialAngle = myStrReader.ReadLine
            Me.XCoefficientVec.X1 = myStrReader.ReadLine
            Me.YCoefficientVec.Y1 = myStrReader.ReadLine
            Me.lStepAngle = myStrReader.ReadLine
            AnimationID = myStrReader.ReadLine
            ' Skips the two placeholder lines.
            myStrReader.ReadLine()
            myStrReader.ReadLine()
            lNextEventStartId = myStrReader.ReadLine
            WkReadStr = myStrReader.ReadLine
            If WkReadStr <> Nothing Then Me.ReverseRoute = WkReadStr

            Me.lEditListItem(0).setValue = Me.XCoefficientVec.X1
            Me.lEditListItem(1).setValue = Me.YCoefficientVec.Y1
            Me.lEditListItem(2).setValue = 180.0F / Math.PI * Me.lStepAngle
            Me.lEditListItem(3).setValue = 180.0F / Math.PI * lInitialAngle

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Set only by RouteRefresh and cleared by the next Invoke, which uses it to capture the start
    ''' state once per run.
    ''' </summary>
    Dim flgFirstInvoke As Boolean = False
    Dim flgInitializeRender As Boolean = True

    Private Const ROUTE_NAME As String = "円移動"
    ''' <summary>初期位相[rad]</summary>
    Private lInitialAngle As Double
    ''' <summary>1フレームに進む位相[rad/frame]</summary>
    Private lStepAngle As Double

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
    ''' setAngle is taken in radians, and setUnit is ignored because the unit is forced to relative.
    ''' The step is fixed at 1 degree per frame (π/180 rad). The four edit entries are added in the
    ''' order that ChangeEditValue and InputLoadStr index them: X radius, Y radius, step in degrees,
    ''' initial phase in degrees.
    ''' </summary>
    Public Sub New(setXCoefficient As Integer, setYCoefficient As Integer, setAngle As Double, setMoveItem As IRouteControlParts, setUnit As PositionUnitMode)
        Me.Visible = False    ''ユーザーコントロールの表示・非表示
        lID = 8
        PositionUnit = RouteStack.PositionUnitMode.Relativity
        XCoefficientVec.X1 = setXCoefficient
        YCoefficientVec.Y1 = setYCoefficient
        tAngle = setAngle
        lInitialAngle = setAngle
        MoveItem = setMoveItem
        Me.lStepAngle = 1.0F * Math.PI / 180.0F
        lEditListItem.Add(New MoveParam("X軸方向半径", XCoefficientVec.X1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("Y軸方向半径", YCoefficientVec.Y1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("角速度[deg/frame]", 180.0F / Math.PI * Me.lStepAngle, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("初期位相", 180.0F / Math.PI * setAngle, MoveParam.MoveItemEditMode.Dbl))

        AbsoluteProhibit = True
    End Sub

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ、半径100の円)
    ''' </summary>
    Public Sub New()
        Me.New(100, 100, 0.0F, Nothing, RouteStack.PositionUnitMode.Relativity)
    End Sub

    ''' <summary>
    ''' Copies one edited entry back into its field. Indices 2 and 3 are converted from degrees to
    ''' radians, e.g. 1 degree becomes about 0.01745 rad. Other indices change nothing, and a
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
                    Me.lStepAngle = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
                Case 3
                    Me.lInitialAngle = Math.PI / 180.0F * CDbl(lEditListItem.Item(Index).setValue)
            End Select
        Catch ex As Exception
            Return AcceptInfo.Err
        End Try
    End Function

    ''' <summary>
    ''' Both overloads build a route with the same radii, initial phase, item and unit and mark it
    ''' reversed. The start coordinates are not used, and the step angle is the constructor's 1
    ''' degree per frame.
    ''' </summary>
    Public Overrides Function MakeReverseRoute(StartX As Integer, StartY As Integer) As RouteStack
        Dim ret As New CircleRouteGuider(Me.XCoefficientVec.X1, Me.YCoefficientVec.Y1, lInitialAngle, lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True
        Return ret
    End Function

    Public Overrides Function MakeReverseRoute() As RouteStack
        Dim ret As New CircleRouteGuider(Me.XCoefficientVec.X1, Me.YCoefficientVec.Y1, lInitialAngle, lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True
        Return ret
    End Function


    ''' <summary>
    ''' Makes the next Invoke re-capture the item's position and phase, restarting the motion from
    ''' wherever the item now is.
    ''' </summary>
    Public Overrides Sub RouteRefresh()
        flgFirstInvoke = True
    End Sub

    Private tAngle As Double
    Private lItemInitialPos As DxVal.PointD


    ''' <summary>
    ''' Each call targets start + (rx·cos t - rx·cos θ0, ry·sin t - ry·sin θ0) and sets the speed
    ''' vector to that target minus the current position. At t = θ0 the target equals the captured
    ''' start. For example, with rx = ry = 100 and θ0 = 0, after 90 steps of 1 degree t = π/2 and
    ''' the target is start + (-100, 100). Gravity is switched off on the first call.
    ''' </summary>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        Dim PosX As Double
        Dim PosY As Double
        Dim ret As IRouteStackInvoke.ResultRoute = IRouteStackInvoke.ResultRoute.Doing

        If flgFirstInvoke Then
            Me.tAngle = lInitialAngle
            lItemInitialPos.X = Me.lMoveItem.X
            lItemInitialPos.Y = Me.lMoveItem.Y

            runInitPosX = Me.XCoefficientVec.X1 * Math.Cos(Me.lInitialAngle)
            runInitPosY = Me.YCoefficientVec.Y1 * Math.Sin(Me.lInitialAngle)

            Me.MoveItem.GravityEnable = False
            flgFirstInvoke = False
        End If

        PosX = -Me.MoveItem.X + (lItemInitialPos.X + Me.XCoefficientVec.X1 * Math.Cos(Me.tAngle) - runInitPosX)
        PosY = -Me.MoveItem.Y + (lItemInitialPos.Y + Me.YCoefficientVec.Y1 * Math.Sin(Me.tAngle) - runInitPosY)

        Me.MoveItem.InitializeMoveVector()
        Me.MoveItem.SpeedVector.X1 = PosX
        Me.MoveItem.SpeedVector.Y1 = PosY

        Me.tAngle = Me.tAngle + Me.lStepAngle

        Return ret
    End Function

    ''' <summary>
    ''' Default editor instance: radius 100 on both axes, phase 0, no item attached.
    ''' </summary>
    Public Overrides Function CreateMe(setEditMode As Boolean) As RouteStack
        Dim ret As New CircleRouteGuider(100, 100, 0.0F, Nothing, RouteStack.PositionUnitMode.Relativity)
        ret.EditMode = setEditMode
        Return ret
    End Function
End Class
