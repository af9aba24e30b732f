''' <summary>
''' 波形移動(速度指定)の定数、実行中の状態、波形の計算と既定のコンストラクタ
''' </summary>
Partial Public Class SinWaveRouteGuider

    Private Const ROUTE_NAME As String = "波形移動"
    ''' <summary>
    ''' One full cycle in radians. Dividing the absolute phase by this gives the number of completed
    ''' cycles.
    ''' </summary>
    Private Const PI_2 As Double = 2 * Math.PI

    ''' <summary>波の高さを指定する編集用ハンドル(主軸でない側の成分が振幅)</summary>
    Private vecWaveHeight As Vector

#Region "実行中の状態"
    ''' <summary>開始点からの現在の相対座標</summary>
    Private NowX As Double
    Private NowY As Double
    ''' <summary>現在の位相[rad]</summary>
    Private NowAnglePos As Double
    ''' <summary>主軸方向の現在の速度</summary>
    Private NowAngleVelocity As Double
    ''' <summary>完了した周期数</summary>
    Private NowCycleCount As Double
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
        Me.New(1, 1, 1, Nothing)
    End Sub

    ''' <summary>
    ''' 波形を1フレーム分進め、開始点からの相対座標を NowX, NowY に設定します。
    ''' 主軸(YMode なら Y、そうでなければ X)方向へ速度 NowAngleVelocity だけ進み、
    ''' もう一方の軸は WaveHeight × sin(位相) になります。速度は初速から始まり、
    ''' 毎フレーム加速度を足して最大速度で頭打ちになります。
    ''' 終点の周期数(CycleCount)に達したフレーム(主軸方向の長さが0なら最初のフレーム)で Status が True になり、
    ''' 座標は終点に揃えられます。
    ''' RouteRefresh の後の最初の呼び出しで、ハンドルと移動物体の開始位置を読み直します。
    ''' </summary>
    ''' <param name="Status">終点に達したら True</param>
    ''' <returns>主軸でない側の波の変位</returns>
    Private Function GetSinPoint(ByRef Status As Boolean) As Double
        Dim MainLength As Double
        ' The signed end offset on the main axis. Its sign becomes XSign, the direction of travel.
        If YMode Then
            MainLength = lEndPositionVector.Y1
        Else
            MainLength = lEndPositionVector.X1
        End If

        If flgInitialized = False Then
            If YMode Then
                WaveHeight = vecWaveHeight.X1
            Else
                WaveHeight = vecWaveHeight.Y1
            End If
            ' A zero length gives XSign -1, but the phase never moves in that case because
            ' CycleTimeWeight is 0.
            If MainLength > 0 Then
                XSign = 1
            Else
                XSign = -1
            End If
            ' 位相1ラジアンあたりに主軸方向へ進む距離。終点X 30、振動数1なら約4.775
            CycleTimeWeight = Math.Abs(MainLength) / CycleCount / PI_2
            NowAnglePos = InitialAngle
            NowAngleVelocity = InitialVelocity
            NowCycleCount = 0
            If MoveItem IsNot Nothing Then
                MoveItem.GravityEnable = False
                ' The start position is captured once per setup, so NowX and NowY stay offsets
                ' from that point.
                MoveItemStartPos = New Point(MoveItem.X, MoveItem.Y)
            End If
            flgInitialized = True
        End If

        Status = False
        ' Speed is clamped before use, and the acceleration added after it only affects the next
        ' frame. With initial speed 1, acceleration 1 and maximum 3, the frame steps are 1, 2, 3,
        ' 3, and so on.
        If NowAngleVelocity > MaxVelocity Then NowAngleVelocity = MaxVelocity
        If CycleTimeWeight > 0 Then
            ' The phase advances by distance divided by weight. Speed 2 with a weight of about
            ' 4.775 adds about 0.419 rad, so one 30-unit cycle takes about 15 frames at that
            ' speed.
            NowAnglePos += XSign * NowAngleVelocity / CycleTimeWeight
        End If
        NowAngleVelocity += Accelelation

        Dim MainPos As Double = NowAnglePos * CycleTimeWeight
        Dim WavePos As Double = WaveHeight * Math.Sin(NowAnglePos)
        ' Uses the absolute phase, so travel in the negative direction also counts cycles upward.
        ' A nonzero InitialAngle counts toward the total.
        NowCycleCount = Math.Abs(NowAnglePos) / PI_2
        ' 主軸方向の長さが0なら位相が進まないため、その場で終点とします
        If CycleCount <= NowCycleCount Or Not (CycleTimeWeight > 0) Then
            Status = True
            MainPos = MainLength
            ' At the end the wave offset is taken at exactly CycleCount cycles. For whole cycle
            ' counts, sin gives 0 up to rounding, so the object ends on the main axis.
            WavePos = WaveHeight * Math.Sin(XSign * PI_2 * CycleCount)
        End If

        ' In YMode the axes swap: the main axis is Y and the wave moves along X.
        If YMode Then
            NowX = WavePos
            NowY = MainPos
        Else
            NowX = MainPos
            NowY = WavePos
        End If
        Return WavePos
    End Function
End Class
