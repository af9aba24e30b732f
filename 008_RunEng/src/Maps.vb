' Holds one map in memory: a byte grid of zone values, a parallel grid of movement coefficients,
' chip layers, placed objects, connection points, a camera and hit lines. LoadMap first tries the
' line-based V2 text format, then the binary V1 format, then the older binary layout. It then
' reads companion files whose names are the map's full file name plus a fixed suffix. SaveMap
' always writes V2 plus the same companion files, and problems found while loading or saving are
' pooled in Projects.LoadErrors and shown in one dialog. RenderLayers orders layers by Rank into
' SortLayerIndex and buckets placed objects per layer in lObjectSortList, which later calls update
' in place.
Imports System.Drawing
Imports System

''' <summary>
''' マップ情報を纏めるコンテナクラス
''' </summary>
''' <remarks></remarks>
Public Class Maps
    Implements IDisposable

    'マップセーブファイルのシグネチャーを定数として定義します
    '旧バージョンのシグネチャー
    Public Const CMD_VER1HEAD As String = "[StageDesigner/MapFile/FV1]"
    '新バージョンのシグネチャー
    Public Const CMD_VER2HEAD As String = "[StageDesigner/MapFile/FV2]"

    'ゾーンの閲覧のみ(移動不可, 値は0以上であることを要求する)
    Public Const TH_OK As Integer = 0
    '移動不可のゾーン
    Public Const TH_NOT As Integer = 1
    '移動不可だが線のみ(値は1以上であることを要求する)
    Public Const TH_LINE As Integer = 2
    ''' <summary>
    ''' Returned by the ThroughInformation getter for coordinates outside the grid. A stored Byte
    ''' can never be negative, so -1 cannot be confused with a real cell value.
    ''' </summary>
    Public Const TH_ERR As Integer = -1

    'マップエディットツール
    Public EditTools As MapEditTools
    'フルファイル名(パスを含む）を表す文字列
    Dim lFullFileName As String
    'ファイル名のみを表す文字列
    Dim lFileName As String
    'パス（フォルダ名）のみを表す文字列
    Dim lFilePath As String
    'ゾーン情報（範囲に応じた二次元配列で、それぞれのゾーンに値を設定する)
    Dim ThroughInfo(,) As Byte
    '動作係数
    Dim MoveValInfo(,) As RectMoveCoefficient
    'マップオブジェクト（オブジェクトリスト）
    Dim lMapObjects As ObjectList
    'マップ表示域の幅
    Dim lCampusWidth As Integer
    'マップ表示域の高さ
    Dim lCampusHeight As Integer
    'マップ編集域の幅
    Dim lEditCampusWidth As Integer
    'マップ編集域の高さ
    Dim lEditCampusHeight As Integer
    '編集ブロックの幅
    Dim lEditWidth As Integer
    '編集ブロックの高さ
    Dim lEditHeight As Integer
    '編集モードの有効無効
    Dim flgEdit As Boolean
    '配置オブジェクトの動的リスト
    Dim lPutObjects As PutObjectList
    '階層の動的リスト
    Dim lLayer As MapLayerList
    'マップグループID
    Dim lGroupId As Integer = 1
    '接続点リスト
    Dim lConnectPoints As New ConnectPointList
    'カメラ
    Dim WithEvents lCamera As MapCamera
    'マップ表示用デバイス
    Dim lShowDevice As DxDrawSet
    '描画の有効無効
    Dim flgDrawEnable As Boolean = False
    'カメラにロックするか
    Dim flgLockCamera As Boolean = False
    '強制ロックカメラフラグ
    Dim ChangeLockCamera As Boolean = False
    'カメラにロックされる階層の識別
    Dim lMasterLayerID As Integer = 1
    '総フレーム数
    Dim lFrameCounter As Integer = 0
    '当たり判定矩形を表示する
    Dim flgShowHitRect As Boolean = False
    'マップＩＤ
    Dim lMapID As Integer = -1
    'マップ文字列タグ
    Dim lStrTag As String
    'フォーカスを設定するオブジェクトID -> Runtime Object loadに有効
    Dim lFocusPutObjId As Integer
    '当たり判定線リスト
    Dim lHitLines As New HitLineList
    '配置オブジェクトのファイル名
    Dim PutObjFileName As String
    '接続点のファイル名
    Dim ConnectPointFileName As String
    'カメラワークのファイル名
    Dim CameraWorkFileName As String
    '当たり判定線のファイル名
    Dim HitLineFileName As String
    '親となるマップリストのインスタンス
    Dim lParentMapList As MapList

    'ズーム倍率がカメラから変更された際に発生する
    Public Event ChangeCameraZoom(sender As Maps, e As EventArgs)

    ''' <summary>
    ''' Re-raises the camera's zoom event with this map as sender. Listeners therefore subscribe to
    ''' the map and not to whichever MapCamera init2 last created.
    ''' </summary>
    Private Sub Camera_ChangeCameraZoom(sender As Object, e As System.EventArgs) Handles lCamera.ChangeCameraZoom
        RaiseEvent ChangeCameraZoom(Me, New EventArgs)
    End Sub

    '描画関連
    '描画されるオブジェクトのソート、ランク変更などを記録
    Dim SortLayerIndex As New CounterList(Of Integer)
    'レンダリング用オブジェクトソートリスト
    Dim lObjectSortList() As CounterList(Of MapPutObject)
    '初回レンダリング用フラグ
    Dim flgFirstRender As Boolean = True

    'マップを破棄します。
    Public Shared Sub DeleteMapFiles(ByVal setfullFileName As String)
        'マップ.pobファイルの削除
        Try
            ' Each companion file is removed inside its own Try, so a locked or missing file does
            ' not stop the remaining deletions. The names come from the same shared helpers init1
            ' uses, so they match the paths SaveMap writes.
            If System.IO.File.Exists(getPutObjFileName(setfullFileName)) Then
                System.IO.File.Delete(getPutObjFileName(setfullFileName))
            End If
        Catch
        End Try
        '接続点ファイルの削除
        Try
            If System.IO.File.Exists(getConnectPointFileName(setfullFileName)) Then
                System.IO.File.Delete(getConnectPointFileName(setfullFileName))
            End If
        Catch
        End Try
        'カメラワークファイルの削除
        Try
            If System.IO.File.Exists(getCameraWorkFileName(setfullFileName)) Then
                System.IO.File.Delete(getCameraWorkFileName(setfullFileName))
            End If
        Catch
        End Try
        'マップファイルの削除
        Try
            If System.IO.File.Exists(setfullFileName) Then
                System.IO.File.Delete(setfullFileName)
            End If
        Catch
        End Try
        '当たり判定線ファイルの削除
        Try
            If System.IO.File.Exists(getHitLineFileName(setfullFileName)) Then
                System.IO.File.Delete(getHitLineFileName(setfullFileName))
            End If
        Catch ex As Exception
        End Try
    End Sub

    '描画用デバイスが必要な場合に使われる
    Sub New(ByVal setID As Integer, ByVal setStrTag As String, ByVal getEditMode As Boolean, ByVal getFileName As String, ByVal cWidth As Integer, ByVal cHeight As Integer, ByVal eWidth As Integer, ByVal eHeight As Integer, ByVal getDrawEn As Boolean, ByVal getShowDevice As RunEng.DxDrawSet, setParentMapList As MapList)
        'プロパティ値の設定
        lShowDevice = getShowDevice
        ' MapObjects has not been assigned in this constructor, so PutObjectList gets the field's
        ' current value. A later assignment to MapObjects forwards the new list through the
        ' property setter.
        PutObjects = New PutObjectList(MapObjects, Me, getShowDevice, getEditMode)

        ' flgEdit must be set before init1 and init2, because they hand it to MapLayerList and
        ' MapCamera.
        flgEdit = getEditMode
        lCampusWidth = cWidth
        lCampusHeight = cHeight
        ' Block sizes must be set before init2, because SetEditCampusSize divides the canvas size
        ' by them. For example, a width of 650 with blocks of 32 gives 20 columns, and the
        ' remainder is dropped.
        lEditWidth = eWidth
        lEditHeight = eHeight
        lMapID = setID

        '作成処理（共通）
        init1(getFileName, getDrawEn)
        ' Only this constructor calls init2 directly. The loading constructor gets its sizes from
        ' the file, and the loaders call init2 themselves once those sizes are read.
        init2()

        'モード変更があればそれを実行
        SetEditMode(getEditMode)

        ' Assigned only after setup, so GroupId assignments made during construction do not touch
        ' the parent list.
        lParentMapList = setParentMapList
    End Sub

    'プロジェクトを読み込む場合に使われる
    Sub New(ByVal setID As Integer, setStrTag As String, ByVal getEditMode As Boolean, ByVal getFileName As String, ByVal getDrawEn As Boolean, ByVal getShowDevice As RunEng.DxDrawSet, setObjectList As ObjectList, ByVal setParentMapList As MapList)
        'プロパティ値の設定
        lShowDevice = getShowDevice
        ' MapObjects is set while PutObjects is still Nothing, so the setter skips forwarding, and
        ' the list is then handed straight to the new PutObjectList.
        MapObjects = setObjectList
        PutObjects = New PutObjectList(MapObjects, Me, getShowDevice, getEditMode)
        flgEdit = getEditMode
        lMapID = setID
        lStrTag = setStrTag

        '作成処理（共通）
        init1(getFileName, getDrawEn)

        'マップの読み込み
        LoadMap()

        'モード変更があればそれを実行
        SetEditMode(getEditMode)

        ' The parent list is attached after LoadMap. The GroupId setter, which the loaders call,
        ' therefore finds lParentMapList empty and does not write back into the parent's entry for
        ' this file.
        lParentMapList = setParentMapList
    End Sub

    '編集モードにする場合は引数に入れるプロシージャ
    Private Sub SetEditMode(ByVal val As Boolean)
        ' In edit mode this creates the edit tools and then asks them for a marker for every zone
        ' cell.
        flgEdit = val

        If val Then
            EditTools = New MapEditTools(Me, lShowDevice)
            'すべてのゾーンをループ
            For i As Integer = 0 To EditCampusWidth
                For e As Integer = 0 To EditCampusHeight
                    'ゾーン情報を設定
                    EditTools.MakeThroughMarker(i, e)
                Next
            Next
        End If
    End Sub

    'ファイル名を取得する共有関数
    Private Shared Function getPutObjFileName(ByVal fullFileName As String) As String
        ' Suffixes are appended to the full name, extension included, so "stage.map" pairs with
        ' "stage.map-PutObjects.pob". The same rule applies to the three helpers below.
        getPutObjFileName = fullFileName & "-PutObjects.pob"
    End Function

    Public Shared Function getConnectPointFileName(ByVal fullFileName As String) As String
        getConnectPointFileName = fullFileName & "-Connectors.con"
    End Function

    Public Shared Function getCameraWorkFileName(ByVal fullFileName As String) As String
        getCameraWorkFileName = fullFileName & "-CameraWork.cwr"
    End Function

    Public Shared Function getHitLineFileName(ByVal fullFileName As String) As String
        getHitLineFileName = fullFileName & "-hl.hl"
    End Function

    'どの新規作成プロシージャにも共通の処理
    Private Sub init1(ByVal getFileName As String, ByVal getDrawEn As Boolean)
        'ファイル名関係の初期化とチェック
        lFullFileName = getFileName
        ' All companion paths are computed once from the full file name and kept in fields, which
        ' SaveMap and LoadMap use later.
        PutObjFileName = getPutObjFileName(FullFileName)
        ConnectPointFileName = getConnectPointFileName(FullFileName)
        CameraWorkFileName = getCameraWorkFileName(FullFileName)
        HitLineFileName = getHitLineFileName(FullFileName)
        lFileName = System.IO.Path.GetFileNameWithoutExtension(FullFileName)
        ' When the name yields no file part, for example an empty full file name, lFilePath is
        ' left unset.
        If (Not FileName = "") Then
            lFilePath = System.IO.Path.GetDirectoryName(FullFileName)
        End If

        'オブジェクト初期化
        Layer = New MapLayerList(getDrawEn, lShowDevice, flgEdit, Me)

        '指定どおり初期化
        flgDrawEnable = getDrawEn
    End Sub

    '編集域の数を設定
    Private Sub SetEditCampusSize()
        ' Integer division by the block size is floored, so 640 / 32 gives 20 and 650 / 32 also
        ' gives 20. A block size of zero produces an infinite quotient, which cannot be converted
        ' to Integer.
        lEditCampusWidth = Math.Floor(lCampusWidth / EditWidth)
        lEditCampusHeight = Math.Floor(lCampusHeight / EditHeight)
    End Sub

    'どの新規作成プロシージャにも共通の処理
    Private Sub init2()
        '編集ブロック数を初期化
        If EditCampusWidth = 0 Then SetEditCampusSize()
        ' If either count is still zero, both are recomputed from the canvas and block sizes.
        ' Counts already set elsewhere are kept.
        If EditCampusHeight = 0 Then SetEditCampusSize()
        '配列
        If ThroughInfo Is Nothing Then ReDim ThroughInfo(EditCampusWidth, EditCampusHeight)
        ' Arrays are only allocated when missing. The loaders ReDim both arrays again right after
        ' calling init2, so the size read from the file wins.
        If MoveValInfo Is Nothing Then ReDim MoveValInfo(EditCampusWidth, EditCampusHeight)
        'カメラ
        Camera = New MapCamera(CampusWidth, CampusHeight, flgEdit)
    End Sub

    ''' <summary>
    ''' マップに含まれる当たり判定線リストを取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>当たり判定線が追加または削除されたとき必ず更新してください（リストを再度セットさせる）</remarks>
    Public Property HitLines() As HitLineList
        Get
            ' Hands out the live list, not a copy, so changes made through it affect what is saved
            ' and drawn.
            HitLines = lHitLines
        End Get
        Set(ByVal value As HitLineList)
            lHitLines = value
        End Set
    End Property

    ''' <summary>
    ''' マップに設定されている文字列タグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>データアクセスには有効ではありません</remarks>
    Public ReadOnly Property StringTag() As String
        Get
            Return lStrTag
        End Get
    End Property

    ''' <summary>
    ''' マップに格納されているID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MapID() As Integer
        Get
            Return lMapID
        End Get
    End Property

    ''' <summary>
    ''' オブジェクトの当たり判定を表示するフラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShowHitRectEnable() As Boolean
        Get
            ShowHitRectEnable = flgShowHitRect
        End Get
        Set(ByVal value As Boolean)
            flgShowHitRect = value
        End Set
    End Property

    ''' <summary>
    ''' 総フレーム数を取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FrameCounter() As Integer
        Get
            Return lFrameCounter
        End Get
    End Property

    ''' <summary>
    ''' カメラのフォーカスを設定する階層
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MasterLayer() As MapLayer
        Get
            ' Only the layer's ID is stored. The layer is looked up again from lLayer on each
            ' read, and setting Nothing throws because value.ID is read.
            Return lLayer(lMasterLayerID)
        End Get
        Set(ByVal value As MapLayer)
            lMasterLayerID = value.ID
        End Set
    End Property

    '動作係数情報
    Property MoveValueInformation() As RectMoveCoefficient(,)
        Get
            MoveValueInformation = MoveValInfo
        End Get
        Set(ByVal value As RectMoveCoefficient(,))
            MoveValInfo = value
        End Set
    End Property

    'カメラオブジェクト
    Property Camera() As MapCamera
        Get
            Camera = lCamera
        End Get
        Set(ByVal Value As MapCamera)
            lCamera = Value
        End Set
    End Property

    'オブジェクトの配置状況
    Property PutObjects() As PutObjectList
        Get
            PutObjects = lPutObjects
        End Get
        Set(ByVal value As PutObjectList)
            lPutObjects = value
        End Set
    End Property

    'チップレイヤーリスト
    Property Layer() As MapLayerList
        Get
            Layer = lLayer
        End Get
        Set(ByVal Value As MapLayerList)
            lLayer = Value
        End Set
    End Property

    'マップの高さ
    ReadOnly Property CampusHeight() As Integer
        Get
            CampusHeight = lCampusHeight
        End Get
    End Property

    'マップの幅
    ReadOnly Property CampusWidth() As Integer
        Get
            CampusWidth = lCampusWidth
        End Get
    End Property

    '編集ブロックの高さ
    ReadOnly Property EditHeight() As Integer
        Get
            EditHeight = lEditHeight
        End Get
    End Property

    '編集ブロックの幅
    ReadOnly Property EditWidth() As Integer
        Get
            EditWidth = lEditWidth
        End Get
    End Property

    '編集ブロックの検証用プロパティ（Campus / EditWidth）
    ReadOnly Property EditCampusHeight() As Integer
        Get
            EditCampusHeight = lEditCampusHeight
        End Get
    End Property

    '編集ブロックの検証用プロパティ（Campus / EditHeight)
    ReadOnly Property EditCampusWidth() As Integer
        Get
            EditCampusWidth = lEditCampusWidth
        End Get
    End Property

    ''' <summary>
    ''' マップグループを表す識別子
    ''' </summary>
    ''' <value>0始まり</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GroupId() As Integer
        Get
            GroupId = lGroupId
        End Get
        Set(ByVal value As Integer)
            lGroupId = value
            If lParentMapList IsNot Nothing Then
                ' Keeps the parent MapList's entry for this file in step. The entry is found by
                ' full file name on every assignment.
                lParentMapList.SearchMapInfoItemFromFilename(FullFileName).GroupId = value
            End If
        End Set
    End Property

    'マップ接続点リスト
    Property ConnectPoints() As ConnectPointList
        Get
            ConnectPoints = lConnectPoints
        End Get
        Set(ByVal Value As ConnectPointList)
            lConnectPoints = Value
        End Set
    End Property

    'マップ描画用デバイス
    Property ShowDevice() As DxDrawSet
        Get
            ShowDevice = lShowDevice
        End Get
        Set(ByVal Value As DxDrawSet)
            lShowDevice = Value
        End Set
    End Property

    'フルネーム
    ReadOnly Property FullFileName() As String
        Get
            FullFileName = lFullFileName
        End Get
    End Property

    '単純にファイル名を取得します。
    ReadOnly Property FileName() As String
        Get
            FileName = lFileName
        End Get
    End Property

    '単純にパスを取得します。
    ReadOnly Property FilePath() As String
        Get
            FilePath = lFilePath
        End Get
    End Property

    'AddonObjectのリスト
    Property MapObjects() As ObjectList
        Get
            MapObjects = lMapObjects
        End Get
        Set(ByVal value As ObjectList)
            lMapObjects = value
            ' Forwards the new list to the placed-object collection so both refer to the same
            ' ObjectList.
            If PutObjects IsNot Nothing Then
                PutObjects.ObjectList = lMapObjects
            End If
        End Set
    End Property

    'カメラなどのロックをかけるか
    ''' <summary>
    '''  カメラなどのロックをかけるための
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LockCameraEnable() As Boolean
        Get
            Return flgLockCamera
        End Get
        Set(ByVal value As Boolean)
            flgLockCamera = value
            ' Every assignment raises ChangeLockCamera, even when the value is unchanged.
            ' RenderLayers passes this flag to layers and objects for one frame and then clears
            ' it.
            ChangeLockCamera = True
        End Set
    End Property

    'ゾーン情報
    Default Property ThroughInformation(ByVal x As Integer, ByVal y As Integer) As Integer
        Get
            ' The upper bounds are exclusive, although the array is one larger in each dimension.
            ' With EditCampusWidth 20, x 0 to 19 is readable and x 20 returns TH_ERR.
            If x >= 0 And y >= 0 And x < EditCampusWidth And y < EditCampusHeight Then
                ThroughInformation = ThroughInfo(x, y)
            Else
                ThroughInformation = TH_ERR
            End If
        End Get
        Set(ByVal Value As Integer)
            If x >= 0 And y >= 0 And x < EditCampusWidth And y < EditCampusHeight Then
                ' CByte throws for values outside 0 to 255, so writing TH_ERR (-1) raises an error
                ' instead of storing it. Out-of-range coordinates are ignored silently. In edit
                ' mode the cell's marker is rebuilt so the display follows the data.
                ThroughInfo(x, y) = CByte(Value)
                If flgEdit Then
                    EditTools.MakeThroughMarker(x, y)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the first placed chip whose ChipPicture is the same MapChips instance (reference
    ''' comparison). Layers are scanned in list order, then x, then y, and the result is Nothing
    ''' when no cell uses it.
    ''' </summary>
    Public Function FindChipPict(ByRef setPict As MapChips) As PutChips
        FindChipPict = Nothing

        '各階層のマップデータをループ
        For Each Layer As MapLayer In lLayer
            For x = 0 To Layer.EditCanvasWidth
                For y = 0 To Layer.EditCanvasHeight
                    '読み込みを行う値を設定
                    If Layer.MapData(x, y) IsNot Nothing Then
                        ' The null check on the cell comes first because empty cells are stored as
                        ' Nothing.
                        If Layer.MapData(x, y).ChipPicture Is setPict Then
                            FindChipPict = Layer.MapData(x, y)
                            Exit Function
                        End If
                    End If
                Next
            Next
        Next
    End Function

    'マップサイズを設定する（未完成）
    Public Sub ChangeMapSize(ByVal setX As Integer, ByVal setY As Integer)

        ' setX and setY are block counts. Pixel size follows from the block size: for example, 30
        ' blocks of 32 pixels give a canvas width of 960.
        lEditCampusWidth = setX
        lEditCampusHeight = setY
        lCampusWidth = setX * lEditWidth
        lCampusHeight = setY * lEditHeight

        ' The camera is given the new pixel size so its range matches the resized map.
        Camera.setMapSize(lCampusWidth, lCampusHeight)

        ' The old grid is copied first because ReDim without Preserve discards the contents.
        Dim clonedThroughInfo As Byte(,) = ThroughInfo.Clone()
        ReDim ThroughInfo(setX, setY)

        'マトリクス情報の移設
        For i As Integer = 0 To lEditCampusWidth
            For ii As Integer = 0 To lEditCampusHeight
                ' Cells inside the old array keep their value, and the rest become 0. For example,
                ' growing from a 21-wide array to setX 25 zeroes columns 21 to 25.
                If i < clonedThroughInfo.GetLength(0) And ii < clonedThroughInfo.GetLength(1) Then
                    ThroughInfo(i, ii) = clonedThroughInfo(i, ii)
                Else
                    ThroughInfo(i, ii) = 0
                End If
            Next
        Next

        ' Each layer is given the same block counts, so every layer grid stays the size of the
        ' zone grid.
        For Each Layer As MapLayer In lLayer
            Layer.EditCanvasWidth = setX
            Layer.EditCanvasHeight = setY
        Next

        If flgEdit Then
            ' The markers are rebuilt because the zone array they were made for has been replaced.
            EditTools.ReSizeThroughMarker()
        End If

    End Sub

    '編集サイズを設定する
    Public Sub ChangeEditSize(ByVal setW As Integer, ByVal setH As Integer)

        ' The block counts stay the same and only the pixel size changes. For example, 20 blocks
        ' widened from 32 to 48 pixels give a canvas width of 960, and the zone grid is left as it
        ' is.
        lEditWidth = setW
        lEditHeight = setH
        lCampusWidth = lEditCampusWidth * setW
        lCampusHeight = lEditCampusHeight * setH

        Camera.setMapSize(lCampusWidth, lCampusHeight)

    End Sub

    '新しい階層を追加する
    Public Sub LayerAdd(ByVal getName As String)
        ' New layers take the map's current block counts and block size, so they line up with the
        ' zone grid.
        Layer.Add(getName, EditCampusWidth, EditCampusHeight, EditWidth, EditHeight)
    End Sub

    'マップセーブ（旧バージョン）
    Private Sub SaveMapV1()
        '先にオープン
        FileOpen(1, FullFileName, OpenMode.Binary)

        'まず、シグネチャーを書き込み
        FilePutObject(1, CMD_VER1HEAD)

        '基本情報セーブ
        FilePutObject(1, CampusWidth)
        ' Binary fields carry no names, so this order is exactly what LoadMap_V1V0 reads back. Any
        ' change must be made on both sides.
        FilePutObject(1, CampusHeight)
        FilePutObject(1, EditWidth)
        FilePutObject(1, EditHeight)
        FilePutObject(1, ThroughInfo)
        FilePutObject(1, MapChips.OutputMoveValSaveStr(MoveValInfo))
        If Camera.FocusObject IsNot Nothing Then
            FilePutObject(1, Camera.FocusObject.ID)
        Else
            ' 0 is written when there is no focus object. On load the stored value is passed to
            ' PutObjects to find the focus.
            FilePutObject(1, 0)
        End If
        FilePutObject(1, flgLockCamera)
        FilePutObject(1, GroupId)
        FilePutObject(1, lMasterLayerID)
        '予約スペース
        FilePutObject(1, "(Reserve Space)")

        'ファイル書き込み
        For i As Integer = 0 To Layer.Count - 1
            '基本のレイヤー情報保存
            FilePutObject(1, Layer.Item(i).Name)
            FilePutObject(1, Layer.Item(i).EditWidth)
            FilePutObject(1, Layer.Item(i).EditHeight)
            FilePutObject(1, Layer.Item(i).EditCanvasWidth)
            FilePutObject(1, Layer.Item(i).EditCanvasHeight)
            FilePutObject(1, Layer.Item(i).ID)

            'マップセーブ
            For x As Integer = 0 To Layer.Item(i).EditCanvasWidth - 1
                For y As Integer = 0 To Layer.Item(i).EditCanvasHeight - 1
                    'データがあるかないか確認後保存
                    If Layer.Item(i).MapData(x, y) Is Nothing Then
                        FilePutObject(1, "-")
                    ElseIf Layer.Item(i).MapData(x, y).ChipPicture Is Nothing Then
                        FilePutObject(1, "-")
                    Else
                        'データの書き込み
                        FilePutObject(1, Layer.Item(i).MapData(x, y).PicturePointX)
                        FilePutObject(1, Layer.Item(i).MapData(x, y).PicturePointY)
                        '書き込み
                        If Layer.Item(i).MapData(x, y).ChipPicture IsNot Nothing Then
                            FilePutObject(1, Layer.Item(i).MapData(x, y).ChipPicture.ID)
                        Else
                            FilePutObject(1, IDState.ID_OK)

                            Dim temperrmsg As String
                            Dim temperrmsgDescription As String

                            temperrmsg = "マップチップが存在しません。"
                            temperrmsgDescription = "位置：(" & x & ", " & y & ")" & vbCrLf & "（エラー発生場所には空のチップが保存されます。）"

                            Projects.LoadErrors.IntoError(temperrmsg, temperrmsgDescription)
                        End If
                    End If
                Next
            Next

            '後方情報
            FilePutObject(1, Layer.Item(i).Rank)
            ' Per-layer trailing data is followed by four fixed reserve strings, which the loader
            ' reads and discards.
            FilePutObject(1, Layer.Item(i).InfiniteLoopEnable)
            FilePutObject(1, Layer.Item(i).ScrollScale)
            '予約スペース
            FilePutObject(1, "(Reserve Space)")
            FilePutObject(1, "(Reserve Space)")
            FilePutObject(1, "(Reserve Space)")
            FilePutObject(1, "(Reserve Space)")
        Next

        'EndOfFile判定の書き込み
        FilePutObject(1, "[EOF]")

        'ファイルクローズ
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Writes the grid on one text line. Each value is followed by ",", each first-index group ends
    ''' with "+", and "*" ends the whole line. For example, a 2 by 2 grid of 0,1 / 2,0 becomes
    ''' "0,1,+2,0,+*".
    ''' </summary>
    Private Function SaveMatData(ByRef mat(,) As Byte) As String
        Dim sb As New System.Text.StringBuilder

        Dim i As Integer
        Dim ii As Integer
        For i = 0 To mat.GetLength(0) - 1
            For ii = 0 To mat.GetLength(1) - 1
                sb.Append(mat(i, ii))
                sb.Append(CMD_SPLIT_DATA)
            Next
            sb.Append(CMD_SPLIT_COL)
        Next
        sb.Append(CMD_SPLIT_END)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Parses the SaveMatData format one character at a time into a grid that must already be
    ''' sized. "," stores the collected digits and advances the second index, "+" moves to the next
    ''' first index, and "*" stops. For example, "0,1,+2,0,+*" fills (0,0)=0, (0,1)=1, (1,0)=2 and
    ''' (1,1)=0. A string without "*" runs past its end and throws.
    ''' </summary>
    Private Sub LoadMatData(ByRef mat(,) As Byte, ByVal inputStr As String)

        Dim col As Integer = 0
        Dim row As Integer = 0
        Dim i As Integer = 0
        Dim sb As New System.Text.StringBuilder

        While True
            Dim c As String = inputStr.Substring(i, 1)
            If c = CMD_SPLIT_DATA Then
                ' CByte rejects digit runs above 255. Extra entries beyond the array bounds throw
                ' instead of being dropped.
                mat(col, row) = CByte(sb.ToString)
                sb.Clear()
                row += 1
            ElseIf c = CMD_SPLIT_COL Then
                col += 1
                row = 0
            ElseIf c = CMD_SPLIT_END Then
                Exit While
            Else
                sb.Append(c)
            End If
            i += 1
        End While
    End Sub

    Private Sub SaveMapV2()
        ' The writer replaces any existing file. Each value goes on its own line, in the order
        ' LoadMap_V2 reads them.
        Dim wr As New System.IO.StreamWriter(FullFileName)
        'ヘッダの設定
        wr.WriteLine(CMD_VER2HEAD)
        '基本情報の保存
        wr.WriteLine(CampusWidth)
        wr.WriteLine(CampusHeight)
        wr.WriteLine(EditWidth)
        wr.WriteLine(EditHeight)
        ' The whole zone grid takes a single line, which the loader reads with one ReadLine.
        Dim sd As String = SaveMatData(ThroughInfo)
        wr.WriteLine(sd)
        ' The coefficient text may span several lines, so a terminator line follows, and the
        ' loader collects lines until it reaches that terminator.
        wr.WriteLine(MapChips.OutputMoveValSaveStr(MoveValInfo))
        wr.WriteLine(CMD_MOVEDATA_END)
        If Camera.FocusObject IsNot Nothing Then
            wr.WriteLine(Camera.FocusObject.ID)
        Else
            wr.WriteLine(0)
        End If
        ' The Boolean is written as True or False, which CBool parses on load.
        wr.WriteLine(flgLockCamera)
        wr.WriteLine(GroupId)
        ' One reserve line follows the header block, and the loader reads it into a scratch
        ' variable.
        wr.WriteLine(lMasterLayerID)
        '予約スペースの設定
        wr.WriteLine("(Reserve Space)")

        'ファイル書き込み
        For i As Integer = 0 To Layer.Count - 1
            '基本のレイヤー情報保存
            wr.WriteLine(Layer.Item(i).Name)
            wr.WriteLine(Layer.Item(i).EditWidth)
            wr.WriteLine(Layer.Item(i).EditHeight)
            wr.WriteLine(Layer.Item(i).EditCanvasWidth)
            wr.WriteLine(Layer.Item(i).EditCanvasHeight)
            wr.WriteLine(Layer.Item(i).ID)

            'マップセーブ
            For x As Integer = 0 To Layer.Item(i).EditCanvasWidth - 1
                For y As Integer = 0 To Layer.Item(i).EditCanvasHeight - 1
                    'データがあるかないか確認後保存
                    If Layer.Item(i).MapData(x, y) Is Nothing Then
                        wr.WriteLine("-")
                    ElseIf Layer.Item(i).MapData(x, y).ChipPicture Is Nothing Then
                        wr.WriteLine("-")
                    Else
                        'データの書き込み
                        wr.WriteLine(Layer.Item(i).MapData(x, y).PicturePointX)
                        wr.WriteLine(Layer.Item(i).MapData(x, y).PicturePointY)
                        '書き込み
                        If Layer.Item(i).MapData(x, y).ChipPicture IsNot Nothing Then
                            wr.WriteLine(Layer.Item(i).MapData(x, y).ChipPicture.ID)
                        Else
                            wr.WriteLine(IDState.ID_OK)

                            Dim temperrmsg As String
                            Dim temperrmsgDescription As String

                            temperrmsg = "マップチップが存在しません。"
                            temperrmsgDescription = "位置：(" & x & ", " & y & ")" & vbCrLf & "（エラー発生場所には空のチップが保存されます。）"

                            Projects.LoadErrors.IntoError(temperrmsg, temperrmsgDescription)
                        End If
                    End If
                Next
            Next

            '後方情報
            wr.WriteLine(Layer.Item(i).Rank)
            wr.WriteLine(Layer.Item(i).InfiniteLoopEnable)
            wr.WriteLine(Layer.Item(i).ScrollScale)
            '予約スペース
            wr.WriteLine("(Reserve Space)")
            wr.WriteLine("(Reserve Space)")
            wr.WriteLine("(Reserve Space)")
            wr.WriteLine("(Reserve Space)")
        Next

        'EndOfFile判定を設定
        wr.WriteLine("[EOF]")

        ' Closing flushes the buffered text. The other files are written only after this returns.
        wr.Close()
        wr.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the main map in V2, then the placed objects, connection points, camera work and hit
    ''' lines to the paths fixed in init1.
    ''' </summary>
    Public Sub SaveMap()
        'ファイルを書き込む
        SaveMapV2()

        '配置オブジェクトのセーブ
        Dim sw As New System.IO.StreamWriter(PutObjFileName)
        ' WriteLine adds a trailing line break. LoadMap reads the file back with ReadToEnd, so
        ' that break reaches InputLoadStr.
        sw.WriteLine(PutObjects.OutputSaveStr())
        sw.Close()
        sw.Dispose()


        '接続点セーブ
        lConnectPoints.Save(ConnectPointFileName)
        'カメラワーク
        lCamera.Save(CameraWorkFileName)
        '当たり判定線
        lHitLines.Save(HitLineFileName)

        'エラーが発生した場合はダイアログを表示する
        If Projects.LoadErrors.ErrorPool.Count > 0 Then
            ' Errors pooled during the save are shown once, and the pool is then cleared so the
            ' next load or save starts empty.
            Using ief As New frmInputError(Projects.LoadErrors)
                ief.ShowDialog()
            End Using
            Projects.LoadErrors.ClearErrorPool()
        End If
    End Sub

    ''' <summary>
    ''' The separators cannot occur in the decimal digits of a byte, so a zone value never needs
    ''' escaping.
    ''' </summary>
    Private Const CMD_SPLIT_DATA As String = ","
    Private Const CMD_SPLIT_COL As String = "+"
    Private Const CMD_SPLIT_END As String = "*"
    Private Const CMD_MOVEDATA_END As String = "[mmeof]"

    '旧バージョンのロード
    Private Sub LoadMap_V1V0()
        '先にオープン
        FileOpen(1, FullFileName, OpenMode.Binary)

        '読み込み用の文字列
        Dim readStr As String = ""
        'まず、シグネチャーを読み込み
        Dim headerstr As String = ""
        ' The first stored string picks the format. Anything other than the V1 header makes the
        ' method close the file and hand over to LoadMap_v0.
        FileGetObject(1, headerstr)

        'シグネチャーに応じて処理を分岐
        Select Case headerstr
            'マップ編集用ファイル
            Case CMD_VER1HEAD
                '各種パラメータを読み込み
                FileGetObject(1, lCampusWidth)
                ' Read order mirrors SaveMapV1 field by field.
                FileGetObject(1, lCampusHeight)
                FileGetObject(1, lEditWidth)
                FileGetObject(1, lEditHeight)

                '編集ブロック数を初期化
                Call SetEditCampusSize()

                '配列の初期化
                Call init2()
                ' The grids are ReDimmed after init2, because init2 only allocates missing arrays
                ' while the file's sizes must win. init2 has also created a camera sized from the
                ' loaded canvas.
                ReDim ThroughInfo(EditCampusWidth, EditCampusHeight)
                ReDim MoveValInfo(EditCampusWidth, EditCampusHeight)

                'データ読み込み
                FileGetObject(1, ThroughInfo)

                Dim moveValStr As String = ""
                FileGetObject(1, moveValStr)
                ' The coefficient grid is filled from its stored string form, and must already be
                ' sized, which the ReDim above ensures.
                MapChips.InputMoveValLoadStr(MoveValInfo, moveValStr)

                ' Only the ID is kept here. LoadMap resolves it to an object after the
                ' placed-object file is read.
                FileGetObject(1, lFocusPutObjId)
                ' Properties passed ByRef are copied back through their setters, so this raises
                ' ChangeLockCamera and GroupId goes through its setter too.
                FileGetObject(1, LockCameraEnable)
                FileGetObject(1, GroupId)
                FileGetObject(1, lMasterLayerID)

                '予約領域の読み込み
                FileGetObject(1, readStr)
                Dim reserveStr As String = ""
                Dim data As String = ""
                Dim lName As String
                Dim newlyr As MapLayer
                Dim newlyrnum As Integer = 0
                Dim layernum As Integer
                Dim chipIdx As Integer

                Do
                    'EndOfFile判定をしてみる
                    FileGetObject(1, readStr)
                    ' The "[EOF]" sentinel sits where the next layer name would be, so a layer
                    ' literally named "[EOF]" would end the read early.
                    If readStr = "[EOF]" Then Exit Do

                    lName = readStr

                    'レイヤーを新規作成
                    Dim nw, nh, ew, eh As Integer '「n」付はキャンバス、「e」付は編集ブロック
                    ' Block size is stored before canvas counts. The MapLayer constructor takes
                    ' canvas counts first, hence the reordered arguments below.
                    FileGetObject(1, ew)
                    FileGetObject(1, eh)
                    FileGetObject(1, nw)
                    FileGetObject(1, nh)
                    FileGetObject(1, layernum)

                    newlyr = New MapLayer(lName, nw, nh, ew, eh, True, lShowDevice, flgEdit, Me)
                    newlyr.ID = layernum
                    ' LoadMap cleared lLayer beforehand, so the layer just added sits at index
                    ' newlyrnum, which the code below uses to reach it.
                    Layer.Add(newlyr)

                    For x As Integer = 0 To nw - 1
                        For y As Integer = 0 To nh - 1
                            'X軸位置、あるいは空のデータ
                            FileGetObject(1, data)
                            ' "-" marks an empty cell, and any other string is the picture X
                            ' position, with Y and the chip ID following.
                            If data <> "-" Then
                                'Y軸位置
                                Dim pointY As String = ""
                                FileGetObject(1, pointY)
                                'チップの読み込み
                                FileGetObject(1, chipIdx)
                                '元もとの解像度
                                Layer.Item(newlyrnum).MapData(x, y).Width = CUShort(Layer.Item(newlyrnum).EditWidth)
                                Layer.Item(newlyrnum).MapData(x, y).Height = CUShort(Layer.Item(newlyrnum).EditHeight)
                                Layer.Item(newlyrnum).MapData(x, y).PicturePointX = CInt(data)
                                Layer.Item(newlyrnum).MapData(x, y).PicturePointY = CInt(pointY)
                                'チップの設定
                                Dim chipProv As MapChips = Projects.ChipPictures(chipIdx)

                                ' An unknown chip ID does not stop the load. The error is pooled
                                ' and the cell is cleared to Nothing, as for an empty cell.
                                If chipProv IsNot Nothing Then
                                    '設定
                                    Layer.Item(newlyrnum).MapData(x, y).ChipPicture = chipProv
                                Else
                                    Dim temperrmsgDescription As String

                                    temperrmsgDescription = "読み込もうとしたチップのID：" & chipIdx & vbCrLf & _
                                                 "位置：(" & CStr(x) & ", " & CStr(y) & ")" & vbCrLf & _
                                                 "（エラー発生場所には空のチップが設定されます。）"

                                    Projects.LoadErrors.IntoError("マップチップが存在しません。", temperrmsgDescription)

                                    Layer.Item(newlyrnum).MapData(x, y) = Nothing
                                End If

                            End If
                        Next
                    Next

                    'その他情報
                    FileGetObject(1, Layer.Item(newlyrnum).Rank)
                    ' Rank, loop flag and scroll scale are read straight into the layer's
                    ' properties through ByRef copy-back.
                    FileGetObject(1, Layer.Item(newlyrnum).InfiniteLoopEnable)
                    FileGetObject(1, Layer.Item(newlyrnum).ScrollScale)

                    '予約領域読み込み
                    FileGetObject(1, reserveStr)
                    ' Four reserve strings end each layer record, matching the writer.
                    FileGetObject(1, reserveStr)
                    FileGetObject(1, reserveStr)
                    FileGetObject(1, reserveStr)

                    newlyrnum += 1
                Loop

                'ファイルクローズ
                Call FileClose(1)
            Case Else
                'シグネチャーが別のものである場合はおそらく旧バージョン用のフォーマットであるため、旧型式の読込を試みる
                'ファイルクローズ
                Call FileClose(1)
                ' The file is closed first because LoadMap_v0 reopens it on the same file number.
                LoadMap_v0()
        End Select
    End Sub

    'レガシーサポートで今後使用することは無い
    Sub LoadMap_v0()
        '前提条件
        If Not System.IO.File.Exists(FullFileName) Then Exit Sub
        'レイヤーやマップオブジェクト情報の初期化
        lLayer.Clear()
        ' Layers and placed objects are cleared here as well, because this public method can be
        ' called directly and not only from LoadMap.
        PutObjects.Clear()

        '先にオープン
        FileOpen(1, FullFileName, OpenMode.Binary)

        'まず、シグネチャーを読み込み（旧バージョン）
        Dim headerstr As String = ""
        FileGetObject(1, Define.MapFileHeader)

        '各パラメータを読み込み
        FileGetObject(1, lCampusWidth)
        FileGetObject(1, lCampusHeight)
        FileGetObject(1, lEditWidth)
        FileGetObject(1, lEditHeight)

        '編集ブロック数を初期化
        Call SetEditCampusSize()

        '配列の初期化
        Call init2()
        ReDim ThroughInfo(EditCampusWidth, EditCampusHeight)
        ReDim MoveValInfo(EditCampusWidth, EditCampusHeight)

        Dim rnum As Integer = 0 '用レイヤーインデックス
        Dim cx As Integer = 0   '用X軸インデックス

        'データ読み込み
        Dim dat(EditCampusWidth, EditCampusHeight) As Integer
        ' This layout stores the zone grid as Integers of the same dimensions. Each value is
        ' narrowed with CByte, which throws on anything outside 0 to 255.
        FileGetObject(1, dat)
        For rnum = 0 To EditCampusWidth
            For cx = 0 To EditCampusHeight
                ThroughInfo(rnum, cx) = CByte(dat(rnum, cx))
            Next
        Next

        Dim moveValStr As String = ""
        FileGetObject(1, moveValStr)
        MapChips.InputMoveValLoadStr(MoveValInfo, moveValStr)

        ' The fields after the grid follow the same order as V1, including ByRef writes that go
        ' through the LockCameraEnable and GroupId setters.
        FileGetObject(1, lFocusPutObjId)
        FileGetObject(1, LockCameraEnable)
        FileGetObject(1, GroupId)
        FileGetObject(1, lMasterLayerID)


        '予約領域の読み込み
        FileGetObject(1, headerstr)
        Dim reserveStr As String = ""
        Dim data As String = ""
        Dim lName As String = ""
        Dim newLayer As MapLayer
        Dim newlyrnum As Integer = 0
        Dim layernum As Integer

        Do
            'EndOfFile判定をしてみる
            FileGetObject(1, headerstr)
            If headerstr = "[EOF]" Then Exit Do

            lName = headerstr

            'レイヤーを新規作成
            Dim nw, nh, ew, eh As Integer '「n」付はキャンバス、「e」付は編集ブロック
            FileGetObject(1, ew)
            FileGetObject(1, eh)
            FileGetObject(1, nw)
            FileGetObject(1, nh)
            FileGetObject(1, layernum)

            newLayer = New MapLayer(lName, nw, nh, ew, eh, True, lShowDevice, flgEdit, Me)
            newLayer.ID = layernum
            ' Indexing by newlyrnum relies on lLayer having been cleared at the start of this
            ' method.
            Layer.Add(newLayer)

            For rnum = 0 To nw - 1
                For cx = 0 To nh - 1
                    '用データ読み込み（レイヤーインデックス）
                    FileGetObject(1, data)
                    ' The same cell encoding as V1: "-" for an empty cell, otherwise X, then Y
                    ' read straight into the cell, then the chip ID.
                    If data <> "-" Then

                        '元もとの解像度
                        Layer.Item(newlyrnum).MapData(rnum, cx).Width = CUShort(Layer.Item(newlyrnum).EditWidth)
                        Layer.Item(newlyrnum).MapData(rnum, cx).Height = CUShort(Layer.Item(newlyrnum).EditHeight)
                        'X軸位置
                        Layer.Item(newlyrnum).MapData(rnum, cx).PicturePointX = CInt(data)
                        'Y軸位置
                        FileGetObject(1, Layer.Item(newlyrnum).MapData(rnum, cx).PicturePointY)
                        'チップの読み込みと設定
                        Dim chipIdx As Integer
                        FileGetObject(1, chipIdx)
                        Dim chipProv As MapChips = Projects.ChipPictures(chipIdx)

                        ' A missing chip is pooled as an error and leaves the cell as Nothing.
                        If chipProv IsNot Nothing Then
                            '設定
                            Layer.Item(newlyrnum).MapData(rnum, cx).ChipPicture = chipProv
                        Else
                            Dim temperrmsgDescription As String

                            temperrmsgDescription = "読み込もうとしたチップのID：" & chipIdx & vbCrLf & _
                                         "位置：(" & CStr(rnum) & ", " & CStr(cx) & ")" & vbCrLf & _
                                         "（エラー発生場所には空のチップが設定されます。）"

                            Projects.LoadErrors.IntoError("マップチップが存在しません。", temperrmsgDescription)

                            Layer.Item(newlyrnum).MapData(rnum, cx) = Nothing
                        End If
                    End If
                Next
            Next

            'その他情報
            FileGetObject(1, Layer.Item(newlyrnum).Rank)
            FileGetObject(1, Layer.Item(newlyrnum).InfiniteLoopEnable)
            FileGetObject(1, Layer.Item(newlyrnum).ScrollScale)

            '予約領域読み込み
            FileGetObject(1, reserveStr)
            FileGetObject(1, reserveStr)
            FileGetObject(1, reserveStr)
            FileGetObject(1, reserveStr)

            'ロード完了（レイヤー分）
            newlyrnum += 1
        Loop

        'ファイルクローズ
        FileClose(1)

        'フォーカスがあたっているオブジェクトを更新
        Camera.FocusObject = PutObjects(lFocusPutObjId)
    End Sub

    ''' <summary>
    ''' Returns True only when the file opens and its first line equals the V2 header. On False,
    ''' LoadMap falls back to the binary readers.
    ''' </summary>
    Private Function LoadMap_V2() As Boolean
        LoadMap_V2 = False

        '先にオープン
        Dim isSuccessfullyOpened As Boolean = False
        Dim stmRead As System.IO.StreamReader = Nothing
        Dim strHeader As String
        Try
            stmRead = New System.IO.StreamReader(FullFileName)
            ' Set as soon as the reader exists, so the cleanup at the end closes it whether or not
            ' the header matched.
            isSuccessfullyOpened = True
            strHeader = stmRead.ReadLine

            If strHeader = CMD_VER2HEAD Then
                ' Parsing below runs outside the Try, so an exception from a malformed value
                ' reaches the caller.
                LoadMap_V2 = True
            End If
        Catch ex As Exception
            LoadMap_V2 = False
        End Try

        If LoadMap_V2 Then
            '各種変数定義
            Dim oneLine As String = "" '1行だけ読み込む
            Dim moveValStr As String = "" '動作係数文字列
            '基本情報の読み込み
            lCampusWidth = CInt(stmRead.ReadLine)
            lCampusHeight = CInt(stmRead.ReadLine)
            lEditWidth = CInt(stmRead.ReadLine)
            lEditHeight = CInt(stmRead.ReadLine)
            '編集ブロック数を初期化
            Call SetEditCampusSize()
            '配列の初期化
            Call init2()
            ' The grids are resized after init2 so the loaded block counts decide their size.
            ReDim ThroughInfo(EditCampusWidth, EditCampusHeight)
            ReDim MoveValInfo(EditCampusWidth, EditCampusHeight)
            'ゾーン情報
            oneLine = stmRead.ReadLine
            LoadMatData(ThroughInfo, oneLine)
            '動作係数情報
            Do
                ' Lines are joined with a CRLF after each one until the terminator line. For
                ' example, stored lines "a" and "b" come back as "a" CRLF "b" CRLF.
                oneLine = stmRead.ReadLine
                If oneLine = CMD_MOVEDATA_END Then
                    Exit Do
                Else
                    moveValStr &= oneLine & vbCrLf
                End If
            Loop
            MapChips.InputMoveValLoadStr(MoveValInfo, moveValStr)

            ' The four header fields come after the coefficient block, in the order SaveMapV2
            ' writes them.
            lFocusPutObjId = CInt(stmRead.ReadLine)
            LockCameraEnable = CBool(stmRead.ReadLine)
            GroupId = CInt(stmRead.ReadLine)
            lMasterLayerID = CInt(stmRead.ReadLine)
            ' Discards the reserve line written after the header fields.
            oneLine = stmRead.ReadLine
            '次に来るのは簡易EOF判定、あるいは新しい階層(文字列)
            Dim op As Integer = 0 '求インデックス
            Dim cy As Integer = 0   '用Y軸インデックス
            Dim lName As String = "" '用レイヤー名
            Dim newLayer As MapLayer '用新レイヤー
            ' Like newlyrnum in the binary readers, this is the index of the layer being read,
            ' which is valid because lLayer starts empty.
            Dim layercount As Integer = 0 '求フレームインデックス 

            Do
                'EndOfFile判定をしてみる
                oneLine = stmRead.ReadLine
                If oneLine = "[EOF]" Then Exit Do

                lName = oneLine
                'レイヤーを新規作成
                Dim lEditCanvasWidth As Integer
                Dim lEditCanvasHeight As Integer
                Dim lEditedWidth As Integer
                Dim lEditedHeight As Integer
                Dim lLayerID As Integer '求レイヤーＩＤ

                ' Block size precedes canvas counts on disk. The constructor below takes canvas
                ' counts first.
                lEditedWidth = CInt(stmRead.ReadLine)
                lEditedHeight = CInt(stmRead.ReadLine)
                lEditCanvasWidth = CInt(stmRead.ReadLine)
                lEditCanvasHeight = CInt(stmRead.ReadLine)
                lLayerID = CInt(stmRead.ReadLine)

                newLayer = New MapLayer(lName, lEditCanvasWidth, lEditCanvasHeight, lEditedWidth, lEditedHeight, True, lShowDevice, flgEdit, Me)
                newLayer.ID = lLayerID

                Layer.Add(newLayer)

                For op = 0 To lEditCanvasWidth - 1
                    For cy = 0 To lEditCanvasHeight - 1
                        '用データ読み込み（レイヤーインデックス）
                        oneLine = stmRead.ReadLine
                        ' "-" is an empty cell. Otherwise this line is X, and the next two lines
                        ' are Y and the chip ID.
                        If oneLine <> "-" Then

                            Dim rnum As String = ""
                            'Y軸位置
                            rnum = stmRead.ReadLine
                            'チップの読み込み
                            Dim chipIdx As Integer = CInt(stmRead.ReadLine)
                            '元もとの解像度
                            Layer.Item(layercount).MapData(op, cy).Width = CUShort(Layer.Item(layercount).EditWidth)
                            ' Each filled cell takes the layer's block size as its own width and
                            ' height.
                            Layer.Item(layercount).MapData(op, cy).Height = CUShort(Layer.Item(layercount).EditHeight)
                            'X軸位置
                            Layer.Item(layercount).MapData(op, cy).PicturePointX = CInt(oneLine)
                            Layer.Item(layercount).MapData(op, cy).PicturePointY = CInt(rnum)
                            'チップの設定
                            Dim chipProv As MapChips = Projects.ChipPictures(chipIdx)
                            ' An unknown chip ID is pooled as an error, and the cell is set to
                            ' Nothing so the load can go on.
                            If chipProv IsNot Nothing Then
                                '設定
                                Layer.Item(layercount).MapData(op, cy).ChipPicture = chipProv
                            Else
                                Dim errorTitle As String, errorDescription As String
                                errorTitle = "マップチップが存在しません。"
                                errorDescription = "読み込もうとしたチップのID：" & chipIdx & vbCrLf & _
                                                "位置：(" & CStr(op) & ", " & CStr(cy) & ")" & vbCrLf & _
                                                "（エラー発生場所には空のチップが設定されます。）"

                                Projects.LoadErrors.IntoError(errorTitle, errorDescription)

                                Layer.Item(layercount).MapData(op, cy) = Nothing
                            End If
                        End If
                    Next
                Next

                'その他情報
                Layer.Item(layercount).Rank = CInt(stmRead.ReadLine)
                ' CBool parses the True or False text, and CDbl parses the scale in the current
                ' culture, the same culture WriteLine used.
                Layer.Item(layercount).InfiniteLoopEnable = CBool(stmRead.ReadLine)
                Layer.Item(layercount).ScrollScale = CDbl(stmRead.ReadLine)
                '予約領域読み込み
                moveValStr = stmRead.ReadLine
                ' The four reserve lines are read into a scratch variable and ignored.
                moveValStr = stmRead.ReadLine
                moveValStr = stmRead.ReadLine
                moveValStr = stmRead.ReadLine
                'ロード完了（レイヤー分）
                layercount += 1
            Loop

        End If

        'ファイルクローズ
        If isSuccessfullyOpened And (stmRead IsNot Nothing) Then
            ' Close errors are swallowed, so the method still returns its header result.
            Try
                stmRead.Close()
                stmRead.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Function

    ''' <summary>
    ''' With no file, the map stays as constructed. For the loading constructor that means no camera
    ''' or zone arrays, since init2 runs only inside the loaders.
    ''' </summary>
    Public Sub LoadMap()
        '前提条件
        If Not System.IO.File.Exists(FullFileName) Then Exit Sub
        'レイヤーやマップオブジェクト情報の初期化
        lLayer.Clear()
        ' Existing layers and objects are dropped first. Every loader appends layers and addresses
        ' them by a counter starting at 0.
        PutObjects.Clear()

        ' V2 is tried first, and only a file without the V2 header goes to the binary readers.
        If Not LoadMap_V2() Then
            LoadMap_V1V0()
        End If

        ' Placed objects are read only when an ObjectList is attached. The camera focus is
        ' resolved after this block, so the ID read from the map file can find a loaded object.
        If lMapObjects IsNot Nothing Then
            If System.IO.File.Exists(PutObjFileName) Then
                '配置オブジェクトの読み込み
                Dim sr As New System.IO.StreamReader(PutObjFileName)
                Dim datstr As String = sr.ReadToEnd
                sr.Close()
                sr.Dispose()
                PutObjects.InputLoadStr(datstr)
            End If
        End If
        'フォーカスがあたっているオブジェクトを更新
        Camera.FocusObject = PutObjects(lFocusPutObjId)

        '接続点ロード
        ConnectPoints.Load(ConnectPointFileName)
        'カメラワークロード
        lCamera.Load(CameraWorkFileName)

        '当たり判定線のロード
        lHitLines.Load(HitLineFileName)

        'ロード時にエラーが発生した場合はダイアログを表示する
        If Projects.LoadErrors.ErrorPool.Count > 0 Then
            ' Errors pooled during the load are shown in one dialog, then cleared so they are not
            ' shown again.
            Using ief As New frmInputError(Projects.LoadErrors)
                ief.ShowDialog()
            End Using
            Projects.LoadErrors.ClearErrorPool()
        End If
    End Sub

    '画面内オブジェクトのリスト
    Public Function ObjectsInCamera() As CounterList(Of MapPutObject)

        ' Builds a new list on each call.
        ObjectsInCamera = New CounterList(Of MapPutObject)

        Dim i As Integer

        'レイヤーを調べる
        For i = 0 To PutObjects.Count - 1
            ' An object counts as inside only when its X,Y point lies strictly inside the camera
            ' rectangle; its size is ignored. With camera X 100 and RenderWidth 640, X 101 to 739
            ' is inside, while 100 and 740 are not.
            If Camera.X < PutObjects.Item(i).X And Camera.X + Camera.RenderWidth > PutObjects.Item(i).X And _
                Camera.Y < PutObjects.Item(i).Y And Camera.Y + Camera.RenderHeight > PutObjects.Item(i).Y Then
                ObjectsInCamera.Add(PutObjects.Item(i))
            End If
        Next

    End Function

    'レイヤーのレンダリングオフセットをセット
    Public Sub SetRenderOffset(ByVal setX As Integer, ByVal setY As Integer)
        'レイヤーを調べる
        For i As Integer = 0 To Layer.Count - 1
            For x As Integer = 0 To Layer.Item(i).EditCanvasWidth - 1
                For y As Integer = 0 To Layer.Item(i).EditCanvasHeight - 1
                    ' Cell positions come from the map's block size, not the layer's. For example,
                    ' offset 10, block 32 and x 3 give Left 106. Every cell object must exist
                    ' here.
                    Layer.Item(i).MapData(x, y).Left = setX + (x * EditWidth)
                    Layer.Item(i).MapData(x, y).Top = setY + (y * EditHeight)
                Next
            Next
        Next

    End Sub

    'アルファ値を設定
    Public Sub SetAlphaForAll(ByRef setAlpha As Integer)
        '全レイヤー
        For i As Integer = 0 To lLayer.Count - 1
            ' The value is only read, so passing it ByRef has no effect on the caller.
            lLayer.Item(i).Alpha = setAlpha
        Next

        '全配置オブジェクト
        For i As Integer = 0 To lPutObjects.Count - 1
            lPutObjects.Item(i).Alpha = setAlpha
        Next


    End Sub

    '配置オブジェクトの頂点の初期化
    Public Sub InitializePutObjectVertex()
        '配置オブジェクトの処理
        For Each item As MapPutObject In lPutObjects
            ' Each placed object recomputes its vertices, which may be needed after device or size
            ' changes.
            item.UpdateVertex()
        Next
    End Sub

    '※マップチップ
    '配置されたマップチップの頂点の初期化
    Public Sub InitializePutChipsVertex()
        '各階層の頂点気の初期化
        For Each item As MapLayer In lLayer
            ' Each layer refreshes its chip vertices. The zone markers follow, but only in edit
            ' mode, where EditTools exists.
            item.InitializePutObjectVertex()
        Next

        'ゾーンなどのマーカーの初期化
        If EditTools IsNot Nothing Then
            EditTools.MakeAllMarker()
        End If
    End Sub

#Region "描画処理"
    'レイヤーのソート結果を受け取る
    Public ReadOnly Property ObjectSortList(ByVal index As Integer) As CounterList(Of MapPutObject)
        Get
            ' The index is a position in Rank order, not a layer index: 0 is the lowest-Rank
            ' layer, and SortLayerIndex maps positions to layers.
            Return lObjectSortList(index)
        End Get
    End Property

    Public ReadOnly Property ObjectSortListLength() As Integer
        Get
            ' The array is created on the first RenderLayers call, so this value is only available
            ' after that.
            Return lObjectSortList.Length
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds SortLayerIndex and a fresh, empty bucket array. The array has Layer.Count + 1 slots
    ''' because VB takes an upper bound, and the last slot stays Nothing.
    ''' </summary>
    Private Sub SetRenderLayerRank()
        '一度クリア
        SortLayerIndex.Clear()

        If lObjectSortList IsNot Nothing Then
            lObjectSortList = Nothing
        End If

        '配列生成
        lObjectSortList = New CounterList(Of MapPutObject)(Layer.Count) {}


        Dim i As Integer '求インデックス Layerのrank順に並んだキー
        Dim o As Integer '求内部インデックス
        Dim tVal As Integer '再求値

        '初期化（指定のインデックスで初期化）
        For i = 0 To Layer.Count - 1
            '初期化
            lObjectSortList(i) = New CounterList(Of MapPutObject)
            '順番を記録
            SortLayerIndex.Add(i)
        Next

        ' Exchange sort ascending by Rank, and not stable. For example, layers with Ranks 2, 0, 1
        ' end up as index order 1, 2, 0. RenderLayers walks this order, so higher-Rank layers are
        ' drawn later.
        For i = 0 To SortLayerIndex.Count - 1
            For o = i To SortLayerIndex.Count - 1
                If Layer.Item(SortLayerIndex(i)).Rank > Layer.Item(SortLayerIndex(o)).Rank Then
                    tVal = SortLayerIndex(o)
                    SortLayerIndex(o) = SortLayerIndex(i)
                    SortLayerIndex(i) = tVal
                End If
            Next
        Next

    End Sub

    ''' <summary>配置オブジェクトの描画順を設定する</summary>
    ''' <param name="putObj">順番を割り当てたい配置オブジェクト</param>
    ''' <remarks>配置オブジェクトに適切な順番を割り当てて、レイヤーへ配置する。順番はPutObjectのソートに準じる。
    ''' このメソッドはパフォーマンスに悪影響を及ぼす可能性がある。</remarks>
    Public Sub SetRenderPutObjRank(ByVal putObj As MapPutObject)
        ' Repositions one object without rebuilding every bucket.
        Dim tLayerList As List(Of MapPutObject) = Nothing

        ' Before the first frame no buckets exist, and the first RenderLayers call includes every
        ' object anyway.
        If flgFirstRender Then Exit Sub

        If SortLayerIndex.Count = 0 Then Return

        '古いオブジェクトを取り除く
        If lObjectSortList IsNot Nothing Then
            ' The object is removed from every bucket, since its LayerID may have changed. The
            ' Nothing check covers the spare last slot.
            For i As Integer = 0 To lObjectSortList.Length - 1
                If lObjectSortList(i) IsNot Nothing Then
                    lObjectSortList(i).Remove(putObj)
                End If
            Next
        End If

        For i As Integer = 0 To Layer.Count - 1
            ' Buckets are indexed by sorted position, so the layer is found through
            ' SortLayerIndex, and the bucket at that same position is used.
            If Layer.Item(SortLayerIndex.Item(i)).ID = putObj.LayerID Then
                tLayerList = lObjectSortList(i)
                Exit For
            End If
        Next

        ' When no layer has the object's LayerID, the object stays out of every bucket.
        If tLayerList Is Nothing Then Return

        'thisListの後方から比較
        For i As Integer = tLayerList.Count - 1 To -1 Step -1
            ' Scans from the end and inserts right after the last entry whose RenderRank is not
            ' above putObj's. For example, with ranks [1, 3, 3, 5], a rank 3 object goes to index
            ' 3, after the existing 3s. With no such entry (or an empty list) it goes to index 0.
            If i < 0 OrElse tLayerList(i).RenderRank <= putObj.RenderRank Then
                '挿入
                Try
                    ' Insert past the end throws, in which case the object is appended instead.
                    tLayerList.Insert(i + 1, putObj)
                Catch
                    tLayerList.Add(putObj)
                End Try
                '追記完了
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' オブジェクトのレンダーランクをレイヤーに仕分ける
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetRenderPutObjRank()
        '3次元配列を作成…アイテムリストをレンダーランクで仕分け -> ソート ->
        Dim rankedLayer As New List(Of List(Of MapPutObject))()
        ' rankedLayer groups this layer's objects by RenderRank in PutObjects order.
        ' rankedLayerIndex holds, per group, the next object still to be placed.
        Dim rankedLayerIndex As New List(Of Integer)

        Dim i As Integer, ii As Integer
        Dim chk As Boolean
        Dim iii As Integer
        Dim tlist As List(Of MapPutObject)
        Dim tii As Integer
        Dim tPutObj As MapPutObject

        For lyrNum As Integer = 0 To Layer.Count - 1
            '全クリア -> 再度初期化
            lObjectSortList(lyrNum).Clear()
            ' The grouping lists are reused for each layer, so they are cleared first.
            rankedLayer.Clear()
            rankedLayerIndex.Clear()


            'レイヤーごとのリストを作る…レンダー順の検証用
            For i = 0 To PutObjects.Count - 1
                If Layer.Item(SortLayerIndex.Item(lyrNum)).ID = PutObjects.Item(i).LayerID Then
                    'まず1次元のリストに放り込む
                    lObjectSortList(lyrNum).Add(PutObjects.Item(i))
                    'レンダーランクによる多次元配列に仕分ける
                    chk = False
                    '一度探す
                    For ii = 0 To rankedLayer.Count - 1
                        ' A group's rank is taken from its first member, and each new rank opens a
                        ' group whose cursor starts at 0.
                        If rankedLayer.Item(ii)(0).RenderRank = PutObjects.Item(i).RenderRank Then
                            '既存のランクなので追加
                            chk = True
                            rankedLayer.Item(ii).Add(PutObjects.Item(i))
                            Exit For
                        End If
                    Next

                    If Not chk Then
                        'あたらしいランクなので追加
                        tlist = New List(Of MapPutObject)
                        tlist.Add(PutObjects.Item(i))
                        rankedLayer.Add(tlist)
                        rankedLayerIndex.Add(0)
                    End If
                End If
            Next
            '仕分け結果のソート
            lObjectSortList(lyrNum).Sort()

            'マップオブジェクトのリストのソートを施す
            For ii = 0 To lObjectSortList(lyrNum).Count - 1
                ' After Sort, every position holding a given RenderRank is refilled in turn with
                ' that rank's objects in PutObjects order. For example, A(1), B(0), C(1) sorted to
                ' B, C, A becomes B, A, C.
                For tii = 0 To rankedLayer.Count - 1
                    If lObjectSortList(lyrNum).Item(ii).RenderRank = rankedLayer.Item(tii)(0).RenderRank Then
                        ' When the position does not already hold the expected object, that object
                        ' is found elsewhere in the bucket and swapped in. The group's cursor then
                        ' advances.
                        If lObjectSortList(lyrNum).Item(ii) IsNot rankedLayer.Item(tii).Item(rankedLayerIndex.Item(tii)) Then
                            'アイテムの交換
                            For iii = 0 To lObjectSortList(lyrNum).Count - 1
                                If lObjectSortList(lyrNum).Item(iii) Is rankedLayer.Item(tii).Item(rankedLayerIndex.Item(tii)) Then
                                    '入れ替え
                                    tPutObj = lObjectSortList(lyrNum).Item(ii)
                                    lObjectSortList(lyrNum).Item(ii) = lObjectSortList(lyrNum).Item(iii)
                                    lObjectSortList(lyrNum).Item(iii) = tPutObj
                                End If
                            Next
                        End If
                        rankedLayerIndex.Item(tii) += 1
                    End If
                Next
            Next

        Next

    End Sub

    ''' <summary>
    ''' After the first frame, adding a chip rebuilds every bucket, but not the layer order. Before
    ''' that, the first render builds them all.
    ''' </summary>
    Public Sub AddPutChip()
        '初回処理中の判定
        If Not flgFirstRender Then
            SetRenderPutObjRank()
        End If
    End Sub

    ''' <summary>
    ''' レイヤーの描画を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RenderLayers()
        ' Draws the layers in Rank order, each followed by the objects in its bucket. Each call
        ' then increments FrameCounter, clears the one-frame ChangeLockCamera signal and ends the
        ' first-render phase.
        Dim cLayer As MapCamera = Camera
        '変数定義
        Dim tmpx As Integer
        Dim tmpy As Integer
        Dim chk As Boolean
        Dim i As Integer
        Dim n As Integer
        Dim ii As Integer '求インデックス

        With cLayer
            ' The far edges passed to RenderChips come from the render size in edit mode and from
            ' the camera size otherwise.
            If flgEdit Then
                tmpx = .X + .RenderWidth
                tmpy = .Y + .RenderHeight
            Else
                tmpx = .X + .Width
                tmpy = .Y + .Height
            End If
        End With

        'カメラロックの判定
        chk = True
        '初回描画のチェック
        If flgEdit Or flgFirstRender Then
            'レイヤーのソート
            SetRenderLayerRank()
            'オブジェクトのレンダーランクリストを作成
            SetRenderPutObjRank()
        End If

        'まずはレイヤーごと
        For ii = 0 To Layer.Count - 1
            ' ii is the sorted position, which indexes lObjectSortList. i is the real layer index.
            i = SortLayerIndex.Item(ii)
            If Layer.Item(i).flgDrawEnable Then
                'オブジェクトのリストを参照
                Layer.Item(i).RenderChips(Camera.X, Camera.Y, tmpx, tmpy, ChangeLockCamera, flgLockCamera)
                'レンダー
                For n = 0 To lObjectSortList(ii).Count - 1
                    ' The For bound is fixed when the loop starts, so this guard stops it once
                    ' removals have shortened the list.
                    If lObjectSortList(ii).Count <= n Then Exit For
                    ' Objects marked dead are dropped from the bucket during drawing instead of
                    ' being rendered.
                    If Not lObjectSortList(ii).Item(n).DeathFlag Then
                        'レンダリング
                        If Not flgEdit Then
                            lObjectSortList(ii).Item(n).Render(ChangeLockCamera, flgLockCamera)
                        Else
                            ' In edit mode objects are never drawn camera-locked, whatever
                            ' LockCameraEnable says.
                            lObjectSortList(ii).Item(n).Render(ChangeLockCamera, False)
                        End If
                        '当たり判定描画
                        If flgShowHitRect Then
                            ' Hit rectangles are drawn relative to the object's X,Y position.
                            For i2 As Integer = 0 To lObjectSortList(ii).Item(n).lHitRects.Count - 1
                                lObjectSortList(ii).Item(n).lHitRects.Item(i2).Render(lShowDevice, lObjectSortList(ii).Item(n).X, lObjectSortList(ii).Item(n).Y)
                            Next

                            '当たり判定線をレンダリング
                            lHitLines.Render(lShowDevice)
                        End If
                    Else
                        '存在チェック
                        lObjectSortList(ii).RemoveAt(n)
                        ' Stepping back compensates for RemoveAt shifting the next object into
                        ' slot n. For example, removing index 1 of 3 puts the old index 2 at 1,
                        ' and that slot is visited next.
                        n -= 1
                    End If
                Next
            End If
        Next

        'フレームカウントアップ
        lFrameCounter += 1
        'カメラロック変更の判定を上書き
        ChangeLockCamera = False
        '初回描画フラグを折る
        flgFirstRender = False
    End Sub
#End Region


#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Repeated calls do nothing. Owned layers, objects, camera and edit tools are disposed
        ' only when disposing is True. MapObjects is released but not disposed.
        If Not Me.disposedValue Then
            If disposing Then
                If lLayer IsNot Nothing Then lLayer.Dispose()
                If lPutObjects IsNot Nothing Then lPutObjects.Dispose()
                If lCamera IsNot Nothing Then lCamera.Dispose()
                If EditTools IsNot Nothing Then EditTools.Dispose()
            End If

            ThroughInfo = Nothing
            MoveValInfo = Nothing
            lMapObjects = Nothing
            lPutObjects = Nothing
            EditTools = Nothing
            lLayer = Nothing
            lConnectPoints = Nothing
            lCamera = Nothing

            lShowDevice = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' The finalizer call is skipped because the cleanup has already run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
