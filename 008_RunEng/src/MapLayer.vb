' Holds one tile layer of a map as a grid of PutChips and draws the part that falls in a pixel
' range. Cell size in pixels and cell counts together give the layer's pixel size, which every
' setter of either recomputes; changing a count also rebuilds the grid, keeping chips that still
' fit. RenderChips draws cells by index, or, when infinite looping is on outside edit mode, hands
' off to RenderChipsScroll, which scales the range and wraps indices so the layer repeats. PutChip
' fills one cell, and Alpha pushes one value to every cell.
Imports DxLibPack
Imports DxLibPack.DxLib
Public Class MapLayer
    Implements IDisposable, IManageListItem
#Region "[DefineObject]"
    ''' <summary>
    ''' Indexed (column, row) with the counts as upper bounds, so index EditCanvasWidth exists; the
    ''' constructor fills 0 to count - 1, while ResizeMapData fills every index.
    ''' </summary>
    Public MapData(,) As PutChips

    Private lEditWidth As Integer
    Private lEditHeight As Integer
    Private lCanvasWidth As Integer
    Private lCanvasHeight As Integer

    Private lEditCanvasWidth As Integer
    Private lEditCanvasHeight As Integer
    '親ポインタ
    Private lParentMap As Maps
    ReadOnly Property ParentMap As Maps
        Get
            Return lParentMap
        End Get
    End Property

    Public Rank As Integer
    Private lID As Integer
    Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(value As Integer)
            lID = value
        End Set
    End Property
    Public Name As String
    Public ScrollEnable As Boolean
#End Region

#Region "[PropertyObject]"
    Private flgEditMode As Boolean = False

#Region "[スケールプロパティ]"
    ''' <summary>
    ''' Setting a count recomputes the pixel size and rebuilds MapData to the new bounds.
    ''' </summary>
    Property EditCanvasHeight As Integer
        Get
            Return lEditCanvasHeight
        End Get
        Set(ByVal value As Integer)
            lEditCanvasHeight = value
            SetPixelCampusSize()
            ResizeMapData()
        End Set
    End Property
    Property EditCanvasWidth As Integer
        Get
            Return lEditCanvasWidth
        End Get
        Set(ByVal value As Integer)
            lEditCanvasWidth = value
            SetPixelCampusSize()
            ResizeMapData()
        End Set
    End Property
    ''' <summary>
    ''' Changing a cell size only recomputes CanvasWidth and CanvasHeight; placed chips keep their
    ''' Left, Top, Width and Height until PutChip sets them again.
    ''' </summary>
    Property EditHeight As Integer
        Get
            Return lEditHeight
        End Get
        Set(ByVal value As Integer)
            lEditHeight = value
            SetPixelCampusSize()
        End Set
    End Property
    Property EditWidth As Integer
        Get
            Return lEditWidth
        End Get
        Set(ByVal value As Integer)
            lEditWidth = value
            SetPixelCampusSize()
        End Set
    End Property
    Public ReadOnly Property CanvasWidth As Integer
        Get
            Return lCanvasWidth
        End Get
    End Property
    Public ReadOnly Property CanvasHeight As Integer
        Get
            Return lCanvasHeight
        End Get
    End Property
    Private lAlpha As Integer = 255
    ''' <summary>
    ''' The value is copied into each chip in 0 to count - 1 at once, so all of them must exist.
    ''' </summary>
    Property Alpha As Integer
        Get
            Return lAlpha
        End Get
        Set(ByVal value As Integer)
            lAlpha = value
            SetAlpha(lAlpha)
        End Set
    End Property
    ' 1 scrolls with the map; the layer dialog accepts 0.1 and up.
    Private lScrollScale As Double = 1
    Property ScrollScale As Double
        Get
            Return lScrollScale
        End Get
        Set(ByVal value As Double)
            lScrollScale = value
        End Set
    End Property

    Private lInfiniteLoopEnable As Boolean = False
    Property InfiniteLoopEnable As Boolean
        Get
            Return lInfiniteLoopEnable
        End Get
        Set(ByVal value As Boolean)
            lInfiniteLoopEnable = value
        End Set
    End Property
#End Region

#End Region

#Region  "RenderProperty"
    Dim lShowDevice As DxDrawSet
    Public flgDrawEnable As Boolean = False

#End Region

    ''' <summary>
    ''' Sizes are stored and the pixel size computed before any chip is made. Cell (2, 3) with
    ''' 32-pixel cells starts at Left 64, Top 96.
    ''' </summary>
    Public Sub New(ByVal getName As String, ByVal cWidth As Integer, ByVal cHeight As Integer, ByVal eWidth As Integer, ByVal eHeight As Integer, ByVal getDrawEn As Boolean, ByVal getShowDevice As DxDrawSet, ByVal setEditMode As Boolean, Optional ByVal setParent As Maps = Nothing)
        lShowDevice = getShowDevice
        flgEditMode = setEditMode

        If Not setParent Is Nothing Then
            lParentMap = setParent
        End If

        'レイヤーサイズを変更する
        lEditWidth = eWidth
        lEditHeight = eHeight

        'レイヤーマスを変更する
        lEditCanvasWidth = cWidth
        lEditCanvasHeight = cHeight

        '保持用マップチップのサイズも変更する
        SetPixelCampusSize()

        Name = getName
        ScrollEnable = True


        ReDim MapData(lEditCanvasWidth, lEditCanvasHeight)
        For i As Integer = 0 To lEditCanvasWidth - 1
            For j As Integer = 0 To lEditCanvasHeight - 1
                MapData(i, j) = New PutChips(lShowDevice)
                MapData(i, j).Left = i * EditWidth
                MapData(i, j).Top = j * EditHeight
            Next
        Next

        flgDrawEnable = getDrawEn
    End Sub

    Private Sub ResizeMapData()
        ' Array.Clone copies the array, not the PutChips in it, so kept cells are the same
        ' objects. Growing from 10 to 12 columns: the old array has indices 0 to 10, so 0 to 9
        ' keep their chips, while 10 (left Nothing by the constructor), 11 and 12 get new
        ' PutChips.
        Dim copyMapData(,) As PutChips = CType(MapData.Clone, PutChips(,))
        ReDim MapData(lEditCanvasWidth, lEditCanvasHeight)
        For i As Integer = 0 To lEditCanvasWidth

            For j As Integer = 0 To lEditCanvasHeight
                If i < copyMapData.GetLength(0) And j < copyMapData.GetLength(1) Then
                    If Not copyMapData(i, j) Is Nothing Then
                        MapData(i, j) = copyMapData(i, j)
                    Else
                        MapData(i, j) = New PutChips(lShowDevice)
                    End If
                Else
                    MapData(i, j) = New PutChips(lShowDevice)
                End If
            Next
        Next
    End Sub

    Private Sub SetPixelCampusSize()
        lCanvasWidth = lEditCanvasWidth * lEditWidth
        lCanvasHeight = lEditCanvasHeight * lEditHeight
    End Sub

    ''' <summary>
    ''' Dividing the start by ScrollScale gives a position on the layer; a scale under 0.09 pins it
    ''' at 0, which also keeps the division off zero.
    ''' </summary>
    Private Sub RenderChipsScroll(ByVal sX As Integer, ByVal sY As Integer, ByVal eX As Integer, ByVal eY As Integer)
        Dim sCX, sCY As Integer
        If lScrollScale < 0.09 Then
            sCX = 0
            sCY = 0
        Else
            sCX = CInt(sX / lScrollScale)
            sCY = CInt(sY / lScrollScale)
        End If

        Dim RenderWidthPx As Integer = eX - sX
        Dim RenderHeightPx As Integer = eY - sY

        'マップ座標sc～ec座標用変数(ピクセル単位)
        Dim ecX As Integer = sCX + RenderWidthPx
        Dim ecY As Integer = sCY + RenderHeightPx
        '最短スクロールindex
        Dim iX As Integer = CInt(Math.Floor(sCX / CanvasWidth))
        ' Math.Floor gives the number of whole canvases before the position, and removing them
        ' leaves an offset inside the canvas; a start of -50 on a 640-pixel canvas gives index -1
        ' and offset 590.
        Dim iY As Integer = CInt(Math.Floor(sCY / CanvasHeight))

        'キャンバスずれピクセル量
        'スクロール指数補正を行うためにキャンバスの幅/高さ(ピクセル)を減じていく
        sCX -= (iX * CanvasWidth)
        sCY -= (iY * CanvasHeight)

        '最短スクロール位置(ずれ幅)
        Dim sXSAmount As Integer = CInt(sX - (sCX - Math.Floor(sCX / lEditWidth) * lEditWidth))
        ' The first cell is shifted back by the offset inside its cell: sX 0 with layer position
        ' 650 on a 640-pixel canvas of 32-pixel cells leaves offset 10, so cell 0 is drawn at -10.
        Dim sYSAmount As Integer = CInt(sY - (sCY - Math.Floor(sCY / lEditHeight) * lEditHeight))

        'マップチップのIndexに最短Indexを使用する
        Dim ssX As Integer
        Dim ssXRender As Integer
        Dim sXRender As Integer = CInt(Math.Floor(sCX / EditWidth))
        Dim eXRender As Integer = CInt(ecX / EditWidth)
        Dim ssY As Integer
        Dim ssYRender As Integer
        Dim sYRender As Integer = CInt(Math.Floor(sCY / EditHeight))
        Dim eYRender As Integer = CInt(ecY / EditHeight)

        ssXRender = 0
        ssYRender = 0
        ssX = sXRender
        ' ssX walks grid columns and restarts at 0 past the last filled one, while ssXRender
        ' counts screen columns from 0, so wrapped columns follow straight on; rows work the same
        ' way.
        For cntX As Integer = sXRender To eXRender

            'sXSizeのオーバーチェック
            If ssX >= EditCanvasWidth Then
                ssX = 0
            End If

            ssY = sYRender
            ssYRender = 0
            For cntY As Integer = sYRender To eYRender
                'sYSizeのオーバーチェック
                If ssY >= EditCanvasHeight Then
                    ssY = 0
                End If
                If Not MapData(ssX, ssY) Is Nothing Then
                    If Not MapData(ssX, ssY).ChipPicture Is Nothing Then
                        lShowDevice.DxObj.SetPosition(MapData(ssX, ssY).Chip, sXSAmount + ssXRender * EditWidth, sYSAmount + ssYRender * EditHeight)
                        lShowDevice.DxObj.RenderPolygone(MapData(ssX, ssY).Chip)
                    End If
                End If
                ssY += 1
                ssYRender += 1
            Next

            ssX += 1
            ssXRender += 1
        Next
    End Sub

    ''' <summary>
    ''' In edit mode the plain path is used even with looping on. The end index is rounded by CInt
    ''' and held to the array's bound, and the range is inclusive: sX 0 to eX 640 with 32-pixel
    ''' cells covers cells 0 to 20. setLock reaches SetLock only on drawn cells.
    ''' </summary>
    Public Sub RenderChips(ByVal sX As Integer, ByVal sY As Integer, ByVal eX As Integer, ByVal eY As Integer, _
                           Optional ByVal setLock As Boolean = False, Optional ByVal setLockVal As Boolean = False)
        '無限スクロールがTrueのときに描画する場合(それ以外の時はスキップする)
        If lInfiniteLoopEnable And (Not flgEditMode) Then
            RenderChipsScroll(sX, sY, eX, eY)
        Else

            Dim siX As Integer = CInt(Math.Floor(sX / EditWidth))
            Dim eiX As Integer = CInt(eX / EditWidth)
            Dim siY As Integer = CInt(Math.Floor(sY / EditHeight))
            Dim eiY As Integer = CInt(eY / EditHeight)

            If eiX > EditCanvasWidth Then
                eiX = EditCanvasWidth
            End If
            If eiY > EditCanvasHeight Then
                eiY = EditCanvasHeight
            End If

            Dim setter As PutChips
            For j As Integer = siX To eiX
                For k As Integer = siY To eiY
                    setter = MapData(j, k)

                    If Not setter Is Nothing Then
                        If Not setter.ChipPicture Is Nothing Then
                            lShowDevice.DxObj.RenderPolygone(setter.Chip)
                            If setLock Then
                                setter.SetLock(setLockVal)
                            End If
                        End If
                    End If
                Next
            Next

        End If
    End Sub

    Public Sub InitializePutObjectVertex()
        For i As Integer = 0 To EditCanvasWidth - 1
            For j As Integer = 0 To EditCanvasHeight - 1
                MapData(i, j).CreateChip()
            Next
        Next
    End Sub

    Private Sub SetAlpha(val As Integer)
        For i As Integer = 0 To EditCanvasWidth - 1
            For j As Integer = 0 To EditCanvasHeight - 1
                MapData(i, j).Alpha = val
            Next
        Next
    End Sub

    ''' <summary>
    ''' Indices outside 0 to count - 1 are ignored without error, index EditCanvasWidth included;
    ''' the cell is sized to one grid cell at its pixel origin and the picture is set last.
    ''' </summary>
    Public Sub PutChip(ByVal pX As Integer, ByVal pY As Integer, ByVal cX As Integer, ByVal cY As Integer, ByRef ChipPicture As MapChips)
        If pX >= 0 And pX < EditCanvasWidth And pY >= 0 And pY < EditCanvasHeight Then

            MapData(pX, pY).PicturePointX = cX
            MapData(pX, pY).PicturePointY = cY
            MapData(pX, pY).Left = (pX * EditWidth)
            MapData(pX, pY).Top = (pY * EditHeight)
            MapData(pX, pY).Width = EditWidth
            MapData(pX, pY).Height = EditHeight

            MapData(pX, pY).ChipPicture = ChipPicture
        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' With disposing, each chip in 0 to count - 1 is disposed first; references are cleared
        ' either way, and later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                For i As Integer = 0 To lEditCanvasWidth - 1
                    For j As Integer = 0 To lEditCanvasHeight - 1
                        MapData(i, j).Dispose()
                        MapData(i, j) = Nothing
                    Next
                Next

            End If

            MapData = Nothing
            lShowDevice = Nothing
            lParentMap = Nothing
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
