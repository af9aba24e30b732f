' Holds the definition of one placeable map object: size, hit points, color, display text, physics
' and rotation settings, animations, hit rectangles, routes, event triggers and an optional
' per-object database. One constructor reads an existing object file through Load, and the other
' builds a new object from a given width and height without reading any file. InputLoadStr and
' OutputSaveStr read and write the same fixed, line-by-line text layout, so a field added to one
' must be added to the other at the same position. The default trigger list is built before
' loading, because loading replaces or appends trigger entries, and init2 runs last to bind the
' public EventStart_ fields to the final entries. Save writes only when flgEditSaved is False;
' AllSaveReserve and CreateStringTag are what clear that flag.
Imports DxLibDLL
Imports System.IO

<Serializable()>
Public Class MapObjects
    Implements IManageListItem
    Implements IDisposable
    ''' <summary>
    ''' Shared by all instances. Only CreateStringTag uses it, to add a random suffix to the tag.
    ''' </summary>
    Private Shared rnd As New System.Random

    ''' <summary>
    ''' The order of steps matters here. The route list and the default trigger list must exist
    ''' before Load, because InputLoadStr adds routes and replaces trigger entries. The database
    ''' file name must also be set before Load, because Load reads the sidecar database from it. The
    ''' ID passed in is overwritten by the ID stored in the file.
    ''' </summary>
    Public Sub New(getFullFileName As String, getObjectRootPath As String, getID As Integer, setEditMode As Boolean)
        flgEditMode = setEditMode
        ID = getID
        lRoutes = New ObjectRouteList(setEditMode)
        EntryEventStart()
        lFullFileName = getFullFileName
        ObjectRootPath = getObjectRootPath
        lObjectDataBaseFileName = getFullFileName & FN_OBJDB
        Load()
        init2()
    End Sub
    ''' <summary>
    ''' Builds a new object without reading a file. The ID passed in stays, and the database file
    ''' name is derived from the given path. flgEditSaved keeps its initial True, so Save writes
    ''' nothing until AllSaveReserve, CreateStringTag or EditSaved = False marks the object as
    ''' unsaved.
    ''' </summary>
    Public Sub New(getFullFileName As String, getObjectRootPath As String, getWidth As Integer, getHeight As Integer,
                   getID As Integer, setEditMode As Boolean)
        flgEditMode = setEditMode
        lWidth = getWidth
        lHeight = getHeight
        lRoutes = New ObjectRouteList(setEditMode)
        EntryEventStart()
        ID = getID
        lFullFileName = getFullFileName
        ObjectRootPath = getObjectRootPath
        SetObjDataBaseFileName()
        init2()
    End Sub
    Private Sub SetObjDataBaseFileName()
        lObjectDataBaseFileName = lFullFileName & FN_OBJDB
    End Sub
    ''' <summary>
    ''' Appends to the display text rather than replacing it, and raises ChangeShowString with
    ''' AddFlag set to True so that listeners can tell an append apart from other changes.
    ''' </summary>
    Public Sub AddString(setStr As String)
        lShowString &= setStr
        RaiseEvent ChangeShowString(Me, New ChangeShowStringEventArgs(True))
    End Sub

    ''' <summary>
    ''' Creates the default trigger entries, each with a label, an ID constant or literal and False.
    ''' The indented labels are sub-triggers of traffic collision (IDs 6 to 9) and object contact
    ''' (IDs 10 to 13). InputLoadStr later replaces any entry whose ID it finds in the file, so
    ''' these defaults remain only for triggers the file does not contain.
    ''' </summary>
    Private Sub EntryEventStart()
        lEventStartInformation = New EventStartList(flgEditMode)
        With lEventStartInformation
            .Add("いずれかのキーが押下されたとき", 1, False)
            .Add("キーが押された状態から全く押されていない状態に変化したとき", ID_KEYUP, False)
            .Add("通行当たり判定がされたとき", 2, False) '3038
            .Add("    ├(上部当たり判定時)", ID_TRAFFICTOP, False)
            .Add("    ├(下部当たり判定時)", ID_TRAFFICBOTTOM, False)
            .Add("    ├(右部当たり判定時)", ID_TRAFFICRIGHT, False)
            .Add("    └(左部当たり判定時)", ID_TRAFFICLEFT, False)
            .Add("オブジェクト同士が触れたとき", 3, False)
            .Add("    ├(上部当たり判定時)", ID_OBJHITTOP, False)
            .Add("    ├(下部当たり判定時)", ID_OBJHITBOTTOM, False)
            .Add("    ├(右部当たり判定時)", ID_OBJHITRIGHT, False)
            .Add("    └(左部当たり判定時)", ID_OBJHITLEFT, False)
            .Add("オブジェクト同士が当たり判定から外れた瞬間", ID_OBJHITOUT, False)
            .Add("配置オブジェクト発生時", 4, False)
            .Add("常時実行", 5, False)
            .Add("HP0直後の処理", ID_DEATH, False)
        End With
    End Sub
    ''' <summary>
    ''' Binds each public EventStart_ field to whatever lEventStartInformation.Item returns for the
    ''' given key, so the fields refer to the same item objects as the list. It runs from init2
    ''' after loading, so entries that InputLoadStr replaced are the ones bound. Changing the Add
    ''' order, the keys or the ID constants changes which entry each field receives.
    ''' </summary>
    Private Sub EntryEventStartFromList()
        EventStart_PushKey = lEventStartInformation.Item(0)
        EventStart_TrafficHit = lEventStartInformation.Item(2)
        EventStart_ObjectHitOut = lEventStartInformation.Item(ID_OBJHITLEFT)
        EventStart_CreatePutObject = lEventStartInformation.Item(ID_OBJHITRIGHT)
        EventStart_While = lEventStartInformation.Item(ID_KEYUP)
        EventStart_ObjectHit_Left = lEventStartInformation.Item(ID_OBJHITBOTTOM)
        EventStart_ObjectHit_Right = lEventStartInformation.Item(ID_OBJHITTOP)
        EventStart_ObjectHit_Bottom = lEventStartInformation.Item(9)
        EventStart_ObjectHit_Top = lEventStartInformation.Item(8)
        EventStart_ObjectHit = lEventStartInformation.Item(7)
        EventStart_Traffic_Left = lEventStartInformation.Item(6)
        EventStart_Traffic_Right = lEventStartInformation.Item(5)
        EventStart_Traffic_Bottom = lEventStartInformation.Item(4)
        EventStart_Traffic_Top = lEventStartInformation.Item(3)
        EventStart_KeyUp = lEventStartInformation.Item(1)
        EventStart_Death = lEventStartInformation.Item(ID_OBJHITOUT)
    End Sub
    ''' <summary>
    ''' Called last by both constructors. It takes the bare file name from the full path and then
    ''' binds the trigger fields.
    ''' </summary>
    Private Sub init2()
        lFileName = Path.GetFileName(lFullFileName)
        EntryEventStartFromList()
    End Sub
    ''' <summary>
    ''' Runs only when the per-object database is enabled and present. It pulls entries that are new
    ''' in the project-wide database into this object's copy.
    ''' </summary>
    Public Sub SetDataBaseDifference()
        If lObjectDatabaseEnable AndAlso lObjectDatabase IsNot Nothing Then
            lSetDataBaseDiff(Projects.ObjectItemDatabase, lObjectDatabase)
        End If
    End Sub
    ''' <summary>
    ''' Merges additively and recursively. An item of setBase counts as present only when an item of
    ''' setMyBase has both the same ID and the same Name, and otherwise a deep clone is appended.
    ''' For example, base {(1,HP),(2,MP)} against mine {(1,HP),(2,Mana)} appends a clone of (2,MP)
    ''' and keeps (2,Mana). Child databases are matched by ID, then by Name. A matched pair
    ''' recurses, and an unmatched child is cloned in under its own ID only when that ID is at least
    ''' 1. Nothing is ever removed from setMyBase.
    ''' </summary>
    Private Sub lSetDataBaseDiff(setBase As StageDatabase, setMyBase As StageDatabase)
        Dim found As Boolean
        For i As Integer = 0 To setBase.Count - 1
            found = False
            Dim item As StageDatabaseItem = setBase(i)
            For mi As Integer = 0 To setMyBase.Count - 1
                Dim myitem As StageDatabaseItem = setMyBase(mi)
                If item.ID = myitem.ID AndAlso item.Name = myitem.Name Then
                    found = True
                End If
            Next
            If Not found Then
                setMyBase.Add(item.DeepClone)
            End If
        Next
        For ci As Integer = 0 To setBase.ChildItem.Count - 1
            found = False
            Dim child As StageDatabase = setBase.ChildItem(ci)
            For mci As Integer = 0 To setMyBase.ChildItem.Count - 1
                If setBase.ChildItem(ci).ID = setMyBase.ChildItem(mci).ID Then
                    Dim mychild As StageDatabase = setMyBase.ChildItem(mci)
                    If child.Name = mychild.Name Then
                        lSetDataBaseDiff(child, mychild)
                        found = True
                    End If
                End If
            Next
            If Not found AndAlso child.ID >= 1 Then
                setMyBase.ChildItem.Add(child.DeepClone, child.ID)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Marks both the object file and its database as unsaved, so the next Save writes the object
    ''' file and the database save call also sees the changed state.
    ''' </summary>
    Public Sub AllSaveReserve()
        flgEditSaved = False
        If lObjectDatabase IsNot Nothing Then
            lObjectDatabase.DataBaseSaved = False
        End If
    End Sub
    ''' <summary>
    ''' The reader is closed in Finally, so a parse exception from InputLoadStr still releases the
    ''' file and then propagates. The sidecar database is loaded only when the enable flag read from
    ''' the file is True. Otherwise lObjectDatabase keeps its previous value.
    ''' </summary>
    Public Sub Load()
        Dim getFile As New StreamReader(FullFileName)
        Try
            InputLoadStr(getFile.ReadToEnd)
        Finally
            getFile.Close()
            getFile.Dispose()
        End Try
        If lObjectDatabaseEnable Then
            lObjectDatabase = New StageDatabase
            lObjectDatabase.Load(lObjectDataBaseFileName)
        End If
    End Sub
    ''' <summary>
    ''' Writes only when the object is marked unsaved, and it sets the flag before writing. The
    ''' object file receives OutputSaveStr with its defaults, which means the header, ID and string
    ''' tag are included, so the file can be read back by InputLoadStr. The database is saved to the
    ''' sidecar path only if one exists.
    ''' </summary>
    Public Sub Save()
        If Not flgEditSaved Then
            flgEditSaved = True
            Dim setFile As New StreamWriter(FullFileName)
            setFile.Write(OutputSaveStr)
            setFile.Close()
            setFile.Dispose()
            If lObjectDatabase IsNot Nothing Then
                lObjectDatabase.Save(lObjectDataBaseFileName, False, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the object file and the sidecar database file in separate Try blocks, so an error on
    ''' the first deletion does not stop the attempt on the second. Exceptions from either deletion
    ''' are caught here.
    ''' </summary>
    Public Function DeleteObjectFiles() As Boolean
        DeleteObjectFiles = False
        Try
            If System.IO.File.Exists(FullFileName) Then
                System.IO.File.Delete(FullFileName)
            End If
        Catch
            DeleteObjectFiles = False
        End Try
        Try
            If System.IO.File.Exists(lObjectDataBaseFileName) Then
                System.IO.File.Delete(lObjectDataBaseFileName)
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Both calls below pass straight through to the trigger list and keep no state of their own.
    ''' </summary>
    Public Sub CallEventParam_OutObjItem()
        lEventStartInformation.CallEventParam_OutObjItem()
    End Sub
    Public Sub CallEventParam_EndInObjCommonDataItem()
        lEventStartInformation.CallEventParam_EndInObjCommonDataItem()
    End Sub
    ''' <summary>
    ''' Builds the tag by joining the current time text, StopWatcher.timeGetTime and a random number
    ''' from 0 to 999998. It then marks the object unsaved, so the new tag gets written out.
    ''' </summary>
    Public Sub CreateStringTag()
        lStringTag = Now.ToString & StopWatcher.timeGetTime & rnd.Next(999999)
        EditSaved = False
    End Sub
    ''' <summary>
    ''' Reads positionally, so each ReadLine must match the line that OutputSaveStr writes at the
    ''' same place. The first line (the header) is discarded, and the second becomes the ID.
    ''' Malformed numbers or booleans make CInt, CBool or CDec throw.
    ''' </summary>
    Public Sub InputLoadStr(setStr As String)
        Dim getStr As String
        Dim setFile As New StringReader(setStr)
        setFile.ReadLine() '先頭のゴミ
        ID = CInt(setFile.ReadLine)
        lName = setFile.ReadLine '名称
        lWidth = CInt(setFile.ReadLine)
        lHeight = CInt(setFile.ReadLine)
        lHitPoint = CInt(setFile.ReadLine)
        lColorR = CInt(setFile.ReadLine)
        lColorG = CInt(setFile.ReadLine)
        lColorB = CInt(setFile.ReadLine)
        lFreeSizeEnable = CBool(setFile.ReadLine)
        lCategoryTag = setFile.ReadLine   '使ってない
        getStr = setFile.ReadLine
        ' A "(Reserve Space)" line in these two slots leaves the field default in place (None and
        ' True). OutputSaveStr writes real values in these slots.
        If getStr <> "(Reserve Space)" Then
            lOutForceEn = CInt(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> "(Reserve Space)" Then
            lOutCameraActivate = CBool(getStr) '追加
        End If
        ' This slot is always skipped. OutputSaveStr fills it with "(Reserve Space)".
        setFile.ReadLine() 'end 使ってない
        flgWrap = CBool(setFile.ReadLine)
        setFile.ReadLine() 'strstart
        Dim wStr As String = ""
        ' Collects the display text until the CMD_ENDSTR marker and rejoins the lines with
        ' vbNewLine. Reaching the end of the input without the marker throws InvalidDataException.
        ' The separator is added only once wStr is non-empty, so "A", "B" becomes "A" + newline +
        ' "B", while leading blank lines disappear.
        While True     '文字列まで
            getStr = setFile.ReadLine()
            If getStr Is Nothing Then Throw New InvalidDataException()
            If getStr = CMD_ENDSTR Then Exit While
            If wStr <> "" Then
                wStr &= vbNewLine
            End If
            wStr &= getStr
        End While
        lShowString = wStr
        lParentTrafficRectID = CInt(setFile.ReadLine)
        lParentObjectRectID = CInt(setFile.ReadLine)
        lObjectDatabaseEnable = CBool(setFile.ReadLine)
        lAutoKill = CBool(setFile.ReadLine) '追加
        lKindTag = setFile.ReadLine
        ' A file holding the placeholder gets a freshly generated tag. Because CreateStringTag
        ' clears EditSaved, such an object is then pending save.
        getStr = setFile.ReadLine
        If getStr <> "(Reserve Space)" Then
            lStringTag = getStr
        Else
            CreateStringTag()
        End If
        Dim getNo As Integer = 0
        Dim getCount As Integer = 0
        ' Reads animation blocks until a bare "[EOF]". Each block holds the picture ID (passed to
        ' Animations.Add), the name, an "ID,StringTag" line, the next trigger ID and then frame
        ' records ended by their own "[EOF]". The code uses getNo as the index of the animation
        ' just added, so Animations must be empty when parsing starts.
        While True
            getStr = setFile.ReadLine
            If getStr = "[EOF]" Then Exit While
            Animations.Add(CInt(getStr))
            Animations.Item(getNo).Name = setFile.ReadLine
            Dim _
                fx As Integer,
                fy As Integer,
                w As Integer,
                h As Integer,
                cycle As Integer,
                num As Integer
            Dim getLoadAry As String = setFile.ReadLine
            ' LoadCommaCmd reports through getCount how many fields it found. StringTag is set
            ' only when a second field exists, which leaves it untouched for a line like "5,".
            Dim ary As String() = LoadCommaCmd.InputLoadStr(getLoadAry, 2, getCount)
            Animations.Item(getNo).ID = CInt(ary(0))
            If (getCount > 1) Then
                Animations.Item(getNo).StringTag = ary(1)
            End If
            Animations.Item(getNo).NextEventStartID = CInt(setFile.ReadLine)
            Dim i As Integer = 0
            ' Each frame record is 17 lines: number, x, y, width, height, cycle, split flag, four
            ' split lines, loop flag and five reserve lines. The split and loop values belong to
            ' the animation rather than the frame, so every frame overwrites them and the last
            ' frame's values are kept.
            While True
                getStr = setFile.ReadLine
                If getStr = "[EOF]" Then Exit While
                num = CInt(getStr)
                fx = CInt(setFile.ReadLine)
                fy = CInt(setFile.ReadLine)
                w = CInt(setFile.ReadLine)
                h = CInt(setFile.ReadLine)
                cycle = CInt(setFile.ReadLine)
                Animations.Item(getNo).AnimationRects.Add(fx, fy, w, h, cycle, num)
                Animations.Item(getNo).SplitEnable = CBool(setFile.ReadLine)
                Dim splitLine As New ObjectAnimationInfo.SplitLine
                splitLine.XLeft = CInt(setFile.ReadLine)
                splitLine.XRight = CInt(setFile.ReadLine)
                splitLine.YTop = CInt(setFile.ReadLine)
                splitLine.YBottom = CInt(setFile.ReadLine)
                Animations.Item(getNo).PictureSplitLines = splitLine
                ' A "(Reserve Space)" line here leaves LoopPlay at its existing value.
                getStr = setFile.ReadLine '追加　旧Ver.には無い
                If getStr <> "(Reserve Space)" Then
                    Animations.Item(getNo).LoopPlay = CBool(getStr)
                End If
                setFile.ReadLine() 'ereserve1
                setFile.ReadLine() 'ereserve2
                setFile.ReadLine() 'ereserve3
                setFile.ReadLine() 'ereserve4
                setFile.ReadLine() 'ereserve5
                i += 1
            End While
            getNo += 1
        End While
        ' Called once, after every animation has been added.
        Animations.CreateMapId()
        'HitRect
        Dim rectstr As String = ""
        'codeSync ロード 当たり判定
        While True
            getStr = setFile.ReadLine
            If getStr = "[EOF]" Then Exit While
            rectstr = ""
            While True
                getStr = setFile.ReadLine
                If getStr = CMD_RECTEND Then Exit While
                rectstr &= getStr & vbNewLine
            End While
            Dim setRect As New RectInfo(rectstr)
            lHitRects.Add(setRect)
        End While

        Dim bl = True
        Dim str As String = ""
        'Eventstart
        While True
            ' Each stored trigger is parsed into a new item that starts with ID -1. When the list
            ' already has an entry under the parsed ID (one of the defaults), that entry is
            ' replaced and the new item is flagged with IsNotConst = False. An ID the list does
            ' not return an entry for is appended.
            Dim getItem As New EventStartList.EventStartListItem(flgEditMode, -1)
            str = ""
            getStr = ""
            getStr = setFile.ReadLine
            If getStr = "[EOF]" Then Exit While
            While True
                getStr = setFile.ReadLine
                If getStr = CMD_OBJEVENTEND Then Exit While
                str &= getStr & vbNewLine
            End While
            getItem.InputLoadStr(str)
            If lEventStartInformation(getItem.ID) IsNot Nothing Then
                lEventStartInformation(getItem.ID) = getItem
                getItem.IsNotConst = False
            Else
                lEventStartInformation.Add(getItem)
            End If

        End While
        ' Mass, friction and repulsion are parsed with CDec, which uses the current culture, as
        ' does WriteLine when saving them.
        lMass = CDec(setFile.ReadLine)
        FrictionValue = CDec(setFile.ReadLine)
        ReplsionValue = CDec(setFile.ReadLine)
        ' Each route's text runs up to its own "[EOF]", and the route list ends at a further
        ' "[EOF]" or at the end of the input. Each route is added under a placeholder name and
        ' then filled from its own text. ID management is initialized once, after all routes are
        ' in.
        While True
            Dim routestr As String = ""
            getStr = setFile.ReadLine
            If getStr = "[EOF]" Or getStr = Nothing Then Exit While
            routestr &= getStr & vbNewLine
            While True
                getStr = setFile.ReadLine
                If getStr = "[EOF]" Then Exit While
                routestr &= getStr & vbNewLine
            End While
            lRoutes.Add("NewRoute")
            lRoutes.Item(lRoutes.Count - 1).InputLoadStr(routestr)
        End While
        lRoutes.InitializeIdManages()
        ' These trailing fields are optional. In VB, comparing a string with Nothing also treats
        ' an empty string as Nothing, so a missing or blank line keeps the field default (6 for
        ' each maximum velocity, and 0 or False for the rotation settings).
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lMaxVelocityX = CDbl(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lMaxVelocityY = CDbl(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lInitRotateRadian = CDbl(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lRotateEnable = CBool(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lAutoRotEnable = CBool(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lRotateVelocity = CDbl(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lRotateAcceleration = CDbl(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lRotateCenterEnable = CBool(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lRotateCenterX = CDbl(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lRotateCenterY = CDbl(getStr)
        End If
        getStr = setFile.ReadLine
        If getStr <> Nothing Then
            lRotateMaxVelocity = CDbl(getStr)
        End If
        setFile.Close()
        setFile.Dispose()
    End Sub
    ''' <summary>
    ''' Produces the layout that InputLoadStr reads. HeaderIgnore drops the header line, and
    ''' IdTagIgnore drops both the ID line and the string-tag line. Output made with either flag
    ''' shifts every later line, so InputLoadStr cannot read it back. For example, without the ID
    ''' line the name would land where the ID is expected and CInt would fail.
    ''' </summary>
    Public Function OutputSaveStr(Optional HeaderIgnore As Boolean = False, Optional IdTagIgnore As Boolean = False) As String
        Dim setFile As New StringWriter
        If Not HeaderIgnore Then
            setFile.WriteLine(Define.ObjectFileHeader)
        End If
        If Not IdTagIgnore Then
            setFile.WriteLine(ID)
        End If
        setFile.WriteLine(lName)       '名前
        setFile.WriteLine(lWidth)      '画像幅
        setFile.WriteLine(lHeight)     '画像高さ
        setFile.WriteLine(lHitPoint)       'HP
        setFile.WriteLine(lColorR)
        setFile.WriteLine(lColorG)
        setFile.WriteLine(lColorB)
        setFile.WriteLine(lFreeSizeEnable) 'サイズ自由かどうか
        setFile.WriteLine(lCategoryTag) 'カテゴリータグ　ほぼ使わない
        setFile.WriteLine(lOutForceEn) '圏外処理設定
        setFile.WriteLine(lOutCameraActivate)
        ' Placeholder for the slot that InputLoadStr skips after the camera flag.
        setFile.WriteLine("(Reserve Space)")
        setFile.WriteLine(flgWrap)
        setFile.WriteLine(CMD_STARTSTR)
        ' Any newlines inside the text become separate lines, and the loader rejoins them until
        ' CMD_ENDSTR.
        setFile.WriteLine(lShowString)
        setFile.WriteLine(CMD_ENDSTR)
        setFile.WriteLine(lParentTrafficRectID)
        setFile.WriteLine(lParentObjectRectID)
        setFile.WriteLine(lObjectDatabaseEnable)
        setFile.WriteLine(lAutoKill)
        setFile.WriteLine(lKindTag)
        If Not IdTagIgnore Then
            setFile.WriteLine(lStringTag)
        End If
        Dim i As Integer, j As Integer, k As Integer
        For i = 0 To Animations.Count - 1
            setFile.WriteLine(Animations.Item(i).PictureID)
            setFile.WriteLine(Animations.Item(i).Name)
            ' Written as one comma-joined line, which LoadCommaCmd splits on load.
            setFile.WriteLine(Animations.Item(i).ID & "," & Animations.Item(i).StringTag)
            setFile.WriteLine(Animations.Item(i).NextEventStartID)
            ' The split settings and loop flag are repeated in every frame record. An animation
            ' with no frames therefore stores none of them, and they keep their defaults after
            ' reloading.
            For j = 0 To Animations.Item(i).AnimationRects.Count - 1
                setFile.WriteLine(Animations.Item(i).AnimationRects.Item(j).ID)
                setFile.WriteLine(Animations.Item(i).AnimationRects.Item(j).X)
                setFile.WriteLine(Animations.Item(i).AnimationRects.Item(j).Y)
                setFile.WriteLine(Animations.Item(i).AnimationRects.Item(j).Width)
                setFile.WriteLine(Animations.Item(i).AnimationRects.Item(j).Height)
                setFile.WriteLine(Animations.Item(i).AnimationRects.Item(j).FrameCycle)
                setFile.WriteLine(Animations.Item(i).SplitEnable)
                setFile.WriteLine(Animations.Item(i).PictureSplitLines.XLeft)
                setFile.WriteLine(Animations.Item(i).PictureSplitLines.XRight)
                setFile.WriteLine(Animations.Item(i).PictureSplitLines.YTop)
                setFile.WriteLine(Animations.Item(i).PictureSplitLines.YBottom)
                setFile.WriteLine(Animations.Item(i).LoopPlay) '追加　ループ再生有無
                '予約分
                setFile.WriteLine("(Reserve Space)")       'reserve
                setFile.WriteLine("(Reserve Space)")       'reserve
                setFile.WriteLine("(Reserve Space)")       'reserve
                setFile.WriteLine("(Reserve Space)")       'reserve
                setFile.WriteLine("(Reserve Space)")       'reserve
            Next
            setFile.WriteLine("[EOF]")
        Next
        setFile.WriteLine("[EOF]")
        ' Each rectangle's own text is wrapped in start and end markers. On load the start marker
        ' only marks the block, and the end marker closes it.
        For i = 0 To HitRects.Count - 1
            Dim setInfo As RectInfo = HitRects.Item(i)
            setFile.WriteLine(CMD_RECTSTART)
            setFile.WriteLine(setInfo.OutputSaveStr)
            setFile.WriteLine(CMD_RECTEND)
        Next
        setFile.WriteLine("[EOF]")
        ' Only triggers that have events attached are written. Triggers without events are absent
        ' from the file, so after reloading they remain the defaults created by EntryEventStart.
        For Each getitem As EventStartList.EventStartListItem In EventStartInformation
            If getitem.Events IsNot Nothing Then
                setFile.WriteLine(CMD_OBJEVENTSTART)
                setFile.WriteLine(getitem.OutputSaveStr(False))
                setFile.WriteLine(CMD_OBJEVENTEND)
            End If
        Next
        setFile.WriteLine("[EOF]")
        setFile.WriteLine(Mass)
        setFile.WriteLine(FrictionValue)
        setFile.WriteLine(ReplsionValue)
        ' Each route ends with "[EOF]", and a final "[EOF]" closes the list. A route's own text
        ' must therefore not contain a line that is exactly "[EOF]".
        For i = 0 To lRoutes.Count - 1
            setFile.WriteLine(lRoutes.Item(i).OutputSaveStr)
            setFile.WriteLine("[EOF]")
        Next
        setFile.WriteLine("[EOF]")
        ' The trailing values must keep this order, since the loader reads them positionally and
        ' treats a missing line as "keep the default".
        setFile.WriteLine(lMaxVelocityX)
        setFile.WriteLine(lMaxVelocityY)
        setFile.WriteLine(lInitRotateRadian)
        setFile.WriteLine(lRotateEnable)
        setFile.WriteLine(lAutoRotEnable)
        setFile.WriteLine(lRotateVelocity)
        setFile.WriteLine(lRotateAcceleration)
        setFile.WriteLine(lRotateCenterEnable)
        setFile.WriteLine(lRotateCenterX)
        setFile.WriteLine(lRotateCenterY)
        setFile.WriteLine(lRotateMaxVelocity)
        Return setFile.ToString
    End Function
    ''' <summary>
    ''' Carries whether the display text was appended to. AddString always passes True.
    ''' </summary>
    Public Class ChangeShowStringEventArgs
        Private lAddFlag As Boolean = False
        Public ReadOnly Property AddFlag As Boolean
            Get
                Return lAddFlag
            End Get
        End Property
        Public Sub New(setAdd As Boolean)
            lAddFlag = setAdd
        End Sub
    End Class

    Public Event ChangeShowString(ByVal sender As MapObjects, ByVal e As ChangeShowStringEventArgs)

    Public Property RotateMaxVelocity As Double
        Get
            Return lRotateMaxVelocity
        End Get
        Set(ByVal value As Double)
            lRotateMaxVelocity = value
        End Set
    End Property

    Public Property RotateCenterY As Double
        Get
            Return lRotateCenterY
        End Get
        Set(ByVal value As Double)
            lRotateCenterY = value
        End Set
    End Property

    Public Property RotateCenterX As Double
        Get
            Return lRotateCenterX
        End Get
        Set(ByVal value As Double)
            lRotateCenterX = value
        End Set
    End Property

    Public Property RotateCenterEnable As Boolean
        Get
            Return lRotateCenterEnable
        End Get
        Set(ByVal value As Boolean)
            lRotateCenterEnable = value
        End Set
    End Property

    Public Property RotateAcceleration As Double
        Get
            Return lRotateAcceleration
        End Get
        Set(ByVal value As Double)
            lRotateAcceleration = value
        End Set
    End Property

    Public Property RotateVelocity As Double
        Get
            Return lRotateVelocity
        End Get
        Set(ByVal value As Double)
            lRotateVelocity = value
        End Set
    End Property

    Public Property AutoRotEnable As Boolean
        Get
            Return lAutoRotEnable
        End Get
        Set(ByVal value As Boolean)
            lAutoRotEnable = value
        End Set
    End Property

    Public Property InitRotateRadian As Double
        Get
            Return lInitRotateRadian
        End Get
        Set(ByVal value As Double)
            lInitRotateRadian = value
        End Set
    End Property

    Public Property RotateEnable As Boolean
        Get
            Return lRotateEnable
        End Get
        Set(ByVal value As Boolean)
            lRotateEnable = value
        End Set
    End Property

    Public Property StringTag As String
        Get
            Return lStringTag
        End Get
        Set(ByVal value As String)
            lStringTag = value
        End Set
    End Property

    Public Property KindTag As String
        Get
            Return lKindTag
        End Get
        Set(ByVal value As String)
            lKindTag = value
        End Set
    End Property

    Public Property OutCameraActivate As Boolean
        Get
            Return lOutCameraActivate
        End Get
        Set(ByVal value As Boolean)
            lOutCameraActivate = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True makes Save skip writing, and setting it to False makes the next Save
    ''' write both the object file and its database.
    ''' </summary>
    Public Property EditSaved As Boolean
        Get
            Return flgEditSaved
        End Get
        Set(ByVal value As Boolean)
            flgEditSaved = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as the enum, while the file holds its integer value (0 for None, 1 for AddForce, 2
    ''' for ForceIgnore), converted with CInt on load.
    ''' </summary>
    Public Property OutForceEffect As OutForceSettings
        Get
            Return lOutForceEn
        End Get
        Set(ByVal value As OutForceSettings)
            lOutForceEn = value
        End Set
    End Property

    Public Property AutoKill As Boolean
        Get
            Return lAutoKill
        End Get
        Set(ByVal value As Boolean)
            lAutoKill = value
        End Set
    End Property

    Public Property CategoryTag As String
        Get
            Return lCategoryTag
        End Get
        Set(ByVal value As String)
            lCategoryTag = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property

    Public Property ObjectDataBase As StageDatabase
        Get
            Return lObjectDatabase
        End Get
        Set(ByVal value As StageDatabase)
            lObjectDatabase = value
        End Set
    End Property

    ''' <summary>
    ''' Enabling replaces any existing per-object database with a deep clone of the project
    ''' database, marked unsaved. Disabling drops it. InputLoadStr sets the backing field directly
    ''' and does not go through this setter.
    ''' </summary>
    Public Property ObjectDatabaseEnable As Boolean
        Get
            Return lObjectDatabaseEnable
        End Get
        Set(ByVal value As Boolean)
            lObjectDatabaseEnable = value
            If value Then
                lObjectDatabase = Projects.ObjectItemDatabase.DeepClone
                lObjectDatabase.DataBaseSaved = False
            Else
                lObjectDatabase = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Looks up the hit rectangle only for IDs of 1 or more, so the default of -1 yields Nothing.
    ''' Any exception from the lookup is swallowed and also yields Nothing.
    ''' </summary>
    Public ReadOnly Property ParentObjectRect As RectInfo
        Get
            Try
                If lParentObjectRectID >= 1 Then
                    Return lHitRects(lParentObjectRectID)
                End If
            Catch
            End Try
            Return Nothing
        End Get
    End Property

    Public Property ParentTrafficRectID As Integer
        Get
            Return lParentTrafficRectID
        End Get
        Set(ByVal value As Integer)
            lParentTrafficRectID = value
        End Set
    End Property

    Public Property ParentObjectRectID As Integer
        Get
            Return lParentObjectRectID
        End Get
        Set(ByVal value As Integer)
            lParentObjectRectID = value
        End Set
    End Property

    Public Property WrapMode As Boolean
        Get
            Return flgWrap
        End Get
        Set(ByVal value As Boolean)
            flgWrap = value
        End Set
    End Property

    ''' <summary>
    ''' Appends ".obj" when the extension differs, so "enemy" becomes "enemy.obj" and "a.txt"
    ''' becomes "a.txt.obj". The full path is plain concatenation with ObjectRootPath, so the root
    ''' must already end with a separator. The sidecar database name is recomputed from the new
    ''' path.
    ''' </summary>
    Public Property FileName As String
        Get
            Return lFileName
        End Get
        Set(ByVal value As String)
            lFileName = value
            If System.IO.Path.GetExtension(lFileName) <> ".obj" Then
                lFileName &= ".obj"
            End If
            lFullFileName = ObjectRootPath & lFileName
            SetObjDataBaseFileName()
        End Set
    End Property

    Public ReadOnly Property FullFileName As String
        Get
            Return lFullFileName
        End Get
    End Property

    Public Property FreeSizeEnable As Boolean
        Get
            Return lFreeSizeEnable
        End Get
        Set(ByVal value As Boolean)
            lFreeSizeEnable = value
        End Set
    End Property

    Public Property ColorB As Integer
        Get
            Return lColorB
        End Get
        Set(ByVal value As Integer)
            lColorB = value
        End Set
    End Property

    Public Property ColorG As Integer
        Get
            Return lColorG
        End Get
        Set(ByVal value As Integer)
            lColorG = value
        End Set
    End Property

    Public Property ColorR As Integer
        Get
            Return lColorR
        End Get
        Set(ByVal value As Integer)
            lColorR = value
        End Set
    End Property

    ''' <summary>
    ''' Not written to the file, so a loaded object keeps 255 here until it is set.
    ''' </summary>
    Public Property ColorA As Integer
        Get
            Return lColorA
        End Get
        Set(ByVal value As Integer)
            lColorA = value
        End Set
    End Property

    Public Overloads Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property

    Public Property HitPoint As Integer
        Get
            Return lHitPoint
        End Get
        Set(ByVal value As Integer)
            lHitPoint = value
        End Set
    End Property

    Public ReadOnly Property EventStartInformation As EventStartList
        Get
            Return lEventStartInformation
        End Get
    End Property

    Public Property Mass As Decimal
        Get
            Return lMass
        End Get
        Set(ByVal value As Decimal)
            lMass = value
        End Set
    End Property

    Public Property MaxVelocityX As Double
        Get
            Return lMaxVelocityX
        End Get
        Set(ByVal value As Double)
            lMaxVelocityX = value
        End Set
    End Property

    Public Property MaxVelocityY As Double
        Get
            Return lMaxVelocityY
        End Get
        Set(ByVal value As Double)
            lMaxVelocityY = value
        End Set
    End Property


    Public Property ReplsionValue As Decimal
        Get
            Return lRepulsionVal
        End Get
        Set(ByVal value As Decimal)
            lRepulsionVal = value
        End Set
    End Property

    Public Property FrictionValue As Decimal
        Get
            Return lFrictionVal
        End Get
        Set(ByVal value As Decimal)
            lFrictionVal = value
        End Set
    End Property

    Public Property Routes As ObjectRouteList
        Get
            Return lRoutes
        End Get
        Set(ByVal value As ObjectRouteList)
            lRoutes = value
        End Set
    End Property

    Public Property HitRects As ObjectHitRectList
        Get
            Return lHitRects
        End Get
        Set(ByVal value As ObjectHitRectList)
            lHitRects = value
        End Set
    End Property

    Public Property Width As Integer
        Get
            Return lWidth
        End Get
        Set(value As Integer)
            lWidth = value
        End Set
    End Property

    Public Property Height As Integer
        Get
            Return lHeight
        End Get
        Set(value As Integer)
            lHeight = value
        End Set
    End Property

#Region "Eventstart用"

    ''' <summary>
    ''' Each trigger field is paired with the ID constant that EntryEventStart uses when it adds the
    ''' default entry for that trigger.
    ''' </summary>
    Public EventStart_PushKey As EventStartList.EventStartListItem
    Public Const ID_PUSHKEY As Integer = 1
    Public EventStart_TrafficHit As EventStartList.EventStartListItem
    Public Const ID_TRAFFICHIT As Integer = 2
    Public EventStart_Traffic_Top As EventStartList.EventStartListItem
    Public Const ID_TRAFFICTOP As Integer = 6
    Public EventStart_Traffic_Bottom As EventStartList.EventStartListItem
    Public Const ID_TRAFFICBOTTOM As Integer = 7
    Public EventStart_Traffic_Left As EventStartList.EventStartListItem '左当たり
    Public Const ID_TRAFFICLEFT As Integer = 8
    Public EventStart_Traffic_Right As EventStartList.EventStartListItem
    Public Const ID_TRAFFICRIGHT As Integer = 9
    Public EventStart_ObjectHit As EventStartList.EventStartListItem
    Public Const ID_OBJECTHIT As Integer = 3
    Public EventStart_ObjectHit_Top As EventStartList.EventStartListItem 'オブジェクト同士が触れた (自分にHit)
    Public Const ID_OBJHITTOP As Integer = 10
    Public EventStart_ObjectHit_Bottom As EventStartList.EventStartListItem 'オブジェクト同士が触れた (自分にHit)
    Public Const ID_OBJHITBOTTOM As Integer = 11
    Public EventStart_ObjectHit_Left As EventStartList.EventStartListItem 'オブジェクト同士が触れた (自分にHit)
    Public Const ID_OBJHITLEFT As Integer = 12
    Public EventStart_ObjectHit_Right As EventStartList.EventStartListItem 'オブジェクト同士が触れた (自分にHit)
    Public Const ID_OBJHITRIGHT As Integer = 13
    Public EventStart_CreatePutObject As EventStartList.EventStartListItem
    Public Const ID_CREATEPUTOBJ As Integer = 4
    Public EventStart_While As EventStartList.EventStartListItem
    Public Const ID_WHILE As Integer = 5
    Public EventStart_KeyUp As EventStartList.EventStartListItem
    Public Const ID_KEYUP As Integer = 14
    Public EventStart_ObjectHitOut As EventStartList.EventStartListItem
    Public Const ID_OBJHITOUT As Integer = 15
    Public EventStart_Death As EventStartList.EventStartListItem
    Public Const ID_DEATH As Integer = 16
    Public EventStart_CameraIn As EventStartList.EventStartListItem
    Public Const ID_CAMERAIN As Integer = 25
    Public EventStart_CameraOut As EventStartList.EventStartListItem
    Public Const ID_CAMERAOUT As Integer = 26
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Backing fields for the properties. The defaults below are what remain when a file omits the
    ''' optional trailing values or a placeholder slot is found.
    ''' </summary>
    Private lFullFileName As String
    Private lFileName As String
    Private lHitRects As New ObjectHitRectList
    Private lRoutes As ObjectRouteList
    Private flgEditMode As Boolean = False
    Private lHitPoint As Integer = 10
    Public ObjectRootPath As String
    ''' <summary>
    ''' A value of -1 means no parent rectangle is selected. ParentObjectRect treats any value below
    ''' 1 as none.
    ''' </summary>
    Private lParentTrafficRectID As Integer = -1
    Private lParentObjectRectID As Integer = -1
    Private lWidth As Integer
    Private lHeight As Integer
    Private lName As String
    Private lID As Integer
    Private lMass As Decimal = 1
    Private lFrictionVal As Decimal = 0.1D
    Private lRepulsionVal As Decimal = 0
    Private lAutoKill As Boolean = True
    Private lOutCameraActivate As Boolean = True
    Private lKindTag As String = ""
    Private lStringTag As String = ""
    Private lInitRotateRadian As Double = 0
    Private lRotateEnable As Boolean = False
    Private lAutoRotEnable As Boolean = False
    Private lRotateVelocity As Double = 0
    Private lRotateAcceleration As Double = 0
    Private lRotateMaxVelocity As Double = 0
    Private lRotateCenterEnable As Boolean = False
    Private lRotateCenterX As Double = 0
    Private lRotateCenterY As Double = 0
    Private lOutForceEn As OutForceSettings = OutForceSettings.None
    Private lMaxVelocityX As Double = 6
    Private lMaxVelocityY As Double = 6
    Private lFreeSizeEnable As Boolean = False
    Private flgWrap As Boolean = False
    Private lShowString As String = ""
    Private lObjectDatabase As StageDatabase
    Private lObjectDatabaseEnable As Boolean = False
    Private lObjectDataBaseFileName As String '共通データベースファイル名
    Private lCategoryTag As String
    ''' <summary>
    ''' Appended to the full object path, extension included, so "root\enemy.obj" gets the database
    ''' file "root\enemy.obj-ObjectDataBase.sdb".
    ''' </summary>
    Public Const FN_OBJDB As String = "-ObjectDataBase.sdb"
    Public Const CMD_START As String = "[cmdstart]"
    Public Const CMD_END As String = "[cmdend]"
    Public Const CMD_STARTSTR As String = "[cmdstrstart]"
    Public Const CMD_ENDSTR As String = "[cmdstrend]"
    Public Const CMD_CUTANIMSTART As String = "[castart]"
    Public Const CMD_CUTANIMEND As String = "[caend]"
    Public Const CMD_LOCALDBSTART As String = "[ldbstart]"
    Public Const CMD_LOCALDBEND As String = "[ldbend]"
    Public Const CMD_OBJEVENTSTART As String = "[oestart]"
    Public Const CMD_OBJEVENTEND As String = "[oeend]"
    Public Const CMD_RECTSTART As String = "[rectstart]"
    Public Const CMD_RECTEND As String = "[rectend]"
    Public Const CMD_DATABASESTART As String = "[objdbstart]"
    Public Const CMD_DATABASEEND As String = "[objdbend]"
    Public Const CMD_DATABASENONE As String = "[objdbnone]"
    Public Const CMD_USEREVENTSTART As String = "[uestart]"
    Public Const CMD_USEREVENTEND As String = "[uesend]"

    Private lEventStartInformation As EventStartList
    ''' <summary>
    ''' Starts as True, so a newly built object is not written by Save until something marks it
    ''' unsaved.
    ''' </summary>
    Private flgEditSaved As Boolean = True
    Private lColorA As Integer = 255
    Private lColorR As Integer = 255
    Private lColorG As Integer = 255
    Private lColorB As Integer = 255
    Public Enum OutForceSettings
        None
        AddForce
        ForceIgnore
    End Enum
#End Region
#Region "IDisposable Support"
    Private disposedValue As Boolean = False
  ''' <summary>
  ''' Releases the owned lists and the database and clears the references. disposedValue makes a
  ''' second call skip the release block.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
        If ObjectDataBase IsNot Nothing Then
          ObjectDataBase.Dispose()
        End If
        lEventStartInformation.Dispose()
        If Animations IsNot Nothing Then
          Animations.Dispose()
        End If
        If lHitRects IsNot Nothing Then
          lHitRects.Dispose()
        End If
        If lRoutes IsNot Nothing Then
          lRoutes.Dispose()
        End If
        If lObjectDatabase IsNot Nothing Then
          lObjectDatabase.Dispose()
        End If
        If lEventStartInformation IsNot Nothing Then
          lEventStartInformation.Dispose()
        End If

        Animations = Nothing
        lHitRects = Nothing
        lRoutes = Nothing
        lObjectDatabase = Nothing
        lEventStartInformation = Nothing
    End If
    Me.disposedValue = True
  End Sub

  ''' <summary>
  ''' Follows the standard IDisposable pattern, and suppresses finalization because all cleanup runs
  ''' in Dispose(True).
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#Region "オブジェクトアニメーション"
    ''' <summary>
    ''' Filled by InputLoadStr, which indexes newly added animations by count and so needs this list
    ''' to start empty.
    ''' </summary>
    Public Animations As New ObjectAnimationList(True)
#End Region
End Class
