''' <summary>
''' Runs a list of stage events one row per call, acting as a small interpreter with If, ElseIf and
''' While nesting. Each Invoke call skips disabled rows and fills the row's EventParameter with the
''' shared context: map, project, put objects and comparison database. It then either runs the event
''' found in the EventDataBase or, for rows whose EventID is -1, steps a nested EventEngine over a
''' deep copy of an event block, and moves RunCounter according to the result. Branch state lives in
''' RunCounter, CallCounter and the TrueResultBuffer stack, which IfElseRunCount and EndIfEvent
''' update. Errors are reported through RunProject and end the call with Done.
''' </summary>
<Serializable()>
Public Class EventList
    Inherits ItemManageList(Of EventList.EventListItem)
    Implements ICloneable, IDisposable

#Region "定数"
    ''' <summary>
    ''' Upper bound of the TrueResultBuffer array, so the stack has nine slots, indices 0 to 8, one
    ''' per open If or While block.
    ''' </summary>
    Private Const RESULT_BUFFER_CNT = 8
    Public Const EVENTDATA_TOPNAME As String = "イベントデータ"
#End Region

#Region "追加定義型"
    Public Delegate Sub EndEvent()
#End Region

#Region "変数群"
    Public Enum RunInfo
        Doing
        Done
        QuickNext
        Err
    End Enum

    Public Enum TrueResults
        TrueResult
        FalseResult
        NullResult
    End Enum

    <Serializable()> Public Structure RunBuffer
        Dim TrueResultBuffer As TrueResults
        Dim JumpCounter As Integer
    End Structure

    Private RunCounter As Integer = 0
    ''' <summary>
    ''' NonSerialized fields such as this one, lMap and lRunProject come back as Nothing after
    ''' deserialization and must be assigned again before Invoke runs.
    ''' </summary>
    <NonSerialized()> Public lInvoke As EndEvent
    <NonSerialized()> Private lMap As Maps
    Private lPutObj As MapPutObject
    Private lHitPutObjs As CounterList(Of MapPutObject)
    <NonSerialized()> Private lRunProject As Projects
    Private lDatas As StageDatabase = New StageDatabase(EVENTDATA_TOPNAME)

    ''' <summary>
    ''' Nesting depth of open If/While blocks; it is the index of the next free TrueResultBuffer
    ''' slot, pushed on TrueResult or FalseResult and popped by end marks and by ElseIf.
    ''' </summary>
    Private CallCounter As Integer = 0
    ''' <summary>
    ''' Per-depth record of whether a branch of that block has already run and, for While, the row
    ''' to jump back to.
    ''' </summary>
    Private TrueResultBuffer(RESULT_BUFFER_CNT) As RunBuffer

    Private RunningPutObjStrTag As String = ""

    '解放許可フラグ
    Private lDisposeEnable As Boolean = True

    Public lStartTime As Integer

    ''' <summary>
    ''' True while the current event-block row already has its inner engine built by SetEvent;
    ''' cleared when that engine reports Empty so the next block row builds a fresh one.
    ''' </summary>
    Private flgLoad As Boolean = False
#End Region

#Region "プロパティ群定義"

    Private lListName As String
    Private lID As Integer = -1
    Private flgOutCameraEn As Boolean = True       'EVENT再生後、アニメーターが画面外に出るとき再生終了かどうか


#Region "ユーティリティ"
    ''' <summary>
    ''' Copies the rows and the comparison database into a new list, with each row deep-cloned and
    ''' renumbered by SetID because Add is called with AutoID True. ListName, map, project, put
    ''' objects, counters and DisposeEnable are not copied, so the caller must assign the run
    ''' context.
    ''' </summary>
    Public Function DeepClone() As EventList
    	Dim n As New EventList
        n.Datas = lDatas.DeepClone
        n.OutCameraEnable = flgOutCameraEn
        n.ListID = ListID
        For i As Integer = 0 To Count - 1
            n.Add(Me.Item(i).DeepClone, True)
        Next
        Return n
    End Function

    ''' <summary>
    ''' Shallow copy: the clone shares the row objects, the database and the TrueResultBuffer array
    ''' with this list.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    	Return Me.MemberwiseClone
    End Function
#End Region

#Region "Datasの解放許可フラグ"
    Public Property DisposeEnable As Boolean
        Get
            Return lDisposeEnable
        End Get
        Set(ByVal v As Boolean)
            lDisposeEnable = v
        End Set
    End Property
#End Region

#Region "画面外に出たときに再生終了かどうか"
    Public Property OutCameraEnable As Boolean
        Get
            Return flgOutCameraEn
        End Get
        Set(ByVal v As Boolean)
            flgOutCameraEn = v
        End Set
    End Property
#End Region

#Region "パラメータリストの管理上の名称 V1.10"
    Public Property ListName() As String
        Get
            Return lListName
        End Get
        Set(ByVal value As String)
            lListName = value
        End Set
    End Property
#End Region

#Region "リストのID番号"
    Public Property ListID As Integer
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property
#End Region

#Region "実行中の配置オブジェクトのStringTag V1.10"
    Public Property RunningPutObjStringTag() As String
        Get
            Return RunningPutObjStrTag
        End Get
        Set(ByVal value As String)
            RunningPutObjStrTag = value
        End Set
    End Property
#End Region

#Region "現在実行されている行数"
    Public ReadOnly Property NowRunLine As Integer
        Get
            Return RunCounter
        End Get
    End Property
#End Region

#Region "比較データベース群"
    Public Property Datas() As StageDatabase
        Get
            Return lDatas
        End Get
        Set(ByVal value As StageDatabase)
            lDatas = value
        End Set
    End Property
#End Region

#Region "実行ステージ"
    Public Property RunProject() As Projects
        Get
            Return lRunProject
        End Get
        Set(ByVal value As Projects)
            lRunProject = value
        End Set
    End Property
#End Region

#Region "実行マップオブジェクト"
    Public Property PutObject() As MapPutObject
        Get
            Return lPutObj
        End Get
        Set(ByVal value As MapPutObject)
            lPutObj = value
        End Set
    End Property
#End Region

#Region "衝突相手の配置オブジェクト"
    ''' <summary>
    ''' Reads the first entry of the hit list, or Nothing when there is no list or it is empty; the
    ''' setter replaces the whole list with a new one-element list, so any earlier hit objects are
    ''' dropped.
    ''' </summary>
    Public Property HitObject() As MapPutObject
        Get
            If lHitPutObjs Is Nothing Then Return Nothing
            If lHitPutObjs.Count = 0 Then Return Nothing
            Return lHitPutObjs.Item(0)
        End Get
        Set(ByVal value As MapPutObject)
            lHitPutObjs = New CounterList(Of MapPutObject)
            lHitPutObjs.Add(value)
        End Set
    End Property
    Public Property HitObjects() As CounterList(Of MapPutObject)
    	Get
    		Return lHitPutObjs
    	End Get
    	Set(ByVal value As CounterList(Of MapPutObject))
    		lHitPutObjs = value
    	End Set
    End Property
#End Region

#Region "実行マップ"
    Public Property Map() As Maps
        Get
            Return lMap
        End Get
        Set(ByVal value As Maps)
            lMap = value

        End Set
    End Property
#End Region

#End Region

#Region "メソッド"
    '実行カウンターのリセット
    Public Sub ResetCounter()
        ' Resetting every slot matters because a fresh array holds structure defaults, JumpCounter
        ' 0 and TrueResult, which an EndWhile or ElseIf would otherwise read as a real jump or a
        ' taken branch.
        RunCounter = 0      '実行カウンター

        CallCounter = 0

        '条件分岐・繰り返し処理実行結果バッファの初期化
        Dim i As Integer
        For i = 0 To RESULT_BUFFER_CNT
            TrueResultBuffer(i).JumpCounter = -1                'ジャンプ位置
            TrueResultBuffer(i).TrueResultBuffer = TrueResults.NullResult    '実行結果
        Next
    End Sub

    '実行イベントの登録
    Public Overloads Sub Add(ByVal setItem As EventListItem, Optional ByVal AutoID As Boolean = True)
        ' With AutoID left True the item's own ID is overwritten by SetID; pass False to keep an
        ' ID already set, as when restoring saved rows.
        If AutoID Then setItem.ID = SetID()
        MyBase.Add(setItem)
    End Sub


    '実行
    Public Function Invoke(ByRef leventdb As EventDataBase) As RunInfo
        Dim rt As IStageEvent.RunInfo       '戻り値
        Dim rtprocess As RunInfo            '制御戻り値
        Dim flgexit As Boolean = False      '片付け後さっさと終わるフラグon/off

        ' An empty list finishes immediately without touching RunProject, so the later calls into
        ' lRunProject are only reached when there is at least one row.
        If Count = 0 Then Return RunInfo.Done
        Dim errflg As Boolean
        lRunProject.ClearErrorBuffer()

        '無効な行の調整
        While True
            If Item(RunCounter).RunEnable Then Exit While
            If Count <= RunCounter + 1 Then
                '全部無効行だったとき
                Return RunInfo.Done
            End If
            RunCounter += 1
        End While

        '実行用イベントの呼び出し
        Dim ids As Integer = Me.Item(RunCounter).EventID
        Dim pms As EventParameter = Me.Item(RunCounter).Parameter
        ' Read before any branching so the QuickNext decision at the end reflects the row that
        ' actually ran, even after RunCounter moves.
        flgexit = Me.Item(RunCounter).NextRunQuick             'すぐに次フレームへ飛ばす

        '各種設定
        pms.Map = lMap
        pms.RunProject = lRunProject
        pms.EventParamDB = lDatas
        pms.RunEventList = Me
        pms.RunningPosition = RunCounter

        ' Without the owning put object the row cannot run, so the list reports Done and
        ' RunCounter stays where it is.
        If Not lPutObj Is Nothing Then
            pms.PutOneselfObject = lPutObj
        Else
            '実行マップオブジェクト消えてた・・・
            Return RunInfo.Done
        End If

        If Not lHitPutObjs Is Nothing Then pms.PutHitObjects = lHitPutObjs

        'ブレークポイント処理
        If Me.Item(RunCounter).BreakPoint Then
            RunProject.SetBreakPoint(Me, RunCounter)
            ' SetBreakPoint may leave entries in the error buffer, so it is cleared again before
            ' the row runs.
            RunProject.ClearErrorBuffer()   'やっぱいる
        End If

        'イベントブロック実行時
        If ids = -1 Then
            Dim parentitem As EventListItem = Item(RunCounter)
            If Not flgLoad Then
                parentitem.SetEvent(lRunProject, lMap, lListName, PutObject, Me, HitObject)
                flgLoad = True
            End If
            If parentitem.InvokeInsideEvent = EventEngine.PoolState.Empty Then
                '消滅命令が返されたら
                RunCounter += 1
                flgLoad = False
            End If
            '抜け出してるイベント内でエラーなら大元でもエラー
            If RunProject.RaisedError Then Return RunInfo.Done
        Else
            Dim lev As IStageEvent = leventdb(ids).RunEventObject
            Dim errrun As Boolean = False
            Try
                rt = lev.Invoke(pms)
            Catch
                errrun = True
            End Try
            ' Return codes of 20 or more are treated as error numbers and passed straight to
            ' RaiseError.
            If rt >= 20 Then lRunProject.RaiseError(rt, Me) : Return RunInfo.Done


            '実行中エラー処理
            If RunProject.RaisedError Then Return RunInfo.Done
            ' RaiseError(Me) returns whether the event left an error pending; if not, but Invoke
            ' threw, error 40 is raised instead so a thrown exception still ends the list with an
            ' error.
            errflg = lRunProject.RaiseError(Me)
            If errflg Or errrun Then
                If errflg = False Then
                    lRunProject.RaiseError(40, Me)
                End If
                Return RunInfo.Done
            End If

            '条件分岐・繰り返し処理をすっ飛ばすとき
            If lev.EventType = IStageEvent.EventTypeInfo.ElseIfEvent Then
                If CallCounter > 0 Then
                    CallCounter -= 1
                    If TrueResultBuffer(CallCounter).TrueResultBuffer = TrueResults.TrueResult Then
                        IfElseRunCount(leventdb, True)
                        TrueResultBuffer(CallCounter).TrueResultBuffer = TrueResults.NullResult    'このブロックのスロットを空に戻す
                        rt = IStageEvent.RunInfo.Done
                    End If
                End If
            End If

            Select Case rt
                Case IStageEvent.RunInfo.EndEvent

                    '実行するイベントの消滅
                    Return RunInfo.Done
                Case IStageEvent.RunInfo.Done

                    '実行完了
                    RunCounter += 1

                ' Example: rows 0 While, 1 A, 2 EndWhile. Row 0 true stores TrueResult and
                ' JumpCounter 0 in slot 0 and sets CallCounter to 1. Row 2 then pops to slot 0 and
                ' jumps back to row 0 to re-test the condition.
                Case IStageEvent.RunInfo.TrueResult
                    '条件分岐結果が真or繰り返し処理
                    TrueResultBuffer(CallCounter).TrueResultBuffer = TrueResults.TrueResult

                    '繰り返し処理のときはジャンプ位置を指定
                    If lev.EventType = IStageEvent.EventTypeInfo.WhileEvent Then
                        TrueResultBuffer(CallCounter).JumpCounter = RunCounter
                    End If

                    CallCounter += 1            '実行中の条件分岐・繰り返し処理カウントアップ

                    '次を実行
                    RunCounter += 1
                ' IfElseRunCount leaves RunCounter on the next same-depth ElseIf or end mark
                ' without passing it, so the next call runs that row; the push here is balanced by
                ' the pop that row performs.
                Case IStageEvent.RunInfo.FalseResult

                    '条件分岐結果が偽
                    IfElseRunCount(leventdb, False)     '次へ

                    '実行中の条件分岐・繰り返し処理カウントアップ
                    TrueResultBuffer(CallCounter).JumpCounter = -1          'ここにはジャンプしない
                    TrueResultBuffer(CallCounter).TrueResultBuffer = TrueResults.FalseResult

                    CallCounter += 1

                Case IStageEvent.RunInfo.EndIfEvent
                    '条件分岐の処理の終わり
                    EndIfEvent()

                    '次を実行
                    RunCounter += 1
                ' EndIfEvent pops first, so the JumpCounter read below belongs to the block that
                ' is closing; a FalseResult set it to -1, which lets the loop fall through.
                Case IStageEvent.RunInfo.EndWhileEvent

                    '繰り返し処理の終わり
                    EndIfEvent()

                    '繰り返し処理のときは最初の行まで飛ぶ
                    If TrueResultBuffer(CallCounter).JumpCounter >= 0 Then
                        RunCounter = TrueResultBuffer(CallCounter).JumpCounter
                    Else
                        RunCounter += 1
                    End If
            End Select
        End If

        ' Finishing the last row wraps RunCounter to 0, so the next Invoke starts the list again
        ' from the top; CallCounter is not reset here.
        If RunCounter >= Count Then
            rtprocess = RunInfo.Done
            RunCounter = 0
            If CallCounter > 0 Then
                '繰り返し処理でEndWhileEventがないフラグ
            End If
        ElseIf flgexit Then
            '強制次フレーム
            rtprocess = RunInfo.QuickNext

        Else
            rtprocess = RunInfo.Doing
        End If

        Return rtprocess
    End Function


    '条件分岐の終わりor繰り返し処理の終わり
    Private Sub EndIfEvent()
        If CallCounter > 0 Then
            CallCounter -= 1
            TrueResultBuffer(CallCounter).TrueResultBuffer = TrueResults.NullResult
        End If
    End Sub


    '条件分岐/繰り返し処理の終わりor偽をさっさと通り抜けるとき
    Private Function IfElseRunCount(ByRef leventdb As EventDataBase, ByVal flgEndOnly As Boolean) As Boolean
        Dim cnt As Integer = 0               'ネストを考慮する出力
        Dim flg As Boolean = True
        While True
            RunCounter += 1
            ' Running past the last row records an error on RunProject and returns False with
            ' RunCounter equal to Count.
            If RunCounter >= Count Then

                '通り抜けれなかった
                RunProject.SetError(New ErrBaseItem("条件分岐の終了位置が見つかりませんでした。", "条件分岐もしくは繰り返し処理で、終了位置が" & vbCrLf & "ありません。", -1, ""))
                RunProject.RaiseError(Me)
                flg = False
                Exit While
            End If

            Dim ev As Integer = Me.Item(RunCounter).EventID
            ' Event-block rows have no entry in the event database and never open or close a
            ' block, so they are passed over.
            If ev = -1 Then Continue While
            Dim etp As IStageEvent.EventTypeInfo = leventdb(ev).RunEventObject.EventType
            If etp = IStageEvent.EventTypeInfo.EndIfMark Or etp = IStageEvent.EventTypeInfo.EndWhileMark Then
                If cnt = 0 Then
                    '通り抜けれた
                    Exit While
                Else
                    cnt -= 1
                End If
            ElseIf etp = IStageEvent.EventTypeInfo.IfEvent Or etp = IStageEvent.EventTypeInfo.WhileEvent Then
                cnt += 1
            ElseIf etp = IStageEvent.EventTypeInfo.ElseIfEvent Then
                If cnt = 0 And (flgEndOnly = False) Then
                    '続行した
                    Exit While
                End If
            End If
            If RunCounter >= Count Then Exit While
        End While

        Return flg
    End Function
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For Each lem As EventListItem In Me
                    lem.Dispose()
                Next
                lDatas.Dispose()
            End If

            lMap = Nothing
            lPutObj = Nothing
            If Not lHitPutObjs Is Nothing Then
                ' Only the list's entries are cleared; the list object itself stays assigned.
                For i As Integer = 0 To lHitPutObjs.Count - 1
                    lHitPutObjs.Item(i) = Nothing
                Next
            End If
            lRunProject = Nothing
            lDatas = Nothing
            TrueResultBuffer = Nothing

        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Lets owners that share this list skip disposal when DisposeEnable is False.
    ''' </summary>
    Public Sub CheckAndDispose()
        If lDisposeEnable Then
            Dispose()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' One row of the list: which event runs, its parameter, the per-row switches (enabled, quick
    ''' next frame, breakpoint), and for event-block rows the block ID, the tag check and the inner
    ''' EventEngine.
    ''' </summary>
    <Serializable()> Public Class EventListItem
        Implements IManageListItem, ICloneable, IDisposable

        Private lId As Integer
        Private lEventId As Integer = -1            '-1ならイベントブロック
        Friend lParam As EventParameter
        Private lInsideEventBlockID As Integer
        <NonSerialized()> Dim lRunInsideEventEngine As EventEngine

        ''' <summary>
        ''' For event-block rows this is the same object as lParam, set up by the InsideEventBlockID
        ''' setter; DeepClone keeps the two pointing at one object.
        ''' </summary>
        Private setDBVal As Param_EventBlockDBChange

        Private lRunEnable As Boolean = True
        Private lNextRunQuick As Boolean = False
        Private lBreakPoint As Boolean = False
        Private lBreakPointStepped As Boolean = False

        Public Sub New(ByVal setMyId As Integer, ByVal setEditMode As Boolean)
            lId = setMyId
            flgEditMode = setEditMode
        End Sub

#Region "ユーティリティ"
        ''' <summary>
        ''' MemberwiseClone shares everything first, including the inner engine reference. The
        ''' parameter is then copied only when it reports CloneNecessary, and a block parameter is
        ''' always copied and reassigned to lParam so the copy keeps one shared object in both
        ''' fields.
        ''' </summary>
        Public Function DeepClone() As EventListItem
            Dim n As EventListItem = CType(Me.ICloneable_Clone, EventListItem)
            If n.lParam.CloneNecessary Then n.lParam = lParam.DeepClone
            If Not setDBVal Is Nothing Then
                n.setDBVal = CType(setDBVal.DeepClone, Param_EventBlockDBChange)
                n.lParam = n.setDBVal
            End If
            Return n
        End Function


        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone
        End Function
#End Region

#Region "イベントブロック用内部イベントの名称タグ"
        ''' <summary>
        ''' Sentinel meaning no tag is required: SetEvent checks the block's StringTag only when
        ''' this field holds some other value.
        ''' </summary>
        Public Const STRTAG_NONE = "[---none---]"
        Private lInsideEventBlockStrTag As String = STRTAG_NONE
        Public Property InsideEventBlockStrTag As String
            Get
                Return lInsideEventBlockStrTag
            End Get
            Set(ByVal value As String)
                lInsideEventBlockStrTag = value
            End Set
        End Property
#End Region

#Region "パラメータのコピーか"
        Private lIsCloneParam As Boolean = False
        Public Property IsCloneParam As Boolean
            Get
                Return lIsCloneParam
            End Get
            Set(ByVal value As Boolean)
                lIsCloneParam = value
            End Set
        End Property
#End Region

#Region "一時停止中、このイベントリストを一行進めた"
        Public Property BreakPointStepped As Boolean
            Get
                Return lBreakPointStepped
            End Get
            Set(ByVal value As Boolean)
                lBreakPointStepped = value
            End Set
        End Property
#End Region

#Region "ブレークポイント"
        Public Property BreakPoint As Boolean
            Get
                Return lBreakPoint
            End Get
            Set(ByVal value As Boolean)
                lBreakPoint = value
            End Set
        End Property
#End Region

#Region "次のフレームに進む"
        Public Property NextRunQuick As Boolean
            Get
                Return lNextRunQuick
            End Get
            Set(ByVal value As Boolean)
                lNextRunQuick = value
            End Set
        End Property
#End Region

#Region "実行可能化"
        Public Property RunEnable As Boolean
            Get
                Return lRunEnable
            End Get
            Set(ByVal value As Boolean)
                lRunEnable = value
            End Set
        End Property
#End Region

#Region "EventBlock専用編集パラメータの更新"
        ''' <summary>
        ''' In edit mode, fills a missing reference to the block's event data from the project
        ''' before rebuilding the edit list with MakeList; outside edit mode only MakeList runs.
        ''' </summary>
        Public Sub UpdateEventBlockEditParam()
            'EventBlockの方
            If Not setDBVal Is Nothing Then
                If (setDBVal.ReferenceEventBase Is Nothing And flgEditMode) AndAlso Not lParam.RunProject Is Nothing Then
                    setDBVal.ReferenceEventBase = lParam.RunProject.EventBlocks(lInsideEventBlockID).Events.Datas
                End If
                setDBVal.MakeList()     '更新
            End If
        End Sub

#End Region

#Region "EventBlock用内部イベントのID"
        ''' <summary>
        ''' Any value other than -1 turns the row into an event-block row: a new
        ''' Param_EventBlockDBChange is created if there is no parameter, otherwise the existing
        ''' lParam must already be of that type or CType throws. Lookup failures for the block are
        ''' swallowed, leaving ReferenceEventBase as it was.
        ''' </summary>
        Public Property InsideEventBlockID As Integer
            Get
                Return lInsideEventBlockID
            End Get
            Set(ByVal value As Integer)
                lInsideEventBlockID = value
                If value <> -1 Then
                    If lParam Is Nothing Then
                        setDBVal = New Param_EventBlockDBChange(flgEditMode)
                        lParam = setDBVal
                    Else
                        setDBVal = CType(lParam, Param_EventBlockDBChange)
                    End If
                    Try
                        If Not lParam.RunProject Is Nothing Then
                            setDBVal.ReferenceEventBase = lParam.RunProject.EventBlocks(value).Events.Datas
                        End If
                    Catch

                    End Try
                End If
            End Set
        End Property

        ''' <summary>
        ''' Binds the block's event data unless a reference already exists and flgForceSettings is
        ''' False; an unknown block ID leaves the reference unchanged.
        ''' </summary>
        Public Sub SetReferenceEventBase(ByVal setProject As Projects, ByVal flgForceSettings As Boolean)
            If Not setDBVal Is Nothing Then
                If flgForceSettings Or (setDBVal.ReferenceEventBase Is Nothing) Then
                    Dim outevl As EventStartList.EventStartListItem = setProject.EventBlocks(lInsideEventBlockID)
                    If Not outevl Is Nothing Then
                        setDBVal.ReferenceEventBase = outevl.Events.Datas
                    End If
                End If
            End If
        End Sub
#End Region

#Region "ID"
        Public Property ID As Integer Implements IManageListItem.ID
            Get
                Return lId
            End Get
            Set(ByVal Value As Integer)
                lId = Value
            End Set
        End Property
#End Region

#Region "実行イベントのID"
        Public Property EventID As Integer
            Get
                Return lEventId
            End Get
            Set(ByVal value As Integer)
                lEventId = value
            End Set
        End Property
#End Region

#Region "渡すパラメータ"
        Public Property Parameter As EventParameter
            Get
                Return lParam
            End Get
            Set(ByVal value As EventParameter)
                lParam = value
            End Set
        End Property
#End Region

#Region "実行中のイベントブロックの呼び出し先イベントリストの実行関数"
        ''' <summary>
        ''' Steps the inner engine once; SetEvent must have run first, which Invoke ensures through
        ''' flgLoad.
        ''' </summary>
        Public Function InvokeInsideEvent() As EventEngine.PoolState
            Return lRunInsideEventEngine.RunEvents
        End Function
#End Region

        ''' <summary>
        ''' Fixed by the constructor; passed to new block parameters and required by
        ''' UpdateEventBlockEditParam before it fills a missing reference.
        ''' </summary>
        Private flgEditMode As Boolean
        ''' <summary>
        ''' Builds a new inner engine for one run of the block. The block must exist and, unless the
        ''' tag is STRTAG_NONE, its StringTag must match; otherwise the error goes through lParam's
        ''' project and no engine gets events. The block's list is deep-cloned so each call has its
        ''' own counters and database. When that database has entries, the caller's context is
        ''' copied into the block parameter and SetValueToEventBlockDB writes the values into the
        ''' copy. Relies on setDBVal already existing from InsideEventBlockID.
        ''' </summary>
        Public Sub SetEvent(ByRef setProject As Projects, ByRef setMap As Maps, ByVal setListName As String, ByRef setPutObj As MapPutObject, ByVal setEventItem As EventList, Optional ByVal setHitObj As MapPutObject = Nothing)
            lRunInsideEventEngine = New EventEngine
            Dim outevl As EventStartList.EventStartListItem = setProject.EventBlocks(lInsideEventBlockID)
            Dim flg As Boolean = False
            If outevl Is Nothing Then
                flg = True
            ElseIf outevl.StringTag <> lInsideEventBlockStrTag And lInsideEventBlockStrTag <> STRTAG_NONE Then
                flg = True
            End If
            If flg Then
                lParam.RunProject.SetError(New ErrBaseItem("イベントブロックが見つかりませんでした。", "指定されたイベントブロックが見つからない、" & vbCrLf & "またはイベントブロックが登録されていません。", -1, ""))
                lParam.RunProject.RaiseError(lParam.RunEventList)
                Exit Sub
            End If
            Dim ols As EventList = outevl.Events.DeepClone      '深くclone
            Dim eventlistname As String = outevl.Name & "(" & setListName & ")" & "から呼び出し"
            setDBVal.EditMode = False
            If ols.Datas.Count > 0 Then
                setDBVal.ReferenceEventBase = ols.Datas
                setDBVal.RunProject = setProject
                setDBVal.Map = setMap
                setDBVal.EventParamDB = setEventItem.Datas
                If Not setHitObj Is Nothing Then setDBVal.PutHitObject = setHitObj
                setDBVal.PutOneselfObject = setPutObj
                setDBVal.SetValueToEventBlockDB()       '確定
            End If
            lRunInsideEventEngine.IntoEventPool(AddressOf EndInsideEvent, ols, eventlistname, setMap, setPutObj, setHitObj)
        End Sub

        Private Sub EndInsideEvent()
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    lParam.Dispose()

                    If Not setDBVal Is Nothing Then
                        setDBVal.Dispose()
                    End If
                End If

                lParam = Nothing
                lRunInsideEventEngine = Nothing
                setDBVal = Nothing
            End If
            Me.disposedValue = True
        End Sub

        ' Visual Basic ではこのコードは Dispose(ByVal disposing As Boolean) を実行するオーバーロード関数を呼び出す。
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub


#End Region
    End Class


End Class
