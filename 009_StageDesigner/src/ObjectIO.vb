Imports RunEng

''' <summary>
''' Moves map objects between a project and standalone files. Export writes one binary file per
''' object (save string, database, event data, event-block and object reference lists, pictures,
''' external data links) and an optional enum sidecar. ImportObjects reads a list file, imports the
''' referenced event blocks and object files, and then re-links every ID and name reference to the
''' target project.
''' </summary>
Public Class ObjectIO
    ''' <summary>
    ''' These two markers bracket the text written by OutUseEventBlock; InUseEventBlock parses only
    ''' a string whose first line is the start marker.
    ''' </summary>
    Private Const CMD_STARTEB As String = "[ref_eventblock_start]"
    Private Const CMD_ENDEB As String = "[ref_eventblock_end]"
    ''' <summary>
    ''' These two markers bracket the object reference text from OutUseObjectList. A string that is
    ''' just the end marker makes InUseObjectList parse nothing, which is how skipped objects carry
    ''' empty lists.
    ''' </summary>
    Private Const CMD_STARTOBJ As String = "[ref_objlst_start]"
    Private Const CMD_ENDOBJ As String = "[ref_objlst_end]"
    ''' <summary>
    ''' Suffix for the sidecar enum file. For the object file "Obj1.obj" the sidecar is
    ''' "Obj1.obj-CommList.lst", and import looks for it at the same path.
    ''' </summary>
    Private Const FN_ENUM As String = "-CommList.lst"
    ''' <summary>
    ''' Holds the picture IDs already written in the current export session, so a picture shared by
    ''' several exported objects is written in full only once. StartExport and EndExport reset it,
    ''' so calls to ExportObject belong between them.
    ''' </summary>
    Private lExportedPicts As New CounterList(Of Integer)
    ''' <summary>
    ''' Maps old picture IDs to new ones for one ImportObjects run. It is recreated at the start of
    ''' each run, and InPicture both fills and reads it. It stays Nothing until ImportObjects has
    ''' run.
    ''' </summary>
    Private setPicts As CounterList(Of MadePictInformation)

    Private lEditProject As Projects
    Private flgConflictMode As ConflictMode = ConflictMode.Check
    Private flgSameNameMode As SameNameMode = SameNameMode.Check
    ''' <summary>
    ''' When set, an object skipped during import is still registered and linked to the matching
    ''' existing object, rather than being dropped from ID re-linking.
    ''' </summary>
    Private SkipObjConnectIs As Boolean = False

    ''' <summary>
    ''' Content fingerprints of objects imported earlier. ImportObj uses them to detect an incoming
    ''' object that matches an existing one even when their save strings differ.
    ''' </summary>
    Private inputObjInfos As New ObjCompareInfo
    Private inputObjInfosFilePath As String = ""

    Public Sub New(ByVal setProj As Projects, ByVal setConflictMode As ConflictMode,
                   ByVal setSameNameMode As SameNameMode,
                   ByVal setSkipObjConnectIs As Boolean)
        lEditProject = setProj
        flgConflictMode = setConflictMode
        flgSameNameMode = setSameNameMode
        Me.SkipObjConnectIs = setSkipObjConnectIs

        ' The fingerprint store lives in the project folder as ObjPackInfo.ltg. It is loaded here
        ' and written back at the end of each successful ImportObjects.
        inputObjInfosFilePath = lEditProject.ProjectPath & "\ObjPackInfo.ltg"
        inputObjInfos.Load(inputObjInfosFilePath)

        ' Prunes fingerprint entries against the project's current object list before any
        ' comparison uses them.
        inputObjInfos.CheckDelItems(lEditProject.ObjectFileList)
    End Sub

    ''' <summary>出力処理開始の際に呼び出してください。</summary>
    Public Sub StartExport()
        lExportedPicts.Clear()
    End Sub
    ''' <summary>出力処理終了の際に呼び出してください。</summary>
    Public Sub EndExport()
        lExportedPicts.Clear()
    End Sub

    ''' <summary>オブジェクト出力処理を行います。</summary>
    ''' <param name="FileName">出力するファイル名</param>
    ''' <param name="ReferenceEventBlocks">出力元のオブジェクトが使用しているイベントブロック</param>
    Public Function ExportObject(ByVal setObj As MapObjects, ByVal FileName As String, _
                                 ByRef ReferenceEventBlocks As CounterList(Of EventStartList.EventStartListItem)) As Boolean
        'イベントが未作成のものは空のイベントを作成しておく
        Dim tempEvStart As EventStartList.EventStartListItem
        ' Gives every event start item an empty EventList when it has none, so the exporters below
        ' can index Events without null checks.
        For Each tempEvStart In setObj.EventStartInformation
            If tempEvStart.Events Is Nothing Then
                tempEvStart.Events = New EventList
            End If
        Next

        ' Nothing in this method sets this to False, so a completed export returns True; failures
        ' surface as exceptions.
        Dim ExportItem As Boolean = True

        '2:ファイルへの書き込み
        Dim wFile As New System.IO.FileStream(FileName, IO.FileMode.Create)
        Dim wBin As New System.IO.BinaryWriter(wFile)
        ' The Finally closes the writer and stream even when one of the writes below throws.
        Try

        'イベントブロックの出力
        Dim expEventItem As New EventBlockIO(lEditProject, True, flgConflictMode, flgSameNameMode)
        '出力位置指定コマンドラインの一覧作成オブジェクト
        Dim lEnum As New EnumList

        ' オブジェクトへのCallEvent用のパラメータを作成しておく
        setObj.CallEventParam_OutObjItem()

        '共通イベントブロック出力
        wBin.Write(setObj.OutputSaveStr(False, False))

        '基本データベースを出力
        If setObj.ObjectDatabaseEnable Then
            ' Written only when the database is enabled. On import, ImportObj checks the same flag
            ' on the loaded object to decide whether to read this string.
            wBin.Write(setObj.ObjectDataBase.OutputSaveStr(False))
        End If

        'イベントブロック出力
        Dim i As Integer
        ' One event-data record per event start item, in index order. ImportObj reads them back
        ' with the same loop.
        For i = 0 To setObj.EventStartInformation.Count - 1
            expEventItem.ExportDataItemFromEvents(setObj.EventStartInformation.Item(i), wBin, lEnum)
        Next

        '使用イベントブロック情報の出力
        wBin.Write(OutUseEventBlock(setObj, ReferenceEventBlocks))
        wBin.Write(OutUseObjectList(setObj))

        '画像の出力
        OutPicture(setObj, wBin)

        '外部参照データを出力
        If setObj.ObjectDataBase IsNot Nothing Then
            expEventItem.ExportRefDataItemLinker(setObj.ObjectDataBase, wBin)
        End If

        ' The binary file is complete here. The enum list below goes to its own file, named after
        ' this one.
        wBin.Close()
        wFile.Close()

        'データベースやイベントに設定されている列挙データをファイル出力
        Dim eoutFileName As String = FileName & FN_ENUM
        ' Collects the enum list items referenced by the object database and by each event's data.
        ' The sidecar is saved only when at least one was found, and import tolerates its absence.
        chkOutCommonEnumList(setObj, lEnum)
        If lEnum.Count > 0 Then
            lEnum.Save(eoutFileName)
        End If

        Return ExportItem
        Finally
            wBin.Close()
            wFile.Close()
        End Try
    End Function

    ''' <summary>共通データベース内の参照している列挙項目をチェックし、出力対象データに追加する</summary>
    ''' <param name="setObj">共通データベースが格納されているオブジェクト</param>
    ''' <param name="outItem">出力する列挙項目一覧が格納されているEnumListオブジェクト</param>
    Private Sub chkOutCommonEnumList(ByVal setObj As MapObjects, ByVal outItem As EnumList)
        ' The object database and each event's Datas tree are scanned. Event items without Events
        ' or Datas contribute nothing.
        If setObj.ObjectDataBase IsNot Nothing Then
            chkOutEnumItem(setObj.ObjectDataBase, outItem)
        End If

        Dim tempevlstitem As EventStartList.EventStartListItem
        For Each tempevlstitem In setObj.EventStartInformation
            If tempevlstitem.Events IsNot Nothing Then
                If tempevlstitem.Events.Datas IsNot Nothing Then
                    chkOutEnumItem(tempevlstitem.Events.Datas, outItem)
                End If
            End If
        Next
    End Sub

    ''' <summary>対象データからも列挙項目を参照していたら、対象リストに追加する</summary>
    ''' <param name="setBase">チェックするベースデータベース</param>
    ''' <param name="outItem">列挙項目リスト</param>
    Private Sub chkOutEnumItem(ByVal setBase As StageDatabase, ByVal outItem As EnumList)
        ' Recursively collects the shared enum list items referenced by StageData_EnumInt values.
        ' An EnumListID below 1 means no list is referenced. An ID missing from
        ' Projects.StageEnumList is skipped.
        Dim stgItem As StageDatabaseItem
        For Each stgItem In setBase
            If TypeOf stgItem.Value Is StageData_EnumInt Then
                Dim enumVal As StageData_EnumInt
                enumVal = stgItem.Value
                If enumVal.EnumListID >= 1 Then 'If EnumListIDが1以降なら、
                    '該当する列挙項目を検索する
                    Dim addItem As EnumListItem
                    addItem = Projects.StageEnumList.SearchIDItem(enumVal.EnumListID)
                    If addItem IsNot Nothing Then '該当するものが存在したなら、出力対象に追加する
                        outItem.Add(addItem)
                    End If
                End If
            End If
        Next

        ' Recurses into child databases, so nested values at any depth are collected.
        If setBase.ChildItem.Count > 0 Then
            Dim db As StageDatabase
            For Each db In setBase.ChildItem
                chkOutEnumItem(db, outItem)
            Next
        End If
    End Sub

    ''' <summary>データベース内の一覧項目参照を修正する</summary>
    Public Shared Sub chkInEnumItem(ByVal setBase As StageDatabase, _
                               ByVal MadeItemList As CounterList(Of MadeEnumItemInformation))
        ' Applies the old-to-new enum ID mapping to every item in this database and in all its
        ' child databases.
        Dim stgItem As StageDatabaseItem
        For Each stgItem In setBase
            chkInEnumItem_DataItem(stgItem, MadeItemList)
        Next

        If setBase.ChildItem.Count > 0 Then
            Dim db As StageDatabase
            For Each db In setBase.ChildItem
                chkInEnumItem(db, MadeItemList)
            Next
        End If
    End Sub

    ''' <summary>ベースデータから参照している列挙項目を修正する</summary>
    ''' <param name="setItem">チェックするデータ項目</param>
    ''' <param name="MadeItemList">整備済み列挙情報が保存されているリスト</param>
    Public Shared Sub chkInEnumItem_DataItem(ByVal setItem As StageDatabaseItem, _
                               ByVal MadeItemList As CounterList(Of MadeEnumItemInformation))
        ' Rewrites one enum reference. It picks the first mapping entry with the same old ID that
        ' is not yet accepted, then marks that entry accepted, so each entry is used once.
        ' Example: with two entries for old ID 3, the first item referencing 3 gets the first
        ' entry's new ID and the second item gets the second's. A third item keeps ID 3.
        If TypeOf setItem.Value Is StageData_EnumInt Then
            Dim enumVal As StageData_EnumInt
            enumVal = setItem.Value
            If enumVal.EnumListID >= 1 Then 'If EnumListIDが1以降なら、参照変更が必要なものか検索
                Dim ItemInfo As MadeEnumItemInformation
                For Each ItemInfo In MadeItemList
                    If ItemInfo.oldID = enumVal.EnumListID And Not ItemInfo.IsAccept Then
                        enumVal.EnumListID = ItemInfo.Item.ID '新しいIDを設定する
                        ItemInfo.IsAccept = True '採用済み！
                        Return
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>共通列挙項目を追加する</summary>
    ''' <param name="setItem">追加する列挙項目リスト</param>
    Public Shared Sub MakeMadeInfoAndAddEnumItem(ByVal setItem As EnumList, _
                                     ByRef MadeItems As CounterList(Of MadeEnumItemInformation))
        ' For each incoming enum item, records its old ID and resolves it to a project item. If
        ' the project has no equal item, the incoming item gets a fresh ID from SetID and is
        ' added. Otherwise the existing equal item is used and the incoming one is not added.
        Dim enumItem As EnumListItem
        Dim tempMadeEnumItem As MadeEnumItemInformation
        For Each enumItem In setItem
            tempMadeEnumItem = New MadeEnumItemInformation
            tempMadeEnumItem.oldID = enumItem.ID
            MadeItems.Add(tempMadeEnumItem)

            ' Equality is checked before the ID is reassigned, and the item object itself is
            ' renamed and added, so the mapping entry and the project share the same instance.
            If Projects.StageEnumList.EqualItemIs(enumItem) Is Nothing Then
                '一致する列挙項目が無いなら、新しい列挙項目として追加する
                enumItem.ID = Projects.StageEnumList.SetID
                tempMadeEnumItem.Item = enumItem
                Projects.StageEnumList.Add(enumItem)
            Else
                tempMadeEnumItem.Item = Projects.StageEnumList.EqualItemIs(enumItem)
            End If

        Next
    End Sub


    ''' <summary>
    ''' Imports the sidecar enum list of one object file and re-points its enum references. Nothing
    ''' happens if the file is absent.
    ''' </summary>
    Private Sub chkInCommonEnumList(ByVal setObj As MapObjects, ByVal FileName As String, _
                                    ByVal MadeDataItems As CounterList(Of StageDatabaseItem))

        '出力したデータベースやイベントブロックの余所参照列挙データがあれば、読み込みする
        Dim inputFile As String = FileName & FN_ENUM

        If Not System.IO.File.Exists(inputFile) Then Return

        Dim inputItem As New EnumList, MadeItems As New CounterList(Of MadeEnumItemInformation)
        '列挙項目リストをロードし、追加する
        inputItem.Load(inputFile)
        MakeMadeInfoAndAddEnumItem(inputItem, MadeItems)

        '取り込んだ共通データベースとイベントブロック全体と参照IDの整合性を取る
        Dim madeStageItem As StageDatabaseItem
        ' The database items collected so far from all imported objects' external links are fixed
        ' first. The list accumulates across objects, so earlier objects' items are offered the
        ' new mapping again.
        For Each madeStageItem In MadeDataItems
            chkInEnumItem_DataItem(madeStageItem, MadeItems)
        Next

        If setObj.ObjectDataBase IsNot Nothing Then
            'オブジェクト内の共通データベースをチェックし、必要があれば整合性を取る
            chkInEnumItem(setObj.ObjectDataBase, MadeItems)
        End If

        Dim tevstlst As EventStartList.EventStartListItem
        For Each tevstlst In setObj.EventStartInformation
            If tevstlst.Events IsNot Nothing Then
                If tevstlst.Events.Datas IsNot Nothing Then
                    chkInEnumItem(tevstlst.Events.Datas, MadeItems)
                End If
            End If
        Next
        ' Return here is the same as reaching End Sub.
        Return
    End Sub

    ''' <summary>オブジェクトに登録されている都合上の画像を保存します。</summary>
    ''' <param name="setObj">対象のオブジェクト</param>
    ''' <param name="wBin">書き込み処理を行っているBinaryWriterオブジェクト</param>
    Private Sub OutPicture(ByRef setObj As MapObjects, _
                           ByVal wBin As System.IO.BinaryWriter)
        ' For each animation, either the full picture or a back reference is written. A full
        ' picture is an Int32 byte count followed by the BinaryFormatter bytes of the bitmap. A
        ' back reference is an Int32 zero followed by the picture ID. InPicture reads the same two
        ' forms in the same animation order.
        Dim i As Integer
        For i = 0 To setObj.Animations.Count - 1
            Dim CheckAnimInfo As ObjectAnimationInfo
            CheckAnimInfo = setObj.Animations.Item(i)
            ' The image is read into memory first, so the Bitmap does not hold the source file
            ' open.
            Dim setBmp As New System.Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(CheckAnimInfo.FullPictureFileName)))

            'System.Drawing.Bitmapをシリアライズするオブジェクト
            Dim sBin As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            'メモリーストリームを作成
            Dim ms As New System.IO.MemoryStream
            ' Linear search of the pictures already written this session. A hit means only the ID
            ' is written.
            Dim registPict As Boolean = True
            Dim j As Integer
            For j = 0 To lExportedPicts.Count - 1
                If lExportedPicts(j) = CheckAnimInfo.PictureID Then
                    registPict = False
                    Exit For
                End If
            Next

            If registPict Then
                Try
                    'シリアライズする（書き込む）
                    Dim serizeObj As Object = setBmp
                    sBin.Serialize(ms, serizeObj)
                    'シリアライズしたサイズ、およびデータブロックを保存
                    ms.Position = 0
                Finally
                    '閉じる
                    ms.Close()
                End Try

                'バイト配列を取得する
                Dim bytes() As Byte = ms.GetBuffer()

                wBin.Write(bytes.Length)
                wBin.Write(bytes)

                '破棄する
                setBmp.Dispose()

                ' Recording the ID makes later animations and objects in the same session write
                ' only the back reference.
                lExportedPicts.Add(CheckAnimInfo.PictureID)
            Else
                ' A zero length tells InPicture that no image bytes follow. The next Int32 is the
                ' ID of a picture written earlier.
                wBin.Write(0)
                wBin.Write(CheckAnimInfo.PictureID)
            End If

            If setBmp IsNot Nothing Then setBmp.Dispose()
        Next
    End Sub

    ''' <summary>保存した都合上の画像を読み込みます。</summary>
    ''' <param name="setObj">対象のオブジェクト</param>
    ''' <param name="rBin">読み込み処理を行っているBinaryReaderオブジェクト</param>
    Private Function InPicture(ByRef setObj As MapObjects, _
                           ByVal rBin As System.IO.BinaryReader) As Boolean
        ' Restores pictures for one imported object and returns True when at least one animation
        ' got a picture ID assigned. With rBin as Nothing it reads nothing, and every animation
        ' goes through the back-reference branch and is remapped from setPicts. ImportObjects uses
        ' this as a second pass once all objects are read.
        Dim setBmp As System.Drawing.Bitmap = Nothing
        Dim TID As Integer = PictureResourceList.ResourceItems.Count
        Dim ItemIs As Boolean = False
        Dim i As Integer
        For i = 0 To setObj.Animations.Count - 1
            '都合上の画像を探す
            Dim sBin As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' The binder limits deserialization to System.Drawing.Bitmap; any other type in the
            ' stream raises SerializationException.
            sBin.Binder = New BitmapOnlyBinder
            Dim ms As New System.IO.MemoryStream
            Dim len As Integer = 0
            ' With no reader the length stays 0, which selects the back-reference branch.
            If Not rBin Is Nothing Then
                len = rBin.ReadInt32
            End If
            If len > 0 Then
                Dim bytes As Byte() = rBin.ReadBytes(len)
                ms.Write(bytes, 0, len)
                ms.Position = 0

                'デシリアライズしてBitmapに復元する
                setBmp = DirectCast(sBin.Deserialize(ms), Bitmap)

                ' Reuses an existing project picture when its pixel hash equals the incoming one.
                ' Every resource file is loaded and hashed for each incoming image, and the first
                ' match supplies the new ID and an old-to-new entry in setPicts.
                Dim AddItemFlag As Boolean = True
                For Each resLst As PictureResource In PictureResourceList.ResourceItems
                    Dim chkBmp As New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(resLst.FullFileName)))
                    Dim c1 As Byte() = GetBmpHash(chkBmp)
                    Dim c2 As Byte() = GetBmpHash(setBmp)
                    If HashCompare(c1, c2) Then
                        Dim p As New MadePictInformation
                        p.oldId = setObj.Animations.Item(i).PictureID
                        p.newId = resLst.ID
                        setObj.Animations.Item(i).PictureID = resLst.ID
                        AddItemFlag = False
                        setPicts.Add(p)

                        chkBmp.Dispose()
                        Exit For
                    End If
                    chkBmp.Dispose()
                Next

                ' No identical picture exists, so the image is saved into the picture folder in
                ' its original format and registered. Any format other than PNG or JPEG is saved
                ' with a .bmp extension. Example: object "Enemy", animation 2, PNG becomes
                ' "Enemy(Num_2).png" appended to PictureRootPath.
                If AddItemFlag Then
                    Dim setEx As String
                    If setBmp.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Bmp) Then
                        setEx = "bmp"
                    ElseIf setBmp.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Png) Then
                        setEx = "png"
                    ElseIf setBmp.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg) Then
                        setEx = "jpg"
                    Else
                        setEx = "bmp"
                    End If
                    Dim ofName As String = lEditProject.PictureRootPath & IO.Path.GetFileName(setObj.Name) & "(Num_" & i & ")." & setEx
                    Using fs As New System.IO.FileStream(ofName, IO.FileMode.Create)
                        setBmp.Save(fs, setBmp.RawFormat)
                    End Using

                    Dim p As New MadePictInformation
                    p.oldId = setObj.Animations.Item(i).PictureID
                    ' PictureResourceList.Add puts the new resource at the end, so the last item
                    ' holds the ID just assigned.
                    PictureResourceList.Add(IO.Path.GetFileName(ofName))
                    p.newId = PictureResourceList.ResourceItems.Item(PictureResourceList.ResourceItems.Count - 1).ID
                    setObj.Animations.Item(i).PictureID = PictureResourceList.ResourceItems.Item(PictureResourceList.ResourceItems.Count - 1).ID
                    setPicts.Add(p)
                    ItemIs = True
                End If
            Else
                ' Consumes the picture ID that follows the zero length. The animation's own
                ' PictureID, loaded from the save string, already carries that ID, so it is used
                ' for the lookup instead.
                If rBin IsNot Nothing Then '関係ないデータを読み込み
                    rBin.ReadInt32()
                End If

                ' Maps the old ID through setPicts. Example: objects A and B share picture 5 and B
                ' is read first. B finds no entry yet and this call returns False. After A adds 5
                ' to 12, the second pass with no reader sets B's ID to 12.
                Dim setinfo As MadePictInformation
                For Each setinfo In setPicts
                    If setObj.Animations.Item(i).PictureID = setinfo.oldId Then
                        setObj.Animations.Item(i).PictureID = setinfo.newId
                        ItemIs = True
                        Exit For
                    End If
                Next
            End If

            If setBmp IsNot Nothing Then setBmp.Dispose()
        Next
        Return ItemIs
    End Function

    ''' <summary>デシリアライズ時にBitmap以外の型を拒否します。</summary>
    Private Class BitmapOnlyBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Resolves only the exact full name of System.Drawing.Bitmap. Every other type name
        ''' throws, which aborts deserialization.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(System.Drawing.Bitmap).FullName Then
                Return GetType(System.Drawing.Bitmap)
            End If
            Throw New System.Runtime.Serialization.SerializationException("許可されていない型です: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Compares two hashes byte by byte over the length of the first array. Both come from
    ''' GetBmpHash as MD5 digests of equal length.
    ''' </summary>
    Private Function HashCompare(ByRef val1 As Byte(), ByRef val2 As Byte()) As Boolean
        Dim ans As Boolean = True

        Dim i As Integer
        For i = 0 To val1.Length - 1
            If val1(i) <> val2(i) Then
                ans = False
                Exit For
            End If
        Next

        Return ans
    End Function

    ''' <summary>
    ''' Hashes the raw locked pixel bytes (Stride × Height) with MD5, so two images match only if
    ''' their pixel format and bytes agree. The VB array bound makes the buffer one byte longer than
    ''' bmpSize. That last byte stays zero in every hash, so comparisons are unaffected.
    ''' </summary>
    Private Function GetBmpHash(ByVal setBmp As System.Drawing.Bitmap) As Byte()
        Dim bmp As Bitmap = setBmp
        Dim rect As New Rectangle(0, 0, _
            setBmp.Width, setBmp.Height)
        Dim bmpDate As System.Drawing.Imaging.BitmapData = bmp.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, setBmp.PixelFormat)
        Dim bmpSize As Integer = bmpDate.Stride * bmpDate.Height
        Dim bytes(bmpSize) As Byte
        System.Runtime.InteropServices.Marshal.Copy(bmpDate.Scan0, bytes, 0, bmpSize)

        Dim md5p As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim c() As Byte = md5p.ComputeHash(bytes)

        setBmp.UnlockBits(bmpDate)

        Return c
    End Function

    ''' <summary>保存された、使用イベントブロック情報を取得し、参照を設定します</summary>
    ''' <param name="strCmd">取得対象の文字列情報</param>
    Private Sub InUseEventBlock(ByRef setObj As MapObjects, _
                                ByVal strCmd As String, ByVal ReplaceWord As CounterList(Of ReplaceInfo))
        ' Parses the event-block reference text into triples: block name, event start index and
        ' event item index. Each named block is looked up in the project and its ID and string tag
        ' are written into that event item. If the block is missing, a dialog lets the user pick
        ' one. Cancelling leaves the item unchanged.
        Dim sReader As New System.IO.StringReader(strCmd)

        Dim lReplaceLists As New CounterList(Of ReplaceInfo)

        ' A first line other than the start marker means the whole string is ignored. This is the
        ' case for skipped objects.
        If sReader.ReadLine() = CMD_STARTEB Then
            Do
                Dim ln As String = sReader.ReadLine
                If ln = CMD_ENDEB Then Exit Do

                Dim rName As String, ObjNum As Integer, ParamNum As Integer
                rName = ln
                ObjNum = CInt(sReader.ReadLine)
                ParamNum = CInt(sReader.ReadLine)

                '事前変換削除
                Dim CheckReplace As ReplaceInfo
                ' Renames chosen earlier in this call's dialogs are applied first. Any entry whose
                ' name matches a recorded one is renamed before lookup.
                For Each CheckReplace In lReplaceLists
                    If CheckReplace.OldKey = rName Then
                        rName = CheckReplace.NewKey
                    End If
                Next

                '事前変換
                For Each CheckReplace In ReplaceWord
                    If CheckReplace.OldKey = rName Then
                        rName = CheckReplace.NewKey
                    End If
                Next
                Dim p As EventStartList.EventStartListItem = lEditProject.EventBlocks.SearchItemFromName(rName)

                ' After the dialog returns a block, the loop runs again with p set and takes the
                ' assignment branch. Cancel exits without changing the item.
                Do 'イベントブロックが見つかれば操作、見つからないなら取り込みなら変換ダイアログの表示
                    If p IsNot Nothing Then
                        Dim objParam As EventStartList.EventStartListItem = setObj.EventStartInformation.Item(ObjNum)
                        ' Exits when no event start item is found at the recorded index.
                        If objParam Is Nothing Then Exit Do
                        objParam.Events.Item(ParamNum).InsideEventBlockID = p.ID
                        objParam.Events.Item(ParamNum).InsideEventBlockStrTag = p.StringTag
                        Exit Do
                    Else
                        Dim dlg As New frmRefEventBlockItem(rName)
                        If dlg.ShowDialog = DialogResult.OK Then
                            p = dlg.SetEventBlock
                            lReplaceLists.Add(New ReplaceInfo(rName, p.Name))
                        Else
                            Exit Do
                        End If
                    End If
                Loop
            Loop
        End If
    End Sub

    ''' <summary>使用しているイベントブロックの名称を取得します</summary>
    ''' <param name="setObj">使用状況が知りたいオブジェクト情報</param>
    Private Function OutUseEventBlock(ByRef setObj As MapObjects, _
                                      ByRef findEventBlocks As CounterList(Of EventStartList.EventStartListItem)) As String
        ' Builds the event-block reference text. Each event item with EventID -1 that refers to an
        ' existing block yields three lines: name, event start index and item index. Example:
        ' block "Jump" called at start 0, item 3 gives "Jump", "0", "3". Each reference is also
        ' added to findEventBlocks, once per occurrence.
        Dim rString As String = ""

        rString &= CMD_STARTEB & vbCrLf
        'イベント内のルーチンをcheck
        Dim i As Integer
        For i = 0 To setObj.EventStartInformation.Count - 1
            Dim ev As EventStartList.EventStartListItem = setObj.EventStartInformation.Item(i)
            If ev.Events IsNot Nothing Then
                Dim j As Integer
                For j = 0 To ev.Events.Count - 1
                    Dim evi As EventList = ev.Events
                    If evi.Item(j).EventID = -1 Then
                        Dim kEv As EventStartList.EventStartListItem = lEditProject.EventBlocks.SearchIDItem(evi.Item(j).InsideEventBlockID)
                        If kEv IsNot Nothing Then
                            findEventBlocks.Add(kEv)
                            rString &= kEv.Name & vbCrLf
                            rString &= i & vbCrLf
                            rString &= j & vbCrLf
                        End If
                    End If
                    evi = Nothing
                Next
            End If
        Next
        rString &= CMD_ENDEB

        Return rString
    End Function

    ''' <summary>保存された、参照中オブジェクトリストを取得する</summary>
    Private Sub InUseObjectList(ByVal setObj As MapObjects, ByVal strCmd As String, ByRef RenameList As CounterList(Of ReplaceInfo))
        ' Parses the object reference text in groups of four lines: object name, event start
        ' index, event item index and edit item index. The named object's ID and string tag go
        ' into that edit item and AcceptEdit applies them. If the object is missing, a dialog asks
        ' for a replacement. Cancelling stores ID -1 and an empty tag.
        Dim sReader As New System.IO.StringReader(strCmd)

        Dim lReplaceLists As New CounterList(Of ReplaceInfo)

        If sReader.ReadLine() = CMD_STARTOBJ Then
            Do
                Dim ln As String = sReader.ReadLine
                If ln = CMD_ENDOBJ Then Exit Do

                Dim rName As String, ObjNum As Integer, ParamNum As Integer, EditNum As Integer
                rName = ln
                ObjNum = CInt(sReader.ReadLine)
                ParamNum = CInt(sReader.ReadLine)
                EditNum = CInt(sReader.ReadLine)

                '事前変換
                Dim CheckReplace As ReplaceInfo
                For Each CheckReplace In lReplaceLists
                    If CheckReplace.OldKey = rName Then
                        rName = CheckReplace.NewKey
                    End If
                Next

                ' RenameList holds the timestamp renames made by ImportObj. Only the first
                ' matching entry is applied.
                For Each CheckReplace In RenameList
                    If CheckReplace.OldKey = rName Then
                        rName = CheckReplace.NewKey
                        Exit For
                    End If
                Next

                Dim p As MapObjects = lEditProject.ObjectFileList.SearchObjFromName(rName)

                ' OK with an object records the rename and loops once more to assign it. OK with
                ' no object leaves p empty, so the dialog is shown again.
                Do 'イベントブロックが見つかれば操作、見つからないなら取り込みなら変換ダイアログの表示
                    If p IsNot Nothing Then
                        Dim objParam As EventParameter = setObj.EventStartInformation.Item(ObjNum).Events.Item(ParamNum).Parameter
                        Dim eventEditItem As EventParameter.EditEventItem
                        eventEditItem = objParam.lEditListItem(EditNum)
                        Dim newVal As New Param_ObjectInfo
                        newVal.ObjectID = p.ID
                        newVal.StringTag = p.StringTag
                        eventEditItem.setValue = newVal
                        objParam.AcceptEdit(EditNum)
                        Exit Do
                    Else
                        Dim dlg As New frmRefObjItem(rName)
                        If dlg.ShowDialog = DialogResult.OK Then
                            If dlg.SetObject Is Nothing = False Then
                                p = dlg.SetObject
                                lReplaceLists.Add(New ReplaceInfo(rName, p.Name))
                            End If
                        Else
                            Dim objParam As EventParameter = setObj.EventStartInformation.Item(ObjNum).Events.Item(ParamNum).Parameter
                            Dim eventEditItem As EventParameter.EditEventItem
                            eventEditItem = objParam.lEditListItem(EditNum)
                            Dim newVal As New Param_ObjectInfo
                            newVal.ObjectID = -1
                            newVal.StringTag = ""
                            eventEditItem.setValue = newVal
                            objParam.AcceptEdit(EditNum)

                            Exit Do
                        End If
                    End If
                Loop
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Builds the object reference text. Every edit item in SelectObj mode, on event items whose
    ''' EventID is not 1, yields four lines: object name and the three indexes InUseObjectList uses
    ''' to find it again. Names are written rather than IDs, because IDs change on import.
    ''' </summary>
    Private Function OutUseObjectList(ByVal setObj As MapObjects) As String
        Dim rString As String = ""

        rString &= CMD_STARTOBJ & vbCrLf
        '1列を1つとして保存していく
        Dim i As Integer
        For i = 0 To setObj.EventStartInformation.Count - 1
            Dim eventItem As EventStartList.EventStartListItem = setObj.EventStartInformation.Item(i)

            If eventItem.Events IsNot Nothing Then
                Dim j As Integer
                For j = 0 To eventItem.Events.Count - 1
                    If eventItem.Events.Item(j).EventID <> 1 Then '事前定義イベントでなければ、
                        Dim editList As CounterList(Of EventParameter.EditEventItem)

                        editList = eventItem.Events.Item(j).Parameter.lEditListItem
                        If editList IsNot Nothing Then
                            Dim k As Integer
                            For k = 0 To editList.Count - 1
                                Dim ei As EventParameter.EditEventItem = editList(k)
                                'オブジェクト繋がり
                                If ei.EditMode = EventParameter.EditEventItem.ParamEditMode.SelectObj Then
                                    ' If the cast or the ID lookup throws, the entry is dropped.
                                    ' The name is the first value appended, so an entry is either
                                    ' written whole or not at all.
                                    Try
                                        Dim objParam As Param_ObjectInfo = ei.setValue
                                        Dim getObj As MapObjects = lEditProject.ObjectFileList.SearchIDItem(objParam.ObjectID)
                                        rString &= getObj.Name & vbCrLf
                                        rString &= i & vbCrLf
                                        rString &= j & vbCrLf
                                        rString &= k & vbCrLf
                                    Catch

                                    End Try
                                End If
                                ei = Nothing
                            Next
                        End If
                    End If
                Next
            End If
        Next
        rString &= CMD_ENDOBJ

        Return rString
    End Function

    ''' <summary>
    ''' An old-to-new name pair used by the rename lists during import.
    ''' </summary>
    Public Class ReplaceInfo
        Public OldKey As String
        Public NewKey As String

        Public Sub New(ByVal setOld As String, ByVal setNew As String)
            OldKey = setOld
            NewKey = setNew
        End Sub
    End Class

    ''' <summary>オブジェクトデータの取り込みを行います。</summary>
    ''' <param name="FileName">取り込むオブジェクトファイル名</param>
    ''' <returns>操作を行った場合、TRUE。キャンセルした場合、False</returns>
    Public Function ImportObjects(ByVal FileName As String) As Boolean
        ' Imports the objects listed in a list file, reading the event blocks first and then each
        ' object file. Afterwards it re-links event block names, object IDs, object references,
        ' database references, reserved data addresses and pictures. It returns False when the
        ' file is missing, its version is newer than the application, or the list cannot be read.
        Dim readVersion As Integer, headerSplLen As Integer
        Dim readHeader As String, rSplText As New List(Of String)

        Dim sFile As System.IO.StreamReader

        Dim i As Integer

        Dim AddItemFlag As Boolean = True

        Dim flgOldVersion As Boolean = False
        Dim readLastCodeLine As String = ""

        Dim importfilename As String = System.IO.Path.GetDirectoryName(FileName)

        Dim lNeedImportObjs As New CounterList(Of String)

        Dim lConvertObjLists As New CounterList(Of ReplaceInfo)
        Dim reobj As New CounterList(Of ReplaceInfo)

        '処理していいファイルかチェック
        If System.IO.File.Exists(FileName) = False Then
            Return False
        End If

        ' A fresh picture mapping for this run, shared by every InPicture call below.
        setPicts = New CounterList(Of MadePictInformation)

        sFile = New System.IO.StreamReader(FileName)

        rSplText = New List(Of String)
        i = 0
        readLastCodeLine = ""

        ' ReadLine returns Nothing at end of file, and VB treats Nothing = "" as True. So the loop
        ' stops after ten empty lines or ten reads past the end, keeping every non-empty line.
        Do
            readHeader = sFile.ReadLine
            If readHeader = "" Then
                i += 1
            Else
                rSplText.Add(readHeader)
            End If
            If i = 10 Then Exit Do
        Loop
        sFile.Close()

        ' rSplText never holds empty strings, so this picks its last element, which is treated as
        ' the version line.
        For i = rSplText.Count - 1 To 0 Step -1
            If rSplText(i) <> "" Then
                readLastCodeLine = rSplText(i)
                Exit For
            End If
        Next

        If readLastCodeLine <> "" Then
            ' The last line is split on "/" and the third field is the file version.
            Dim setHeader() As String = LoadCommaCmd.InputSplitCmd("/", readLastCodeLine, 3, headerSplLen)
            If headerSplLen >= 3 Then
                'ファイル読み込み
                Dim thisAppVer As String

                thisAppVer = My.Application.Info.Version.Major & My.Application.Info.Version.Minor & My.Application.Info.Version.Build & My.Application.Info.Version.Revision
                readVersion = CInt(setHeader(2))

                '通常アプリケーションバージョンとファイルのバージョンを比較し、新しい物より古いなら警告を出す。
                If CInt(thisAppVer) < readVersion Then
                    flgOldVersion = True
                    AddItemFlag = False
                End If
            End If
        End If

        If Not flgOldVersion Then
            'イベントブロックの取り込み
            '取り込み前に、参照しているイベントブロックを取り込んでおく必要がある
            Dim readEventItems As New CounterList(Of String)
            Dim rReader As New System.IO.StreamReader(FileName)

            Try
                ' The list format: an optional "[eblock]" line, a count and that many block names,
                ' then one object file name per line. The first empty line, or the end of file,
                ' ends the list.
                Do

                    Dim checkString As String = rReader.ReadLine

                    If checkString = "[eblock]" Then
                        Dim eblockNum As Integer, i2 As Integer
                        eblockNum = CInt(rReader.ReadLine)
                        For i2 = 0 To eblockNum - 1
                            readEventItems.Add(rReader.ReadLine)
                        Next
                        checkString = rReader.ReadLine
                    End If

                    If checkString = "" Then Exit Do
                    lNeedImportObjs.Add(checkString)
                Loop

            Catch ex As Exception
                ' Any parse failure here aborts the whole import before anything is added.
                MessageBox.Show("イベントブロック読み込みリストの取り込みに失敗しました", _
                                 "", _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Finally
                rReader.Close()
                rReader.Dispose()
            End Try

            Dim newb As New EventBlockIO(lEditProject, True, flgConflictMode, flgSameNameMode)

            '=== バイナリファイルを読みつづける
            'オブジェクト対象のイベントブロックを取り込んでいく
            Dim readEventBlocks As New List(Of EventStartList.EventStartListItem)

            newb.StartImport()

            ' Each block is read from "<list folder>\<name>.blk". A path that resolves outside the
            ' list's folder is skipped, and so is a block whose import fails. Renames made while
            ' importing blocks collect in lConvertObjLists.
            For Each ReadFileName In readEventItems
                Dim setNewEvent As EventStartList.EventStartListItem = Nothing
                Dim flgNewEventItem As Boolean = False
                Dim readBlockPath As String = importfilename & "\" & ReadFileName & ".blk"
                If Not IsPathInFolder(importfilename, readBlockPath) Then
                    Continue For
                End If
                Dim lOk As Boolean = newb.ImportBlock(setNewEvent, _
                          readBlockPath, lConvertObjLists)

                If Not lOk Then
                    Continue For
                Else
                    readEventBlocks.Add(setNewEvent)
                End If
            Next

            ' These lists run in parallel: index i of lNewObjects, lConvertobjInfos, lObjCodeLines
            ' and lObjListLines describe the same object. Both adding branches below append to all
            ' four.
            Dim lNewObjects As New CounterList(Of MapObjects)
            Dim lObjCodeLines As New CounterList(Of String)
            Dim lObjListLines As New CounterList(Of String)
            Dim lObjInsideEvLines As New CounterList(Of String)
            Dim lObjDataLinkerInfo As New CounterList(Of DataItemLinkerInfo)
            Dim lObjectLinkMadeItems As New CounterList(Of StageDatabaseItem)
            Dim lConvertobjInfos As New CounterList(Of MadeObjInformation)

            'イベントブロックを読み込んだ後、各ファイルからオブジェクトの取り込みを行う
            For i = 0 To lNeedImportObjs.Count - 1
                Dim readObjFileName As String = IO.Path.GetFileNameWithoutExtension(lNeedImportObjs(i))
                Dim readObjFilePath As String = importfilename & "\" & lNeedImportObjs(i)
                If Not IsPathInFolder(importfilename, readObjFilePath) Then
                    Continue For
                End If
                Dim rFile As New System.IO.FileStream(readObjFilePath, IO.FileMode.Open, IO.FileAccess.Read)
                Dim rReadBinary As New System.IO.BinaryReader(rFile)

                Dim makedObjInfo As New MadeObjInformation
                Dim objDataLinkers As Integer = lObjDataLinkerInfo.Count
                Dim cancelImportFlag As Boolean = False

                ' ImportObj returns True when the object was added. In that case the remaining
                ' sections of its file are read below.
                If ImportObj(False, readObjFileName, rReadBinary, newb, _
                         makedObjInfo, lObjDataLinkerInfo, reobj) Then
                    cancelImportFlag = True '取り込まれたらTrue
                ElseIf SkipObjConnectIs Then 'スキップフラグ立っていたらデータ読み込みしないで情報だけ登録した後、取り込みをスキップする
                    lNewObjects.Add(makedObjInfo.Obj)
                    lConvertobjInfos.Add(makedObjInfo)
                    lObjCodeLines.Add(CMD_ENDEB)
                    lObjListLines.Add(CMD_ENDOBJ)
                End If
                If cancelImportFlag Then
                    Dim di As Integer, ri As Integer, ChkDataItem As Boolean
                    ' Collects the distinct database items, compared by reference, from all linker
                    ' records so far. They are later passed to the enum and object ID fixes.
                    For di = 0 To lObjDataLinkerInfo.Count - 1
                        For ri = 0 To lObjDataLinkerInfo(di).info.Count - 1
                            ChkDataItem = True
                            Dim dtCmp As Integer
                            For dtCmp = 0 To lObjectLinkMadeItems.Count - 1
                                If lObjectLinkMadeItems(dtCmp) Is lObjDataLinkerInfo(di).info(ri).DataItem Then
                                    ChkDataItem = False
                                    Exit For
                                End If
                            Next
                            If ChkDataItem Then
                                lObjectLinkMadeItems.Add(lObjDataLinkerInfo(di).info(ri).DataItem)
                            End If
                        Next
                    Next

                    lNewObjects.Add(makedObjInfo.Obj)
                    lConvertobjInfos.Add(makedObjInfo)
                    ' These two strings are the event-block and object reference texts that
                    ' ExportObject writes after the event data.
                    lObjCodeLines.Add(rReadBinary.ReadString)
                    lObjListLines.Add(rReadBinary.ReadString)

                    ' A False result usually means a picture referenced an image that another
                    ' object carries. The second pass after the loop resolves it.
                    If Not InPicture(makedObjInfo.Obj, rReadBinary) Then
                        makedObjInfo.PictureSettingFailed = True 'このオブジェクトで画像設定が失敗した
                    End If

                    '外部参照データを取り込む
                    If makedObjInfo.Obj.ObjectDataBase IsNot Nothing Then
                        newb.ImportRefDataItemLinker(makedObjInfo.Obj.ObjectDataBase, rReadBinary)
                    End If

                    '取り込んだDBやイベントブロックのコモン一覧をチェック
                    chkInCommonEnumList(makedObjInfo.Obj, readObjFilePath, lObjectLinkMadeItems)

                    makedObjInfo.Obj.EditSaved = False 'DBとイベント設定を行った後のステータスなので、強制的にfalseにする
                End If
                ' For an object that was not imported, the rest of its file is never read.
                rReadBinary.Close()
                rFile.Close()
            Next

            '読み込みに失敗した画像がある場合は、ここで再度画像IDの設定を行う
            For Each tempMadeObj In lConvertobjInfos
                If tempMadeObj.PictureSettingFailed Then
                    InPicture(tempMadeObj.Obj, Nothing)
                End If
            Next

            '=== オブジェクトの取り込みが終了
            newb.EndImport() '取り込み終了

            '取り込み変換情報をもとにオブジェクト取込処理内に存在するオブジェクト操作リスト、イベントブロック名参照箇所を
            'それぞれ置き換える
            For i = 0 To lNewObjects.Count - 1
                ' Event block names are resolved only after every block is imported, so
                ' lConvertObjLists is complete.
                InUseEventBlock(lNewObjects(i), lObjCodeLines(i), lConvertObjLists)
            Next

            '一覧表も変換
            ReplaceObjIdInMadeObj(lConvertobjInfos)

            ReplaceObjIdInEventBlocks(lConvertobjInfos, readEventBlocks)

            'イベントが名前で参照しているオブジェクトを、取り込み先のオブジェクトにつなぐ
            For i = 0 To lNewObjects.Count - 1
                InUseObjectList(lNewObjects(i), lObjListLines(i), reobj)
            Next

            '外部参照データベース内オブジェクト参照箇所の変換を行う
            Dim LinkMadeDatabaseItem As New CounterList(Of StageDatabaseItem)
            LinkMadeDatabaseItem.AddRange(lObjectLinkMadeItems)
            'イベントブロック内のデータアイテムも取得する
            Dim ebStgItem As EventStartList.EventStartListItem
            For Each ebStgItem In readEventBlocks
                If ebStgItem IsNot Nothing Then
                    If ebStgItem.Events IsNot Nothing Then
                        If ebStgItem.Events.Datas IsNot Nothing Then
                            LinkMadeDatabaseItem.AddRange(ebStgItem.Events.Datas.MakeDataItemList)
                        End If
                    End If
                End If
            Next
            ReplaceObjIdInDataBase(LinkMadeDatabaseItem, lConvertobjInfos)

            '各種参照アドレスの修正
            For di = 0 To lObjDataLinkerInfo.Count - 1
                newb.SetReserveDataAddr(lObjDataLinkerInfo(di).StartItem, lObjDataLinkerInfo(di).info)
            Next

            'コマンドラインの処理終了
            For i = 0 To lConvertobjInfos.Count - 1
                lConvertobjInfos(i).Obj.CallEventParam_EndInObjCommonDataItem()
            Next

            '入力バージョンの保存
            Dim setNewObjHash As ObjCompareInfoItem
            Dim tempConvMadeObj As MadeObjInformation
            For Each tempConvMadeObj In lConvertobjInfos
                setNewObjHash = New ObjCompareInfoItem
                setNewObjHash.InputHash = tempConvMadeObj.oldSaveStrHash
                setNewObjHash.SetConvertedObj(tempConvMadeObj.Obj)
                inputObjInfos.ChkandAdd(setNewObjHash)
            Next
            inputObjInfos.Save(inputObjInfosFilePath)
        End If

        ' True unless the version check refused the file, including when some objects were
        ' skipped.
        Return AddItemFlag
    End Function

    ''' <summary>
    ''' True when targetPath resolves inside baseDir. A separator is appended to the base, so "C:\a"
    ''' does not match "C:\ab\x.obj". Case is ignored. Any path error gives False.
    ''' </summary>
    Private Shared Function IsPathInFolder(ByVal baseDir As String, ByVal targetPath As String) As Boolean
        Try
            Dim sep As String = System.IO.Path.DirectorySeparatorChar.ToString()
            Dim fullBase As String = System.IO.Path.GetFullPath(baseDir & "\")
            If Not fullBase.EndsWith(sep) Then fullBase &= sep
            Dim fullTarget As String = System.IO.Path.GetFullPath(targetPath)
            Return fullTarget.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Recursively re-links object references in a database tree. An ObjKindID value matches on old
    ''' ID plus either the old string tag or the "[---]" tag. A PutObj value matches on ID alone,
    ''' through FindObj_OldVal.
    ''' </summary>
    Private Sub ReplaceObjId(ByVal setRootBase As StageDatabase, ByVal MadeObjInfos As CounterList(Of MadeObjInformation))
        Dim checkitem As StageDatabaseItem
        For Each checkitem In setRootBase
            If TypeOf checkitem.Value Is StageData_ObjKindID Then
                Dim baseObj As StageData_ObjKindID = checkitem.Value
                Dim cmpInfo As MadeObjInformation
                For Each cmpInfo In MadeObjInfos
                    If baseObj.ObjectInfo.ObjectID = cmpInfo.oldID And _
                        (baseObj.ObjectInfo.StringTag = cmpInfo.oldStrTag Or _
                         baseObj.ObjectInfo.StringTag = "[---]") Then
                        baseObj.ObjectInfo.ObjectID = cmpInfo.Obj.ID
                        baseObj.ObjectInfo.StringTag = cmpInfo.Obj.StringTag
                    End If
                Next
            End If
            If TypeOf checkitem.Value Is StageData_PutObj Then
                Dim baseObj As StageData_PutObj = checkitem.Value
                Dim chkObjId As Integer = baseObj.PutObjInfo.ReferenceObjectID
                Dim GetPutObj As MapObjects = FindObj_OldVal(chkObjId, MadeObjInfos)
                If GetPutObj IsNot Nothing Then
                    baseObj.PutObjInfo.ReferenceObjectID = GetPutObj.ID
                    baseObj.PutObjInfo.ReferenceObjectStrTag = GetPutObj.StringTag
                End If
            End If
        Next

        Dim childbase As StageDatabase
        For Each childbase In setRootBase.ChildItem
            ReplaceObjId(childbase, MadeObjInfos)
        Next
    End Sub

    ''' <summary>
    ''' Applies the same rules as ReplaceObjId to the flat list of linked items first, then to each
    ''' imported object's database and event data trees.
    ''' </summary>
    Private Sub ReplaceObjIdInDataBase(ByVal MadeDataItems As CounterList(Of StageDatabaseItem), _
                                       ByVal MadeObjInfos As CounterList(Of MadeObjInformation))
        Dim checkitem As StageDatabaseItem
        For Each checkitem In MadeDataItems
            If TypeOf checkitem.Value Is StageData_ObjKindID Then
                Dim baseObj As StageData_ObjKindID = checkitem.Value
                Dim cmpInfo As MadeObjInformation
                For Each cmpInfo In MadeObjInfos
                    If baseObj.ObjectInfo.ObjectID = cmpInfo.oldID And _
                        (baseObj.ObjectInfo.StringTag = cmpInfo.oldStrTag Or _
                         baseObj.ObjectInfo.StringTag = "[---]") Then
                        baseObj.ObjectInfo.ObjectID = cmpInfo.Obj.ID
                        baseObj.ObjectInfo.StringTag = cmpInfo.Obj.StringTag
                    End If
                Next
            End If
            If TypeOf checkitem.Value Is StageData_PutObj Then
                Dim baseObj As StageData_PutObj = checkitem.Value
                Dim chkObjId As Integer = baseObj.PutObjInfo.ReferenceObjectID
                Dim GetPutObj As MapObjects = FindObj_OldVal(chkObjId, MadeObjInfos)
                If GetPutObj IsNot Nothing Then
                    baseObj.PutObjInfo.ReferenceObjectID = GetPutObj.ID
                    baseObj.PutObjInfo.ReferenceObjectStrTag = GetPutObj.StringTag
                End If
            End If
        Next

        Dim mobj As MadeObjInformation
        Dim tevst As EventStartList.EventStartListItem
        For Each mobj In MadeObjInfos
            If mobj.Obj.ObjectDataBase IsNot Nothing Then
                ReplaceObjId(mobj.Obj.ObjectDataBase, MadeObjInfos)
            End If
            For Each tevst In mobj.Obj.EventStartInformation
                If tevst.Events IsNot Nothing AndAlso tevst.Events.Datas IsNot Nothing Then
                    ReplaceObjId(tevst.Events.Datas, MadeObjInfos)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Re-links an If-comparison operand only when it carries an object ID. Other operand kinds are
    ''' left alone.
    ''' </summary>
    Private Sub ReplaceObjID_SetIfParam(ByRef param As IParam_If_Param, ByVal MadeObjInfos As CounterList(Of MadeObjInformation))
        If TypeOf param Is IParamIf_ObjInfo Then
            Dim objIdparam As IParamIf_ObjInfo = param
            Dim getObj As MapObjects = FindObj_OldVal(objIdparam.ObjID, MadeObjInfos)
            If getObj IsNot Nothing Then
                objIdparam.ObjID = getObj.ID
                objIdparam.ObjStrTag = getObj.StringTag
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-links object IDs in one event list. If parameters go through both operands, and
    ''' RaiseEvent goes through its target object. Other parameters go through their SelectObj and
    ''' HitRectSelect edit items, each committed with AcceptEdit. An edit item whose value does not
    ''' cast is skipped silently.
    ''' </summary>
    Private Sub ReplaceObjIdInEventParam(ByVal MadeObjInfos As CounterList(Of MadeObjInformation), ByVal setEventStartItem As EventStartList.EventStartListItem)
        If setEventStartItem.Events IsNot Nothing Then
            Dim ev As EventList.EventListItem
            For Each ev In setEventStartItem.Events
                If TypeOf ev.Parameter Is Param_If Then
                    Dim evParam As Param_If = ev.Parameter
                    ReplaceObjID_SetIfParam(evParam.Compare1, MadeObjInfos)
                    ReplaceObjID_SetIfParam(evParam.Compare2, MadeObjInfos)
                ElseIf TypeOf ev.Parameter Is StageEvent_RaiseEvent.Param_RaiseEvent Then
                    Dim evParam As StageEvent_RaiseEvent.Param_RaiseEvent = ev.Parameter
                    Dim getObj As MapObjects = FindObj_OldVal(evParam.SetEvent.ObjectInfo.ObjectID, MadeObjInfos)
                    If getObj IsNot Nothing Then
                        evParam.SetEvent.ObjectInfo.ObjectID = getObj.ID
                        evParam.SetEvent.ObjectInfo.StringTag = getObj.StringTag
                    End If
                Else
                    Dim editList As CounterList(Of EventParameter.EditEventItem)
                    editList = ev.Parameter.lEditListItem
                    If editList IsNot Nothing Then
                        Dim j As Integer
                        For j = 0 To editList.Count - 1
                            '構造体データばかりではないので、キャストで保存先指定する
                            If editList(j).EditMode = EventParameter.EditEventItem.ParamEditMode.SelectObj Then
                                Try
                                    Dim pObj As Param_ObjectInfo = editList(j).setValue

                                    Dim getObj As MapObjects = FindObj_OldVal(pObj.ObjectID, MadeObjInfos)
                                    If getObj IsNot Nothing Then
                                        Dim NewObjInfo As New Param_ObjectInfo
                                        NewObjInfo.ObjectID = getObj.ID
                                        NewObjInfo.StringTag = getObj.StringTag
                                        editList(j).setValue = NewObjInfo
                                        ev.Parameter.AcceptEdit(j)
                                    End If
                                Catch

                                End Try
                            ElseIf editList(j).EditMode = EventParameter.EditEventItem.ParamEditMode.HitRectSelect Then
                                '座標調整切替
                                Try
                                    Dim pObj As Param_HitRectInfo = editList(j).setValue
                                    Dim getObj As MapObjects = FindObj_OldVal(pObj.ObjID, MadeObjInfos)
                                    If getObj IsNot Nothing Then
                                        pObj.ObjID = getObj.ID
                                        editList(j).setValue = pObj
                                        ev.Parameter.AcceptEdit(j)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub ReplaceObjIdInMadeObj(ByVal MadeObjInfos As CounterList(Of MadeObjInformation))
        Dim MadeObjInfo As MadeObjInformation
        For Each MadeObjInfo In MadeObjInfos
            Dim evst As EventStartList.EventStartListItem
            For Each evst In MadeObjInfo.Obj.EventStartInformation
                ReplaceObjIdInEventParam(MadeObjInfos, evst)
            Next
        Next
    End Sub

    Private Sub ReplaceObjIdInEventBlocks(ByVal MadeObjInfos As CounterList(Of MadeObjInformation), _
                                          ByVal MadeEventBlocks As List(Of EventStartList.EventStartListItem))
        Dim evst As EventStartList.EventStartListItem
        For Each evst In MadeEventBlocks
            ReplaceObjIdInEventParam(MadeObjInfos, evst)
        Next
    End Sub

    ''' <summary>一旦IDで振り分けについては解決</summary>
    Private Function FindObj_OldVal(ByVal oldID As Integer, ByVal MadeObjInfos As CounterList(Of MadeObjInformation)) As MapObjects
        Dim ans As MapObjects = Nothing

        Dim i As Integer
        For i = 0 To MadeObjInfos.Count - 1
            If MadeObjInfos(i).oldID = oldID Then
                ans = MadeObjInfos(i).Obj
            End If
        Next

        Return ans
    End Function

    ''' <summary>
    ''' Two objects count as identical when their full save strings, produced with both flags True,
    ''' are equal.
    ''' </summary>
    Private Function CompareObj(ByVal obj1 As MapObjects, ByVal obj2 As MapObjects) As Boolean
        Dim strA As String = obj1.OutputSaveStr(True, True), strB As String = obj2.OutputSaveStr(True, True)
        Dim ansFlag As Boolean = False

        '変数内データが同じなら、OK
        If strA = strB Then
            ansFlag = True
        End If

        Return ansFlag
    End Function

    Private Sub MadeSkipLinkInfo(ByVal findObj As MapObjects, ByRef setObjInfo As MadeObjInformation)

    End Sub

    ''' <summary>ファイルからの読み込みを行います。</summary>
    ''' <param name="ObjFileName">読み込み対象のファイル名</param>
    ''' <param name="rBin">読み込みを行うバイナリリーダー</param>
    Private Function ImportObj(ByVal StartImportFlag As Boolean, ByVal ObjFileName As String, _
                               ByVal rBin As System.IO.BinaryReader, ByVal DataItemIO As EventBlockIO, _
                               ByRef setObjInfo As MadeObjInformation, ByRef LinkerInfo As CounterList(Of DataItemLinkerInfo), _
                               ByRef RenameList As CounterList(Of ReplaceInfo)) As Boolean
        ' ImportObjects calls this with StartImportFlag False because it brackets the whole run
        ' with StartImport and EndImport itself. The method returns False only when the object is
        ' skipped as a duplicate.
        Dim ExportFlag As Boolean = True
        '開始処理を行っていないなら開始処理
        If StartImportFlag Then
            DataItemIO.StartImport()
        End If

        'オブジェクトの新規作成
        setObjInfo.Obj = lEditProject.ObjectFileList.CreateNewObj(ObjFileName, 1, 1)
        Dim readLine As String
        readLine = rBin.ReadString
        setObjInfo.Obj.InputLoadStr(readLine)

        setObjInfo.oldID = setObjInfo.Obj.ID
        setObjInfo.oldStrTag = setObjInfo.Obj.StringTag
        setObjInfo.Obj.CreateStringTag()
        setObjInfo.MakeOldStrHash()

        ' For each existing object with the same name: in SameNameMode.Check the user decides, and
        ' Yes skips the import. Otherwise content is compared by save string, then by stored
        ' fingerprints. On a content match, ConflictMode.Check asks and SameBlockIsIgnore skips
        ' silently. Any object not skipped is renamed.
        For Each checkObj As MapObjects In lEditProject.ObjectFileList
            Dim isobj As Boolean = False
            If checkObj.Name = setObjInfo.Obj.Name Then
                '一致するオブジェクトがあったら
                Dim sameNameCheckFlag As Boolean = False
                If flgSameNameMode = SameNameMode.Check Then
                    If MessageBox.Show("取り込もうとしたオブジェクトの名称と同一のオブジェクトが既に登録されています。" & vbCrLf & _
                                       "取り込みをスキップしますか？" & vbCrLf & _
                                       "（オブジェクト名：" & checkObj.Name & "）", _
                                       "確認", _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Question, _
                                       MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then isobj = True
                    sameNameCheckFlag = True
                End If

                If Not sameNameCheckFlag Then
                    Dim conflictCheckFlag As Boolean = False

                    If CompareObj(checkObj, setObjInfo.Obj) Then 'In変換前のデータで比較してもOK
                        'strAとstrBが一致した場合、checkObjオブジェクトとsetObjオブジェクトは
                        '文字列化した場合内部データが同じであると見なす
                        conflictCheckFlag = True
                    Else
                        conflictCheckFlag = inputObjInfos.Compare(setObjInfo.Obj, checkObj)
                    End If

                    If conflictCheckFlag Then '内容が一致した場合の挙動
                        If flgConflictMode = ConflictMode.Check Then
                            If MessageBox.Show("取り込もうとしたオブジェクトの内容と同一のオブジェクトが既に登録されています。" & vbCrLf & _
                                               "取り込みをスキップしますか？" & vbCrLf & _
                                               "（オブジェクト名：" & checkObj.Name & "）", _
                                               "確認", _
                                               MessageBoxButtons.YesNo, _
                                               MessageBoxIcon.Question, _
                                               MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then isobj = True
                            sameNameCheckFlag = True 'オブジェクト名称チェックをスキップして、スキップ判定を行う
                        ElseIf flgConflictMode = ConflictMode.SameBlockIsIgnore Then
                            isobj = True
                        Else
                            sameNameCheckFlag = True 'オブジェクト名称チェックをスキップして、既存項目に追加
                        End If
                    End If
                End If

                If isobj Then '該当するオブジェクトがインポート名称から割り当てられたか、内容と一致している
                    'ここでスキップフラグが立っていれば、一致するオブジェクトにLINKする必要があり、
                    '重複したオブジェクト名称、IDの書き換えといった対処法ではなく、新規作成したオブジェクトを含めて破棄する。
                    If SkipObjConnectIs Then
                        ' With the link option, the caller receives the existing object, so the
                        ' old ID maps to that object's ID during re-linking.
                        setObjInfo.Obj = checkObj
                    End If
                    Return False '退避した
                End If

                '振り分けたIDで再格納
                Dim appendStr As String = "(" & Now.ToString("yyyy-MM-dd HH-mm-ss") & ")"
                Dim oldname As String = setObjInfo.Obj.Name
                Dim newname As String = setObjInfo.Obj.Name & appendStr
                setObjInfo.Obj.FileName = ObjFileName & appendStr
                setObjInfo.Obj.Name = newname


                RenameList.Add(New ReplaceInfo(oldname, newname))
            End If
        Next

        ' A project-unique ID replaces the exporter's ID before the object is added. The old ID is
        ' kept in setObjInfo for re-linking.
        setObjInfo.Obj.ID = lEditProject.ObjectFileList.SetID
        lEditProject.ObjectFileList.InitializeIdManages()
        lEditProject.ObjectFileList.Add(setObjInfo.Obj)

        'データベース有効化していれば、データベースを読み込む
        If setObjInfo.Obj.ObjectDatabaseEnable Then
            If setObjInfo.Obj.ObjectDataBase Is Nothing Then
                setObjInfo.Obj.ObjectDataBase = New StageDatabase
            End If
            ' Read only when the loaded object has its database enabled, matching the condition
            ' ExportObject used when writing.
            setObjInfo.Obj.ObjectDataBase.InputLoadStr(rBin.ReadString, False)
        End If

        'イベントブロック呼び出し
        Dim di As Integer
        ' One event-data record per event start item, in the same order ExportObject wrote them.
        ' Items that referenced external data get a linker record for the address fix later in
        ' ImportObjects.
        For di = 0 To setObjInfo.Obj.EventStartInformation.Count - 1
            Dim setDataItemLink As New CounterList(Of EventBlockIO_ReserveDataItem)
            If DataItemIO.ImportDataItemFromEvents(setObjInfo.Obj.EventStartInformation.Item(di), rBin, setDataItemLink) Then '参照されていたら追加
                Dim newDtRs As New DataItemLinkerInfo
                newDtRs.info = setDataItemLink
                newDtRs.StartItem = setObjInfo.Obj.EventStartInformation.Item(di)
                LinkerInfo.Add(newDtRs)
            End If
        Next

        '取り込み予約アドレスを記録
        setObjInfo.Obj.AllSaveReserve()

        '開始処理を行っているなら解除
        If StartImportFlag Then
            DataItemIO.EndImport()
        End If

        Return ExportFlag
    End Function

End Class
