' Keeps the stage editor's general settings and shortcut keys as shared state, and stores them in
' three text files in a Settings folder under the application's startup path. Load reads the
' general settings line by line. Then, only while the per-screen key list is empty, it reads the
' per-screen key tables and applies saved key overrides to the fixed editor key buttons. Save
' writes the same files back in the same order. Per-screen tables are ShortcutKeyInfo objects
' found by screen name, each holding name-to-key ShortcutKeyItem pairs; the editor buttons are
' ShortcutKeyButton objects matched on load by ID.
Option Explicit On
Option Strict On
Imports System.Windows

Public Class EditInformation
    Private Shared lShowDebugWindow As Boolean = True
    Private Shared lSendDebugMsg As Boolean = True
    Private Shared flgAutoSave As Boolean = True
    ''' <summary>
    ''' Editor key buttons: the third argument marks a Ctrl combination and the fourth is the ID
    ''' that saved lines in short2.set are matched against, so changing an ID separates a button
    ''' from its saved key.
    ''' </summary>
    Public Shared Key_Del As New ShortcutKeyButton("削除", Forms.Keys.Delete, False, 1)
    Public Shared KeyC_New As New ShortcutKeyButton("新規作成", Forms.Keys.N, True, 2)
    Public Shared KeyC_Copy As New ShortcutKeyButton("コピー", Forms.Keys.C, True, 3)
    Public Shared KeyC_Paste As New ShortcutKeyButton("貼りつけ", Forms.Keys.V, True, 4)
    Public Shared KeyC_Undo As New ShortcutKeyButton("元に戻す", Forms.Keys.Z, True, 5)
    Public Shared KeyC_Save As New ShortcutKeyButton("保存", Forms.Keys.S, True, 6)
    Public Shared KeyC_AllSel As New ShortcutKeyButton("全選択", Forms.Keys.A, True, 7)
    Public Shared KeyC_Edit As New ShortcutKeyButton("編集", Forms.Keys.E, True, 8)
    Public Shared Key_Help As New ShortcutKeyButton("ヘルプ表示", Forms.Keys.F1, False, 9)
    Public Shared Key_Refresh As New ShortcutKeyButton("更新", Forms.Keys.F5, False, 11)
    Public Shared Key_Run As New ShortcutKeyButton("ゲーム実行", Forms.Keys.F8, False, 12)
    Public Shared KeyC_Event_CommentOut As New ShortcutKeyButton("選択イベントの無効化", Forms.Keys.K, True, 10)
    Public Shared KeyC_Event_CommentDel As New ShortcutKeyButton("選択イベントの有効化", Forms.Keys.U, True, 13)

    ''' <summary>
    ''' Save creates this folder if it is absent, and both Load paths skip a file that does not
    ''' exist, which keeps the defaults declared here.
    ''' </summary>
    Private Shared SetFilePath As String = Forms.Application.StartupPath & "\Settings\"
    Private Shared SetFileName As String = "EditInformation.set"
    Private Shared SetFullFileName As String = SetFilePath & SetFileName
    ''' <summary>
    ''' shortcutkey.set holds the per-screen ShortcutKeyInfo tables; short2.set holds one
    ''' comma-separated line per editor key button.
    ''' </summary>
    Private Shared SetShortcutKeyFileName_UI As String = "shortcutkey.set"
    Private Shared SetShortcutKeyFullFileName_UI As String = SetFilePath & SetShortcutKeyFileName_UI
    Private Shared SetShortcutKeyFileName As String = "short2.set"
    Private Shared SetShortcutKeyFullFileName As String = SetFilePath & SetShortcutKeyFileName

    ''' <summary>
    ''' Markers framing each ShortcutKeyInfo block in shortcutkey.set; the EOF marker ends the list,
    ''' and reading also stops at the end of the stream.
    ''' </summary>
    Private Const CMD_SHORTKEYLIST_START As String = "[shortcutkeylist_start]"
    Private Const CMD_SHORTKEYLIST_END As String = "[shortcutkeylist_end]"
    Private Const CMD_SHORTKEYLIST_EOF As String = "[skeof]"

    Private Shared lPictureEditAppPath As String
    Private Shared lSoundFolder As String = ""
    Private Shared lProjectFolder As String = ""
    Private Shared lPictureFolder As String = ""
    Private Shared lObjectImportFolder As String = ""
    ''' <summary>
    ''' lShortcutKeyList holds the per-screen tables, kept to one entry per screen name when added
    ''' through RegistKey; lEditShortcutKeys is the ordered list of editor key buttons filled by
    ''' MakeShortcutList.
    ''' </summary>
    Private Shared lShortcutKeyList As New RunEng.CounterList(Of ShortcutKeyInfo)
    Public Shared lEditShortcutKeys As New RunEng.CounterList(Of ShortcutKeyButton)

    Public Shared Property PictureFolder() As String
        Get
            Return lPictureFolder
        End Get
        Set(ByVal Value As String)
            lPictureFolder = Value
        End Set
    End Property

    Public Shared Property ObjectImportFolder() As String
        Get
            Return lObjectImportFolder
        End Get
        Set(ByVal Value As String)
            lObjectImportFolder = Value
        End Set
    End Property

    Public Shared Property ProjectFolder() As String
        Get
            Return lProjectFolder
        End Get
        Set(ByVal Value As String)
            lProjectFolder = Value
        End Set
    End Property

    Public Shared Property SoundFolder() As String
        Get
            Return lSoundFolder
        End Get
        Set(ByVal Value As String)
            lSoundFolder = Value
        End Set
    End Property

    Public Shared Property SendDebugMsgEnable() As Boolean
        Get
            Return lSendDebugMsg
        End Get
        Set(ByVal Value As Boolean)
            lSendDebugMsg = Value
        End Set
    End Property

    Public Shared Property ShortcutKeyList() As RunEng.CounterList(Of ShortcutKeyInfo)
        Get
            Return lShortcutKeyList
        End Get
        Set(ByVal Value As RunEng.CounterList(Of ShortcutKeyInfo))
            lShortcutKeyList = Value
        End Set
    End Property

    Public Shared Property AutoSave() As Boolean
        Get
            Return flgAutoSave
        End Get
        Set(ByVal Value As Boolean)
            flgAutoSave = Value
        End Set
    End Property

    Public Shared Property ShowDebugWindow() As Boolean
        Get
            Return lShowDebugWindow
        End Get
        Set(ByVal Value As Boolean)
            lShowDebugWindow = Value
        End Set
    End Property

    Public Shared Property PictureEditAppPath() As String
        Get
            Return lPictureEditAppPath
        End Get
        Set(ByVal Value As String)
            lPictureEditAppPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the button list only when it is empty, so repeated calls add no duplicates. The two
    ''' title-only entries (last argument True, Keys.None, ID 0) separate the basic keys from the
    ''' event-editing keys, and this order is the line order written to short2.set.
    ''' </summary>
    Public Shared Sub MakeShortcutList()
        If lEditShortcutKeys.Count = 0 Then
            With lEditShortcutKeys
                .Add(New ShortcutKeyButton("基本設定", Forms.Keys.None, False, 0, True))
                .Add(Key_Del)
                .Add(KeyC_New)
                .Add(KeyC_Copy)
                .Add(KeyC_Paste)
                .Add(KeyC_Undo)
                .Add(KeyC_Save)
                .Add(KeyC_AllSel)
                .Add(KeyC_Edit)
                .Add(Key_Help)
                .Add(Key_Run)
                .Add(New ShortcutKeyButton("イベント編集設定", Forms.Keys.None, False, 0, True))
                .Add(KeyC_Event_CommentOut)
                .Add(KeyC_Event_CommentDel)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Line order must match Save exactly: picture editor path, three Booleans as written by CStr,
    ''' then the sound, picture, project and import folders. An empty or missing line keeps the
    ''' current value, since Nothing compares equal to an empty string and CBool of an empty string
    ''' would throw. The key files are read only while no per-screen table is loaded, so a second
    ''' Load appends nothing.
    ''' </summary>
    Public Shared Sub Load()
        Dim loadData As String
        If IO.File.Exists(SetFullFileName) Then
            Dim sr As New IO.StreamReader(SetFullFileName)
            lPictureEditAppPath = sr.ReadLine
            loadData = sr.ReadLine
            If loadData <> "" Then
                lShowDebugWindow = CBool(loadData)
            End If
            loadData = sr.ReadLine
            If loadData <> "" Then
                flgAutoSave = CBool(loadData)
            End If
            loadData = sr.ReadLine
            If loadData <> "" Then
                lSendDebugMsg = CBool(loadData)
            End If
            loadData = sr.ReadLine
            If loadData <> "" Then
                lSoundFolder = loadData
            End If
            loadData = sr.ReadLine
            If loadData <> "" Then
                lPictureFolder = loadData
            End If
            loadData = sr.ReadLine
            If loadData <> "" Then
                lProjectFolder = loadData
            End If
            loadData = sr.ReadLine
            If loadData <> "" Then
                lObjectImportFolder = loadData
            End If
            sr.Close()
            sr.Dispose()
        End If
        If lShortcutKeyList.Count = 0 Then
            LoadShortcutKey()
        End If
    End Sub

    ''' <summary>
    ''' Creates the Settings folder first so that this file and the key files written by
    ''' SaveShortcutkey can be created; each value goes on its own line in the order Load reads
    ''' them.
    ''' </summary>
    Public Shared Sub Save()
        If IO.Directory.Exists(SetFilePath) = False Then
            IO.Directory.CreateDirectory(SetFilePath)
        End If
        Dim sw As New IO.StreamWriter(SetFullFileName)
        sw.WriteLine(lPictureEditAppPath)
        sw.WriteLine(CStr(lShowDebugWindow))
        sw.WriteLine(CStr(flgAutoSave))
        sw.WriteLine(CStr(lSendDebugMsg))
        sw.WriteLine(lSoundFolder)
        sw.WriteLine(lPictureFolder)
        sw.WriteLine(lProjectFolder)
        sw.WriteLine(lObjectImportFolder)
        sw.Close()
        sw.Dispose()
        SaveShortcutkey()
    End Sub

#Region "KEYINPUTSETTING"
    ''' <summary>
    ''' Linear search that returns the first table whose UIName equals setName, or Nothing when none
    ''' does. SearchShortcutItem and SearchShortcutNameFromKey call members on the result, so they
    ''' expect the screen to be registered.
    ''' </summary>
    Public Shared Function SearchShortcutListFromUIName(ByVal setName As String) As ShortcutKeyInfo
        Dim item As ShortcutKeyInfo = Nothing
        For Each wItem As ShortcutKeyInfo In lShortcutKeyList
            If wItem.UIName = setName Then
                item = wItem
                Exit For
            End If
        Next
        Return item
    End Function

    ''' <summary>
    ''' Returns the key bound to KeyName in that screen's table, or Keys.None when the name is not
    ''' listed.
    ''' </summary>
    Public Shared Function SearchShortcutItem(ByVal setUIName As String, ByVal KeyName As String) As Forms.Keys
        Dim Key As Forms.Keys = Forms.Keys.None
        Key = SearchShortcutListFromUIName(setUIName).SearchKeyFromName(KeyName)
        Return Key
    End Function

    ''' <summary>
    ''' Reverse lookup: returns the name of the first item bound to Key on that screen, or an empty
    ''' string when no item uses it.
    ''' </summary>
    Public Shared Function SearchShortcutNameFromKey(ByVal setUIName As String, ByVal Key As Forms.Keys) As String
        Dim wstr As String = ""
        wstr = SearchShortcutListFromUIName(setUIName).SearchKeyFromKeyCode(Key)
        Return wstr
    End Function

    ''' <summary>
    ''' True when the screen has no table or its table holds a different number of items than
    ''' ItemCount. For example, a stored table of 5 items checked against 6 gives True, while equal
    ''' counts give False even if the names differ.
    ''' </summary>
    Public Shared Function IsUpdateKey(ByVal UIName As String, ByVal ItemCount As Integer) As Boolean
        Dim flgUpdate As Boolean = False
        Dim wInfo As ShortcutKeyInfo = SearchShortcutListFromUIName(UIName)
        If wInfo Is Nothing Then
            flgUpdate = True
        Else
            If wInfo.KeyList.Count <> ItemCount Then
                flgUpdate = True
            End If
        End If
        Return flgUpdate
    End Function

    ''' <summary>
    ''' Removes every table with the same UIName before adding, so the list keeps at most one table
    ''' per screen and the new one takes the last position.
    ''' </summary>
    Public Shared Sub RegistKey(ByVal setItem As ShortcutKeyInfo)
        Do
            Dim wItem As ShortcutKeyInfo = SearchShortcutListFromUIName(setItem.UIName)
            If wItem Is Nothing Then
                Exit Do
            End If
            lShortcutKeyList.Remove(wItem)
        Loop
        lShortcutKeyList.Add(setItem)
    End Sub

    ''' <summary>
    ''' Reads shortcutkey.set in blocks. The first line of a block is taken as the start marker
    ''' without being checked; the following lines are gathered with newlines up to the end marker
    ''' and passed to ShortcutKeyInfo.InputLoadStr. A block cut off by end of file is dropped.
    ''' </summary>
    Private Shared Sub LoadShortcutKey()
        Dim loadStr As String
        Dim dataStr As String
        If IO.File.Exists(SetShortcutKeyFullFileName_UI) Then
            Dim sr As New IO.StreamReader(SetShortcutKeyFullFileName_UI)
            Do
                dataStr = ""
                loadStr = sr.ReadLine
                If loadStr Is Nothing OrElse loadStr = CMD_SHORTKEYLIST_EOF Then
                    Exit Do
                End If
                Do
                    loadStr = sr.ReadLine
                    If loadStr Is Nothing Then Exit Do
                    If loadStr = CMD_SHORTKEYLIST_END Then
                        'load開始
                        Dim wB As New ShortcutKeyInfo
                        wB.InputLoadStr(dataStr)
                        lShortcutKeyList.Add(wB)
                        Exit Do
                    Else
                        dataStr &= loadStr & vbNewLine
                    End If

                Loop
            Loop
            sr.Close()
            sr.Dispose()
        End If
        ' Builds the default buttons before overrides are applied. Each comma line in short2.set
        ' is then parsed and its key copied onto every button with the same ID; only the key is
        ' taken from the file, so names and Ctrl and title flags stay as set in code. The =
        ' Nothing test also ends reading at an empty line, and lines beyond the button count are
        ' skipped.
        MakeShortcutList()
        If IO.File.Exists(SetShortcutKeyFullFileName) Then
            Dim ListI As Integer = 0
            Dim sr As New IO.StreamReader(SetShortcutKeyFullFileName)
            Do
                loadStr = sr.ReadLine
                If loadStr = Nothing Then Exit Do
                If ListI < lEditShortcutKeys.Count Then
                    Dim TempK As New ShortcutKeyButton(loadStr)
                    For ButtonI As Integer = 0 To lEditShortcutKeys.Count - 1
                        If lEditShortcutKeys.Item(ButtonI).ID = TempK.ID Then
                            lEditShortcutKeys.Item(ButtonI).KeyInfo = TempK.KeyInfo
                        End If
                    Next
                End If
                ListI += 1

            Loop
            sr.Close()
            sr.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes each table between the start and end markers, followed by the EOF marker, in the
    ''' layout LoadShortcutKey reads. It then writes one Name,key,ID line per editor button in list
    ''' order, relying on Save having created the Settings folder.
    ''' </summary>
    Private Shared Sub SaveShortcutkey()
        Dim sw As New IO.StreamWriter(SetShortcutKeyFullFileName_UI)
        For i As Integer = 0 To lShortcutKeyList.Count - 1
            sw.WriteLine(CMD_SHORTKEYLIST_START)
            sw.WriteLine(lShortcutKeyList.Item(i).OutputSaveStr)
            sw.WriteLine(CMD_SHORTKEYLIST_END)
        Next
        sw.WriteLine(CMD_SHORTKEYLIST_EOF)
        sw.Close()
        sw.Dispose()
        Dim sw2 As New IO.StreamWriter(SetShortcutKeyFullFileName)
        For i As Integer = 0 To lEditShortcutKeys.Count - 1
            sw2.WriteLine(lEditShortcutKeys.Item(i).OutputSaveStr)
        Next
        sw2.Close()
        sw2.Dispose()
    End Sub

#End Region
End Class

''' <summary>
''' One screen's shortcut table: a UIName plus an ordered list of name-to-key items, with lookups in
''' both directions and a marker-based text form.
''' </summary>
Public Class ShortcutKeyInfo
    Private lUIName As String
    Private lKeyList As New RunEng.CounterList(Of ShortcutKeyItem)
    ''' <summary>
    ''' Pairs a lookup name with a Keys value. Its saved form is two lines, the name and then the
    ''' key as an integer, so Keys.Delete is stored as 46.
    ''' </summary>
    Class ShortcutKeyItem
        Dim lfindName As String
        Dim lKey As System.Windows.Forms.Keys

        Public Property Key() As System.Windows.Forms.Keys
            Get
                Return lKey
            End Get
            Set(ByVal Value As System.Windows.Forms.Keys)
                lKey = Value
            End Set
        End Property

        Public Property findName() As String
            Get
                Return lfindName
            End Get
            Set(ByVal Value As String)
                lfindName = Value
            End Set
        End Property

        Public Sub New(ByVal setName As String, ByVal setKey As Forms.Keys)
            lfindName = setName
            lKey = setKey
        End Sub

        Public Sub New()
        End Sub

        Public Function OutputSaveStr() As String
            Dim SaveStr As String = ""
            SaveStr &= lfindName & vbNewLine & CType(lKey, Integer)
            Return SaveStr
        End Function

        ''' <summary>
        ''' Reads exactly the two lines OutputSaveStr writes; the second must be an integer or CInt
        ''' throws.
        ''' </summary>
        Public Sub InputLoadStr(ByVal setStr As String)
            Dim sr As New IO.StringReader(setStr)
            lfindName = sr.ReadLine()
            lKey = CType(CInt(sr.ReadLine()), Forms.Keys)
        End Sub
    End Class

    Public ReadOnly Property UIName() As String
        Get
            Return lUIName
        End Get
    End Property

    Public Property KeyList() As RunEng.CounterList(Of ShortcutKeyItem)
        Get
            Return lKeyList
        End Get
        Set(ByVal Value As RunEng.CounterList(Of ShortcutKeyItem))
            lKeyList = Value
        End Set
    End Property

    Public Sub New(ByVal Name As String)
        lUIName = Name
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The first match wins, so if names repeat, the earliest item's key is returned; Keys.None is
    ''' returned when the name is absent.
    ''' </summary>
    Public Function SearchKeyFromName(ByVal setName As String) As Forms.Keys
        Dim Key As Forms.Keys = Forms.Keys.None
        For Each item As ShortcutKeyItem In lKeyList
            If item.findName = setName Then
                Key = item.Key
                Exit For
            End If
        Next
        Return Key
    End Function

    Public Function SearchKeyFromKeyCode(ByVal Key As System.Windows.Forms.Keys) As String
        Dim keyName As String = ""
        For Each item As ShortcutKeyItem In lKeyList
            If item.Key = Key Then
                keyName = item.findName
                Exit For
            End If
        Next
        Return keyName
    End Function

    ''' <summary>
    ''' Markers around each item block and at the end of the table inside the text a ShortcutKeyInfo
    ''' produces.
    ''' </summary>
    Private Const CMD_KEYSTART As String = "[shkeystart]"
    Private Const CMD_KEYEND As String = "[shkeyend]"
    Private Const CMD_END As String = "[shkeylistend]"

    ''' <summary>
    ''' Layout: the UIName line, then for each item the start marker, the item's two lines and the
    ''' end marker, then the list-end marker with no trailing newline (the caller's WriteLine adds
    ''' it).
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim SaveStr As String = ""
        SaveStr &= lUIName & vbNewLine
        For i As Integer = 0 To lKeyList.Count - 1
            SaveStr &= CMD_KEYSTART & vbNewLine
            SaveStr &= lKeyList.Item(i).OutputSaveStr & vbNewLine
            SaveStr &= CMD_KEYEND & vbNewLine
        Next
        SaveStr &= CMD_END
        Return SaveStr
    End Function

    ''' <summary>
    ''' Reads UIName, then repeatedly takes one line. The list-end marker stops the loop; any other
    ''' line is treated as an item start marker, and the lines after it up to the item end marker go
    ''' to ShortcutKeyItem.InputLoadStr. Loaded items are appended to the existing KeyList rather
    ''' than replacing it.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New IO.StringReader(setStr)
        Dim LoadStr As String
        lUIName = sr.ReadLine
        Dim dataStr As String = ""
        LoadStr = ""
        Do
            dataStr = ""
            LoadStr = sr.ReadLine
            If LoadStr = CMD_END Then
                Exit Do
            End If
            Do
                LoadStr = sr.ReadLine
                If LoadStr = CMD_KEYEND Then
                    'load開始
                    Dim wB As New ShortcutKeyItem
                    wB.InputLoadStr(dataStr)
                    lKeyList.Add(wB)
                    Exit Do
                Else
                    dataStr &= LoadStr & vbNewLine
                End If

            Loop
        Loop
    End Sub
End Class

''' <summary>
''' One editor key setting, saved as a single line Name,key,ID; for example, Key_Del gives its name,
''' 46 and 1. CtrlEn and flgTitleOnly are not part of the saved line.
''' </summary>
Public Class ShortcutKeyButton
    Public KeyInfo As Forms.Keys
    Public Name As String
    Public CtrlEn As Boolean
    Public flgTitleOnly As Boolean = False
    Public ID As Integer = -1
    Public Sub New(ByVal setName As String, ByVal setKeyInfo As Forms.Keys, ByVal setCtrlEn As Boolean, ByVal setID As Integer, Optional ByVal setTitle As Boolean = False)
        KeyInfo = setKeyInfo
        flgTitleOnly = setTitle
        Name = setName
        CtrlEn = setCtrlEn
        ID = setID
    End Sub

    Public Sub New(ByVal setStr As String)
        InputLoadStr(setStr)
    End Sub

    ''' <summary>
    ''' Requests three comma fields from RunEng.LoadCommaCmd and uses them as name, key integer and
    ''' ID. A button built this way keeps CtrlEn and flgTitleOnly False.
    ''' </summary>
    Public Sub InputLoadStr(ByVal str As String)
        Dim loadstr As String()
        Dim useNum As Integer
        loadstr = RunEng.LoadCommaCmd.InputLoadStr(str, 3, useNum)
        Name = loadstr(0)
        KeyInfo = CType(CInt(loadstr(1)), Forms.Keys)
        ID = CInt(loadstr(2))
    End Sub

    Public Function OutputSaveStr() As String
        Dim Str As String
        Str = Name & "," & CInt(KeyInfo) & "," & ID
        Return Str
    End Function
End Class

''' <summary>
''' The mouse button state passed to SizeChangedChecker; None ends a handle drag.
''' </summary>
Public Enum EditPushedButton
    MainButton
    SubButton
    None
End Enum

Public Enum ConflictMode
    SameBlockIsIgnore
    Check
    AllInput
End Enum

Public Enum SameNameMode As Integer
    All
    Check
End Enum
