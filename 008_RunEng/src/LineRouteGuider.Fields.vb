''' <summary>
''' 直線移動を行う、ガイダンスクラス(設定値、実行中の計算用バッファと既定のコンストラクタ)
''' </summary>
''' <remarks></remarks>
Partial Public Class LineRouteGuider

    ''' <summary>
    ''' Private to this class; LineRouteGuider_v2 declares its own, different ROUTE_NAME.
    ''' </summary>
    Private Const ROUTE_NAME As String = "直線移動"

#Region "設定値"
    ''' <summary>最大速度</summary>
    Private MaxVelocity As Double
    ''' <summary>加速度</summary>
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
    ''' <summary>最大速度に達するまでに進む距離(自動減速の開始判定に使います)</summary>
    Private bufMaxLength As Double
    ''' <summary>これまでに進んだ距離の合計</summary>
    Private bufMoveValVector As Double
    ''' <summary>到着時に移動物体を置く終点(絶対座標)</summary>
    Private bufEndPoint As Point
#End Region

#Region "設定画面の描画用"
    ''' <summary>
    ''' NonSerialized, so a copy made by serialisation, such as bClone, comes back with default
    ''' chips.
    ''' </summary>
    <NonSerialized()> Private chpPoint As DxLib.DxVector.CHIP
    <NonSerialized()> Private chpRouteLine As DxLib.DxVector.CHIP
#End Region

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ、最大速度2、加速度1、絶対座標の終点(0,0))
    ''' </summary>
    Public Sub New()
        ' 2D and 1D are Double literals, matching the Double MaxVelocity and Accelelation fields.
        ' They are followed by the end point (0,0), Nothing as the fifth argument, and the
        ' position mode.
        Me.New(2D, 1D, 0, 0, Nothing, PositionUnitMode.Absolute)
    End Sub
End Class
