''' <summary>
''' 描画装置セット。ウィンドウ1つ分の描画デバイス(DxLib.DxTest)と、そこに表示するマップを持つ。
''' The game draws each running map with ShowMap = map : Flip(False); the editor draws its map with
''' Flip(True), which adds the edit overlays (traffic markers and the DrawBox edit buffer).
''' </summary>
Public Class DxDrawSet
    Implements IDisposable

    ''' <summary>
    ''' Nothing until Init_DDraw succeeds, and again after Dispose. The public drawing methods check
    ''' it and quietly do nothing, or return their failure value, while it is Nothing.
    ''' </summary>
    Private lDxObj As DxLib.DxTest
    ''' <summary>
    ''' Surface size in pixels, set by Init_DDraw and Resize_Surface. Flip copies it into the camera
    ''' size when AutoCameraSizeChange is on.
    ''' </summary>
    Private lWidth As Integer
    Private lHeight As Integer

    '編集バッファ(DrawBoxで指定された枠、マップのセル単位)
    Private flgEditBox As Boolean
    ''' <summary>
    ''' Held as &amp;HRRGGBB. RenderEditBox forces the alpha byte to opaque when it draws.
    ''' </summary>
    Private lEditBoxColor As Integer
    Private lEditBox As Rectangle
    ''' <summary>
    ''' One line chip per side of the box, rebuilt with AddLine each time the box is drawn.
    ''' </summary>
    Private chpEditBox(3) As DxLib.DxVector.CHIP

    Private Const EDITBOX_LINE_WIDTH As Integer = 2

    ''' <summary>描画デバイス</summary>
    Public ReadOnly Property DxObj As DxLib.DxTest
        Get
            Return lDxObj
        End Get
    End Property

    ''' <summary>Flipで描画するマップ</summary>
    Public Property ShowMap As Maps

    ''' <summary>エディタの編集インターフェイス</summary>
    Public Property EditIF As IMapEditTools

    ''' <summary>グリッド表示(グリッドそのものはEditIF側が描画する)</summary>
    Public Property ShowGrid As Boolean

    ''' <summary>通行情報マーカーを表示するか</summary>
    Public Property ShowTrafficMarker As Boolean = True

    ''' <summary>True: Flip自身がRenderStartとRenderEndを行う</summary>
    Public Property DrawAutoStartEnable As Boolean = True

    ''' <summary>True: Flipのたびに表示マップのカメラサイズを描画面のサイズに合わせる</summary>
    Public Property AutoCameraSizeChange As Boolean = True

    ''' <summary>デバイスが作成済みで描画できるか</summary>
    Public ReadOnly Property IsCanRender As Boolean
        Get
            Return lDxObj IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' ウィンドウに描画デバイスを作る。失敗ならFalse。
    ''' </summary>
    Public Function Init_DDraw(ByVal hWnd As Integer, ByVal width As Integer, ByVal height As Integer) As Boolean
        ' Re-initialising first cleans up textures tied to the old device and only then disposes
        ' it, so a second call replaces the device instead of keeping two.
        If lDxObj IsNot Nothing Then
            PictureResourceList.CleanupTextureFromDxDrawSet(lDxObj)
            lDxObj.Dispose()
        End If
        lDxObj = New DxLib.DxTest(New IntPtr(hWnd))
        ' A nonzero InitDevice result counts as failure. The field is cleared so IsCanRender
        ' reports False and every later draw call is skipped.
        If lDxObj.InitDevice() <> 0 Then
            lDxObj = Nothing
            Return False
        End If
        lWidth = width
        lHeight = height
        Return True
    End Function

    ''' <summary>
    ''' 描画面のサイズを変える。変わったならTrue。
    ''' </summary>
    Public Function Resize_Surface(ByVal w As Integer, ByVal h As Integer, ByVal hWnd As IntPtr) As Boolean
        If lDxObj Is Nothing Then Return False
        ' Only the stored size changes here; the device itself is not recreated.
        If w = lWidth And h = lHeight Then Return False
        lWidth = w
        lHeight = h
        Return True
    End Function

    ''' <summary>
    ''' 描画開始。失敗ならTrue。
    ''' </summary>
    Public Function RenderStart() As Boolean
        If lDxObj Is Nothing Then Return True
        lDxObj.RenderStart()
        Return False
    End Function

    Public Sub RenderEnd()
        If lDxObj IsNot Nothing Then lDxObj.RenderEnd()
    End Sub

    ''' <summary>
    ''' ShowMapを描画する。EditModeなら表示マップのカメラ(位置とズーム)を使い、編集用の表示も重ねる。
    ''' </summary>
    Public Sub Flip(ByVal EditMode As Boolean)
        If lDxObj Is Nothing OrElse ShowMap Is Nothing Then Exit Sub
        ' Copied once so that a change to DrawAutoStartEnable during this call cannot leave a
        ' RenderStart without its matching RenderEnd.
        Dim flgAutoStart As Boolean = DrawAutoStartEnable
        If flgAutoStart Then RenderStart()

        If ShowMap.Camera IsNot Nothing Then
            ' The camera size is overwritten on every Flip while this is on, so a size set
            ' elsewhere lasts only until the next frame.
            If AutoCameraSizeChange Then
                ShowMap.Camera.Width = lWidth
                ShowMap.Camera.Height = lHeight
            End If
            ' Outside edit mode, Flip leaves the device's zoom and camera position unchanged.
            If EditMode Then
                lDxObj.SetZoom(ShowMap.Camera.Zoom)
                lDxObj.SetCameraPosition(ShowMap.Camera.X, ShowMap.Camera.Y)
            End If
        End If

        ' The layers are drawn first and the edit overlays after them, within the same frame.
        ShowMap.RenderLayers()

        If EditMode Then
            '通行情報マーカー
            If ShowTrafficMarker AndAlso ShowMap.EditTools IsNot Nothing Then
                ' Markers are built on the first edit-mode Flip that needs them, and rebuilt only
                ' while isMade is False.
                If Not ShowMap.EditTools.isMade Then ShowMap.EditTools.MakeAllMarker()
                ShowMap.EditTools.RenderEditInfo()
            End If
            '編集バッファ
            If flgEditBox Then RenderEditBox()
        End If

        If flgAutoStart Then RenderEnd()
    End Sub

    ''' <summary>
    ''' 編集バッファに枠を置く(セル単位、前の枠は置き換え)。rgbは&amp;HRRGGBB。
    ''' </summary>
    Public Sub DrawBox(ByVal rgb As Integer, ByVal cellX As Integer, ByVal cellY As Integer, ByVal cellsW As Integer, ByVal cellsH As Integer)
        ' Only one box is kept. A new call replaces the previous one, and the box is drawn on
        ' every edit-mode Flip until EditBufferClear.
        lEditBoxColor = rgb
        lEditBox = New Rectangle(cellX, cellY, cellsW, cellsH)
        flgEditBox = True
    End Sub

    Public Sub EditBufferClear()
        flgEditBox = False
    End Sub

    Private Sub RenderEditBox()
        Dim cw As Integer = ShowMap.EditWidth, ch As Integer = ShowMap.EditHeight
        ' Cells are converted to pixels by multiplying by the map's edit cell size. With 32x32
        ' cells, a box at cell (2,1) that is 3x2 cells spans pixels (64,32) to (160,96).
        Dim x1 As Integer = lEditBox.X * cw, y1 As Integer = lEditBox.Y * ch
        Dim x2 As Integer = (lEditBox.X + lEditBox.Width) * cw, y2 As Integer = (lEditBox.Y + lEditBox.Height) * ch
        ' Or-ing with &HFF000000 sets the alpha byte to 255, so &H00FF00 becomes &HFF00FF00.
        Dim argb As Integer = lEditBoxColor Or &HFF000000
        With lDxObj
            ' The sides go top, right, bottom, left, each EDITBOX_LINE_WIDTH pixels wide, and meet
            ' at the four corners.
            .AddLine(chpEditBox(0), x1, y1, x2, y1, EDITBOX_LINE_WIDTH, argb)
            .AddLine(chpEditBox(1), x2, y1, x2, y2, EDITBOX_LINE_WIDTH, argb)
            .AddLine(chpEditBox(2), x2, y2, x1, y2, EDITBOX_LINE_WIDTH, argb)
            .AddLine(chpEditBox(3), x1, y2, x1, y1, EDITBOX_LINE_WIDTH, argb)
            For i As Integer = 0 To 3
                .RenderPolygone(chpEditBox(i))
            Next
        End With
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If lDxObj IsNot Nothing Then
            ' Textures are cleaned up before the device is disposed, in the same order as
            ' Init_DDraw uses.
            PictureResourceList.CleanupTextureFromDxDrawSet(lDxObj)
            lDxObj.Dispose()
            lDxObj = Nothing
        End If
        ' The map and edit interface are only dropped here, not disposed.
        ShowMap = Nothing
        EditIF = Nothing
    End Sub
End Class
