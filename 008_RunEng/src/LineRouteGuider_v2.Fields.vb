''' <summary>
''' 直線移動を行う、ガイダンスクラス v2(設定値、実行中の計算用バッファと省略形のコンストラクタ)
''' </summary>
''' <remarks></remarks>
Partial Public Class LineRouteGuider_v2

    ''' <summary>
    ''' Differs from LineRouteGuider's ROUTE_NAME, so the two straight-line routes show different
    ''' names.
    ''' </summary>
    Private Const ROUTE_NAME As String = "直線移動(目標速度指定)"

#Region "設定値"
    ''' <summary>目標速度</summary>
    Private TargetVelocity As Double
    ''' <summary>加速度。自動加速度設定が有効なら初期設定のたびに計算し直されます</summary>
    Private Accelelation As Double
    ''' <summary>初速</summary>
    Private InitialVelocity As Double
#End Region

#Region "実行中の計算用バッファ"
    ''' <summary>次の Invoke で初期設定をやり直すか(RouteRefresh で立つ)</summary>
    Private flgFirstInvoke As Boolean = True
    ''' <summary>進行方向の単位ベクトル</summary>
    Private NormalizeVector As New Vector(0, 0)
    ''' <summary>1フレーム分の加速度ベクトル</summary>
    Private AccelelationVector As New Vector(0, 0)
    ''' <summary>始点から終点へのベクトル</summary>
    Private DirectionVector As New Vector(0, 0)
    ''' <summary>到着した時の終点</summary>
    Private ResultPositionVector As New Vector(0, 0)
    ''' <summary>前回の初期設定時の終点。終点が編集されたかの判定に使います</summary>
    Private bufBeforeEndPosition As Vector
    ''' <summary>始点から終点までの距離</summary>
    Private bufDirectionVectorLength As Double
    ''' <summary>到着時にリセットされる距離バッファ</summary>
    Private bufMaxLength As Double
    ''' <summary>これまでに進んだ距離の合計</summary>
    Private bufMoveValVector As Double
    ''' <summary>到着時に移動物体を置く終点X(絶対座標)</summary>
    Private bufEndPointX As Double
    ''' <summary>到着時に移動物体を置く終点Y(絶対座標)</summary>
    Private bufEndPointY As Double
#End Region

#Region "設定画面の描画用"
    ''' <summary>
    ''' NonSerialized like chpRouteLine, so a serialised copy gets default chips, while the settings
    ''' and buffers above are copied.
    ''' </summary>
    <NonSerialized()> Private chpPoint As DxLib.DxVector.CHIP
    <NonSerialized()> Private chpRouteLine As DxLib.DxVector.CHIP
#End Region

    ''' <summary>
    ''' 移動物体を持たない、絶対座標のルートを作ります(ルート一覧への登録用)
    ''' </summary>
    Public Sub New(ByVal TargetV As Double, ByVal setAccelelation As Double, ByVal setInitialVelocity As Double, ByVal setAutoAccelelationMode As Boolean, ByVal setEndX As Int32, ByVal setEndY As Int32)
        ' Passes the six settings through unchanged and fixes the last two arguments to Nothing
        ' and PositionUnitMode.Absolute. For example, New(3, 0.5, 0, False, 100, 0) targets the
        ' absolute point (100,0), with acceleration 0.5 and automatic acceleration off.
        Me.New(TargetV, setAccelelation, setInitialVelocity, setAutoAccelelationMode, setEndX, setEndY, Nothing, PositionUnitMode.Absolute)
    End Sub
End Class
