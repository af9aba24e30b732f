' Moves an item along a quadratic Bezier curve from a start point, through one control point, to
' an end point, and lets an editor draw, hit-test and edit that curve. In Absolute mode the start
' is the item's position when a run begins and the points are screen coordinates. In Relativity
' mode the start is (0,0) and the points are offsets added to the item's starting position. Invoke
' drives a run one call at a time: the first call fixes the start, measures the curve with
' LineLength and turns gravity off, and each call then steps the curve parameter and feeds the
' resulting movement into the item's SpeedVector until the end is reached. All geometry goes
' through getBezierVector, which reads bufStartPosition unless it is given a start, so that field
' must be set before LineLength or Invoke sample the curve. Settings round-trip through
' OutputSaveStr and InputLoadStr as twelve lines, and through five edit-list entries created by
' SetEditInfo.
<Serializable()>
Partial Public Class BezierRouteGuider
    Inherits RouteStack
    Implements IRouteStackInvoke, IRouteStrIO

    ''' <summary>
    ''' 矩形クリック検出用ボックス制御点
    ''' </summary>
    Private chpCtrlPoint As DxLib.DxVector.CHIP
    ''' <summary>
    ''' 矩形クリック検出用ボックス終点
    ''' </summary>
    Private chpEndPoint As DxLib.DxVector.CHIP

    ''' <summary>
    ''' ワーク用
    ''' </summary>
    Private Lines() As DxLib.DxVector.CHIP

    ''' <summary>
    ''' 速度反映前の移動ベクトル
    ''' </summary>
    Private NormalizeVector As New Vector(0, 0)
    ''' <summary>
    ''' 今現在占めている加速力
    ''' </summary>
    Private AccelelationVector As New Vector(0, 0)
    ''' <summary>
    ''' 最終的に適用される進行ベクトル
    ''' </summary>
    Private DirectionVector As New Vector(0, 0)

    ''' <summary>
    ''' Path length the item advances per Invoke call (see the Tt calculation); it is also edit
    ''' entry 0 and the third saved line.
    ''' </summary>
    Private MaxVelocity As Double = 1
    Private Accelelation As Double = 1
    Private InitialVelocity As Double = 1

    ''' <summary>
    ''' 制御点の座標
    ''' </summary>
    Private lCtrlVector As Vector
    ''' <summary>
    ''' 制御点-終点の差
    ''' </summary>
    Private lDiff As Vector
    ''' <summary>
    ''' ワークベクトル
    ''' </summary>
    Private bufPositionVector As Vector
    ''' <summary>
    ''' 開始地点、もしくは相対モードの基準地点
    ''' </summary>
    Private bufStartPosition As Vector

    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub OnDispose(disposing As Boolean)
        lCtrlVector = Nothing
        Me.chpCtrlPoint = Nothing
        Me.chpEndPoint = Nothing

        Me.Lines = Nothing

        Me.NormalizeVector = Nothing
        Me.AccelelationVector = Nothing
        Me.DirectionVector = Nothing

        Me.bufPositionVector = Nothing
        Me.bufStartPosition = Nothing
    End Sub


    ''' <summary>
    ''' 編集モード切り替え
    ''' </summary>
    ''' <param name="setEditMode"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChangeEditMode(setEditMode As Boolean)
        MyBase.ChangeEditMode(setEditMode)

        If setEditMode = True Then
            ReDim Lines(100)
        End If
    End Sub

    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property

    Public Overrides Function DeepClone() As RouteStack
        ' MemberwiseClone is shallow. Only these five vectors get their own copies, while
        ' Lines stays shared with the original.
        Dim CopyObj As BezierRouteGuider = Me.MemberwiseClone
        CopyObj.lCtrlVector = Me.lCtrlVector.DeepClone
        CopyObj.lEndPositionVector = Me.lEndPositionVector.DeepClone
        CopyObj.NormalizeVector = Me.NormalizeVector.DeepClone
        CopyObj.AccelelationVector = Me.AccelelationVector.DeepClone
        CopyObj.DirectionVector = Me.DirectionVector.DeepClone
        Return CopyObj
    End Function

    Public Overrides Sub RenderLine(lShowDevice As DxDrawSet)
        Me.RenderLine(lShowDevice, MoveItem.X, MoveItem.Y, MoveItem.X, MoveItem.Y)
    End Sub
    ''' <summary>
    ''' Draws the curve as short segments between samples taken every 0.01 of the parameter, then a
    ''' 10 by 10 box at the end point and another at the control point. In Relativity mode the curve
    ''' starts at (0,0) and every point is shifted by startX and startY. In Absolute mode the curve
    ''' starts at (startX, startY) with no shift, which is why the offsets and startX/startY are all
    ''' zeroed there.
    ''' </summary>
    Public Overrides Sub RenderLine(ByVal ShowDevice As DxDrawSet, ByVal startX As Integer, ByVal startY As Integer)
        Dim buf1Vec As Vector = Nothing
        Dim buf2Vec As Vector = Nothing
        Dim drawStartPosition As Vector
        Dim startXoffset As Integer
        Dim startYoffset As Integer

        If Me.PositionUnit = PositionUnitMode.Relativity Then
            drawStartPosition = New Vector(0, 0)
            startXoffset = startX
            startYoffset = startY
        Else
            drawStartPosition = New Vector(startX, startY)
            startXoffset = 0
            startYoffset = 0
            startX = 0
            startY = 0
        End If

        ' Lines may be Nothing when edit mode was never entered or after OnDispose, so the buffer
        ' is created on demand.
        If Me.Lines Is Nothing Then
            ReDim Me.Lines(100)
        End If


        ' i is a Double here, so i * 100 converts to an index from 0 to 100. The first sample only
        ' seeds buf1Vec, and each later sample draws the segment back to the previous one.
        For i = 0 To 1 Step 0.01
            buf2Vec = Me.getBezierVector(i, drawStartPosition)

            If buf1Vec IsNot Nothing Then
                ShowDevice.DxObj.AddLine(Me.Lines(i * 100), startX + System.Convert.ToInt32(buf2Vec.X1), startY + System.Convert.ToInt32(buf2Vec.Y1), startXoffset + System.Convert.ToInt32(buf1Vec.X1), startYoffset + System.Convert.ToInt32(buf1Vec.Y1), 2, &HFF00FF00)
                ShowDevice.DxObj.RenderPolygone(Me.Lines(i * 100))
            End If
            buf1Vec = buf2Vec


        Next

        'BOX
        Dim x1, x2, y1, y2 As Integer
        ' The box's top-left corner sits 5 pixels up and left of the point, so the 10-pixel square
        ' is centred on it. For example, an end at (120, 80) with no offset gives a box starting
        ' at (115, 75).
        x1 = System.Math.Round(System.Convert.ToInt32(startXoffset + Me.lEndPositionVector.X1) - 5)
        y1 = System.Math.Round(System.Convert.ToInt32(startYoffset + Me.lEndPositionVector.Y1) - 5)
        x2 = x1 + 10
        y2 = y1 + 10

        ShowDevice.DxObj.AddVertex(Me.chpEndPoint, x1, y1, 10, 10, Nothing, 0, 0, 1, 1, 255)
        ShowDevice.DxObj.SetColor(255, 0, 255, 0, Me.chpEndPoint)
        x1 = System.Math.Round(System.Convert.ToInt32(startXoffset + Me.lCtrlVector.X1) - 5)
        y1 = System.Math.Round(System.Convert.ToInt32(startYoffset + Me.lCtrlVector.Y1) - 5)
        x2 = x1 + 10
        y2 = y1 + 10

        ShowDevice.DxObj.AddVertex(Me.chpCtrlPoint, x1, y1, 10, 10, Nothing, 0, 0, 1, 1, 255)
        ShowDevice.DxObj.SetColor(255, 0, 255, 0, Me.chpCtrlPoint)

        ShowDevice.DxObj.RenderPolygone(Me.chpCtrlPoint)
        ShowDevice.DxObj.RenderPolygone(Me.chpEndPoint)

    End Sub
    ''' <summary>
    ''' Hit-tests the cursor against 10 by 10 boxes around the end point (checked first) and the
    ''' control point, using strict inequalities so the box edges don't count. When both boxes
    ''' contain the cursor, the control point wins because it is checked last. The stored vector
    ''' object itself is returned, so the caller can move that point by changing it, and Nothing
    ''' means no hit. The cursor is compared with the stored coordinates directly, without the
    ''' offset RenderLine adds in Relativity mode.
    ''' </summary>
    Public Overrides Function CursorPointCheck(ByVal CursorX As Integer, ByVal CursorY As Integer) As Vector
        Dim ret As Vector = Nothing
        Dim x1, x2, y1, y2 As Integer

        For i = 0 To 1
            Dim targetPoint As Vector = Nothing
            Select Case i
                Case 0
                    x1 = System.Math.Round(System.Convert.ToInt32(Me.lEndPositionVector.X1) - 5)
                    y1 = System.Math.Round(System.Convert.ToInt32(Me.lEndPositionVector.Y1) - 5)
                    x2 = x1 + 10
                    y2 = y1 + 10
                    targetPoint = Me.lEndPositionVector
                Case 1
                    x1 = System.Math.Round(System.Convert.ToInt32(Me.lCtrlVector.X1) - 5)
                    y1 = System.Math.Round(System.Convert.ToInt32(Me.lCtrlVector.Y1) - 5)
                    x2 = x1 + 10
                    y2 = y1 + 10
                    targetPoint = Me.lCtrlVector
            End Select

            If x1 < CursorX And CursorX < x2 And y1 < CursorY And CursorY < y2 Then
                ret = targetPoint
            End If

        Next

        Return ret
    End Function

    ''' <summary>
    ''' Writes one value per line in a fixed order that InputLoadStr reads back: position unit,
    ''' initial velocity, max velocity, acceleration, end X, end Y, control X, control Y, animation
    ''' ID, auto slow-down, next event start ID and reverse flag. The last line has no trailing line
    ''' break.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim str As String = ""
        str &= CInt(Me.PositionUnit) & vbCrLf
        str &= Me.InitialVelocity & vbCrLf
        str &= Me.MaxVelocity & vbCrLf
        str &= Me.Accelelation & vbCrLf
        str &= Me.lEndPositionVector.X1 & vbCrLf
        str &= Me.lEndPositionVector.Y1 & vbCrLf
        str &= Me.lCtrlVector.X1 & vbCrLf
        str &= Me.lCtrlVector.Y1 & vbCrLf
        str &= (Me.AnimationID) & vbCrLf
        str &= (Me.AutoSlowDown) & vbCrLf
        str &= (Me.lNextEventStartId) & vbCrLf
        str &= (Me.ReverseRoute)

        Return str
    End Function

    ''' <summary>
    ''' Reads the lines in the order OutputSaveStr writes them, relying on VB's implicit string
    ''' conversions. Any exception is swallowed, so fields read before a bad line keep their new
    ''' values and the rest keep their old ones.
    ''' </summary>
    Public Overrides Sub InputLoadStr(str As String)
        'StringReaderクラスを作る
        Dim sr As New System.IO.StringReader(str)
        Dim tmpStr As String
        Try
            Me.PositionUnit = sr.ReadLine
            Me.InitialVelocity = sr.ReadLine
            Me.MaxVelocity = sr.ReadLine
            Me.Accelelation = sr.ReadLine
            Me.lEndPositionVector.X1 = sr.ReadLine
            Me.lEndPositionVector.Y1 = sr.ReadLine
            Me.lCtrlVector.X1 = sr.ReadLine
            Me.lCtrlVector.Y1 = sr.ReadLine
            ' Converting through CDbl first lets a value written with a decimal part, such as
            ' "3.0", still load as an integer ID.
            Me.AnimationID = CInt(CDbl(sr.ReadLine))
            Me.AutoSlowDown = sr.ReadLine
            Me.lNextEventStartId = sr.ReadLine
            ' A missing reverse line (ReadLine returns Nothing) leaves ReverseRoute unchanged. So
            ' does an empty line, because VB string comparison treats an empty string as equal to
            ' Nothing.
            tmpStr = sr.ReadLine
            If tmpStr <> Nothing Then
                Me.ReverseRoute = tmpStr
            End If

            ' Indexes 0 to 4 follow the order in which SetEditInfo adds the entries.
            Me.lEditListItem(0).setValue = Me.MaxVelocity
            Me.lEditListItem(1).setValue = Me.lCtrlVector.X1
            Me.lEditListItem(2).setValue = Me.lCtrlVector.Y1
            Me.lEditListItem(3).setValue = Me.lEndPositionVector.X1
            Me.lEditListItem(4).setValue = Me.lEndPositionVector.Y1

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The control point defaults to half the end coordinates, which is the midpoint of a straight
    ''' line from (0,0) to the end. For example, an end of (200, 100) gives a control point of (100,
    ''' 50).
    ''' </summary>
    Public Sub New(ByVal MaxV As Double, ByVal MaxA As Double, ByVal setEndX As Integer, ByVal setEndY As Integer,
                   ByVal setMoveItem As IRouteControlParts,
                   ByVal setUnit As PositionUnitMode)
        Me.lID = 2
        Me.PositionUnit = setUnit
        Me.MaxVelocity = MaxV
        Me.Accelelation = MaxA
        Me.MoveItem = setMoveItem
        Me.lCtrlVector = New Vector(setEndX / 2, setEndY / 2)
        Me.EndPositionVec.X1 = setEndX
        Me.EndPositionVec.Y1 = setEndY
        ' SetEditInfo must run after the control and end points are set, because it copies their
        ' current values into the new entries.
        Me.SetEditInfo()
    End Sub

    Public Sub New(ByVal MaxV As Double, ByVal MaxA As Double, ByVal setEndX As Integer, ByVal setEndY As Integer, ByVal CtrlX As Integer, ByVal CtrlY As Integer,
                   ByVal setMoveItem As IRouteControlParts,
                   ByVal setUnit As PositionUnitMode)
        Me.lID = 2
        Me.PositionUnit = setUnit
        Me.MaxVelocity = MaxV
        Me.Accelelation = MaxA
        Me.MoveItem = setMoveItem
        Me.lCtrlVector = New Vector(CtrlX, CtrlY)
        Me.EndPositionVec.X1 = setEndX
        Me.EndPositionVec.Y1 = setEndY
        Me.SetEditInfo()
    End Sub
    ''' <summary>
    ''' Adds five entries, and their order fixes the indexes 0 to 4 used by ShowSettingInfo,
    ''' ChangeEditValue and InputLoadStr.
    ''' </summary>
    Private Sub SetEditInfo()
        Me.lEditListItem.Add(New MoveParam("速度調整値", Me.MaxVelocity, MoveParam.MoveItemEditMode.Dbl))
        Me.lEditListItem.Add(New MoveParam("制御点X座標", Me.lCtrlVector.X1, MoveParam.MoveItemEditMode.Int))
        Me.lEditListItem.Add(New MoveParam("制御点Y座標", Me.lCtrlVector.Y1, MoveParam.MoveItemEditMode.Int))
        Me.lEditListItem.Add(New MoveParam("終了地点X座標", Me.lEndPositionVector.X1, MoveParam.MoveItemEditMode.Int))
        Me.lEditListItem.Add(New MoveParam("終了地点Y座標", Me.lEndPositionVector.Y1, MoveParam.MoveItemEditMode.Int))
    End Sub

    ''' <summary>
    ''' Pushes the current values back into the edit entries, skipping any point that is Nothing,
    ''' for example after OnDispose.
    ''' </summary>
    Public Overrides Sub ShowSettingInfo()
        MyBase.ShowSettingInfo()
        Me.lEditListItem(0).setValue = Me.MaxVelocity
        If Me.lCtrlVector IsNot Nothing Then
            Me.lEditListItem(1).setValue = Me.lCtrlVector.X1
        End If
        If Me.lCtrlVector IsNot Nothing Then
            Me.lEditListItem(2).setValue = Me.lCtrlVector.Y1
        End If
        If Me.lEndPositionVector IsNot Nothing Then
            Me.lEditListItem(3).setValue = Me.lEndPositionVector.X1
        End If
        If Me.lEndPositionVector IsNot Nothing Then
            Me.lEditListItem(4).setValue = Me.lEndPositionVector.Y1
        End If
    End Sub

    ''' <summary>
    ''' Copies edit entry Index back into the matching field. Coordinates go through CInt, which
    ''' uses banker's rounding, so 12.5 becomes 12 and 13.5 becomes 14. Any exception during the
    ''' copy returns AcceptInfo.Err.
    ''' </summary>
    Protected Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
        Try
            Select Case Index
                Case 0
                    Me.MaxVelocity = Me.lEditListItem(Index).setValue
                Case 1
                    If Me.lCtrlVector IsNot Nothing Then
                        Me.lCtrlVector.X1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
                Case 2
                    If Me.lCtrlVector IsNot Nothing Then
                        Me.lCtrlVector.Y1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
                Case 3
                    If Me.lEndPositionVector IsNot Nothing Then
                        Me.lEndPositionVector.X1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
                Case 4
                    If Me.lEndPositionVector IsNot Nothing Then
                        Me.lEndPositionVector.Y1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
            End Select
        Catch ex As Exception
            Return AcceptInfo.Err
        End Try
    End Function

    ''' <summary>
    ''' Resets the control point to the midpoint rule used by the first constructor and keeps the
    ''' end point.
    ''' </summary>
    Public Overrides Sub InitializeEdit()
        Me.lCtrlVector = New Vector(Me.EndPositionVec.X1 / 2, Me.EndPositionVec.Y1 / 2)
    End Sub

    ''' <summary>
    ''' Builds a route that ends at (StartX, StartY) and keeps this control point, rounded to
    ''' integers. A quadratic Bezier traced backwards uses the same control point, so with Absolute
    ''' coordinates this retraces the curve from its far end.
    ''' </summary>
    Public Overrides Function MakeReverseRoute(StartX As Integer, StartY As Integer) As RouteStack
        Dim CtrlX As Integer = Me.lCtrlVector.X1
        Dim CtrlY As Integer = Me.lCtrlVector.Y1

        Dim ret As New BezierRouteGuider(Me.MaxVelocity, Me.Accelelation, StartX, StartY, CtrlX, CtrlY, Me.lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True

        Return ret
    End Function

    ''' <summary>
    ''' Reverses a Relativity-mode route. Seen from the old end E, the new end is -E and the new
    ''' control point is C - E. For example, E = (100, 0) and C = (50, 40) give a new end of (-100,
    ''' 0) and a new control point of (-50, 40).
    ''' </summary>
    Public Overrides Function MakeReverseRoute() As RouteStack
        Dim EndX As Integer = 0 - CInt(Me.EndPositionVec.X1)
        Dim EndY As Integer = 0 - CInt(Me.EndPositionVec.Y1)
        Dim CtrlX As Integer = 0 - CInt(Me.EndPositionVec.X1 - Me.lCtrlVector.X1)
        Dim CtrlY As Integer = 0 - CInt(Me.EndPositionVec.Y1 - Me.lCtrlVector.Y1)


        Dim ret As New BezierRouteGuider(Me.MaxVelocity, Me.Accelelation, EndX, EndY, CtrlX, CtrlY, Me.lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.EndPositionVec.X1 = EndX
        ret.EndPositionVec.Y1 = EndY
        ret.lCtrlVector = New Vector(CtrlX, CtrlY)
        ret.ReverseRoute = True

        Return ret
    End Function
    ''' <summary>
    ''' Approximates arc length by summing straight segments between points sampled every 0.1 of the
    ''' parameter. It samples with bufStartPosition as the start, so Invoke sets that field before
    ''' calling it.
    ''' </summary>
    Private Function LineLength() As Double
        Dim ret As Double = 0
        Dim BuffVec1 As Vector
        Dim BuffVec2 As New Vector(0, 0)
        If Me.PositionUnit = PositionUnitMode.Absolute Then
            BuffVec1 = New Vector(Me.MoveItem.X, Me.MoveItem.Y)
        Else
            BuffVec1 = New Vector(0, 0)
        End If

        For i = 0 To 1 Step 0.1
            BuffVec2 = Me.getBezierVector(i)
            ret += VectorManage.VectorLength(VectorManage.VectorSubtraction(BuffVec2, BuffVec1))
            BuffVec1.X1 = BuffVec2.X1
            BuffVec1.Y1 = BuffVec2.Y1
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Start position captured at the first Invoke of a run. In Relativity mode the curve's end
    ''' offset is added to it when the run finishes.
    ''' </summary>
    Dim aj As Vector

    ''' <summary>
    ''' Curve parameter for the current step, kept between 0 and 1.
    ''' </summary>
    Dim Tt As Decimal
    Private LineLen As Double
    ''' <summary>
    ''' Number of Invoke calls made in the current run. A value of 0 marks the start of a run, which
    ''' is why RouteRefresh and the finishing step reset it.
    ''' </summary>
    Dim t As Decimal
    Public Overrides Sub RouteRefresh()
        MyBase.RouteRefresh()
        t = 0
    End Sub

    ''' <summary>
    ''' Advances the item by one step per call and returns Doing until the curve's end point is
    ''' reached, then returns Finish.
    ''' </summary>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        Dim ret As IRouteStackInvoke.ResultRoute = IRouteStackInvoke.ResultRoute.Doing
        Dim BuffVec As Vector
        ' Run set-up happens only on the first call. Later calls reuse the start, the buffers and
        ' the LineLen captured here.
        If t = 0 Then
            If Me.PositionUnit = PositionUnitMode.Absolute Then
                Me.bufStartPosition = Me.MoveItem.PositionVector.DeepClone
                Me.bufPositionVector = Me.MoveItem.PositionVector
            Else
                Me.bufStartPosition = New Vector(0, 0)
                Me.bufPositionVector = New Vector(0, 0)
            End If

            'このタイミングで開始ベクトルを保存する(相対移動の場合はベジェ曲線にて自動移動ベクトルとしてあらかじめに加算されているので注意)
            aj = Me.MoveItem.PositionVector.DeepClone
            Me.MoveItem.InitializeMoveVector()

            LineLen = Me.LineLength

            ' Gravity stays off while the curve drives the item and is turned back on when the run
            ' finishes.
            Me.MoveItem.GravityEnable = False
        End If

        ' Tt is t scaled by MaxVelocity / LineLen, so the curve parameter advances about
        ' MaxVelocity path units per call. For example, LineLen 200 and MaxVelocity 4 give 0.02
        ' per call, reaching 1 after 50 calls. The value is then clamped to 1. A curve of zero
        ' length (start, control and end on one point) is at its end at once.
        Me.Tt = If(LineLen = 0, 1, t * (Me.MaxVelocity / LineLen))

        If Me.Tt > 1 Then
            Me.Tt = 1
        End If

        ' t is incremented after sampling, so the first call evaluates the curve at parameter 0,
        ' which is the start point.
        BuffVec = getBezierVector(Me.Tt)
        t += 1

        ' The difference between the tracked position and the new curve point becomes the item's
        ' SpeedVector, and the tracked position is then moved by that same amount.
        Me.MoveItem.SpeedVector = VectorManage.VectorSubtraction(bufPositionVector, BuffVec)
        bufPositionVector = VectorManage.VectorAdd(bufPositionVector, Me.MoveItem.SpeedVector)
        ' Finish is decided by rounding the sample to integers and comparing it with the end
        ' point. Once Tt is clamped to 1, the sample equals the end point exactly.
        If (System.Convert.ToInt32(BuffVec.X1) = Me.lEndPositionVector.X1 And System.Convert.ToInt32(BuffVec.Y1) = Me.lEndPositionVector.Y1) Then
            ret = IRouteStackInvoke.ResultRoute.Finish
            ' With a zero start, the curve at parameter 1 is just the end point. The item is
            ' placed on it exactly in Absolute mode, or at the captured start plus that offset in
            ' Relativity mode. For example, a start of (30, 40) and an end offset of (100, -20)
            ' give (130, 20).
            BuffVec = getBezierVector(1, New Vector(0, 0))
            If Me.PositionUnit = PositionUnitMode.Absolute Then
                Me.MoveItem.PositionVector.X1 = BuffVec.X1
                Me.MoveItem.PositionVector.Y1 = BuffVec.Y1
            Else
                Me.MoveItem.PositionVector.X1 = aj.X1 + BuffVec.X1
                Me.MoveItem.PositionVector.Y1 = aj.Y1 + BuffVec.Y1
            End If
            Me.MoveItem.X = System.Math.Round(Me.MoveItem.PositionVector.X1)
            Me.MoveItem.Y = System.Math.Round(Me.MoveItem.PositionVector.Y1)
            Me.MoveItem.InitializeMoveVector()
            t = 0
            Me.MoveItem.GravityEnable = True
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Evaluates the quadratic Bezier (1-t)²·S + 2t(1-t)·C + t²·E, where S is StartVector or, when
    ''' omitted, bufStartPosition. It gives S at t = 0, E at t = 1, and S/4 + C/2 + E/4 at t = 0.5.
    ''' For example, S = (0,0), C = (100,100) and E = (200,0) give (100,50) at t = 0.5.
    ''' </summary>
    Private Function getBezierVector(ByVal t As Double, Optional ByVal StartVector As Vector = Nothing) As Vector
        Dim ret As Vector

        If StartVector Is Nothing Then StartVector = Me.bufStartPosition

        Dim buf1 As Vector
        Dim buf2 As Vector
        Dim buf3 As Vector

        buf1 = VectorManage.VectorScalarMultiplication(StartVector, Math.Pow(1 - t, 2))
        buf2 = VectorManage.VectorScalarMultiplication(Me.lCtrlVector, 2 * t * (1 - t))
        buf3 = VectorManage.VectorScalarMultiplication(Me.lEndPositionVector, Math.Pow(t, 2))

        ret = VectorManage.VectorAdd(buf1, buf2)
        ret = VectorManage.VectorAdd(ret, buf3)

        Return ret
    End Function

    ''' <summary>
    ''' Creates a default instance with speed and acceleration 1, end and control points at (0,0),
    ''' no move item, and Absolute coordinates.
    ''' </summary>
    Public Overrides Function CreateMe(ByVal setEditMode As Boolean) As RouteStack
        Dim ret As New BezierRouteGuider(1, 1, 0, 0, Nothing, PositionUnitMode.Absolute)
        ret.EditMode = setEditMode
        Return ret
    End Function


End Class
