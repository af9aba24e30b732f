''' <summary>
''' Sets the moving item to one fixed point. Invoke copies the end position into the item's X and Y
''' and reports Finish on its first call, so the move takes one frame. The end position is the only
''' state that matters: it is drawn and hit-tested as a 10×10 handle, saved and loaded within seven
''' text lines, and copied for the reverse route.
''' </summary>
<Serializable>
Public Class StartPointRouteGuider
    Inherits RouteStack
    Implements IRouteStackInvoke
    Implements IRouteStrIO

    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub OnDispose(disposing As Boolean)

    End Sub

    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property

    Public Overrides Function DeepClone() As RouteStack
        ' The end vector gets its own copy and the clone gets a new empty edit list; other fields
        ' are shared through MemberwiseClone.
        Dim ret As StartPointRouteGuider = MyBase.MemberwiseClone
        ret.lEndPositionVector = lEndPositionVector.DeepClone
        ret.lEditListItem = New CounterList(Of MoveParam)
        Return ret

    End Function

    Public Overrides Sub RenderLine(lShowDevice As DxDrawSet)
        RenderLine(lShowDevice, MoveItem.X, MoveItem.Y)
    End Sub
    Public Overrides Sub RenderLine(ShowDevice As DxDrawSet, startX As Integer, startY As Integer)
        Dim MoveItemStartPosX As Integer
        Dim MoveItemStartPosY As Integer
        ' In relative mode the handle is offset by the start position; in absolute mode it sits at
        ' the end coordinates, e.g. end (100,50) draws a square from (95,45) to (105,55).
        If PositionUnit = PositionUnitMode.Relativity Then
            MoveItemStartPosX = startX
            MoveItemStartPosY = startY
        Else
            MoveItemStartPosX = 0
            MoveItemStartPosY = 0
        End If

        Dim x1 As Integer = Convert.ToInt32(MoveItemStartPosX + lEndPositionVector.X1) - 5
        Dim y1 As Integer = Convert.ToInt32(MoveItemStartPosY + lEndPositionVector.Y1) - 5
        Dim x2 As Integer = x1 + 10
        Dim y2 As Integer = y1 + 10
        With ShowDevice
            .DxObj.AddVertex(chpPoint,
                             x1, y1, 10, 10, Nothing,
                                      0.0F, 0.0F, 1.0F, 1.0F, 255)

            .DxObj.SetColor(255, 0, 0, 128, chpPoint)
        End With
        ShowDevice.DxObj.RenderPolygone(chpPoint)
    End Sub

    Public Overrides Function CursorPointCheck(CursorX As Integer, CursorY As Integer) As Vector
        Dim ret As Vector = Nothing
        ' Tests the raw end coordinates with a strict 10×10 box, matching where RenderLine draws
        ' in absolute mode. A hit returns the live end vector, so dragging edits the route.
        Dim x1 As Integer = Convert.ToInt32(lEndPositionVector.X1) - 5
        Dim y1 As Integer = Convert.ToInt32(lEndPositionVector.Y1) - 5
        Dim x2 As Integer = x1 + 10
        Dim y2 As Integer = y1 + 10
        If (x1 < CursorX And CursorX < x2 And y1 < CursorY And CursorY < y2) Then
            ret = lEndPositionVector
        End If
        Return ret
    End Function
    Public Overrides Function OutputSaveStr() As String
        Dim line As String = ""
        ' Seven CrLf-separated lines in the order InputLoadStr reads them, the last without a
        ' break.
        line = line & PositionUnit & vbCrLf
        line = line & lEndPositionVector.X1 & vbCrLf
        line = line & lEndPositionVector.Y1 & vbCrLf
        line = line & Me.AnimationID & vbCrLf
        line = line & Me.AutoSlowDown & vbCrLf
        line = line & lNextEventStartId & vbCrLf
        line = line & ReverseRoute
        Return line
    End Function

    Public Overrides Sub InputLoadStr(str As String)
        Dim stReader As New System.IO.StringReader(str)
        Try
            ' A failed conversion stops loading silently and keeps the fields already set; an
            ' empty or absent last line leaves ReverseRoute unchanged.
            Me.PositionUnit = stReader.ReadLine
            lEndPositionVector.X1 = stReader.ReadLine
            lEndPositionVector.Y1 = stReader.ReadLine
            Me.AnimationID = stReader.ReadLine
            Me.AutoSlowDown = stReader.ReadLine
            lNextEventStartId = stReader.ReadLine
            Dim rflgStr As String = stReader.ReadLine
            If rflgStr <> Nothing Then
                ReverseRoute = rflgStr
            End If
            ' If the edit list holds fewer than three items, this indexing throws into the catch
            ' after every route field above has been set.
            lEditListItem(0).setValue = MaxVelocity
            lEditListItem(1).setValue = Accelelation
            lEditListItem(2).setValue = InitialVelocity
        Catch ex As Exception

        End Try
    End Sub

    Private Const ROUTE_NAME As String = "開始地点設定"
    ''' <summary>編集項目との受け渡し用の値。この移動は1フレームで終わるため使いません</summary>
    Private MaxVelocity As Double
    Private Accelelation As Double
    Private InitialVelocity As Double
    ''' <summary>
    ''' Excluded from serialization; its vertices are set again on every RenderLine call.
    ''' </summary>
    <NonSerialized()> Private chpPoint As DxLib.DxVector.CHIP

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ、絶対座標(0,0))
    ''' </summary>
    Public Sub New()
        Me.New(0, 0, Nothing)
    End Sub

    Public Sub New(setEndX As Integer, setEndY As Integer, setMoveItem As IRouteControlParts)
        ' Hidden, with route ID 5 and absolute positioning, so the end point is an absolute
        ' coordinate rather than an offset from the item.
        Me.Visible = False
        lID = 5
        MoveItem = setMoveItem
        Me.PositionUnit = PositionUnitMode.Absolute
        EndPositionVec.X1 = setEndX
        EndPositionVec.Y1 = setEndY
    End Sub

    Protected Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
    End Function

    Public Overrides Function MakeReverseRoute(StartX As Integer, StartY As Integer) As RouteStack
        ' Going back to a fixed point is the same point, so the reverse is a copy.
        Return Me.DeepClone
    End Function

    Public Overrides Function MakeReverseRoute() As RouteStack
        Return Me.DeepClone
    End Function

    Public Overrides Sub RouteRefresh()

    End Sub

    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        ' Position is set directly rather than through a speed vector, and Finish is returned at
        ' once.
        lMoveItem.X = lEndPositionVector.X1
        lMoveItem.Y = lEndPositionVector.Y1
        Return IRouteStackInvoke.ResultRoute.Finish

    End Function

    Public Overrides Function CreateMe(setEditMode As Boolean) As RouteStack
        ' Default route at absolute (0,0) with no item attached.
        Dim ret As New StartPointRouteGuider(0, 0, Nothing)
        ret.EditMode = setEditMode
        Return ret
    End Function
End Class
