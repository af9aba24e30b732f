''' <summary>
''' ベジェ曲線によるパス生成
''' </summary>
<Serializable>
Public Class BezierRouteGuider_v2
    Inherits RouteStack
    Implements IRouteStackInvoke
    Implements IRouteStrIO

    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub OnDispose(disposing As Boolean)
        lCtrlVector = Nothing

        chpCtrlPoint = New DxLib.DxVector.CHIP
        chpEndPoint = New DxLib.DxVector.CHIP

        Lines = Nothing
        NormalizeVector = Nothing
        AccelelationVector = Nothing
        DirectionVector = Nothing
        bufPositionVector = Nothing

    End Sub

    Private Lines As DxLib.DxVector.CHIP()
    Private chpCtrlPoint As DxLib.DxVector.CHIP
    Private chpEndPoint As DxLib.DxVector.CHIP

    Private Const ROUTE_NAME As String = "曲線移動(目標速度指定)"
    Private Const ROUTE_ID As Integer = 7
    ''' <summary>保存文字列で、分割要素の情報が続くことを示す行</summary>
    Private Const PARTINFO_START As String = "[pstart]"

    ''' <summary>実行開始時の移動物体の座標。曲線上の点はここからの相対座標です</summary>
    Private ak As Vector
    ''' <summary>実行中の分割要素の番号</summary>
    Private lRunPartNow As Integer
    ''' <summary>これまでに進んだ曲線上の長さ</summary>
    Private lLineLenNow As Double
    ''' <summary>曲線全体の長さ</summary>
    Private LineLen As Double

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ、目標速度1、終点(0,0)、絶対座標)
    ''' </summary>
    Public Sub New()
        ' With end (0,0) the control point is also placed at (0,0), so this default curve has zero
        ' length until its points are edited.
        Me.New(1.0, 0, 0, Nothing, PositionUnitMode.Absolute)
    End Sub
    Public Overrides Sub ChangeEditMode(setEditMode As Boolean)
        MyBase.ChangeEditMode(setEditMode)
        If setEditMode Then
            Lines = New DxLib.DxVector.CHIP(100) {}
        Else

        End If
    End Sub

    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property

    Public Overrides Function DeepClone() As RouteStack
        ' MemberwiseClone copies references, so Lines is shared with the original. The vectors
        ' (end point included) and the part list below are copied.
        Dim sb = DirectCast(MyBase.MemberwiseClone(), BezierRouteGuider_v2)

        sb.lCtrlVector = lCtrlVector.DeepClone()
        sb.lEndPositionVector = lEndPositionVector.DeepClone()
        sb.lPartInfo = New List(Of BezierRoutePartInfo)(lPartInfo)

        sb.NormalizeVector = NormalizeVector.DeepClone()
        sb.AccelelationVector = AccelelationVector.DeepClone()
        sb.DirectionVector = DirectionVector.DeepClone()

        Return sb
    End Function


    ''' <summary>
    ''' Draws from the moving item's current X and Y, passing them both as the start point and as
    ''' the drawing offset.
    ''' </summary>
    Public Overrides Sub RenderLine(lShowDevice As DxDrawSet)
        RenderLine(lShowDevice, MoveItem.X, MoveItem.Y, MoveItem.X, MoveItem.Y)
    End Sub

    Public Overrides Sub RenderLine(ShowDevice As DxDrawSet, startX As Integer, startY As Integer)

        Dim lTemp As Vector = Nothing
        Dim lBufTemp As Vector = Nothing

        Dim vStartVec As Vector
        Dim offsetX As Integer
        Dim offsetY As Integer
        ' In Relativity mode the curve is computed from the origin and shifted on screen by
        ' (startX, startY), and so are the markers. Example: start (200,100) and end (50,0) put
        ' the end marker's square at (245,95)-(255,105).
        If PositionUnit = PositionUnitMode.Relativity Then
            vStartVec = New Vector(0, 0)
            offsetX = startX
            offsetY = startY
        Else

            ' In Absolute mode the start point becomes P0 of the curve itself and the end and
            ' control points are used as screen coordinates, so every offset is zero.
            vStartVec = New Vector(startX, startY)
            offsetX = 0
            offsetY = 0
            startX = 0
            startY = 0

        End If

        ' Allocated here when RenderLine runs before ChangeEditMode(True) has ever filled Lines.
        If Lines Is Nothing Then
            Lines = New DxLib.DxVector.CHIP(100) {}
        Else

        End If

        ' Takes 101 samples, t = 0, 0.01 … 1.00, giving 100 segments. Segment ti is drawn into
        ' Lines(tt * 100), whose Double index rounds back to ti, so slot 0 is never used.
        For ti As Integer = 0 To 100
            Dim tt As Double = ti / 100.0R

            lTemp = getBezierVector(tt, vStartVec)


            ' The first sample has no previous point, so no segment is drawn for ti = 0.
            If lBufTemp IsNot Nothing Then

                ' In either mode startX equals offsetX and startY equals offsetY, so both ends of
                ' a segment are shifted equally.
                ShowDevice.DxObj.AddLine(Lines(tt * 100), startX + Convert.ToInt32(lTemp.X1), startY + Convert.ToInt32(lTemp.Y1), offsetX + Convert.ToInt32(lBufTemp.X1), offsetY + Convert.ToInt32(lBufTemp.Y1), 2, &HFF00FF00)

                ShowDevice.DxObj.RenderPolygone(Lines(tt * 100))

            End If
            lBufTemp = lTemp

        Next ti

        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer

        ' The end marker is a 10×10 square centred on the end point, with its top-left corner 5
        ' pixels up and left.
        x1 = Convert.ToInt32(offsetX + lEndPositionVector.X1) - 5
        y1 = Convert.ToInt32(offsetY + lEndPositionVector.Y1) - 5

        x2 = x1 + 10
        y2 = y1 + 10

        ShowDevice.DxObj.AddVertex(chpEndPoint, x1, y1, 10, 10, Nothing, 0, 0, 1, 1, 255)
        ShowDevice.DxObj.SetColor(255, 0, 255, 0, chpEndPoint)

        x1 = Convert.ToInt32(offsetX + lCtrlVector.X1) - 5
        y1 = Convert.ToInt32(offsetY + lCtrlVector.Y1) - 5

        x2 = x1 + 10
        y2 = y1 + 10

        ShowDevice.DxObj.AddVertex(chpCtrlPoint, x1, y1, 10, 10, Nothing, 0, 0, 1, 1, 255)
        ShowDevice.DxObj.SetColor(255, 0, 255, 0, chpCtrlPoint)

        ShowDevice.DxObj.RenderPolygone(chpCtrlPoint)
        ShowDevice.DxObj.RenderPolygone(chpEndPoint)
    End Sub

    ''' <summary>
    ''' Hit-tests the end and control markers and returns the point under the cursor, or Nothing.
    ''' </summary>
    Public Overrides Function CursorPointCheck(CursorX As Integer, CursorY As Integer) As Vector

        Dim resVec As Vector = Nothing

        ' The end point is tested first and the control point second. A later hit overwrites
        ' resVec, so where the two squares overlap the control point wins.
        For i As Integer = 0 To 1
            Dim x1 As Integer
            Dim y1 As Integer
            Dim x2 As Integer
            Dim y2 As Integer

            Dim lVec As Vector = Nothing

            Select Case i
                Case 0
                    ' Uses the raw vector coordinates without the offset RenderLine adds, so the
                    ' cursor must be given in the same coordinate space as the vectors.
                    x1 = Convert.ToInt32(lEndPositionVector.X1) - 5
                    y1 = Convert.ToInt32(lEndPositionVector.Y1) - 5

                    x2 = x1 + 10
                    y2 = y1 + 10

                    lVec = lEndPositionVector
                Case 1
                    x1 = Convert.ToInt32(lCtrlVector.X1) - 5
                    y1 = Convert.ToInt32(lCtrlVector.Y1) - 5

                    x2 = x1 + 10
                    y2 = y1 + 10

                    lVec = lCtrlVector
            End Select

            ' The comparisons are strict. For an end point at (100,50), cursor X 96..104 and Y
            ' 46..54 hit, while 95 and 105 miss.
            If x1 < CursorX And CursorX < x2 And y1 < CursorY And CursorY < y2 Then
                ' Returns the route's own vector object, so a caller that changes it moves the
                ' stored point directly.
                resVec = lVec
            End If

        Next i

        Return resVec
    End Function

    ''' <summary>
    ''' Once a point has been dragged, the parts are rebuilt from the new shape, keeping per-part
    ''' velocities where the part index still exists.
    ''' </summary>
    Public Overrides Sub EndEditVector(editVec As Vector)

        Me.CreateParam()

    End Sub


    ''' <summary>
    ''' Splits the t range [0,1] into lPartCount equal t intervals and records each interval's arc
    ''' length, the length before it, and t per unit length. Invoke relies on this list to map
    ''' travelled distance to t.
    ''' </summary>
    Private Sub CreateParam()

        Dim LineLenStart As Double
        ' Integer 1 / 0 becomes Double infinity, the loop does not run and lPartInfo is left
        ' empty. Invoke then cannot index part 0.
        Dim partStepLen As Double = 1 / Me.lPartCount

        Dim oldPartInfo As New List(Of BezierRoutePartInfo)(Me.lPartInfo)
        Me.lPartInfo.Clear()

        For i As Integer = 0 To Me.lPartCount - 1

            Dim newInfo As New BezierRoutePartInfo

            ' Example: with 30 parts, part 2 covers t = 2/30 to 3/30.
            Dim tt_st As Double = partStepLen * i
            Dim tt_end As Double = partStepLen * (i + 1)
            Dim ggx As Double = lTargetVelocity

            ' Velocities are inherited by index, so on a part-count change surviving parts keep
            ' theirs and new parts get lTargetVelocity.
            If i < oldPartInfo.Count Then

                ggx = oldPartInfo(i).TargetVelocity

            End If

            Dim lineLen As Double = Me.LineLength(tt_st, tt_end, 5)
            ' t per unit of length, e.g. dt = 1/30 over a part 10 long gives about 0.00333. A part
            ' of zero length yields infinity.
            Dim dltL As Double = (tt_end - tt_st) / lineLen

            newInfo.SetParam(ggx, lineLen, LineLenStart, dltL, tt_st, tt_end)
            ' LineLenStart accumulates, so each part starts at the summed length of all parts
            ' before it.
            LineLenStart += lineLen

            Me.lPartInfo.Add(newInfo)

        Next i


    End Sub

    ''' <summary>
    ''' Writes one value per line in a fixed order that InputLoadStr reads back: unit, part count,
    ''' part marker and part lines, end X/Y, control X/Y, AnimationID, AutoSlowDown,
    ''' lNextEventStartId, ReverseRoute.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String

        Dim resStr As String = ""

        resStr &= CStr(PositionUnit) & vbCrLf

        resStr &= lPartCount & vbCrLf

        ' Part lines are written only when the list matches lPartCount. Otherwise "[pfailed]" is
        ' written and the loader rebuilds the parts with CreateParam.
        If Me.lPartCount = Me.lPartInfo.Count Then
            resStr &= "[pstart]" & vbCrLf

            For index As Integer = 0 To Me.lPartCount - 1
                resStr &= Me.lPartInfo(index).OutputSaveStr() & vbCrLf
            Next index
        Else

            resStr &= "[pfailed]" & vbCrLf

        End If
        resStr &= Me.lEndPositionVector.X1 & vbCrLf
        resStr &= Me.lEndPositionVector.Y1 & vbCrLf

        resStr &= Me.lCtrlVector.X1 & vbCrLf
        resStr &= Me.lCtrlVector.Y1 & vbCrLf
        resStr &= Me.AnimationID & vbCrLf
        resStr &= Me.AutoSlowDown & vbCrLf
        resStr &= Me.lNextEventStartId & vbCrLf

        ' Written last with no trailing line break.
        resStr &= Me.ReverseRoute

        Return resStr
    End Function

    Public Overrides Sub InputLoadStr(str As String)

        Dim sR As New IO.StringReader(str)

        ' The empty Catch swallows any parse failure. Fields read before the bad line keep their
        ' new values, and the rest, edit list included, stay as they were.
        Try

            Me.PositionUnit = CInt(sR.ReadLine)

            Me.lPartCount = CInt(sR.ReadLine)

            Dim piStr As String = sR.ReadLine()
            Dim partLoaded As Boolean = (piStr = PARTINFO_START)

            ' Any other marker line, such as "[pfailed]", uses up only this one line before the
            ' vector values are read.
            If piStr = PARTINFO_START Then

                For index As Integer = 0 To lPartCount - 1
                    Dim newInfo As New BezierRoutePartInfo

                    newInfo.InputLoadStr(sR.ReadLine)
                    lPartInfo.Add(newInfo)
                Next index
            End If

            Me.lEndPositionVector.X1 = CDbl(sR.ReadLine)
            Me.lEndPositionVector.Y1 = CDbl(sR.ReadLine)

            Me.lCtrlVector.X1 = CDbl(sR.ReadLine)
            Me.lCtrlVector.Y1 = CDbl(sR.ReadLine)

            ' Parsed through CDbl first, so decimal text is accepted and then rounded.
            Me.AnimationID = CInt(CDbl(sR.ReadLine))
            Me.AutoSlowDown = CBool(sR.ReadLine)

            Me.lNextEventStartId = CInt(sR.ReadLine)

            ' The final line is optional. At the end of the string ReadLine gives Nothing, which
            ' VB compares as equal to "", so ReverseRoute keeps its current value.
            piStr = sR.ReadLine()
            If piStr <> "" Then
                Me.ReverseRoute = CBool(piStr)
            End If

            ' The string carries no separate target velocity, so the rebuilt parts all use the
            ' current lTargetVelocity.
            If Not partLoaded Then
                Me.CreateParam()
            End If


            ' These indices follow the order in which SetEditInfo adds the items.
            Me.lEditListItem(0).setValue = lTargetVelocity
            Me.lEditListItem(1).setValue = Me.lPartCount
            Me.lEditListItem(2).setValue = Me.lCtrlVector.X1
            Me.lEditListItem(3).setValue = Me.lCtrlVector.Y1
            Me.lEditListItem(4).setValue = Me.lEndPositionVector.X1
            Me.lEditListItem(5).setValue = Me.lEndPositionVector.Y1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Putting the control point at half the end point makes the curve straight with even spacing
    ''' in t: B(t) = t·E. Example: end (100,40) gives control (50,20). lPartInfo stays empty until
    ''' CreateParam runs.
    ''' </summary>
    Public Sub New(setAverageVelocity As Double, setEndX As Integer, setEndY As Integer, setMoveItem As IRouteControlParts, setUnit As PositionUnitMode)

        Me.lTargetVelocity = setAverageVelocity
        Me.lID = ROUTE_ID

        Me.PositionUnit = setUnit
        Me.MoveItem = setMoveItem


        lCtrlVector = New Vector(setEndX / 2.0R, setEndY / 2.0R)
        EndPositionVec.X1 = setEndX
        EndPositionVec.Y1 = setEndY

        Me.SetEditInfo()
    End Sub

    Public Sub New(setAverageVelocity As Double, setEndX As Integer, setEndY As Integer, CtrlX As Integer, CtrlY As Integer, setMoveItem As IRouteControlParts, setUnit As PositionUnitMode)

        Me.lTargetVelocity = setAverageVelocity
        Me.lID = ROUTE_ID

        Me.PositionUnit = setUnit

        Me.MoveItem = setMoveItem

        lCtrlVector = New Vector(CtrlX, CtrlY)
        EndPositionVec.X1 = setEndX
        EndPositionVec.Y1 = setEndY

        Me.SetEditInfo()
    End Sub

    ''' <summary>
    ''' The order of these six items fixes the indices 0–5 used by ChangeEditValue, ShowSettingInfo
    ''' and InputLoadStr.
    ''' </summary>
    Private Sub SetEditInfo()
        lEditListItem.Add(New MoveParam("目標速度", lTargetVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("分割要素数", lPartCount, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("制御点X座標", lCtrlVector.X1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("制御点Y座標", lCtrlVector.Y1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("終了地点X座標", lEndPositionVector.X1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("終了地点Y座標", lEndPositionVector.Y1, MoveParam.MoveItemEditMode.Int))


    End Sub

    Protected Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo

        Dim resEnu As AcceptInfo = Nothing

        Try
            Select Case Index
                Case 0
                    Me.lTargetVelocity = CDbl(lEditListItem(Index).setValue)
                    ' Clearing first means no old velocity is inherited, so every part takes the
                    ' new target velocity.
                    Me.lPartInfo.Clear()
                    CreateParam()
                Case 1
                    ' Part velocities are kept for indices below both the old and new counts.
                    Me.lPartCount = CInt(Me.lEditListItem(Index).setValue)
                    CreateParam()
                Case 2
                    ' Cases 2–5 only move a point and do not rebuild lPartInfo. CInt rounds the
                    ' edited value to a whole number.
                    If Me.lCtrlVector IsNot Nothing Then
                        Me.lCtrlVector.X1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
                Case 3
                    If Me.lCtrlVector IsNot Nothing Then
                        Me.lCtrlVector.Y1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
                Case 4
                    If lEndPositionVector IsNot Nothing Then
                        Me.lEndPositionVector.X1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
                Case 5
                    If Me.lEndPositionVector IsNot Nothing Then
                        Me.lEndPositionVector.Y1 = CInt(Me.lEditListItem(Index).setValue)
                    End If
            End Select
        Catch ex As Exception
            ' On success resEnu stays Nothing. Err is returned only when a conversion or
            ' assignment throws.
            resEnu = AcceptInfo.Err
        End Try

        Return resEnu
    End Function

    Public Overrides Sub ShowSettingInfo()
        MyBase.ShowSettingInfo()

        Me.lEditListItem(0).setValue = lTargetVelocity
        Me.lEditListItem(1).setValue = Me.lPartCount

        If Me.lCtrlVector IsNot Nothing Then
            Me.lEditListItem(2).setValue = Me.lCtrlVector.X1
        End If

        If Me.lCtrlVector IsNot Nothing Then
            Me.lEditListItem(3).setValue = Me.lCtrlVector.Y1
        End If

        If Me.lEndPositionVector IsNot Nothing Then
            Me.lEditListItem(4).setValue = Me.lEndPositionVector.X1
        End If

        If Me.lEndPositionVector IsNot Nothing Then
            Me.lEditListItem(5).setValue = Me.lEndPositionVector.Y1
        End If

    End Sub

    ''' <summary>
    ''' Resets the control point to half the end point, which straightens the curve.
    ''' </summary>
    Public Overrides Sub InitializeEdit()
        Me.lCtrlVector = New Vector(EndPositionVec.X1 / 2, EndPositionVec.Y1 / 2)
    End Sub

    ''' <summary>
    ''' A reversed route from a given start is not produced by this overload, and callers get
    ''' Nothing.
    ''' </summary>
    Public Overrides Function MakeReverseRoute(StartX As Integer, StartY As Integer) As RouteStack

        Return Nothing

    End Function
    ''' <summary>
    ''' Mirrors the curve so that it starts at the old end. Relative to that end, the old start is
    ''' −E and the control point is −(E − C). Example: E = (100,0), C = (50,80) gives end (−100,0)
    ''' and control (−50,80), both rounded to integers.
    ''' </summary>
    Public Overrides Function MakeReverseRoute() As RouteStack

        Dim eX As Integer = (-1) * EndPositionVec.X1
        Dim eY As Integer = (-1) * EndPositionVec.Y1

        Dim eCtrlX As Integer = (-1) * (EndPositionVec.X1 - lCtrlVector.X1)
        Dim eCtrlY As Integer = (-1) * (EndPositionVec.Y1 - lCtrlVector.Y1)
        Dim nRoute As New BezierRouteGuider_v2(lTargetVelocity, eX, eY, eCtrlX, eCtrlY, lMoveItem, PositionUnit)

        nRoute.EditMode = EditMode
        nRoute.EndPositionVec.X1 = eX
        nRoute.EndPositionVec.Y1 = eY

        nRoute.lCtrlVector = New Vector(eCtrlX, eCtrlY)

        ' The new route's part list is empty, so every part gets lTargetVelocity and per-part
        ' velocities of this route are not carried over.
        nRoute.CreateParam()
        nRoute.ReverseRoute = True

        Return nRoute

    End Function

    ''' <summary>
    ''' Approximates arc length between two t values by summing t_cycle straight chords, e.g. 0 to
    ''' 0.5 with 5 chords samples t = 0, 0.1 … 0.5. Returns −1 when either the end or the control
    ''' vector is missing.
    ''' </summary>
    Private Function LineLength(t_start As Double, t_end As Double, t_cycle As Integer) As Double
        Dim lBufTemp As Vector
        Dim lTemp As Vector

        Dim resLen As Double = 0

        lTemp = New Vector(0, 0)
        Dim tt_d = (t_end - t_start) / t_cycle
        If Me.lEndPositionVector Is Nothing Then
            Return -1
        End If
        If Me.lCtrlVector Is Nothing Then
            Return -1

        End If

        lBufTemp = getBezierVector(t_start)

        ' t is computed from the chord index so that all t_cycle chords are sampled.
        For k As Integer = 1 To t_cycle
            Dim tt As Double = t_start + tt_d * k

            lTemp = getBezierVector(tt)
            resLen += VectorManage.VectorLength(VectorManage.VectorSubtraction(lTemp, lBufTemp))

            lBufTemp.X1 = lTemp.X1
            lBufTemp.Y1 = lTemp.Y1
        Next k

        Return resLen

    End Function

    ''' <summary>
    ''' Rough whole-curve length from chords at t steps of 0.1. The buffer starts at B(0), the
    ''' origin, so the first chord is zero. Invoke only compares this result with zero.
    ''' </summary>
    Private Function LineLength() As Double

        Dim lBufTemp As Vector
        Dim lTemp As Vector

        Dim resLen As Double = 0

        lTemp = New Vector(0, 0)
        lBufTemp = New Vector(0, 0)

        For tt As Double = 0 To 1 Step 0.1

            lTemp = getBezierVector(tt)
            resLen += VectorManage.VectorLength(VectorManage.VectorSubtraction(lTemp, lBufTemp))

            lBufTemp.X1 = lTemp.X1
            lBufTemp.Y1 = lTemp.Y1
        Next tt

        Return resLen

    End Function

    ''' <summary>
    ''' Clearing the flag makes the next Invoke capture the item's position again and restart from
    ''' part 0.
    ''' </summary>
    Public Overrides Sub RouteRefresh()
        MyBase.RouteRefresh()
        flgInitialize = False

    End Sub

    Private flgInitialize As Boolean = False

    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute

        Dim resID As IRouteStackInvoke.ResultRoute = IRouteStackInvoke.ResultRoute.Doing

        ' First call of a run: the start position is stored in ak and the distance counters are
        ' reset, so the curve is followed relative to where the item stands now.
        If flgInitialize = False Then
            flgInitialize = True
            bufPositionVector = New Vector(0, 0)
            ' Cloned so that later moves of the item leave ak unchanged.
            ak = MoveItem.PositionVector.DeepClone()
            Me.lRunPartNow = 0
            Me.lLineLenNow = 0
            MoveItem.InitializeMoveVector()

            Me.LineLen = Me.LineLength()

            MoveItem.GravityEnable = False
        End If
        ' Maps the distance travelled so far to a t value within the current part.
        Dim row_t As Double = Me.lPartInfo(Me.lRunPartNow).GetTt(Me.lLineLenNow)
        ' Only one part is stepped per call. After the last part the item is placed exactly at ak
        ' + B(1), so rounding from the per-call steps cannot leave it off the end point. A curve of
        ' zero length (start, control and end on one point) ends on its first call.
        If row_t >= Me.lPartInfo(Me.lRunPartNow).tn_last OrElse Me.LineLen = 0 Then
            Me.lRunPartNow += 1
            If Me.lRunPartNow = Me.lPartInfo.Count OrElse Me.LineLen = 0 Then
                Dim StartPoint = getBezierVector(1)
                Me.MoveItem.PositionVector.X1 = ak.X1 + StartPoint.X1
                Me.MoveItem.PositionVector.Y1 = ak.Y1 + StartPoint.Y1


                MoveItem.X = Math.Round(MoveItem.PositionVector.X1)
                MoveItem.Y = Math.Round(MoveItem.PositionVector.Y1)

                MoveItem.InitializeMoveVector()

                Return IRouteStackInvoke.ResultRoute.Finish
            End If

            row_t = Me.lPartInfo(Me.lRunPartNow).GetTt(Me.lLineLenNow)

        End If

        Dim NextPositionVector = getBezierVector(row_t)
        ' Distance advances by the part's TargetVelocity each call. Example: velocity 2 gives
        ' lLineLenNow = 10 after five calls.
        Me.lLineLenNow += Me.lPartInfo(Me.lRunPartNow).TargetVelocity

        ' SpeedVector is derived from the previous and the new curve point. bufPositionVector is
        ' then advanced by that same vector, so it keeps a running total of the steps handed to
        ' the item.
        Me.MoveItem.SpeedVector = VectorManage.VectorSubtraction(bufPositionVector, NextPositionVector)
        bufPositionVector = VectorManage.VectorAdd(bufPositionVector, Me.MoveItem.SpeedVector)

        Return resID

    End Function

    ''' <summary>
    ''' Quadratic Bezier: (1−t)²·S + 2t(1−t)·C + t²·E, with S defaulting to the origin. Example: t =
    ''' 0.5, C = (50,80), E = (100,0) gives (50,40).
    ''' </summary>
    Private Function getBezierVector(t As Double, Optional StartVector As Vector = Nothing) As Vector

        If StartVector Is Nothing Then
            StartVector = New Vector(0, 0)
        End If

        Dim P0 = VectorManage.VectorScalarMultiplication(StartVector, (1 - t) ^ 2)
        Dim P1 = VectorManage.VectorScalarMultiplication(lCtrlVector, 2 * t * (1 - t))
        Dim P2 = VectorManage.VectorScalarMultiplication(lEndPositionVector, t ^ 2)
        Dim resVector As Vector

        resVector = VectorManage.VectorAdd(P0, P1)

        resVector = VectorManage.VectorAdd(resVector, P2)

        Return resVector
    End Function

    ''' <summary>
    ''' Same defaults as the parameterless constructor, with EditMode set as requested.
    ''' </summary>
    Public Overrides Function CreateMe(setEditMode As Boolean) As RouteStack

        Dim isTemp = New BezierRouteGuider_v2(1.0, 0, 0, Nothing, PositionUnitMode.Absolute)

        isTemp.EditMode = setEditMode

        Return isTemp
    End Function

    Private normalizeVector As New Vector(0, 0)
    Private AccelelationVector As New Vector(0, 0)
    Private DirectionVector As New Vector(0, 0)
    ''' <summary>
    ''' Nothing until the first Invoke of a run creates it at the origin.
    ''' </summary>
    Private bufPositionVector As Vector

    ''' <summary>
    ''' 目標速度
    ''' </summary>
    Private lTargetVelocity As Double = 1

    ''' <summary>
    ''' 終了値制御用座標
    ''' </summary>
    Private lCtrlVector As Vector
    ''' <summary>
    ''' 分割要素数
    ''' </summary>
    Private lPartCount As Integer = 30

    ''' <summary>
    ''' 指定長さ間の情報
    ''' </summary>
    Private lPartInfo As New List(Of BezierRoutePartInfo)

    Public AbsoluteProhibit As Boolean = True
End Class
