' Draws pass-through markers over the map editor's grid, one textured square per cell, chosen by
' the value the source map keeps for that cell. The constructor loads the marker image into
' picture resource slot 30 once per process and sizes the marker array; MakeAllMarker or
' MakeThroughMarker builds the squares, and RenderEditInfo draws those inside the camera view.
' ReSizeThroughMarker has to follow any change of the map's cell counts, since the array is sized
' from them and indexed by cell.
Imports DxLibPack
'以下MapEditToolsで使うTextureのための定数定義
Public Class MapEditDefine
    '通行不可マーカーのテクスチャ内の座標(ピクセル)を格納する定数を定義する
    Public Const POS_TH_NOT_MARKER_X_PX As Integer = 32
    ''' <summary>
    ''' Regions inside the marker image in pixels; MakeThroughMarker turns X, Y, width and height
    ''' into left, right, top and bottom, so the value-1 marker takes pixels 32 to 64 across and 0
    ''' to 32 down.
    ''' </summary>
    Public Const POS_TH_NOT_MARKER_Y_PX As Integer = 0

    'マーカーのテクスチャサイズ(ピクセル)を格納する定数を定義する
    Public Const SIZE_TH_NOT_MARKER_X_PX As Integer = 32
    Public Const SIZE_TH_NOT_MARKER_Y_PX As Integer = 32

    '通行可能マーカーのテクスチャ内の座標(ピクセル)を格納する定数を定義する
    Public Const POS_TH_OK_MARKER_X_PX As Integer = 0
    Public Const POS_TH_OK_MARKER_Y_PX As Integer = 0

    'マーカーのテクスチャサイズ(ピクセル)を格納する定数を定義する
    Public Const SIZE_TH_OK_MARKER_X_PX As Integer = 32
    Public Const SIZE_TH_OK_MARKER_Y_PX As Integer = 32

    '境界線出力マーカーのテクスチャ内の座標(ピクセル)を格納する定数を定義する
    Public Const POS_TH_LINE_MARKER_X_PX As Integer = 64
    Public Const POS_TH_LINE_MARKER_Y_PX As Integer = 0

    'マーカーのテクスチャサイズ(ピクセル)を格納する定数を定義する
    Public Const SIZE_TH_LINE_MARKER_X_PX As Integer = 32
    Public Const SIZE_TH_LINE_MARKER_Y_PX As Integer = 32
End Class

Public Class MapEditTools
    Implements IDisposable

    Dim lShowDevice As DxDrawSet
    Dim sourceMap As Maps
    Public texMarkerTexture As PictureResource ' PictureResource

    'マーカーObject
    Dim chpThroughMarker(,) As DxLib.DxVector.CHIP
    Public Property isMade As Boolean
        Get
            Return lIsMade
        End Get
        Set(ByVal value As Boolean)
            lIsMade = value
        End Set
    End Property
    Private lIsMade As Boolean = False

    'ThroughMarkerMakeObject
    Private Shared flgAddMarkerTex As Boolean = False

    ''' <summary>
    ''' The Shared flag lets only the first instance add the image; later instances take slot 30 as
    ''' it stands. ReDim with the cell counts as upper bounds gives (EditCampusWidth + 1) by
    ''' (EditCampusHeight + 1) entries, matching the inclusive loops of MakeAllMarker and
    ''' RenderEditInfo.
    ''' </summary>
    Public Sub New(ByRef getSourceMap As Maps, ByVal getShowDevice As DxDrawSet)
        lShowDevice = getShowDevice
        sourceMap = getSourceMap

        'Markerがまだ追加されていなければ新たに生成
        If Not flgAddMarkerTex Then
            Dim FileName As String = System.Windows.Forms.Application.StartupPath & _
                                          "\SystemImage\Marker.bmp"
            PictureResourceList.Add(FileName, 30, True)
        End If

        texMarkerTexture = PictureResourceList.ResourceItems(30)
        texMarkerTexture.Visible = False
        texMarkerTexture.SaveEnable = False
        flgAddMarkerTex = True

        'マーカーObject
        ReDim chpThroughMarker(sourceMap.EditCampusWidth, sourceMap.EditCampusHeight)
    End Sub
    'マーカー用配列再定義
    Public Sub ReSizeThroughMarker()
        ' ReDim without Preserve drops every built square, so all cells are rebuilt right after.
        ReDim chpThroughMarker(sourceMap.EditCampusWidth, sourceMap.EditCampusHeight)
        MakeAllMarker()
    End Sub

    Public Sub MakeAllMarker()
        For i As Integer = 0 To sourceMap.EditCampusWidth
            For j As Integer = 0 To sourceMap.EditCampusHeight
                MakeThroughMarker(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Value 0 stores an empty CHIP; 1 and 2 add a half-cell-free square from their own image
    ''' region; any other value leaves the cell as it was. The square starts at the cell's pixel
    ''' origin, so cell (3, 2) with 32-pixel cells starts at (96, 64). isMade turns True after every
    ''' call that passes the device check, value 0 included.
    ''' </summary>
    Public Sub MakeThroughMarker(ByVal pX As Integer, ByVal pY As Integer)
        If lShowDevice Is Nothing Then Exit Sub

        'ThroughMarkerの追加
        Dim Src As Rectangle
        If sourceMap.ThroughInformation(pX, pY) = 0 Then
            '透過マーカーの破棄
            chpThroughMarker(pX, pY) = New DxLib.DxVector.CHIP
        ElseIf sourceMap.ThroughInformation(pX, pY) = 1 Then
            Src.X = MapEditDefine.POS_TH_NOT_MARKER_X_PX
            Src.Y = MapEditDefine.POS_TH_NOT_MARKER_Y_PX
            Src.Width = MapEditDefine.SIZE_TH_NOT_MARKER_X_PX
            Src.Height = MapEditDefine.SIZE_TH_NOT_MARKER_Y_PX
            lShowDevice.DxObj.AddVertex(chpThroughMarker(pX, pY), pX * sourceMap.EditWidth, pY * sourceMap.EditHeight, _
                                        sourceMap.EditWidth, sourceMap.EditHeight, _
                                        texMarkerTexture(lShowDevice.DxObj).ltexPicture, _
                                        Src.Left, Src.Right, Src.Top, Src.Bottom, 128)
        ElseIf sourceMap.ThroughInformation(pX, pY) = 2 Then
            Src.X = MapEditDefine.POS_TH_LINE_MARKER_X_PX
            Src.Y = MapEditDefine.POS_TH_LINE_MARKER_Y_PX
            Src.Width = MapEditDefine.SIZE_TH_LINE_MARKER_X_PX
            Src.Height = MapEditDefine.SIZE_TH_LINE_MARKER_Y_PX
            lShowDevice.DxObj.AddVertex(chpThroughMarker(pX, pY), pX * sourceMap.EditWidth, pY * sourceMap.EditHeight, _
                                        sourceMap.EditWidth, sourceMap.EditHeight, _
                                        texMarkerTexture(lShowDevice.DxObj).ltexPicture, _
                                        Src.Left, Src.Right, Src.Top, Src.Bottom, 128)
        End If
        lIsMade = True
    End Sub

    Public Sub RenderEditInfo()
        '可視範囲を計算
        '左上座標
        Dim MinEditCampusX As Integer = CInt(Math.Floor(sourceMap.Camera.X / sourceMap.EditWidth))
        ' Math.Floor rounds down, so a partly visible first cell is drawn. For example, Camera.X
        ' 48 with EditWidth 32 gives 1.5, which becomes 1.
        Dim MinEditCampusY As Integer = CInt(Math.Floor(sourceMap.Camera.Y / sourceMap.EditHeight))
        '右下座標
        Dim MaxEditCampusX As Integer = CInt((sourceMap.Camera.X + sourceMap.Camera.RenderWidth) / sourceMap.EditWidth)
        ' CInt rounds instead of truncating, so the far edge can take one more cell: Camera.X 48
        ' plus RenderWidth 640 is 688, and 688 / 32 = 21.5 rounds to 22; the clamps below hold it
        ' to the array's upper bound.
        Dim MaxEditCampusY As Integer = CInt((sourceMap.Camera.Y + sourceMap.Camera.RenderHeight) / sourceMap.EditHeight)
        'エディットサイズを超えていれば最大数に補正
        If MaxEditCampusX > sourceMap.EditCampusWidth Then MaxEditCampusX = sourceMap.EditCampusWidth
        If MaxEditCampusY > sourceMap.EditCampusHeight Then MaxEditCampusY = sourceMap.EditCampusHeight

        For i As Integer = MinEditCampusX To MaxEditCampusX
            For j As Integer = MinEditCampusY To MaxEditCampusY
                ' Only values 1 and 2 have squares built, so other cells are skipped.
                If sourceMap.ThroughInformation(i, j) = 1 Or sourceMap.ThroughInformation(i, j) = 2 Then
                    '透過マーカーの描画
                    lShowDevice.DxObj.RenderPolygone(chpThroughMarker(i, j))
                End If
            Next
        Next
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only references are dropped; the image stays in slot 30 and the Shared flag stays True,
        ' so a later MapEditTools reuses it without loading it again.
        If Not Me.disposedValue Then
            sourceMap = Nothing
            lShowDevice = Nothing
            texMarkerTexture = Nothing
            chpThroughMarker = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Visual Basic によってこの Sub は追加されました。
    ' このコードは、破棄可能なパターンを正しく実装できるように追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
