' Writes one event block, with the database items its events reference, into a length-prefixed
' binary file, and reads such a file back into the current project. On export,
' ExportDataItemFromEvents makes a reserve entry for each common-database reference that resolves.
' It writes each entry's base-name path, item save string, line, parameter number and type, and
' ExportRefDataItemLinker then appends reference link blocks; the version and the block text
' follow. On import, ImportBlock reads the items first, creating missing bases and items, then
' loads the block, adds it to the project and calls SetReserveDataAddr to point the recorded
' parameters at those items. Bases created during a batch stay in bufMadeBaseList and
' bufMadeBaseIDs until StartImport clears them, and comparison records are kept in
' EventPackInfo.ltg under the project path.
Imports RunEng
Imports System.IO
Imports CommonProc

''' <summary>
''' イベントブロックの保存および読み込みに使用するクラス
''' </summary>
''' <remarks></remarks>
Public Class EventBlockIO

    ''' <summary>１つ前、もしくは同一作成物リストのリスト</summary>
    Private bufMadeBaseList As New CounterList(Of CounterList(Of String))

    ''' <summary>１つ前の作成物リスト</summary>
    ''' <remarks>Insertコマンド実行時に、どのベースに追加したのか見分けるために使用</remarks>
    Private bufMadeBaseIDs As New CounterList(Of StageDatabase())

    ''' <summary>inlistコマンドから読み込んだ、データベース内のアイテムをバッファする変数</summary>
    Private bufLinkDataItemFromStr As List(Of LinkerInfo_FromStrCmd)

    ''' <summary>inlistコマンドから読み込んだ、データベース内引用変数をバッファする変数</summary>
    Private bufResistlaionDataItemFromStr As List(Of StageEventParam_DataBase)

    ''' <summary>コンフリクトモード</summary>
    Private flgConflictMode As ConflictMode = ConflictMode.Check
    ''' <summary>コンフリクトモード</summary>
    Private flgSameNameMode As SameNameMode = SameNameMode.Check

    ''' <summary>差分情報を格納してイベントブロックの差分吐き出され用の情報</summary>
    Private inputEventInfos As New EventBlockCompareInfo

    ''' <summary>差分情報を格納してイベントブロックの差分吐き出され用の情報のファイル名</summary>
    Private inputEventInfoFileName As String

    ''' <summary>プロジェクト型</summary>
    Private lEditProject As Projects

    ''' <summary>保存時に列挙型を出力する場合の拡張子</summary>
    Private Const FN_ENUM As String = "-CommList.lst"

#Region "セーブ及びロード時に使用する命令文"

    ''' <summary>データベースリストの開始を定義</summary>
    Private Const CMD_DBLISTSTART As String = "[ebdbstart]"
    ''' <summary>データベースリストの終了を定義</summary>
    Private Const CMD_DBLISTEND As String = "[ebdbend]"

    ''' <summary>データベースベースリストの開始を定義</summary>
    Private Const CMD_BASELISTSTART As String = "[ebbasestart]"
    ''' <summary>データベースベースリストの終了を定義</summary>
    Private Const CMD_BASELISTEND As String = "[ebbaseend]"

    ''' <summary>データベースアイテムリストの開始を定義</summary>
    Private Const CMD_DATAITEMSTART As String = "[ebitemstart]"
    ''' <summary>データベースアイテムリストの終了を定義</summary>
    Private Const CMD_DATAITEMEND As String = "[ebitemend]"

    ''' <summary>イベントリストの開始を定義</summary>
    Private Const CMD_EVENTLISTSTART As String = "[elstart]"
    ''' <summary>イベントリストの終了を定義</summary>
    Private Const CMD_EVENTLISTEND As String = "[elend]"

    ''' <summary>バージョン情報</summary>
    Private Const CMD_VER As String = "[version]"

    ''' <summary>保存時にデータが存在しなかった時のコマンド</summary>
    Private Const CMD_NONEDATA As String = "[nonedata]"

    ''' <summary>外部参照データベースリスト開始</summary>
    Private Const CMD_REFDATASTART As String = "[refstart]"
    ''' <summary>外部参照データベースリスト終了</summary>
    Private Const CMD_REFDATAEND As String = "[refend]"
    ''' <summary>外部参照データベースベースコマンド開始</summary>
    Private Const CMD_REFBASELISTSTART As String = "[bliststart]"
    ''' <summary>外部参照データベースベースコマンド終了</summary>
    Private Const CMD_REFBASELISTEND As String = "[blistend]"
    ''' <summary>外部参照データアイテムのID定義開始コマンド</summary>
    Private Const CMD_IDSTART As String = "[idstart]"
    ''' <summary>外部参照データアイテムのID定義終了コマンド</summary>
    Private Const CMD_IDEND As String = "[idend]"

#End Region

    ''' <summary>
    ''' イベントブロックの吐き出しを行うクラスを生成する
    ''' </summary>
    ''' <param name="setProject">動作させるプロジェクト</param>
    ''' <param name="setEditMode">編集モードから使われているのかどうか</param>
    ''' <param name="setConflictMode">コンフリクトモード</param>
    ''' <param name="setSameNameMode">データ名が被った際の処理モード</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal setProject As Projects, ByVal setEditMode As Boolean,
                   ByVal setConflictMode As ConflictMode, ByVal setSameNameMode As SameNameMode)
        ' The project must be set first, because the comparison file path below is built from its
        ' ProjectPath.
        lEditProject = setProject
        ' flgEditMode is later handed to the EventStartListItem constructor when ImportBlock loads
        ' a block.
        flgEditMode = setEditMode
        ' flgConflictMode decides what ImportBlock does when a same-named block has matching
        ' content; flgSameNameMode decides whether the user is asked before that comparison is
        ' made at all.
        flgConflictMode = setConflictMode
        flgSameNameMode = setSameNameMode

        inputEventInfoFileName = lEditProject.ProjectPath & "\EventPackInfo.ltg"
        ' Earlier import comparison records are loaded here; ImportBlock appends to them and saves
        ' them back to the same file. CheckDelItems then receives the project's current event
        ' blocks.
        inputEventInfos.Load(inputEventInfoFileName)
        inputEventInfos.CheckDelItems(lEditProject.EventBlocks)
    End Sub

#Region "汎用プロジェクト出力"

    ''' <summary>
    ''' イベントブロックを指定した名称で出力する
    ''' </summary>
    ''' <param name="setBlock">登録するイベントブロック</param>
    ''' <param name="FileName">出力するファイル名</param>
    ''' <remarks></remarks>
    Public Function ExportBlock(ByVal setBlock As EventStartList.EventStartListItem, ByVal FileName As String) As Boolean
        ' A null block writes nothing and returns False; otherwise the function returns True,
        ' since flgNoConv is not cleared here.
        If setBlock Is Nothing Then Return False

        Dim flgNoConv As Boolean = True

        ' FileMode.Create replaces any existing file of that name, so an export always starts from
        ' an empty file.
        Dim fs As New FileStream(FileName, FileMode.Create)
        Dim bw As New BinaryWriter(fs)

        ' Collects the enum lists used by exported enum data items; it becomes a side file only
        ' when it is not empty.
        Dim buf As New EnumList

        ' Runs on the block before its parameters are scanned, so the scan below sees the state
        ' this call leaves.
        setBlock.CallEventParam_OutObjItem()

        '登録されているデータ項目を出力
        ExportDataItemFromEvents(setBlock, bw, buf)

        '移すバージョン情報
        bw.Write(CMD_VER)
        ' ImportBlock compares this version string with its own Define.AppVersion as integers and
        ' refuses files from a higher version.
        bw.Write(Define.AppVersion)

        ' The block text comes after the data item section and the version, so an importer can
        ' create the database items before it parses the block.
        bw.Write(CMD_EVENTLISTSTART)
        bw.Write(setBlock.OutputSaveStr(False))
        bw.Write(CMD_EVENTLISTEND)

        bw.Close()
        fs.Close()

        If buf.Count > 0 Then
            ' The side file name is the full export name plus the suffix, e.g. Block.dat becomes
            ' Block.dat-CommList.lst; ImportBlock checks for the same name.
            buf.Save(FileName & FN_ENUM)
        End If
        Return flgNoConv
    End Function

    ''' <summary>
    ''' 構造体に設定されているデータアイテムのみを出力する
    ''' </summary>
    ''' <param name="setBlock">吐き出すイベントブロック</param>
    ''' <param name="setBin">出力するバイナリー変数</param>
    ''' <returns>吐き出すデータアイテムが存在した場合はTrue、それ以外はFalseを返す</returns>
    ''' <remarks></remarks>
    Public Function ExportDataItemFromEvents(ByVal setBlock As EventStartList.EventStartListItem, ByRef setBin As BinaryWriter, ByRef outEnumItem As EnumList) As Boolean
        ' Writes either a single CMD_NONEDATA marker, or a CMD_DBLISTSTART section of item records
        ' and link blocks closed by CMD_DBLISTEND. Only the first case returns False.
        Dim flgNoConv As Boolean = True

        'イベントがなかったら即座に終了
        If setBlock.Events Is Nothing Then
            setBin.Write(CMD_NONEDATA)
            flgNoConv = False
        Else
            ' One reserve entry per resolved common-database reference, in the order found; no
            ' duplicate check is made, so an item used by several parameters is recorded for each.
            Dim bufDataItem As New CounterList(Of EventBlockIO_ReserveDataItem)

            ' cnt is the event's line index; it is written into each record and used on import by
            ' SetReserveDataAddr to find the same event in the loaded block.
            For cnt As Integer = 0 To setBlock.Events.Count - 1
                If setBlock.Events.Item(cnt).Parameter.lEditListItem IsNot Nothing Then
                    '何行目で予約が行われたのか記述する
                    If TypeOf setBlock.Events.Item(cnt).Parameter Is StageEvent_RaiseEvent.Param_RaiseEvent Then
                        ' RaiseEvent parameters and events with EventID -1 are bound to this
                        ' project and refreshed first, so lEditListItem reflects the current
                        ' project before it is scanned. SetReserveDataAddr repeats the same
                        ' preparation on import.
                        Dim pm As StageEvent_RaiseEvent.Param_RaiseEvent
                        pm = CType(setBlock.Events.Item(cnt).Parameter, StageEvent_RaiseEvent.Param_RaiseEvent)
                        pm.RunProject = lEditProject
                        pm.SetupList()
                    ElseIf setBlock.Events.Item(cnt).EventID = -1 Then
                        setBlock.Events.Item(cnt).Parameter.RunProject = lEditProject
                        setBlock.Events.Item(cnt).UpdateEventBlockEditParam()
                    End If

                    ' ListCnt is the parameter number stored with each record. The branches below
                    ' are tried in order, so a list item holding a database parameter never
                    ' reaches the If or RaiseEvent branches.
                    For ListCnt As Integer = 0 To setBlock.Events.Item(cnt).Parameter.lEditListItem.Count - 1
                        'データベース項目をシリアライズする
                        With setBlock.Events.Item(cnt).Parameter.lEditListItem(ListCnt)
                            If TypeOf (.setValue) Is StageEventParam_DataBase Then
                                '何行目で予約が行われたのか記述する
                                ResistlationReserveDataItem(bufDataItem, CType(.setValue, StageEventParam_DataBase), ListCnt, cnt, EventBlockIO_ReserveDataItem.ParamType.Standard)
                            ElseIf TypeOf (.setValue) Is StageEventParam_WhoObject Then
                                'Addパラメータだった場合の処理
                                Dim setWho As StageEventParam_WhoObject = CType(.setValue, StageEventParam_WhoObject)
                                ' A WhoObject counts only when it takes its object from the
                                ' database; its ReferenceBaseParam is then recorded with type
                                ' WhoObjParam.
                                If setWho.SelectObj = StageEventParam_WhoObject.SelectedObj.FromDataBase Then
                                    ResistlationReserveDataItem(bufDataItem, setWho.ReferenceBaseParam, ListCnt, cnt, EventBlockIO_ReserveDataItem.ParamType.WhoObjParam)
                                End If
                            ElseIf .EditMode = EventParameter.EditEventItem.ParamEditMode.Text Then
                                '直接入力をした文字列の中にデータベースが含まれている可能性がある
                                Dim setCommand As String = CType(.setValue, String)
                                ResistlationReserveDataItem(bufDataItem, setCommand, ListCnt, cnt)
                            ElseIf TypeOf setBlock.Events.Item(cnt).Parameter Is Param_If Then
                                'If文だった場合の処理
                                Dim nowParam As Param_If = CType(setBlock.Events.Item(cnt).Parameter, Param_If)
                                'Compare1にデータベースがある場合の処理
                                If TypeOf nowParam.Compare1 Is IParam_If_ReferenceDataBase Then
                                    ' Both comparison operands of an If are recorded together,
                                    ' told apart by IfParam1 and IfParam2, under the ListCnt of
                                    ' the first list item that reached this branch.
                                    Dim setOBj As IParam_If_ReferenceDataBase = CType(nowParam.Compare1, IParam_If_ReferenceDataBase)
                                    ResistlationReserveDataItem(bufDataItem, setOBj.ReferenceDataParam, ListCnt, cnt, EventBlockIO_ReserveDataItem.ParamType.IfParam1)
                                End If
                                'Compare2にデータベースがある場合の処理
                                If TypeOf nowParam.Compare2 Is IParam_If_ReferenceDataBase Then
                                    Dim setOBj As IParam_If_ReferenceDataBase = CType(nowParam.Compare2, IParam_If_ReferenceDataBase)
                                    ResistlationReserveDataItem(bufDataItem, setOBj.ReferenceDataParam, ListCnt, cnt, EventBlockIO_ReserveDataItem.ParamType.IfParam2)
                                End If
                                ' Leaving the list loop here keeps the If operands from being
                                ' registered again for each remaining list item.
                                Exit For
                            ElseIf TypeOf setBlock.Events.Item(cnt).Parameter Is StageEvent_RaiseEvent.Param_RaiseEvent And ListCnt = 0 Then
                                'イベント呼び出しのイベントIDを書き込んでおく
                                Dim nowParam As StageEvent_RaiseEvent.Param_RaiseEvent = CType(setBlock.Events.Item(cnt).Parameter, StageEvent_RaiseEvent.Param_RaiseEvent)
                                ' The call target is read before SetupList runs and is recorded
                                ' only at parameter number 0, which SetReserveDataAddr uses to
                                ' restore SetEvent.lRefDataItem.
                                Dim setDB As StageEventParam_DataBase = nowParam.SetEvent.lRefDataItem

                                nowParam.RunProject = lEditProject
                                nowParam.SetupList()

                                If setDB IsNot Nothing Then
                                    '同名のデータベースアイテムが重なっていた場合の処理
                                    ResistlationReserveDataItem(bufDataItem, setDB, ListCnt, cnt, EventBlockIO_ReserveDataItem.ParamType.RaiseEventParam)
                                End If
                            End If
                        End With
                    Next
                End If
            Next

            ' Each record is CMD_BASELISTSTART, the base names from the root down,
            ' CMD_BASELISTEND, the item's save string, then line, parameter number and parameter
            ' type as 32-bit integers. ImportDataItemFromEvents reads them in exactly this order.
            setBin.Write(CMD_DBLISTSTART)
            For cnt As Integer = 0 To bufDataItem.Count - 1
                If TypeOf bufDataItem(cnt).DataItem.Value Is StageData_EnumInt Then
                    Dim sd As StageData_EnumInt = CType(bufDataItem(cnt).DataItem.Value, StageData_EnumInt)
                    ' Only enum data items with a list ID of 1 or more whose list exists in
                    ' Projects.StageEnumList add that list to the side file.
                    If sd.EnumListID >= 1 Then
                        If Projects.StageEnumList.SearchIDItem(sd.EnumListID) IsNot Nothing Then
                            outEnumItem.Add(Projects.StageEnumList.SearchIDItem(sd.EnumListID))
                        End If
                    End If
                End If
                With setBin
                    '各ベースリストを出力する処理
                    .Write(CMD_BASELISTSTART) '開始コマンド
                    ' lParents was filled root first by MakeParentList, so the first name written
                    ' is the root base name, which the importer drops.
                    For ParentCnt As Integer = 0 To bufDataItem(cnt).lParents.Count - 1
                        setBin.Write(bufDataItem(cnt).lParents(ParentCnt).Name)
                    Next
                    .Write(CMD_BASELISTEND) '終了コマンド

                    '各データベースアイテムを出力する処理
                    .Write(bufDataItem(cnt).DataItem.OutputSaveStr)
                End With
                setBin.Write(bufDataItem(cnt).Line)
                setBin.Write(bufDataItem(cnt).ParamNumber)
                setBin.Write(CType(bufDataItem(cnt).ParameterType, Integer))
            Next

            ' Link blocks for the block's own database come after all item records but before
            ' CMD_DBLISTEND, which is where ImportDataItemFromEvents looks for them.
            If Not setBlock.Events Is Nothing Then
                If Not setBlock.Events.Datas Is Nothing Then
                    ExportRefDataItemLinker(setBlock.Events.Datas, setBin)
                End If
            End If

            setBin.Write(CMD_DBLISTEND)
        End If

        Return flgNoConv
    End Function

    ''' <summary>
    ''' データベースアイテムを担っている、データベースの内参照関係にあるデータベースアイテムとの参照を管理するリンク情報を出力する
    ''' </summary>
    ''' <param name="setData">吐き出すデータベース内</param>
    ''' <param name="setBin">吐き出すBinaryWriterデータ</param>
    ''' <returns>吐き出しが成功した場合はTrue、それ以外はFalseを返す</returns>
    ''' <remarks>Recurrence関数</remarks>
    Public Function ExportRefDataItemLinker(ByVal setData As StageDatabase, ByRef setBin As BinaryWriter) As Boolean
        ' Writes this base's items first and then recurses into each child base, so blocks appear
        ' in depth-first order; the result is False only for a null base.
        Dim flgNoConv As Boolean = True

        If setData Is Nothing Then Return False

        For Each nowData As StageDatabaseItem In setData
            ' A block is written only for items in a reference relation whose reference uses
            ' the common database and resolves. All other items write nothing.
            If nowData.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefItem Or
                nowData.Value.DataReferenceIs = StageDatabaseItem.DataRef.RefPutObj Then

                '参照や被参照の関係にある場合の処理
                Dim setDummy As New Param_Dummy
                With setDummy
                    .RunProject = lEditProject
                End With

                Dim setRefData As IReferenceDataItem = CType(nowData.Value, IReferenceDataItem)
                If setRefData.ReferenceItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase Then
                    ' The reference is given a dummy parent parameter bound to this project before
                    ' ReferenceDataItem is read from it.
                    setRefData.ReferenceItem.ParentEventParameter = setDummy
                    Dim outputRef As StageDatabaseItem = setRefData.ReferenceItem.ReferenceDataItem
                    If Not outputRef Is Nothing Then
                        '各ベースリストを出力する処理
                        setBin.Write(CMD_REFDATASTART) '開始コマンド

                        Dim nowBase As StageDatabase = nowData.ParentBase
                        ' ID path: the item's ID, then each base ID from the item's base up to the
                        ' root. For item 7 in base 3, under base 2, under root 0, this writes 7,
                        ' 3, 2, 0.
                        setBin.Write(CMD_IDSTART)
                        setBin.Write(CStr(nowData.ID))
                        Do
                            setBin.Write(CStr(nowBase.ID))
                            nowBase = nowBase.ParentDataBase
                            If nowBase Is Nothing Then Exit Do
                        Loop
                        setBin.Write(CMD_IDEND)

                        '出力するデータアイテムが属するベースを１番上から出力していき、最後に出力するデータアイテム自体を出力する
                        nowBase = outputRef.ParentBase
                        ' The target's ID and save string come first, then its own name followed
                        ' by its base names up to the root, e.g. Sword, Weapons, Items, Root.
                        setBin.Write(CStr(outputRef.ID))
                        setBin.Write(outputRef.OutputSaveStr)
                        setBin.Write(CMD_REFBASELISTSTART)
                        setBin.Write(outputRef.Name)
                        Do
                            setBin.Write(nowBase.Name)
                            nowBase = nowBase.ParentDataBase
                            If nowBase Is Nothing Then Exit Do
                        Loop
                        setBin.Write(CMD_REFBASELISTEND)
                        setBin.Write(CMD_REFDATAEND)
                    End If
                End If
            End If
        Next

        ' Child bases are visited after this base's items, so link blocks of nested items follow
        ' those of their parent.
        For Each nowData As StageDatabase In setData.ChildItem
            ExportRefDataItemLinker(nowData, setBin)
        Next

        Return flgNoConv
    End Function

    ''' <summary>
    ''' データベースアイテムを担っている、データベースの内参照関係にあるデータベースアイテムとの参照を管理するリンク情報を読み込む
    ''' </summary>
    ''' <param name="setData">書き込むデータベース内</param>
    ''' <param name="setBin">扱うBinaryReaderデータ</param>
    ''' <returns>読み込みが成功した場合はTrue、それ以外はFalseを返す</returns>
    ''' <remarks>Recurrence関数</remarks>
    Public Function ImportRefDataItemLinker(ByVal setData As StageDatabase, ByRef setBin As BinaryReader) As Boolean
        ' Reads consecutive CMD_REFDATASTART blocks and stops at end of stream or at the first
        ' other string; after a normal export that string is CMD_DBLISTEND, which is therefore
        ' consumed here.
        Dim flgNoConv As Boolean = True

        Dim ParentID() As Integer
        Dim cnt As Integer

        Do While True
            If setBin.PeekChar = -1 Then Exit Do

            Dim ReadStr As String = setBin.ReadString

            If ReadStr = CMD_REFDATASTART Then
                ' Room for 51 IDs: the item plus its bases.
                ReDim ParentID(50)

                cnt = 0
                ' Skips CMD_IDSTART.
                setBin.ReadString() '読み出しの為にだけ使用する文字列
                Do While True
                    Dim setStr As String = setBin.ReadString
                    If setStr = CMD_IDEND Then Exit Do '読みこむとループを抜ける
                    ParentID(cnt) = CInt(setStr)
                    cnt += 1
                Loop

                ' IDs were written item first and root last. This drops the root ID and reverses
                ' the rest, so 7, 3, 2, 0 becomes 2, 3, 7, the path below the root down to the
                ' item, as SearchItemFromIDs on setData takes it.
                Dim setBase(cnt - 2) As Integer
                For loopCnt As Integer = 0 To cnt - 2
                    setBase(loopCnt) = ParentID(cnt - 2 - loopCnt)
                Next

                Dim ResultData As StageDatabaseItem = setData.SearchItemFromIDs(setBase)
                ' The cast expects the found item to be a reference item, as the exporter writes
                ' blocks only for those.
                Dim setRefItem As IReferenceDataItem = CType(ResultData.Value, IReferenceDataItem)

                '出力するデータアイテムが属するベースを１番上から出力していき、最後に出力するデータアイテム自体を出力する
                Dim setID As Integer = CInt(setBin.ReadString)
                ' setID is read only to move past it; if the target has to be created below, it
                ' gets a new ID from its base.
                Dim MakeSaveStr As String = setBin.ReadString

                setBin.ReadString() '読み出しの為にだけ使用する文字列

                Dim setName(50) As String
                cnt = 0
                Do While True
                    Dim setStr As String = setBin.ReadString
                    If setStr = CMD_REFBASELISTEND Then Exit Do '読みこむとループを抜ける
                    setName(cnt) = setStr
                    cnt += 1
                Loop

                '選択されたアイテムからベース群を呼び出す
                Dim setBaseNames(cnt - 2) As String

                ' Same reversal as for the IDs: Sword, Weapons, Items, Root becomes Items,
                ' Weapons, Sword, dropping the root name so the path is searched inside this
                ' project's StageDatas.
                For loopCnt As Integer = 0 To cnt - 2
                    setBaseNames(loopCnt) = setName(cnt - 2 - loopCnt)
                Next

                Dim MakeData As StageDatabaseItem
                MakeData = lEditProject.StageDatas.SearchItemFromNames(setBaseNames)
                ' When no item with that name path exists, MakeChildItemFromNames is given the
                ' path and the count of base names. A new item is then built from the saved string
                ' with an ID from that base; InitializeIdManages runs after the Add.
                If MakeData Is Nothing Then
                    Dim setBaseMake As StageDatabase
                    setBaseMake = lEditProject.StageDatas.MakeChildItemFromNames(setBaseNames, setBaseNames.Length - 1)

                    Dim setDBItem As New StageDatabaseItem
                    setDBItem.InputLoadStr(MakeSaveStr)
                    setDBItem.ID = setBaseMake.SetID
                    setBaseMake.Add(setDBItem, False)
                    setBaseMake.InitializeIdManages()
                    MakeData = setDBItem
                End If

                '参照するデータベースアイテムとのリンク情報を作成
                Dim setRefDatabase As New StageEventParam_DataBase(Nothing)
                ' The link always points into the project's common database and replaces whatever
                ' reference the imported item carried.
                With setRefDatabase
                    .UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
                    .SetDataItem(MakeData, lEditProject.StageDatas)
                End With
                setRefItem.ReferenceItem = setRefDatabase

                ' Skips CMD_REFDATAEND.
                setBin.ReadString() '読み出しの為にだけ使用する文字列
            ElseIf ReadStr = CMD_REFDATAEND Then
                Exit Do
            Else
                Exit Do
            End If
        Loop
        Return flgNoConv
    End Function

#End Region

#Region "インポート処理"

    ''' <summary>ベース情報を変更するかしないかの確認を設定する変数</summary>
    Private flgEditMode As Boolean

    ''' <summary>ImportBlockで、ブロック読み込み後に読む外部参照リンク情報の位置（無い場合は-1）</summary>
    Private bufRefDataPos As Long = -1

    ''' <summary>インポート処理を開始する際に呼び出す関数</summary>
    Public Sub StartImport()
        ' Until this is called, later imports on this instance reuse bases created by earlier
        ' ImportBlock calls whenever their name path matches.
        bufMadeBaseList.Clear()
        bufMadeBaseIDs.Clear()
    End Sub

    ''' <summary>インポート処理が終了した際に呼び出す関数</summary>
    Public Sub EndImport()

    End Sub

    ''' <summary>
    ''' 構造体に設定されているデータアイテムのみを読み込む
    ''' </summary>
    ''' <param name="setBlock">取り込まれているイベントブロック</param>
    ''' <param name="setBin">設定されているBinaryReaderデータ</param>
    ''' <param name="bufReserveItemList">読み込むべきアイテムが含まれているリスト</param>
    ''' <returns>読み込むデータアイテムが存在した場合はTrue、それ以外はFalseを返す</returns>
    ''' <remarks></remarks>
    Public Function ImportDataItemFromEvents(ByVal setBlock As EventStartList.EventStartListItem, ByRef setBin As BinaryReader, ByRef bufReserveItemList As CounterList(Of EventBlockIO_ReserveDataItem)) As Boolean
        Dim flgNoConv As Boolean = True

        Dim ReadComStr As String
        Dim MakeData() As StageDatabase
        Dim MakeItem() As Integer

        ' The first string is either CMD_NONEDATA, which returns False, or the section start
        ' marker, which is consumed without being checked.
        If setBin.ReadString = CMD_NONEDATA Then
            Return False
        Else
            Do While True
                Dim BaseList As New CounterList(Of String)

                ' The position before each command is kept so the link-block branch can rewind to
                ' its marker.
                Dim ReadComPos As Long = setBin.BaseStream.Position
                ' Any command other than the end marker or a link start is taken to be
                ' CMD_BASELISTSTART and is not compared.
                ReadComStr = setBin.ReadString
                If ReadComStr = CMD_DBLISTEND Then Exit Do

                'データベースの以外の外部参照用の情報であった場合。
                If ReadComStr = CMD_REFDATASTART Then
                    ' The linker reads the start marker itself and ends after CMD_DBLISTEND, so
                    ' the reader steps back to the marker. With no block (ImportBlock, whose block
                    ' text comes later in the file) the link blocks are skipped here and read by
                    ' ImportBlock from bufRefDataPos. Once reference link blocks are reached, no
                    ' further item records are read.
                    setBin.BaseStream.Position = ReadComPos
                    If setBlock Is Nothing Then
                        bufRefDataPos = ReadComPos
                        Do : Loop Until setBin.ReadString = CMD_DBLISTEND
                    Else
                        ImportRefDataItemLinker(setBlock.Events.Datas, setBin)
                    End If
                    Exit Do
                End If

                '読み込んだ文字列でベースリストを構成
                Do While True
                    ' Collects base names, root first, up to CMD_BASELISTEND.
                    Dim setStr As String = setBin.ReadString
                    If setStr = CMD_BASELISTEND Then Exit Do '読みこむとループを抜ける
                    BaseList.Add(setStr)
                Loop

                '文字列が一件だけだった場合の処理
                If BaseList.Count = 0 Then
                    ' A record with no base names ends the section read.
                    Exit Do
                End If

                'まず、リストの数(=ベース数)を数える
                MakeItem = Nothing
                MakeData = Nothing
                Dim flgMakeBase As Boolean = True

                'すでに生成した過去のデータベースなら過去のベースを返すようにする
                Dim cnt As Integer
                ' Looks for an earlier record in this batch with exactly the same name list. On a
                ' match the item goes into the deepest base created for it, kept at the same index
                ' in bufMadeBaseIDs, since both lists are appended together.
                Dim DataBaseCnt As Integer = 0
                Dim LastBaseID As Integer = -1
                For i As Integer = 0 To bufMadeBaseList.Count - 1
                    If bufMadeBaseList(i).Count <> BaseList.Count Then Continue For
                    For cnt = 0 To BaseList.Count - 1
                        If BaseList(cnt) = bufMadeBaseList(i)(cnt) Then
                            DataBaseCnt += 1
                        End If
                    Next
                    If DataBaseCnt = BaseList.Count Then
                        flgMakeBase = False
                        LastBaseID = i
                        Exit For
                    Else
                        DataBaseCnt = 0
                    End If
                Next

                ' A list holding only the root name needs no new base; the item goes straight into
                ' the project's root database.
                If BaseList.Count <= 1 Then flgMakeBase = False

                'データアイテムの作成
                Dim setDataBaseItem As New StageDatabaseItem
                ' The item is rebuilt from its saved string; ResultID keeps its ID from the
                ' exporting project before any renumbering.
                Dim setMakeSaveStr As String = setBin.ReadString
                Dim fMakeDBItem As Boolean = True
                Dim ResultID As Integer

                setDataBaseItem.InputLoadStr(setMakeSaveStr)
                ResultID = setDataBaseItem.ID

                'ベースの作成
                If flgMakeBase Then
                    Dim setbuf As New CounterList(Of String)
                    For cnt = 0 To BaseList.Count - 1
                        setbuf.Add(BaseList(cnt))
                    Next
                    bufMadeBaseList.Add(setbuf)

                    ' The root name is dropped and MakeDataBase builds a fresh chain of bases
                    ' under the project root. Root, Items, Weapons yields Items and Weapons bases,
                    ' with Items named Items_1 if the root already has an Items base.
                    BaseList.RemoveAt(0)
                    MakeDataBase(BaseList, MakeItem, MakeData)

                    '同じ名前のデータがすでに存在していた場合は追加せず、その項目を関連付ける
                    For Each item As StageDatabaseItem In MakeData(MakeData.Length - 1)
                        ' An item with the same name in the deepest new base is reused instead of
                        ' adding a second one.
                        If item.Name = setDataBaseItem.Name Then
                            fMakeDBItem = False
                            setDataBaseItem = item
                            Exit For
                        End If
                    Next

                    If fMakeDBItem Then
                        Dim setdb As StageDatabase = MakeData(MakeData.Length - 1)
                        ' A new item takes an ID issued by its destination base, so IDs from the
                        ' exporting project are not kept.
                        setDataBaseItem.ID = setdb.SetID
                        setdb.Add(setDataBaseItem, False)
                    End If
                    ' Stored at the same index as the name list added above, which the matching
                    ' loop relies on.
                    bufMadeBaseIDs.Add(MakeData)
                Else
                    ' LastBaseID is -1 when no earlier list matched: the item sat in the root
                    ' database, so it goes to (or is found by name in) this project's root.
                    If LastBaseID >= 0 OrElse BaseList.Count = 1 Then
                        ' Either the deepest base created earlier for the same name list, or the
                        ' project root when the list held only the root name.
                        Dim setdb As StageDatabase = If(LastBaseID >= 0, bufMadeBaseIDs(LastBaseID)(bufMadeBaseIDs(LastBaseID).Length - 1), lEditProject.StageDatas)

                        '同じ名前のデータがすでに存在していた場合は追加せず、その項目を関連付ける
                        For Each item As StageDatabaseItem In setdb
                            If item.Name = setDataBaseItem.Name Then
                                fMakeDBItem = False
                                setDataBaseItem = item
                                Exit For
                            End If
                        Next

                        If fMakeDBItem Then
                            setDataBaseItem.ID = setdb.SetID
                            setdb.Add(setDataBaseItem, False)
                        End If
                    End If
                End If

                ' Each base created here and the root are flagged as unsaved.
                If MakeData IsNot Nothing Then
                    For cnt = 0 To MakeData.Length - 1
                        MakeData(cnt).DataBaseSaved = False
                    Next
                End If


                lEditProject.StageDatas.DataBaseSaved = False

                '読み込み行数とパラメータ番号を引く
                Dim Line As Integer = setBin.ReadInt32
                Dim ParamNum As Integer = setBin.ReadInt32

                Dim ParamType As EventBlockIO_ReserveDataItem.ParamType = CType(setBin.ReadInt32, EventBlockIO_ReserveDataItem.ParamType)

                ' Records with a negative line still have their items added, but get no reserve
                ' entry.
                If Line >= 0 Then
                    Dim Data As New EventBlockIO_ReserveDataItem(Line, ParamNum, setDataBaseItem, ParamType, ResultID)
                    bufReserveItemList.Add(Data)
                End If
            Loop
        End If
        Return flgNoConv
    End Function

    ''' <summary>データアイテム参照が有る項目に、データベース内のデータアイテムを関連付ける</summary>
    Public Function SetReserveDataAddr(ByVal setEventStartItem As EventStartList.EventStartListItem, ByRef bufReserveItemList As CounterList(Of EventBlockIO_ReserveDataItem)) As Boolean
        ' Each entry addresses the loaded block by line index and parameter number, so its events
        ' must be in the same order as when exported.
        For Each item As EventBlockIO_ReserveDataItem In bufReserveItemList
            Dim flgDataBaseResist As Boolean = False
            ' For an event call, parameter 0 is the call target and is set directly. Other
            ' parameters rebuild the list with SetupList, and only when that returns True does the
            ' entry go on to the general handling below.
            If TypeOf setEventStartItem.Events.Item(item.Line).Parameter Is StageEvent_RaiseEvent.Param_RaiseEvent Then
                Dim pm As StageEvent_RaiseEvent.Param_RaiseEvent
                pm = CType(setEventStartItem.Events.Item(item.Line).Parameter, StageEvent_RaiseEvent.Param_RaiseEvent)
                If item.ParamNumber = 0 Then
                    pm.SetEvent.lRefDataItem.SetDataItem(item.DataItem, lEditProject.StageDatas)
                    flgDataBaseResist = True
                Else
                    pm.RunProject = lEditProject
                    If Not pm.SetupList Then
                        flgDataBaseResist = True
                    End If
                End If
            ElseIf setEventStartItem.Events.Item(item.Line).EventID = -1 Then
                setEventStartItem.Events.Item(item.Line).Parameter.RunProject = lEditProject
                setEventStartItem.Events.Item(item.Line).UpdateEventBlockEditParam()
            End If

            If Not flgDataBaseResist Then
                ' Same priority as on export: If operands by their stored type, then WhoObject,
                ' then text, and any other parameter as a direct database parameter.
                If TypeOf (setEventStartItem.Events.Item(item.Line).Parameter) Is Param_If Then
                    'If文だった場合の処理
                    Dim nowParam As Param_If = CType(setEventStartItem.Events.Item(item.Line).Parameter, Param_If)
                    Dim DBASERef As StageEventParam_DataBase = Nothing
                    Select Case item.ParameterType
                        Case EventBlockIO_ReserveDataItem.ParamType.IfParam1
                            DBASERef = CType(nowParam.Compare1, IParam_If_ReferenceDataBase).ReferenceDataParam
                        Case EventBlockIO_ReserveDataItem.ParamType.IfParam2
                            DBASERef = CType(nowParam.Compare2, IParam_If_ReferenceDataBase).ReferenceDataParam
                    End Select
                    If DBASERef IsNot Nothing Then
                        DBASERef.SetDataItem(item.DataItem, lEditProject.StageDatas)
                    End If
                ElseIf TypeOf (setEventStartItem.Events.Item(item.Line).Parameter.EditListItem(item.ParamNumber).setValue) Is StageEventParam_WhoObject Then
                    With setEventStartItem.Events.Item(item.Line).Parameter.EditListItem(item.ParamNumber)
                        Dim setWhoObject As StageEventParam_WhoObject = CType(.setValue, StageEventParam_WhoObject)
                        Dim setDB As StageEventParam_DataBase = setWhoObject.ReferenceBaseParam
                        setDB.SetDataItem(item.DataItem, lEditProject.StageDatas)

                        'パラメータの再計算を行う
                        setEventStartItem.Events.Item(item.Line).Parameter.AcceptEdit(item.ParamNumber)
                    End With
                ElseIf setEventStartItem.Events.Item(item.Line).Parameter.lEditListItem(item.ParamNumber).EditMode = EventParameter.EditEventItem.ParamEditMode.Text Then
                    ' Rebuilt for each text entry and filled by GetImportLinkDataItemFromStr while
                    ' ReadCommand parses the stored string.
                    bufLinkDataItemFromStr = New List(Of LinkerInfo_FromStrCmd)

                    Dim setobj As EventParameter.EditEventItem = setEventStartItem.Events.Item(item.Line).Parameter.lEditListItem(item.ParamNumber)
                    Dim setStr As String = CStr(setobj.setValue)
                    Dim setFuncGetDataBase As New Param_Dummy

                    With setFuncGetDataBase
                        .RunProject = lEditProject
                    End With

                    If setStr <> "" Then
                        StringDrawer.ReadCommand(True, Nothing, setStr, Nothing, AddressOf GetImportLinkDataItemFromStr, Nothing, setFuncGetDataBase)
                    End If

                    'リストを取得する
                    Dim cnt As Integer = item.GetStrParamIndex
                    ' GetStrParamIndex selects which collected command this entry belongs to; on
                    ' export, the commands of one string were numbered through the parameter type
                    ' as 100 plus their order.
                    Dim setCommand As String = bufLinkDataItemFromStr(cnt).Info.Command

                    ' The command text is replaced by [rs followed by the item's ID path from
                    ' GetIDFromItem, comma separated, so IDs 2 and 5 give [rs2,5]. Replace changes
                    ' every occurrence of that command text in the string.
                    Dim writeStr As String = "[rs"
                    Dim setBase() As Integer = lEditProject.StageDatas.GetIDFromItem(item.DataItem)
                    For cntSBase As Integer = 0 To setBase.Length - 1
                        If cntSBase = setBase.Length - 1 Then
                            writeStr &= CStr(setBase(cntSBase)) & "]"
                        Else
                            writeStr &= CStr(setBase(cntSBase)) & ","
                        End If
                    Next
                    Dim writeValue As String = setStr.Replace(setCommand, writeStr)
                    setobj.setValue = writeValue
                    setEventStartItem.Events.Item(item.Line).Parameter.AcceptEdit(item.ParamNumber)
                Else
                    With setEventStartItem.Events.Item(item.Line).Parameter.EditListItem(item.ParamNumber)
                        Dim setDB As StageEventParam_DataBase = CType(.setValue, StageEventParam_DataBase)
                        setDB.SetDataItem(item.DataItem, lEditProject.StageDatas)
                        ' InObjCommonDataItem and then AcceptEdit run after the database item is
                        ' set, so the parameter is recalculated with the new link.
                        setEventStartItem.Events.Item(item.Line).Parameter.InObjCommonDataItem(item.ParamNumber)
                        'パラメータの再計算を行う
                        setEventStartItem.Events.Item(item.Line).Parameter.AcceptEdit(item.ParamNumber)

                    End With
                End If

            End If

        Next

    End Function

    ''' <summary>InputCommonDataItemコマンドの内部にあるコマンドを所得し、データベースリンクの情報を作成する</summary>
    Private Sub GetImportLinkDataItemFromStr(ByVal dataItemParam As StageEventParam_DataBase, ByVal info As StringDrawer.DrawStrEventArgs)
        'Command = [PS]の形のコマンドだったら実行
        If info.Command.Substring(2, 1) = "s" Then
            ' Only commands whose third character is s are kept, such as one starting with [rs;
            ' the Substring call needs a command at least three characters long.
            Dim setdm As New LinkerInfo_FromStrCmd
            setdm.dbItem = dataItemParam
            setdm.Info = info
            bufLinkDataItemFromStr.Add(setdm)
        End If
    End Sub

#Region "元の名称の比較処理"

    ''' <summary>
    ''' Two blocks count as equal only when their save strings, both produced with the False
    ''' argument, match exactly.
    ''' </summary>
    Private Function CompareEventBlock(ByVal comp1 As EventStartList.EventStartListItem, ByVal comp2 As EventStartList.EventStartListItem) As Boolean
        Dim Item1 As String = comp1.OutputSaveStr(False)
        Dim Item2 As String = comp2.OutputSaveStr(False)

        Dim fFlg As Boolean = False
        '同じイベントブロックを発見し、その後の処理をスキップする場合
        If Item1 = Item2 Then
            fFlg = True
        End If
        Return fFlg

    End Function

#End Region

    ''' <summary>
    ''' イベントブロックを復元する
    ''' </summary>
    ''' <param name="FileName">復元したいファイル名</param>
    ''' <param name="RenameList"></param>
    ''' <remarks></remarks>
    Public Function ImportBlock(ByRef setBlock As EventStartList.EventStartListItem, ByVal FileName As String,
                                Optional ByRef RenameList As CounterList(Of ObjectIO.ReplaceInfo) = Nothing) As Boolean
        ' Returns False with no other effect when the file does not exist.
        If File.Exists(FileName) = False Then
            Return False
        End If

        'イベントブロックだけで差分チェックようのクラスを生成
        Dim setCompInfo As New EventBlockCompareInfoItem

        Dim checkstr As String
        Dim setCheckStr As String = ""
        Dim fFlgRename As Boolean = False

        Dim fs As New FileStream(FileName, FileMode.Open, FileAccess.Read)
        Dim br As New BinaryReader(fs)
        Dim fRead As Boolean = True
        Dim bufReserveItemList As New CounterList(Of EventBlockIO_ReserveDataItem)
        ' Data items come first in the file, so they are read and added to the database before
        ' the version and the block text. The block is not loaded yet, so Nothing is passed and
        ' the reference links are read once it is.
        bufRefDataPos = -1
        ' Returns with the stream just past CMD_DBLISTEND, whether the link blocks were read or
        ' skipped, or just past CMD_NONEDATA when the file holds no data.
        ImportDataItemFromEvents(Nothing, br, bufReserveItemList)

        ' Files without a version marker still load: the string read here is then the event list
        ' start marker, and the next read is the block text.
        Dim verStr As String = br.ReadString
        If verStr = CMD_VER Then
            Dim bufver As String
            Dim flgVer As Boolean = False
            bufver = br.ReadString
            Try
                ' A version that is higher, or not a whole number, stops the import.
                If CInt(bufver) > CInt(Define.AppVersion) Then flgVer = True
            Catch ex As Exception
                flgVer = True
            End Try

            If flgVer = True Then
                MessageBox.Show("読み込んだイベントブロックファイルは、このステージデザイナーより新しいバージョンで出力されているため読み込めません。" & vbCrLf &
                                "読み込むには、最新のステージデザイナーを使用してください。", "読み込みエラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            ' Skips CMD_EVENTLISTSTART.
            br.ReadString()
        End If

        checkstr = br.ReadString
        ' -1 is passed as the block's ID for now; an ID from the project's block list is given
        ' before it is added.
        Dim setImportEvent As New EventStartList.EventStartListItem(flgEditMode, -1)
        setImportEvent.InputLoadStr(checkstr)
        setCompInfo.SetInputEvent(setImportEvent)

        'イベントブロックの終了コマンドを読み込む
        br.ReadString()

        ' The reference link blocks skipped above are read into the block just loaded.
        If bufRefDataPos >= 0 Then
            ' The saved position points at the first CMD_REFDATASTART, so the linker reads every
            ' link block into the new block's own database.
            fs.Position = bufRefDataPos
            ImportRefDataItemLinker(setImportEvent.Events.Datas, br)
        End If

        br.Close()
        fs.Close()

        '保存ファイル名の後ろの拡張子を外します
        For Each EventBlockItem As EventStartList.EventStartListItem In lEditProject.EventBlocks
            ' Only the file name without extension is compared with block names, so a file named
            ' Boss.dat meets a block named Boss.
            Dim fn As String = System.IO.Path.GetFileNameWithoutExtension(FileName)

            If EventBlockItem.Name = fn Then
                Dim fSkipBlock As Boolean = False

                '同名のイベントブロックが存在した場合に処理をスキップする設定なら、この時点で処理を読み飛ばします
                If flgSameNameMode = SameNameMode.Check Then
                    ' Yes skips the import; No goes straight to renaming without comparing
                    ' contents.
                    If MessageBox.Show("イベントブロックを読み込む際に、すでに登録されている同名のイベントブロックが見つかりました。" & vbCrLf &
                                       "同名のイベントブロックをスキップしますか？" & vbCrLf &
                                       "イベントブロック名：" & fn & vbCrLf &
                                       "（このまま追加をすると、イベントブロック名称に取り込み日時文字列が付加されます。）", "",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                        Return False
                    Else
                        fSkipBlock = True
                    End If
                End If

                '同名のイベントブロックが存在した時にスキップする設定にしていない場合、すでに登録された内容から比較する
                If Not fSkipBlock Then
                    ' Contents count as matching if the save strings are equal or the stored
                    ' comparison records report a match.
                    Dim fEventCmp As Boolean
                    fEventCmp = CompareEventBlock(setImportEvent, EventBlockItem)

                    If (fEventCmp = True) OrElse (CBool(inputEventInfos.Compare(setImportEvent, EventBlockItem)) = True) Then

                        ' In Check mode the user decides; SameBlockIsIgnore skips silently; any
                        ' other mode imports under a new name.
                        If flgConflictMode = ConflictMode.Check Then
                            If MessageBox.Show("イベントブロックを読み込む際に、すでに登録されているイベントブロックが見つかりました。" & vbCrLf &
                                               "（データの中身が完全に一致しました。）" & vbCrLf &
                                               "イベントブロック名：" & fn & vbCrLf &
                                               "（このまま追加をすると、イベントブロック名称に取り込み日時文字列が付加されます。）" & vbCrLf &
                                               vbCrLf &
                                               "取り込みをスキップしますか？", "",
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                                Return False
                            Else
                                fSkipBlock = True
                            End If
                        Else
                            If flgConflictMode = ConflictMode.SameBlockIsIgnore Then Return False

                            fSkipBlock = True
                        End If
                    End If
                End If

                '同名のイベントブロックは通常追加ですが、名称を後ろに書き換えて出力できるようにします
                setCheckStr = fn & "(" & Now().ToString("yyyy-MM-dd HH-mm-ss") & ")"
                ' The new name is the file name followed by the import time in parentheses,
                ' formatted yyyy-MM-dd HH-mm-ss; the old and new names are passed back through
                ' RenameList when one is given. Only the first same-named block is handled.
                If RenameList IsNot Nothing Then
                    RenameList.Add(New ObjectIO.ReplaceInfo(fn, setCheckStr))
                End If
                fFlgRename = True

                Exit For
            End If
        Next

        '先に登録するイベントブロックを新規で作成
        With setImportEvent
            ' The block gets an ID and a string tag from this project and is added to the list;
            ' reserve links are set only after that.
            .ID = lEditProject.EventBlocks.SetID
            .StringTag = CreateStrTag.CreateStringTag
            If fFlgRename Then .Name = setCheckStr
        End With

        'イベントブロックをリストに登録
        lEditProject.EventBlocks.Add(setImportEvent)

        '予約情報に記述されたデータが有る項目に参照で登録を行います
        SetReserveDataAddr(setImportEvent, bufReserveItemList)

        ' The loaded block is handed back through setBlock.
        setBlock = setImportEvent

        '列挙型の内容を出力する命令があった場合、列挙型を読み込む
        If File.Exists(FileName & FN_ENUM) Then
            ' When the side file exists, its enum lists are merged into the project, and the
            ' imported data items and the block's own database are both checked against them.
            Dim setEnumList As New EnumList
            Dim setMadeInfo As New CounterList(Of MadeEnumItemInformation)

            setEnumList.Load(FileName & FN_ENUM)

            ObjectIO.MakeMadeInfoAndAddEnumItem(setEnumList, setMadeInfo)

            Dim ItemList As New CounterList(Of StageDatabaseItem)
            For Each setItem As EventBlockIO_ReserveDataItem In bufReserveItemList
                ObjectIO.chkInEnumItem_DataItem(setItem.DataItem, setMadeInfo)
            Next
            ObjectIO.chkInEnumItem(setBlock.Events.Datas, setMadeInfo)
        End If
        ' The comparison record is added and the file saved only after a completed import, so a
        ' skipped import leaves the file unchanged.
        setCompInfo.SetConvertedEvent(setImportEvent)
        inputEventInfos.Items.Add(setCompInfo)
        inputEventInfos.Save(inputEventInfoFileName)

        ' Called last, after database links and enums are in place.
        setBlock.CallEventParam_EndInObjCommonDataItem()

        Return fRead
    End Function

    ''' <summary>
    ''' Creates one new base per name in setStr, each a child of the previous one and the first
    ''' under the project root, and fills MakeData with them outermost first. nowPtr is a Static
    ''' position shared by the recursive calls; only the top call, with setBase omitted, resets it
    ''' and resizes both arrays.
    ''' </summary>
    Private Function MakeDataBase(ByVal setStr As CounterList(Of String),
                                  ByRef ResultID() As Integer,
                                  ByRef MakeData() As StageDatabase,
                                  Optional ByRef setBase As StageDatabase = Nothing) As Integer
        Static nowPtr As Integer

        Dim py As StageDatabase
        If setBase Is Nothing Then
            py = lEditProject.StageDatas
            If ResultID IsNot Nothing Then
                ResultID = Nothing
            End If
            If MakeData IsNot Nothing Then
                MakeData = Nothing
            End If
            ReDim ResultID(setStr.Count - 1)
            ReDim MakeData(setStr.Count - 1)

            nowPtr = 0
        Else
            py = setBase
        End If


        ' A name already used among the parent's children gets _1, _2 and so on; the scan repeats
        ' until a full pass finds no match, so with A and A_1 present, A becomes A_2.
        Dim setAddStr As String = setStr(nowPtr)
        '次に名前をポインタサーチ、重複していた場合は追加文字列を作成
        Dim strAdd As String = ""
        Dim ItemName As Boolean = False
        Dim slctCnt As Integer = 0

        Dim addBase As New StageDatabase(py)

        Do  'setAddStrで指定した名前が重複しなくなるまで、名前を順次変更する
            'チェックを行う作成しようとしているベース以下に置いて同じ名前のデータを探す
            For cnt As Integer = 0 To py.ChildItem.Count - 1
                If py.ChildItem(cnt).Name = setAddStr Then
                    slctCnt += 1
                    strAdd = "_" & CStr(slctCnt)
                    setAddStr = setStr(nowPtr) & strAdd
                    ItemName = True
                End If
            Next
            If ItemName = False Then
                Exit Do
            End If
            ItemName = False
        Loop

        addBase.Name = setAddStr
        '新しいベースを作成 
        addBase.ID = py.ChildItem.SetID
        '定義した名前が無かったので、このベースアイテムを追加
        py.ChildItem.Add(addBase)
        ' ParentDataBase is set so that code walking upward through ParentDataBase, as the
        ' exporters do, reaches the root.
        addBase.ParentDataBase = py

        'Cntをひとつあげてもデータベースがなくならなかった場合、続けてデータベースを作成
        nowPtr += 1
        ' For names A, B: A's call recurses for B, which stores MakeData(1) = B. The outer call
        ' then sets ResultID(0) to B's ID, steps nowPtr back to 1 and stores MakeData(0) = A.
        If setStr.Count > nowPtr Then
            ResultID(nowPtr - 1) = MakeDataBase(setStr, ResultID, MakeData, addBase)
            nowPtr -= 1
        End If
        MakeData(nowPtr - 1) = addBase
        Return addBase.ID
    End Function

#End Region

#Region "予約フェーズで使用する関数"

    ''' <summary>
    ''' セットされた処理の中でデータベースが直接記述されている場合、その項目を予約フェーズに登録する
    ''' </summary>
    Private Sub ResistlationReserveDataItem(ByRef ReserveComDataItem As CounterList(Of EventBlockIO_ReserveDataItem), ByVal setStrCommand As String, ByVal ParamNum As Integer, ByVal Line As Integer)
        ' A fresh list that ResistlationReserveDataItem_GetData fills while ReadCommand parses the
        ' string.
        bufResistlaionDataItemFromStr = New List(Of StageEventParam_DataBase)

        Dim setDummy As New Param_Dummy
        With setDummy
            .RunProject = lEditProject
        End With

        If setStrCommand <> "" Then
            'まず、文字列からコマンドを分解したのち、リストに加える
            StringDrawer.ReadCommand(True, Nothing, setStrCommand, Nothing, AddressOf ResistlationReserveDataItem_GetData, Nothing, setDummy)
        End If

        'リストの数だけ予約情報に登録する
        For cnt As Integer = 0 To bufResistlaionDataItemFromStr.Count - 1
            ' Each command found becomes its own entry with type 100 plus its order in the string,
            ' e.g. 100 and 101 for two commands.
            ResistlationReserveDataItem(ReserveComDataItem, bufResistlaionDataItemFromStr(cnt), ParamNum, Line, CType(100 + cnt, EventBlockIO_ReserveDataItem.ParamType))
        Next
    End Sub

    ''' <summary>
    ''' InputStringコマンドに於いてデータアイテム参照を所得
    ''' </summary>
    Private Sub ResistlationReserveDataItem_GetData(ByVal dataItemParam As StageEventParam_DataBase, ByVal info As StringDrawer.DrawStrEventArgs)
        If dataItemParam Is Nothing Then Exit Sub
        ' Only parameters on the common database are collected.
        If dataItemParam.UseDataBase <> EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase Then Exit Sub
        bufResistlaionDataItemFromStr.Add(dataItemParam)
    End Sub

    ''' <summary>
    ''' 行数やパラメータの数値を保存し、データベースアイテムをロードする
    ''' </summary>
    ''' <param name="setParam">コマンドを書き込んだパラメータの変数</param>
    ''' <param name="ParamNum">パラメータのインデックス番号</param>
    ''' <param name="Line">行数番号</param>
    ''' <remarks></remarks>
    Private Sub ResistlationReserveDataItem(ByRef ReserveComDataItem As CounterList(Of EventBlockIO_ReserveDataItem), ByVal setParam As StageEventParam_DataBase, ByVal ParamNum As Integer, ByVal Line As Integer, ByVal setParamType As EventBlockIO_ReserveDataItem.ParamType)
        '現在のプロジェクト内に入っている項目を使う予定なので取得します
        If setParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase Then
            ' The parameter is re-resolved against this project's StageDatas; a parameter not on
            ' the common database adds nothing.
            setParam.ReferenceBase = lEditProject.StageDatas
            setParam.ResetReferenceDataItem()

            '項目が有った場合はリストにいれ、リンク情報を予約します
            Dim AddData As New EventBlockIO_ReserveDataItem(Line, ParamNum, setParam.ReferenceDataItem, setParamType, -1)
            ' Only references that resolve are recorded; entries made on export carry -1 as their
            ' original ID.
            If Not setParam.ReferenceDataItem Is Nothing Then
                MakeParentList(AddData, setParam.ReferenceDataItem.ParentBase)
                ReserveComDataItem.Add(AddData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' データベース内のリストを階層順に登録する
    ''' </summary>
    ''' <param name="setItem">再帰的にデータを登録していくデータベースリストの構造体</param>
    ''' <param name="setBase">データベース内で一回り上のベースアイテム</param>
    ''' <remarks></remarks>
    Private Sub MakeParentList(ByRef setItem As EventBlockIO_ReserveDataItem, ByVal setBase As StageDatabase)
        ' Recursing before the Add puts the root first: Root > Items > Weapons gives Root, Items,
        ' Weapons.
        If setBase.ParentDataBase IsNot Nothing Then
            MakeParentList(setItem, setBase.ParentDataBase)
        End If

        setItem.lParents.Add(setBase)
    End Sub

#End Region

End Class
