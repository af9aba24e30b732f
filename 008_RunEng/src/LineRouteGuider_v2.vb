''' <summary>
''' 直線移動を行う、ガイダンスクラス
''' </summary>
''' <remarks></remarks>
<Serializable()> Partial Public Class LineRouteGuider_v2
    Inherits RouteStack
    Implements IRouteStackInvoke, IRouteStrIO

    Public Overrides ReadOnly Property EndPositionVecEnable As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub OnDispose(disposing As Boolean)
        ' Drops the cached vectors. Because bufBeforeEndPosition becomes Nothing, any later Invoke
        ' will redo its setup.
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
    Public Overrides Function DeepClone() As RouteStack
        ' Only these four vectors get separate copies. Other reference fields are shared with the
        ' original.
        Dim ret As LineRouteGuider_v2 = MemberwiseClone()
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
        ' drawn as an offset from there.
        RenderLine(lShowDevice, Me.MoveItem.X, Me.MoveItem.Y)
    End Sub
    ''' <summary>
    ''' 設定画面でルート線を描画する際に呼ばれる、指定起点から自分と終点を線で結ぶ処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RenderLine(ByVal ShowDevice As DxDrawSet, ByVal startX As Int32, ByVal startY As Int32)
        Dim _cX As Integer
        Dim _cY As Integer

        ' In relative mode the endpoint is added to the start point. In absolute mode it is used
        ' as it is. A start of (100,100) with an endpoint of (20,0) draws a line to (120,100) in
        ' relative mode and to (20,0) in absolute mode.
        If Me.PositionUnit = PositionUnitMode.Relativity Then
            _cX = startX
            _cY = startY
        Else
            _cX = 0
            _cY = 0
        End If

        ShowDevice.DxObj.AddLine(chpRouteLine, startX, startY, _cX + System.Convert.ToInt32(lEndPositionVector.X1), _cY + System.Convert.ToInt32(lEndPositionVector.Y1), 2, &HFF0000FF)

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

        ' Tests the cursor against a 10×10 box around the raw endpoint coordinates in either mode.
        ' For an endpoint of (100,50), a hit needs 95<x<105 and 45<y<55, and the edges themselves
        ' do not count.
        Dim _px As Int32 = System.Convert.ToInt32(lEndPositionVector.X1) - 5
        Dim _px2 As Int32 = _px + 10
        Dim _py As Int32 = System.Convert.ToInt32(lEndPositionVector.Y1) - 5
        Dim _py2 As Int32 = _py + 10

        If _px < CursorX And CursorX < _px2 And _py < CursorY And CursorY < _py2 Then
            ' Returns the endpoint object itself, not a copy, so a caller can move the endpoint
            ' through the result. A miss returns Nothing.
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
        Dim retData As String = ""
        ' Writes eleven lines: unit, initial speed, target speed, acceleration, auto flag, end X,
        ' end Y, animation, auto slowdown, next event id, reverse flag. InputLoadStr reads them
        ' back in the same order.
        retData &= CType(Me.PositionUnit, Integer) & vbCrLf
        retData &= Me.InitialVelocity & vbCrLf
        retData &= Me.TargetVelocity & vbCrLf
        retData &= Me.Accelelation & vbCrLf
        retData &= Me.flgAutoAccelelationCtrl & vbCrLf
        retData &= lEndPositionVector.X1 & vbCrLf
        retData &= lEndPositionVector.Y1 & vbCrLf
        retData &= Me.AnimationID & vbCrLf
        retData &= Me.AutoSlowDown & vbCrLf
        retData &= Me.lNextEventStartId & vbCrLf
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
            ' Reads fields in the order they were saved. If a conversion fails, the empty Catch
            ' stops the load there, leaving earlier fields updated and later ones unchanged.
            Me.PositionUnit = CType(targetStr.ReadLine, Integer)
            Me.InitialVelocity = targetStr.ReadLine
            Me.TargetVelocity = targetStr.ReadLine
            Me.Accelelation = targetStr.ReadLine
            Me.flgAutoAccelelationCtrl = targetStr.ReadLine
            lEndPositionVector.X1 = targetStr.ReadLine
            lEndPositionVector.Y1 = targetStr.ReadLine
            Me.AnimationID = targetStr.ReadLine
            Me.AutoSlowDown = targetStr.ReadLine
            Me.lNextEventStartId = targetStr.ReadLine
            ' Text without the final line gives Nothing here, so ReverseRoute keeps its current
            ' value.
            revFlg = targetStr.ReadLine
            If Not revFlg = Nothing Then
                Me.ReverseRoute = CType(revFlg, Boolean)
            End If

            ' Pushes the loaded values into edit entries 0–5. The indices must match the order the
            ' constructor adds the entries.
            lEditListItem(0).setValue = Me.TargetVelocity
            lEditListItem(1).setValue = Me.Accelelation
            lEditListItem(2).setValue = Me.InitialVelocity
            lEditListItem(3).setValue = Me.flgAutoAccelelationCtrl
            lEditListItem(4).setValue = Me.lEndPositionVector.X1
            lEditListItem(5).setValue = Me.lEndPositionVector.Y1
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' 設定値表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ShowSettingInfo()
        ' Refreshes the edit entries from the current fields after the base class has done its
        ' part. The endpoint entries are skipped when there is no endpoint vector.
        MyBase.ShowSettingInfo()
        lEditListItem(0).setValue = Me.TargetVelocity
        lEditListItem(1).setValue = Me.Accelelation
        lEditListItem(2).setValue = Me.InitialVelocity
        lEditListItem(3).setValue = Me.flgAutoAccelelationCtrl
        If Not lEndPositionVector Is Nothing Then
            lEditListItem(4).setValue = Me.lEndPositionVector.X1
        End If
        If Not lEndPositionVector Is Nothing Then
            lEditListItem(5).setValue = Me.lEndPositionVector.Y1
        End If
    End Sub

    ''' <summary>
    ''' 手動生成コンストラクタ
    ''' </summary>
    ''' <param name="setEndX">終着地点X</param>
    ''' <param name="setEndY">終着地点Y</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal TargetV As Double, ByVal setAccelelation As Double, ByVal setInitialVelocity As Double, ByVal setAutoAccelelationMode As Boolean, ByVal setEndX As Int32, ByVal setEndY As Int32, ByVal setMoveItem As IRouteControlParts, ByVal setUnit As PositionUnitMode)
        ' Unlike the other constructor, this one sets the initial speed and the auto-acceleration
        ' flag directly from its arguments.
        lID = 9
        Me.PositionUnit = setUnit
        Me.TargetVelocity = TargetV
        Me.Accelelation = setAccelelation
        Me.MoveItem = setMoveItem
        Me.InitialVelocity = setInitialVelocity
        flgAutoAccelelationCtrl = setAutoAccelelationMode

        Me.EndPositionVec.X1 = setEndX
        Me.EndPositionVec.Y1 = setEndY

        ' Adds six entries in a fixed order: target speed, acceleration, initial speed, auto flag,
        ' end X, end Y. ChangeEditValue, ShowSettingInfo and InputLoadStr all rely on these
        ' indices.
        lEditListItem.Add(New MoveParam("目標速度", TargetV, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("加速度", Accelelation, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("初速", InitialVelocity, MoveParam.MoveItemEditMode.Dbl))
        lEditListItem.Add(New MoveParam("自動加速度設定を有効にする", flgAutoAccelelationCtrl, MoveParam.MoveItemEditMode.YesNo))
        lEditListItem.Add(New MoveParam("終了地点X座標", lEndPositionVector.X1, MoveParam.MoveItemEditMode.Int))
        lEditListItem.Add(New MoveParam("終了地点Y座標", lEndPositionVector.Y1, MoveParam.MoveItemEditMode.Int))
    End Sub
    ''' <summary>
    ''' 値変更時に呼ばれる処理
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Protected Overrides Function ChangeEditValue(ByVal Index As Integer) As RouteStack.AcceptInfo
        Try
            Select Case Index
                ' Index 0 sets the target speed, 1 the acceleration, 2 the initial speed and 3 the
                ' auto flag. Indices 4 and 5 set the endpoint. A failed conversion returns Err.
                Case 0
                    Me.TargetVelocity = lEditListItem(Index).setValue
                Case 1
                    Me.Accelelation = lEditListItem(Index).setValue
                Case 2
                    Me.InitialVelocity = lEditListItem(Index).setValue
                Case 3
                    Me.flgAutoAccelelationCtrl = lEditListItem(Index).setValue
                Case 4
                    If Not lEndPositionVector Is Nothing Then
                        ' CInt rounds to a whole number, so an entry of 12.6 becomes an endpoint
                        ' coordinate of 13.
                        lEndPositionVector.X1 = CInt(lEditListItem(Index).setValue)
                    End If
                Case 5
                    If Not lEndPositionVector Is Nothing Then
                        lEndPositionVector.Y1 = CInt(lEditListItem(Index).setValue)
                    End If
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
        ' Swaps the speeds and negates the acceleration. The new route starts at this route's
        ' target speed and heads for its initial speed. For example, initial 1, target 5 and
        ' acceleration 0.12 become initial 5, target 1 and acceleration -0.12.
        Dim ret As New LineRouteGuider_v2(Me.InitialVelocity, -1 * Me.Accelelation, Me.TargetVelocity, Me.flgAutoAccelelationCtrl, StartX, StartY, lMoveItem, Me.PositionUnit)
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
        ' Negates the endpoint, which in relative mode points back to the start: (30,-10) becomes
        ' (-30,10).
        Dim _setStartX As Int32 = -EndPositionVec.X1
        Dim _setStartY As Int32 = -EndPositionVec.Y1

        Dim ret As New LineRouteGuider_v2(Me.InitialVelocity, -1 * Me.Accelelation, Me.TargetVelocity, Me.flgAutoAccelelationCtrl, _setStartX, _setStartY, lMoveItem, Me.PositionUnit)
        ret.EditMode = Me.EditMode
        ret.ReverseRoute = True
        Return ret
    End Function
    ''' <summary>
    ''' ルートの再実行をする場合の再初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RouteRefresh()
        ' Makes the next Invoke rerun setup, clear the item's motion and restart the speed from
        ' the initial speed.
        flgFirstInvoke = True
    End Sub
    ''' <summary>
    ''' The current speed along the route as a plain number. It carries over between Invoke calls
    ''' and is reset to InitialVelocity at each setup.
    ''' </summary>
    Dim lVelocity As Double = 0D
    ''' <summary>
    ''' システムから呼び出された場合に作動する処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Invoke() As IRouteStackInvoke.ResultRoute
        Dim changeFlag As Boolean = False

        Dim ___ret As IRouteStackInvoke.ResultRoute = IRouteStackInvoke.ResultRoute.Doing

        ' Setup runs on the first call, after a refresh, or when the endpoint differs from the one
        ' recorded at the last setup.
        If bufBeforeEndPosition Is Nothing Then
            changeFlag = True
        ElseIf Not bufBeforeEndPosition.X1 = lEndPositionVector.X1 Or _
            Not bufBeforeEndPosition.Y1 = lEndPositionVector.Y1 Then
            changeFlag = True
        End If

        If changeFlag Or Me.flgFirstInvoke Then
            '初回のみ実行

            MoveItem.GravityEnable = False
            bufMoveValVector = 0
            If bufBeforeEndPosition Is Nothing Then bufBeforeEndPosition = New Vector(0, 0)
            bufBeforeEndPosition.X1 = lEndPositionVector.X1
            bufBeforeEndPosition.Y1 = lEndPositionVector.Y1
            Dim _buf2ndPointVector As Vector
            If Me.PositionUnit = PositionUnitMode.Absolute Then
                'もし座標系が絶対座標系なら
                DirectionVector = VectorManage.VectorSubtraction(MoveItem.PositionVector, lEndPositionVector)
                ' bufEndPointX and bufEndPointY hold the absolute position the item is snapped to
                ' on arrival. In relative mode this is the position at setup plus the offset.
                bufEndPointX = lEndPositionVector.X1
                bufEndPointY = lEndPositionVector.Y1
            Else
                _buf2ndPointVector = lEndPositionVector
                DirectionVector = _buf2ndPointVector
                bufEndPointX = MoveItem.PositionVector.X1 + CInt(lEndPositionVector.X1)
                bufEndPointY = MoveItem.PositionVector.Y1 + CInt(lEndPositionVector.Y1)
            End If
            ' The route length is fixed here. Arrival is judged by the distance travelled against
            ' this value.
            bufDirectionVectorLength = VectorManage.VectorLength(DirectionVector)
            NormalizeVector = VectorManage.VectorNormalize(DirectionVector)


            ' From v² = v0² + 2ad. Initial speed 1, target 5 and distance 100 give (25-1)/200 =
            ' 0.12. The result overwrites Accelelation at every setup, so an edited acceleration
            ' has no effect while this is on. A zero-length route keeps the acceleration it has,
            ' as it ends on its first call anyway.
            If flgAutoAccelelationCtrl AndAlso bufDirectionVectorLength > 0 Then
                '必要加速度の計算
                '(目標速度^2-現速度^2)/(2*移動距離(キロメートル))

                Accelelation = ((System.Math.Pow(TargetVelocity, 2)) - System.Math.Pow(InitialVelocity, 2)) / (2 * bufDirectionVectorLength)
            End If
            ' The nudge is written back to the field. It applies only with auto control on, where
            ' each setup recomputes the acceleration first.
            If flgAutoAccelelationCtrl And Accelelation < 0 Then
                '１フレーム目で０になってしまうケース
                Accelelation += 0.00015
            End If
            ' Built after any automatic change, so the vector always matches the final
            ' acceleration value.
            AccelelationVector = VectorManage.VectorScaling(NormalizeVector, Accelelation)
            lVelocity = InitialVelocity
        End If
        Dim _bSpeedVector As Boolean = False
        '移動物体に保持されている値=Nothing
        'または、加速度=0で、且つ移動物体の保持速度=0
        'または、初回起動なら
        '==========================================================================
        '上記なら、移動ベクトルを初期化する
        '==========================================================================

        '８．１２　初速度法則は、整数化（精度喪失）により使い物にならないので削除
        If MoveItem.SpeedVector Is Nothing Then
            _bSpeedVector = True
        ElseIf VectorManage.VectorLength(MoveItem.SpeedVector) = 0 And Accelelation = 0 Then
            _bSpeedVector = True
        ElseIf Me.flgFirstInvoke Then
            _bSpeedVector = True
        End If
        If _bSpeedVector Then
            Dim sbuf As New Vector(0, 0)
            MoveItem.InitializeMoveVector()
        End If
        ' One acceleration step per call. With auto control, initial speed 1 and acceleration
        ' 0.12, the speed runs 1.12, 1.24, 1.36 and so on.
        lVelocity += Accelelation
        '速度が上限値を超えてる場合

        If Accelelation >= 0 And lVelocity > Math.Abs(TargetVelocity) Then
            '上限速度を正として丸める
            MoveItem.SpeedVector = VectorManage.VectorScaling(NormalizeVector, Math.Abs(TargetVelocity))
            lVelocity = TargetVelocity
        ElseIf Accelelation < 0 And lVelocity < Math.Abs(TargetVelocity) Then
            MoveItem.SpeedVector = VectorManage.VectorScaling(NormalizeVector, Math.Abs(TargetVelocity))
            lVelocity = TargetVelocity
            ' A target of zero would stop the item before it arrives. Instead the speed becomes
            ' the size of one step: with acceleration -0.5 it stays at 0.5.
            If lVelocity = 0 Then

                lVelocity = -Accelelation
            End If
        End If
        ' The item's speed is always rebuilt from lVelocity along the route direction. This
        ' replaces any vector set just above.
        MoveItem.SpeedVector = VectorManage.VectorScaling(NormalizeVector, lVelocity)

        ' Adds the size of the speed to the distance travelled. Each call counts as one step.
        bufMoveValVector += Math.Abs(lVelocity)
        '到着判定
        If bufMoveValVector >= bufDirectionVectorLength Then
            '移動量＞=残りベクトル量（新規設定した場所を移動量が上回ってるなら）
            ResultPositionVector = Me.lEndPositionVector

            ___ret = IRouteStackInvoke.ResultRoute.Finish
        End If

        ' On arrival the buffers are cleared and bufBeforeEndPosition is set to (0,0). An endpoint
        ' other than the origin then triggers setup again on the next call.
        If ___ret = IRouteStackInvoke.ResultRoute.Finish Then
            bufMoveValVector = 0
            bufMaxLength = 0
            bufBeforeEndPosition = New Vector(0, 0)
            bufDirectionVectorLength = 0
            ResultPositionVector = New Vector(0, 0)
            changeFlag = True

            'DavType Finish-To-Move
            MoveItem.PositionVector.X1 = bufEndPointX
            MoveItem.PositionVector.Y1 = bufEndPointY
            MoveItem.InitializeMoveVector()
        End If

        ' Cleared on every call, so the first-call reset happens once per refresh.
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
        ' Creates a default route with target speed 1, acceleration 1, initial speed 1, auto
        ' acceleration on, its endpoint at the origin, absolute units and no moving item.
        Dim list As New LineRouteGuider_v2(1, 1, 1, True, 0, 0, Nothing, PositionUnitMode.Absolute)
        list.EditMode = setEditMode
        Return list
    End Function


    ''' <summary>
    ''' 自動加速度設定ON
    ''' </summary>
    ''' <remarks></remarks>
    Private flgAutoAccelelationCtrl As Boolean = True
    ''' <summary>
    ''' 初速度継承
    ''' </summary>
    ''' <remarks></remarks>
    Private flgInheritInitVelocity As Boolean = True
End Class
