' Lays out and draws text made of single-character items, driven by inline markup in which
' square-bracket tags set font size, color, depth, character speed and offsets, or pull values
' from stage databases. ReadCommand parses a marked-up string in one pass and hands each plain
' text run to SetString, through SetStrBlock, and/or to caller-supplied callbacks. SetString
' places one StringDrawItem per character using running X/Y cursors. Render then draws every item,
' or reveals them one per interval to give a typing effect. After Dispose, Render and InputCommand
' do nothing.
Imports System.Drawing

Public Class StringDrawer
    Implements IDisposable

    ''' <summary>
    ''' Returns the system time in milliseconds; only the timed Render overload uses it, to space
    ''' out character reveals.
    ''' </summary>
    Public Declare Function timeGetTime Lib "WINMM.dll" () As Integer '実時間を取得
    ''' <summary>
    ''' Receives each plain text run that ReadCommand cuts from the source, with the size and color
    ''' in force for it.
    ''' </summary>
    Public Delegate Sub CallSetBlock(ByVal setInfo As StringDrawer.DrawStrEventArgs)
    ''' <summary>
    ''' Receives each data reference found by ReadCommand: the resolved parameter (Nothing when no
    ''' item exists) and the rebuilt tag.
    ''' </summary>
    Public Delegate Sub CallSetDataItem(ByVal setItem As StageEventParam_DataBase, ByVal info As StringDrawer.DrawStrEventArgs)
    ''' <summary>
    ''' Parser states for ReadCommand: None while reading ordinary text, Start right after '[', and
    ''' then one state per command letter until ']'.
    ''' </summary>
    Public Enum CommandState
        None
        Start
        FontSize
        FontColor
        SetDepth
        NonDepth
        RefDataItem
        CharSpeed
        ParamChange
        OffsetX
        OffsetY
    End Enum
    ''' <summary>
    ''' Character items in layout order; the timed Render also uses the index as the reveal order.
    ''' </summary>
    Private lCharItem As New CounterList(Of StringDrawItem)
    ''' <summary>
    ''' Layout cursor: Lf resets X, and Cr moves Y down by the line height plus LineMargin.
    ''' </summary>
    Private lPosCountX, lPosCountY As Integer
    ''' <summary>
    ''' Total height of finished lines; the line in progress is tracked separately in
    ''' lLineMaxHeight.
    ''' </summary>
    Private lMaxHeight As Integer
    Private lLineMaxHeight As Integer = 0
    ''' <summary>
    ''' Largest X the cursor has reached on any line, reported as Width.
    ''' </summary>
    Private lMaxWidth As Integer = 0
    Private lShowDevice As DxDrawSet
    Private flgInitialized As Boolean = False
    ''' <summary>
    ''' How many leading characters the timed Render currently shows.
    ''' </summary>
    Private ShowCursor As Integer = 0
    ''' <summary>
    ''' Depth given to each newly created character item; the d and n tags switch it.
    ''' </summary>
    Private lDepth As StringDrawItem.DrawDepth = StringDrawItem.DrawDepth.Four
    Public refEventParam As EventParameter
    Private flgFirstRender As Boolean = True 'True:字列描画初期状態
    Private lLineMargin As Integer = 0
    Private lRefPutObj As MapPutObject

    Private flgDisposed As Boolean = False '破棄済みフラグ

    Private CODE_CR As Integer = 13 '改行コード
    Private CODE_LF As Integer = 10 '改行コード
    ''' <summary>
    ''' Command letters, read right after '['; everything between the letter and ']' is the
    ''' command's argument.
    ''' </summary>
    Public Const CMD_CALLSET As String = "a"
    Public Const CMD_FONTSIZE As String = "s"
    Public Const CMD_FONTCOLOR As String = "c"
    Public Const CMD_DEPTH As String = "d"
    Public Const CMD_NONDEPTH As String = "n"
    Public Const CMD_REFDATAITEM As String = "r"
    Public Const CMD_CHARSPEED As String = "p"
    Public Const CMD_OFFSETX As String = "x"
    Public Const CMD_OFFSETY As String = "y"

    Public Const CMD_START As String = "["
    Public Const CMD_END As String = "]"

    ''' <summary>
    ''' Database selectors, read as the first character of an r tag's argument. They are checked
    ''' only in SetDataItem, so the 's' here does not clash with the font-size letter.
    ''' </summary>
    Public Const CMD_DATA_SHARE As String = "s"
    Public Const CMD_DATA_EVENT As String = "e"
    Public Const CMD_DATA_OBJ As String = "o"
    Public Const CMD_DATA_HITOBJ As String = "h"
    Public Const CMD_DATA_OBJFROMDB As String = "f"

    ''' <summary>
    ''' Separates the address numbers in an r tag, e.g. the argument s1,2 gives the address {1, 2}.
    ''' </summary>
    Public Const CMD_SEP As String = ","

    ''' <summary>
    ''' Text drawn in place of a data reference whose address resolves to no item.
    ''' </summary>
    Public Const ERRINFO_DATANONE = "[データアイテムが見つかりません]"

    ''' <summary>
    ''' Color.FromArgb(-1) is opaque white, the color text uses until a c tag changes it.
    ''' </summary>
    Private Const DEFAULT_COLOR As Integer = -1    'デフォルト色
    Private Const DEFAULT_SIZE As Integer = 12   'デフォルトサイズ

    ''' <summary>
    ''' Time of the last reveal in the timed Render; zero means nothing has been revealed yet.
    ''' </summary>
    Private OldTime As Integer = 0

    Public Sub New(ByVal setRefPutObj As MapPutObject)
        lRefPutObj = setRefPutObj
    End Sub

    ''' <summary>
    ''' Extra space that Cr adds below each finished line.
    ''' </summary>
    Public Property LineMargin As Integer
        Get
            Return lLineMargin
        End Get
        Set(value As Integer)
            lLineMargin = value
        End Set
    End Property

    Public Property ReferencePutObj As MapPutObject
        Get
            Return lRefPutObj
        End Get
        Set(value As MapPutObject)
            lRefPutObj = value
        End Set
    End Property

    ''' <summary>
    ''' Parameter used to resolve data references when InputCommand is given none.
    ''' </summary>
    Public Property ReferenceEventParam As EventParameter
        Get
            Return refEventParam
        End Get
        Set(value As EventParameter)
            refEventParam = value
        End Set
    End Property

    Public Property Depth As StringDrawItem.DrawDepth
        Get
            Return lDepth
        End Get
        Set(ByVal value As StringDrawItem.DrawDepth)
            lDepth = value
        End Set
    End Property

    Public ReadOnly Property Width() As Integer
        Get
            Return lMaxWidth
        End Get
    End Property

    ''' <summary>
    ''' Counts finished lines plus the line in progress, e.g. two lines of height 12 with LineMargin
    ''' 4 give 16 + 12 = 28.
    ''' </summary>
    Public ReadOnly Property Height() As Integer
        Get
            'ここで言う"Height"は全1行の文字を描画したときの両端からの距離である
            Return lMaxHeight + lLineMaxHeight
        End Get
    End Property

    Public Property CharItem() As CounterList(Of StringDrawItem)
        Get
            Return lCharItem
        End Get
        Set(ByVal Value As CounterList(Of StringDrawItem))
            lCharItem = Value
        End Set
    End Property

    Public Property ShowDevice() As DxDrawSet
        Get
            Return lShowDevice
        End Get
        Set(ByVal Value As DxDrawSet)
            lShowDevice = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the same alpha to every character item; does nothing once Dispose has set the list to
    ''' Nothing.
    ''' </summary>
    Public Sub ChangeAlpha(ByVal val As Integer)
        If lCharItem Is Nothing = False Then
            For i As Integer = 0 To lCharItem.Count - 1
                lCharItem.Item(i).SetAlpha(val)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the tag that ReadCommand reads as a font size, e.g. 20 gives "[s20]".
    ''' </summary>
    Public Shared Function GetFontSizeCommand(ByVal setSize As Integer) As String
        Dim buffer As New System.Text.StringBuilder
        buffer.Append(CMD_START)
        buffer.Append(CMD_FONTSIZE)
        buffer.Append(CStr(setSize))
        buffer.Append(CMD_END)
        Return buffer.ToString
    End Function

    ''' <summary>
    ''' Builds a color tag holding the ARGB value as a signed integer, e.g. -1 gives "[c-1]";
    ''' ReadCommand turns it back into a color with Color.FromArgb.
    ''' </summary>
    Public Shared Function GetFontColorCommand(ByVal setColor As Integer) As String
        Dim buffer As New System.Text.StringBuilder
        buffer.Append(CMD_START)
        buffer.Append(CMD_FONTCOLOR)
        buffer.Append(setColor)
        buffer.Append(CMD_END)
        Return buffer.ToString
    End Function

    ''' <summary>
    ''' Disposes and removes every item and resets the cursors and the reveal count, so new text
    ''' starts at the top left and the typing effect restarts. lLineMaxHeight is kept here;
    ''' ReadCommand zeroes it when it finds the list empty.
    ''' </summary>
    Public Sub Clear()
        If lCharItem Is Nothing = False Then
            For i As Integer = 0 To lCharItem.Count - 1
                lCharItem.Item(i).Dispose()
            Next
            lCharItem.Clear()
        End If
        lPosCountX = 0
        lPosCountY = 0
        lMaxHeight = 0
        lMaxWidth = 0
        flgInitialized = True
        ShowCursor = 0
        flgFirstRender = True
    End Sub

    ''' <summary>
    ''' Sets the lock flag on the existing items only; items created later take the flag
    ''' InputCommand was given.
    ''' </summary>
    Public Sub LockPosition(ByVal Value As Boolean)
        For i As Integer = 0 To lCharItem.Count - 1
            lCharItem.Item(i).SetLock(Value)
        Next
    End Sub

    ''' <summary>
    ''' Draws every character at its stored layout position, shifted by the given offsets.
    ''' </summary>
    Public Sub Render(ByVal OffsetX As Integer, ByVal OffsetY As Integer)
        If flgDisposed = True Then Exit Sub

        For i As Integer = 0 To lCharItem.Count - 1 'シンプルだが、重い
            lCharItem.Item(i).Render(OffsetX + lCharItem(i).X, OffsetY + CInt(lCharItem(i).Y))
        Next
    End Sub

    ''' <summary>
    ''' Typing-effect render. Each call reveals at most one more character, and only once Interval
    ''' milliseconds have passed since the previous reveal; then it draws the revealed prefix. E.g.
    ''' with Interval 50 at 60 frames per second, a character appears about every third frame.
    ''' </summary>
    Public Sub Render(ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal Interval As Integer)
        If flgDisposed = True Then Exit Sub

        Dim GabTime As Integer
        Dim NowTime As Integer = timeGetTime

        ' Once all characters are revealed, this falls back to the full render; the check also
        ' keeps ShowCursor from going past the item count.
        If ShowCursor >= lCharItem.Count Then
            Call Render(OffsetX, OffsetY)
            Exit Sub
        End If

        ' If the subtraction throws, OldTime becomes 0, which forces an immediate reveal below.
        Try
            GabTime = NowTime - OldTime
        Catch
            OldTime = 0
        End Try

        ' OldTime = 0 means no reveal has happened yet, so the first character appears without
        ' waiting.
        If GabTime >= Interval Or OldTime = 0 Then
            OldTime = NowTime
            ShowCursor += 1
        End If

        For i As Integer = 0 To ShowCursor - 1
            lCharItem.Item(i).Render(OffsetX + lCharItem(i).X, OffsetY + CInt(lCharItem(i).Y))
        Next
    End Sub

    ''' <summary>
    ''' Starts a new line: Y and the total height grow by the finished line's height plus
    ''' LineMargin, e.g. 12 + 4 = 16, and the new line starts at height 0.
    ''' </summary>
    Private Sub Cr()
        lPosCountY += lLineMaxHeight + lLineMargin
        lMaxHeight += lLineMaxHeight + lLineMargin
        lLineMaxHeight = 0
    End Sub

    ''' <summary>
    ''' Returns X to the line start and leaves Y alone; a full line break needs Cr and then Lf.
    ''' </summary>
    Private Sub Lf()
        lPosCountX = 0
    End Sub

    ''' <summary>
    ''' Resolves one data reference. The first character of cmd picks the database, and the rest is
    ''' a comma-separated list of integers used as the address. The value comes back as text, and
    ''' its type through retDataType; e.g. "e3" reads address {3} from InsideBase. An unknown first
    ''' character returns "" and leaves both ByRef outputs untouched.
    ''' </summary>
    Public Shared Function SetDataItem(ByVal cmd As String, ByVal EventParam As EventParameter, ByRef retDataType As StageDatabaseItem.DataType, Optional ByRef retDataItem As StageEventParam_DataBase = Nothing) As String
        Dim retStr As String = ""
        Dim sepFrag As Integer = 1      'データタイプ以降の読み取り開始位置
        Dim DataAddress() As Integer
        Dim rEventParam As New StageEventParam_DataBase(Nothing)
        ' cmd needs at least one character, since its first character picks the database below.
        Dim buf As String = cmd.Substring(0, 1)
        Select Case buf
            Case CMD_DATA_SHARE
                rEventParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
            Case CMD_DATA_EVENT
                rEventParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
            Case CMD_DATA_OBJ
                rEventParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe
            Case CMD_DATA_HITOBJ
                rEventParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromHitObj
            Case Else
                Return ""
        End Select
        Dim StrData1 As String = ""
        Dim StrBuf As String = ""
        Dim cList As New CounterList(Of Integer)

        ' Splits the text after the type letter on commas, so "s1,2" collects 1 and then 2. CInt
        ' throws on an empty or non-numeric piece, such as one left by a trailing comma.
        Do Until sepFrag >= cmd.Length
            StrBuf = cmd.Substring(sepFrag, 1)
            If StrBuf = CMD_SEP Then
                cList.Add(CInt(StrData1))
                StrData1 = ""
            Else
                StrData1 = StrData1 & StrBuf
            End If
            sepFrag += 1
        Loop
        ' The last number has no comma after it, so it is added once the loop ends.
        cList.Add(CInt(StrData1))

        ReDim DataAddress(0 To cList.Count - 1)

        For i As Integer = 0 To cList.Count - 1
            DataAddress(i) = cList.Item(i)
        Next

        rEventParam.DataBaseAddress = DataAddress
        rEventParam.ParentEventParameter = EventParam

        ' Only Int, Dbl and Str values become text. For any other type the result stays "" and
        ' retDataType keeps the value passed in, but retDataItem is still set.
        If rEventParam.ReferenceDataItem Is Nothing = False Then
            If rEventParam.ReferenceDataItem.Value.DataTypeIs = StageDatabaseItem.DataType.Int Then
                retStr = CType(rEventParam.ToInteger, String)
                retDataType = StageDatabaseItem.DataType.Int
            ElseIf rEventParam.ReferenceDataItem.Value.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                retStr = CType(rEventParam.ToDouble, String)
                retDataType = StageDatabaseItem.DataType.Dbl
            ElseIf rEventParam.ReferenceDataItem.Value.DataTypeIs = StageDatabaseItem.DataType.Str Then
                retStr = rEventParam.ToString
                retDataType = StageDatabaseItem.DataType.Str
            End If
            retDataItem = rEventParam
        Else
            ' No item exists at the address, so the placeholder text is returned.
            retDataItem = Nothing
            retStr = ERRINFO_DATANONE
        End If
        Return retStr
    End Function

    ''' <summary>
    ''' Parses marked-up text in one pass. Plain characters collect into a run; '[' flushes that run
    ''' to setDrawer and/or CallRead and opens a tag, whose first letter picks the command. The
    ''' characters up to ']' form the argument, which is applied when ']' arrives. E.g. "AB[s20]CD"
    ''' delivers "AB" at size 12 and then "CD" at size 20. setStrDrawer takes the speed and offset
    ''' settings, and setDrawer takes the text and the depth.
    ''' </summary>
    Public Shared Function ReadCommand(ByVal EditMode As Boolean,
                                       ByVal setStrDrawer As StringDrawer,
                                       ByVal setStr As String, ByVal CallRead As CallSetBlock,
                                       ByVal CallDataItemRead As CallSetDataItem,
                                       Optional ByRef setDrawer As StringDrawer = Nothing,
                                       Optional ByVal EventParam As EventParameter = Nothing) As StrDrawReadCmdInfo
        Dim k As Integer = 0
        Dim Strbuf As String = ""
        Dim StrBlock As String = ""
        Dim Size As Integer = DEFAULT_SIZE
        Dim StrColor As Color = Color.FromArgb(DEFAULT_COLOR)
        Dim OldCommandCursor As CommandState = CommandState.None
        Dim CmdBuf As String = ""
        Dim Eflag As Boolean = False    '文字エラーフラグ
        Dim sCursor As Integer = 0 '制御文字読み出し開始位置
        Dim flgSetDepth As Boolean = True
        Dim flgIsMarginSetX As Boolean = False
        Dim flgIsMarginSetY As Boolean = False
        Dim DefaultMargin As Integer = 0
        Dim DefaultOffsetX As Integer = 0
        Dim DefaultOffsetY As Integer = 0

        ' With no parameter given, data references resolve against setDrawer's
        ' ReferenceEventParam.
        If EventParam Is Nothing AndAlso setDrawer Is Nothing = False Then
            EventParam = setDrawer.refEventParam
        End If

        ' A drawer whose list is Nothing, as after Dispose, gets default settings back and no
        ' parsing happens.
        If setStrDrawer Is Nothing = False Then
            If setStrDrawer.lCharItem Is Nothing Then
                Return New StrDrawReadCmdInfo(False, 0, 0, 0)
            End If
            ' An empty drawer starts with no line height, because Clear leaves lLineMaxHeight as
            ' it was.
            If setStrDrawer.lCharItem.Count = 0 Then
                setStrDrawer.lLineMaxHeight = 0
            End If
        End If

        Do
            Eflag = False 'キャラクタリセット
            ' The length is checked on every step because a string data reference can insert text
            ' into setStr during the loop.
            If k = setStr.Length Then Exit Do
            Strbuf = setStr.Chars(k) 'Strに一文字格納

            Select Case Strbuf
                ' '[' always opens a tag, even inside another tag, so a literal '[' cannot be
                ' drawn. The pending run is flushed first with the size and color that were in
                ' force before this tag.
                Case CMD_START
                    OldCommandCursor = CommandState.Start
                    CmdBuf = ""
                    If setDrawer Is Nothing = False Then
                        setDrawer.SetStrBlock(StrBlock, Size, StrColor)
                    End If
                    If CallRead Is Nothing = False Then
                        CallRead(New StringDrawer.DrawStrEventArgs(Size, StrColor, StrBlock, k))
                    End If
                    StrBlock = ""
                    sCursor = k

                ' ']' applies the argument gathered in CmdBuf; outside a tag no case matches and
                ' the ']' is simply dropped.
                Case CMD_END

                    Select Case OldCommandCursor
                        ' '[a]' makes later data references use a copy of the parameter whose own
                        ' object, map and database are replaced by the Called ones, so the
                        ' caller's parameter stays unchanged.
                        Case CommandState.ParamChange
                            '#V1.23b
                            If EventParam Is Nothing = False Then
                                EventParam = EventParam.DeepClone
                                EventParam.PutOneselfObject = EventParam.CalledPutOneselfObject
                                EventParam.Map = EventParam.CalledMap
                                EventParam.EventParamDB = EventParam.CalledEventParamDB
                            End If
                        Case CommandState.FontColor
                            ' The argument is a signed ARGB integer, e.g. "[c-65536]" gives opaque
                            ' red.
                            StrColor = Color.FromArgb(CInt(CmdBuf))
                        Case CommandState.FontSize
                            Size = CInt(CmdBuf)
                        ' The speed goes to the drawer's referenced object and also comes back to
                        ' the caller as ScrDelay.
                        Case CommandState.CharSpeed
                            If setStrDrawer Is Nothing = False Then
                                setStrDrawer.ReferencePutObj.CharSpeed = CInt(CmdBuf)
                            End If
                            DefaultMargin = CInt(CmdBuf)
                        ' The offset applies to each run flushed after this tag and stays on the
                        ' drawer for later InputCommand calls that pass -1.
                        Case CommandState.OffsetX
                            If setStrDrawer Is Nothing = False Then
                                setStrDrawer.StrBlockOffsetX = CInt(CmdBuf)
                            End If
                            DefaultOffsetX = CInt(CmdBuf)
                            flgIsMarginSetX = True
                        Case CommandState.OffsetY
                            If setStrDrawer Is Nothing = False Then
                                setStrDrawer.StrBlockOffsetY = CInt(CmdBuf)
                            End If
                            DefaultOffsetY = CInt(CmdBuf)
                            flgIsMarginSetY = True
                        ' '[d]' and '[n]' set the depth of characters created afterwards; the last
                        ' one read is returned as IsAntiAliasing.
                        Case CommandState.SetDepth
                            If setDrawer Is Nothing = False Then
                                setDrawer.Depth = StringDrawItem.DrawDepth.Four
                            End If
                            flgSetDepth = True
                        Case CommandState.NonDepth
                            If setDrawer Is Nothing = False Then
                                setDrawer.Depth = StringDrawItem.DrawDepth.Mono
                            End If
                            flgSetDepth = False
                        Case CommandState.RefDataItem
                            'データベース参照値
                            Dim DatabaseDrawStr As String = ""
                            Dim DatabaseSetted As StageEventParam_DataBase
                            Dim DatabaseSettedType As StageDatabaseItem.DataType
                            ' Without a parameter no lookup happens, and the reference draws as an
                            ' empty string.
                            If EventParam Is Nothing = False Then
                                DatabaseDrawStr = SetDataItem(CmdBuf, EventParam, DatabaseSettedType, DatabaseSetted)
                            End If
                            ' In run mode a string value is inserted into the source right after
                            ' ']', so it is parsed like typed text and may hold tags of its own.
                            ' Any other value, e.g. an Int 42, is appended to the run as "42". In
                            ' edit mode a string value is not drawn.
                            If DatabaseSettedType = StageDatabaseItem.DataType.Str Then
                                If EditMode = False Then
                                    '#V1.23c
                                    '文字列データのとき、冗長参照することを許可する
                                    setStr = setStr.Insert(k + 1, DatabaseDrawStr)
                                End If
                            Else
                                StrBlock &= DatabaseDrawStr
                            End If
                            ' With a data callback, the run holding the value is reported with the
                            ' rebuilt tag, e.g. "[rs1,2]". It is then cleared, so it is not
                            ' delivered a second time as plain text.
                            If CallDataItemRead Is Nothing = False Then
                                Dim tagStr As String = "[" & CMD_REFDATAITEM & CmdBuf & "]"
                                CallDataItemRead(DatabaseSetted, New StringDrawer.DrawStrEventArgs(Size, StrColor, StrBlock, k, tagStr))
                                StrBlock = ""
                            End If
                    End Select
                    ' Every tag ends here, so text after ']' goes back into the plain run.
                    OldCommandCursor = CommandState.None

                ' A command letter counts as a command only right after '['; anywhere else it is
                ' an ordinary character, e.g. the "s" in "yes".
                Case CMD_REFDATAITEM
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.RefDataItem
                    Else
                        Eflag = True
                    End If
                Case CMD_FONTSIZE
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.FontSize
                    Else
                        Eflag = True
                    End If
                Case CMD_OFFSETX
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.OffsetX
                    Else
                        Eflag = True
                    End If
                Case CMD_OFFSETY
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.OffsetY
                    Else
                        Eflag = True
                    End If
                Case CMD_FONTCOLOR
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.FontColor
                    Else
                        Eflag = True
                    End If
                Case CMD_CALLSET
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.ParamChange
                    Else
                        Eflag = True
                    End If
                Case CMD_CHARSPEED
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.CharSpeed
                    Else
                        Eflag = True
                    End If
                Case CMD_DEPTH
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.SetDepth
                    Else
                        Eflag = True
                    End If
                Case CMD_NONDEPTH
                    If OldCommandCursor = CommandState.Start Then
                        OldCommandCursor = CommandState.NonDepth
                    Else
                        Eflag = True
                    End If
                Case Else
                    Eflag = True
            End Select
            ' Eflag marks a character that is content rather than a command letter. In plain state
            ' it joins the text run, and inside a tag it joins the argument, e.g. the "20" of
            ' "[s20]".
            If Eflag Then
                Select Case OldCommandCursor
                    Case CommandState.None  '通常の文字列ならば、カット文字列に追加
                        StrBlock &= Strbuf
                    Case Else               'コマンドであればコマンドのひとつとして処理する
                        CmdBuf &= Strbuf
                End Select
            End If
            k += 1
        Loop

        ' No '[' follows the last run to flush it, so it is delivered here.
        If StrBlock <> "" Then
            If setDrawer Is Nothing = False Then
                setDrawer.SetStrBlock(StrBlock, Size, StrColor)
            End If
            If CallRead Is Nothing = False Then
                CallRead(New StringDrawer.DrawStrEventArgs(Size, StrColor, StrBlock, k))
            End If
        End If
        ' Mapping by position: the depth flag becomes IsAntiAliasing, the offsets become
        ' XMargin/YMargin, and the speed becomes ScrDelay.
        Dim retInfo As New StrDrawReadCmdInfo(flgSetDepth, DefaultOffsetX, DefaultOffsetY, DefaultMargin)
        retInfo.IsMarginSetX = flgIsMarginSetX
        retInfo.IsMarginSetY = flgIsMarginSetY
        Return retInfo
    End Function

    ''' <summary>
    ''' Replaces every "[r...]" tag in convCmd with its resolved value, e.g. "HP [rs1]" becomes "HP
    ''' " plus the value at address {1} of CommonBase. Replace swaps every copy of a tag at once.
    ''' Scanning then continues over the changed string, so a value that holds a tag is expanded
    ''' too.
    ''' </summary>
    Public Shared Function ConvertDataTagToStr(ByVal convCmd As String, ByVal refParam As EventParameter) As String
        Dim retStr As String = convCmd
        Dim sPos As Integer = 0
        Dim GotCode As String
        Dim DataStr As String
        Dim DataType As StageDatabaseItem.DataType = Nothing
        Do
            ' A tag needs at least '[', 'r' and one more character, so the scan ends when fewer
            ' than three characters remain.
            If sPos + 2 >= retStr.Length Then Exit Do '[r N]最低限の文字数を残してEixt
            GotCode = retStr.Substring(sPos, 2)
            If GotCode = "[r" Then  'データタグであれば値に変換する
                Dim nextPos As Integer = retStr.IndexOf("]", sPos)
                Dim CommandStr As String = retStr.Substring(sPos + 2, nextPos - (sPos + 2))
                DataStr = ""
                DataStr = SetDataItem(CommandStr, refParam, DataType)
                Dim repCode As String = retStr.Substring(sPos, nextPos - sPos + 1)
                retStr = retStr.Replace(repCode, DataStr)
            End If
            sPos += 1
        Loop
        Return retStr
    End Function

    ''' <summary>
    ''' Lays out one run, adding to what is already there, with the offsets and lock flag stored on
    ''' the drawer.
    ''' </summary>
    Private Sub SetStrBlock(ByVal StrBlock As String, ByVal Size As Integer, ByVal StrColor As Color)
        Call SetString(StrBlock, Size, StrColor, False, StrBlockOffsetX, StrBlockOffsetY, StrBlockLock)
    End Sub

    ''' <summary>
    ''' Offsets and lock flag for each run; they persist across InputCommand calls.
    ''' </summary>
    Private StrBlockOffsetX As Integer
    Private StrBlockOffsetY As Integer
    Private StrBlockLock As Boolean

    ''' <summary>
    ''' Draws marked-up text on this drawer. With flgInitialize the old characters are cleared
    ''' first; otherwise the text continues from the current cursor. An offset of -1 keeps the
    ''' previous value, while the lock flag is replaced on every call.
    ''' </summary>
    Public Sub InputCommand(ByVal setStr As String, ByVal flgInitialize As Boolean, Optional ByVal setParam As EventParameter = Nothing, Optional ByVal setOffsetX As Integer = -1, Optional ByVal setOffsetY As Integer = -1, Optional ByVal flgLock As Boolean = False)
        If flgDisposed = True Then Exit Sub

        If flgInitialize = True Then
            Call Clear()
        End If
        If setOffsetX <> -1 Then
            StrBlockOffsetX = setOffsetX
        End If
        If setOffsetY <> -1 Then
            StrBlockOffsetY = setOffsetY
        End If
        StrBlockLock = flgLock
        ' Runs in run mode with no callbacks; this drawer takes both the settings and the layout.
        Call StringDrawer.ReadCommand(False, Me, setStr, Nothing, Nothing, Me, setParam)
    End Sub

    ''' <summary>
    ''' Adds one item for each printable character at the cursor plus the offsets, growing the line
    ''' height and the maximum width as it goes. E.g. starting at X 0, two characters of width 10
    ''' land at X 0 and X 10, leaving the cursor at 20.
    ''' </summary>
    Public Sub SetString(ByVal setStr As String, ByVal setSize As Integer, ByVal setColor As Color, ByVal flgInitializeString As Boolean, Optional ByVal setOffsetX As Integer = 0, Optional ByVal setOffsetY As Integer = 0, Optional flgLock As Boolean = False)
        Dim Strbuf As String
        Dim k As Integer
        Dim flgCR As Boolean
        Dim flgLineHead As Boolean = True
        Dim lCharWidth As Integer = 0
        Dim lineEndFlg As Boolean

        k = 0
        flgCR = False
        lineEndFlg = True
        If flgInitializeString = True Then
            Call Clear()
        End If
        Do
            If k = setStr.Length Then
                Exit Do
            End If
            lineEndFlg = True
            Strbuf = setStr.Chars(k)
            ' A CR ends the line; an LF only returns X to the line start and creates no item.
            If Strbuf = vbCr Then
                flgCR = True
            ElseIf Strbuf = vbLf Then
                Call Lf()
                lineEndFlg = False
            ElseIf Strbuf = vbCrLf Then
                flgCR = True
            End If

            If lineEndFlg = True Then
                If flgCR = True Then
                    ' An empty line has no character to measure, so its height is the font size,
                    ' e.g. a blank line at size 12 moves Y by 12 plus LineMargin.
                    If lLineMaxHeight = 0 Then
                        lLineMaxHeight = setSize
                    End If
                    Call Cr()
                    ' Cr moves down and Lf returns to the left, so a lone CR also starts a fresh
                    ' line.
                    Call Lf()
                    flgLineHead = True
                    flgCR = False
                Else
                    flgLineHead = False
                    Dim OldSet As Boolean = True
                    If lCharItem.Count > k Then
                        If lCharItem.Item(k).X = lPosCountX + setOffsetX And lCharItem.Item(k).Y = lPosCountY + setOffsetY And lCharItem.Item(k).Size = setSize And lCharItem.Item(k).SetChar = Strbuf And lCharItem.Item(k).Color = setColor Then
                            '#V1.23a
                            OldSet = True
                        End If
                    End If
                    ' Each new item takes the current depth and device, and the caller's lock
                    ' flag.
                    If OldSet Then
                        lCharItem.Add(New StringDrawItem(Strbuf, setSize, lPosCountX + setOffsetX, lPosCountY + setOffsetY, setColor, lShowDevice, lDepth))
                        lCharItem.Item(lCharItem.Count - 1).SetLock(flgLock)
                    End If
                    ' The tallest character on the line sets the line's height, which Cr and
                    ' Height later use.
                    If lLineMaxHeight < Math.Abs(lCharItem.Item(lCharItem.Count - 1).CharChip.height) Then
                        lLineMaxHeight = CInt(Math.Abs(lCharItem.Item(lCharItem.Count - 1).CharChip.height))
                    End If

                    ' X advances by the measured width of the character just placed, not by the
                    ' font size.
                    lCharWidth = CInt(Math.Abs(lCharItem.Item(lCharItem.Count - 1).CharChip.width))
                    lPosCountX += lCharWidth

                    If lMaxWidth < lPosCountX Then
                        lMaxWidth = lPosCountX
                    End If
                End If
            End If

            k = k + 1
        Loop

        If lMaxHeight = 0 Then
        End If
        flgFirstRender = False
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Disposes every item and drops the references to the list, device, parameter and object;
        ' flgDisposed then makes Render and InputCommand return at once.
        If Not Me.disposedValue Then
            For i As Integer = 0 To CharItem.Count - 1
                CharItem(i).Dispose()
            Next
            CharItem.Clear()
            lCharItem = Nothing
            lCharItem = Nothing
            lShowDevice = Nothing
            refEventParam = Nothing
            lRefPutObj = Nothing

            flgDisposed = True
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Payload for ReadCommand's callbacks: a text run with its size and color, the source index
    ''' where it was delivered, and, for data references, the rebuilt tag.
    ''' </summary>
    Public Class DrawStrEventArgs

        Private lSize As Integer
        Private lColor As Color
        Private lStrBlock As String
        Private lSetPos As Integer
        Private lCmd As String

        ''' <summary>
        ''' Nothing unless the five-argument constructor was used; ReadCommand uses that constructor
        ''' only for data references.
        ''' </summary>
        Public ReadOnly Property Command As String
            Get
                Return lCmd
            End Get
        End Property

        ''' <summary>
        ''' Index of the '[' or ']' that ended the run, or the source length for the final run.
        ''' </summary>
        Public ReadOnly Property Position As Integer
            Get
                Return lSetPos
            End Get
        End Property

        Public ReadOnly Property Size As Integer
            Get
                Return lSize
            End Get
        End Property

        Public ReadOnly Property StringColor As Color
            Get
                Return lColor
            End Get
        End Property

        Public ReadOnly Property StringBlock As String
            Get
                Return lStrBlock
            End Get
        End Property

        Sub New(ByVal setSize As Integer, ByVal setColor As Color, ByVal setStrBlock As String, ByVal setPosition As Integer)
            lSize = setSize
            lColor = setColor
            lStrBlock = setStrBlock
            lSetPos = setPosition
        End Sub

        Sub New(ByVal setSize As Integer, ByVal setColor As Color, ByVal setStrBlock As String, ByVal setPosition As Integer, ByVal setCmd As String)
            lSize = setSize
            lColor = setColor
            lStrBlock = setStrBlock
            lSetPos = setPosition
            lCmd = setCmd
        End Sub

    End Class

End Class
