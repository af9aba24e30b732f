' Implements an event command that starts an event-start condition of another object, or of the
' caller itself, on a placed object. The placed object is chosen by tag or through a data item.
' Invoke resolves the target placed object and its map and applies the object-level and
' placed-object-level double-start rules. It then deep-clones the start condition's event list,
' fills the clone's database through SetDataBase, and either runs it at once, queues it, or queues
' it and waits. The nested Param_RaiseEvent holds the selection, the wait flag and the
' database-assignment rows. Its EventEndTrig state (Ready, Doing, Done) is shared between repeated
' Invoke calls and the getEventEnd callback that the engine calls when the called list ends.
Option Strict On
Option Explicit On

''' <summary>
'''  別イベントの読み出し
''' </summary>
''' <remarks></remarks>
<System.Serializable> _
Public Class StageEvent_RaiseEvent
    Implements IStageEvent
    ''' <summary>
    '''  イベントＩＤの定数宣言
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Event_ID As Integer = 19

    ''' <summary>
    '''  イベント名の定数宣言
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Event_Name As String = "他配置オブジェクトイベント開始条件を呼び出す"

    ''' <summary>
    '''  イベント処理を実行
    ''' </summary>
    ''' <param name="Param">パラメータを格納するオブジェクト</param>
    ''' <returns>実行状態（実行中、終了、エラー）</returns>
    ''' <remarks>イベントの実行時にはこのInvokeが呼び出されます</remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements RunEng.IStageEvent.Invoke
        ' Param must be a Param_RaiseEvent created by CreateParamObject; any other type makes
        ' CType throw InvalidCastException.
        Dim p As Param_RaiseEvent = CType(Param, Param_RaiseEvent)
        Dim rtn As IStageEvent.RunInfo

        With p
            ' Re-entry in wait mode: while the called list runs, EventEndTrig stays Doing and each
            ' call returns Doing here. Once getEventEnd sets Done, the next call resets the state
            ' to Ready and reports Done. When the state is Ready, execution falls through and
            ' starts the called list.
            If (.WaitForExitEvent = EventParameter.EditEventItem.ParamYesNo.Yes) Then
                If (.EventEndTrig = Param_RaiseEvent.StartState.Doing) Then Return IStageEvent.RunInfo.Doing
                If (.EventEndTrig = Param_RaiseEvent.StartState.Done) Then .EventEndTrig = Param_RaiseEvent.StartState.Ready : Return IStageEvent.RunInfo.Done
            End If

            ' flgHit stays True unless the data-item route fails to find a placed object;
            ' RaisePutObjTag receives the tag of the placed object to call.
            Dim flgHit As Boolean = True
            Dim RaisePutObjTag As String
            ' Tag "[putobj-me]" targets the caller's own placed object and "[putobj-db]" takes the
            ' placed object from a data item; any other tag is used directly as the placed-object
            ' tag.
            If (.setEvent.StringTag = "[putobj-me]") Then
                RaisePutObjTag = .PutOneselfObject.StringTag
            ElseIf (.setEvent.StringTag = "[putobj-db]") Then
                ' The data item is parented to this parameter before its value is read.
                .setEvent.DataItemObjInfo.ParentEventParameter = p
                Dim hitPutObj As MapPutObject = Nothing
                Dim refDI As StageData_PutObj = Nothing
                ' The data item may hold a placed-object entry directly, or a reference entry that
                ' points one level further to one; any other value leaves refDI Nothing and flgHit
                ' False.
                If (TypeOf (.setEvent.DataItemObjInfo.ReferenceDataItem.Value()) Is StageData_PutObj) Then
                    refDI = CType(.setEvent.DataItemObjInfo.ReferenceDataItem.Value(), StageData_PutObj)
                ElseIf (TypeOf (.setEvent.DataItemObjInfo.ReferenceDataItem.Value()) Is StageData_Reference_PutObj) Then
                    Dim refItem As StageData_Reference_PutObj = CType(.setEvent.DataItemObjInfo.ReferenceDataItem.Value(), StageData_Reference_PutObj)
                    refDI = CType(refItem.ReferenceItem.ReferenceDataItem.Value(), StageData_PutObj)
                End If

                If (refDI IsNot Nothing) Then
                    hitPutObj = refDI.FindPutObj(Param.RunProject)
                    ' A mismatch between the selected object and the object recorded in the data
                    ' item, or a missing selected object, is reported through SetError, but
                    ' execution continues.
                    If ((p.setEvent.ObjectInfo.ObjectID <> refDI.PutObjInfo.ReferenceObjectID) Or (p.setEvent.ObjectInfo.GetObject(p) Is Nothing)) Then p.RunProject.SetError(New ErrBaseItem("オブジェクトが一致しません。", "指定されたオブジェクトとデータアイテムに設定された" & vbCrLf & "配置オブジェクトのオブジェクトが一致しません。", -1, ""))
                    If (hitPutObj IsNot Nothing) Then
                        RaisePutObjTag = hitPutObj.StringTag
                    Else
                        flgHit = False
                    End If
                Else
                    flgHit = False
                End If
            Else
                RaisePutObjTag = .setEvent.StringTag
            End If

            ' No placed object was found through the data item. Instead of running now, the method
            ' builds a one-item list that holds this same event with this parameter. It reserves
            ' that list for the object ID and placed-object ID recorded in the data item.
            If (Not (flgHit)) Then
                Dim refDI As StageData_PutObj = Nothing
                If (TypeOf (.setEvent.DataItemObjInfo.ReferenceDataItem.Value()) Is StageData_PutObj) Then
                    refDI = CType(.setEvent.DataItemObjInfo.ReferenceDataItem.Value(), StageData_PutObj)
                ElseIf (TypeOf (.setEvent.DataItemObjInfo.ReferenceDataItem.Value()) Is StageData_Reference_PutObj) Then
                    Dim refItem As StageData_Reference_PutObj = CType(.setEvent.DataItemObjInfo.ReferenceDataItem.Value(), StageData_Reference_PutObj)
                    refDI = CType(refItem.ReferenceItem.ReferenceDataItem.Value(), StageData_PutObj)
                End If
                If (refDI IsNot Nothing) Then
                    Dim pinfo As ValBase_PutObj = refDI.PutObjInfo

                    Dim useEventList As New EventList
                    useEventList.RunProject = p.RunProject
                    useEventList.PutObject = .PutOneselfObject
                    useEventList.Datas = .EventParamDB

                    Dim plst As New EventList.EventListItem(1, False)
                    plst.EventID = Event_ID
                    plst.Parameter = Param
                    useEventList.Add(plst, True)

                    ' The list is reserved only when the referenced object still exists in the
                    ' project's object files; otherwise an error is reported and the command
                    ' finishes.
                    Dim obj As MapObjects = pinfo.GetObject(Param.RunProject.ObjectFileList)
                    If (obj IsNot Nothing) Then
                        EventEngine.IntoReserveEventList(New ReserveEventInfo(pinfo.ReferenceObjectID, pinfo.PutObjectID, useEventList, .PutOneselfObject))
                    Else
                        Param.RunProject.SetError(New ErrBaseItem("指定されたオブジェクトが見つかりません", "指定されたオブジェクトが見つかりません。", -1, "割り当てられたオブジェクトがプロジェクトから削除されていないか確認してください。"))
                        Return IStageEvent.RunInfo.Done
                    End If


                    ' Both the running list and the caller's placed object are marked not
                    ' disposable, because the reserved list keeps references to them.
                    .RunEventList.DisposeEnable = False
                    .PutOneselfObject.DisposeEnable = False
                End If
                ' Done is returned on this path whether or not a reservation was made, so the
                ' current list moves on without waiting for the reserved call.
                Return IStageEvent.RunInfo.Done
            End If

            Dim raiseMap As Maps = Nothing
            Dim raisePutObj As MapPutObject = Nothing
            ' For any tag other than "[putobj-me]", every placed object of every running map is
            ' scanned. If several placed objects share the tag, the one met last is used, and its
            ' map becomes raiseMap.
            If (.setEvent.StringTag = "[putobj-me]") Then
                raiseMap = .Map
                raisePutObj = .PutOneselfObject
            Else
                For Each mp As Maps In Projects.RunningProject.RunMaps
                    If (mp IsNot Nothing) Then
                        For Each pt As MapPutObject In mp.PutObjects
                            If (pt.StringTag = RaisePutObjTag) Then
                                raisePutObj = pt
                                raiseMap = mp
                            End If
                        Next
                    End If
                Next
            End If

            ' No placed object with the resolved tag exists in any running map.
            If (raisePutObj Is Nothing) Then
                Return IStageEvent.RunInfo.Err_NotFoundObject
            End If

            ' The object whose start conditions are searched comes from the selection, not from
            ' the placed object found above.
            Dim targetObj As MapObjects = .setEvent.ObjectInfo.GetObject(p)
            If (targetObj Is Nothing) Then
                Return IStageEvent.RunInfo.Err_NotFoundEvent
            End If

            Dim getStartItem As EventStartList.EventStartListItem = .setEvent.GetEventStartItem(targetObj.EventStartInformation)

            If (getStartItem Is Nothing) Then
                Return IStageEvent.RunInfo.Err_NotFoundEvent
            End If

            ' A start condition with no event list has nothing to run and counts as finished.
            If (getStartItem.Events Is Nothing) Then
                Return IStageEvent.RunInfo.Done
            End If

            ' Object-level double start: when multiple starts per object are not allowed and the
            ' start item is already running, the call ends with Done. A debug message is written
            ' when DoubleEventStartMessageEnable is set.
            If Not (getStartItem.MultiRunEnable_Obj) Then
                If (getStartItem.Running = True) Then
                    If (DoubleEventStartMessageEnable = True) Then
                        p.RunProject.SetDebugMsg("二重起動となったため、イベント開始条件「" & getStartItem.Name & "」は実行されませんでした。多重起動を許可する場合は「オブジェクト単位で多重起動を許可」してください。", p.RunEventList)
                    End If
                    Return IStageEvent.RunInfo.Done
                End If
            End If

            ' Placed-object-level double start: the event pool is searched for a running list with
            ' this tag and the start item's ListID.
            If Not (getStartItem.MultiRunEnable_PutObj) Then
                Dim flgRun As Boolean = False
                flgRun = RunEventEngine.CheckRunningFromEventPool(RaisePutObjTag, getStartItem.Events.ListID)
                If (flgRun = True) Then
                    If (DoubleEventStartMessageEnable = True) Then
                        p.RunProject.SetDebugMsg("二重起動となったため、イベント開始条件「" & getStartItem.Name & "」は実行されませんでした。多重起動を許可する場合は「配置オブジェクト単位で多重起動を許可」してください。", p.RunEventList)
                    End If
                    Return IStageEvent.RunInfo.Done
                End If
            End If

            ' Three launch modes follow. If the current list item is in quick mode, the called
            ' list runs at once inside this call and the wait flag is ignored. If waiting is on,
            ' the list is pooled and Doing is returned until getEventEnd fires. Otherwise the list
            ' is pooled and Done is returned at once.
            If (p.RunEventList.Item(p.RunningPosition).NextRunQuick = True) Then
                ' A deep clone is run so that the database values and caller links written below
                ' change only this launch's copy, not the stored start condition.
                Dim setEventStartItem As EventList = getStartItem.Events.DeepClone
                SetDataBase(p, setEventStartItem, raisePutObj, raiseMap)

                ' The start item is recorded before launch because getEventEnd calls EndEvent on
                ' it when the called list finishes.
                .setRunningEventStartItem(getStartItem)
                getStartItem.SetRunEnable()
                ' Each called item gets the caller's map, event database and placed object, so the
                ' called events can refer back to the caller.
                For Each evp As EventList.EventListItem In setEventStartItem
                    With evp.Parameter
                        .CalledMap = p.Map
                        .CalledEventParamDB = p.EventParamDB
                        .CalledPutOneselfObject = p.PutOneselfObject
                    End With
                Next
                ' Quick mode is propagated to every item of the called list.
                SetAllEventsQuickMode(setEventStartItem)

                RunEventEngine.RunEvent(AddressOf .getEventEnd, setEventStartItem, getStartItem.Name, raiseMap, raisePutObj)
                ' EventEndTrig is set to Ready after RunEvent returns, so a getEventEnd call made
                ' during the run leaves no Done state for the next call.
                .EventEndTrig = Param_RaiseEvent.StartState.Ready
                rtn = IStageEvent.RunInfo.Done
            ElseIf (.WaitForExitEvent = EventParameter.EditEventItem.ParamYesNo.Yes) Then
                ' Trace with waiting on: the first call finds Ready, pools the list, sets Doing
                ' and returns Doing. Later calls return Doing at the top of Invoke. When the
                ' engine calls getEventEnd the state becomes Done, and the next call resets it to
                ' Ready and returns Done.
                If (.EventEndTrig = Param_RaiseEvent.StartState.Done) Then .EventEndTrig = Param_RaiseEvent.StartState.Ready : Return IStageEvent.RunInfo.Done
                If (.EventEndTrig = Param_RaiseEvent.StartState.Ready) Then
                    Dim setEventStartItem As EventList = getStartItem.Events.DeepClone
                    SetDataBase(p, setEventStartItem, raisePutObj, raiseMap)

                    .setRunningEventStartItem(getStartItem)
                    getStartItem.SetRunEnable()
                    For Each evp As EventList.EventListItem In setEventStartItem
                        With evp.Parameter
                            .CalledMap = p.Map
                            .CalledEventParamDB = p.EventParamDB
                            .CalledPutOneselfObject = p.PutOneselfObject
                        End With
                    Next
                    RunEventEngine.IntoEventPool(AddressOf .getEventEnd, setEventStartItem, getStartItem.Name, raiseMap, raisePutObj, Nothing)
                    .EventEndTrig = Param_RaiseEvent.StartState.Doing
                    rtn = IStageEvent.RunInfo.Doing
                Else
                    rtn = IStageEvent.RunInfo.Doing
                End If

            Else
                ' Without waiting, EventEndTrig is set to Doing, but only the wait branch at the
                ' top reads it, so later calls can launch the list again.
                Dim setEventStartItem As EventList = getStartItem.Events.DeepClone
                SetDataBase(p, setEventStartItem, raisePutObj, raiseMap)

                .setRunningEventStartItem(getStartItem)
                getStartItem.SetRunEnable()
                For Each evp As EventList.EventListItem In setEventStartItem
                    With evp.Parameter
                        .CalledMap = p.Map
                        .CalledEventParamDB = p.EventParamDB
                        .CalledPutOneselfObject = p.PutOneselfObject
                    End With
                Next
                RunEventEngine.IntoEventPool(AddressOf .getEventEnd, setEventStartItem, getStartItem.Name, raiseMap, raisePutObj, Nothing)
                .EventEndTrig = Param_RaiseEvent.StartState.Doing
                rtn = IStageEvent.RunInfo.Done
            End If

        End With

        Return rtn
    End Function

    ''' <summary>
    ''' Sets NextRunQuick on every item of the given list; only the quick-mode launch calls it.
    ''' </summary>
    Private Sub SetAllEventsQuickMode(ByRef setEvent As EventList)
        For Each evp As EventList.EventListItem In setEvent
            evp.NextRunQuick = True
        Next
    End Sub

    '======================================================================
    ' 実行モード
    '======================================================================
    ''' <summary>
    '''  実行モード
    ''' </summary>
    ''' <returns>実行モード</returns>
    ''' <remarks>実行と編集の実行モードを返します</remarks>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements RunEng.IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' 操作対象の変数にパラメータを設定します。
    ''' </summary>
    ''' <param name="Param">パラメータを格納したEventParameterオブジェクト</param>
    ''' <param name="setEvent">値を設定するイベントリスト</param>
    ''' <param name="RaisePutObj">呼び出し元の配置オブジェクト項目</param>
    ''' <remarks>イベントデータベースに値をセットする場合は、Param オブジェクトから値を取り出し、ForcusEventListオブジェクト内にあるデータベースに値をセットします。変数に値をセットする場合はcopyDatabaseオブジェクトに値をセットし、runProject.SetVariableメソッドでデータベースのコピーを変数にセットし直します</remarks>
    Private Sub SetDataBase(ByVal Param As Param_RaiseEvent, ByVal setEvent As EventList, ByVal RaisePutObj As MapPutObject, ByVal setMap As Maps, Optional ByVal setHitObj As MapPutObject = Nothing)
        ' Reuses this parameter's single Param_EventBlockDBChange. It points it at the cloned
        ' list's database and the caller's context, and SetValueToEventBlockDB then writes the
        ' edited values into that clone. A list with no database entries is left untouched, and
        ' setHitObj is applied only when supplied.
        Dim setDB As Param_EventBlockDBChange = Param.setDBVal
        setDB.EditMode = False
        If (setEvent.Datas.Count > 0) Then
            setDB.ReferenceEventBase = setEvent.Datas
            setDB.EventParamDB = Param.EventParamDB
            setDB.RunProject = Param.RunProject
            setDB.Map = setMap
            If (setHitObj IsNot Nothing) Then
                setDB.PutHitObject = setHitObj
            End If

            setDB.PutOneselfObject = Param.PutOneselfObject
            setDB.SetValueToEventBlockDB()
        End If
    End Sub

    '======================================================================
    ' 必須情報
    '======================================================================
    ''' <summary>
    '''  イベントIDを取得する関数
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベントID</returns>
    ''' <remarks>他のイベントと重複しない数値を返す関数です</remarks>
    Public ReadOnly Property EventID() As Integer Implements RunEng.IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>
    ''' イベント名を取得する関数
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベント名</returns>
    ''' <remarks>リストに表示されるイベント名を返します</remarks>
    Public ReadOnly Property Name() As String Implements RunEng.IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    '''  パラメータオブジェクトを作成する関数
    ''' </summary>
    ''' <param name="setEditMode">編集モードとして作成する場合はTrue</param>
    ''' <returns>パラメータ情報を格納するためのオブジェクト</returns>
    ''' <remarks></remarks>
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements RunEng.IStageEvent.CreateParamObject
        Dim newObj As New Param_RaiseEvent(setEditMode)
        Return newObj
    End Function

    ''' <summary>
    ''' イベント情報の複製を作る関数
    ''' </summary>
    ''' <returns>複製したイベントオブジェクト</returns>
    ''' <remarks></remarks>
    Public Function DeepClone() As IStageEvent Implements RunEng.IStageEvent.DeepClone
        ' Returns the same instance; this class has no instance fields, and all per-call state
        ' lives in Param_RaiseEvent.
        Return Me
    End Function

    ''' <summary>
    ''' イベントのシステムタイプを渡す関数
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベントシステムの種別（流れ制御、演算コマンド、条件判定などの種別が渡される）</returns>
    ''' <remarks>変数の設定や読み取り、画像の開放などの処理を行うイベントは「演算コマンド＝ICommand」で、制御や条件の判定を行うコマンドは「流れ制御＝ControlCommand」で作成します</remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements RunEng.IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' イベントの属するカテゴリを配列で取得する関数
    ''' </summary>
    ''' <param name="index">カテゴリを取得する位置</param>
    ''' <value></value>
    ''' <returns>カテゴリID</returns>
    ''' <remarks>インデックス enCategoryType で取得します</remarks>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Only index 0 has a category; any other index returns -1, consistent with
            ' CategoryLength of 1.
            Select Case index
                Case 0
                    Return EventEngine.CAT_FLOW
            End Select
            Return -1
        End Get
    End Property
    ''' <summary>
    '''  カテゴリの格納されている数を取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryLength() As Integer Implements RunEng.IStageEvent.CategoryLength
        Get
            Return 1 'カテゴリはこのイベントでは一つです
        End Get
    End Property

    ''' <summary>
    ''' コマンドの表示名を取得します
    ''' </summary>
    ''' <param name="setParam">コマンドパラメータオブジェクト</param>
    ''' <value></value>
    ''' <returns>コマンドの表示名</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements RunEng.IStageEvent.ShowListString
        Get
            ' Builds the list label from the selection: either the caller's own start condition
            ' name, or the target object name followed by its start condition name. A missing
            ' object, or any exception raised while resolving names, replaces the label with the
            ' generic text.
            Dim errFlg As Boolean = False
            Dim outStr As String = "イベント呼び出し("
            Try
                Dim paramStartItem As StageEventParam_EventStartItem = CType(setParam.Item(0).setValue, StageEventParam_EventStartItem)
                If (paramStartItem.StringTag = "[putobj-me]") Then
                    outStr &= "自身の開始条件:" & paramStartItem.GetEventStartItem(setParam.EditObject.EventStartInformation).Name & "  を読み出す"
                Else
                    Dim obj As MapObjects = paramStartItem.ObjectInfo.GetObject(setParam)
                    If (obj Is Nothing = False) Then
                        outStr &= obj.Name
                        outStr &= "," & paramStartItem.GetEventStartItem(obj.EventStartInformation).Name
                    Else
                        errFlg = True
                    End If
                End If

                outStr &= ")"
            Catch ex As Exception
                errFlg = True
            End Try
            If (errFlg = True) Then
                outStr = "イベントの呼び出し"
            End If
            Return outStr
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements RunEng.IStageEvent.ListColor
        Get
            Return Color.DarkRed
        End Get
    End Property

    <Serializable()> _
    Public Class Param_RaiseEvent
        Inherits EventParameter
        ''' <summary>
        ''' Selection of the start condition to call; it is created with this parameter as its
        ''' parent, and DeepClone re-parents the copy.
        ''' </summary>
        Public SetEvent As StageEventParam_EventStartItem = New StageEventParam_EventStartItem(Me)
        Private lWaitForExitEvent As EventParameter.EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No

        ''' <summary>
        ''' Launch state shared between Invoke and getEventEnd: Ready before a launch, Doing while a
        ''' pooled list runs, and Done after it ends until Invoke consumes it.
        ''' </summary>
        Private flgEventEnd As StartState = StartState.Ready
        ''' <summary>
        ''' Raw database-assignment text kept from loading; OutputSaveStr writes it back unchanged
        ''' until SetupList has built the edit rows and set ListMade.
        ''' </summary>
        Private setDBVal_OutStr As String
        Private ListMade As Boolean = False

        ''' <summary>
        ''' Holds the database assignments applied to each called list; every launch reuses this one
        ''' instance.
        ''' </summary>
        Friend setDBVal As Param_EventBlockDBChange

        ''' <summary>
        ''' Number of fixed edit rows (start condition and wait flag); the database rows are
        ''' appended after them.
        ''' </summary>
        Private Const CNT_DEFAULT_LISTCOUNT As Integer = 2

        ''' <summary>
        '''  オブジェクトを複製します
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies reference fields by reference, so the clone shares setDBVal
            ' and RunningEventStartItem with the original; only SetEvent is deep-cloned and
            ' re-parented to the clone.
            Dim ret As Param_RaiseEvent = CType(Me.MemberwiseClone, Param_RaiseEvent)
            ret.SetEvent = Me.SetEvent.DeepClone
            ret.SetEvent.ParentEventParameter = ret
            Return ret
        End Function

        ''' <summary>
        '''  当イベントに入った時に呼ばれます
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnIntoEvent()
        End Sub

        Private flgEditMode As Boolean

        ''' <summary>
        ''' In edit mode the two fixed rows are created in the order that ChangeEditValue and
        ''' InputLoadStr index them: 0 for the start condition and 1 for the wait flag.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            If (flgEditMode = True) Then
                Me.MakeEditListItem()
                Me.lEditListItem.Add(New EventParameter.EditEventItem("呼び出す開始条件", SetEvent, EventParameter.EditEventItem.ParamEditMode.SelectEventStartItem, -1))
                Me.lEditListItem.Add(New EventParameter.EditEventItem("呼び出し先イベント終了まで待機", lWaitForExitEvent, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
            End If
            ' setDBVal is created in both modes because SetDataBase uses it at run time.
            setDBVal = New Param_EventBlockDBChange(flgEditMode)
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim rtn As String = ""
            ' Save format: the wait flag as an integer on the first line, then SetEvent's text,
            ' then the database block; for example, waiting on gives "1" as the first line.
            rtn &= CInt(lWaitForExitEvent) & vbCrLf
            rtn &= SetEvent.OutputSaveStr & vbCrLf
            If (ListMade = True) Then
                rtn &= setDBVal.OutputSaveStr
            Else
                rtn &= setDBVal_OutStr
            End If
            Return rtn
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim reader As New System.IO.StringReader(Str)
            Try
                ' After the wait-flag line, the whole remainder goes to both SetEvent and
                ' setDBVal, and FindLoadStr keeps the database part for saving. EditRefObjId is
                ' set first so the database block is read against the selected object. Any failure
                ' is caught and ignored, and fields keep whatever was assigned before it.
                lWaitForExitEvent = CType(CInt(reader.ReadLine), EditEventItem.ParamYesNo)
                Dim restString As String = reader.ReadToEnd
                SetEvent.InputLoadStr(restString)
                setDBVal.EditRefObjId = SetEvent.ObjectInfo.ObjectID
                setDBVal.InputLoadStr(restString)
                setDBVal_OutStr = setDBVal.FindLoadStr(restString)
                If (flgEditMode = True) Then
                    lEditListItem(1).setValue = lWaitForExitEvent
                    lEditListItem(0).setValue = SetEvent
                    SetupList()
                End If
            Catch ex As Exception

            End Try
        End Sub

        Public Overrides Sub Update()
            SetupList()
        End Sub

        ''' <summary>
        ''' Rebuilds the edit rows. It returns False without changes outside edit mode, without a
        ''' project, or when the selected object is missing. Otherwise it points setDBVal at the
        ''' chosen start condition's database, or clears its rows when there is none, and rebuilds
        ''' the database rows after the fixed rows. It returns True when database rows were
        ''' appended.
        ''' </summary>
        Public Function SetupList() As Boolean
            Dim flgClsItem As Boolean = False
            Dim flgOut As Boolean = True
            If (flgEditMode = False) Then Return False
            If (RunProject Is Nothing) Then Return False
            If (setDBVal.lEditListItem Is Nothing) Then setDBVal.MakeEditListItem()

            Dim objinfo As MapObjects = Me.SetEventParameter.ObjectInfo.GetObject(Me.RunProject.ObjectFileList)
            If (objinfo Is Nothing) Then Return False
            setDBVal.EditRefObjId = Me.SetEvent.ObjectInfo.ObjectID

            Dim flgClsDB As Boolean = True
            Dim getStartItem As EventStartList.EventStartListItem = Me.SetEventParameter.GetEventStartItem(objinfo.EventStartInformation)
            If (getStartItem IsNot Nothing) Then
                If (getStartItem.Events IsNot Nothing) Then
                    setDBVal.ReferenceEventBase = getStartItem.Events.Datas
                    flgClsDB = False
                End If

            End If

            If (flgClsDB = True) Then
                setDBVal.ReferenceEventBase = Nothing
                flgOut = False
                setDBVal.lEditListItem.Clear()
            End If

            ' Trims back to the two fixed rows; for example, with 5 rows, RemoveRange(2, 3) leaves
            ' rows 0 and 1 before the database rows are added again.
            If (Me.lEditListItem.Count > CNT_DEFAULT_LISTCOUNT) Then Me.lEditListItem.RemoveRange(CNT_DEFAULT_LISTCOUNT, Me.lEditListItem.Count - CNT_DEFAULT_LISTCOUNT)

            If (setDBVal.lEditListItem.Count = 0) Then setDBVal.MakeList()
            If (setDBVal.lEditListItem.Count > 0) Then
                For lp As Integer = 0 To setDBVal.lEditListItem.Count - 1
                    Me.lEditListItem.Add(setDBVal.lEditListItem.Item(lp))
                Next
                flgClsItem = True
            End If
            ' ListMade is set only when this point is reached, which switches OutputSaveStr to the
            ' freshly built database text.
            ListMade = True

            Return flgClsItem
        End Function

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim rtn As AcceptInfo = EventParameter.AcceptInfo.Err

            If (flgEditMode = True) Then
                Try
                    ' Index 0 changes the target and rebuilds the rows, and index 1 is the wait
                    ' flag. Higher indexes map to database rows offset by CNT_DEFAULT_LISTCOUNT,
                    ' so row 3 edits database row 1. Outside edit mode, or on any exception, the
                    ' result is Err.
                    Select Case Index
                        Case 0
                            SetEvent = CType(Me.Item(Index).setValue, StageEventParam_EventStartItem)
                            setDBVal.EditRefObjId = SetEvent.ObjectInfo.ObjectID
                            SetupList()
                        Case 1
                            lWaitForExitEvent = CType(Me.Item(Index).setValue, EditEventItem.ParamYesNo)
                        Case Else
                            setDBVal.lEditListItem.Item(Index - CNT_DEFAULT_LISTCOUNT).setValue = Me.Item(Index).setValue
                            setDBVal.AcceptEdit(Index - CNT_DEFAULT_LISTCOUNT)
                    End Select

                    rtn = AcceptInfo.OK
                Catch ex As Exception
                    rtn = EventParameter.AcceptInfo.Err

                End Try
            End If
            Return rtn
        End Function

        Private RunningEventStartItem As EventStartList.EventStartListItem
        Friend Sub setRunningEventStartItem(ByVal setItem As EventStartList.EventStartListItem)
            RunningEventStartItem = setItem
        End Sub

        ''' <summary>
        ''' Callback passed to RunEvent or IntoEventPool: marks the launch Done and ends the start
        ''' item recorded by setRunningEventStartItem, which must be set before the launch.
        ''' </summary>
        Friend Sub getEventEnd()
            flgEventEnd = StartState.Done
            RunningEventStartItem.EndEvent()
        End Sub

        Public Property EventEndTrig() As StartState
            Get
                Return flgEventEnd
            End Get
            Set(ByVal value As StartState)
                flgEventEnd = value
            End Set
        End Property
        Public Enum StartState As Integer
            Ready
            Doing
            Done
        End Enum

        Public ReadOnly Property SetEventParameter() As StageEventParam_EventStartItem
            Get
                Return SetEvent
            End Get
        End Property

        Public ReadOnly Property WaitForExitEvent() As EditEventItem.ParamYesNo
            Get
                Return lWaitForExitEvent
            End Get
        End Property
    End Class
End Class
