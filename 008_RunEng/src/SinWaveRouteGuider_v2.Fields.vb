''' <summary>
''' 波形移動 v2(角速度指定)の定数、実行中の状態と既定のコンストラクタ
''' </summary>
Partial Public Class SinWaveRouteGuider_v2

    Private Const ROUTE_NAME As String = "波形移動(角速度指定)"
    Private Const ROUTEID As Integer = 6
    ''' <summary>
    ''' Full cycle in radians, as in SinWaveRouteGuider; each class keeps its own copy.
    ''' </summary>
    Private Const PI_2 As Double = 2 * Math.PI

    ''' <summary>波の高さを指定する編集用ハンドル(主軸でない側の成分が振幅)</summary>
    Private vecWaveHeight As Vector

#Region "実行中の状態"
    ''' <summary>1周期で主軸方向に進む距離</summary>
    Private CycleWidth As Double
    ''' <summary>開始時の移動物体の座標</summary>
    Private MoveItemStartPosX As Double
    ''' <summary>
    ''' Stored as two Doubles rather than the Point that SinWaveRouteGuider uses for its start
    ''' position.
    ''' </summary>
    Private MoveItemStartPosY As Double
    ''' <summary>開始点からの現在の相対座標</summary>
    Private NowX As Double
    Private NowY As Double
    ''' <summary>現在の位相[rad]</summary>
    Private NowAnglePos As Double
    ''' <summary>現在の角速度[rad/frame]</summary>
    Private NowAngleVelocity As Double
    ''' <summary>完了した周期数</summary>
    Private NowCycleCount As Double
    ''' <summary>最大(最低)角速度に達した時の終点までの残り距離。戻りルートが加速を始める位置に使います</summary>
    Private PositionAtMaxVelocity As Double
#End Region

#Region "設定画面の描画用"
    Private chpVecEnd As DxLib.DxVector.CHIP
    Private chpVecStart As DxLib.DxVector.CHIP
    Private chpVecWidth As DxLib.DxVector.CHIP
#End Region

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ設定)
    ''' </summary>
    Public Sub New()
        ' All seven values are fixed literals. The last argument is Nothing, as in the other route
        ' classes' default constructors.
        Me.New(1, 0.0017453292519943296, 0, 1, 0.017453292519943295, False, Nothing)
    End Sub
End Class
