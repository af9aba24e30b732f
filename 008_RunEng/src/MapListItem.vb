''' <summary>
''' Describes one map file and holds what is needed to build its Maps object later: the path split
''' into parts, the object list, the draw and edit flags and the owning MapList. NewMap creates the
''' Maps object, gives it a new string tag and the object list, and copies its group ID back here.
''' Disposing only drops the reference to the object list.
''' </summary>
Public Class MapListItem : Implements IManageListItem : Implements IDisposable
    Public FullFileName As String
    Public FileName As String
    Public FilePath As String
    ''' <summary>
    ''' -1 until NewMap copies the group ID from a created map.
    ''' </summary>
    Public GroupId As Integer = -1
    Public PictureRootPath As String

    Private lID As Integer
    Private flgEdit As Boolean
    Public flgDrawEnable As Boolean

    Private Objects As ObjectList

    Private ParentMapList As MapList 'マップが生成された大元のMapListを保持する

    Private STRTAG_NONE As String = "[tagnone]"
    ''' <summary>
    ''' Starts as the placeholder tag until MapList.Add or NewMap replaces it.
    ''' </summary>
    Public StringTag As String = STRTAG_NONE

    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property

    Public Sub New(ByVal getFileName As String, ByVal getPictureRootPath As String, ByVal MapObjects As ObjectList, ByVal getDrawEn As Boolean, ByVal getEditMode As Boolean, ByVal setParentMapList As MapList)
        ParentMapList = setParentMapList
        FullFileName = getFileName
        PictureRootPath = getPictureRootPath
        ' For a path such as maps\town.map, FileName becomes town and FilePath becomes maps.
        FileName = IO.Path.GetFileNameWithoutExtension(FullFileName)
        FilePath = IO.Path.GetDirectoryName(FullFileName)
        flgDrawEnable = getDrawEn
        flgEdit = getEditMode
        Objects = MapObjects
    End Sub
    ''' <summary>
    ''' Maps オブジェクトを生成します
    ''' </summary>
    ''' <param name="cWidth">マップ横幅に対する配置パーツの数</param>
    ''' <param name="cHeight">マップ縦幅に対する配置パーツの数</param>
    ''' <param name="eWidth">配置パーツ横幅</param>
    ''' <param name="eHeight">配置パーツ縦幅</param>
    ''' <returns>Maps オブジェクトを返します。</returns>
    Public Function NewMap(ByVal cWidth As Integer, ByVal cHeight As Integer, ByVal eWidth As Integer, ByVal eHeight As Integer, ByVal setDevice As DxDrawSet) As Maps
        ' Each call replaces StringTag, so a tag set earlier by MapList.Add is not the one passed
        ' to the new map.
        StringTag = CommonProc.CreateStrTag.CreateStringTag()
        NewMap = New Maps(lID, StringTag, flgEdit, FullFileName, cWidth, cHeight, eWidth, eHeight, flgDrawEnable, setDevice, ParentMapList)
        NewMap.MapObjects = Objects
        GroupId = NewMap.GroupId

    End Function

    Public Sub DisposeMap()

    End Sub

#Region "デストラクタ"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' アイテムは明示的に削除する必要があります
    ' IDisposable を実装するクラスは Dispose を呼び出す必要があります
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Only the reference is cleared; the ObjectList itself is not disposed here.
            Objects = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic はこのコードを、削除可能なパターンを正しく実装できるように追加しました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


#Region "イベント"
    Public Event Load(ByVal sender As Object, ByVal e As EventArgs)
#End Region
End Class
