' Builds a map editing grid as polygons through the DxDrawSet's DxObj and draws the part the
' camera can see. MakeGrid fills one of two caches: one line polygon per column and row boundary,
' or one vertex per grid crossing. Every property setter calls it, and it does nothing until the
' map layer, the device and its DxObj all exist. Render is called with a camera and chooses the
' line or point path, which works out visible index ranges and calls SetupLineWidth.
' SetupLineWidth rebuilds the grid when the zoom changes, so thickness scales inversely with zoom.
' Dispose only drops the held references.
Imports DxLib
Imports RunEng
''' <summary>
''' マップエディットにつかうグリッドを描画するクラスです
''' </summary>
''' <remarks></remarks>
Public Class MapGridDrawTool
    Implements IDisposable


#Region "描画システムがしているイベント、メソッド"
    ''' <summary>
    ''' 色を変える
    ''' </summary>
    ''' <remarks></remarks>
    Public Property GridColor() As System.Drawing.Color
        Get
            Return Me.lGridColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.lGridColor = Value
            ' Rebuilds at once so the cached polygons take the new color; ToArgb is used in line
            ' mode, and only the RGB channels in point mode.
            Me.MakeGrid()
        End Set
    End Property

    ''' <summary>
    ''' ラインを作るか、ポイントを作るか
    ''' </summary>
    ''' <remarks></remarks>
    Public Property GridDrawMode() As GridDrawType
        Get
            Return Me.lGridDrawMode
        End Get
        Set(ByVal Value As GridDrawType)
            Me.lGridDrawMode = Value
            ' Switching mode fills the other cache, GridLinesX/Y for Line or GridPoint for Point;
            ' Render then reads the cache that matches the new mode.
            Me.MakeGrid()
        End Set
    End Property

    ''' <summary>
    ''' 横幅
    ''' </summary>
    ''' <remarks></remarks>
    Public Property GridWidth() As Integer
        Get
            Return Me.lGridWidth
        End Get
        Set(ByVal Value As Integer)
            ' A value of 0 is replaced by the layer's EditWidth on the next successful MakeGrid,
            ' so 0 means automatic.
            Me.lGridWidth = Value
            Me.MakeGrid()
        End Set
    End Property


    ''' <summary>
    ''' 縦幅
    ''' </summary>
    ''' <remarks></remarks>
    Public Property GridHeight() As Integer
        Get
            Return Me.lGridHeight
        End Get
        Set(ByVal Value As Integer)
            Me.lGridHeight = Value
            Me.MakeGrid()
        End Set
    End Property

    ''' <summary>
    ''' 作る
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MakeGrid()
        '準備ができていなければ何もしない
        If Me.ShowMapLayer Is Nothing Then Return
        ' All three checks must pass before any DxObj call; until then the property values are
        ' only stored.
        If Me.lShowDevice Is Nothing Then Return
        If Me.lShowDevice.DxObj Is Nothing Then Return

        'デバイスは正常？
        Me.flgGridDrew = True

        '自動設定
        If Me.lGridWidth = 0 Then
            ' For example, an EditWidth of 32 makes each cell 32 wide.
            Me.lGridWidth = Me.ShowMapLayer.EditWidth
        End If
        If Me.lGridHeight = 0 Then
            Me.lGridHeight = Me.ShowMapLayer.EditHeight
        End If

        'エディットに使ってるグリッドで何個、縦横取れるのか
        Dim GridEditXMax As Integer = CInt(Me.ShowMapLayer.CanvasWidth / Me.lGridWidth)
        ' CInt rounds to nearest (ties to even), so a canvas 1000 wide with 32-wide cells gives
        ' 31.25, which becomes 31. A height of 480 with 32-high cells gives 15, so 16 horizontal
        ' lines are drawn at y=0,32,…,480.
        Dim GridEditYMax As Integer = CInt(Me.ShowMapLayer.CanvasHeight / Me.lGridHeight)
        Dim cnt, cntx, cnty As Integer
        ' Any value other than Line or Point leaves the caches untouched.
        If Me.lGridDrawMode = GridDrawType.Line Then
            'ラインを作る。だから、Line数は単純に横幅/リスト数となる。Yも同様
            'Lineは、ンマあ、それなりに重いので、都度作成型

            'Lineの配列を準備
            ReDim Me.GridLinesX(GridEditXMax)
            ' ReDim(n) allocates n+1 slots (0..n), one per boundary line, and throws away the
            ' previously built array.
            ReDim Me.GridLinesY(GridEditYMax)
            ' Vertical line at x=cnt*cell width spanning the full canvas height, LineWidth thick.
            For cnt = 0 To GridEditXMax
                'ラインをつくる
                Me.lShowDevice.DxObj.AddLine(Me.GridLinesX(cnt), cnt * Me.lGridWidth, 0, _
                    cnt * Me.lGridWidth, Me.ShowMapLayer.CanvasHeight, Me.LineWidth, _
                    Me.GridColor.ToArgb)
            Next

            ' Horizontal line at y=cnt*cell height spanning the full canvas width.
            For cnt = 0 To GridEditYMax
                'ラインをつくる
                Me.lShowDevice.DxObj.AddLine(Me.GridLinesY(cnt), 0, cnt * Me.lGridHeight, _
                    Me.ShowMapLayer.CanvasWidth, cnt * Me.lGridHeight, Me.LineWidth, _
                    Me.GridColor.ToArgb)
            Next
        ElseIf Me.lGridDrawMode = GridDrawType.Point Then
            '点を作る。つまり、必要な縦の数だけ、クロスで列挙、連続ポイントの構成で作る

            '頂点の配列を準備
            ReDim Me.GridPoint(GridEditXMax, GridEditYMax)
            ' One vertex per crossing, (XMax+1)*(YMax+1) in total; for example, 16 by 16 gives
            ' 256.
            For cntx = 0 To GridEditXMax
                For cnty = 0 To GridEditYMax
                    Me.lShowDevice.DxObj.AddVertex( _
                        Me.GridPoint(cntx, cnty), _
                        cntx * Me.lGridWidth, cnty * Me.lGridHeight, _
                        1.0F, 1.0F, Nothing, 0.0F, 0.0F, _
                        Me.LineWidth, Me.LineWidth, 255)
                    ' Alpha is forced to 255 here, so point mode ignores GridColor's alpha.
                    Me.lShowDevice.DxObj.SetColor(255, Me.GridColor.R, _
                        Me.GridColor.G, Me.GridColor.B, Me.GridPoint(cntx, cnty))
                Next
            Next
        End If
    End Sub

    Private Sub SetupLineWidth(ByVal setCamera As MapCamera)
        ' 0 marks "no zoom seen yet", so the first call only records the zoom and does not
        ' rebuild.
        If Me.bufCameraZoom = 0 Then
            Me.bufCameraZoom = CDec(setCamera.Zoom)
        End If
        ' For example, zoom 0.25 gives width 4, and zoom 0.4 gives 2.5, which rounds to 2. Zoom 2
        ' gives CInt(0.5)=0, which is then clamped to 1.
        If Me.bufCameraZoom <> setCamera.Zoom Then
            'グリッドのラインは、ズーム倍率に応じた、太さや、頂点の大きさが必要だから
            Me.LineWidth = CInt(1 / setCamera.Zoom)
            If Me.LineWidth <= 0 Then
                Me.LineWidth = 1
            End If
            Me.MakeGrid()
            ' Stored after the rebuild so the next frame at the same zoom skips it.
            Me.bufCameraZoom = CDec(setCamera.Zoom)
        End If
    End Sub

    Private Sub ShowLineGrid(ByRef setCamera As MapCamera)
        Dim StartX, StartY, EndX, EndY As Integer
        Dim cnt As Integer

        ' For example, with camera X 100, RenderWidth 640 and 32-wide cells, StartX=floor(3.125)=3
        ' and EndX=CInt(23.125)=23.
        StartX = CInt(Math.Floor(setCamera.X / Me.lGridWidth))
        StartY = CInt(Math.Floor(setCamera.Y / Me.lGridHeight))
        EndX = CInt((setCamera.X + setCamera.RenderWidth) / Me.lGridWidth)
        EndY = CInt((setCamera.Y + setCamera.RenderHeight) / Me.lGridHeight)

        ' Clamps to the last valid index, because the loop below is inclusive.
        If EndX > Me.GridLinesX.Length - 1 Then
            EndX = Me.GridLinesX.Length - 1
        End If
        If EndY > Me.GridLinesY.Length - 1 Then
            EndY = Me.GridLinesY.Length - 1
        End If

        Me.SetupLineWidth(setCamera)


        For cnt = StartX To EndX
            'ラインを描く
            Me.lShowDevice.DxObj.RenderPolygone(Me.GridLinesX(cnt))
        Next

        For cnt = StartY To EndY
            'ラインを描く
            Me.lShowDevice.DxObj.RenderPolygone(Me.GridLinesY(cnt))
        Next
    End Sub

    Private Sub ShowPointGrid(ByRef setCamera As MapCamera)
        Dim StartX, StartY, EndX, EndY As Integer
        Dim cntX, cntY As Integer
        Dim FlgMaxOver As Boolean
        StartX = CInt(Math.Floor(setCamera.X / Me.lGridWidth))
        StartY = CInt(Math.Floor(setCamera.Y / Me.lGridHeight))
        EndX = CInt((setCamera.X + setCamera.RenderWidth) / Me.lGridWidth)
        EndY = CInt((setCamera.Y + setCamera.RenderHeight) / Me.lGridHeight)

        FlgMaxOver = False
        ' Clamps to the element count, not the last index, because the loops stop at End-1. With
        ' 16 columns, an EndX of 23 becomes 16 and columns 3..15 are drawn.
        If EndX > Me.GridPoint.GetLength(0) Then
            EndX = Me.GridPoint.GetLength(0)
        End If
        If EndY > Me.GridPoint.GetLength(1) Then
            EndY = Me.GridPoint.GetLength(1)
        End If

        Me.SetupLineWidth(setCamera)

        For cntX = StartX To EndX - 1
            For cntY = StartY To EndY - 1
                Me.lShowDevice.DxObj.RenderPolygone(Me.GridPoint(cntX, cntY))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Requires a successful MakeGrid in the current mode, so the matching cache is filled; every
    ''' mode other than Line uses the point path.
    ''' </summary>
    Public Sub Render(ByRef setCamera As MapCamera)
        If Me.lGridDrawMode = GridDrawType.Line Then
            Me.ShowLineGrid(setCamera)
        Else
            Me.ShowPointGrid(setCamera)
        End If
    End Sub
#End Region

#Region "オブジェクト本体"

    Private lGridWidth As Integer
    Private lGridHeight As Integer
    Private lGridColor As Color
    ''' <summary>
    ''' Pixel thickness of lines and point size, recomputed from the zoom in SetupLineWidth.
    ''' </summary>
    Private LineWidth As Integer = 1
    Private ShowMapLayer As RunEng.MapLayer
    Enum GridDrawType
        Line = 0
        Point = 1
    End Enum
    Private lGridDrawMode As GridDrawType
    Private flgGridDrew As Boolean = False
    Private lShowDevice As RunEng.DxDrawSet

    ''' <summary>
    ''' Indexed by column number; GridLinesY is indexed by row number.
    ''' </summary>
    Private GridLinesX() As DxLib.DxVector.CHIP
    Private GridLinesY() As DxLib.DxVector.CHIP
    'たて、よこ、の順点の配列、つまり、Polygonの配列
    Private GridPoint(,) As DxLib.DxVector.CHIP
    ''' <summary>
    ''' Zoom at the last rebuild; 0 means none recorded yet.
    ''' </summary>
    Private bufCameraZoom As Decimal = 0

    Sub New(ByVal setMapLayer As RunEng.MapLayer, _
            ByVal setShowDevice As RunEng.DxDrawSet, _
            ByVal setColor As System.Drawing.Color)

        Me.ShowMapLayer = setMapLayer
        Me.lShowDevice = setShowDevice
        Me.lGridColor = setColor
        ' Builds immediately; cell sizes are still 0 here, so they come from EditWidth/EditHeight,
        ' and the mode is Line (0).
        Me.MakeGrid()

    End Sub
#End Region


#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Clears references only and makes no DxObj calls.
        If Me.disposedValue = False Then
            'クラス内で変数宣言した構造体を開放します。
            Me.lShowDevice = Nothing
            Me.ShowMapLayer = Nothing
            Me.GridLinesX = Nothing
            Me.GridLinesY = Nothing
            Me.GridPoint = Nothing
        End If
        Me.disposedValue = True
    End Sub


    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' この物理メソッドを変更しないでください。クリーンアップコードを上の Dispose(ByVal disposing As Boolean) に記述してください。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
