' Holds the objects placed on one map and advances them a frame at a time. Each frame first culls
' objects by the camera, removes dead objects and runs each object's route. It then finds touching
' objects, gathers them into groups, and corrects their positions and speeds through flags kept in
' each object's HitInfoBuffer. The frame ends by moving the objects, correcting positions once
' more and adjusting lift pairs, which are carried from frame to frame. The same list reads and
' writes placed objects as marker-delimited text, and keeps a shared registry so objects that
' forbid duplicates are not loaded twice until Reset clears it.
Option Strict On

''' <summary>
''' Implements IDisposable so the owner can dispose the items that allow it and drop this list's
''' references to the object definitions, the map and the draw set.
''' </summary>
Public Class PutObjectList
    Inherits ItemManageList(Of MapPutObject)
    Implements IDisposable

    ''' <summary>
    ''' Carries the object that SetTraceObject has just appended to ReserveTracePutObjs. Handlers
    ''' receive a reference to that object, so changes they make act on the listed object itself.
    ''' </summary>
    Public Class SetTraceEventArgs
        Private lPutObj As MapPutObject
        Public ReadOnly Property SetPutObject() As MapPutObject
            Get
                Return lPutObj
            End Get
        End Property
        Public Sub New(ByVal setPutObj As MapPutObject)
            lPutObj = setPutObj
        End Sub
    End Class

    ''' <summary>
    ''' Result of Add(X, Y, ObjectID). Err means the created object had no ObjectInformation, and it
    ''' has already been taken back out of the list.
    ''' </summary>
    Public Enum AddResult
        OK
        Err
    End Enum

    Public Delegate Sub SetTraceEventHandler(ByVal sender As PutObjectList, ByVal e As SetTraceEventArgs)
    ''' <summary>
    ''' Raised by SetTraceObject after the object is appended, so a handler already finds the object
    ''' in ReserveTracePutObjs.
    ''' </summary>
    Public Event SetTrace As SetTraceEventHandler
    ''' <summary>
    ''' Grows only through SetTraceObject; nothing in this class removes entries, and Dispose sets
    ''' the field to Nothing.
    ''' </summary>
    Private lReserveTracePutObjs As New ItemManageList(Of MapPutObject) 'トレース用に設定された配置オブジェクト

    ''' <summary>
    ''' Shared by every PutObjectList instance. It records the ID and map ID of each loaded object
    ''' that forbids duplicates, so a later InputLoadStr on any instance skips a match until Reset
    ''' clears the registry.
    ''' </summary>
    Private Shared MadePutObjInformation As New MadePutObjList

    ''' <summary>
    ''' Object definitions. Add passes them to each new object as RefObjectList, and InputLoadStr
    ''' hands them to MapPutObject.InputLoadStr.
    ''' </summary>
    Private Objects As ObjectList
    Private lMap As Maps
    ''' <summary>
    ''' Handed to the constructor of each MapPutObject that this list creates.
    ''' </summary>
    Private lShowDevice As DxDrawSet
    ''' <summary>
    ''' Passed to every MapPutObject created here. When True, InputLoadStr also bypasses the shared
    ''' duplicate registry.
    ''' </summary>
    Private flgEditMode As Boolean = False      'エディタ動作かどうかのフラグ

    ''' <summary>
    ''' Marker lines that frame each object's text. InputLoadStr compares whole lines with these
    ''' markers, so each marker must stand alone on its line.
    ''' </summary>
    Private Const CMD_PUTOBJSTART As String = "[pobstr]"
    Private Const CMD_PUTOBJEND As String = "[pobend]"

    ''' <summary>
    ''' Objects taken forward in the current frame: those inside the camera rectangle and those with
    ''' OutCameraActivate. RunObjects rebuilds the list at its start and uses it for AddSpeed and
    ''' CheckMoveGroupItem.
    ''' </summary>
    Private RunObj As New List(Of MapPutObject)
    ''' <summary>
    ''' Lift pairs from the previous frame. MakeLiftModeCheckList reuses the matching entries so
    ''' beforeSpdVecPair survives from one frame to the next.
    ''' </summary>
    Private LiftModePairInfo As New List(Of LiftModePair)

    ''' <summary>
    ''' Clears the shared registry, so objects that forbid duplicates can be loaded again by any
    ''' instance.
    ''' </summary>
    Public Shared Sub Reset()
        MadePutObjInformation.Clear()
    End Sub

    ''' <summary>
    ''' Stores references only. The list starts empty and is filled by Add or InputLoadStr.
    ''' </summary>
    Public Sub New(ByVal MapObjects As ObjectList, ByVal setMap As Maps, ByVal getShowDevice As DxDrawSet, ByVal setEditMode As Boolean)
        Objects = MapObjects
        lShowDevice = getShowDevice
        lMap = setMap
        flgEditMode = setEditMode
    End Sub

    'オブジェクトを１フレームの時間だけ動かす
    Public Sub RunObjects()
        ' Static in an instance method keeps its value per instance across calls. Every pass
        ' advances cntID.
        Static flgGetOut As Boolean = False
        Dim AfterRefAttachPutObjs As List(Of List(Of MapPutObject))
        Dim SetRunObject As Boolean

        ' An empty list returns before any state is touched, so RunObj and LiftModePairInfo keep
        ' the contents of the last frame that ran.
        If Me.Count = 0 Then Exit Sub

        ' HitChk fills HitPutObjs twice this frame, before and after movement. The order of steps
        ' is: route and death, first hit pass, grouping, per-group correction and speed loop,
        ' AddSpeed, second hit pass, position-only correction, lift adjustment, and then
        ' CheckMoveGroupItem.
        Dim HitPutObjs As New List(Of MapPutObject)

        '各MapPutObjectオブジェクトの速度方向とフリック判定プロシージャを実行し、その上で衝突している（重なった状態も含む）オブジェクトの対ごとに
        '互いの座標・速度を修正する
        RunObj.Clear()
        ' Contact data left over from the last frame is dropped from every object before any
        ' object is checked or grouped.
        For Each ResetItem As MapPutObject In Me
            ResetItem.attachedList = Nothing
            ResetItem.RelateHitObjs.Clear()
        Next

        ' The walk uses a manual index rather than For Each because objects can be removed during
        ' the walk. It reads Me.Item(0) on entry, which the empty-list exit above makes valid.
        Dim cntID As Integer = 0
        Do
            SetRunObject = True
            With Me.Item(cntID)
                ' Objects with OutCameraActivate run wherever they are and keep their last
                ' IsCameraIn value. Other objects are tested against the camera rectangle.
                If Not .ObjectInformation.OutCameraActivate Then

                    'カメラの範囲内に収まっているオブジェクトをあらかじめ判定しておく
                    SetRunObject = True
                    With Me.Item(cntID)
                        Dim Point1, Point2, Point3, Point4 As Point

                        Point1.X = .X + .Width
                        Point1.Y = .Y + .Height
                        Point2.X = .X + .Width
                        Point2.Y = .Y
                        Point3.X = .X
                        Point3.Y = .Y + .Height
                        Point4.X = .X
                        Point4.Y = .Y

                        ' An object is off camera when its rectangle lies wholly left of, right
                        ' of, above or below the camera. Example: camera Right 640 and object X
                        ' 650 give Camera.Right < Point4.X, so the object is skipped. The tests
                        ' are strict, so an object whose edge only touches the camera edge counts
                        ' as inside.
                        If lMap.Camera.X > Point2.X Or lMap.Camera.Right < Point4.X Or _
                                lMap.Camera.Y > Point3.Y Or lMap.Camera.Bottom < Point4.Y Then
                            SetRunObject = False
                        Else
                            RunObj.Add(Me.Item(cntID))
                        End If

                        'カメラ範囲内かどうかを設定する
                        If Not SetRunObject Then
                            ' HitChk reads IsCameraIn in both hit passes of this frame, so an
                            ' off-camera object takes no part in collisions until it is back in
                            ' view.
                            .IsCameraIn = False
                        Else
                            .IsCameraIn = True
                        End If
                    End With
                Else
                    ' Objects with OutCameraActivate join RunObj with no camera test, and
                    ' SetRunObject stays True for them.
                    RunObj.Add(Me.Item(cntID))
                End If

                'もうすでに死亡しているなら、この後の処理を行わない。
                Dim RemoveObjFlag As Boolean = False
                ' Off-camera objects skip the death check and RunRoute. A dead object that is off
                ' camera therefore stays in the list until it comes back into view.
                If SetRunObject Then
                    Dim flgDeath As Boolean = False
                    ' A DeathFlag set on an earlier frame, here or by other code, fires one more
                    ' death event and removes the object now.
                    If .DeathFlag Then
                        'すでに死亡判定されているオブジェクトは自動消滅判定を取る
                        flgDeath = True
                        RemoveObjFlag = True
                    Else
                        'HPが無くなっているものは死亡判定を行う
                        If .HitPoint <= 0 Then
                            flgDeath = True
                            If .ObjectInformation.AutoKill Then
                                .DeathFlag = True
                                RemoveObjFlag = True
                            End If
                        End If
                    End If
                    If flgDeath Then
                        .getEvent_Death()
                        If RemoveObjFlag Then
                            ' The object's StringEng is disposed here. The object itself is only
                            ' taken out of the list and is not disposed.
                            If Me.Item(cntID).StringEng IsNot Nothing Then
                                Me.Item(cntID).StringEng.Dispose()
                            End If
                            ' RunObj was filled earlier in this pass, so a removed object stays in
                            ' it and still receives AddSpeed and CheckMoveGroupItem later this
                            ' frame.
                            Me.RemoveAt(cntID)
                        End If
                        ' After a removal, this steps cntID back so the increment lands on the
                        ' object that moved into the freed index. If the list becomes empty,
                        ' cntID goes to -1, the increment brings it to 0, and the Count check
                        ' below ends the loop.
                        If RemoveObjFlag Then cntID -= 1
                    End If
                    ' RunRoute runs for each processed object that was not removed, including a
                    ' zero-HP object without AutoKill.
                    If Not RemoveObjFlag Then .RunRoute()
                End If
            End With
            'オブジェクトの挙動に必要な倍率などを取得するために、地形との判定を行った上で判定を行う
            If Not flgGetOut Then
                cntID += 1

                ' The first hit pass runs once, after the last object's RunRoute, so the contacts
                ' it finds reflect this frame's routes.
                If cntID >= Me.Count Then
                    HitChk(HitPutObjs)
                    Exit Do
                End If
            End If
            flgGetOut = False
        Loop

        '関連オブジェクトをすべてリストにする
        AfterRefAttachPutObjs = MakeAttachPutObjList(HitPutObjs)

        '各オブジェクトが衝突判定に必要な情報を初期化する
        ResetHitInfoBuffer(AfterRefAttachPutObjs)

        ' Lift pairs are taken from the groups before the speed phase, but CalculateLiftMode
        ' applies them only after movement and the second correction pass.
        LiftModePairInfo = MakeLiftModeCheckList(AfterRefAttachPutObjs)

        '関連オブジェクトも含めてオブジェクトの利用座標・速度を移し変え、その後
        For Each AttachPutObjItem As List(Of MapPutObject) In AfterRefAttachPutObjs
            For Each Pitem As MapPutObject In AttachPutObjItem
                Pitem.LockAccVecRefresh()
            Next

            ' cntRepeat counts speed iterations. The exit test requires cntRepeat > 0, so
            ' ObjChkandModefySpd and ObjFriction run at least once per group, and ObjSpeedExchange
            ' runs at least twice.
            Dim cntRepeat As Integer = 0
            ' Positions are corrected first, with friction off. Then every member's friction bits
            ' are set to 255 so each contact side may take friction once in the loop.
            ObjModefyPosAndSpd(AttachPutObjItem, False)
            RefreshFricflag(AttachPutObjItem)

            Do
                ' Before each speed pass, the contact geometry is refreshed from current positions
                ' and the friction-stopped marks are cleared. ObjSpeedExchange and
                ' ObjChkandModefySpd set those marks again from the new speeds.
                For Each P1 As MapPutObject In AttachPutObjItem
                    For Each ri As MapPutObject.RelateHits In P1.RelateHitObjs
                        ri.UpdatePosInfo()
                        ri.putObj.HitInfoBuffer.flgFricStopped = False
                    Next
                Next

                'AttachPutObjItem内のオブジェクトの速度変更が行われたら反復します。
                Dim SpeedExchengeEnd As Boolean = True

                '速度変更した相手オブジェクトを保存しておくためのリストを初期化します。
                Dim chkModefyObj As New List(Of MapPutObject)

                'オブジェクト速度をぶつかった相手の速度によって変形させます。
                SpeedExchengeEnd = ObjSpeedExchange(AttachPutObjItem, chkModefyObj)

                If SpeedExchengeEnd And cntRepeat > 0 Then
                    '慣性が発生するのは1Frm以降からなので
                    Exit Do
                End If

                'ぶつかったお互いの速度を元に、相手から受ける慣性を判定させます。
                ObjChkandModefySpd(AttachPutObjItem, chkModefyObj)

                ' chkModefyObj is emptied so ObjFriction starts with a list of its own. Nothing
                ' reads what ObjFriction adds, because the next iteration declares a new list.
                chkModefyObj.Clear()
                ObjFriction(AttachPutObjItem, chkModefyObj)

                cntRepeat += 1

            Loop

            ' Each member is unlocked only after its whole group has finished the speed loop,
            ' which mirrors the lock taken before correction.
            For Each Pitem As MapPutObject In AttachPutObjItem
                Pitem.UnlockAccVecRefresh()
            Next
        Next

        '関連オブジェクトへの速度変更が終わったら、全体の座標を移動する
        MapPutObject.DebugCnt = 0
        ' Only objects in RunObj move. Off-camera objects without OutCameraActivate keep their
        ' speed but do not apply it.
        For runID As Integer = 0 To RunObj.Count - 1
            RunObj(runID).AddSpeed()
        Next

        '速度を適応してから再び全オブジェクトと判定を行う。
        HitChk(HitPutObjs)

        'オブジェクトの衝突判定の情報を格納する
        AfterRefAttachPutObjs = MakeAttachPutObjList(HitPutObjs)

        '各オブジェクトが衝突判定に必要な状態にリセット
        ResetHitInfoBuffer(AfterRefAttachPutObjs)

        ' After movement, only positions are corrected. Speeds are not exchanged or reduced by
        ' friction again this frame.
        For Each AttachPutObjItem As List(Of MapPutObject) In AfterRefAttachPutObjs
            For Each Pitem As MapPutObject In AttachPutObjItem
                Pitem.LockAccVecRefresh()
            Next
            ObjModefyPosAndSpd(AttachPutObjItem, False)
            For Each Pitem As MapPutObject In AttachPutObjItem
                Pitem.UnlockAccVecRefresh()
            Next
        Next
        'リフトモードの移動量を調整する
        CalculateLiftMode()

        ' CheckMoveGroupItem runs last, after lift adjustment, for the same RunObj set that moved.
        For runID As Integer = 0 To RunObj.Count - 1
            RunObj(runID).CheckMoveGroupItem()
        Next

    End Sub

    'すべてのオブジェクトに対し、相手と接触しているかチェックし、接触しているオブジェクトをリストに格納する
    Private Sub HitChk(ByRef hitObjs As List(Of MapPutObject))
        Dim camIn As Boolean = True
        Dim chk As Boolean
        Dim ret As Boolean

        ' The parameter is ByRef and is cleared, not replaced. The caller's list object is emptied
        ' and refilled, so RunObjects keeps one list for both passes.
        hitObjs.Clear()

        For cntID As Integer = 0 To Me.Count - 1
            'オブジェクトのチェック
            camIn = True
            ' Objects with OutCameraActivate are always checked. Other objects are checked only
            ' when RunObjects marked them inside the camera this frame.
            If Not Me.Item(cntID).ObjectInformation.OutCameraActivate Then
                camIn = Me.Item(cntID).IsCameraIn
            End If

            If camIn Then
                ' HitObjectCheck reports a hit through its second argument, and only objects with
                ' a hit join hitObjs.
                Me.Item(cntID).HitObjectCheck(chk, ret)
                If ret Then hitObjs.Add(Me.Item(cntID))
            End If
        Next
    End Sub

    '関連オブジェクトを要素にもつリストを作成する
    Private Overloads Function MakeAttachPutObjList(ByVal hitObjs As List(Of MapPutObject)) As List(Of List(Of MapPutObject))
        ' Builds groups of objects linked by contact, using each object's attachedList field to
        ' find its group. Example: A touches B and C touches D, giving groups {A,B} and {C,D}.
        ' When B is later found touching C, the group {C,D} is removed from AttachLists, its
        ' members are appended to {A,B}, and they are pointed at that list, leaving one group
        ' {A,B,C,D}.
        Dim AttachLists As List(Of List(Of MapPutObject)) = New List(Of List(Of MapPutObject))
        Dim AttachList As List(Of MapPutObject)
        Dim DelListF As Boolean = False

        For Each HitItem As MapPutObject In hitObjs
            '接触しているオブジェクトに連なるリストを取得する
            AttachList = Nothing
            DelListF = False
            ' An object that was already pulled into a group as someone's pair starts from that
            ' group instead of making a new one.
            If HitItem.attachedList IsNot Nothing Then AttachList = HitItem.attachedList

            '接触している全オブジェクトをひとまとめにする
            For Each ri As MapPutObject.RelateHits In HitItem.RelateHitObjs
                ' Each pair that already belongs to a different group causes that group to be
                ' folded into this item's group.
                If ri.pairObj.attachedList IsNot Nothing Then
                    If AttachList IsNot Nothing Then
                        If AttachList IsNot ri.pairObj.attachedList Then
                            Dim MergedList As List(Of MapPutObject) = ri.pairObj.attachedList
                            ' The folded group is removed from AttachLists so that the result
                            ' holds one list for the merged objects.
                            AttachLists.Remove(MergedList)
                            AttachList.AddRange(MergedList)
                            For Each PAF As MapPutObject In MergedList
                                PAF.attachedList = AttachList
                            Next
                            DelListF = True
                        End If
                    Else
                        ' An item with no group of its own joins the list of its first grouped
                        ' pair.
                        AttachList = ri.pairObj.attachedList
                    End If
                End If
            Next
            ' Members from a folded group are repointed as it is merged; this loop points every
            ' member of the merged list at it once more.
            If DelListF Then
                For Each PAF As MapPutObject In AttachList
                    PAF.attachedList = AttachList
                Next
            End If

            '接触しているものの中にまだリストにされていないものがなければ、新しいリストを作成し、そのリストに追加する
            If AttachList Is Nothing Then
                AttachList = New List(Of MapPutObject)
                AttachList.Add(HitItem)
                AttachLists.Add(AttachList)
                HitItem.attachedList = AttachList
            End If

            '接触したMapPutObjectをリストに追加する
            For relateID As Integer = 0 To HitItem.RelateHitObjs.Count - 1
                If AttachList.IndexOf(HitItem.RelateHitObjs(relateID).pairObj) < 0 Then
                    AttachList.Add(HitItem.RelateHitObjs(relateID).pairObj)
                    HitItem.RelateHitObjs(relateID).pairObj.attachedList = AttachList
                End If
            Next
        Next

        Return AttachLists
    End Function

    '全オブジェクトの衝突判定に必要な情報を初期化する
    Private Sub ResetHitInfoBuffer(ByVal AttachPutObjs As List(Of List(Of MapPutObject)))
        ' Walks every relation of every grouped object, refreshes its geometry and reinitializes
        ' the owning object's buffer. An object with k relations is initialized k times, and an
        ' object with no relations is not initialized here.
        For Each AttachPutObjItem As List(Of MapPutObject) In AttachPutObjs
            For Each Pitem As MapPutObject In AttachPutObjItem
                For Each HitRelates As MapPutObject.RelateHits In Pitem.RelateHitObjs
                    HitRelates.UpdatePosInfo()
                    HitRelates.putObj.HitInfoBuffer.Initialize(HitRelates.putObj)
                Next
            Next
        Next
    End Sub

    'LiftModeに必要な「どの組のオブジェクトがどのように作用しているか」を取得する
    Private Function MakeLiftModeCheckList(ByVal AttachPutObjs As List(Of List(Of MapPutObject))) As List(Of LiftModePair)
        ' LiftModePairs collects this frame's lift contacts. RetList is what becomes
        ' LiftModePairInfo, holding old entries where they match.
        Dim LiftModePairs As New List(Of LiftModePair)
        Dim RetList As New List(Of LiftModePair)

        'リフトモードのオブジェクトの組を作成（参照元オブジェクト，反応してきたオブジェクト，参照元オブジェクトの参照情報）
        For Each AttachGroupItem As List(Of MapPutObject) In AttachPutObjs
            For Each posObj As MapPutObject In AttachGroupItem
                For Each HitItem As MapPutObject.RelateHits In posObj.RelateHitObjs
                    ' A contact counts as a lift pair when the contacted rectangle has
                    ' MoveValueInformation with LiftMode set. The Nothing check comes first
                    ' because a rectangle may carry no move information.
                    If HitItem.pairObjRect.MoveValueInformation IsNot Nothing Then
                        If HitItem.pairObjRect.MoveValueInformation.LiftMode Then
                            LiftModePairs.Add(New LiftModePair(HitItem.putObj, HitItem.pairObj, HitItem))
                        End If
                    End If
                Next
            Next
        Next

        '前回と同じ組があれば前回の情報を引き継ぐ

        For Each CheckPairItem As LiftModePair In LiftModePairs
            Dim oldModePairFound As Boolean = False
            Dim oldModePairItem As LiftModePair = Nothing

            ' Entries are matched by reference on both objects. A pair kept across frames reuses
            ' its old entry and that entry's beforeSpdVecPair, and a pair not seen this frame is
            ' dropped.
            For Each OldPairItem As LiftModePair In LiftModePairInfo
                If OldPairItem.MyObj Is CheckPairItem.MyObj And _
                        OldPairItem.PairObj Is CheckPairItem.PairObj Then
                    oldModePairFound = True
                    oldModePairItem = OldPairItem
                    Exit For
                End If
            Next

            If Not oldModePairFound Then
                RetList.Add(CheckPairItem)
            Else
                RetList.Add(oldModePairItem)
            End If
        Next

        Return RetList
    End Function

    'LiftModeの移動量を調整する
    Private Sub CalculateLiftMode()
        ' In VB, And binds tighter than Or, so this reads as (gravity positive and contact
        ' TopSide) or (gravity negative and contact BottomSide). Only a MyObj resting on its pair
        ' along the gravity direction is adjusted, and with zero gravity no pair is adjusted.
        For Each LiftPair As LiftModePair In LiftModePairInfo
            If Projects.GravityAcceleration > 0 And LiftPair.HitInfo.ModefyDirectionInfo = MapPutObject.modefyDirection.TopSide Or _
                    Projects.GravityAcceleration < 0 And LiftPair.HitInfo.ModefyDirectionInfo = MapPutObject.modefyDirection.BottomSide Then

                'それぞれのPairのSpeedVectorが異なる方向だったとき（触れあった後に縮んだ場合など）
                Dim changeVector As Vector = VectorManage.VectorSubtraction(LiftPair.beforeSpdVecPair, LiftPair.PairObj.SpeedVector)
                Dim AddFlg As Boolean = True

                ' When the X signs differ and the change is at least as large as the pair's
                ' current X, MyObj takes the pair's X directly and the whole vector add is
                ' skipped. Example: a recorded X1 of 3 and a current X1 of −1 give |change| = 4 ≥
                ' 1, so MyObj.X1 becomes −1.
                If Math.Sign(LiftPair.beforeSpdVecPair.X1) <> Math.Sign(LiftPair.PairObj.SpeedVector.X1) Then
                    '.X1, .Y1のうち、一つでも方向(sign)が異なり、しかもすでにSpeedVector.X1などの方が
                    '大きくなっている場合はその方向に追加しない。

                    If Math.Abs(changeVector.X1) >= Math.Abs(LiftPair.PairObj.SpeedVector.X1) Then
                        LiftPair.MyObj.SpeedVector.X1 = LiftPair.PairObj.SpeedVector.X1
                        AddFlg = False
                    End If
                End If
                ' The Y test compares the sign of changeVector itself with the pair's Y, and it
                ' can also cancel the add for the whole vector.
                If Math.Sign(changeVector.Y1) <> Math.Sign(LiftPair.PairObj.SpeedVector.Y1) Then
                    If Math.Abs(changeVector.Y1) >= Math.Abs(LiftPair.PairObj.SpeedVector.Y1) Then
                        LiftPair.MyObj.SpeedVector.Y1 = LiftPair.PairObj.SpeedVector.Y1
                        AddFlg = False
                    End If
                End If

                If AddFlg Then LiftPair.MyObj.SpeedVector = VectorManage.VectorAdd(LiftPair.MyObj.SpeedVector, changeVector)
                ' The recorded vector is taken with DeepClone rather than by reference. The next
                ' adjustment of this pair measures changeVector from it.
                LiftPair.beforeSpdVecPair = LiftPair.PairObj.SpeedVector.DeepClone
            End If
        Next
    End Sub

    '引数にある関連オブジェクトの接触結果をありのまま座標変数に格納する。
    '衝突結果に従って速度を下げる
    Private Sub ObjModefyPosAndSpd(ByVal AttachItem As List(Of MapPutObject), ByVal fricEn As Boolean)
        Dim ModefiedPos, IsAfterModefied As Boolean
        Dim pairObjModefied As Double
        Dim ObjfticNum, ObjMoveSpeedX, ObjMoveSpeedY, preesureNum, GravityNum As Double

        ' The full sweep over every relation repeats once per group member. A fixed or chip flag
        ' set on one object can then reach objects further along a chain in later sweeps; a group
        ' of 3 gets 3 sweeps.
        For cntID As Integer = 0 To AttachItem.Count - 1
            '現在のオブジェクトが参照するすべてのオブジェクトについて
            For Each sItem As MapPutObject In AttachItem
                For Each Pitem As MapPutObject.RelateHits In sItem.RelateHitObjs
                    '移動時に摩擦判定を行うオブジェクトは個別に設定する。（摩擦判定は仮で行われているためftcが反映された速度成分で摩擦判定を行ってはならないため）

                    'そのオブジェクトが関わっているすべてのオブジェクトの判定結果を確定する。
                    '関連オブジェクトを自分に近い物から修正していくのが望ましい

                    Dim fricAvailable As Boolean = fricEn

                    ' Both calls in RunObjects pass fricEn False, so friction stays off there. The
                    ' snapshot test matters only when True is passed: it turns friction off for an
                    ' object whose speed has not changed since its last snapshot.
                    If Pitem.putObj.HitInfoBuffer.beforeSpdVec_chp IsNot Nothing Then
                        If Pitem.putObj.SpeedVector = Pitem.putObj.HitInfoBuffer.beforeSpdVec_chp Then
                            fricAvailable = False
                        End If
                    End If


                    Select Case Pitem.ModefyDirectionInfo
                        'ModefyDirection.TopSide修正
                        '自機と相手が移動速度に準じて重なったオブジェクトの自機を上側に押し戻し、押し上げる。
                        '
                        ' ■.. A
                        '   __.. B
                        Case MapPutObject.modefyDirection.TopSide
                            ' ModefiedPos starts from the buffer flag, so each object's position
                            ' is pushed back at most once per side until its buffer is
                            ' reinitialized.
                            ModefiedPos = Pitem.putObj.HitInfoBuffer.ModefiedPosTopSide
                            IsAfterModefied = True
                            With Pitem.putObj
                                .getMoveCoefficient(MapPutObject.modefyDirection.TopSide, Pitem.myObjRect, _
                                                    Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                                    ObjMoveSpeedX, preesureNum, GravityNum)

                                'チップ判定でUP修正と座標修正速度の修正が終わった場合、座標修正を行わない
                                .HitChipCheck(0, CInt(Math.Ceiling(.SpeedVector.Y1)), False, fricAvailable)
                                ' Fixedness spreads upward. If the pair is immovable or is itself
                                ' fixed from below, this object is marked fixed from below as
                                ' well. Example: with an immovable object, box A on it and box B
                                ' on A, A is marked and B is marked in the same sweep or a later
                                ' one.
                                If Not Pitem.pairObj.OutsideForceEnable Or Pitem.pairObj.HitInfoBuffer.objFixedBottomSide Then
                                    Pitem.putObj.HitInfoBuffer.objFixedBottomSide = True
                                End If
                                ' Position is left alone for an object that is fixed from above or
                                ' that ignores outside forces.
                                If Pitem.putObj.HitInfoBuffer.objFixedTopSide Then ModefiedPos = True
                                If Not Pitem.putObj.OutsideForceEnable Then ModefiedPos = True
                                If Not ModefiedPos Then
                                    If Not Pitem.pairObj.OutsideForceEnable Then
                                        'TopSideでの座標修正：相手が固定されているオブジェクトの場合、修正座標はそのまま反映される
                                        pairObjModefied = Pitem.PairObjRectY - Pitem.myObjRect.Bottom

                                        .Y = CInt(pairObjModefied)
                                        .PositionVector.Y1 = pairObjModefied
                                    Else
                                        '相手、自分双方が固定されていない場合、速度ベクトル上の座標を修正後の座標に反映させる。
                                        If Math.Abs(.SpeedVector.Y1) >= Math.Abs(Pitem.pairObj.SpeedVector.Y1) Then
                                            '相手、自分両方とも固定オブジェクトでなく、自分↓（上に移動した結果の）、
                                            '相手↑（上に移動した結果の）_ のように重なった場合でも、自分は↓で座標修正されるが、
                                            '相手は↑でめり込むことがある。その場合、この処理で相手も移動させてしまうと更にめり込みがひどくなる。
                                            'なので自分の移動量が相手の移動量以上の場合に修正が行われるようにした。
                                            'ただ、床をすり抜けないか注意が必要かもしれない。
                                            pairObjModefied = Pitem.PairObjRectY - Pitem.MyObjRectBottom

                                            ' Against a movable pair, the object is shifted by the
                                            ' overlap instead. Example: a pair top of 200 and an
                                            ' own bottom of 205 give pairObjModefied = −5, so Y
                                            ' and PositionVector.Y1 both drop by 5.
                                            .Y = CInt(.Y + pairObjModefied)
                                            .PositionVector.Y1 += pairObjModefied
                                        End If
                                    End If
                                    'ここで呼んでも副作用はないので問題ない
                                    Pitem.putObj.HitInfoBuffer.ModefiedPosTopSide = True
                                End If
                                ' A chip correction on the top side cancels only positive Y speed;
                                ' negative Y speed is kept.
                                If .chpModefyTopSide Then
                                    If .SpeedVector.Y1 > 0 Then .SpeedVector.Y1 = 0

                                    IsAfterModefied = False
                                End If
                                ' If the pair is chip-blocked below, this object loses its
                                ' positive Y speed and copies the chip flag. The block therefore
                                ' spreads up a stack across sweeps.
                                If Pitem.pairObj.chpModefyBottomSide Then
                                    Dim ObjectCosDir As Double = VectorManage.VectorMultiplication(.SpeedVector, Pitem.pairObj.SpeedVector)
                                    Dim AddEnable As Boolean = True

                                    If ObjectCosDir < 0 And Math.Abs(.SpeedVector.Y1) > Math.Abs(Pitem.pairObj.SpeedVector.Y1) Or ObjectCosDir < 0 Then
                                        AddEnable = False
                                    End If
                                    If .SpeedVector.Y1 > 0 Then
                                        .SpeedVector.Y1 = 0
                                    End If

                                    .chpModefyBottomSide = True
                                End If

                            End With

                            'ModefyDirection.BottomSide修正
                            '自機と相手が移動速度に準じて重なったオブジェクトの自機を下側に押し戻す。
                            '    ■.. B
                            '   __.. A
                        Case MapPutObject.modefyDirection.BottomSide
                            ' Mirror of the TopSide case: this object's top is pushed to the
                            ' pair's bottom, at most once per buffer reset.
                            ModefiedPos = Pitem.putObj.HitInfoBuffer.ModefiedPosBottomSide
                            With Pitem.putObj
                                .getMoveCoefficient(MapPutObject.modefyDirection.BottomSide, Pitem.myObjRect, _
                                        Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                        ObjMoveSpeedX, preesureNum, GravityNum)


                                .HitChipCheck(0, CInt(Math.Ceiling(.SpeedVector.Y1)), False, fricAvailable)
                                ' Fixedness spreads downward here. An immovable pair, or a pair
                                ' already fixed from above, marks this object fixed from above.
                                If Not Pitem.pairObj.OutsideForceEnable Or Pitem.pairObj.HitInfoBuffer.objFixedTopSide Then
                                    Pitem.putObj.HitInfoBuffer.objFixedTopSide = True
                                End If

                                If Pitem.putObj.HitInfoBuffer.objFixedBottomSide Then ModefiedPos = True
                                If Not Pitem.putObj.OutsideForceEnable Then ModefiedPos = True

                                If Not ModefiedPos Then
                                    If Not Pitem.pairObj.OutsideForceEnable Then
                                        ' Against an immovable pair, the position is set outright
                                        ' from PairObjRectBottom and myObjRect.Y.
                                        pairObjModefied = Pitem.PairObjRectBottom - Pitem.myObjRect.Y
                                        '参照座標のめり込み修正
                                        .Y = CInt(pairObjModefied)
                                        .PositionVector.Y1 = pairObjModefied
                                    Else
                                        If Math.Abs(.SpeedVector.Y1) >= Math.Abs(Pitem.pairObj.SpeedVector.Y1) Then
                                            'Matrix座標更新
                                            pairObjModefied = Pitem.PairObjRectBottom - Pitem.MyObjRectY
                                            ' Example: a pair bottom of 100 and an own top of 96
                                            ' give pairObjModefied = 4, so Y and PositionVector.Y1
                                            ' grow by 4.
                                            .Y = CInt(.Y + pairObjModefied)
                                            .PositionVector.Y1 += pairObjModefied
                                        End If
                                    End If
                                    'ここで呼んでも副作用はないので問題ない
                                    Pitem.putObj.HitInfoBuffer.ModefiedPosBottomSide = True
                                End If

                                ' Negative Y speed is dropped when this object is chip-blocked on
                                ' the bottom side, or when its pair is blocked on the top side. In
                                ' the second case the flag is copied on.
                                If .chpModefyBottomSide Then
                                    If .SpeedVector.Y1 < 0 Then
                                        .SpeedVector.Y1 = 0
                                    End If
                                End If
                                If Pitem.pairObj.chpModefyTopSide Then
                                    If .SpeedVector.Y1 < 0 Then
                                        .SpeedVector.Y1 = 0
                                    End If
                                    .chpModefyTopSide = True
                                End If
                            End With

                            'ModefyDirection.LeftSide修正
                            '自機と相手が移動速度に準じて重なったオブジェクトの自機を押し戻す。
                            'A .. ■__.. B
                        Case MapPutObject.modefyDirection.LeftSide
                            ' Horizontal cases start with the chip test and its speed cut, then
                            ' decide fixedness and the position push.
                            ModefiedPos = Pitem.putObj.HitInfoBuffer.ModefiedPosLeftSide
                            With Pitem.putObj
                                .getMoveCoefficient(MapPutObject.modefyDirection.LeftSide, Pitem.myObjRect, _
                                        Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                        ObjMoveSpeedX, preesureNum, GravityNum)

                                .HitChipCheck(1, 0, False, fricAvailable)
                                ' A chip block on the right stops horizontal speed entirely and
                                ' skips the position push.
                                If .chpModefyRightSide Then
                                    .SpeedVector.X1 = 0
                                    ModefiedPos = True
                                End If
                                ' A pair chip-blocked on its left removes this object's negative X
                                ' speed and passes the flag on.
                                If Pitem.pairObj.chpModefyLeftSide Then
                                    If .SpeedVector.X1 < 0 Then
                                        .SpeedVector.X1 = 0
                                    End If

                                    .chpModefyLeftSide = True
                                End If

                                ' Only an immovable pair marks this side fixed. Unlike the
                                ' vertical cases, a pair that is itself only fixed does not pass
                                ' the mark on.
                                If Not Pitem.pairObj.OutsideForceEnable Then
                                    Pitem.putObj.HitInfoBuffer.objFixedLeftSide = True
                                End If
                                If Not Pitem.putObj.OutsideForceEnable Then ModefiedPos = True

                                If Not ModefiedPos Then
                                    If Not Pitem.pairObj.OutsideForceEnable Then
                                        pairObjModefied = Pitem.PairObjRectRight - Pitem.myObjRect.X
                                        '参照座標のめり込み修正
                                        .X = CInt(pairObjModefied)
                                        '調整速度
                                        .PositionVector.X1 = pairObjModefied
                                    Else
                                        ' Against a movable pair, the object shifts only when it
                                        ' is at least as fast on X as the pair. Example: a pair
                                        ' right edge of 300 and an own left edge of 296 give a
                                        ' shift of +4.
                                        If Math.Abs(.SpeedVector.X1) >= Math.Abs(Pitem.pairObj.SpeedVector.X1) Then
                                            'Matrix座標更新
                                            pairObjModefied = Pitem.PairObjRectRight - Pitem.MyObjRectX
                                            '速度座標更新
                                            .X = CInt(.X + pairObjModefied)
                                            '調整速度
                                            .PositionVector.X1 += pairObjModefied
                                        End If
                                    End If
                                    'ここで呼んでも副作用はないので問題ない
                                    Pitem.putObj.HitInfoBuffer.ModefiedPosLeftSide = True
                                End If

                            End With

                            'ModefyDirection.RightSide修正
                            '自機と相手が移動速度に準じて重なったオブジェクトの自機を押し戻す。
                            ' A   __ ■.. B
                        Case MapPutObject.modefyDirection.RightSide
                            ' Mirror of LeftSide: this object's right edge is brought to the
                            ' pair's left edge.
                            ModefiedPos = Pitem.putObj.HitInfoBuffer.ModefiedPosRightSide
                            With Pitem.putObj
                                .getMoveCoefficient(MapPutObject.modefyDirection.RightSide, Pitem.myObjRect, _
                                        Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                        ObjMoveSpeedX, preesureNum, GravityNum)

                                .HitChipCheck(-1, 0, False, fricAvailable)

                                ' A chip block on the left stops horizontal speed entirely and
                                ' skips the position push.
                                If .chpModefyLeftSide Then
                                    .SpeedVector.X1 = 0
                                    ModefiedPos = True
                                End If

                                'めり込み後ならば微々たる速度にても完全に散らせる。重要だから
                                If Pitem.pairObj.chpModefyRightSide Then
                                    If .SpeedVector.X1 > 0 Then
                                        .SpeedVector.X1 = 0
                                    End If

                                    .chpModefyRightSide = True
                                End If

                                ' As in LeftSide, only an immovable pair marks this side fixed.
                                If Not Pitem.pairObj.OutsideForceEnable Then
                                    Pitem.putObj.HitInfoBuffer.objFixedRightSide = True
                                End If
                                If Not Pitem.putObj.OutsideForceEnable Then ModefiedPos = True

                                If Not ModefiedPos Then
                                    If Not Pitem.pairObj.OutsideForceEnable Then
                                        pairObjModefied = Pitem.PairObjRectX - Pitem.myObjRect.Right
                                        '参照座標のめり込み修正
                                        .X = CInt(pairObjModefied)
                                        '移動調整速度
                                        .PositionVector.X1 = pairObjModefied
                                    Else
                                        If Math.Abs(.SpeedVector.X1) >= Math.Abs(Pitem.pairObj.SpeedVector.X1) Then
                                            pairObjModefied = Pitem.PairObjRectX - Pitem.myObjRect.Right
                                            '速度座標更新
                                            .X = CInt(pairObjModefied)
                                            '移動調整速度
                                            .PositionVector.X1 = pairObjModefied
                                        End If
                                    End If

                                    'ここで呼んでも副作用はないので問題ない
                                    Pitem.putObj.HitInfoBuffer.ModefiedPosRightSide = True

                                End If

                            End With

                    End Select

                    ' The speed snapshot taken after each relation is what the fricAvailable test
                    ' compares against on the next relation of the same object.
                    Pitem.putObj.HitInfoBuffer.beforeSpdVec_chp = Pitem.putObj.SpeedVector.DeepClone

                Next
            Next
        Next
    End Sub

    '速度座標が修正されたオブジェクトに対し、座標修正が行われたとき、両オブジェクトの速度を反発させる
    Private Sub ObjChkandModefySpd(ByVal attachItem As List(Of MapPutObject), ByRef chkModefyObj As List(Of MapPutObject))

        ' The flg value on both ends of every relation of the listed objects is cleared first. The
        ' third branch below needs the pair's flg to be True and clears it once used.
        For Each Mitem As MapPutObject In chkModefyObj
            For Each relateObjs As MapPutObject.RelateHits In Mitem.RelateHitObjs
                relateObjs.putObj.HitInfoBuffer.flg = False
                relateObjs.pairObj.HitInfoBuffer.flg = False
            Next
        Next

        ' Repeats until a sweep collects no relation. Each sweep collects first and applies
        ' SetCollision afterwards, so every decision in one sweep uses the speeds from before that
        ' sweep.
        While True
            Dim SpdVecModefyEnd As Boolean = True
            Dim chkFrickObj As New List(Of MapPutObject.RelateHits)

            For Each Mitem As MapPutObject In chkModefyObj
                For Each relateObjs As MapPutObject.RelateHits In Mitem.RelateHitObjs

                    '片方のオブジェクトが停止していない状態で移動速度ベクトルを利用して当たり判定を調べる。
                    If VectorManage.VectorMultiplication(relateObjs.putObj.SpeedVector, relateObjs.pairObj.SpeedVector) > -0.000001 Then
                        Select Case relateObjs.ModefyDirectionInfo
                            Case MapPutObject.modefyDirection.TopSide, MapPutObject.modefyDirection.BottomSide
                                ' The 0.00001 margin keeps near-equal speeds from counting as one
                                ' object overtaking the other.
                                If Math.Abs(relateObjs.putObj.SpeedVector.Y1) > Math.Abs(relateObjs.pairObj.SpeedVector.Y1) + 0.00001 Then

                                    '上下への移動で、自機のほうが相手より速いとき、そのせめぎ合いの速度修正を行わせる

                                    If relateObjs.pairObj.SpeedVector.Y1 < 0 And relateObjs.putObj.SpeedVector.Y1 < 0 And _
                                            relateObjs.MyObjRectY > relateObjs.PairObjRectY And relateObjs.putObj.OutsideForceEnable Then
                                        ' Example: both objects move with negative Y (−5 and −2)
                                        ' and this object lies below the pair. Since |−5| > |−2| +
                                        ' 0.00001, the relation is collected for SetCollision.
                                        SpdVecModefyEnd = False
                                        chkFrickObj.Add(relateObjs)
                                    ElseIf relateObjs.pairObj.SpeedVector.Y1 > 0 And relateObjs.putObj.SpeedVector.Y1 > 0 And _
                                            relateObjs.MyObjRectY < relateObjs.PairObjRectY And relateObjs.putObj.OutsideForceEnable Then
                                        SpdVecModefyEnd = False
                                        chkFrickObj.Add(relateObjs)
                                    ElseIf relateObjs.pairObj.HitInfoBuffer.flgFricStopped And relateObjs.pairObj.HitInfoBuffer.flg And relateObjs.putObj.OutsideForceEnable Then
                                        '摩擦で停止した相手オブジェクト（pairObj）に対し、
                                        '同方向へ移動しているオブジェクト（putObj）にも同様の処理を行わせる

                                        relateObjs.pairObj.HitInfoBuffer.flg = False
                                        SpdVecModefyEnd = False
                                        chkFrickObj.Add(relateObjs)
                                    End If
                                End If

                            Case MapPutObject.modefyDirection.LeftSide, MapPutObject.modefyDirection.RightSide
                                ' Same three tests on X. Objects that ignore outside forces are
                                ' never collected.
                                If Math.Abs(relateObjs.putObj.SpeedVector.X1) > Math.Abs(relateObjs.pairObj.SpeedVector.X1) + 0.00001 Then

                                    If relateObjs.pairObj.SpeedVector.X1 < 0 And relateObjs.putObj.SpeedVector.X1 < 0 And _
                                            relateObjs.putObj.X > relateObjs.pairObj.X And relateObjs.putObj.OutsideForceEnable Then
                                        SpdVecModefyEnd = False
                                        chkFrickObj.Add(relateObjs)
                                    ElseIf relateObjs.pairObj.SpeedVector.X1 > 0 And relateObjs.putObj.SpeedVector.X1 > 0 And _
                                            relateObjs.MyObjRectX < relateObjs.PairObjRectX And relateObjs.putObj.OutsideForceEnable Then
                                        SpdVecModefyEnd = False
                                        chkFrickObj.Add(relateObjs)
                                    ElseIf relateObjs.pairObj.HitInfoBuffer.flgFricStopped And relateObjs.pairObj.HitInfoBuffer.flg And relateObjs.putObj.OutsideForceEnable Then
                                        '摩擦で停止した相手オブジェクト（pairObj）に対し、
                                        '同方向へ移動しているオブジェクト（putObj）にも同様の処理を行わせる

                                        relateObjs.pairObj.HitInfoBuffer.flg = False
                                        SpdVecModefyEnd = False
                                        chkFrickObj.Add(relateObjs)
                                    End If
                                End If

                        End Select
                    End If
                Next
            Next
            If SpdVecModefyEnd Then Exit Sub

            'オブジェクト同士の相対速度がめり込む方向なら、相手の速度に合わせて反発させる
            For Each relateObjs As MapPutObject.RelateHits In chkFrickObj
                ' The angle passed to SetCollision encodes the contact side: TopSide 0, BottomSide
                ' π, LeftSide π/2 and RightSide 1.5π. The same mapping is used for this object in
                ' ObjSpeedExchange and CalculateFric.
                Select Case relateObjs.ModefyDirectionInfo
                    Case MapPutObject.modefyDirection.TopSide
                        relateObjs.putObj.SetCollision(0, relateObjs.pairObj.SpeedVector)
                        ' A component brought exactly to zero marks the object friction-stopped,
                        ' which the third branch above reads on its pair.
                        If relateObjs.putObj.SpeedVector.Y1 = 0 Then
                            relateObjs.putObj.HitInfoBuffer.flgFricStopped = True
                        End If

                    Case MapPutObject.modefyDirection.BottomSide
                        relateObjs.putObj.SetCollision(Math.PI, relateObjs.pairObj.SpeedVector)
                        If relateObjs.putObj.SpeedVector.Y1 = 0 Then
                            relateObjs.putObj.HitInfoBuffer.flgFricStopped = True
                        End If

                    Case MapPutObject.modefyDirection.LeftSide
                        relateObjs.putObj.SetCollision(Math.PI / 2, relateObjs.pairObj.SpeedVector)
                        If relateObjs.putObj.SpeedVector.X1 = 0 Then
                            relateObjs.putObj.HitInfoBuffer.flgFricStopped = True
                        End If

                    Case MapPutObject.modefyDirection.RightSide
                        relateObjs.putObj.SetCollision(Math.PI * 1.5, relateObjs.pairObj.SpeedVector)
                        If relateObjs.putObj.SpeedVector.X1 = 0 Then
                            relateObjs.putObj.HitInfoBuffer.flgFricStopped = True
                        End If
                End Select
                ' The new snapshot lets ObjModefyPosAndSpd see that this object's speed changed
                ' since the last snapshot.
                relateObjs.putObj.HitInfoBuffer.beforeSpdVec_chp = relateObjs.putObj.SpeedVector.DeepClone
            Next
        End While

    End Sub

    'オブジェクトの速度反発があったならば相手の速度と数値交換を行う
    Private Function ObjSpeedExchange(ByVal attachItem As List(Of MapPutObject), ByRef chkModefyObj As List(Of MapPutObject)) As Boolean
        Dim ObjfticNum, ObjMoveSpeedX, ObjMoveSpeedY, GravityNum As Double
        Dim ObjAddRepulsionResult, pairObjAddRepulsionResult As Vector
        Dim NewVec, MyHPVec, pairHPVec As Vector
        Dim chpChangeable As Boolean
        Dim preesureNum As Double
        Dim divideNum As Double
        Dim ret As Boolean
        ' ret starts True and becomes False only when RelateChk is still False after an exchange.
        ' RunObjects ends its speed loop when True comes back on any iteration after the first.
        ret = True
        Dim RelateChk As Boolean
        Dim TopsideBottomModefyEnd, audioplay, audioplay14 As Boolean

        '現在のオブジェクトが参照するすべてのオブジェクトについて
        For Each nowObj As MapPutObject In attachItem
            For Each Pitem As MapPutObject.RelateHits In nowObj.RelateHitObjs
                Select Case Pitem.ModefyDirectionInfo
                    Case MapPutObject.modefyDirection.TopSide, MapPutObject.modefyDirection.BottomSide
                        ' Only relations in which this object is faster on Y than its pair are
                        ' exchanged.
                        If Math.Abs(Pitem.pairObj.SpeedVector.Y1) < Math.Abs(Pitem.putObj.SpeedVector.Y1) Or _
                                (Math.Abs(Pitem.pairObj.SpeedVector.Y1) < Math.Abs(Pitem.putObj.SpeedVector.Y1) And Not Pitem.putObj.OutsideForceEnable) Then

                            TopsideBottomModefyEnd = Not Pitem.pairObj.chpModefyBottomSide And Not Pitem.pairObj.chpModefyBottomSide

                            '以下の判定は距離と速度ベクトルがめり込む方向で接触しているとき
                            If (Pitem.putObj.SpeedVector.Y1 > 0 And Pitem.pairObj.SpeedVector.Y1 >= 0 And Pitem.MyObjRectY < Pitem.PairObjRectY) Or _
                                    (Pitem.putObj.SpeedVector.Y1 < 0 And Pitem.pairObj.SpeedVector.Y1 <= 0 And Pitem.MyObjRectY > Pitem.PairObjRectY) Or _
                                    (Pitem.putObj.SpeedVector.Y1 > 0 And Pitem.pairObj.SpeedVector.Y1 <= 0 And Pitem.MyObjRectY < Pitem.PairObjRectY) Or _
                                    (Pitem.putObj.SpeedVector.Y1 < 0 And Pitem.pairObj.SpeedVector.Y1 >= 0 And Pitem.MyObjRectY > Pitem.PairObjRectY) Then

                                ' Taken together, the four clauses of the test above hold whenever
                                ' this object moves toward the pair on Y (positive Y1 while above
                                ' it, negative Y1 while below it), whatever the sign of the pair's
                                ' Y speed. NewVec is the sum of both speeds.
                                NewVec = VectorManage.VectorAdd(Pitem.putObj.SpeedVector, Pitem.pairObj.SpeedVector)
                                RelateChk = False

                                ' Both objects get repulsion at the same angle here, and both use
                                ' the coefficients computed from this object's side of the
                                ' contact.
                                If Pitem.ModefyDirectionInfo = MapPutObject.modefyDirection.TopSide Then
                                    With Pitem.putObj
                                        .getMoveCoefficient(MapPutObject.modefyDirection.TopSide, Pitem.myObjRect, _
                                                Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                                ObjMoveSpeedX, preesureNum, GravityNum)

                                        ObjAddRepulsionResult = .AddRepulsion(False, 0, ObjMoveSpeedY, preesureNum, True, _
                                                                         Pitem.pairObj)
                                        pairObjAddRepulsionResult = Pitem.pairObj.AddRepulsion(False, 0, ObjMoveSpeedY, preesureNum, True, _
                                                                         Pitem.putObj)
                                        RelateChk = True
                                    End With
                                Else
                                    With Pitem.putObj
                                        .getMoveCoefficient(MapPutObject.modefyDirection.BottomSide, Pitem.myObjRect, _
                                                Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                                ObjMoveSpeedX, preesureNum, GravityNum)
                                        ObjAddRepulsionResult = .AddRepulsion(False, Math.PI, ObjMoveSpeedY, preesureNum, True, _
                                                                        Pitem.pairObj)
                                        pairObjAddRepulsionResult = Pitem.pairObj.AddRepulsion(False, Math.PI, ObjMoveSpeedY, preesureNum, True, _
                                                                         Pitem.putObj)
                                        RelateChk = True
                                    End With
                                End If

                                ' audioplay records whether this object is fixed vertically, and
                                ' it gates the gravity step below.
                                audioplay = Pitem.putObj.HitInfoBuffer.objFixedBottomSide Or Pitem.putObj.HitInfoBuffer.objFixedTopSide
                                audioplay14 = Pitem.pairObj.HitInfoBuffer.objFixedBottomSide Or Pitem.pairObj.HitInfoBuffer.objFixedTopSide

                                '相手が動かない場合、自分の速度を相手に合わせる
                                If (Not Pitem.pairObj.OutsideForceEnable Or Pitem.pairObj.HitInfoBuffer.objSpdFixedY) And Pitem.putObj.OutsideForceEnable Then
                                    Pitem.putObj.SpeedVector.Y1 = Pitem.pairObj.SpeedVector.Y1
                                    Pitem.putObj.SpeedVector = VectorManage.VectorAdd(Pitem.putObj.SpeedVector, ObjAddRepulsionResult)
                                    Pitem.putObj.HitInfoBuffer.objSpdFixedY = True

                                    '自分が動かない場合、相手の速度を自分に合わせる
                                ElseIf (Not Pitem.putObj.OutsideForceEnable Or Pitem.putObj.HitInfoBuffer.objSpdFixedY) And Pitem.pairObj.OutsideForceEnable Then
                                    ' Mirror case: the pair copies this object's Y speed plus the
                                    ' pair's repulsion, and is marked Y-fixed.
                                    Pitem.pairObj.SpeedVector.Y1 = Pitem.putObj.SpeedVector.Y1
                                    Pitem.pairObj.SpeedVector = VectorManage.VectorAdd(Pitem.pairObj.SpeedVector, pairObjAddRepulsionResult)
                                    Pitem.pairObj.HitInfoBuffer.objSpdFixedY = True

                                    'お互いが動く場合
                                Else
                                    ' When both objects are movable, each gets (sum of speeds +
                                    ' its own repulsion) / 2, but only the Y part is written back.
                                    ' Example: Y1 values of 6 and 2 with zero repulsion both
                                    ' become 4.
                                    MyHPVec = VectorManage.VectorAdd(NewVec, ObjAddRepulsionResult)
                                    pairHPVec = VectorManage.VectorAdd(NewVec, pairObjAddRepulsionResult)
                                    divideNum = 2
                                    MyHPVec.X1 = MyHPVec.X1 / divideNum : MyHPVec.Y1 = MyHPVec.Y1 / divideNum
                                    pairHPVec.X1 = pairHPVec.X1 / divideNum : pairHPVec.Y1 = pairHPVec.Y1 / divideNum

                                    Pitem.putObj.SpeedVector.Y1 = MyHPVec.Y1
                                    Pitem.pairObj.SpeedVector.Y1 = pairHPVec.Y1

                                End If

                                '双方のめり込み方向修正などにより相手がチップ方向に動くことが出来なくなったら速度を止める
                                If (Pitem.pairObj.chpModefyBottomSide And Pitem.pairObj.SpeedVector.Y1 > 0) Or _
                                    (Pitem.pairObj.chpModefyTopSide And Pitem.pairObj.SpeedVector.Y1 < 0) Then
                                    ' The pair's speed is clamped by its chip flags. Y speed into
                                    ' a chip-blocked side is zeroed, and any left or right chip
                                    ' block zeroes X whatever its sign.
                                    Pitem.pairObj.SpeedVector.Y1 = 0
                                End If
                                If Pitem.pairObj.chpModefyLeftSide Or Pitem.pairObj.chpModefyRightSide Then
                                    Pitem.pairObj.SpeedVector.X1 = 0
                                End If

                                ' Gravity is added only while this object is movable and not fixed
                                ' vertically. Each object gets it only if it is not chip-blocked
                                ' on the side gravity pulls toward, and with zero gravity neither
                                ' clause holds.
                                If Not audioplay And Pitem.putObj.OutsideForceEnable Then
                                    If (Projects.GravityAcceleration > 0 And Not Pitem.putObj.chpModefyBottomSide) Or _
                                                (Projects.GravityAcceleration < 0 And Not Pitem.putObj.chpModefyTopSide) Then
                                        '重力移動を加える
                                        Pitem.putObj.AddGravity()
                                    End If
                                    If (Projects.GravityAcceleration > 0 And Not Pitem.pairObj.chpModefyBottomSide) Or _
                                                (Projects.GravityAcceleration < 0 And Not Pitem.pairObj.chpModefyTopSide) Then
                                        '重力移動を加える
                                        Pitem.pairObj.AddGravity()
                                    End If
                                End If

                                'めり込みの場合はチップめり込み判定と修正が行われていないため行う
                                Pitem.pairObj.HitChipCheck(CInt(Math.Floor(Pitem.pairObj.SpeedVector.X1)), _
                                                           CInt(Math.Floor(Pitem.pairObj.SpeedVector.Y1 + Projects.lGravityAcceleration)), _
                                                           False, True)
                                ' The pair is tested against the chip map using its floored speed,
                                ' with Y including lGravityAcceleration, and is then flagged with
                                ' flgChipFricCalced.
                                Pitem.pairObj.HitInfoBuffer.flgChipFricCalced = True

                                If Pitem.pairObj.SpeedVector.Y1 = 0 Then
                                    Pitem.pairObj.HitInfoBuffer.flgFricStopped = True
                                End If

                                ' The faster object is queued for ObjChkandModefySpd. It is queued
                                ' once per exchanged contact, so it can appear more than once.
                                chkModefyObj.Add(Pitem.putObj)
                                If Not RelateChk Then ret = False
                                Pitem.pairObj.HitInfoBuffer.beforeSpdVec_chp = Pitem.pairObj.SpeedVector.DeepClone
                                ' Bit 2 marks a TopSide exchange and bit 4 a BottomSide one, on
                                ' both objects; CalculateFric tests these bits. Example: 251 Or 4
                                ' = 255.
                                If Pitem.ModefyDirectionInfo = MapPutObject.modefyDirection.TopSide Then
                                    Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed Or 2)
                                    Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed Or 2)
                                Else
                                    Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed Or 4)
                                    Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed Or 4)
                                End If
                            End If


                        End If

                    Case MapPutObject.modefyDirection.LeftSide, MapPutObject.modefyDirection.RightSide
                        ' Here equal X speeds also qualify when this object ignores outside
                        ' forces.
                        If Math.Abs(Pitem.pairObj.SpeedVector.X1) < Math.Abs(Pitem.putObj.SpeedVector.X1) Or _
                                (Math.Abs(Pitem.pairObj.SpeedVector.X1) <= Math.Abs(Pitem.putObj.SpeedVector.X1) And Not Pitem.putObj.OutsideForceEnable) Then


                            If (Pitem.putObj.SpeedVector.X1 > 0 And Pitem.pairObj.SpeedVector.X1 >= 0 And Pitem.MyObjRectX < Pitem.PairObjRectX) Or _
                                    (Pitem.putObj.SpeedVector.X1 < 0 And Pitem.pairObj.SpeedVector.X1 <= 0 And Pitem.MyObjRectX > Pitem.PairObjRectX) Or _
                                    (Pitem.putObj.SpeedVector.X1 > 0 And Pitem.pairObj.SpeedVector.X1 <= 0 And Pitem.MyObjRectX < Pitem.PairObjRectX) Or _
                                    (Pitem.putObj.SpeedVector.X1 < 0 And Pitem.pairObj.SpeedVector.X1 >= 0 And Pitem.MyObjRectX > Pitem.PairObjRectX) Then
                                ' As on Y, the four clauses of the test above reduce to this
                                ' object moving toward the pair on X.
                                NewVec = VectorManage.VectorAdd(Pitem.putObj.SpeedVector, Pitem.pairObj.SpeedVector)
                                RelateChk = False
                                ' On X the two objects get repulsion at opposite angles: RightSide
                                ' gives this object 1.5π and the pair π/2, and LeftSide the
                                ' reverse.
                                If Pitem.ModefyDirectionInfo = MapPutObject.modefyDirection.RightSide Then
                                    With Pitem.putObj
                                        .getMoveCoefficient(MapPutObject.modefyDirection.RightSide, Pitem.myObjRect, _
                                                Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                                ObjMoveSpeedX, preesureNum, GravityNum)
                                        ObjAddRepulsionResult = .AddRepulsion(False, Math.PI * 1.5, ObjMoveSpeedY, preesureNum, True, _
                                                        Pitem.pairObj)
                                        pairObjAddRepulsionResult = Pitem.pairObj.AddRepulsion(False, Math.PI / 2, ObjMoveSpeedY, preesureNum, True, _
                                                        Pitem.putObj)
                                        RelateChk = True
                                    End With
                                Else
                                    With Pitem.putObj
                                        .getMoveCoefficient(MapPutObject.modefyDirection.LeftSide, Pitem.myObjRect, _
                                                Pitem.pairObjRect, Pitem.pairObj, ObjfticNum, ObjMoveSpeedY, _
                                                ObjMoveSpeedX, preesureNum, GravityNum)
                                        ObjAddRepulsionResult = .AddRepulsion(False, Math.PI / 2, ObjMoveSpeedY, preesureNum, True, _
                                                        Pitem.pairObj)
                                        pairObjAddRepulsionResult = Pitem.pairObj.AddRepulsion(False, Math.PI * 1.5, ObjMoveSpeedY, preesureNum, True, _
                                                        Pitem.putObj)
                                        RelateChk = True
                                    End With
                                End If

                                audioplay = Pitem.putObj.HitInfoBuffer.objFixedLeftSide Or Pitem.putObj.HitInfoBuffer.objFixedRightSide
                                audioplay14 = Pitem.pairObj.HitInfoBuffer.objFixedLeftSide Or Pitem.pairObj.HitInfoBuffer.objFixedRightSide

                                '相手が動かない場合、自分の速度を相手に合わせる

                                If (Not Pitem.pairObj.OutsideForceEnable Or Pitem.pairObj.HitInfoBuffer.objSpdFixedX) And Pitem.putObj.OutsideForceEnable Then
                                    ' The same three cases as on Y, using objSpdFixedX. The
                                    ' one-sided cases write the whole vector back, and the shared
                                    ' case writes only X.
                                    Pitem.putObj.SpeedVector.X1 = Pitem.pairObj.SpeedVector.X1
                                    Pitem.putObj.SpeedVector = VectorManage.VectorAdd(Pitem.putObj.SpeedVector, ObjAddRepulsionResult)
                                    Pitem.putObj.HitInfoBuffer.objSpdFixedX = True

                                ElseIf (Not Pitem.putObj.OutsideForceEnable Or Pitem.putObj.HitInfoBuffer.objSpdFixedX) And Pitem.pairObj.OutsideForceEnable Then
                                    Pitem.pairObj.SpeedVector.X1 = Pitem.putObj.SpeedVector.X1
                                    Pitem.pairObj.SpeedVector = VectorManage.VectorAdd(Pitem.pairObj.SpeedVector, pairObjAddRepulsionResult)
                                    Pitem.pairObj.HitInfoBuffer.objSpdFixedX = True
                                Else
                                    ' Example: X1 values of 4 and 0 with zero repulsion both
                                    ' become 2.
                                    MyHPVec = VectorManage.VectorAdd(NewVec, ObjAddRepulsionResult)
                                    pairHPVec = VectorManage.VectorAdd(NewVec, pairObjAddRepulsionResult)
                                    divideNum = 2
                                    MyHPVec.X1 = MyHPVec.X1 / divideNum : MyHPVec.Y1 = MyHPVec.Y1 / divideNum
                                    pairHPVec.X1 = pairHPVec.X1 / divideNum : pairHPVec.Y1 = pairHPVec.Y1 / divideNum

                                    Pitem.putObj.SpeedVector.X1 = MyHPVec.X1
                                    Pitem.pairObj.SpeedVector.X1 = pairHPVec.X1

                                End If

                                If (Pitem.pairObj.chpModefyBottomSide And Pitem.pairObj.SpeedVector.Y1 > 0) Or _
                                    (Pitem.pairObj.chpModefyTopSide And Pitem.pairObj.SpeedVector.Y1 < 0) Then

                                    Pitem.pairObj.SpeedVector.Y1 = 0
                                End If

                                If Pitem.pairObj.chpModefyLeftSide Or Pitem.pairObj.chpModefyRightSide Then
                                    Pitem.pairObj.SpeedVector.X1 = 0
                                End If

                                '速度を相手の速度と交換した結果、生まれた新しい速度に従い、オブジェクトを更新する
                                chpChangeable = False

                                ' Unlike the Y case, the result of HitChipCheck is kept. Bits 8
                                ' and 16 are set only when it returns True, otherwise those bits
                                ' stay as they were.
                                chpChangeable = Pitem.pairObj.HitChipCheck(CInt(Math.Floor(Pitem.pairObj.SpeedVector.X1)), _
                                                                           CInt(Math.Floor(Pitem.pairObj.SpeedVector.Y1 + Projects.lGravityAcceleration)), _
                                                                           False, True)
                                Pitem.pairObj.HitInfoBuffer.flgChipFricCalced = True

                                ' Friction is computed and applied for each of the pair's contacts
                                ' at once, one contact at a time, before this object is queued.
                                ' ApproveFric is given only the pair.
                                For Each relate As MapPutObject.RelateHits In Pitem.pairObj.RelateHitObjs
                                    CalculateFric(relate, chkModefyObj, Nothing)

                                    '摩擦による速度の変化はここで加えている。
                                    Dim targetObj As New List(Of MapPutObject)
                                    targetObj.Add(Pitem.pairObj)
                                    ApproveFric(targetObj)
                                Next

                                ' A pair whose X speed ends at zero is marked friction-stopped.
                                If Pitem.pairObj.SpeedVector.X1 = 0 Then
                                    Pitem.pairObj.HitInfoBuffer.flgFricStopped = True
                                End If

                                chkModefyObj.Add(Pitem.putObj)

                                Pitem.pairObj.HitInfoBuffer.beforeSpdVec_chp = Pitem.pairObj.SpeedVector.DeepClone
                                If Not RelateChk Then ret = False
                                If chpChangeable Then
                                    If Pitem.ModefyDirectionInfo = MapPutObject.modefyDirection.LeftSide Then
                                        Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed Or 8)
                                        Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed Or 8)
                                    Else
                                        Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.putObj.HitInfoBuffer.flgSpdVecRefreshed Or 16)
                                        Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(Pitem.pairObj.HitInfoBuffer.flgSpdVecRefreshed Or 16)
                                    End If
                                End If

                            End If


                        End If

                End Select
            Next
        Next

        Return ret
    End Function

    '接触方向に応じて摩擦による速度変化を計算する
    Private Function CalculateFric(ByVal hitinfo As MapPutObject.RelateHits, ByVal chkModefyObj As List(Of MapPutObject), Optional ByVal delProcList As List(Of MapPutObject.RelateHits) = Nothing) As Boolean
        '摩擦が加えられる速度に変化を与える。

        If Not hitinfo.putObj.OutsideForceEnable Then Return False

        Dim FricNum, MoveSpeedY, MoveSpeedX, PressureNum, GravityNum As Double
        Dim AddFricRetSpd As Vector
        ' Returns True only when setFricVector accepts a vector. An object that ignores outside
        ' forces returns False at once.
        Dim ret As Boolean = False
        Dim chkAVR As Boolean = True

        Dim pt As MapPutObject = hitinfo.putObj


        Select Case hitinfo.ModefyDirectionInfo
            Case MapPutObject.modefyDirection.TopSide
                ' (flags And 2) is either 0 or 2, so > 1 just tests the bit; the same holds for 4,
                ' 8 and 16. Example: 255 And 2 = 2, so the calculation proceeds.
                If (hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And 2) > 1 Then
                    hitinfo.putObj.getMoveCoefficient(MapPutObject.modefyDirection.TopSide, hitinfo.myObjRect, hitinfo.pairObjRect, hitinfo.pairObj, _
                                        FricNum, MoveSpeedY, MoveSpeedX, PressureNum, GravityNum)
                    '摩擦後の速度からは速度の摩擦が加えられる前とのベクトルの動きを取得する
                    AddFricRetSpd = CType(pt.AddFriction(False, 0, pt.GravityAcceleration, FricNum, GravityNum, _
                                                          MoveSpeedX, hitinfo.pairObj, False), Vector)
                    ' A TopSide contact stores its vector under SetFricDirection.Bottom and a
                    ' BottomSide contact under Top. Left and Right keep their own names.
                    If pt.HitInfoBuffer.setFricVector(AddFricRetSpd, hitinfo.putObj, hitinfo.pairObj, FricVec.SetFricDirection.Bottom) Then
                        If delProcList IsNot Nothing Then delProcList.Add(hitinfo)
                        ' Clearing the bit (255 And Not 2 = 253) keeps this side from taking
                        ' friction again until RefreshFricflag or an exchange sets the bit again.
                        hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And Not 2)
                        ' The pair, not this object, is queued in chkModefyObj.
                        chkModefyObj.Add(hitinfo.pairObj)
                        ret = True
                    End If
                End If


            Case MapPutObject.modefyDirection.BottomSide
                If (hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And 4) > 1 Then
                    hitinfo.putObj.getMoveCoefficient(MapPutObject.modefyDirection.BottomSide, hitinfo.myObjRect, hitinfo.pairObjRect, hitinfo.pairObj, _
                                        FricNum, MoveSpeedY, MoveSpeedX, PressureNum, GravityNum)
                    '摩擦後の速度からは速度の摩擦が加えられる前とのベクトルの動きを取得する
                    AddFricRetSpd = CType(pt.AddFriction(False, Math.PI, pt.GravityAcceleration, FricNum, GravityNum, _
                                                          MoveSpeedX, hitinfo.pairObj, False), Vector)
                    If pt.HitInfoBuffer.setFricVector(AddFricRetSpd, hitinfo.putObj, hitinfo.pairObj, FricVec.SetFricDirection.Top) Then
                        If delProcList IsNot Nothing Then delProcList.Add(hitinfo)
                        '速度計算の検定終了
                        hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And Not 4)
                        chkModefyObj.Add(hitinfo.pairObj)
                        ret = True
                    End If
                End If

            Case MapPutObject.modefyDirection.LeftSide
                If (hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And 8) > 1 Then
                    hitinfo.putObj.getMoveCoefficient(MapPutObject.modefyDirection.LeftSide, hitinfo.myObjRect, hitinfo.pairObjRect, hitinfo.pairObj, _
                                        FricNum, MoveSpeedY, MoveSpeedX, PressureNum, GravityNum)
                    '摩擦後の速度からは速度の摩擦が加えられる前とのベクトルの動きを取得する
                    AddFricRetSpd = CType(pt.AddFriction(False, Math.PI / 2, pt.GravityAcceleration, FricNum, GravityNum, _
                                                          MoveSpeedX, hitinfo.pairObj, False), Vector)
                    If pt.HitInfoBuffer.setFricVector(AddFricRetSpd, hitinfo.putObj, hitinfo.pairObj, FricVec.SetFricDirection.Left) Then
                        If delProcList IsNot Nothing Then delProcList.Add(hitinfo)
                        '速度計算の検定終了
                        hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And Not 8)
                        chkModefyObj.Add(hitinfo.pairObj)
                        ret = True
                    End If
                End If

            Case MapPutObject.modefyDirection.RightSide
                If (hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And 16) > 1 Then
                    hitinfo.putObj.getMoveCoefficient(MapPutObject.modefyDirection.RightSide, hitinfo.myObjRect, hitinfo.pairObjRect, hitinfo.pairObj, _
                                        FricNum, MoveSpeedY, MoveSpeedX, PressureNum, GravityNum)
                    '摩擦後の速度からは速度の摩擦が加えられる前とのベクトルの動きを取得する
                    AddFricRetSpd = CType(pt.AddFriction(False, Math.PI * 3 / 2, pt.GravityAcceleration, FricNum, GravityNum, _
                                                          MoveSpeedX, hitinfo.pairObj, False), Vector)
                    If pt.HitInfoBuffer.setFricVector(AddFricRetSpd, hitinfo.putObj, hitinfo.pairObj, FricVec.SetFricDirection.Right) Then
                        If delProcList IsNot Nothing Then delProcList.Add(hitinfo)
                        '速度計算の検定終了
                        hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed = CUShort(hitinfo.putObj.HitInfoBuffer.flgSpdVecRefreshed And Not 16)
                        chkModefyObj.Add(hitinfo.pairObj)
                        ret = True
                    End If
                End If

        End Select

        pt = Nothing
        Return ret
    End Function
    '速度情報を調整し、反発が行われ確定した速度を利用して速度が再び変化する
    Private Sub ApproveFric(ByVal AttachItem As List(Of MapPutObject))
        ' Two passes: every object's vector is calculated before any is accepted, so the result
        ' does not depend on list order within AttachItem.
        For Each Pitem As MapPutObject In AttachItem
            Pitem.HitInfoBuffer.CalculateVec(Pitem)
        Next
        For Each Pitem As MapPutObject In AttachItem
            Pitem.HitInfoBuffer.AcceptVec(Pitem)
            ' The per-side vectors are cleared after acceptance, so a later call does not see
            ' vectors that were already accepted.
            Pitem.HitInfoBuffer.setFricVecRightSide.Clear()
            Pitem.HitInfoBuffer.setFricVecLeftSide.Clear()
            Pitem.HitInfoBuffer.setFricVecTopSide.Clear()
            Pitem.HitInfoBuffer.setFricVecBottomSide.Clear()
        Next
    End Sub

    'フリックフラグのリフレッシュ
    Private Sub RefreshFricflag(ByVal attachItem As List(Of MapPutObject))
        For Each itm As MapPutObject In attachItem
            ' 255 sets the eight low bits, including 2, 4, 8 and 16 used by CalculateFric, so each
            ' contact side may take friction once.
            itm.HitInfoBuffer.flgSpdVecRefreshed = CUShort(255)
        Next
    End Sub

    'オブジェクト同士が止まっているオブジェクトにさらに押し返されている場合の対処（粘っこい摩擦判定）
    Private Sub ObjFriction(ByVal attachItem As List(Of MapPutObject), ByRef chkModefyObj As List(Of MapPutObject))
        Dim CntT As Integer
        Dim FricTgId As Integer
        Dim manFrictionObjs, delIDs As New List(Of MapPutObject.RelateHits)
        Dim ChkAppendObjs As List(Of MapPutObject.RelateHits)

        ' Every relation of the group is a candidate. A relation leaves the list once friction has
        ' been stored for it.
        For Each Pitem As MapPutObject In attachItem
            For Each ri As MapPutObject.RelateHits In Pitem.RelateHitObjs
                manFrictionObjs.Add(ri)
            Next
        Next

        CntT = manFrictionObjs.Count
        ChkAppendObjs = New List(Of MapPutObject.RelateHits)

        '全く加速が行われない状態までループ
        For Each OBJ As MapPutObject In attachItem
            ' The speeds from before friction are kept so the final step can measure how much
            ' friction changed each object.
            OBJ.HitInfoBuffer.beforeSpdVec_obj = OBJ.SpeedVector.DeepClone
        Next

        Do
            For Each ChkObj As MapPutObject.RelateHits In manFrictionObjs
                Dim ChkFlag As Boolean = True

                ' A BottomSide contact is passed over while bit 2 of this object's flags is clear.
                If ChkObj.ModefyDirectionInfo = MapPutObject.modefyDirection.BottomSide Then
                    If (ChkObj.putObj.HitInfoBuffer.flgSpdVecRefreshed And 2) = 0 Then
                        ChkFlag = False
                    End If
                End If

                '摩擦処理ができたものは新リストに追加される

                If ChkFlag AndAlso CalculateFric(ChkObj, chkModefyObj, delIDs) Then
                    ChkAppendObjs.Add(ChkObj)
                End If

            Next
            ' Relations handled in this sweep are removed only after the sweep, so the For Each
            ' above is not disturbed.
            For FricTgId = 0 To delIDs.Count - 1
                manFrictionObjs.Remove(delIDs(FricTgId))
            Next
            delIDs.Clear()


            ' Friction gathered in the sweep is applied to the whole group at once.
            ApproveFric(attachItem)

            '摩擦による計算が行われた＝速度が変化したオブジェクトが存在しない場合加速判定を終了する
            If manFrictionObjs.Count = CntT Then Exit Do

            ' Each sweep that does not exit removes at least one relation, so the loop runs at
            ' most one sweep more than there are relations. Example: 3 relations handled one per
            ' sweep take 4 sweeps.
            CntT = manFrictionObjs.Count
        Loop

        '加速反発によって衝突時に互いの速度が混ざり合った後、互いの速度を見分けられるように戻す
        For ID As Integer = 0 To ChkAppendObjs.Count - 1
            Dim tgt As MapPutObject.RelateHits = ChkAppendObjs(ID)
            '摩擦前の速度から現在の速度を引く（引こうとしたときに差が生まれるか調べる）
            '優先権は静止しているオブジェクトに振る必要がある
            Dim spdChanged As Vector = VectorManage.VectorSubtraction(tgt.putObj.HitInfoBuffer.beforeSpdVec_obj, tgt.putObj.SpeedVector)
            ' For a relation that took friction, the object takes a copy of the pair's speed when
            ' three things hold: the speed change since the snapshot lines up with the current
            ' speed (positive dot product), the change is larger than the pair's speed, and it is
            ' above 0.000001.
            If VectorManage.VectorMultiplication(spdChanged, tgt.putObj.SpeedVector) > 0 And _
                    (VectorManage.VectorLength(spdChanged) > VectorManage.VectorLength(tgt.pairObj.SpeedVector) And _
                    VectorManage.VectorLength(spdChanged) > 0.000001) Then

                tgt.putObj.SpeedVector = tgt.pairObj.SpeedVector.DeepClone
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns the live list, not a copy, so callers see later additions.
    ''' </summary>
    Public ReadOnly Property ReserveTracePutObjs() As ItemManageList(Of MapPutObject)
        Get
            Return lReserveTracePutObjs
        End Get
    End Property

    Public Property ObjectList() As ObjectList
        Get
            Return Objects
        End Get
        Set(ByVal value As ObjectList)
            Objects = value
            ' Setting a new definition list repoints every object already held, keeping items and
            ' list in step.
            For cntID As Integer = 0 To Count - 1
                Me.Item(cntID).RefObjectList = Objects
            Next
        End Set
    End Property

    ''' <summary>
    ''' There is no duplicate check, so tracing the same object twice appends it twice and raises
    ''' the event twice.
    ''' </summary>
    Public Sub SetTraceObject(ByVal SetPutObj As MapPutObject)
        lReserveTracePutObjs.Add(SetPutObj)
        RaiseEvent SetTrace(Me, New SetTraceEventArgs(SetPutObj))
    End Sub

    Public Overloads Function Add(ByVal X As Integer, ByVal Y As Integer, ByVal ObjectID As Integer) As AddResult
        '配置オブジェクト新設
        Dim NewMapPutObj As New MapPutObject(lShowDevice, flgEditMode, Nothing)
        With NewMapPutObj
            '取得できるオブジェクト一覧にない場合は失敗としていることに注意
            .RefObjectList = Objects
            .ObjectID = ObjectID
            .X = X
            .Y = Y
            ' A fresh ID comes from SetID, whereas InputLoadStr keeps the IDs found in the text.
            .ID = SetID()
            .PutMap = lMap
            .ParentList = Me
        End With

        ' The object is added before it is checked, so it sits in the list briefly. On failure it
        ' is removed from the last index, where it was put.
        MyBase.Add(NewMapPutObj)
        If Me.Item(Me.Count - 1).ObjectInformation Is Nothing Then
            Add = AddResult.Err
            Me.RemoveAt(Me.Count - 1)
        Else
            Add = AddResult.OK

            ' Tracing happens only for an object that passed the check.
            If Me.Item(Me.Count - 1).TraceEnable Then
                SetTraceObject(Me.Item(Me.Count - 1))
            End If

        End If

    End Function


    ''' <summary>
    ''' Unlike the other Add, this one does not set RefObjectList or PutMap and does not check
    ''' ObjectInformation. The caller's object only gets a new ID and this list as its parent.
    ''' </summary>
    Public Overloads Sub Add(ByVal setPutObj As MapPutObject)
        setPutObj.ID = SetID()
        setPutObj.ParentList = Me
        MyBase.Add(setPutObj)

        If setPutObj.TraceEnable Then
            SetTraceObject(setPutObj)
        End If
    End Sub

    Public Overrides Sub OnAdd(ByVal ListIndex As Integer)
        ' Ranks the item at the given index for rendering when a map is set; without a map nothing
        ' happens.
        If lMap IsNot Nothing Then lMap.SetRenderPutObjRank(Me.Item(ListIndex))
    End Sub

    ''' <summary>
    ''' Example output for one object: a [pobstr] line, the object's own text followed by a newline,
    ''' then a [pobend] line. Blocks follow one another with nothing between them, which is what
    ''' InputLoadStr expects.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim ret As String = ""

        For Each PobjectItem As MapPutObject In Me
            ret &= CMD_PUTOBJSTART & ControlChars.NewLine
            ret &= PobjectItem.OutputSaveStr & ControlChars.NewLine
            ' A missing definition is reported to the load errors, but the object's text is still
            ' written.
            If PobjectItem.ObjectInformation Is Nothing Then
                With PobjectItem
                    Dim ErrStr As String
                    ErrStr = "読み込もうとしたオブジェクトのID：" & .ObjectID & ControlChars.NewLine & _
                        "位置：(" & .X & ", " & .Y & ")" & ControlChars.NewLine & _
                        "（エラー発生場所には空のチップが保存されます。）"
                    Projects.LoadErrors.IntoError("配置オブジェクトが参照するオブジェクト情報が存在しません。", ErrStr)
                End With
            End If
            ret &= CMD_PUTOBJEND & ControlChars.NewLine
        Next
        Return ret
    End Function

    Public Sub InputLoadStr(ByVal setStr As String)
        'エラーが出て後の処理をキャンセルする場合、Tureに
        Dim flgErrCatched As Boolean = False
        ' Reads blocks in order and stops at the first line that is not the start marker. A blank
        ' or stray line between blocks ends loading, and so does the end of the text, where
        ' ReadLine returns Nothing.
        With New IO.StringReader(setStr)
            Dim lstr As String
            Dim OBJstr As String

            Do
                flgErrCatched = False

                lstr = .ReadLine
                If lstr <> CMD_PUTOBJSTART Then Exit Do

                ' The body is rebuilt line by line with a newline after each line, so a block with
                ' content always ends in a newline.
                OBJstr = ""
                ' Each "[pobstr]" must be closed by "[pobend]"; this loop exits on that line
                ' or at the end of the text.
                Do
                    lstr = .ReadLine
                    If lstr Is Nothing OrElse lstr = CMD_PUTOBJEND Then Exit Do
                    OBJstr &= lstr & ControlChars.NewLine
                Loop

                Dim LoadObj As New MapPutObject(lShowDevice, flgEditMode, Nothing)
                With LoadObj
                    ' The object is loaded with this list's object definitions and map before it
                    ' is checked.
                    .InputLoadStr(OBJstr, Objects, lMap)
                    'オブジェクト情報が存在しない場合エラーメッセージに表示
                    If .ObjectInformation Is Nothing Then
                        flgErrCatched = True
                    End If
                    .ParentList = Me


                    ' Trace is registered only after the object is added, so an object skipped
                    ' as a duplicate is not put into ReserveTracePutObjs.
                    If Not flgErrCatched Then

                        '重複が許可されていないオブジェクトは、まだ作成されていない場合のみ追加する
                        If Not .DuplicationEnable And Not flgEditMode Then
                            ' Outside edit mode, an object that forbids duplicates is added only
                            ' if the shared registry holds no match for it, and it is then
                            ' recorded by its ID and its map's ID. FindTestPutObj decides what
                            ' counts as a match.
                            If Not MadePutObjInformation.FindTestPutObj(LoadObj) Then
                                MyBase.Add(LoadObj)
                                MadePutObjInformation.Add(New MadePutObjInfo(.ID, .PutMap.MapID))
                                If .TraceEnable Then
                                    SetTraceObject(LoadObj)
                                End If
                            End If
                        Else
                            ' Objects that allow duplicates, and every valid object in edit mode,
                            ' are added without touching the registry.
                            MyBase.Add(LoadObj)
                            If .TraceEnable Then
                                SetTraceObject(LoadObj)
                            End If

                        End If
                    Else
                        With LoadObj
                            Dim ErrStr As String
                            ErrStr = "配置オブジェクトのID：" & .ID & ControlChars.NewLine & _
                                "位置：(" & .X & ", " & .Y & ")" & ControlChars.NewLine & _
                                "（エラーが発生した配置オブジェクトの読み込みはキャンセルされました）"
                            ' On a missing definition the object is reported and dropped, and
                            ' loading goes on with the next block.
                            Projects.LoadErrors.IntoError("配置オブジェクトが参照するオブジェクト情報が存在しません。", ErrStr)
                        End With
                    End If

                End With
            Loop

        End With

        ' MakeIDStateMap runs once, after all blocks are read.
        MakeIDStateMap()
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only objects whose DisposeEnable is True are disposed; other objects are not
                ' disposed here.
                For Each obj As MapPutObject In Me
                    If obj.DisposeEnable Then
                        obj.Dispose()
                    End If
                Next
            End If

            ' References are dropped whichever way Dispose was called. A second call does nothing
            ' because disposedValue is checked first.
            lReserveTracePutObjs = Nothing
            Objects = Nothing
            lMap = Nothing
            lShowDevice = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Dispose(True) runs before SuppressFinalize, so the items are released before
        ' finalization is suppressed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
