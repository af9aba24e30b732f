''' <summary>
''' Counts the animations of a placed object and writes that count into a chosen database item. The
''' outer class gives the event its fixed ID, name, list text and category codes, and creates the
''' nested parameter class. That parameter holds two references: the data item to write and the
''' placed-object selector. Invoke calls Reset first, so both references point back to the parameter
''' before the object list and the data item are resolved. The parameter saves and loads these two
''' references as text. In edit mode it mirrors them into an edit list whose indices 0 and 1 match
''' ChangeEditValue.
''' </summary>
<Serializable()>
Public Class StageEvent_GetObjAnimationCount
    Implements IStageEvent

#Region "イベント実装"
    ''' <summary>イベントID</summary>
    ''' <remarks></remarks>
    Public Const Event_ID As Integer = 85
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>イベント名</summary>
    ''' <remarks></remarks>
    Public Const Event_Name As String = "アニメーションの総数を(配置オブジェクトから)取得する"
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    ''' イベントパラメータークラスを作成して返す。
    ''' </summary>
    ''' <param name="setEditMode">編集モードかのフラグ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        '作る
        Dim tmpParam As New Param_ChangeAnimationFromIndex(setEditMode)
        ' Each call returns a new parameter, which carries all per-use state, since the event
        ' class itself has no instance fields; setEditMode decides whether that parameter also
        ' builds its editor list.
        Return tmpParam
    End Function

    ''' <summary>自分のディープコピーを返す。</summary>
    ''' <remarks>パラメータークラスの代入同期イベントではディープコピーが必要</remarks>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        '自分を返す
        Return Me
    End Function

    '----------------------------------------------------------------------------------------------------
    '処理カテゴリ・処理位置初期設定

    ''' <summary>
    ''' イベントの種類
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>  
    ''' イベントのグループ分け情報LEVEL.1
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Two levels of grouping: level 0 yields 1 and level 1 yields 8, the data-retrieval
            ' group per the inline note; any index outside 0..1, the range CategoryLength reports,
            ' yields 0.
            Select Case index
                Case 0 : Return 1
                Case 1 : Return 8 '(データ取得系)
                Case Else : Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' イベントのグループ分け情報LEVEL.xの総数
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    ''' <summary>リスト表示する文字列を返す関数</summary>
    ''' <param name="setParam">自身と紐づけされたパラメータークラス</param>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' setParam is not read, so the list entry reads the same whatever object or data item
            ' is chosen.
            Return "アニメーションの総数を（配置オブジェクトから）取得する"
        End Get
    End Property

    ''' <summary>
    ''' リストに表示する際に設定する色
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ''' <summary>
    ''' イベントのRunモード
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' イベントを実行
    ''' </summary>
    ''' <param name="Param"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke

        '変換
        Dim p As Param_ChangeAnimationFromIndex = DirectCast(Param, Param_ChangeAnimationFromIndex)

        '対象のオブジェクトを取得(リセット動作)
        p.Reset()

        'オブジェクトがない場合は終了
        If p.CtrlObjs.Count = 0 Then
            ' An empty selection is only reported through the debug message, and the event still
            ' returns Done rather than an error code.
            p.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", p.RunEventList) : Return IStageEvent.RunInfo.Done
        End If
        ' A list whose first slot is Nothing is handled the same way as an empty one.
        If p.CtrlObjs(0) Is Nothing = True Then
            p.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", p.RunEventList) : Return IStageEvent.RunInfo.Done
        End If
        ' Only the first resolved object is counted, and any further selected objects are ignored;
        ' e.g. two objects with 3 and 5 animations write 3.
        Dim varAnimationTotal As Integer = p.CtrlObjs(0).ObjectInformation.Animations.Count

        'データがない場合
        If p.setDataItem Is Nothing = True Then
            ' A missing target data item is the only path that returns an error code. It is
            ' checked after the object lookup, so when both are absent the missing object wins and
            ' Done is returned.
            Return IStageEvent.RunInfo.Err_ProgramError
        Else
            'データある場合
            If p.setDataItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
                ' Only Int and Dbl items are written, and a Dbl item receives the widened integer,
                ' e.g. 4 becomes 4.0; any other data type leaves the item unchanged while the
                ' event still returns Done.
                DirectCast(p.setDataItem.Value, StageData_Int).Value = varAnimationTotal
            ElseIf p.setDataItem.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                DirectCast(p.setDataItem.Value, StageData_Double).Value = varAnimationTotal
            End If
        End If

        Return IStageEvent.RunInfo.Done

    End Function
#End Region

#Region "イベントパラメータークラス"
    ''' <summary>
    ''' イベントパラメータークラス
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Class Param_ChangeAnimationFromIndex
        Inherits EventParameter

        ''メンバーの初期化動作
        ''' <summary>代入するデータアイテムの参照値</summary>
        Friend lRefDataItem As New StageEventParam_DataBase(Me)

        ''' <summary>選択した配置オブジェクト</summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

#Region "実装手続き"

        'ハンドル参照がある場合は、ディープコピーが必要
        Public Overrides Function DeepClone() As EventParameter
            'クローンを作り、作成した自身のハンドル保持メンバーは、ハンドルをクローンに変更する
            Dim MySelf As Param_ChangeAnimationFromIndex = DirectCast(Me.MemberwiseClone, Param_ChangeAnimationFromIndex)
            '現状のオブジェクトを「MySelf」型にしてクローンする
            MySelf.lRefDataItem = DirectCast(Me.lRefDataItem.DeepClone, StageEventParam_DataBase)
            ' MemberwiseClone copied the reference, so the clone would share the original's
            ' data-item parameter; the deep copy is re-parented to the clone so its lookups
            ' resolve against the clone.
            MySelf.lRefDataItem.ParentEventParameter = MySelf

            '操作するオブジェクトのディープコピー
            MySelf.SetObj = Me.SetObj.DeepClone
            ' The object selector is re-parented the same way; without this the clone's selector
            ' would still report the original parameter as its parent.
            MySelf.SetObj.ParentParameter = MySelf

            '終了
            Return MySelf
        End Function

#End Region

        '------------------------------------------
        ''オーバーライド手続き
        '------------------------------------------

        '手続き・条件

        '------------------------------------------

        ''' <summary>
        ''' イベント開始時の動作
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnIntoEvent()
            'オブジェクトの動作を初期化する。
            Me.lRefDataItem.Reset()
        End Sub

        '------------------------------------------
        ''新規メンバー・手続き
        '------------------------------------------

        '------------------------------------------

        Private flgEditMode As Boolean

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal setEditMode As Boolean)
            'メンバーの初期化
            flgEditMode = setEditMode
            ' The edit list is only built in edit mode. Its order fixes the indices used by
            ' ChangeEditValue and InputLoadStr: 0 is the data item and 1 is the placed object.
            If setEditMode = True Then
                MakeEditListItem()

                '毎回選択を行うデータアイテム
                lEditListItem.Add(New EditEventItem("代入するデータアイテム", Me.lRefDataItem, EditEventItem.ParamEditMode.DataBase, -1))

                '確認する配置オブジェクト
                lEditListItem.Add(New EditEventItem("確認対象配置オブジェクト", Me.SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                '参照にフィルター
                lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_VALUE

            End If
            Me.lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' リセット動作
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset()
            ' Invoke calls this before every run. Members assigned by ChangeEditValue are taken
            ' from the edit list as they stand, so both are pointed back to this instance here
            ' before setDataItem and CtrlObjs are read.
            Me.lRefDataItem.Reset()
            Me.SetObj.ParentParameter = Me
            Me.lRefDataItem.ParentEventParameter = Me
        End Sub

        '------------------------------------------

        ''' <summary>
        ''' データを保存するためのアウトプット
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            ' The saved layout is the data item's text, a line break, then the selector's text.
            Dim ret As String = ""
            ret &= Me.lRefDataItem.OutputSaveStr & vbNewLine
            ret &= Me.SetObj.OutputSaveStr

            Return ret
        End Function

        ''' <summary>
        ''' データをロードするためのインプット関数
        ''' </summary>
        ''' <param name="Str"></param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As System.IO.StringReader = New System.IO.StringReader(Str)

            ' Any failure in the data-item load is swallowed here. Members loaded before the
            ' failure keep their new values, the rest keep their previous ones, and the edit items
            ' are not refreshed.
            Try
                ' The whole text is read once, and the same buffer with the same start argument 0
                ' goes to both loaders, so separating the two parts rests on those members' own
                ' parsing. A selector that fails to load falls back to Oneself instead of aborting
                ' the load.
                Dim Buf As String = SR.ReadToEnd
                Me.lRefDataItem.InputLoadStr(Buf, 0)

                '変数比較では、更新の有無に関わらず
                ' 操作する数値を設定する。（更新している場合もあるし、変数収得の場合もある）
                Try
                    '配置されたオブジェクトID
                    Me.SetObj.InputLoadStr(Buf, 0)
                Catch ex As Exception
                    '選択できないIDの場合、オブジェクトの選択は、自身を対象にする。
                    Me.SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
                End Try

                '再設定
                If Me.flgEditMode = True Then
                    ' Refreshes the editor items so they show the loaded members; this is only
                    ' done in edit mode because the items exist only then.
                    Me.lEditListItem(0).setValue = Me.lRefDataItem
                    Me.lEditListItem(1).setValue = Me.SetObj
                End If

            Catch ex As Exception
                '読み込み失敗
            End Try
        End Sub

        '--------------------------------------
        'パラメーター編集処理

        '関数　
        'なし

        ''' <summary>変更された値を受け取る用</summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ' Err is the default, so outside edit mode the result is always Err. In edit mode,
            ' index 0 or 1 replaces the matching member, any other index changes nothing yet
            ' returns OK, and a failed cast returns Err.
            ChangeEditValue = AcceptInfo.Err

            If Me.flgEditMode = True Then
                Try

                    '要素の数だけ定義する
                    Select Case Index
                        Case 0 : Me.lRefDataItem = DirectCast(Me.lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 1 : Me.SetObj = DirectCast(Me.lEditListItem(Index).setValue, StageEventParam_WhoObject)
                    End Select

                    ChangeEditValue = AcceptInfo.OK
                Catch ex As Exception
                    ChangeEditValue = AcceptInfo.Err
                End Try
            End If

        End Function

        '--------------------------------------
        ''プロパティ

        ''' <summary>代入するデータアイテム</summary>
        Public ReadOnly Property setDataItem() As StageDatabaseItem
            Get
                ' Resolved on each read through the data-item parameter; it may be Nothing, which
                ' Invoke treats as a program error.
                Return Me.lRefDataItem.ReferenceDataItem
            End Get
        End Property

        ''' <summary>操作するオブジェクト</summary>
        Public ReadOnly Property CtrlObjs() As CounterList(Of MapPutObject)
            Get
                ' Asks the selector again on every access for the objects relative to this
                ' parameter, so each of Invoke's reads triggers its own lookup.
                Return Me.SetObj.UsePutObjects(Me)
            End Get
        End Property

    End Class

#End Region

End Class
