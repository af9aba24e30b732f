''' <summary>
''' 直線移動を行う、ガイダンスクラス
''' </summary>
''' <remarks></remarks>
<Serializable()> Partial Public Class LineRouteGuider
    Inherits RouteStack
    Implements IRouteStackInvoke, IRouteStrIO

    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Drops the cached vectors. Because bufBeforeEndPosition becomes Nothing, any later Invoke
    ''' will run its setup step again before it moves anything.
    ''' </summary>
    Public Overrides Sub OnDispose(disposing As Boolean)
        bufBeforeEndPosition = Nothing
        NormalizeVector = Nothing
        AccelelationVector = Nothing
        DirectionVector = Nothing
        ResultPositionVector = Nothing
    End Sub
    Public Overrides ReadOnly Property RouteName As String
        Get
            Return ROUTE_NAME
        End Get
    End Property
    ''' <summary>
    ''' MemberwiseClone copies references. Only these four vectors become separate copies; every
    ''' other reference field still points at the original's objects.
    ''' </summary>
    Public Overrides Function DeepClone() As RouteStack
        Dim ret As LineRouteGuider = MemberwiseClone()
        ret.NormalizeVector = Me.NormalizeVector.DeepClone
        ret.AccelelationVector = Me.AccelelationVector.DeepClone
        ret.DirectionVector = Me.DirectionVector.DeepClone
        ret.lEndPositionVector = Me.lEndPositionVector.DeepClone
        Return ret
    End Function
    ''' <summary>
    ''' 設定画面でルート線を描画する際に呼ばれる、自分と終点を結ぶ線を描画する処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RenderLine(ByVal lShowDevice As DxDrawSet)
        ' Starts the line at the moving item's current position. In relative mode the endpoint is
        ' therefore drawn as an offset from where the item stands now.
        RenderLine(lShowDevice, Me.MoveItem.X, Me.MoveItem.Y)
    End Sub
    ''' <summary>
    ''' 設定画面でルート線を描画する際に呼ばれる、指定起点から自分と終点を線で結ぶ処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RenderLine(ByVal ShowDevice As DxDrawSet, ByVal startX As Int32, ByVal startY As Int32)
        Dim _cX As Integer
        Dim _cY As Integer

        ' In relative mode the endpoint is an offset from the start point. In absolute mode it is
        ' used as it is. For example, a start of (100,100) with an endpoint of (20,0) draws a line
        ' to (120,100) in relative mode and to (20,0) in absolute mode.
        If Me.PositionUnit = PositionUnitMode.Relativity Then
            _cX = startX
            _cY = startY
        Else
            _cX = 0
            _cY = 0
        End If

        ShowDevice.DxObj.AddLine(chpRouteLine, startX, startY, _cX + System.Convert.ToInt32(lEndPositionVector.X1), _cY + System.Convert.ToInt32(lEndPositionVector.Y1), 3, &HFF0000FF)

        ' Places a 10×10 marker centred on the endpoint by moving its corner 5 pixels up and 5
        ' pixels left.
        Dim _px As Int32 = System.Convert.ToInt32(_cX + lEndPositionVector.X1) - 5
        Dim _px2 As Int32 = _px + 10
        Dim _py As Int32 = System.Convert.ToInt32(_cY + lEndPositionVector.Y1) - 5
        Dim _py2 As Int32 = _py + 10
        ShowDevice.DxObj.AddVertex(chpPoint, _px, _py, 10, 10, Nothing, 0, 0, 1, 1, 255)
        ShowDevice.DxObj.SetColor(255, 0, 0, 128, chpPoint)

        ShowDevice.DxObj.RenderPolygone(chpRouteLine)
        ShowDevice.DxObj.RenderPolygone(chpPoint)
    End Sub
    ''' <summary>
    ''' 設定時に表示する+マーカーをクリックしたかどうかを判定する処理(描画枠クリック判定)
    ''' </summary>
    ''' <param name="CursorX"></param>
    ''' <param name="CursorY"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CursorPointCheck(ByVal CursorX As Int32, ByVal CursorY As Int32) As Vector
        Dim _pp As Vector = Nothing

        ' Tests the cursor against a 10×10 box around the stored endpoint with no start offset, so
        ' the test uses the endpoint's raw coordinates in either mode. For an endpoint of
        ' (100,50), a hit needs 95<x<105 and 45<y<55. A cursor exactly on the edge is a miss.
        Dim _px As Int32 = System.Convert.ToInt32(lEndPositionVector.X1) - 5
        Dim _px2 As Int32 = _px + 10
        Dim _py As Int32 = System.Convert.ToInt32(lEndPositionVector.Y1) - 5
        Dim _py2 As Int32 = _py + 10

        If _px < CursorX And CursorX < _px2 And _py < CursorY And CursorY < _py2 Then
            ' Returns the endpoint object itself rather than a copy, so a caller that changes the
            ' result moves this route's endpoint. A miss returns Nothing.
            _pp = lEndPositionVector
        End If

        Return _pp
    End Function
    ''' <summary>
    ''' データ保存時に呼ばれる文字列化データ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OutputSaveStr() As String
        ' Writes one value per line in a fixed order: unit, initial speed, max speed,
        ' acceleration, end X, end Y, animation, auto slowdown, next event id, reverse flag.
        ' InputLoadStr reads the lines back in exactly this order, so the two methods must change
        ' together.
        Dim retData As String = ""
        retData &= CType(Me.PositionUnit, Integer) & vbCrLf
        retData &= Me.InitialVelocity & vbCrLf
        retData &= Me.MaxVelocity & vbCrLf
        retData &= Me.Accelelation & vbCrLf
        retData &= lEndPositionVector.X1 & vbCrLf
        retData &= lEndPositionVector.Y1 & vbCrLf
        retData &= Me.AnimationID & vbCrLf
        retData &= Me.AutoSlowDown & vbCrLf
        retData &= Me.lNextEventStartId & vbCrLf
        ' The reverse flag is written last and has no line break after it.
        retData &= Me.ReverseRoute

        Return retData
    End Function
    ''' <summary>
    ''' データ読込時に呼ばれる文字列入力データ
    ''' </summary>
    ''' <param name="str"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InputLoadStr(ByVal str As String)
        Dim targetStr As New IO.StringReader(str)
        Dim revFlg As String

        Try
            ' Fields are assigned in the order they were saved. If a conversion fails, the empty
            ' Catch ends the load there: fields read before the failure keep their new values and
            ' the rest keep their old ones.
            Me.PositionUnit = CType(targetStr.ReadLine, Integer)
            Me.InitialVelocity = targetStr.ReadLine
            Me.MaxVelocity = targetStr.ReadLine
            Me.Accelelation = targetStr.ReadLine
            lEndPositionVector.X1 = targetStr.ReadLine
            lEndPositionVector.Y1 = targetStr.ReadLine
            Me.AnimationID = targetStr.ReadLine
            Me.AutoSlowDown = targetStr.ReadLine
            Me.lNextEventStartId = targetStr.ReadLine
            ' ReadLine returns Nothing when the text has run out. So text without a tenth line
            ' leaves ReverseRoute as it was.
            revFlg = targetStr.ReadLine
            If Not revFlg = Nothing Then
                Me.ReverseRoute = CType(revFlg, Boolean)
            End If

            ' Copies the loaded values into the edit list. Indices 0–2 must match the order the
            ' constructor adds them and the cases in ChangeEditValue.
            lEditListItem(0).setValue = Me.MaxVelocity
            lEditListItem(1).setValue = Me.Accelelation
            lEditListItem(2).setValue = Me.InitialVelocity
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' 手動生成コンストラクタ
    ''' </summary>
    ''' <param name="MaxV">最大速度</param>
    ''' <param name="MaxA">加速度</param>
    ''' <param name="setEndX">終着地点X</param>
    ''' <param name="setEndY">終着地点Y</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal MaxV As Decimal, ByVal MaxA As Decimal, ByVal setEndX As Int32, ByVal setEndY As Int32, ByVal setMoveItem As IRouteControlParts, ByVal setUnit As PositionUnitMode)
        ' The constructor does not set InitialVelocity. The third edit entry therefore starts from
        ' whatever value InitialVelocity already holds.
        lID = 1
        Me.PositionUnit = setUnit
        Me.MaxVelocity = MaxV
        Me.Accelelation = MaxA
        Me.MoveItem = setMoveItem
        Me.Visible = False
        ' The endpoint is absolute or relative according to setUnit. Invoke and RenderLine read it
        ' according to PositionUnit.
        Me.EndPositionVec.X1 = setEndX
        Me.EndPositionVec.Y1 = setEndY


        '最大速度
        lEditListItem.Add(New MoveParam("最大速度", MaxVelocity, MoveParam.MoveItemEditMode.Dbl))

        '加速度
        lEditListItem.Add(New MoveParam("加速度", Accelelation, MoveParam.MoveItemEditMode.Dbl))

        '初速
        lEditListItem.Add(New MoveParam("初速", InitialVelocity, MoveParam.MoveItemEditMode.Dbl))

    End Sub
    ''' <summary>
    ''' 値変更時に呼ばれる処理
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Protected Overrides Function ChangeEditValue(ByVal Index As Integer) As RouteStack.AcceptInfo
        Try
            Select Case Index
                ' Each index maps to one edit-list entry: 0 is max speed, 1 is acceleration, 2 is
                ' initial speed. Any other index changes nothing. A failed conversion returns Err
                ' and leaves the field unchanged.
                Case 0
                    Me.MaxVelocity = lEditListItem(Index).setValue
                Case 1
                    Me.Accelelation = lEditListItem(Index).setValue
                Case 2
                    Me.InitialVelocity = lEditListItem(Index).setValue
            End Select
        Catch ex As Exception
            Return AcceptInfo.Err
        End Try
    End Function
    ''' <summary>
    ''' 自分を逆転させた戻りルートを、指定座標起点で生成する処理
    ''' </summary>
    ''' <param name="StartX"></param>
    ''' <param name="StartY"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function MakeReverseRoute(ByVal StartX As Int32, ByVal StartY As Int32) As RouteStack
        ' Builds a new route whose endpoint is the given coordinates. Max speed, acceleration,
        ' unit, moving item and edit mode are copied, and the new route is marked as a reverse
        ' route.
        Dim ret As New LineRouteGuider(Me.MaxVelocity, Me.Accelelation, StartX, StartY, lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True
        Return ret
    End Function
    ''' <summary>
    ''' 自分を逆転させた戻りルートを生成する処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function MakeReverseRoute() As RouteStack
        ' Negates the endpoint. In relative mode this gives the offset back to where this route
        ' started: an endpoint of (30,-10) becomes (-30,10).
        Dim _setStartX As Int32 = -EndPositionVec.X1
        Dim _setStartY As Int32 = -EndPositionVec.Y1

        Dim ret As New LineRouteGuider(Me.MaxVelocity, Me.Accelelation, _setStartX, _setStartY, lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True
        Return ret
    End Function
    ''' <summary>
    ''' ルートの再実行をする場合の再初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RouteRefresh()
        ' Makes the next Invoke redo its setup and reset the moving item's speed to the initial
        ' speed.
        flgFirstInvoke = True
    End Sub
    ''' <summary>
    ''' システムから呼び出された場合に作動する処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        Dim changeFlag As Boolean = False

        Dim ___ret As IRouteStackInvoke.ResultRoute = IRouteStackInvoke.ResultRoute.Doing

        ' Setup runs when nothing has been cached yet, when the endpoint has changed since the
        ' last setup, or on the first call after a refresh.
        If bufBeforeEndPosition Is Nothing Then
            changeFlag = True
        ElseIf Not bufBeforeEndPosition.X1 = lEndPositionVector.X1 Or _
            Not bufBeforeEndPosition.Y1 = lEndPositionVector.Y1 Then
            changeFlag = True
        End If

        If changeFlag Or Me.flgFirstInvoke Then
            '初回のみ実行

            MoveItem.GravityEnable = False

            ' Resets the distance travelled so far. The arrival test below compares this running
            ' total with the route length.
            bufMoveValVector = 0
            If bufBeforeEndPosition Is Nothing Then bufBeforeEndPosition = New Vector(0, 0)
            bufBeforeEndPosition.X1 = lEndPositionVector.X1
            bufBeforeEndPosition.Y1 = lEndPositionVector.Y1

            'もし座標系が絶対座標系なら
            Dim _buf2ndPointVector As Vector

            bufEndPoint = Nothing
            ' bufEndPoint holds the absolute screen position the item must end at. In relative
            ' mode it is the item's position at setup plus the endpoint offset: an item at (50,50)
            ' with an offset of (20,-10) ends at (70,40).
            If Me.PositionUnit = PositionUnitMode.Absolute Then
                DirectionVector = VectorManage.VectorSubtraction(MoveItem.PositionVector, lEndPositionVector)
                bufEndPoint.X = lEndPositionVector.X1
                bufEndPoint.Y = lEndPositionVector.Y1
            Else
                _buf2ndPointVector = lEndPositionVector
                DirectionVector = _buf2ndPointVector
                bufEndPoint.X = MoveItem.X + CInt(lEndPositionVector.X1)
                bufEndPoint.Y = MoveItem.Y + CInt(lEndPositionVector.Y1)
            End If
            ' The route length is fixed at setup. Later calls count distance travelled against it
            ' rather than measuring the position again.
            bufDirectionVectorLength = VectorManage.VectorLength(DirectionVector)

            NormalizeVector = VectorManage.VectorNormalize(DirectionVector)
            AccelelationVector = VectorManage.VectorScaling(NormalizeVector, Accelelation)

            '発生最大ベクトル長の作成(8.10)
            Dim _bDistance As Double
            Dim lMaxCount As Integer
            If Accelelation = 0 Then
                lMaxCount = 1
            Else
                ' The number of acceleration steps needed to reach top speed. A zero acceleration
                ' uses one step so that the division never runs. With max 2 and acceleration 1
                ' there are 2 steps.
                lMaxCount = MaxVelocity / Accelelation
            End If
            ' Sums a + 2a + ... + na, the distance covered while speeding up to the maximum. With
            ' max 4 and acceleration 1, that is 1+2+3+4 = 10. The result is stored in bufMaxLength,
            ' which is zeroed first.
            bufMaxLength = 0
            For lMutVal As Integer = 1 To lMaxCount
                _bDistance += Accelelation
                bufMaxLength += _bDistance
            Next
            '   ここまで
        End If
        Dim _bSpeedVector As Boolean = False
        '移動物体に保持されている値=Nothing
        'または、加速度=0で、且つ移動物体の保持速度=0
        'または、初回起動なら
        '==========================================================================
        '上記なら、初回移動ベクトルは、初速度を起動時に設定値に変換する
        '==========================================================================
        '事前に記載した速度*単位ベクトル=新MoveVectorへ変換
        If MoveItem.SpeedVector Is Nothing Then
            _bSpeedVector = True
        ElseIf VectorManage.VectorLength(MoveItem.SpeedVector) = 0 And Accelelation = 0 Then
            _bSpeedVector = True
        ElseIf Me.flgFirstInvoke Then
            _bSpeedVector = True
        End If
        If _bSpeedVector Then
            Dim sbuf As New Vector(0, 0)
            sbuf = VectorManage.VectorScaling(NormalizeVector, InitialVelocity)
            MoveItem.SpeedVector = VectorManage.VectorAdd(MoveItem.SpeedVector, sbuf)
        Else
            '==========================================================================
            '二度目以降は、加速度の追加を行う
            '========================================
            ' 今あるベクトル量から、加速度ベクトルへ変更する
            '========================================
            '次に移動ベクトルXY座標量が、設定したルートベクトルXYを超えない場合、移動ベクトルXY座標量に加速度を加算（但し、移動ベクトルXY座標量が負の値の場合は、0とする）
            '移動ベクトルXY座標量が、設定したルートベクトルXYの場合、移動計算を停止する
            '移動量ベクトルを規格化する 正規化。　Ｙ÷Ｘ　　移動量ベクトルを：加速度とした長さであることを確認する。
            '終点に対し、今の位置が自動減速～に入ってるための、チェック
            Dim _bLength As Double = VectorManage.VectorLength(VectorManage.VectorSubtraction(MoveItem.PositionVector, If(Me.PositionUnit = PositionUnitMode.Absolute, lEndPositionVector, New Vector(bufEndPoint.X, bufEndPoint.Y))))
            ' Slowing down is considered only with auto slowdown on and the item within the run-up
            ' distance of the endpoint. Otherwise the item accelerates by one step.
            If bufMaxLength >= _bLength And lAutoSlowDown Then
                ' Speed changes here only in the second half of the route. Inside the run-up
                ' distance but before the halfway point, the speed is kept as it is.
                If _bLength < bufDirectionVectorLength / 2 Then
                    'もし、速度ベクトル長が加速度より小さいなら加速度で上書き
                    If VectorManage.VectorLength(MoveItem.SpeedVector) <= Accelelation Then
                        ' If the speed has dropped to the size of one acceleration step or less,
                        ' it stays at exactly one step along the route, so the item keeps moving
                        ' until it arrives.
                        MoveItem.SpeedVector = VectorManage.VectorScaling(NormalizeVector, Accelelation)
                    Else
                        'それ以外なら
                        MoveItem.SpeedVector = VectorManage.VectorSubtraction(AccelelationVector, MoveItem.SpeedVector)
                    End If
                End If
            Else
                MoveItem.SpeedVector = VectorManage.VectorAdd(MoveItem.SpeedVector, AccelelationVector)
            End If
        End If
        '上記が終わるとMoveVectorに対し加速度を加えた値がセットされる

        If VectorManage.VectorLength(MoveItem.SpeedVector) > MaxVelocity Then
            'もし、最大速度を超えた場合
            MoveItem.SpeedVector = VectorManage.VectorScaling(NormalizeVector, MaxVelocity)
        End If
        ' Adds this call's speed to the distance travelled. Each Invoke counts as one step of
        ' movement.
        bufMoveValVector += VectorManage.VectorLength(MoveItem.SpeedVector)
        '到着判定
        If bufMoveValVector >= bufDirectionVectorLength Then
            '移動量＞=残りベクトル量（新規設定した場所を移動量が上回ってるなら）
            ResultPositionVector = Me.lEndPositionVector

            ___ret = IRouteStackInvoke.ResultRoute.Finish
        End If

        ' On arrival the buffers are cleared and bufBeforeEndPosition is set to (0,0). Any
        ' endpoint other than the origin then triggers setup again on the next call.
        If ___ret = IRouteStackInvoke.ResultRoute.Finish Then
            bufMoveValVector = 0
            bufMaxLength = 0
            bufBeforeEndPosition = New Vector(0, 0)
            bufDirectionVectorLength = 0
            ResultPositionVector = New Vector(0, 0)
            changeFlag = True

            'DavType Finish-To-Move
            MoveItem.X = bufEndPoint.X
            MoveItem.Y = bufEndPoint.Y
            MoveItem.InitializeMoveVector()
        End If

        ' Cleared on every call. The first-call speed reset therefore happens only once per
        ' refresh.
        flgFirstInvoke = False

        Return ___ret
    End Function
    ''' <summary>
    ''' 自身の生成メソッド
    ''' </summary>
    ''' <param name="setEditMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateMe(ByVal setEditMode As Boolean) As RouteStack
        ' Creates a default route with max speed 2, acceleration 1, its endpoint at the origin,
        ' absolute units and no moving item.
        Dim list As New LineRouteGuider(2D, 1D, 0, 0, Nothing, PositionUnitMode.Absolute)
        list.EditMode = setEditMode
        Return list
    End Function
End Class
