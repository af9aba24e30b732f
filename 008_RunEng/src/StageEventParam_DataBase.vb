Option Strict On
Option Explicit On
Option Infer Off
'ステージ用データアイテム
'Build0ではeventdataのデータバンク(param_bank...)を想定
<System.Serializable()> _
Public Class StageEventParam_DataBase
    Implements IDisposable

    ''' <summary>
    ''' Constant array index, where INDEX_NONE means no index; InputLoadStr turns array mode on when
    ''' it reads a value of 0 or more.
    ''' </summary>
    Private lDataIndex As Integer = INDEX_NONE
    ''' <summary>
    ''' Nested reference whose integer value selects the array element. When it is set, it takes
    ''' precedence over lDataIndex, and it is written inside the [iistart]/[iiend] block.
    ''' </summary>
    Private lDataIndexDataItem As StageEventParam_DataBase
    ''' <summary>
    ''' When True, the item is chosen from refBase by index instead of by address, the stale-tag
    ''' check is skipped, and every item read resolves again.
    ''' </summary>
    Private flgArrayMode As Boolean = False
    'データアイテムの搭載されるデータベースを表す。
    '<=データベースアイテムIDをオブジェクトで記録
    <NonSerialized()> _
    Private lBase As StageDatabase
    'データベースアイテムID
    '======================================
    'データベースアイテムへの「移動」作業
    Private DataBaseAddr() As Integer

    '↑ 整数: データベースID
    '↑ 　　　・（データベースへのデータアイテムが記録される)
    '↑ 　　　・不正なデータベースID/記録のないアドレスを選んだ場合、
    '参照された時点で初期化が行われる。
    '↑ データアイテムID
    '↑　　　　・（データベースへのデータアイテムが記録される)
    '↑　　　　・不正なデータアイテムID/記録のないアドレスを選んだ場合、
    '　　　　　　　参照された時点で初期化が行われる。
    '参照するアイテムは
    <NonSerialized()> _
    Private refItem As StageDatabaseItem
    '現在データベース配列(DataBase())を表示
    Private refBase As StageDatabase
    '参照するアイテムの属するデータベースへの参照 '<=NotPicklable
    '参照するデータベースアイテムのタグ
    '=>DataBase->Objectについて
    'DataBase
    '    |- ObjectID:Integer(Not dBase)
    '    |- ReferenceItem:DataBase()
    'Object(DataBase()へ)
    '    |- DataBase(index)
    'DataBase()配列は上記配下の関係を表しているので、Objectから
    'DataBase()の情報を持つことができない。
    'まだProjectsの情報が規定されていない場合、GlobalDatabaseを
    '使用するしかない。
    'または、UseGlobalDatabase集合を使用する。(集合は設定されていないが)
    Private lDataItemStrTag As String = STRTAG_NONE
    'パラメータを変更した結果、その値が反映される実行イベントパラメータ
    <NonSerialized()> _
    Private refEventParameter As EventParameter
    'データアイテムを参照するデータベースはリスト内のどれを参照するか
    'の方法を選択する。
    Private lUseDataItem As EventParameter.EditEventItem.ParamDataBaseSelect = EventParameter.EditEventItem.ParamDataBaseSelect.None
    'EventParamDB       => インサイドイベントパラメータのコレクションを参照する。
    'DataBase           => 一つのデータベースを参照する
    'PutObjDatabase     => イベントパラメータに現在定義されているオブジェク二から選択する
    'PutObjArrayDatabase=> パラメータに定義された配列名にしられるオブジェクトから選択する
    '参照を行うオブジェクトId
    Private lRefPutObj As StageEventParam_WhoObject
    '参照する対象がデータアイテムなのかデータベースの
    'いずれなのかを記録する。
    Private lrefMode As RefItemIs = RefItemIs.DataItem
    '======================================
    'データベースアイテム初期化フラグ
    'データアイテムの初期化を必要とする条件が整っており、
    '参照が実行される前にオンになる。<=フラグをオンにするには
    'Reset()を呼び出す。
    '初期化済みの場合オフになる。
    '======================================
    Private flgItemInitialize As Boolean = False
    '======================================
    'データベースインスタンス初期化フラグ
    'データベースの初期化条件が整っており、
    '初期化が行われる場合オンになる。<=フラグをオンにするには
    'Reset()を呼び出す。
    '初期化済みの場合オフになる。
    '======================================
    Private flgDataBaseInitialize As Boolean = False
    Private Const STRTAG_NONE As String = ""
    '符号化用コマンド
    Public Enum RefItemIs
        ''' <summary>
        ''' The address names a single item, which InitializeRefItem resolves with
        ''' SearchItemFromIDs.
        ''' </summary>
        DataItem = 100  'その時参照されたDataItemを保持（ID)
        ''' <summary>
        ''' The address names a child database, which is resolved with SearchChildDataBaseFromIDs;
        ''' array mode then picks an element from it.
        ''' </summary>
        DataBase = 101  '現在設定されるDataBaseを保持
    End Enum
    ''' <summary>
    ''' Markers of the text format written by OutputSaveStr. A block opens with CMD_START plus a
    ''' version suffix and ends with CMD_END, and CMD_NONE stands for an empty address list or a
    ''' missing put-object section.
    ''' </summary>
    Public Const CMD_START As String = "[refcmdstart]"
    Public Const CMD_END As String = "[refcmdend]"
    Public Const CMD_NONE As String = "[none]"
    ''' <summary>
    ''' These bracket the nested index reference; CMD_INDEXREFNONE is written in its place when
    ''' there is none.
    ''' </summary>
    Public Const CMD_INDEXREFSTART As String = "[iistart]"
    Public Const CMD_INDEXREFEND As String = "[iiend]"
    Public Const CMD_INDEXREFNONE As String = "[iinone]"
    ''' <summary>
    ''' Opens the put-object section, whose text is handed to
    ''' StageEventParam_WhoObject.InputLoadStr.
    ''' </summary>
    Public Const CMD_PUTOBJADDR_START As String = "[pastart]"
    Public Const CMD_PUTOBJADDR_NONE As String = "[panone]"
    ''' <summary>
    ''' Version suffixes on the start marker: -v2 adds the index fields, -v3 also adds the item tag,
    ''' and a bare marker means version 1.
    ''' </summary>
    Public Const V2TAG As String = "-v2"
    Public Const V3TAG As String = "-v3"
    Public Const INDEX_NONE As Integer = -1

    ''' <summary>
    ''' Makes a memberwise copy with a deep-copied put-object selector. The cached base, item and
    ''' database are cleared so the copy resolves them again on first use, while the nested index
    ''' reference and the parent parameter stay shared with the original.
    ''' </summary>
    Public Function DeepClone() As StageEventParam_DataBase
        Dim result As StageEventParam_DataBase = CType(MemberwiseClone(), StageEventParam_DataBase)
        If lRefPutObj IsNot Nothing Then
            result.lRefPutObj = lRefPutObj.DeepClone()
        End If
        result.lBase = Nothing
        result.refItem = Nothing
        result.refBase = Nothing
        Return result
    End Function
    Public ReadOnly Property ArrayDataIndex As Integer
        Get
            Return lDataIndex
        End Get
    End Property
    Public ReadOnly Property DataItemStringTag As String
        Get
            Return lDataItemStrTag
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing until a parent parameter is attached.
    ''' </summary>
    Public ReadOnly Property ReferenceProject As Projects
        Get
            If refEventParameter IsNot Nothing Then
                Return refEventParameter.RunProject
            End If
            Return Nothing
        End Get
    End Property
    Public Property ArrayMode As Boolean
        Get
            Return flgArrayMode
        End Get
        Set(ByVal value As Boolean)
            flgArrayMode = value
        End Set
    End Property
    Public Property ArrayDataIndexFromDataItem As StageEventParam_DataBase
        Get
            Return lDataIndexDataItem
        End Get
        Set(value As StageEventParam_DataBase)
            lDataIndexDataItem = value
        End Set
    End Property
    Public Property ReferencePutObj As StageEventParam_WhoObject
        Get
            Return lRefPutObj
        End Get
        Set(value As StageEventParam_WhoObject)
            lRefPutObj = value
        End Set
    End Property
    Public Property ReferenceItemIs As RefItemIs
        Get
            Return lrefMode
        End Get
        Set(value As RefItemIs)
            lrefMode = value
        End Set
    End Property
    Public Property DataBaseAddress As Integer()
        Get
            Return DataBaseAddr
        End Get
        Set(value As Integer())
            DataBaseAddr = value
        End Set
    End Property
    Public Property UseDataBase As EventParameter.EditEventItem.ParamDataBaseSelect
        Get
            Return lUseDataItem
        End Get
        Set(value As EventParameter.EditEventItem.ParamDataBaseSelect)
            lUseDataItem = value
        End Set
    End Property
    Public Property ParentEventParameter As EventParameter
        Get
            Return refEventParameter
        End Get
        Set(value As EventParameter)
            refEventParameter = value
        End Set
    End Property
    Public Property ReferenceItemBase As StageDatabase
        Get
            ' Resolves again when no database is cached or after Reset or ResetReferenceDataItem;
            ' InitializeRefItem clears both flags when it runs to its end.
            If refBase Is Nothing Or flgItemInitialize Or flgDataBaseInitialize Then
                InitializeRefItem()
            End If
            Return refBase
        End Get
        Set(value As StageDatabase)
            refBase = value
        End Set
    End Property
    Public Property ReferenceDataItem As StageDatabaseItem
        Get
            If refItem Is Nothing Or flgItemInitialize Or flgDataBaseInitialize Then

                InitializeRefItem()
            End If
            ' A recorded tag that differs from the resolved item's tag means the slot now holds
            ' another item, so Nothing is returned without an error report. The check needs both
            ' tags non-empty and array mode off; for example, a recorded "k1" against an item tag
            ' "k9" gives Nothing.
            If refItem IsNot Nothing Then
                'タグの不一致があれば、メモリ空間の再割り当てが行われているため、
                'データアイテムを無効
                If refItem.StringTag <> lDataItemStrTag And
                    flgArrayMode = False And
                    lDataItemStrTag <> STRTAG_NONE _
                    And refItem.StringTag <> STRTAG_NONE Then
                    Return Nothing
                End If
                ' In array mode the item is resolved again before it is returned, so a variable
                ' index reflects the index item's current value.
                If flgArrayMode Then
                    InitializeRefItem()
                End If
                Return refItem
            Else
                ' A missing item is reported only when a parent parameter with a project is
                ' attached, and the error is raised, not just recorded, only outside edit mode
                ' (flgEdit False).
                If Me.ParentEventParameter IsNot Nothing AndAlso Me.ParentEventParameter.RunProject IsNot Nothing Then
                    'ダウンキャストのためリンクできず
                    Me.ParentEventParameter.RunProject.SetError(New ErrBaseItem(
                                                                "データアイテムが見つかりませんでした。",
                                                                "指定されたデータアイテムが見つからない、" & vbCrLf &
                                                                "またはデータアイテムが登録されていません。",
                                                                -1, ""))
                    If Me.ParentEventParameter.RunProject.flgEdit = False Then
                        Me.ParentEventParameter.RunProject.RaiseError(Me.ParentEventParameter.RunEventList)
                    End If
                End If
                Return Nothing
            End If
        End Get
        Set(value As StageDatabaseItem)
            refItem = value
        End Set
    End Property
    '参照するデータベースのアイテムの昇逆追跡の引数に使用するが、逆追跡を
    '常時行うか再割り当て時に行うかいずれかの対応をする。
    Public Property ReferenceBase As StageDatabase
        Get
            Return lBase
        End Get
        Set(value As StageDatabase)
            ' With an item already cached, nothing is resolved here. A later Reset lets
            ' InitializeRefItem replace this base with one chosen by UseDataBase when a parent
            ' parameter is attached.
            lBase = value
            If refItem Is Nothing Then
                InitializeRefItem()
            End If
        End Set
    End Property

    'データアイテムの初期化を必要とする条件が整っており、
    '参照が実行される前にオンになる。<=フラグをオンにするには
    '初期化済みの場合オフになる。
    Public Sub Reset()
        ' Both flags make the next read choose the base from the parent parameter again and
        ' re-resolve the item.
        flgItemInitialize = True
        flgDataBaseInitialize = True
    End Sub

    'データアイテムの初期化を必要とする条件が整っており、
    '参照が実行される前にオンになる。<=フラグをオンにするには
    '初期化済みの場合オフになる。
    'データベースの初期化は行われない軽量化バージョン
    Public Sub ResetReferenceDataItem()
        ' Only the item is re-resolved; the current base is kept unless it is Nothing.
        flgItemInitialize = True
    End Sub

    '2重以上のデータベースへの参照解決次ステージ
    'リファレンス記憶ID
    '上記データが未初期値　もしくは未設定の場合nothingをかえす

    '参照するオブジェクトによってBase、pBaseのポインタの参照先が異なる
    '入力されたデータベースアイテムを設定する。
    '2段階(3段階)参照への対策をしておく
    'データアイテムが整数である場合
    'データアイテムが文字列である場合
    Public Sub SetDataItem(ByVal setItem As StageDatabaseItem, _
                           Optional ByVal setBase As StageDatabase = Nothing)
        ' Item mode records the item's tag for the stale check. The address path is computed only
        ' when a base is known, so without one DataBaseAddr keeps its earlier value, and the item
        ' is cached directly so no lookup happens until a reset.
        If setBase IsNot Nothing Then lBase = setBase
        lrefMode = RefItemIs.DataItem
        lDataItemStrTag = setItem.StringTag
        If lBase IsNot Nothing Then DataBaseAddr = lBase.GetIDFromItem(setItem)
        refItem = setItem
    End Sub

    Public Sub SetDataItem(ByVal setItemBase As StageDatabase, _
                            Optional ByVal setBase As StageDatabase = Nothing)
        If setBase IsNot Nothing Then lBase = setBase
        ' Database mode leaves the recorded item tag as it was.
        lrefMode = RefItemIs.DataBase
        If lBase IsNot Nothing Then DataBaseAddr = lBase.GetIDFromBase(setItemBase)
        refBase = setItemBase
    End Sub
    Public Sub SetDataItem(ByVal setItemBase As StageDatabase, _
                    ByVal setIndex As Integer,
                    Optional ByVal setBase As StageDatabase = Nothing)
        If setBase IsNot Nothing Then lBase = setBase
        lrefMode = RefItemIs.DataBase
        ' The index is used only while ArrayMode is True, which this overload does not set. The
        ' tag is cleared because array elements are chosen by position.
        lDataIndex = setIndex
        lDataItemStrTag = STRTAG_NONE
        If lBase IsNot Nothing Then DataBaseAddr = lBase.GetIDFromBase(setItemBase)
        refBase = setItemBase
    End Sub

    '参照するオブジェクトの変更を行う(DB初期化トリガー)
    'refEventParameter
    Public Sub SetParameter(setParam As EventParameter)
        ' Only stores the parameter and leaves the flags untouched, so a cached base and item stay
        ' in use until Reset is called.
        refEventParameter = setParam
    End Sub

    'メンバ：lrefMode,lUseDataItem，lBaseから、
    'refDataBase()を初期化。
    'メンバ：上記に加えDataBaseAddrから
    'refDataItemを初期化。
    Private Sub InitializeRefItem()
        Dim newBaseText As Boolean = False
        ' A base is chosen only when a parent parameter is attached, and only when none is set or
        ' a full reset is pending. Selector values not listed below, such as None, leave lBase as
        ' it is.
        If (lBase Is Nothing Or flgDataBaseInitialize = True) AndAlso refEventParameter IsNot Nothing Then
            '参照するデータアイテムに設定するベースを選択
            Select Case lUseDataItem
                Case EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
                    lBase = refEventParameter.RunProject.StageDatas
                Case EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
                    lBase = refEventParameter.EventParamDB
                ' The selector receives the parent parameter first, and the first put object it
                ' returns supplies the database.
                Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromDataBase
                    'その時点で最も下にあるデータベースから取り出す
                    lRefPutObj.ParentParameter = ParentEventParameter
                    lBase = lRefPutObj.UsePutObjects(ParentEventParameter)(0).PutObjDatabase
                ' Uses the collision partner's database, so this selection depends on the
                ' parameter having a hit object.
                Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromHitObj
                    '<=参照するデータベースは衝突相手のオブジェクトを設定するので、
                    '親パラメータ設定がない場合null
                    lBase = refEventParameter.PutHitObject.PutObjDatabase
                ' Uses the database of the object running the event, or, when there is none, the
                ' edit object's database.
                Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe
                    '=>自己データベース(自分が搭載するオブジェクトの設定するDB)を使用する
                    '1オブジェクトバージョンではENGINE1を考慮
                    If refEventParameter.PutOneselfObject IsNot Nothing Then
                        lBase = refEventParameter.PutOneselfObject.PutObjDatabase
                    ElseIf refEventParameter.EditObject IsNot Nothing Then
                        lBase = refEventParameter.EditObject.ObjectDataBase
                    End If
            End Select
        End If
        '参照するデータアイテムにデータベースアドレスから
        '（複数件データベースアイテムに関連する場合Rに相対的に）
        '目指すべきデータアイテムを参照する。
        If lrefMode = RefItemIs.DataBase Then
            ' In database mode the child database is looked up from the address on every
            ' resolution, before any array indexing uses it.
            If lBase IsNot Nothing Then
                refBase = lBase.SearchChildDataBaseFromIDs(DataBaseAddr)
            End If
        End If
        If lBase IsNot Nothing Then
            ' Array mode needs refBase, which comes from the database-mode lookup above or from an
            ' earlier SetDataItem.
            If flgArrayMode Then
                '参照配列が定数参照か変数参照か調べるべし
                If lDataIndexDataItem Is Nothing Then
                    '定数参照の場合
                    If refBase IsNot Nothing AndAlso lDataIndex >= 0 AndAlso lDataIndex < refBase.Count AndAlso refBase.Count > 0 Then
                        ' An index outside 0 to refBase.Count - 1, or no database found, leaves
                        ' refItem unchanged; with four items, index 4 keeps the previous item.
                        refItem = Me.refBase(lDataIndex)
                    End If
                Else
                    '変数参照の場合
                    '指定されたデータベースアイテムのタグが無効なら初期化
                    lDataIndexDataItem.refEventParameter = refEventParameter
                    ' The index reference is bound to this parameter and reset so its value is
                    ' read fresh; with an index item holding 2, refItem becomes refBase(2).
                    lDataIndexDataItem.Reset()
                    If refBase IsNot Nothing Then refItem = Me.refBase(lDataIndexDataItem.ToInteger)
                End If
            Else
                ' Exiting here, or at either of the two checks below, skips the flag clearing at
                ' the end, so the flags stay set and every later read tries to resolve again.
                If DataBaseAddr Is Nothing Then Exit Sub
                '親データベースからデータアイテムを探してデータアイテムを設定する
                If lrefMode = RefItemIs.DataItem Then
                    ' The lookup result replaces the cached item even when it is Nothing.
                    refItem = lBase.SearchItemFromIDs(DataBaseAddr)
                    If refItem Is Nothing Then Exit Sub
                    If refItem.Value Is Nothing Then Exit Sub
                    ' An item whose value is itself a reference gets a base chosen by its own
                    ' selector from this event's context, so it resolves against the running
                    ' event. A BaseLock of True, no parent parameter or no inner reference leaves
                    ' it alone.
                    If refItem.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefItem Or
                        refItem.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefPutObj Then
                        Dim cItem As IReferenceDataItem = CType(refItem.Value, IReferenceDataItem)
                        If cItem.BaseLock = False And refEventParameter IsNot Nothing And cItem.ReferenceItem IsNot Nothing Then
                            With cItem
                                ' Mirrors the base selection above, except that the Else branch
                                ' gives CommonBase and every other unlisted value the project's
                                ' stage data.
                                Select Case .ReferenceItem.UseDataBase
                                    Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromDataBase
                                        'その時点で最も下にあるデータベースから取り出す
                                        Dim putObj As MapPutObject = _
                                            cItem.ReferenceItem.ReferencePutObj.UsePutObjects(ParentEventParameter)(0)
                                        .SetBase(putObj.PutObjDatabase)
                                    Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromHitObj
                                        .SetBase(refEventParameter.PutHitObject.PutObjDatabase)
                                    Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe
                                        If refEventParameter.PutOneselfObject IsNot Nothing Then
                                            .SetBase(refEventParameter.PutOneselfObject.PutObjDatabase)
                                        ElseIf refEventParameter.EditObject IsNot Nothing Then
                                            .SetBase(refEventParameter.EditObject.ObjectDataBase)
                                        End If
                                    Case EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
                                        .SetBase(refEventParameter.EventParamDB)
                                    Case Else
                                        '同じと判断する
                                        .SetBase(refEventParameter.RunProject.StageDatas)
                                End Select
                            End With
                        End If
                    End If
                End If
            End If
        End If
        ' Reached whenever the method does not exit early, including when no base could be found.
        flgDataBaseInitialize = False
        flgItemInitialize = False
    End Sub
    'refItem初期化
    'データベースがあり、refItem参照モードの場合再割り当て
    '配列モード時はrefItemはデータベースから取り出せない

    Public Shared Function GetPutObjectIDFromDataBase(setBase As StageDatabase,
                                                       ByRef Addr() As Integer) As Integer
        ' Looks up the address path in the given base and reads the item as an integer, without
        ' changing Addr. When no item is found, the function ends without a Return and yields 0,
        ' the Integer default.
        Dim pItem As StageDatabaseItem = setBase.SearchItemFromIDs(Addr)
        If pItem IsNot Nothing Then
            Return CType(pItem.Value, StageData_Int).Value
        End If
    End Function
    '更新　必要なし
    Public Overrides Function ToString() As String
        ' Only integer and string items produce text; any other type leaves "NULL" without an
        ' error.
        Dim str As String = "NULL"
        Dim flgItemNone As Boolean = False
        ' Array mode also forces resolution here, so the current index is used.
        If refItem Is Nothing Or flgItemInitialize Or flgArrayMode Or flgDataBaseInitialize Then
            InitializeRefItem()
        End If
        If refItem Is Nothing Then
            flgItemNone = True
        Else
            If refItem.StringTag <> lDataItemStrTag And
                flgArrayMode = False And
                lDataItemStrTag <> STRTAG_NONE _
                And refItem.StringTag <> STRTAG_NONE Then
                flgItemNone = True
            Else
                Select Case refItem.DataTypeIs
                    Case StageDatabaseItem.DataType.Int
                        str = CStr(CType(refItem.Value, StageData_Int).Value)
                    Case StageDatabaseItem.DataType.Str
                        str = CType(refItem.Value, StageData_String).Value
                End Select
            End If
        End If
        ' Unlike ToInteger, this path uses ParentEventParameter and its project without checking
        ' them, so a parent parameter must be attached; the error is raised even in edit mode.
        If flgItemNone Then
            'ダウンキャストのためリンクできず
            ParentEventParameter.RunProject.SetError(New ErrBaseItem(
                                                      "データアイテムが見つかりませんでした。",
                                                      "指定されたデータアイテムが見つからない、またはデータアイテムが登録されていません。",
                                                      -1, ""))
            ParentEventParameter.RunProject.RaiseError(ParentEventParameter.RunEventList)
        End If
        Return str
    End Function
    Public Sub RegRefItem(Optional flgErrRaiseMode As Boolean = False)
        ' Resolves when nothing is cached, a reset is pending or array mode is on. With
        ' flgErrRaiseMode, a missing item is reported to the running project and raised only when
        ' a parent parameter supplies the event list.
        If refItem Is Nothing Or flgItemInitialize Or flgArrayMode Or flgDataBaseInitialize Then
            InitializeRefItem()
        End If
        If flgErrRaiseMode Then
            If refItem Is Nothing Then
                If Projects.RunningProject IsNot Nothing Then
                    'ダウンキャストのためリンクできず
                    Projects.RunningProject.SetError(New ErrBaseItem(
                                                      "データアイテムが見つかりませんでした。",
                                                      "指定されたデータアイテムが見つからない、" & vbCrLf &
                                                      "またはデータアイテムが登録されていません。",
                                                      -1, ""))
                    If ParentEventParameter IsNot Nothing Then
                        Projects.RunningProject.RaiseError(ParentEventParameter.RunEventList)
                    End If
                End If
            End If
        End If
    End Sub

    Public Function ToInteger() As Integer
        ' Returns -1 when the item is missing or stale, and also, without an error, for types
        ' other than Int, Dbl and ConnectPoint.
        Dim result As Integer = -1
        Dim flgItemNone As Boolean = False
        RegRefItem()
        If refItem Is Nothing Then
            flgItemNone = True
        Else
            If refItem.StringTag <> lDataItemStrTag And
                lDataItemStrTag <> STRTAG_NONE And
                flgArrayMode = False _
                And refItem.StringTag <> STRTAG_NONE Then
                flgItemNone = True
            Else
                Select Case refItem.DataTypeIs
                    Case StageDatabaseItem.DataType.Int
                        result = CType(refItem.Value, StageData_Int).Value
                    Case StageDatabaseItem.DataType.Dbl
                        ' Conversion to Integer rounds to the nearest value, with halves going to
                        ' the even number: 2.5 gives 2, 3.5 gives 4, and -1.7 gives -2.
                        result = CType(CType(refItem.Value, StageData_Double).Value, Integer)
                    Case StageDatabaseItem.DataType.ConnectPoint
                        ' A connect point yields its ConnectPointID.
                        result = CType(refItem.Value, StageData_ConnectPoint).Value.ConnectPointID
                End Select
            End If
        End If
        ' Errors go to the static running project, not to the parent parameter's project; without
        ' a running project, nothing is reported.
        If flgItemNone Then
            If Projects.RunningProject IsNot Nothing Then
                'ダウンキャストのためリンクできず
                Projects.RunningProject.SetError(New ErrBaseItem(
                                                  "データアイテムが見つかりませんでした。",
                                                  "指定されたデータアイテムが見つからない、" & vbCrLf &
                                                  "またはデータアイテムが登録されていません。",
                                                  -1, ""))
                If ParentEventParameter IsNot Nothing Then
                    Projects.RunningProject.RaiseError(ParentEventParameter.RunEventList)
                End If
            End If
        End If
        Return result
    End Function

    Public Function ToDouble() As Double
        ' Follows the same flow as ToInteger, but only Dbl and Int items give a value (an Int of 7
        ' gives 7.0), and everything else returns -1.
        Dim result As Double = -1
        Dim flgItemNone As Boolean = False
        RegRefItem()
        If refItem Is Nothing Then
            flgItemNone = True
        Else
            If refItem.StringTag <> lDataItemStrTag And
                flgArrayMode = False And
                lDataItemStrTag <> STRTAG_NONE _
                And refItem.StringTag <> STRTAG_NONE Then
                flgItemNone = True
            Else
                Select Case refItem.DataTypeIs
                    Case StageDatabaseItem.DataType.Dbl
                        result = CType(refItem.Value, StageData_Double).Value
                    Case StageDatabaseItem.DataType.Int
                        result = CType(refItem.Value, StageData_Int).Value
                End Select
            End If
        End If
        If flgItemNone Then
            If Projects.RunningProject IsNot Nothing Then
                'ダウンキャストのためリンクできず
                Projects.RunningProject.SetError(New ErrBaseItem(
                                                  "データアイテムが見つかりませんでした。",
                                                  "指定されたデータアイテムが見つからない、" & vbCrLf &
                                                  "またはデータアイテムが登録されていません。",
                                                  -1, ""))
                If ParentEventParameter IsNot Nothing Then
                    Projects.RunningProject.RaiseError(ParentEventParameter.RunEventList)
                End If
            End If
        End If

        Return result
    End Function

    '=>整数の場合intStr[BaseAddr]
    '=>文字列の場合
    Public Function InputLoadStr(ByRef setStr As String,
                                            Optional ByRef ThrowCount As Integer = 0) As Integer
        'StringReaderサポートの型が古い為、CommonProc.Common.SplitNewLineメソッドは
        'Readerをカウントできない
        Dim sw As New StringReaderWithLineCounter(setStr)
        ' Parses one block written by OutputSaveStr and returns how many lines the reader counted.
        ' ThrowCount start markers are skipped first, and each [iistart] line met outside a parsed
        ' block adds one more to skip.
        Dim line As String
        Dim flgEndMark As Boolean = False
        Dim listRefList As New CounterList(Of Integer)
        Dim listPutAddrList As New CounterList(Of Integer)
        Dim strb() As String
        Dim flgName As Boolean = False
        Do
            line = sw.ReadLine
            If line Is Nothing Then Exit Do
            ' A start marker with a -v2 or -v3 suffix, or no suffix for version 1, decides which
            ' fields follow.
            If line = CMD_START Or line = CMD_START + V2TAG Or line = CMD_START + V3TAG Then
                If ThrowCount = 0 Then
                    Dim ver As Integer = 1
                    If line = CMD_START + V2TAG Then
                        ver = 2
                    ElseIf line = CMD_START + V3TAG Then
                        ver = 3
                    End If
                    '1=>int
                    Dim strb2 As String
                    ' Older text may lack the mode line, so a value other than 100 or 101 is taken
                    ' as the selector number and the mode defaults to DataItem. A non-numeric line
                    ' makes the conversion throw.
                    lrefMode = CType(sw.ReadLine, RefItemIs)
                    If lrefMode <> RefItemIs.DataItem And
                        lrefMode <> RefItemIs.DataBase Then
                        strb2 = CStr(lrefMode)
                        lrefMode = RefItemIs.DataItem
                    Else
                        strb2 = sw.ReadLine()
                    End If
                    lUseDataItem = CType(CInt(strb2), EventParameter.EditEventItem.ParamDataBaseSelect)
                    If ver >= 3 Then
                        lDataItemStrTag = sw.ReadLine
                    End If
                    If ver >= 2 Then
                        lDataIndex = CInt(sw.ReadLine)
                        strb2 = sw.ReadLine
                        ' The lines up to [iiend] are gathered and parsed as a nested reference;
                        ' [iinone] skips this step.
                        If strb2 = CMD_INDEXREFSTART Then
                            Dim varStr As String = ""
                            Do
                                strb2 = sw.ReadLine
                                If strb2 = CMD_INDEXREFEND Then Exit Do
                                varStr = varStr + strb2 + vbCrLf
                            Loop
                            lDataIndexDataItem = New StageEventParam_DataBase
                            lDataIndexDataItem.InputLoadStr(varStr)
                        End If
                        ' Array mode is switched on here but never switched off in this method, so
                        ' an index of -1 with [iinone] leaves it as it was.
                        If lDataIndex >= 0 Or lDataIndexDataItem IsNot Nothing Then
                            flgArrayMode = True
                        End If
                    End If
                    ' Address IDs follow one per line until [refcmdend], or [none] for an empty
                    ' list.
                    Do
                        strb2 = sw.ReadLine
                        If strb2 = CMD_END Or strb2 = CMD_NONE Then
                            flgEndMark = True
                            Exit Do
                        End If
                        listRefList.Add(CInt(strb2))
                    Loop
                    strb2 = sw.ReadLine()
                    ' Everything after the marker, including the closing markers, goes to the
                    ' put-object parser; if that parsing throws, no selector is kept.
                    If strb2 = CMD_PUTOBJADDR_START Then
                        Try
                            lRefPutObj = New StageEventParam_WhoObject(Nothing)
                            lRefPutObj.InputLoadStr(sw.ReadToEnd, 0)
                        Catch
                            lRefPutObj = Nothing
                        End Try
                    End If
                Else
                    ' A start marker met while ThrowCount is above zero is skipped and counted
                    ' off.
                    ThrowCount = ThrowCount - 1
                End If
            ElseIf line = CMD_INDEXREFSTART Then
                ThrowCount = ThrowCount + 1
            End If

            ' Only the first parsed block is read.
            If flgEndMark Then Exit Do
        Loop
        ' An empty address list leaves DataBaseAddr unchanged instead of clearing it.
        If listRefList.Count > 0 Then
            ReDim DataBaseAddr(listRefList.Count - 1)
            For i As Integer = 0 To listRefList.Count - 1
                DataBaseAddr(i) = listRefList(i)
            Next
        End If
        sw.Close()
        Return sw.LineCount

    End Function


    Public Function OutputSaveStr() As String
        Dim strb As String = ""
        ' Always writes version 3, so every field is present. For example, item mode with tag "t",
        ' index -1, no index reference, address 1 then 4 and no put object gives the lines
        ' [refcmdstart]-v3, 100, the selector number, t, -1, [iinone], 1, 4, [refcmdend], [none],
        ' [refcmdend].
        strb += CMD_START + V3TAG + vbCrLf
        strb += CStr(CInt(lrefMode)) + vbCrLf
        strb += CStr(CInt(lUseDataItem)) + vbCrLf
        ' An empty tag is written as an empty line, which loads back as an empty tag.
        strb += lDataItemStrTag + vbCrLf
        strb += CStr(lDataIndex) + vbCrLf
        If lDataIndexDataItem IsNot Nothing Then
            strb += CMD_INDEXREFSTART + vbCrLf
            strb += lDataIndexDataItem.OutputSaveStr() + vbCrLf
            strb += CMD_INDEXREFEND + vbCrLf
        Else
            strb += CMD_INDEXREFNONE + vbCrLf
        End If
        If DataBaseAddr Is Nothing Then
            strb += CMD_NONE + vbCrLf
        Else
            For i As Integer = 0 To DataBaseAddr.Length - 1
                strb += CStr(DataBaseAddr(i)) + vbCrLf
            Next
            strb += CMD_END + vbCrLf
        End If
        ' The put-object text is closed by its own CMD_END before the block's final CMD_END.
        If lRefPutObj IsNot Nothing Then
            strb += CMD_PUTOBJADDR_START + vbCrLf
            strb += lRefPutObj.OutputSaveStr() + vbCrLf
            strb += CMD_END + vbCrLf
        Else
            strb += CMD_NONE + vbCrLf
        End If

        strb += CMD_END
        Return strb

    End Function

    ''' <summary>
    ''' Only stores the parent parameter; the base, address and item are set later by SetDataItem or
    ''' InputLoadStr.
    ''' </summary>
    Public Sub New(Optional ByRef setParam As EventParameter = Nothing)
        refEventParameter = setParam
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The nested index reference and the put-object selector are disposed only when called
        ' through Dispose(). The references are cleared either way, and a second call does
        ' nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If lDataIndexDataItem IsNot Nothing Then
                    lDataIndexDataItem.Dispose()
                End If
                If lRefPutObj IsNot Nothing Then
                    lRefPutObj.Dispose()
                End If
            End If
            lBase = Nothing
            DataBaseAddr = Nothing
            refItem = Nothing
            refBase = Nothing
            refEventParameter = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
