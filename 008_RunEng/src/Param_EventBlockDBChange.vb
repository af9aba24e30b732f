''' <summary>
''' Holds one configurable value per item of a linked stage database: it builds and edits those
''' values as editor rows, saves and loads them as tagged text, and at run time writes them into
''' that database's items. ReferenceEventBase drives the process. Assigning it in edit mode calls
''' MakeList, which builds three edit rows per database item and merges fresh per-type ISetVal
''' entries with those already in SetValue. OutputSaveStr and InputLoadStr exchange SetValue as
''' groups bounded by the bracketed command lines, and the saved type ID picks a prototype from the
''' shared SetValTypeBase. SetValueToEventBlockDB then pairs SetValue(i) with database item i by
''' position and copies in either the entry's literal value or the value read through its refData.
''' </summary>
<System.Serializable()> _
Public Class Param_EventBlockDBChange
    Inherits EventParameter

    ''' <summary>
    ''' Each database item produces three rows in lEditListItem: a title, the value editor and the
    ''' reference-database editor, and either editor may be a "(-----)" placeholder. MakeList steps
    ''' through the rows by this count, and ChangeEditValue splits Index by the same 3.
    ''' </summary>
    Private Const EDITCNT As Integer = 3 '編集時、データ1個につき占有する項目数

    ''' <summary>
    ''' Shared prototypes, one per ISetVal type, filled once by ResistlationValType. InputLoadStr
    ''' looks up the saved type ID here and calls MakeInstance on the prototype to get a fresh
    ''' entry.
    ''' </summary>
    <NonSerialized()> Private Shared SetValTypeBase As New ItemManageList(Of ISetVal)

    Private flgEditMode As Boolean = True
    ''' <summary>
    ''' The stage database whose items receive the values; item i pairs with SetValue(i) purely by
    ''' position.
    ''' </summary>
    Private lReferenceEventBase As StageDatabase

    ''' <summary>
    ''' Line markers of the save text. Each group is GROUPSTART, type ID, value text, VALUEEND,
    ''' SetAddr, reference text, GROUPEND. The whole text ends with EOF, preceded by NONE when no
    ''' database is linked or it is empty.
    ''' </summary>
    <NonSerialized()> Private Const CMD_GROUPEND As String = "[eventblockdbchangeend]"
    <NonSerialized()> Private Const CMD_GROUPSTART As String = "[eventblockdbchangestart]"
    <NonSerialized()> Private Const CMD_EOF As String = "[cmdeof]"
    <NonSerialized()> Private Const CMD_VALUESTART As String = "[valstart]"
    <NonSerialized()> Private Const CMD_VALUEEND As String = "[valend]"
    <NonSerialized()> Private Const CMD_NONE As String = "[datanone]"

    ''' <summary>
    ''' Copy of the last text given to InputLoadStr in edit mode. OutputSaveStr returns it unchanged
    ''' while no reference database is linked, so a save before linking does not lose the loaded
    ''' values.
    ''' </summary>
    Private bufSaveString As String
    ''' <summary>
    ''' One entry per reference database item, in the same order. MakeList reconciles and trims it,
    ''' and InputLoadStr appends to it.
    ''' </summary>
    Private SetValue As New CounterList(Of ISetVal)
    ''' <summary>
    ''' Stays -1 until EditRefObjId is set; MakeList copies it into each value row's editRefObjId.
    ''' </summary>
    Private lRefObjId As Integer = -1
    '型番号指定(for SetValTypeBase)
    <NonSerialized()> Friend Const INT_ID As Integer = 1
    ''' <summary>
    ''' These numbers follow the order in which ResistlationValType registers the prototypes, from
    ''' INT_ID to KEY_ID. SetVal_ConnectPoint and SetVal_Dbl below return CONNECTPOINT_ID and DBL_ID
    ''' as their ID, and that ID is the number written to and read from the save text.
    ''' </summary>
    <NonSerialized()> Friend Const STR_ID As Integer = 2
    <NonSerialized()> Friend Const SETADDR_ID As Integer = 3
    <NonSerialized()> Friend Const PUTOBJ_ID As Integer = 4
    <NonSerialized()> Friend Const ENUMINT_ID As Integer = 5
    <NonSerialized()> Friend Const DBL_ID As Integer = 6
    <NonSerialized()> Friend Const CONNECTPOINT_ID As Integer = 7
    <NonSerialized()> Friend Const OBJ_ID As Integer = 8
    <NonSerialized()> Friend Const MAP_ID As Integer = 9
    <NonSerialized()> Friend Const SOUND_ID As Integer = 10
    <NonSerialized()> Friend Const KEY_ID As Integer = 11

    ''' <summary>
    ''' Bounds the scan for the first group marker in FindLoadStr and InputLoadStr: the scan gives
    ''' up after 201 reads (counts 0 to 200). The bound also ends the scan once ReadLine runs past
    ''' the end and keeps returning Nothing.
    ''' </summary>
    Private Const TIMEOUT_COUNT As Integer = 200
#Region "Field Property"
    ''' <summary>このイベントの呼び出し元が所属しているオブジェクト(設定のはず)</summary>
    Public Property EditRefObjId As Integer
        Get
            Return lRefObjId
        End Get
        Set(value As Integer)
            lRefObjId = value
        End Set
    End Property

    Public Overrides Function DeepClone() As EventParameter
        ' The constructor registers prototypes if needed and, in edit mode, calls
        ' MakeEditListItem. The clone starts without a reference database, save buffer or
        ' EditRefObjId; only the edit flag and the values carry over.
        Dim v As New Param_EventBlockDBChange(Me.flgEditMode)
        v.flgEditMode = flgEditMode
        For i As Integer = 0 To SetValue.Count - 1
            v.SetValue.Add(SetValue(i).DeepClone)
            ' Each cloned entry's refData gets the new block as ParentEventParameter; index i
            ' matches because entries are added in order.
            v.SetValue(i).refData.ParentEventParameter = v
        Next
        Return v
    End Function
    Public Property ReferenceEventBase() As StageDatabase
        Get
            Return lReferenceEventBase
        End Get
        Set(ByVal Value As StageDatabase)
            lReferenceEventBase = Value
            ' Linking a database in edit mode rebuilds the rows at once. Assigning Nothing leaves
            ' the rows and SetValue as they were.
            If Me.flgEditMode = True AndAlso Value IsNot Nothing Then MakeList()
        End Set
    End Property
    Public Property EditMode() As Boolean
        Get
            Return flgEditMode
        End Get
        Set(ByVal Value As Boolean)
            flgEditMode = Value
        End Set
    End Property

#End Region

#Region "Initial function"
    Public Sub New(ByVal setEditMode As Boolean)
        ' SetValTypeBase is shared, so only the first instance created fills it.
        If SetValTypeBase.Count = 0 Then
            ResistlationValType()
        End If
        flgEditMode = setEditMode
        ' MakeList does nothing while lEditListItem is Nothing, and only edit mode calls
        ' MakeEditListItem here.
        If flgEditMode = True Then MakeEditListItem()
    End Sub

    Private Sub ResistlationValType()
        If Me.SetValTypeBase.Count = 0 Then
            With Me.SetValTypeBase
                .Add(New SetVal_Int)
                .Add(New SetVal_Str)
                .Add(New SetVal_SetAddr)
                .Add(New SetVal_PutObj)
                .Add(New SetVal_EnumItem)
                .Add(New SetVal_Dbl)
                .Add(New SetVal_ConnectPoint)
                .Add(New SetVal_Obj)
                .Add(New Setval_Map)
                .Add(New SetVal_Sound)
                .Add(New SetVal_Key)
            End With
            '初期設定はここまで
        End If
    End Sub
    Private Sub ChkAddValueBuffer(ByRef setList As CounterList(Of ISetVal), ByVal setItem As ISetVal)
        setList.Add(setItem)
        Exit Sub
    End Sub
#End Region

#Region "Edit MakeList etc..."
    ''' <summary>
    ''' Rebuilds lEditListItem from the reference database and reconciles SetValue with it. A fresh
    ''' entry of the matching ISetVal type is built for each item, existing entries of the same type
    ''' are kept so loaded or edited values survive, and the rows are then rebound to the kept
    ''' entries.
    ''' </summary>
    Public Sub MakeList()
        Dim i As Integer, refList As StageDatabaseItem
        Dim setList As CounterList(Of ISetVal)
        Dim MakeEditMode As Boolean

        ' Both guards leave the rows and SetValue untouched.
        If Me.flgEditMode = False Then Exit Sub
        If Me.lEditListItem Is Nothing Then Exit Sub
        Me.lEditListItem.Clear()

        setList = New CounterList(Of ISetVal)
        MakeEditMode = False
        If Me.lReferenceEventBase IsNot Nothing Then
            ' Inside this block the flag is always True, so every branch below appends its entry.
            MakeEditMode = True

            For i = 0 To Me.lReferenceEventBase.Count - 1
                Dim editItem As EditEventItem = Nothing
                Dim editRef As EditEventItem
                '対応するデータ設定をデフォルトで設定
                refList = DirectCast(Me.lReferenceEventBase(i), StageDatabaseItem)

                Dim PutObjectType As Boolean = False
                Dim refbaseType As Boolean = True

                ' First of the item's three rows: a title built from the item's name.
                Me.lEditListItem.Add(New EditEventItem(refList.Name & "の設定", Nothing, EditEventItem.ParamEditMode.Title, refList.CommentString))

                ' The ISetVal type is chosen by the item's reference kind first, then its edit
                ' mode, then its data type. setList(i) below is the entry just appended, so each
                ' path must append exactly one entry for the indices to stay aligned with the
                ' database.
                If refList.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefItem Or refList.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefPutObj Then
                    '参照先指定は、アドレス選択オブジェクトに任せる
                    If MakeEditMode = True Then setList.Add(New SetVal_SetAddr)

                    editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.DataBase, refList.CommentString)
                    ' The value ID narrows what the address selector may pick: 12 allows
                    ' StageData_Int, 14 StageData_PutObj and 18 StageData_ObjKindID. Any other ID
                    ' leaves the filter unset.
                    If refList.Value.ID = 12 Then
                        editItem.DataSelectFilter = GetType(StageData_Int).FullName
                    ElseIf refList.Value.ID = 14 Then
                        editItem.DataSelectFilter = GetType(StageData_PutObj).FullName
                    ElseIf refList.Value.ID = 18 Then
                        editItem.DataSelectFilter = GetType(StageData_ObjKindID).FullName
                    End If

                    ' An address entry gets no reference row; refbaseType False puts a placeholder
                    ' in the third row instead.
                    refbaseType = False
                ElseIf refList.Value.DataEditModeIs = EditEventItem.ParamEditMode.CtrlPutObjSelect Then
                    If MakeEditMode = True Then setList.Add(New SetVal_PutObj) '対応する設置オブジェクトを表す値の引数を設定

                    editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.CtrlPutObjSelect, refList.CommentString)
                    PutObjectType = True
                    refbaseType = False
                ElseIf refList.Value.DataEditModeIs = EditEventItem.ParamEditMode.ConnectPoint_WithSetMap Then
                    '-------------------------------
                    '接続情報を初期化
                    If MakeEditMode = True Then setList.Add(New SetVal_ConnectPoint)

                    ' Unlike put-object entries, a connect point keeps refbaseType True, so its
                    ' reference row is shown.
                    editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.ConnectPoint_WithSetMap, refList.CommentString)
                    PutObjectType = True
                ElseIf refList.Value.DataEditModeIs = EditEventItem.ParamEditMode.SelectObj Then
                    If MakeEditMode = True Then setList.Add(New SetVal_Obj)

                    editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.SelectObj, refList.CommentString)
                    PutObjectType = True
                ElseIf refList.Value.DataEditModeIs = EditEventItem.ParamEditMode.Map Then
                    If MakeEditMode = True Then setList.Add(New Setval_Map)

                    editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.Map, refList.CommentString)
                    PutObjectType = True
                ElseIf refList.Value.DataEditModeIs = EditEventItem.ParamEditMode.SoundSelect Then
                    If MakeEditMode = True Then setList.Add(New SetVal_Sound)

                    editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.SoundSelect, refList.CommentString)
                    PutObjectType = True
                ElseIf refList.Value.DataEditModeIs = EditEventItem.ParamEditMode.KeyButton Then
                    If MakeEditMode = True Then setList.Add(New SetVal_Key)

                    editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.KeyButton, refList.CommentString)
                    PutObjectType = True
                Else
                    Select Case refList.DataTypeIs
                        Case StageDatabaseItem.DataType.Int
                            '整数データの場合はデータを精査
                            If TypeOf refList.Value Is StageData_EnumInt Then
                                If MakeEditMode = True Then
                                    Dim v As New SetVal_EnumItem
                                    setList.Add(v)
                                End If
                                ' The enum entry is linked to the item's StageData_EnumInt. The
                                ' row is then given the SetVal_EnumItem itself rather than its
                                ' SetValue, and the rebinding loop at the end treats it the same
                                ' way.
                                DirectCast(setList(i), SetVal_EnumItem).ParentDataItem = TryCast(refList.Value, StageData_EnumInt)
                                editItem = New EditEventItem("    設定値", setList(i), EditEventItem.ParamEditMode.EnumItemSelect, refList.CommentString)
                            Else
                                If MakeEditMode = True Then setList.Add(New SetVal_Int)
                                ' A plain integer row uses the item's own edit mode rather than a
                                ' fixed one.
                                editItem = New EditEventItem("    設定値", setList(i).SetValue, refList.Value.DataEditModeIs, refList.CommentString)
                            End If
                        Case StageDatabaseItem.DataType.Dbl
                            If MakeEditMode = True Then setList.Add(New SetVal_Dbl)
                            editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.Text, refList.CommentString)
                        Case StageDatabaseItem.DataType.Str
                            If MakeEditMode = True Then setList.Add(New SetVal_Str)
                            ' Strings are edited as rich text and get no reference row.
                            editItem = New EditEventItem("    設定値", setList(i).SetValue, EditEventItem.ParamEditMode.RichText, refList.CommentString)
                            refbaseType = False
                    End Select
                End If

                If editItem IsNot Nothing Then
                    Me.lEditListItem.Add(editItem)
                    editItem.editRefObjId = lRefObjId
                Else
                    ' An item matching no branch still gets a placeholder value row, which keeps
                    ' the count at three rows per item.
                    Me.lEditListItem.Add(New EditEventItem("    (-----)", Nothing, EditEventItem.ParamEditMode.Other, -1))
                End If

                editRef = New EditEventItem("    (参照データベース)", setList(i).refData, EditEventItem.ParamEditMode.DataBase, refList.CommentString)
                ' Items whose value ID is 1 or KEY_ID get a filter allowing no reference. Every
                ' other item limits the reference selector to its own data type's full name.
                If Me.lReferenceEventBase.Item(i).Value.ID = 1 Or Me.lReferenceEventBase.Item(i).Value.ID = KEY_ID Then
                    editRef.DataSelectFilter = EditEventItem.FILTER_VALUE_NONREFERENCE
                Else
                    editRef.DataSelectFilter = Me.lReferenceEventBase.Item(i).Value.ThisType.FullName
                End If

                ' The third row is the reference editor, or a placeholder when refbaseType is
                ' False.
                If refbaseType = True Then
                    Me.lEditListItem.Add(editRef)
                Else
                    Me.lEditListItem.Add(New EditEventItem("    (-----)", Nothing, EditEventItem.ParamEditMode.Other, -1))
                End If

                ' The fresh entry's refData is parented to this block; the merge below may still
                ' replace the entry with a kept one.
                setList(i).refData.ParentEventParameter = Me
            Next i


            'Update setvalue(おそらくは詰める方向にして)
            If SetValue.Count = 0 Then
                ' Nothing has been loaded or kept yet, so the fresh list is taken whole.
                SetValue = setList
            Else
                Dim maxRefCount As Integer = setList.Count - 1
                ' Worked case: SetValue holds [Int, Str] from a load, and the database now has
                ' Int, Dbl and Str items, so setList is [Int', Dbl', Str']. Str' is appended,
                ' giving [Int, Str, Str']. Index 0 keeps the loaded Int, index 1 takes Dbl'
                ' because the types differ, index 2 keeps Str', and nothing is trimmed.
                If setList.Count > SetValue.Count Then
                    For counter As Integer = SetValue.Count To setList.Count - 1
                        SetValue.Add(setList(counter))
                    Next
                End If

                For counter As Integer = 0 To maxRefCount
                    ' Entries are compared by exact runtime type. A same-type entry keeps its
                    ' value, SetAddr and refData.
                    If SetValue(counter).GetType IsNot setList(counter).GetType Then
                        SetValue(counter) = setList(counter)
                    ElseIf TypeOf SetValue(counter) Is SetVal_EnumItem _
                        And TypeOf setList(counter) Is SetVal_EnumItem Then
                        ' A kept enum entry takes the fresh ParentDataItem, since only the fresh
                        ' entry was linked to the current StageData_EnumInt above.
                        DirectCast(SetValue(counter), SetVal_EnumItem).ParentDataItem = DirectCast(setList(counter), SetVal_EnumItem).ParentDataItem
                    End If

                Next

                ' Entries beyond the database's item count are dropped, so SetValue ends with
                ' exactly setList.Count entries.
                If setList.Count < SetValue.Count Then
                    'Update setValueData
                    SetValue.RemoveRange(setList.Count, SetValue.Count - setList.Count)

                End If
            End If

            Dim vallimCnt As Integer = 0
            ' The rows were built pointing at setList entries, so this rebinds the second and
            ' third rows of each item to the merged SetValue entry, placeholder rows included.
            ' Item k owns rows 3k to 3k+2; item 2, for example, uses rows 6, 7 and 8.
            For i = 0 To lEditListItem.Count - 1 Step EDITCNT
                If TypeOf SetValue(vallimCnt) Is SetVal_EnumItem Then
                    Me.lEditListItem(i + 1).setValue = SetValue(vallimCnt)
                Else
                    ' A non-enum row receives the entry's SetValue object. For a value type such
                    ' as SetVal_Dbl's Double this is a boxed copy, so edits return through
                    ' ChangeEditValue rather than directly.
                    Me.lEditListItem(i + 1).setValue = SetValue(vallimCnt).SetValue
                End If

                Me.lEditListItem(i + 2).setValue = SetValue(vallimCnt).refData
                vallimCnt += 1
            Next
        End If
    End Sub
#End Region

    'イベントテキスト取得関連
    Public Overrides Function OutputSaveStr() As String
        Dim ansStr As String, setList As CounterList(Of ISetVal)
        Dim ansNone As Boolean

        ansStr = ""
        ansNone = False
        setList = Me.SetValue

        If Me.lReferenceEventBase Is Nothing = True Then
            ansNone = True

            ' Without a linked database, the text last loaded in edit mode is returned as is. If
            ' there is none, the result is just NONE and EOF.
            If Me.bufSaveString <> "" Then Return Me.bufSaveString
        Else
            If Me.lReferenceEventBase.Count = 0 Then ansNone = True
            Dim i As Integer
            For i = 0 To Me.lReferenceEventBase.Count - 1
                ' Groups are written only for the first min(database count, SetValue count) items.
                If setList.Count <= i Then Exit For
                ' Example: a SetVal_Dbl holding 1.5 with SetAddr 0, under a culture using a
                ' decimal point, writes [eventblockdbchangestart], 6, 1.5, [valend], 0, its
                ' refData text, then [eventblockdbchangeend], one per line.
                ansStr &= Param_EventBlockDBChange.CMD_GROUPSTART & vbCrLf
                ansStr &= setList(i).ID & vbCrLf
                ansStr &= setList(i).OutputSaveStr & vbCrLf
                ansStr &= Param_EventBlockDBChange.CMD_VALUEEND & vbCrLf
                ansStr &= setList(i).SetAddr & vbCrLf
                ansStr &= setList(i).refData.OutputSaveStr & vbCrLf
                ansStr &= CMD_GROUPEND & vbCrLf
            Next i

        End If

        ' NONE is written only when no database is linked or it is empty. A linked database with
        ' an empty SetValue yields EOF alone.
        If ansNone = True Then ansStr &= Param_EventBlockDBChange.CMD_NONE & vbCrLf
        ansStr &= CMD_EOF
        Return ansStr
    End Function

    Public Function FindLoadStr(ByVal setStr As String) As String
        Dim ansStr As String, str As String
        Dim i As Integer, flgGroup As Boolean

        ansStr = ""
        i = 0
        ' Returns the text from the first group marker on. The marker must appear within the first
        ' 201 lines and be followed somewhere by GROUPEND; otherwise the result is NONE followed
        ' by EOF.
        Dim sr As New IO.StringReader(setStr)

        flgGroup = False
        Do
            str = sr.ReadLine
            If str = CMD_GROUPSTART Then
                flgGroup = True
                Exit Do
            ElseIf i = TIMEOUT_COUNT Then
                Exit Do
            End If
            i += 1
        Loop

        If flgGroup = True Then
            Dim s As String = sr.ReadToEnd
            If s.IndexOf(CMD_GROUPEND) = -1 Then
                ansStr &= CMD_NONE & vbCrLf
                ansStr &= CMD_EOF
            Else
                ' The marker line consumed by the scan is put back in front, so the result starts
                ' with GROUPSTART whatever preceded it.
                ansStr = CMD_GROUPSTART & vbCrLf & s
            End If
            Return ansStr
        End If

        ansStr &= CMD_NONE & vbCrLf
        ansStr &= CMD_EOF

        Return ansStr
    End Function

    Public Overrides Sub InputLoadStr(ByVal Str As String)
        Dim str2 As String, setText As String, loadValue As ISetVal
        Dim i As Integer, j As Integer, flgTime As Boolean, setbaseNo As Integer
        Dim flgFirst As Boolean

        'this.SetValueがある場合はいったん配列全クリア  本番前  とりあえず無効
        Dim sr As New IO.StringReader(Str)
        i = 0
        j = 0

        flgTime = False
        ' Only edit mode keeps the raw text, for OutputSaveStr to return while no database is
        ' linked.
        If Me.flgEditMode = True Then bufSaveString = Str
        Do
            str2 = sr.ReadLine
            If str2 = CMD_GROUPSTART Then
                Exit Do
            ElseIf j = TIMEOUT_COUNT Then
                flgTime = True
                Exit Do
            End If
            j += 1
        Loop
        ' Text with no group marker within 201 lines leaves SetValue untouched. For example,
        ' "[datanone]" then "[cmdeof]", as written for an empty database, ends here by the count.
        If flgTime = True Then Exit Sub

        Do
            ' Any line other than NONE or EOF is taken as the start of a group, including a
            ' GROUPSTART that follows an earlier group.
            If str2 = CMD_NONE Then
                Exit Do
            ElseIf str2 = CMD_EOF Then
                Exit Do
            Else
                ' The type ID line picks a prototype. A non-numeric line makes CInt throw, and an
                ' ID the lookup does not find ends the load.
                setbaseNo = CInt(sr.ReadLine)
                If SetValTypeBase.Item(setbaseNo) Is Nothing Then Exit Do

                loadValue = SetValTypeBase.Item(setbaseNo).MakeInstance
                setText = ""
                flgFirst = True
                ' Value lines up to VALUEEND are joined with CrLf between them but none after the
                ' last, so a one-line value reaches the entry exactly as saved.
                Do
                    str2 = sr.ReadLine
                    If str2 = CMD_VALUEEND Then Exit Do
                    If flgFirst = False Then setText &= vbCrLf
                    setText &= str2
                    flgFirst = False
                Loop
                loadValue.InputLoadStr(setText)

                loadValue.SetAddr = CInt(sr.ReadLine)

                'データベース読み込み
                setText = ""
                ' Reference lines up to GROUPEND each keep a trailing CrLf.
                Do
                    str2 = sr.ReadLine
                    If str2 = CMD_GROUPEND Then
                        Exit Do
                    Else
                        setText &= str2 & vbCrLf
                    End If
                Loop
                loadValue.refData.InputLoadStr(setText, 0)

            End If


            ' Entries are appended to whatever SetValue already holds; MakeList later trims the
            ' list to the database's item count.
            Me.SetValue.Add(loadValue)
            ' The line after GROUPEND decides whether another group follows.
            str2 = sr.ReadLine
        Loop
    End Sub

    Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
        MyBase.ChangeEditValue(Index)
        Dim ansValue As AcceptInfo

        ' Rows come in threes per item. Index 7 gives item 2 (7/3 floored) and position 1 (7 Mod
        ' 3), the value row. Position 0 is the title and changes nothing.
        Dim listRef As Integer = CInt(Math.Floor(Index / 3))
        Dim itemRef As Integer = Index Mod 3

        Select Case itemRef
            Case 1
                ' The edited value goes back through the entry's SetValue setter, which converts
                ' it to the entry's own type; SetVal_Dbl, for instance, applies CDbl.
                SetValue.Item(listRef).SetValue = Me(Index).setValue
            Case 2
                ' The reference row replaces the entry's refData with the edited object; an object
                ' of another type makes DirectCast throw.
                SetValue.Item(listRef).refData = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
        End Select
        Return ansValue
    End Function

#Region "ゲーム実行に関連した処理"
    Public Sub SetValueToEventBlockDB()

        ' Runs at game time and writes entry i into database item i. A type mismatch is reported
        ' through RunProject and stops at that item. Any exception, such as a failed DirectCast or
        ' an index past the database's end, is caught, reported as a registration error, and ends
        ' the loop. Items before the failing one keep their new values.
        For i As Integer = 0 To SetValue.Count - 1
            Try
                '設定値が存在した場合は設定を行う
                Dim valOfDB As StageEventParam_DataBase = SetValue.Item(i).refData
                Dim BaseItemAddr As StageDatabaseItem = DirectCast(Me.lReferenceEventBase(i), StageDatabaseItem)
                '設定対象データベースの設定を確認して、リンクデータベースにリンク設定を行う
                Dim flgDBUseType As Boolean = False
                Dim NameRef As String = "[a]"

                '値にデータベース参照がある場合以下の対象となる
                'データベース内部からの参照の場合、セットアドレスの参照を指定する
                If valOfDB.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    ' UseDataBase None means the entry's own value is used. flgDBUseType True
                    ' marks that path and skips the reference copy further down.
                    flgDBUseType = True

                    If (BaseItemAddr.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefItem Or BaseItemAddr.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefPutObj) Then
                        '異なるイベントからのデータ参照の場合(データベースが異なるだけなら、そのまま値を返す)
                        Dim refdata As IReferenceDataItem
                        ' An address item becomes a pointer: its ReferenceItem is set to the
                        ' entry's SetRefData. For an inside-base or object-of-origin selection its
                        ' base database is also set and locked; other selections leave the base as
                        ' it was.
                        refdata = DirectCast(BaseItemAddr.Value, IReferenceDataItem)

                        refdata.ReferenceItem = DirectCast(SetValue(i), SetVal_SetAddr).SetRefData

                        Select Case refdata.ReferenceItem.UseDataBase
                            Case EditEventItem.ParamDataBaseSelect.InsideBase '内部変数の場合
                                refdata.SetBase(MyBase.EventParamDB)
                                refdata.BaseLock = True
                            Case EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe 'オブジェクト生成元の場合
                                refdata.SetBase(PutOneselfObject.PutObjDatabase)
                                refdata.BaseLock = True
                        End Select
                        ' Reset and re-parenting run after the base is set, whatever the selection
                        ' kind.
                        refdata.ReferenceItem.Reset()
                        refdata.ReferenceItem.ParentEventParameter = Me

                    ElseIf BaseItemAddr.Value.DataEditModeIs = EditEventItem.ParamEditMode.CtrlPutObjSelect Then
                        DirectCast(SetValue.Item(i), SetVal_PutObj).lrefData.ParentEventParameter = Me
                        '作成したオブジェクトの場合はブック情報をアドレス指定して取得する
                        Dim putObj As StageData_PutObj
                        putObj = DirectCast(BaseItemAddr.Value, StageData_PutObj)

                        Dim tmpValue As SetVal_PutObj = DirectCast(SetValue.Item(i), SetVal_PutObj)
                        ' The map of the chosen object, resolved as PutObjID resolves the object.
                        Dim tmpMap As Maps = tmpValue.lPutObj.UsePutObjects(Me)(0).PutMap
                        putObj.Value = tmpValue.PutObjID
                        putObj.PutObjInfo.StringTag = DirectCast(SetValue(i), SetVal_PutObj).PutObjStrTag

                        putObj.PutObjInfo.PutObjectID = tmpValue.PutObjID
                        putObj.PutObjInfo.MapInfo.MapID = tmpMap.MapID
                        putObj.PutObjInfo.MapInfo.StringTag = tmpMap.StringTag

                    ElseIf BaseItemAddr.Value.DataEditModeIs = EditEventItem.ParamEditMode.SelectObj Then
                        Dim ObjInfo As SetVal_Obj = DirectCast(SetValue.Item(i), SetVal_Obj)
                        Dim objData As StageData_ObjKindID = DirectCast(BaseItemAddr.Value, StageData_ObjKindID)
                        ' Object, map, sound and key items copy the entry's data straight across.
                        objData.ObjectInfo = ObjInfo.lObjInfo
                    ElseIf BaseItemAddr.Value.DataEditModeIs = EditEventItem.ParamEditMode.Map Then
                        Dim MapInfo As Setval_Map = DirectCast(SetValue.Item(i), Setval_Map)
                        Dim mapData As StageData_MapID = DirectCast(BaseItemAddr.Value, StageData_MapID)
                        mapData.MapInfo = MapInfo.MapInformation

                    ElseIf BaseItemAddr.Value.DataEditModeIs = EditEventItem.ParamEditMode.SoundSelect Then
                        Dim SoundSetVal As SetVal_Sound = DirectCast(SetValue.Item(i), SetVal_Sound)
                        Dim SoundData As StageData_SoundID = DirectCast(BaseItemAddr.Value, StageData_SoundID)
                        Dim v As Integer = SoundSetVal.IntValue

                        SoundData.Value = v
                    ElseIf BaseItemAddr.Value.DataEditModeIs = EditEventItem.ParamEditMode.KeyButton Then
                        Dim KeySetVal As SetVal_Key = DirectCast(SetValue.Item(i), SetVal_Key)
                        Dim KeyData As StageData_KeyID = DirectCast(BaseItemAddr.Value, StageData_KeyID)
                        Dim v As Integer = KeySetVal.IntValue

                        KeyData.Value = v
                    Else
                        Select Case BaseItemAddr.DataTypeIs
                            Case StageDatabaseItem.DataType.Int
                                If TypeOf BaseItemAddr.Value Is StageData_EnumInt Then
                                    ' An integer item accepts an enum entry or an Int entry, and a
                                    ' double item is filled from an Int entry's IntValue. Any
                                    ' other value type is reported as a mismatch.
                                    DirectCast(BaseItemAddr.Value, StageData_EnumInt).DataItemID = DirectCast(SetValue.Item(i), SetVal_EnumItem).IntValue
                                ElseIf TypeOf BaseItemAddr.Value Is StageData_Int Then
                                    DirectCast(BaseItemAddr.Value, StageData_Int).Value = DirectCast(SetValue.Item(i), SetVal_Int).IntValue

                                ElseIf TypeOf BaseItemAddr.Value Is StageData_Double Then
                                    DirectCast(BaseItemAddr.Value, StageData_Double).Value = DirectCast(SetValue.Item(i), SetVal_Int).IntValue

                                Else
                                    RunProject.SetError(New ErrBaseItem("データアイテムの型が一致しません", "引数の型と代入する値の型が一致しませんでした。" & vbCrLf & "イベントブロックもしくはイベント呼び出しの際の引数を再設定してください。", -1, ""))
                                    RunProject.RaiseError(RunEventList)
                                    ' Exit Sub skips every remaining item once the mismatch is
                                    ' reported.
                                    Exit Sub
                                End If
                            Case StageDatabaseItem.DataType.Dbl
                                If TypeOf BaseItemAddr.Value Is StageData_Int Then
                                    ' CInt rounds halves to even, so 2.5 stores 2 and 3.5 stores
                                    ' 4. A value outside the Integer range throws and is caught
                                    ' below.
                                    DirectCast(BaseItemAddr.Value, StageData_Int).Value = CInt(DirectCast(SetValue.Item(i), SetVal_Dbl).DblValue)
                                ElseIf TypeOf BaseItemAddr.Value Is StageData_Double Then
                                    DirectCast(BaseItemAddr.Value, StageData_Double).Value = DirectCast(SetValue.Item(i), SetVal_Dbl).DblValue
                                Else
                                    RunProject.SetError(New ErrBaseItem("データアイテムの型が一致しません", "引数の型と代入する値の型が一致しませんでした。" & vbCrLf & "イベントブロックもしくはイベント呼び出しの際の引数を再設定してください。", -1, ""))
                                    RunProject.RaiseError(RunEventList)
                                    Exit Sub
                                End If
                            Case StageDatabaseItem.DataType.ConnectPoint
                                If TypeOf BaseItemAddr.Value Is StageData_ConnectPoint Then
                                    DirectCast(BaseItemAddr.Value, StageData_ConnectPoint).Value = DirectCast(SetValue.Item(i), SetVal_ConnectPoint).Value
                                Else
                                    RunProject.SetError(New ErrBaseItem("データアイテムの型が一致しません", "引数の型と代入する値の型が一致しませんでした。" & vbCrLf & "イベントブロックもしくはイベント呼び出しの際の引数を再設定してください。", -1, ""))
                                    RunProject.RaiseError(RunEventList)
                                    Exit Sub
                                End If

                            Case StageDatabaseItem.DataType.Str
                                If TypeOf BaseItemAddr.Value Is StageData_String Then
                                    ' Data tags in the string are expanded through StringDrawer,
                                    ' with this block passed in, before the result is stored.
                                    Dim str As String = StringDrawer.ConvertDataTagToStr(DirectCast(SetValue.Item(i), SetVal_Str).StrValue, Me)
                                    DirectCast(BaseItemAddr.Value, StageData_String).Value = str
                                Else
                                    RunProject.SetError(New ErrBaseItem("データアイテムの型が一致しません", "引数の型と代入する値の型が一致しませんでした。" & vbCrLf & "イベントブロックもしくはイベント呼び出しの際の引数を再設定してください。", -1, ""))
                                    RunProject.RaiseError(RunEventList)
                                    Exit Sub
                                End If
                        End Select
                    End If
                End If


                ' Reference path: the entry's refData is reset and parented to this block before
                ' its ReferenceDataItem is read.
                If flgDBUseType = False Then
                    '指定のデータベースアイテムをリセットして、ペアレントに現在のイベントブロックを登録
                    SetValue.Item(i).refData.Reset()
                    SetValue.Item(i).refData.ParentEventParameter = Me

                    If TypeOf BaseItemAddr.Value Is StageData_ObjKindID Then
                        Dim refData As StageData_ObjKindID
                        ' Object, connect point and map items copy from the referenced item's
                        ' value. A referenced value of another type makes DirectCast throw into
                        ' the Catch.
                        refData = DirectCast(SetValue.Item(i).refData.ReferenceDataItem.Value, StageData_ObjKindID)
                        DirectCast(BaseItemAddr.Value, StageData_ObjKindID).ObjectInfo = refData.ObjectInfo

                    ElseIf TypeOf BaseItemAddr.Value Is StageData_ConnectPoint Then
                        Dim refData As StageData_ConnectPoint
                        refData = DirectCast(SetValue.Item(i).refData.ReferenceDataItem.Value, StageData_ConnectPoint)
                        DirectCast(BaseItemAddr.Value, StageData_ConnectPoint).Value = refData.Value

                    ElseIf TypeOf BaseItemAddr.Value Is StageData_MapID Then
                        Dim refData As StageData_MapID
                        refData = DirectCast(SetValue.Item(i).refData.ReferenceDataItem.Value, StageData_MapID)
                        DirectCast(BaseItemAddr.Value, StageData_MapID).MapInfo = refData.MapInfo

                    Else
                        Select Case BaseItemAddr.DataTypeIs
                            Case StageDatabaseItem.DataType.Int, StageDatabaseItem.DataType.Dbl
                                If TypeOf BaseItemAddr.Value Is StageData_Int Then
                                    DirectCast(BaseItemAddr.Value, StageData_Int).Value = SetValue.Item(i).refData.ToInteger
                                ElseIf TypeOf BaseItemAddr.Value Is StageData_Double Then
                                    DirectCast(BaseItemAddr.Value, StageData_Double).Value = SetValue.Item(i).refData.ToDouble
                                Else
                                    RunProject.SetError(New ErrBaseItem("データアイテムの型が一致しません", "引数の型と代入する値の型が一致しませんでした。" & vbCrLf & "イベントブロックもしくはイベント呼び出しの際の引数を再設定してください。", -1, ""))
                                    RunProject.RaiseError(RunEventList)
                                    Exit Sub
                                End If
                            Case StageDatabaseItem.DataType.Str
                                If TypeOf BaseItemAddr.Value Is StageData_String Then
                                    Dim str As String = StringDrawer.ConvertDataTagToStr(DirectCast(SetValue.Item(i), SetVal_Str).StrValue, Me)
                                    DirectCast(BaseItemAddr.Value, StageData_String).Value = str
                                Else
                                    RunProject.SetError(New ErrBaseItem("データアイテムの型が一致しません", "引数の型と代入する値の型が一致しませんでした。" & vbCrLf & "イベントブロックもしくはイベント呼び出しの際の引数を再設定してください。", -1, ""))
                                    RunProject.RaiseError(RunEventList)
                                    Exit Sub
                                End If
                        End Select
                    End If
                End If
            Catch
                RunProject.SetError(New ErrBaseItem("引数登録エラー", "イベントブロックまたはイベント呼び出しの際、" & vbCrLf & "引数の設定に失敗しました。", -1, _
                                                    "引数の型と代入する値の型が一致していない可能性があります。" & vbCrLf & "イベントブロックもしくはイベント呼び出しの際の引数を再設定してください。"))
                RunProject.RaiseError(RunEventList)
                Exit For

            End Try
        Next i
    End Sub
#End Region

End Class

''' <summary>
''' 引数項目の１引数に対する指定情報を取得する
''' </summary>
''' <remarks>データの取得関数を指定して処理を行う</remarks>
<Serializable()> _
    Public Class SetVal_ConnectPoint
    Implements ISetVal, IManageListItem

    ''' <summary>
    ''' The connect-point value this entry carries. Value and SetValue both expose this same object,
    ''' which also produces and reads the entry's save text.
    ''' </summary>
    Public lValue As New ValBase_ConnectPoint

    '参照データを蓄積するベースオブジェクト
    Friend lrefData As New StageEventParam_DataBase(Nothing)
    ''' <summary>
    ''' Position written after VALUEEND in the save text and read back by
    ''' Param_EventBlockDBChange.InputLoadStr.
    ''' </summary>
    Public lSetAddr As Integer

    Public Property Value As ValBase_ConnectPoint
        Get
            Return Me.lValue
        End Get
        Set(ByVal value As ValBase_ConnectPoint)
            Me.lValue = value
        End Set
    End Property

    Public Property refData As StageEventParam_DataBase Implements ISetVal.refData
        Get
            Return Me.lrefData
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            Me.lrefData = value
        End Set
    End Property

    Public Property SetAddr As Integer Implements ISetVal.SetAddr
        Get
            Return Me.lSetAddr
        End Get
        Set(ByVal value As Integer)
            Me.lSetAddr = value
        End Set
    End Property

    Public Property SetValue As Object Implements ISetVal.SetValue
        Get
            Return Me.lValue
        End Get
        Set(ByVal Value As Object)
            ' An object that is not a ValBase_ConnectPoint makes DirectCast throw; Nothing is
            ' accepted.
            Me.lValue = DirectCast(Value, ValBase_ConnectPoint)
        End Set
    End Property

    Public Property [ID] As Integer Implements IManageListItem.ID
        Get
            ' The setter ignores assignments, so ID is always CONNECTPOINT_ID, the number saved as
            ' this entry's type.
            Return Param_EventBlockDBChange.CONNECTPOINT_ID
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        ' SetValTypeBase holds one instance as a prototype, and InputLoadStr calls this to get a
        ' fresh entry.
        Return New SetVal_ConnectPoint
    End Function
    ''' <summary>
    ''' The clone gets its own lValue, and its own lrefData copied through its save text.
    ''' </summary>
    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' MemberwiseClone copies lSetAddr, and the next lines replace the two copied references.
        Dim v As SetVal_ConnectPoint = DirectCast(MyBase.MemberwiseClone, SetVal_ConnectPoint)
        v.lValue = lValue.DeepClone
        v.lrefData = New StageEventParam_DataBase(Nothing)
        v.lrefData.InputLoadStr(lrefData.OutputSaveStr, 0)
        Return v
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        ' Only the value is loaded here; Param_EventBlockDBChange.InputLoadStr reads SetAddr and
        ' refData separately.
        lValue.InputLoadStr(setStr)
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        Return lValue.OutputSaveStr
    End Function

End Class

''' <summary>
''' Entry holding a double, with ID DBL_ID. MakeList uses it for Dbl database items and edits it as
''' plain text.
''' </summary>
<Serializable()> _
Public Class SetVal_Dbl
    Implements ISetVal, IManageListItem

    Public lValue As Double
    '参照データを蓄積するベースオブジェクト
    Friend lrefData As New StageEventParam_DataBase(Nothing)
    Public lSetAddr As Integer

    Public Property DblValue() As Double
        Get
            Return lValue
        End Get
        Set(ByVal Value As Double)
            lValue = Value
        End Set
    End Property

    Public Property refData As StageEventParam_DataBase Implements ISetVal.refData
        Get
            Return Me.lrefData
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            Me.lrefData = value
        End Set
    End Property

    Public Property SetAddr As Integer Implements ISetVal.SetAddr
        Get
            Return Me.lSetAddr
        End Get
        Set(ByVal value As Integer)
            Me.lSetAddr = value
        End Set
    End Property

    Public Property SetValue As Object Implements ISetVal.SetValue
        Get
            Return Me.lValue
        End Get
        Set(ByVal Value As Object)
            ' CDbl converts the edited object, and a string is read using the current culture.
            Me.lValue = CDbl(Value)
        End Set
    End Property

    Public Property [ID] As Integer Implements IManageListItem.ID
        Get
            ' Assignments are ignored, so ID is always DBL_ID.
            Return Param_EventBlockDBChange.DBL_ID
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property


    Public Function MakeInstance() As ISetVal Implements ISetVal.MakeInstance
        Return New SetVal_Dbl
    End Function
    Public Function DeepClone() As ISetVal Implements ISetVal.DeepClone
        ' lValue and lSetAddr are value fields, so the shallow copy gives the clone its own number
        ' and address.
        Return DirectCast(MyBase.MemberwiseClone, ISetVal)
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements ISetVal.InputLoadStr
        Dim sr As New IO.StringReader(setStr)
        Dim line As String = sr.ReadLine
        ' Only the first line is read. Invariant-culture parsing is tried first, so "1.5" gives
        ' 1.5 under any culture; only text that fails it falls back to CDbl with the current
        ' culture.
        If Not Double.TryParse(line, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, lValue) Then lValue = CDbl(line)
    End Sub

    Public Function OutputSaveStr() As String Implements ISetVal.OutputSaveStr
        ' CStr follows the current culture, so 1.5 may be written as "1,5". Text with a point
        ' reads back under any culture; text with a comma only under a comma culture.
        Return CStr(lValue)
    End Function

End Class
