' Base for the routes that move an object. It keeps the editable list of MoveParam steps, the
' route's options and end position, and the moving item that Invoke drives. Subclasses supply the
' route itself: Invoke reports Doing or Finish on each call, RenderLine draws the path,
' InputLoadStr and OutputSaveStr save it, MakeReverseRoute builds the way back and DeepClone
' copies it. Dispose clears the shared fields first and then hands over to the subclass's
' OnDispose.
Option Explicit On
Option Strict On
Imports DxLib
Imports DxLibDLL

''' <summary>
''' lMoveItem is NonSerialized, so serializing a route leaves the moving item out.
''' </summary>
<System.Serializable()> Public MustInherit Class RouteStack
    Implements IManageListItem, ICloneable, IDisposable
    Public Enum AcceptInfo
        OK
        Err
    End Enum
    Private RunPoint As Integer = 0
    ''' <summary>
    ''' Public, and set to Nothing by Dispose, so it cannot be used after the route is disposed.
    ''' </summary>
    Public lEditListItem As New CounterList(Of MoveParam)
    Private lAnimationID As Integer 'ユーザ用に使用可能
    Private lName As String 'ユーザ用に使用可能
    ''' <summary>
    ''' The ID property ignores writes, so only this class and its subclasses set the ID, through
    ''' this field.
    ''' </summary>
    Protected lID As Integer '管理用ID    
#Region "プレイヤー会話処理用"
    'ルートを読む際の必要条件
    Private lVisible As Boolean = True '画面描画をするかどうか

    Protected lNextEventStartId As Integer = -1 'Read全てが完了した際に実行するイベントのID DB内のIDを指定 -1で未設定
    Private lAbsoluteProhibit As Boolean = False '終了前に接触(or非接触)によるDataBaseのイベントIDの強制変更を許可するか
#End Region
    Private lEditMode As Boolean = False  'イベント設定プロパティで編集可能かどうか
    Protected lReverseItemParent As RouteStack = Nothing 'リバースルートの場合自分の親ルートを格納

    Protected lEndMode As EndModeType
    Public Enum EndModeType
        Hit
        None
    End Enum
    Protected lAutoSlowDown As Boolean = True '自動で終点で減速を実施するか
    Private lReverseRoute As Boolean = False '往復ありかなしか
    ''' <summary>
    ''' WithEvents means assigning through MoveItem detaches handlers from the old item and attaches
    ''' them to the new one. This lets a subclass handle Hit with a Handles clause.
    ''' </summary>
    <NonSerialized()> Protected WithEvents lMoveItem As IRouteControlParts
    Protected lLineColor As Integer = &HFF0000 '初期値 青
    Private lPositionUnit As PositionUnitMode = PositionUnitMode.Relativity
    Public Enum PositionUnitMode
        Relativity      '相対
        Absolute        '絶対
    End Enum
    Public Const ROUTE_POINT_WIDTH As Integer = 10
    Public Const ROUTE_POINT_HEIGHT As Integer = 10

    Public MustOverride Function CursorPointCheck(ByVal eX As Integer, ByVal eY As Integer) As Vector
    Public MustOverride ReadOnly Property RouteName() As String

    ''' <summary>
    ''' Passes the edit to ChangeEditValue. The base version returns Nothing, which for this enum is
    ''' 0, that is OK, so routes that do not override it accept every edit.
    ''' </summary>
    Public Function AcceptEdit(ByVal index As Integer) As AcceptInfo
        Return ChangeEditValue(index)
    End Function

    Protected Overridable Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
        Return Nothing
    End Function

    Public Overridable Sub EndEditVector(ByVal editVec As Vector)

    End Sub

    Public MustOverride Function MakeReverseRoute() As RouteStack

    Public MustOverride Function MakeReverseRoute(ByVal StartX As Integer, ByVal StartY As Integer) As RouteStack

    Public MustOverride Sub InputLoadStr(ByVal str As String) '读み込み文字列を当てはめる
    Public MustOverride Function OutputSaveStr() As String

    Public MustOverride ReadOnly Property EndPositionVecEnable() As Boolean

    Public MustOverride Function DeepClone() As RouteStack

    ''' <summary>
    ''' Called by Dispose after lEditListItem and lMoveItem are already Nothing, so overrides must
    ''' not use them.
    ''' </summary>
    Public MustOverride Sub OnDispose(ByVal disposing As Boolean)

    Public Overridable Sub InitializeEdit()

    End Sub

    Public Overridable Sub ShowSettingInfo()

    End Sub

    Public Overridable Sub RenderLine(ByVal ShowDevice As DxDrawSet, ByVal startX As Integer, ByVal startY As Integer)

    End Sub

    Public Overridable Sub RenderLine(ByVal ShowDevice As DxDrawSet, ByVal startX As Integer, ByVal startY As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer)

    End Sub

    Public Overridable Sub RouteRefresh()

    End Sub

    Public Overridable Sub RouteEnd()

    End Sub

    Public MustOverride Function Invoke() As IRouteStackInvoke.ResultRoute

    Public Overridable Sub ChangeEditMode(ByVal setEditMode As Boolean)

    End Sub

    Public MustOverride Function CreateMe(ByVal setEditMode As Boolean) As RouteStack 'ToRunEng的な役割を担うもの

    Public Overridable Sub HitTrafficRect()

    End Sub

    Public MustOverride Sub RenderLine(ByVal lShowDevice As DxDrawSet)

    Public Property ReverseItemParent As RouteStack
        Get
            Return lReverseItemParent
        End Get
        Set(ByVal value As RouteStack)
            lReverseItemParent = value
        End Set
    End Property

    ''' <summary>
    ''' The field is stored before ChangeEditMode runs, so an override already reads the new value
    ''' from EditMode.
    ''' </summary>
    Public Property EditMode() As Boolean
        Get
            Return lEditMode
        End Get
        Set(ByVal value As Boolean)
            lEditMode = value
            ChangeEditMode(value)
        End Set
    End Property

    Public Property AbsoluteProhibit() As Boolean
        Get
            Return Me.lAbsoluteProhibit
        End Get
        Set(ByVal value As Boolean)
            Me.lAbsoluteProhibit = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return Me.lVisible
        End Get
        Set(ByVal value As Boolean)
            Me.lVisible = value
        End Set
    End Property

    Public Property NextEventStartId() As Integer
        Get
            Return Me.lNextEventStartId
        End Get
        Set(ByVal value As Integer)
            Me.lNextEventStartId = value
        End Set
    End Property


    Public Property AnimationID() As Integer
        Get
            Return Me.lAnimationID
        End Get
        Set(ByVal value As Integer)
            Me.lAnimationID = value
        End Set
    End Property

    Public Property EndMode() As EndModeType
        Get
            Return lEndMode
        End Get
        Set(ByVal Value As EndModeType)
            lEndMode = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me.lName
        End Get
        Set(ByVal value As String)
            Me.lName = value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards the value, so writes through IManageListItem leave the ID unchanged.
    ''' </summary>
    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return Me.lID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property PositionUnit() As PositionUnitMode
        Get
            Return lPositionUnit
        End Get
        Set(ByVal value As PositionUnitMode)
            lPositionUnit = value
        End Set
    End Property

    Public Property AutoSlowDown() As Boolean
        Get
            Return lAutoSlowDown
        End Get
        Set(ByVal value As Boolean)
            lAutoSlowDown = value
        End Set
    End Property

    Public Property ReverseRoute() As Boolean
        Get
            Return lReverseRoute
        End Get
        Set(ByVal value As Boolean)
            lReverseRoute = value
        End Set
    End Property

    Public Property EndPositionVec() As Vector
        Get
            Return lEndPositionVector
        End Get
        Set(ByVal Value As Vector)
            lEndPositionVector = Value
        End Set
    End Property

    Public Property MoveItem() As IRouteControlParts
        Get
            Return lMoveItem
        End Get
        Set(ByVal Value As IRouteControlParts)
            lMoveItem = CType(Value, IRouteControlParts)
        End Set
    End Property

    ''' <summary>
    ''' Declared after the properties, but initialized with the other fields before any constructor
    ''' body runs.
    ''' </summary>
    Protected lEndPositionVector As New Vector(0.0, 0.0)

    ''' <summary>
    ''' MemberwiseClone copies field values only, so the copy shares whatever objects the fields
    ''' refer to. DeepClone is the subclass's full copy.
    ''' </summary>
    Private Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ''' <summary>
    ''' Empties the step list entry by entry, drops it and the moving item, then calls OnDispose.
    ''' disposedValue makes later calls skip all of this.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Dim i As Integer
            For i = 0 To Me.lEditListItem.Count - 1
                Me.lEditListItem.Item(i) = Nothing
            Next
            Me.lEditListItem.Clear()
            Me.lEditListItem = Nothing
            Me.lMoveItem = Nothing
            Me.OnDispose(disposing)
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
