''' <summary>
''' Runs the stage event lists of a game project. A list whose object is inside the camera view, or
''' that may run off camera, is bound to its map, object, hit objects and end callback, then queued
''' in an instance pool. Each RunEvents call advances the pooled lists, fires the callback of each
''' list that reports Done and removes it. RunEvent instead drives one list to completion
''' synchronously, with a limit on nesting depth. Reserved requests wait in a shared list until
''' CheckReserveEvent finds their target object on a map, then go to the front of the pool. The
''' shared project must be assigned through RunProject before lists are queued or run, since binding
''' and running both read it.
''' </summary>
Public Class EventEngine

    '実行イベント配列
    Public ReadOnly Property EventPool() As CounterList(Of EventList)
        Get
            Return lEventPool
        End Get
    End Property
    ''' <summary>
    ''' Lists are advanced in index order on each RunEvents pass, so position 0 runs first;
    ''' CheckReserveEvent relies on this by moving reserved lists to index 0.
    ''' </summary>
    Private lEventPool As New CounterList(Of EventList)

    '実行イベント数
    Public ReadOnly Property EventCount() As Integer
        Get
            Return lEventPool.Count
        End Get
    End Property

    'イベントデータベース
    Public Shared Property EventDB() As EventDataBase
        Get
            Return lEventDB
        End Get
        Set(ByVal Value As EventDataBase)
            lEventDB = Value
        End Set
    End Property
    ''' <summary>
    ''' Shared by every engine instance; RegistrationEvent fills it with one handler object per
    ''' numeric ID, and it is passed to every EventList.Invoke call made here.
    ''' </summary>
    Private Shared lEventDB As New EventDataBase
    '選択されているイベントカテゴリー
    Public Shared Property EventCategories() As EventCategoryBase
        Get
            Return lEventCategories
        End Get
        Set(ByVal Value As EventCategoryBase)
            lEventCategories = Value
        End Set
    End Property
    ''' <summary>
    ''' Root of the category tree; RegistrationEventCategory appends the top-level
    ''' EventCategoryBaseItem entries to it.
    ''' </summary>
    Private Shared lEventCategories As New EventCategoryBase

    '再起実行可能の予約イベント実行要求リスト
    Private Shared lReserveRaiseEvent As New CounterList(Of ReserveEventInfo)
    'オブジェクト衝突時イベント呼び出しの実行深さを調べる
    Private Const MAX_EVENT_DEPTH As Integer = 10
    ''' <summary>
    ''' Nesting depth of synchronous RunEvent calls on this instance; it rises on entry and falls
    ''' only after the list finishes, so a RunEvent started from inside a running list sees the
    ''' outer depth.
    ''' </summary>
    Private cntRunDepth As Integer = 0

    ''' <summary>
    ''' Matches each reservation against setMap's objects by ID. On a match, the reserved list is
    ''' pooled for that object with the empty EndReserveEvent as its callback. If the pool grew, the
    ''' new last entry is moved to index 0 so it runs before lists already queued.
    ''' </summary>
    Public Shared Sub CheckReserveEvent(ByVal setMap As Maps)
        ' With no map there is nothing to match, so every reservation stays queued for a later
        ' call.
        If setMap Is Nothing Then Exit Sub

        ' Matches are collected here and removed after both loops, so the reservation list is not
        ' changed while it is being enumerated.
        Dim removeList As New CounterList(Of ReserveEventInfo)
        For Each item As ReserveEventInfo In lReserveRaiseEvent
            For Each obj As MapPutObject In setMap.PutObjects
                If obj.ID = item.PutObjID Then
                    '予約イベントを実行
                    Dim poolCount As Integer = Projects.RunEventEngine.EventPool.Count
                    Projects.RunEventEngine.IntoEventPool(AddressOf EndReserveEvent, item.SetEventList, "", setMap, obj)
                    If Projects.RunEventEngine.EventPool.Count > poolCount Then
                        Dim InListItem As EventList = Projects.RunEventEngine.EventPool.Item(Projects.RunEventEngine.EventPool.Count - 1)
                        Projects.RunEventEngine.EventPool.RemoveAt(Projects.RunEventEngine.EventPool.Count - 1)
                        Projects.RunEventEngine.EventPool.Insert(0, InListItem)
                    End If

                    ' The list and the calling object are both flagged with DisposeEnable. The
                    ' request counts as handled even when the list was off camera and not queued,
                    ' so it is not retried.
                    item.SetEventList.DisposeEnable = True
                    item.CallPutObj.DisposeEnable = True
                    removeList.Add(item)
                End If
            Next obj
        Next item
        ' Dispose drops the request's references to its list and calling object before the request
        ' leaves the shared reservation list.
        For i As Integer = 0 To removeList.Count - 1
            removeList(i).Dispose()
            lReserveRaiseEvent.Remove(removeList.Item(i))
        Next i
    End Sub
    ''' <summary>
    ''' Empty end callback for reserved lists, so finishing or skipping one needs no follow-up.
    ''' </summary>
    Public Shared Sub EndReserveEvent()

    End Sub

    ''' <summary>
    ''' A reservation waits here until a later CheckReserveEvent finds a map object whose ID equals
    ''' its PutObjID.
    ''' </summary>
    Public Shared Sub IntoReserveEventList(ByVal setItem As ReserveEventInfo)
        lReserveRaiseEvent.Add(setItem)
    End Sub

    ''' <summary>
    ''' A list matches only when both its running object's string tag and its ListID agree; the
    ''' first match returns True, and an empty pool gives False.
    ''' </summary>
    Public Function CheckRunningFromEventPool(ByVal findTag As String, ByVal findListID As Integer) As Boolean
        For Each item As EventList In lEventPool
            With item
                If .RunningPutObjStringTag = findTag And .ListID = findListID Then
                    Return True
                End If
            End With
        Next item
        Return False
    End Function

    ''' <summary>
    ''' A single explicit hit object is wrapped in a one-item list with the flag True; otherwise the
    ''' object's own HitPutObject collection is passed with the flag False.
    ''' </summary>
    Public Sub IntoEventPool(ByRef setEndMethod As EventList.EndEvent, ByRef setEventList As EventList, ByVal ListName As String, ByRef setMap As Maps, ByRef setPutObject As MapPutObject, Optional ByRef setHitObj As MapPutObject = Nothing)
        If Not setHitObj Is Nothing Then
            Dim hitObj As New CounterList(Of MapPutObject)
            hitObj.Add(setHitObj)
            IntoEventPool(setEndMethod, setEventList, ListName, setMap, setPutObject, hitObj, True)
        Else
            IntoEventPool(setEndMethod, setEventList, ListName, setMap, setPutObject, setPutObject.HitPutObject, False)
        End If
    End Sub
    ''' <summary>
    ''' The list is queued only if its object lies strictly inside the camera rectangle or the list
    ''' allows off-camera running. Otherwise its end callback fires at once, so the caller sees
    ''' completion either way.
    ''' </summary>
    Public Sub IntoEventPool(ByRef setEndMethod As EventList.EndEvent, ByRef setEventList As EventList, ByVal ListName As String, ByRef setMap As Maps, ByRef setPutObject As MapPutObject, ByRef setHitObjs As CounterList(Of MapPutObject), ByRef flgHitObjEnable As Boolean)
        '実行イベントをプールに入れる
        Dim flgInEvent As Boolean = False
        '表示範囲内かを確認する
        With setEventList
            If .OutCameraEnable = False Then
                ' Only the object's X/Y point is tested, with exclusive bounds. Example: camera X
                ' 100 and Width 640 accept object X from 101 to 739, while X 100 or 740 counts as
                ' off screen; Y is checked the same way against Height.
                Dim lookC As MapCamera = setMap.Camera
                '表示範囲内なら実行イベントをプールに追加
                If lookC.X < setPutObject.X And (lookC.X + lookC.Width) > setPutObject.X Then
                    If lookC.Y < setPutObject.Y And (lookC.Y + lookC.Height) > setPutObject.Y Then
                        flgInEvent = True
                    End If
                End If
            Else
                '範囲外実行可能なら、そのまま追加
                flgInEvent = True
            End If
            ' The list is bound before it is added, so anything reading the pool finds it already
            ' tied to its map, object and callback.
            If flgInEvent = True Then
                'イベント情報をセット
                SetEventInformation(setEndMethod, setEventList, ListName, setMap, setPutObject, setHitObjs)
                'イベントをプールに追加
                lEventPool.Add(setEventList)
            End If
        End With
        ' A skipped list still gets its end method, just as a finished list does in RunEvents.
        If flgInEvent = False Then
            '範囲外処理としてイベント終了メソッドを実行
            setEndMethod.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the given EventList instance to this run: map, name, object, hit list, callback and
    ''' project are overwritten and the counter is reset. OnIntoEvent is called on every item's
    ''' Parameter, and the start time is taken last. Binding an instance that is already pooled
    ''' replaces that entry's running context.
    ''' </summary>
    Private Sub SetEventInformation(ByRef setEndMethod As EventList.EndEvent, ByRef setEventList As EventList, ByVal ListName As String, ByRef setMap As Maps, ByRef setPutObject As MapPutObject, ByRef setHitObjs As CounterList(Of MapPutObject))
        '各イベントの中でセットした固有情報をセット
        With setEventList
            .Map = setMap
            .ListName = ListName
            .PutObject = setPutObject
            If Not setHitObjs Is Nothing Then
                .HitObjects = setHitObjs
            Else
                .HitObjects = Nothing
            End If
            ' This tag is what CheckRunningFromEventPool and CheckEventPool compare against, taken
            ' from the object at binding time.
            .RunningPutObjStringTag = setPutObject.StringTag
            .lInvoke = setEndMethod
            .ResetCounter()
            ' Reads the shared project, which is why RunProject has to be assigned before any list
            ' is queued or run.
            .RunProject = lRunProject
            For i As Integer = 0 To setEventList.Count - 1
                setEventList.Item(i).Parameter.OnIntoEvent()
            Next i
            setEventList.lStartTime = StopWatcher.timeGetTime
        End With
    End Sub

    ''' <summary>
    ''' Every pooled list gets its end callback, but no list is invoked again; then all reservations
    ''' are disposed and both lists are emptied.
    ''' </summary>
    Public Sub ClearEventPool()
        For i As Integer = 0 To lEventPool.Count - 1
            lEventPool(i).lInvoke.Invoke()
        Next i
        ' The reservation list is shared, so clearing from any engine instance drops the
        ' reservations of all instances.
        For i As Integer = 0 To lReserveRaiseEvent.Count - 1
            lReserveRaiseEvent.Item(i).Dispose()
        Next i
        lReserveRaiseEvent.Clear()
        lEventPool.Clear()
    End Sub

#Region "実行イベントを配列に登録する"
    ''' <summary>
    ''' Category IDs used by RegistrationEventCategory: POS, SHOW, MOVE, STR and SIZE are placed
    ''' under CAT_OBJECT, IF and WHILE under CAT_FLOW, and FILEIO under CAT_DATABASE.
    ''' </summary>
    Public Const CAT_OBJECT As Integer = 1
    Public Const CAT_OBJECT_POS As Integer = 7
    Public Const CAT_OBJECT_SHOW As Integer = 8
    Public Const CAT_OBJECT_MOVE As Integer = 9
    Public Const CAT_OBJECT_STR As Integer = 10
    Public Const CAT_OBJECT_SIZE As Integer = 11
    Public Const CAT_GAMERUN As Integer = 2
    Public Const CAT_FLOW As Integer = 3
    Public Const CAT_DATABASE As Integer = 4
    Public Const CAT_DATABASE_FILEIO As Integer = 14
    Public Const CAT_CAMERA As Integer = 5
    Public Const CAT_MAP As Integer = 6
    Public Const CAT_SOUND As Integer = 7
    Public Const CAT_DEBUG As Integer = 8
    Public Const CAT_IF As Integer = 12
    Public Const CAT_WHILE As Integer = 13

    ''' <summary>
    ''' Registers one handler object in the shared database under the number passed as the second
    ''' argument; a few calls also pass a third argument of False.
    ''' </summary>
    Public Shared Sub RegistrationEvent()
        With lEventDB
            .Add(New StageEvent_If, 1)
            .Add(New StageEvent_EndIf, 2)
            .Add(New StageEvent_While, 5)
            .Add(New StageEvent_EndWhile, 6)
            .Add(New StageEvent_ElseIf, 61)
            .Add(New StageEvent_Else, 3)
            .Add(New StageEvent_ObjectMove, 10)
            ' These four calls register through named constants, so their IDs are the constants'
            ' values, 11, 12, 13 and 14, in the same number space as the literal IDs around them.
            .Add(New StageEvent_Wait, CAT_OBJECT_SIZE)
            .Add(New StageEvent_AddSpeedVector, CAT_IF)
            .Add(New StageEvent_ChangeAnimation, CAT_WHILE)
            .Add(New StageEvent_SetMotion, CAT_DATABASE_FILEIO)
            .Add(New StageEvent_ObjectCreate, 20, False)
            .Add(New StageEvent_ObjectPosition, 17)
            .Add(New StageEvent_ObjectAlphaChange, 32)
            .Add(New StageEvent_ObjectGravity, 33)
            .Add(New StageEvent_SetObjectGravityAccelelation, 35)
            .Add(New StageEvent_ObjectHitPointChange, 50)
            .Add(New StageEvent_ObjectKill, 36)
            .Add(New StageEvent_MapChange, 39)
            .Add(New StageEvent_ObjectInherit, 40, False)
            .Add(New StageEvent_ObjectText, 47)
            .Add(New StageEvent_ObjectTextClear, 46)
            .Add(New StageEvent_ObjectTextFromDatabase, 49, False)
            .Add(New StageEvent_ObjectWidthChange, 51)
            .Add(New StageEvent_ObjectHeightChange, 52)
            .Add(New StageEvent_ObjectColorChange, 53)
            .Add(New StageEvent_ObjectKeyEnableChange, 54)
            .Add(New StageEvent_MapDispose, 55)
            .Add(New StageEvent_IntDataBaseValueChange, 60)
            .Add(New StageEvent_ObjectTextCommandFromDatabase, 62)
            .Add(New StageEvent_IntDataBaseValueAdd, 65)
            .Add(New StageEvent_IntDataBaseValueMultiplication, 66)
            .Add(New StageEvent_IntDataBaseValueDivision, 67)
            .Add(New StageEvent_ObjectPositionFromWidnowPoint, 22)
            .Add(New StageEvent_HoldWindowPosition, 29)
            .Add(New StageEvent_MapAlphaChange, 21)
            .Add(New StageEvent_IntDataBaseValueRandom, 63)
            .Add(New StageEvent_PlaySound, 15)
            .Add(New StageEvent_ObjectHitRectTagChange, 23)
            .Add(New StageEvent_IntDataBaseValueSubstitute, 24)
            .Add(New StageEvent_WaitFromFrame, 16)
            .Add(New StageEvent_ThisEventDispose, 18)
            .Add(New StageEvent_GameEnd, 25)
            .Add(New StageEvent_SetCameraFocus, 26)
            .Add(New StageEvent_DebugMessage, 27)
            .Add(New StageEvent_RaiseEvent, 19)
            .Add(New StageEvent_SetCameraRoute, 30)
            .Add(New StageEvent_ObjectInheritsVer2, 28)
            .Add(New StageEvent_ObjectFrictionChange, 31)
            .Add(New StageEvent_ObjectTextOffset, 34)
            .Add(New StageEvent_SetObjectValue, 37)
            .Add(New StageEvent_ObjectMaxVelocityChange, 38)
            .Add(New StageEvent_Comment, 4, False)
            .Add(New StageEvent_StopSound, 42)
            .Add(New StageEvent_SetVolume, 41)
            .Add(New StageEvent_OutputDataItem, 43)
            .Add(New StageEvent_InputDataItem, 44)
            .Add(New StageEvent_IntDataBaseProgramCalc, 48, False)
            .Add(New StageEvent_Array, 45)
            .Add(New StageEvent_ArrayCounter, 56)
            .Add(New StageEvent_GetGameInfo, 58)
            .Add(New StageEvent_SetSpeedVector, 57)
            .Add(New StageEvent_ObjectDataSet, 59)
            .Add(New StageEvent_SpeedVecEnable, 70)
            .Add(New StageEvent_AddGroupPutObj, 64)
            .Add(New StageEvent_GroupListClear, 69)
            .Add(New StageEvent_ObjectPositionFromConnectPoint, 9)
            .Add(New StageEvent_DelCameraFocus, 8)
            .Add(New StageEvent_ObjectInheritsVer2_1, 71)
            .Add(New StageEvent_CheckDataItemFileExist, 72)
            .Add(New StageEvent_RenderEnable, 73)
            .Add(New StageEvent_ObjectTextLineMargin, 76)
            .Add(New StageEvent_ObjectCreateV2, 77)
            .Add(New StageEvent_rotChangeRotateCenter, 79)
            .Add(New StageEvent_rotObjectRotateRadian, 78)
            .Add(New StageEvent_rotSetAutoRotate, 80)
            .Add(New StageEvent_ChangeRenderRank, 81)
            .Add(New StageEvent_CameraPos, 82)
            .Add(New StageEvent_AddCameraPos, 83)
            .Add(New StageEvent_GetObjAnimationCount, 85)
            .Add(New StageEvent_ChangeAnimationFromIndex, 84)
            .Add(New StageEvent_MakeDataItem, 86)
            .Add(New StageEvent_GetObjAnimationCountFromObjInfo, 87)
            .Add(New StageEvent_RemoveDataItem, 88)
            .Add(New StageEvent_GetNumber, 74, False)
            .Add(New StageEvent_GetNumber2, 75)
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Builds the category tree: eight top-level entries are appended to the shared root.
    ''' Subcategories go into the Item collections of the object, flow and database entries.
    ''' </summary>
    Public Shared Sub RegistrationEventCategory()
        Dim cObject As New EventCategoryBaseItem("オブジェクト", CAT_OBJECT)   'グループ
        Dim cRun As New EventCategoryBaseItem("ゲーム進行", CAT_GAMERUN)    'グループ
        Dim cFlow As New EventCategoryBaseItem("フロー制御", CAT_FLOW)
        Dim cDataBase As New EventCategoryBaseItem("データベース操作", CAT_DATABASE)
        Dim cCamera As New EventCategoryBaseItem("カメラ操作", CAT_CAMERA)
        Dim cMap As New EventCategoryBaseItem("マップ操作", CAT_MAP)
        Dim cSound As New EventCategoryBaseItem("サウンド操作", CAT_SOUND)
        Dim cDebug As New EventCategoryBaseItem("テストプレイ", CAT_DEBUG)

        With cObject
            .Item.Add(New EventCategoryBaseItem("表示", CAT_OBJECT_SHOW))
            .Item.Add(New EventCategoryBaseItem("位置指定", CAT_OBJECT_POS))
            .Item.Add(New EventCategoryBaseItem("速度・モーション・重力系", CAT_OBJECT_MOVE))
            .Item.Add(New EventCategoryBaseItem("文字列操作", CAT_OBJECT_STR))
            .Item.Add(New EventCategoryBaseItem("サイズ", CAT_OBJECT_SIZE))
        End With
        With cFlow
            .Item.Add(New EventCategoryBaseItem("条件分岐セット", CAT_IF))
            .Item.Add(New EventCategoryBaseItem("繰り返し実行セット", CAT_WHILE))
        End With
        With lEventCategories
            .Add(cObject)
            .Add(cRun)
            .Add(cFlow)
            .Add(cDataBase)
            With cDataBase
                .Item.Add(New EventCategoryBaseItem("ファイル入出力", CAT_DATABASE_FILEIO))
            End With
            .Add(cCamera)
            .Add(cMap)
            .Add(cSound)
            .Add(cDebug)
        End With
    End Sub

    ''' <summary>
    ''' Removes pooled lists whose context is gone. A list stays if any running map has the same
    ''' FileName as the list's map, or holds an object whose StringTag matches the list's object;
    ''' otherwise its end callback fires and it is removed. ct advances only when a list stays,
    ''' because RemoveAt shifts the next list into index ct.
    ''' </summary>
    Public Sub CheckEventPool()
        Dim no As Boolean = True
        Dim ct As Integer = 0
        Do
            no = True
            ' Checked on every pass because removals shrink the pool.
            If Me.lEventPool.Count <= ct Then Exit Do
            With lEventPool(ct)
                For mapCnt As Integer = 0 To lRunProject.RunMaps.Count - 1
                    ' Empty slots in RunMaps are skipped and can never keep a list alive.
                    If lRunProject.RunMaps(mapCnt) IsNot Nothing Then
                        If lRunProject.RunMaps.Item(mapCnt).FileName = .Map.FileName Then
                            '相対マップ名と同じマップが見つかった
                            'じゃあいいや
                            no = False
                            Exit For
                        Else
                            ' The file name differs, but the list still survives if this map holds
                            ' an object with the same string tag as the list's object.
                            For Each chkObj As MapPutObject In lRunProject.RunMaps.Item(mapCnt).PutObjects
                                If chkObj.StringTag = .PutObject.StringTag Then
                                    no = False
                                    Exit For
                                End If
                            Next chkObj
                            If no = False Then Exit For
                        End If
                    End If
                Next mapCnt
            End With
            If no = True Then
                '今のイベントプールに不要なものがあれば終了
                lEventPool.Item(ct).lInvoke.Invoke()
                Me.lEventPool.RemoveAt(ct)
            Else
                ct += 1
            End If
        Loop
    End Sub

#Region "インナーイベント再帰実行"
    '内部再帰イベント実行メソッド
    Public Sub RunEvent(ByRef setEndMethod As EventList.EndEvent, ByRef setEventList As EventList, ByVal ListName As String, ByRef setMap As Maps, ByRef setPutObject As MapPutObject)
        ' At depth 10 the call is refused: an error is set on the project, and the list is neither
        ' run nor given its end callback. Example: depth starts at 0, so an outer call and nine
        ' nested calls raise it to 10, and an eleventh nested call stops here.
        If cntRunDepth = MAX_EVENT_DEPTH Then
            RunProject.SetError(New ErrBaseItem( _
                                        "実行深さが最大値を超えました", _
                                        "実行できるイベントの深さが最大値を超えました。", _
                                        -1, _
                                        "「イベント開始条件呼び出しを直列実行→そのなかのイベント開始条件を呼び出し→そのなかのイベント開始条件を呼び出し…」という処理は、その深さが制限されています。最大" & MAX_EVENT_DEPTH & "の深さまでにしてください。"))
            Exit Sub
        End If
        cntRunDepth += 1
        ' Always uses the object's own HitPutObject list, unlike IntoEventPool, which can
        ' substitute a single hit object.
        SetEventInformation(setEndMethod, setEventList, ListName, setMap, setPutObject, setPutObject.HitPutObject)
        Dim flgRunning As EventList.RunInfo
        ' The list is invoked repeatedly in a tight loop until it reports Done or the project has
        ' an error. A list that keeps waiting therefore holds this call until it finishes. The end
        ' callback and CheckAndDispose then run once.
        Do
            flgRunning = setEventList.Invoke(lEventDB)
            If flgRunning = EventList.RunInfo.Done Or RunProject.RaisedError Then
                setEventList.lInvoke.Invoke()
                setEventList.CheckAndDispose()
                Exit Do
            End If
        Loop
        ' Lowered only after the list finishes, so the limit counts nesting depth rather than
        ' total calls.
        cntRunDepth -= 1
    End Sub
#End Region

#Region "EventPoolの動作"
    '実行イベント配列の動作を行う
    Public Function RunEvents() As PoolState

        Dim i As Integer = 0
        Dim ct As Integer = 0
        ' An empty pool reports Empty at once, without reading the project.
        If lEventPool.Count = 0 Then
            Return PoolState.Empty
        End If
        Do
            ' A reserved game end stops the pass immediately, and the remaining lists stay pooled
            ' for later.
            If lRunProject.IsEndGameReserved Then Exit Do
            If Not lRunProject.Paused Then
                ' A Done list fires its callback, goes through CheckAndDispose and is removed,
                ' which shifts the next list into ct. A Doing list stays and ct advances. Any
                ' other result leaves ct unchanged, so the same list is invoked again straight
                ' away.
                Dim flgRunning As EventList.RunInfo = lEventPool(ct).Invoke(lEventDB)
                If flgRunning = EventList.RunInfo.Done Then
                    lEventPool(ct).lInvoke.Invoke()
                    lEventPool(ct).CheckAndDispose()
                    lEventPool.RemoveAt(ct)
                ElseIf flgRunning = EventList.RunInfo.Doing Then
                    ct += 1
                End If
                ' The pass ends once ct moves past the last list, so each list normally advances
                ' once per RunEvents call.
                If ct >= lEventPool.Count Then
                    Exit Do
                End If
                i += 1
            Else
                ' While paused, nothing is invoked and timeKeeper.Wait(50) runs between checks;
                ' the loop leaves only on a reserved game end or after unpausing.
                Me.timeKeeper.Wait(50)
            End If
        Loop
        ' Doing tells the caller that lists remain for the next call.
        If lEventPool.Count = 0 Then
            Return PoolState.Empty
        Else
            Return PoolState.Doing
        End If
    End Function
    Public Enum PoolState As Integer
        Doing = 0
        Empty = 1
    End Enum
#End Region

    Public Shared Property RunProject() As Projects
        Get
            Return lRunProject
        End Get
        Set(ByVal Value As Projects)
            lRunProject = Value
        End Set
    End Property
    ''' <summary>
    ''' Shared by all instances and read by SetEventInformation, CheckEventPool, RunEvent and
    ''' RunEvents.
    ''' </summary>
    Private Shared lRunProject As Projects

    '時間管理
    Private timeKeeper As New StopWatcher

    '起動直後の待ち時間確認
    Private Shared Watcher As New StopWatcher

End Class
