' Holds a map camera's viewport and moves it inside the map bounds, either by centring on a focus
' object or by playing scripted camera routes. MapCamera owns a RouteList of CameraRoute entries,
' each pairing a start position with a RouteInformation path. A caller picks a route with
' SetReadyRouteForID and then calls RunRoute once per frame, which moves the camera through the
' IRouteControlParts speed and position members. Routes are saved as plain text, with RouteList
' wrapping each CameraRoute's lines in start and end markers. MapChipList keeps map chips and
' stores them as length-prefixed strings in a binary file that ends with an end marker.
Imports DxLib
Imports System.IO
''' <summary>
''' Viewport whose X and Y are clamped to the map, so the visible area stays on the map whenever the
''' map is larger than the camera.
''' </summary>
Public Class MapCamera
    Implements IRouteControlParts
    Implements IDisposable
    Private lCameraX As Integer
    Private lCameraY As Integer
    Private lCameraWidth As Integer
    Private lCameraHeight As Integer
    Private lMapWidth As Integer
    Private lMapHeight As Integer
    Private lCameraRoutes As RouteList
    ''' <summary>
    ''' The route currently being played. While it is Nothing, RunRoute does nothing.
    ''' </summary>
    Private WithEvents lRunReadyRoute As RouteInformation
    Private flgEditMode As Boolean
    Private lID As Integer
    Private lName As String
    ''' <summary>
    ''' Divides the camera size to give the visible map area, so 2 shows half the width and height.
    ''' The X and Y setters and RenderWidth/RenderHeight divide by it.
    ''' </summary>
    Private lZoom As Double = 1
    Private lFocusObject As MapPutObject
    Public Event Hit As IRouteControlParts.HitEventHandler Implements IRouteControlParts.Hit
    Public Event ChangeCameraZoom(ByVal sender As Object, e As EventArgs)
    Public Function OutputSaveStr() As String
        Return lCameraRoutes.OutputSaveStr()
    End Function
    Public Sub InputLoadStr(ByVal Str As String)
        lCameraRoutes.InputLoadStr(Str)
    End Sub
    ''' <summary>
    ''' A missing file is ignored. RouteList.InputLoadStr adds the loaded routes to the existing
    ''' list rather than replacing it, so loading twice gives duplicates.
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        If File.Exists(FileName) = False Then
            Exit Sub
        End If
        Dim SR As New StreamReader(FileName)
        Dim bufStr = SR.ReadToEnd()
        SR.Close()
        SR.Dispose()
        lCameraRoutes.InputLoadStr(bufStr)
    End Sub
    ''' <summary>
    ''' Overwrites the file. WriteLine adds a final line break, which InputLoadStr reads as a
    ''' non-marker line and stops on.
    ''' </summary>
    Public Sub Save(ByVal FileName As String)
        Dim SW As New StreamWriter(FileName)
        SW.WriteLine(lCameraRoutes.OutputSaveStr())
        SW.Close()
        SW.Dispose()
    End Sub
    ''' <summary>
    ''' Stores the new bounds without re-clamping the current position. The next X/Y assignment or
    ''' AutoPositionChange applies them.
    ''' </summary>
    Public Sub setMapSize(ByVal setW As Integer, ByVal setH As Integer)
        lMapWidth = setW
        lMapHeight = setH
    End Sub
    ''' <summary>
    ''' Centres on the focus object and writes the fields directly, so it uses the unzoomed camera
    ''' size, not the zoom-aware X/Y setters. Example: camera 640, map 1000, focus X 900 gives 580,
    ''' which is pulled back to 360 so the right edge meets the map edge.
    ''' </summary>
    Public Sub AutoPositionChange()
        If lFocusObject Is Nothing Then
            Exit Sub
        End If
        If lCameraWidth = 0 Or lCameraHeight = 0 Then
            Exit Sub
        End If
        ' Math.Floor returns a Double, and the difference is converted back to Integer on
        ' assignment.
        Dim pX As Integer = lFocusObject.X - Math.Floor(lCameraWidth / 2)
        Dim pY As Integer = lFocusObject.Y - Math.Floor(lCameraHeight / 2)

        If pX < 0 Then pX = 0
        If pY < 0 Then pY = 0

        If pX + lCameraWidth > lMapWidth Then pX = lMapWidth - lCameraWidth
        If pY + lCameraHeight > lMapHeight Then pY = lMapHeight - lCameraHeight

        ' A second floor is needed when the map is narrower than the camera. With map 500, camera
        ' 640 and focus 100, the value goes -220, then 0, then -140, and back to 0.
        If pX < 0 Then pX = 0
        If pY < 0 Then pY = 0

        lCameraX = pX
        lCameraY = pY


    End Sub
    ''' <summary>
    ''' True means no route is waiting for its first-frame setup. SetReadyRouteForID clears it so
    ''' the next RunRoute initialises the route.
    ''' </summary>
    Private flgRunRouteInitialized As Boolean = True
    Private ReadyCameraRouteInfo As CameraRoute
    ''' <summary>
    ''' Kept so the StartRoute and EndRoute handlers can find the same CameraRoute again.
    ''' </summary>
    Private bufRunRouteID As Integer
    ''' <summary>
    ''' Uses the list's default indexer. On failure, ReadyCameraRouteInfo becomes Nothing while
    ''' lRunReadyRoute and the init flag keep their previous values.
    ''' </summary>
    Public Function SetReadyRouteForID(ByVal ID As Integer) As Boolean
        Dim myResult As Boolean = True
        ReadyCameraRouteInfo = lCameraRoutes(ID)
        If Not ReadyCameraRouteInfo Is Nothing Then
            lRunReadyRoute = ReadyCameraRouteInfo.Route
            flgRunRouteInitialized = False
            bufRunRouteID = ID
        Else
            myResult = False
        End If
        Return myResult
    End Function
    ''' <summary>
    ''' Call once per frame after SetReadyRouteForID. The first call does the setup, and each later
    ''' call advances the route one step.
    ''' </summary>
    Public Sub RunRoute()
        If lRunReadyRoute Is Nothing = False Then
            If flgRunRouteInitialized = False Then
                ' Writes the start coordinates straight to the fields, bypassing the map clamp in
                ' the X/Y setters.
                If ReadyCameraRouteInfo.SetPositionEnable Then
                    lCameraX = ReadyCameraRouteInfo.X
                    lCameraY = ReadyCameraRouteInfo.Y
                End If
                lRunReadyRoute.NavigateItem = Me
                ' Must come after the jump to the start position so the position vector begins
                ' there. The speed is zeroed so no motion carries over from an earlier route.
                InitializePositionVector()
                InitializeMoveVector()
                lRunReadyRoute.InitializeStartPosition()
                flgRunRouteInitialized = True
            End If

            ' When the route reports Done, it is dropped and the camera stays where it stopped.
            ' Otherwise the step's speed is applied to the position.
            If lRunReadyRoute.RunRoutes() = RouteInformation.RunningInformation.Done Then
                lRunReadyRoute = Nothing
                flgRunRouteInitialized = False
            Else
                AddSpeed()
            End If
        End If
    End Sub
#Region "Render"
    Public Sub RenderCameraRouteLines(ByVal lShowDevice As DxDrawSet)
        Dim iX As Integer
        For iX = 0 To lCameraRoutes.Count - 1
            lCameraRoutes.Item(iX).Route.RenderLines(lShowDevice)
        Next
    End Sub
    Public Sub RenderCameraRouteMarks(ByVal lShowDevice As DxDrawSet)
        Dim iX As Integer
        For iX = 0 To lCameraRoutes.Count - 1
            lCameraRoutes.Item(iX).RenderMarker(lShowDevice)
        Next
    End Sub

#End Region
    ''' <summary>
    ''' On restart after EndRoute, NavigateItem is the CameraRoute, so the camera copies that
    ''' route's start point through the clamped setters and then takes control back as the navigated
    ''' item.
    ''' </summary>
    Private Sub Route_StartRoute(ByVal sender As Object, ByVal e As EventArgs) Handles lRunReadyRoute.StartRoute
        If bufRunRouteID <> -1 Then
            SetReadyRouteForID(bufRunRouteID)
            X = lRunReadyRoute.NavigateItem.X
            Y = lRunReadyRoute.NavigateItem.Y
            lRunReadyRoute.NavigateItem = Me
        End If
    End Sub
    ''' <summary>
    ''' Hands the finished route back to its CameraRoute entry, so its next StartRoute reads the
    ''' stored start point.
    ''' </summary>
    Private Sub Route_EndRoute(ByVal sender As RouteInformation, ByVal e As EventArgs) Handles lRunReadyRoute.EndRoute
        sender.NavigateItem = lCameraRoutes(bufRunRouteID)
    End Sub
    Public Property Zoom As Double
        Get
            Return lZoom
        End Get
        Set(ByVal value As Double)
            ' Raises the event on every assignment, even when the value is unchanged.
            lZoom = value
            RaiseEvent ChangeCameraZoom(Me, New System.EventArgs)
        End Set
    End Property
    Public Property Name As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property
    Public Property ID As Integer
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property
    Public Property RunReadyRoute As RouteInformation
        Get
            Return lRunReadyRoute
        End Get
        Set(ByVal value As RouteInformation)
            lRunReadyRoute = value
        End Set
    End Property
    Public Property FocusObject As MapPutObject
        Get
            Return lFocusObject
        End Get
        Set(ByVal value As MapPutObject)
            lFocusObject = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the unzoomed Height, so this is the camera's full extent, not the visible map area.
    ''' </summary>
    Public ReadOnly Property Bottom As Integer
        Get
            Return Y + Height
        End Get
    End Property
    Public ReadOnly Property Right As Integer
        Get
            Return X + Width
        End Get
    End Property
    Public Property CameraRoutes As RouteList
        Get
            Return lCameraRoutes
        End Get
        Set(ByVal value As RouteList)
            lCameraRoutes = value
        End Set
    End Property


    Private lSpeedVector As New Vector(0, 0)
    Public Property SpeedVector As Vector Implements IRouteControlParts.SpeedVector
        Get
            Return lSpeedVector
        End Get
        Set(ByVal value As Vector)
            lSpeedVector = value
        End Set
    End Property
    Public Sub InitializeMoveVector() Implements IRouteControlParts.InitializeMoveVector
        lSpeedVector = New Vector(0, 0)
    End Sub
    Public Sub InitializePositionVector() Implements IRouteControlParts.InitializePositionVector
        ' Takes the current clamped X and Y. RunRoute calls this after any jump to a route's
        ' start.
        lPositionVector = New Vector(X, Y)
    End Sub


    Private lPositionVector As Vector
    Public ReadOnly Property PositionVector As Vector Implements IRouteControlParts.PositionVector
        Get
            ' Created lazily from the current position when read before any initialisation.
            If lPositionVector Is Nothing Then
                lPositionVector = New Vector(X, Y)
            End If
            Return lPositionVector

        End Get
    End Property
    ''' <summary>
    ''' Adds the speed to the position vector and pushes the result through the clamped X/Y setters.
    ''' The vector keeps the unclamped sum, so at map edges it can run ahead of X and Y.
    ''' </summary>
    Public Sub AddSpeed() Implements IRouteControlParts.AddSpeed
        If lPositionVector Is Nothing Then
            ' With no position yet, the speed is zeroed first, so this call leaves the camera in
            ' place.
            InitializeMoveVector()
            InitializePositionVector()
        End If
        lPositionVector = VectorManage.VectorAdd(lPositionVector, SpeedVector)
        X = lPositionVector.X1
        Y = lPositionVector.Y1
    End Sub
    Public Property Height As Integer
        Get
            Return lCameraHeight
        End Get
        Set(ByVal value As Integer)
            lCameraHeight = value
        End Set
    End Property
    Public Property Width As Integer
        Get
            Return lCameraWidth
        End Get
        Set(ByVal value As Integer)
            lCameraWidth = value
        End Set
    End Property
    Public Property Y As Integer Implements IRouteControlParts.Y
        Get
            Return lCameraY
        End Get
        Set(ByVal value As Integer)
            ' The limit uses the zoomed height, but the bypass compares the map with the unzoomed
            ' height. When the map is smaller than the camera, any value is accepted and only the
            ' zero floor applies.
            If value + (lCameraHeight / lZoom) <= lMapHeight Or lMapHeight < lCameraHeight Then
                lCameraY = (value)
            Else
                ' Subtracting a Double is converted back to Integer on assignment. With zoom 0 the
                ' visible height becomes infinite, and this conversion cannot hold the result.
                lCameraY = lMapHeight - (lCameraHeight / lZoom)
            End If
            If lCameraY < 0 Then
                lCameraY = 0
            End If
        End Set
    End Property
    Public Property X As Integer Implements IRouteControlParts.X
        Get
            Return lCameraX
        End Get
        Set(ByVal value As Integer)
            ' Example: width 640, zoom 2, map 1000 gives a visible width of 320. The value 800
            ' fails the test, since 1120 > 1000, and becomes 680.
            If value + (lCameraWidth / lZoom) <= lMapWidth Or lMapWidth < lCameraWidth Then
                lCameraX = value
            Else
                lCameraX = lMapWidth - (lCameraWidth / lZoom)
            End If
            If lCameraX < 0 Then
                lCameraX = 0
            End If
        End Set
    End Property
    Public ReadOnly Property RenderWidth As Integer
        Get
            ' Visible width in map units. Integer assignment rounds the quotient.
            Dim myWidth As Integer = lCameraWidth / Zoom
            ' When zoomed out past the map, the visible width is capped at the map width and X is
            ' reset to 0 as a getter side effect. Example: 640 / 0.5 = 1280 > 1000 gives 1000.
            If myWidth > lMapWidth Then
                myWidth = lMapWidth
                lCameraX = 0
            End If
            Return myWidth
        End Get
    End Property
    Public ReadOnly Property RenderHeight As Integer
        Get
            Dim myHeight As Integer = lCameraHeight / Zoom
            ' Same cap as RenderWidth, with Y reset to 0 when the visible height exceeds the map.
            If myHeight > lMapHeight Then
                myHeight = lMapHeight
                lCameraY = 0
            End If
            Return myHeight
        End Get
    End Property
    Public Sub New(ByVal setMapWidth As Integer, ByVal setMapHeight As Integer, ByVal setEditMode As Boolean)
        lMapWidth = setMapWidth
        lMapHeight = setMapHeight
        flgEditMode = setEditMode
        ' The list receives this camera as its move item.
        lCameraRoutes = New RouteList(Me, flgEditMode)
    End Sub
    Public Property GravityAcceleration As Decimal
        Get
        End Get
        Set(ByVal value As Decimal)

        End Set
    End Property
    Public Function Clone() As Object Implements IRouteControlParts.Clone
        ' A shallow copy: the clone shares the route list, the focus object and the running route
        ' with this camera.
        Return Me.MemberwiseClone()
    End Function
    Public Property GravityEnable As Boolean Implements IRouteControlParts.GravityEnable
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The running route is disposed only on an explicit Dispose. The references are
                ' cleared in either case.
                If Not lRunReadyRoute Is Nothing Then
                    lRunReadyRoute.Dispose()
                End If
            End If
            lRunReadyRoute = Nothing
            lFocusObject = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
''' <summary>
''' One saved camera route: a start point plus the path that RouteInformation plays from it. The
''' start point is exposed as IRouteControlParts X/Y so a route can navigate it.
''' </summary>
Public Class CameraRoute
    Implements IRouteControlParts, IManageListItem
    Public Event Hit As IRouteControlParts.HitEventHandler Implements IRouteControlParts.Hit
    Private WithEvents lRoute As RouteInformation
    Private lStartX As Integer
    Private lStartY As Integer
    Private lSetPositionEnable As Boolean = True
    Private flgEditMode As Boolean
    Private lID As Integer
    Private lName As String
    Public Event RouteStart(ByVal sender As CameraRoute, ByVal e As EventArgs)


    ''' <summary>
    ''' Line order: ID, name, start X, start Y, SetPositionEnable written as True/False, three
    ''' reserved lines, then the route text. InputLoadStr reads the same order, so changes must be
    ''' made in both.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim myStr As String = ""

        myStr &= lID & vbCrLf
        ' A name that contains a line break would shift every later field on reload.
        myStr &= lName & vbCrLf

        myStr &= lStartX & vbCrLf
        myStr &= lStartY & vbCrLf
        myStr &= lSetPositionEnable & vbCrLf

        myStr &= "(Reserve Space)" & vbCrLf
        myStr &= "(Reserve Space)" & vbCrLf
        myStr &= "(Reserve Space)" & vbCrLf

        myStr &= lRoute.OutputSaveStr()

        Return myStr
    End Function
    ''' <summary>
    ''' Fields are converted implicitly from the text lines. Any exception is swallowed, so a bad
    ''' line leaves the fields read before it set and the rest unchanged.
    ''' </summary>
    Public Sub InputLoadStr(ByVal str As String)

        Dim mySR As New StringReader(str)
        Try
            lID = mySR.ReadLine()
            lName = mySR.ReadLine()
            lStartX = mySR.ReadLine()
            lStartY = mySR.ReadLine()
            lSetPositionEnable = mySR.ReadLine()
            mySR.ReadLine()
            mySR.ReadLine()
            mySR.ReadLine()
            ' Everything after the reserved lines belongs to the route, read up to the end of the
            ' string.
            Dim bufRoutesStr = mySR.ReadToEnd()

            lRoute.InputLoadStr(bufRoutesStr)
        Catch ex As Exception

        End Try

    End Sub
    Private chpCameraStartMarker As DxLib.DxVector.CHIP
    Private Const MARKER_START_WIDTH = 12
    Private Const MARKER_START_HEIGHT = 12
    Private Const COLOR_STARTMARK = &HFFA400
    Private COLOR_FRAME As Integer = &HA00000FF
    Private COLOR_DISP As Integer = &H800000FF
    Private Const WIDTH_FRAME = 2
    Private flgMakeFrame As Boolean = True
    ''' <summary>
    ''' Centres a 12×12 marker on the start point, using 6 as half of 12. It is clamped to 0 so it
    ''' shifts inward rather than going off the top or left, so X 3 draws at 0.
    ''' </summary>
    Public Sub RenderMarker(ByVal lShowDevice As DxDrawSet)

        Dim LinehalfWidth = 6
        Dim LinehalfHeight = 6
        Dim setX As Integer = X - LinehalfWidth
        Dim setY As Integer = Y - LinehalfHeight
        If setX < 0 Then
            setX = 0
        End If
        If setY < 0 Then
            setY = 0
        End If

        With lShowDevice.DxObj
            .AddVertex(chpCameraStartMarker, setX, setY, MARKER_START_WIDTH, MARKER_START_HEIGHT, , , , 1, 1, 255)
            .SetColor(255, 128, 0, 128, chpCameraStartMarker)
            .RenderPolygone(chpCameraStartMarker)
        End With

    End Sub
    Private CameraFrames(,) As DxLib.DxVector.CHIP
    Private CameraFace() As DxLib.DxVector.CHIP
    ''' <summary>
    ''' Rebuilds both arrays on every call. Index 0 to Count-1 hold one display-sized box per route
    ''' end point, and index Count holds the box at the start position.
    ''' </summary>
    Public Sub RenderFrame(ByVal lShowDevice As DxDrawSet)

        Dim iX, iY As Integer
        ' ReDim takes upper bounds, so this gives Count+1 rows of five slots. Only slots 0 to 3
        ' hold the four edges.
        ReDim CameraFrames(lRoute.Count, 4)
        ReDim CameraFace(lRoute.Count)
        For iX = 0 To lRoute.Count - 1
            Dim myPoint As New Point
            myPoint = lRoute.GetEndPoint(iX)
            Dim X1, X2, Y1, Y2 As Integer
            X1 = myPoint.X
            ' Boxes use the project display size, not this camera's zoom.
            X2 = myPoint.X + Projects.DisplaySizeWidth
            Y1 = myPoint.Y
            Y2 = myPoint.Y + Projects.DisplaySizeHeight
            With lShowDevice.DxObj
                .AddLine(CameraFrames(iX, 0), X1, Y1, X2, Y1, WIDTH_FRAME, COLOR_FRAME)
                .AddLine(CameraFrames(iX, 1), X1, Y2, X2, Y2, WIDTH_FRAME, COLOR_FRAME)
                .AddLine(CameraFrames(iX, 2), X2, Y1, X2, Y2, WIDTH_FRAME, COLOR_FRAME)
                .AddLine(CameraFrames(iX, 3), X1, Y1, X1, Y2, WIDTH_FRAME, COLOR_FRAME)
                .AddVertex(CameraFace(iX), X1, Y1, Projects.DisplaySizeWidth, Projects.DisplaySizeHeight, , &H80)
            End With
        Next
        Dim mX1, mX2, mY1, mY2 As Integer
        mX1 = X
        mX2 = X + Projects.DisplaySizeWidth
        mY1 = Y
        mY2 = Y + Projects.DisplaySizeHeight
        With lShowDevice.DxObj
            .AddLine(CameraFrames(lRoute.Count, 0), X, Y, mX2, mY1, WIDTH_FRAME, COLOR_FRAME)
            .AddLine(CameraFrames(lRoute.Count, 1), X, mY2, mX2, mY2, WIDTH_FRAME, COLOR_FRAME)
            .AddLine(CameraFrames(lRoute.Count, 2), mX2, mY1, mX2, mY2, WIDTH_FRAME, COLOR_FRAME)
            .AddLine(CameraFrames(lRoute.Count, 3), X, mY1, X, mY2, WIDTH_FRAME, COLOR_FRAME)
            .AddVertex(CameraFace(lRoute.Count), X, Y, Projects.DisplaySizeWidth, Projects.DisplaySizeHeight, , &H80)
        End With


        flgMakeFrame = False
        ' An exception during drawing stops the remaining drawing for this call without reporting
        ' it.
        Try
            For iX = 0 To lRoute.Count - 1
                lShowDevice.DxObj.SetColor(30, 0, 0, 255, CameraFace(iX))
                lShowDevice.DxObj.RenderPolygone(CameraFace(iX))
                For iY = 0 To 3
                    ' Outlines are drawn only for segments whose ReverseRoute is False. Faces are
                    ' always drawn.
                    If lRoute(iX).ReverseRoute = False Then
                        lShowDevice.DxObj.SetColor(150, 0, 0, 255, CameraFrames(iX, iY))
                        lShowDevice.DxObj.RenderPolygone(CameraFrames(iX, iY))
                    End If

                Next
            Next
            For iY = 0 To 3

                lShowDevice.DxObj.SetColor(20, 128, 0, 255, CameraFace(lRoute.Count))
                lShowDevice.DxObj.RenderPolygone(CameraFace(lRoute.Count))
                lShowDevice.DxObj.SetColor(150, 128, 0, 255, CameraFrames(lRoute.Count, iY))
                lShowDevice.DxObj.RenderPolygone(CameraFrames(lRoute.Count, iY))
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Hit test against the display-sized box at the start point, inclusive on every edge. With X =
    ''' 100 and width 640, cursor X 740 hits and 741 misses.
    ''' </summary>
    Public Function CursorCheck(ByVal CursorX As Integer, ByVal CursorY As Integer) As Boolean
        Dim buflStartX As Integer
        Dim buflEndX As Integer
        Dim buflStartY As Integer
        Dim buflEndY As Integer

        Dim myResult As Boolean = False

        Dim LinehalfWidth = 6
        Dim LinehalfHeight = 6
        buflStartX = X
        buflStartY = Y
        buflEndX = X + Projects.DisplaySizeWidth
        buflEndY = Y + Projects.DisplaySizeHeight


        If buflStartX <= CursorX And CursorX <= buflEndX And buflStartY <= CursorY And CursorY <= buflEndY Then
            myResult = True
            flgMakeFrame = True
        End If
        Return myResult
    End Function
    ''' <summary>
    ''' Forwards the route's start as RouteStart, with this entry as the sender.
    ''' </summary>
    Private Sub Route_Start(ByVal sender As Object, ByVal e As EventArgs) Handles lRoute.StartRoute
        RaiseEvent RouteStart(Me, New System.EventArgs)
    End Sub
    Public Property SetPositionEnable As Boolean
        Get
            Return lSetPositionEnable
        End Get
        Set(ByVal value As Boolean)
            lSetPositionEnable = value
        End Set
    End Property
    Public Property Name As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property
    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property
    Public Property Route As RouteInformation
        Get
            Return lRoute
        End Get
        Set(ByVal value As RouteInformation)
            ' Assigning through WithEvents moves the StartRoute handler to the new route.
            lRoute = value
            flgMakeFrame = True
        End Set
    End Property
    Public Property X As Integer Implements IRouteControlParts.X
        Get
            Return lStartX
        End Get
        Set(ByVal value As Integer)
            lStartX = value
        End Set
    End Property
    Public Property Y As Integer Implements IRouteControlParts.Y
        Get
            Return lStartY
        End Get
        Set(ByVal value As Integer)
            lStartY = value
        End Set
    End Property
    Public Sub AddSpeed() Implements IRouteControlParts.AddSpeed

    End Sub
    Public Sub InitializeMoveVector() Implements IRouteControlParts.InitializeMoveVector

    End Sub
    ''' <summary>
    ''' A new vector on every read, so changes to it do not move the start point.
    ''' </summary>
    Public ReadOnly Property PositionVector As Vector Implements IRouteControlParts.PositionVector
        Get
            Return New Vector(lStartX, lStartY)
        End Get
    End Property
    Public Property SpeedVector As Vector Implements IRouteControlParts.SpeedVector
        Get
            Return Nothing
        End Get
        Set(value As Vector)

        End Set
    End Property
    Public Sub New(ByVal setEditMode As Boolean)
        flgEditMode = setEditMode
        ' The route is created with this entry as its owner.
        lRoute = New RouteInformation(Me, setEditMode)
    End Sub
    Public Property GravityAcceleration As Decimal
        Get

        End Get
        Set(value As Decimal)

        End Set
    End Property
    Public Function Clone() As Object Implements IRouteControlParts.Clone
        ' Returns this same instance, not a copy.
        Return Me
    End Function
    Public Property GravityEnable As Boolean Implements IRouteControlParts.GravityEnable
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Sub InitializePositionVector() Implements IRouteControlParts.InitializePositionVector

    End Sub
End Class
''' <summary>
''' Camera routes owned by one camera, with text persistence that wraps each entry in
''' [croutestart]/[crouteend] lines.
''' </summary>
Public Class RouteList
    Inherits ItemManageList(Of CameraRoute)
    Private lEditMode As Boolean
    Private lMoveItem As IRouteControlParts
    Private Const LISTITEM_START As String = "[croutestart]"
    Private Const LISTITEM_END As String = "[crouteend]"
    ''' <summary>
    ''' Entries are separated by line breaks, with none after the last. An empty list gives an empty
    ''' string.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim myStr As String = ""
        For iX = 0 To Count - 1
            myStr &= "[croutestart]" & vbCrLf
            myStr &= Item(iX).OutputSaveStr() & vbCrLf
            myStr &= LISTITEM_END
            If iX <> Count - 1 Then
                myStr &= vbCrLf
            End If
        Next
        Return myStr
    End Function
    ''' <summary>
    ''' Adds routes to the list. Reading stops at the first line that is not a start marker,
    ''' including the end of the text or a blank line. A block cut off before its end marker is
    ''' dropped.
    ''' </summary>
    Public Sub InputLoadStr(ByVal str As String)
        Dim mySR As New StringReader(str)
        Try
            Do
                Dim bufRead = mySR.ReadLine()
                If bufRead <> LISTITEM_START Then
                    Exit Sub
                End If

                Dim bufListItemStr = ""
                Do
                    bufRead = mySR.ReadLine()
                    If bufRead Is Nothing Then
                        Exit Sub
                    End If
                    If bufRead = LISTITEM_END Then
                        Exit Do
                    End If
                    ' Collected lines are rejoined with CRLF so CameraRoute.InputLoadStr sees the
                    ' original layout.
                    bufListItemStr &= bufRead & vbCrLf
                Loop
                Dim bufListItem = New CameraRoute(lEditMode)
                bufListItem.InputLoadStr(bufListItemStr)

                ' Passes the loaded entry to the base Add, so the ID read from the text is kept
                ' rather than renumbered.
                Me.Add(bufListItem)

            Loop
        Catch ex As Exception

        End Try
    End Sub

    Public Sub New(ByVal setMoveItem As IRouteControlParts, ByVal setEditMode As Boolean)
        lEditMode = setEditMode
        lMoveItem = setMoveItem
    End Sub
    ''' <summary>
    ''' -1 asks SetID for the next ID. Any other value is used as given.
    ''' </summary>
    Public Overloads Sub Add(Optional ByVal setNewID As Integer = -1)
        Dim myItem As New CameraRoute(lEditMode)
        If setNewID = -1 Then
            myItem.ID = SetID()
        Else
            myItem.ID = setNewID
        End If

        Me.Add(myItem)
    End Sub
End Class
''' <summary>
''' Map chips kept with IDs and stored as one length-prefixed string per chip in a binary file.
''' </summary>
<Serializable()> _
Public Class MapChipList
    Inherits ItemManageList(Of MapChips)
    Implements IDisposable
    Private Const START_CHIPID_NUM As Integer = 1
    Private CMD_END As String = "[endchiplist]"
    Private Const CHIPID_OK = -1
    Private flgEdit As Boolean
    Public Sub New(ByVal getEditMode As Boolean)
        flgEdit = getEditMode
    End Sub
    Public Overloads Sub Add(ByVal setChip As MapChips, Optional ByVal setNewId As Integer = CHIPID_OK)
        ' Numbering is automatic when no ID is passed or the chip's ID is -2. Otherwise the chip
        ' keeps its own ID, and the passed value only switches numbering off; it is not written to
        ' the chip.
        If setNewId = CHIPID_OK Or setChip.ID = -2 Then
            setChip.ID = SetID()
        End If

        MyBase.Add(setChip)
    End Sub
    Public Sub Save(ByVal FileName As String)
        ' FileMode.Create replaces any existing file. BinaryWriter.Write(String) writes each
        ' string with its length prefix, which ReadString in Load expects.
        Dim myFS As New FileStream(FileName, FileMode.Create)
        Dim myBW As New BinaryWriter(myFS)
        For Each myChip As MapChips In Me
            myBW.Write(myChip.OutputSaveStr())
        Next
        myBW.Write(CMD_END)
        myBW.Close()
        myFS.Close()
    End Sub
    ''' <summary>
    ''' Returns False for a missing file, or when reading throws, for example when the end marker is
    ''' absent. Chips added before the failure stay in the list.
    ''' </summary>
    Public Function Load(ByVal FileName As String) As Boolean
        If File.Exists(FileName) = False Then
            Return False
        End If

        WaitInfo.SetWaitMsg("マップチップを読み込んでいます...")
        WaitInfo.SetVal(0)

        Dim myResult As Boolean = True
        Dim myFS As New FileStream(FileName, FileMode.Open, FileAccess.Read)
        Dim myBR As New BinaryReader(myFS)
        Dim bufStr As String
        Dim i = 0
        Try
            Do
                ' Reports the number of records processed so far as progress.
                WaitInfo.SetVal(i)
                bufStr = myBR.ReadString()
                If bufStr = CMD_END Then Exit Do
                Dim myChip As New MapChips(flgEdit)
                ' Chips whose text fails to parse are skipped without failing the load. Accepted
                ' chips keep their loaded IDs because the base Add is used.
                If myChip.InputLoadStr(bufStr, flgEdit) Then
                    MyBase.Add(myChip)
                End If
                i += 1
            Loop
        Catch ex As Exception
            myResult = False
        Finally
            myBR.Close()
            myFS.Close()
        End Try
        Return myResult
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
