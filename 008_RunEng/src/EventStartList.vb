' Keeps a list of named event start entries, each owning an EventList of parameterised events and
' its local Datas store, and converts the list to and from line-based text. On save, each entry is
' wrapped in list-level markers and the list ends with a list-end line. Each entry writes a
' header, one record per event with the parameter text between item-level markers, [EOF], then its
' local data block. Loading reverses this, creating each parameter object from the event id and
' letting it parse its own text. The list's edit-mode flag is passed to the entries, event items
' and parameters it creates.
Imports System.IO
<Serializable()> _
Public Class EventStartList
    Inherits ItemManageList(Of EventStartList.EventStartListItem)
    Implements System.IDisposable

    ''' <summary>
    ''' One start entry: its ID is the list key (IManageListItem), Events holds the events, and the
    ''' flags record the multi-run settings and whether the entry is running.
    ''' </summary>
    Public Class EventStartListItem
        Implements IManageListItem
        Implements IDisposable

        Private lName As String
        Private lId As Integer = -1
        Private lEvents As EventList
        Private flgIsNotConst As Boolean = True
        Private flgMultiRun_Obj As Boolean = False
        Private flgMultiRun_PutObj As Boolean = False
        Private flgRunning As Boolean = False
        ''' <summary>
        ''' Starts as STRTAG_NONE; OutputSaveStr replaces that with a generated tag before writing.
        ''' </summary>
        Private lStringTag As String = STRTAG_NONE
        Private flgEditMode As Boolean

        Public Const STRTAG_NONE As String = "[---none---]"
        ''' <summary>
        ''' Item-level markers differ from the list's [eventstart...] markers, so the list reader
        ''' does not stop inside an entry. A parameter text line that equals [cmdend] would end that
        ''' event's block early.
        ''' </summary>
        Private Const CMD_START As String = "[cmdstart]"
        Private Const CMD_END As String = "[cmdend]"
        Private Const CMD_LOCALDBSTART As String = "[ldbstart]"
        Private Const CMD_LOCALDBEND As String = "[ldbend]"
        Private Const CMD_BLOCKMODE As String = "[blockm]"
        Private Const CMD_COMMODE As String = "[comm]"
        Public Property StringTag As String
            Get
                Return lStringTag
            End Get
            Set(ByVal value As String)
                lStringTag = value
            End Set
        End Property


        ''' <summary>
        ''' lEvents is Nothing until Events is set or InputLoadStr or OutputSaveStr runs, so this property throws on
        ''' a new item.
        ''' </summary>
        Public Property CameraOutEnable() As Boolean
            Get
                Return lEvents.OutCameraEnable
            End Get
            Set(ByVal value As Boolean)
                lEvents.OutCameraEnable = value
            End Set
        End Property
        Public ReadOnly Property Running() As Boolean
            Get
                ' Changed only by SetRunEnable and EndEvent; nothing in this class checks it
                ' against the MultiRun flags.
                Return flgRunning
            End Get
        End Property

        Public Property MultiRunEnable_Obj() As Boolean
            Get
                Return flgMultiRun_Obj
            End Get
            Set(ByVal value As Boolean)
                flgMultiRun_Obj = value
            End Set
        End Property
        Public Property MultiRunEnable_PutObj() As Boolean
            Get
                Return flgMultiRun_PutObj
            End Get
            Set(ByVal value As Boolean)
                flgMultiRun_PutObj = value
            End Set
        End Property

        ''' <summary>
        ''' setEditMode is passed to each EventListItem and parameter created in InputLoadStr; an Id
        ''' of -1 means no id has been given yet.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean, Optional ByVal Id As Integer = -1)
            lId = Id
            flgEditMode = setEditMode
        End Sub
        Public Sub EndEvent()
            flgRunning = False
        End Sub

        Public Sub SetRunEnable()
            flgRunning = True
        End Sub
        Public Sub CreateStringTag()
            lStringTag = CommonProc.CreateStrTag.CreateStringTag
        End Sub
        Public Sub CallEventParam_OutObjItem()
            ' Forwards the hook to each event's parameter in list order, and does nothing when
            ' Events was never set.
            If lEvents Is Nothing Then
                Exit Sub
            End If
            For i As Integer = 0 To lEvents.Count - 1
                lEvents.Item(i).Parameter.OutObjItem()
            Next
        End Sub
        Public Sub CallEventParam_EndInObjCommonDataItem()
            ' Same forwarding as above for the end-of-common-data hook, also skipped when Events
            ' is Nothing.
            If lEvents Is Nothing Then
                Exit Sub
            End If
            For i As Integer = 0 To lEvents.Count - 1
                lEvents.Item(i).Parameter.EndInObjCommonDataItem()
            Next
        End Sub
        ''' <summary>
        ''' Writes, unless IgnoreId: "id,IsNotConst". Then the name, a fixed "0", both MultiRun
        ''' flags and the camera flag. Then, unless IgnoreId, the string tag. Then the event
        ''' records, [EOF], and the local data between [ldbstart] and [ldbend]. InputLoadStr always
        ''' reads the id and tag lines, so only output with IgnoreId False has the layout it
        ''' expects.
        ''' </summary>
        Public Function OutputSaveStr(Optional ByVal IgnoreId As Boolean = False) As String

            Dim wstr As String = ""
            If lEvents Is Nothing Then
                ' A new item gets an empty EventList here, so it saves with no event records and
                ' Events stays set afterwards.
                lEvents = New EventList
                lEvents.ListID = lId
            End If
            If IgnoreId = False Then
                wstr = wstr & lId & "," & flgIsNotConst & vbCrLf
            End If


            wstr = wstr + lName & vbCrLf
            wstr = wstr & "0" & vbCrLf 'バックアップ
            wstr = wstr & flgMultiRun_Obj & vbCrLf
            wstr = wstr & flgMultiRun_PutObj & vbCrLf
            wstr = wstr & lEvents.OutCameraEnable & vbCrLf
            ' A tag is generated even when IgnoreId leaves it out, so the item keeps a tag from
            ' its first save onward.
            If lStringTag = STRTAG_NONE Then
                CreateStringTag()
            End If
            If IgnoreId = False Then
                wstr = wstr + lStringTag & vbCrLf
            End If
            ' Normal events write EventID, ID, NextRunQuick, BreakPoint and RunEnable. Block
            ' records write -1, ID, NextRunQuick, BreakPoint, "blockId,blockTag" and RunEnable.
            ' Both wrap the parameter text in [cmdstart]/[cmdend] with a newline after it, so
            ' empty text still takes one line.
            For i As Integer = 0 To lEvents.Count - 1
                If lEvents.Item(i).EventID <> -1 Then
                    wstr = wstr & lEvents.Item(i).EventID & vbCrLf
                    wstr = wstr & lEvents.Item(i).ID & vbCrLf
                    wstr = wstr & lEvents.Item(i).NextRunQuick & vbCrLf
                    wstr = wstr & lEvents.Item(i).BreakPoint & vbCrLf
                    wstr = wstr & lEvents.Item(i).RunEnable & vbCrLf
                    wstr = wstr & CMD_START & vbCrLf
                    wstr = wstr + lEvents.Item(i).Parameter.OutputSaveStr & vbCrLf
                    wstr = wstr & CMD_END & vbCrLf
                Else
                    wstr = wstr + CType(-1, String) & vbCrLf
                    wstr = wstr & lEvents.Item(i).ID & vbCrLf
                    wstr = wstr & lEvents.Item(i).NextRunQuick & vbCrLf
                    wstr = wstr & lEvents.Item(i).BreakPoint & vbCrLf
                    wstr = wstr & lEvents.Item(i).InsideEventBlockID & "," & lEvents.Item(i).InsideEventBlockStrTag & vbCrLf
                    wstr = wstr & lEvents.Item(i).RunEnable & vbCrLf
                    wstr = wstr & CMD_START & vbCrLf
                    wstr = wstr + lEvents.Item(i).Parameter.OutputSaveStr & vbCrLf
                    wstr = wstr & CMD_END & vbCrLf
                End If
            Next
            wstr = wstr + "[EOF]" & vbCrLf

            wstr = wstr + CMD_LOCALDBSTART & vbCrLf
            wstr = wstr + lEvents.Datas.OutputSaveStr(False) & vbCrLf
            wstr = wstr + CMD_LOCALDBEND
            Return wstr
        End Function
        ''' <summary>
        ''' Replaces Events with a new EventList and reads the layout of OutputSaveStr(False) line
        ''' by line. Flag and number lines use Visual Basic implicit conversion from text, so a line
        ''' that is not True/False or a number throws.
        ''' </summary>
        Public Sub InputLoadStr(ByRef setStr As String)
            Dim mStr As New StringReader(setStr)
            Dim lStr As String
            Dim widx As Integer
            Dim itemCount As Integer
            Dim rStr, wStr As String
            wStr = ""
            lEvents = New EventList

            ' Header "id,IsNotConst": with a single field, IsNotConst keeps its current value,
            ' which is True for a new item.
            Dim dumy() As String = LoadCommaCmd.InputLoadStr(mStr.ReadLine, 2, itemCount)
            lId = dumy(0)
            If itemCount > 1 Then
                flgIsNotConst = CType(dumy(1), Boolean)
            End If
            lName = mStr.ReadLine
            mStr.ReadLine() '"0"を取り除き（バックアップ用）
            flgMultiRun_Obj = mStr.ReadLine()
            flgMultiRun_PutObj = mStr.ReadLine()
            lEvents.OutCameraEnable = CType(mStr.ReadLine, Boolean)
            lStr = mStr.ReadLine
            ' The placeholder line "(Reserve Space)" leaves the current tag in place, which is
            ' STRTAG_NONE for a new item.
            If lStr <> "(Reserve Space)" Then
                lStringTag = lStr
            End If

            '---------------------------
            Do While True
                Dim rEventId As Integer
                Dim idxVal As Integer = -1
                Dim rIdx As Boolean
                Dim sBreakPoint As Boolean = False
                Dim rInsideEventBlockIDTag As String = ""

                Dim rRunEnable As Boolean
                Dim wItem As EventList.EventListItem
                Dim rParam As EventParameter
                rIdx = False

                lStr = mStr.ReadLine
                If lStr = "[EOF]" Then
                    '読み込み完了
                    Exit Do
                Else
                    rEventId = lStr
                    ' Field order mirrors OutputSaveStr: widx is the item ID and rIdx is
                    ' NextRunQuick. The final ReadLine skips the [cmdstart] marker.
                    If rEventId <> -1 Then
                        widx = mStr.ReadLine
                        rIdx = mStr.ReadLine
                        sBreakPoint = mStr.ReadLine
                        rRunEnable = mStr.ReadLine
                        mStr.ReadLine()
                    Else
                        widx = mStr.ReadLine
                        rIdx = mStr.ReadLine
                        sBreakPoint = mStr.ReadLine
                        '内部ID
                        Dim cmds() As String
                        ' A lone field sets only the block id. The writer always emits the comma,
                        ' so an empty tag arrives as two fields with an empty second part and is
                        ' then not assigned.
                        cmds = mStr.ReadLine.Split(",")
                        If cmds.Length = 1 Then
                            idxVal = CType(cmds(0), Integer)
                        ElseIf cmds.Length > 1 Then
                            idxVal = CType(cmds(0), Integer)
                            rInsideEventBlockIDTag = cmds(1)
                        End If

                        rRunEnable = mStr.ReadLine
                        mStr.ReadLine()
                    End If

                    wItem = New EventList.EventListItem(widx, flgEditMode)
                    wItem.RunEnable = rRunEnable
                    wItem.NextRunQuick = rIdx
                    wItem.BreakPoint = sBreakPoint
                    If rInsideEventBlockIDTag <> "" Then
                        wItem.InsideEventBlockStrTag = rInsideEventBlockIDTag
                    End If
                    rStr = ""
                    wStr = ""
                    Dim cntFlg As Boolean = True

                    ' Collects parameter lines up to [cmdend], joined by CrLf without a trailing
                    ' one. E.g. lines "a" and "b" give "a"+CrLf+"b", and the single empty line
                    ' written for empty text gives "".
                    Do While True
                        rStr = mStr.ReadLine
                        If rStr = CMD_END Then

                            ' -1 marks an event block, which always loads as
                            ' Param_EventBlockDBChange. Any other id is looked up in
                            ' EventEngine.EventDB to create that event's parameter type, so the id
                            ' must exist there. The parameter parses its text before the item is
                            ' added.
                            If rEventId <> -1 Then
                                rParam = EventEngine.EventDB(rEventId).RunEventObject.CreateParamObject(flgEditMode)
                            Else
                                rParam = New Param_EventBlockDBChange(flgEditMode)
                            End If

                            rParam.InputLoadStr(wStr)
                            wItem.Parameter = rParam
                            wItem.EventID = rEventId
                            wItem.InsideEventBlockID = idxVal
                            lEvents.Add(wItem, True)
                            Exit Do
                        Else
                            If cntFlg Then
                                cntFlg = False
                            Else

                                wStr = wStr + vbCrLf
                            End If
                            wStr = wStr + rStr
                        End If
                    Loop
                End If
            Loop
            Dim dbstr As String = ""
            lStr = ""
            lStr = mStr.ReadLine
            ' The local data block is optional; without [ldbstart] the new EventList keeps the
            ' Datas it starts with. Each line is collected with a trailing CrLf before Datas
            ' parses it.
            If lStr = CMD_LOCALDBSTART Then
                Do While True
                    lStr = mStr.ReadLine
                    If lStr = CMD_LOCALDBEND Then
                        Exit Do
                    Else
                        dbstr = dbstr + lStr & vbCrLf
                    End If
                Loop
                lEvents.Datas.InputLoadStr(dbstr, False)
            End If

            ' Set after loading so the EventList's ListID matches the id read from the header.
            lEvents.ListID = lId
            mStr.Close()
            mStr.Dispose()

        End Sub

        Public Property IsNotConst() As Boolean
            Get
                Return flgIsNotConst
            End Get
            Set(ByVal value As Boolean)
                flgIsNotConst = value
            End Set
        End Property


        Public Property Name() As String
            Get
                Return lName
            End Get
            Set(ByVal value As String)
                lName = value
            End Set
        End Property
        Public Property Events() As EventList
            Get
                Return lEvents
            End Get
            Set(ByVal value As EventList)
                lEvents = value
            End Set
        End Property
        Public Property ID() As Integer Implements IManageListItem.ID
            Get
                Return lId
            End Get
            Set(ByVal value As Integer)
                lId = value
            End Set
        End Property

#Region "IDisposable Support"
        Private disposedValue As Boolean ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' With disposing True the events go to CheckAndDispose. On both paths the reference is
            ' dropped, and later calls do nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    If lEvents IsNot Nothing Then
                        lEvents.CheckAndDispose()
                    End If
                End If
                lEvents = Nothing
            End If
            Me.disposedValue = True
        End Sub

        ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
        Public Sub Dispose() Implements IDisposable.Dispose
            ' このコードは変更しないでください。上の Dispose(disposing As Boolean) にクリーンアップ コードを記述します。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region


    End Class
    Public Shadows Sub Add(ByVal setStartItem As EventStartListItem)
        ' IDs below 1, including the default -1, are replaced from SetID; an ID of 1 or more is
        ' kept. InputLoadStr calls MyBase.Add instead, so loaded entries keep the ids read from
        ' text.
        If setStartItem.ID < 1 Then
            setStartItem.ID = SetID()
        End If
        MyBase.Add(setStartItem)
    End Sub

    Public Shadows Sub Add(ByVal setName As String, Optional ByVal sID As Integer = -1, Optional ByVal setConstEnable As Boolean = True)
        ' SetID is called even when sID is given, and sID then overrides it; setConstEnable is
        ' stored as IsNotConst.
        Dim wItem As New EventStartListItem(flgEditMode, SetID)
        If sID <> -1 Then
            wItem.ID = sID
        End If

        wItem.IsNotConst = setConstEnable
        wItem.Name = setName
        MyBase.Add(wItem)
    End Sub
    ''' <summary>
    ''' Writes OutputSaveStr to FileName, replacing any existing file; WriteLine adds a final
    ''' newline after the list-end marker.
    ''' </summary>
    Public Sub Save(ByVal FileName As String)
        Dim wText As String = OutputSaveStr()
        Dim mStr As New StreamWriter(FileName)
        mStr.WriteLine(wText)
        mStr.Close()
        mStr.Dispose()
    End Sub

    ''' <summary>
    ''' Returns False only when the file is missing. Otherwise it appends the loaded entries to
    ''' those already in the list, clearing nothing, and returns True. Read and parse errors
    ''' propagate.
    ''' </summary>
    Public Function Load(ByVal FileName As String) As Boolean
        If System.IO.File.Exists(FileName) = False Then
            Return False
        End If
        Dim mStr As New StreamReader(FileName)

        InputLoadStr(mStr.ReadToEnd())
        mStr.Close()
        mStr.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Each entry is wrapped in the list-level markers and the text ends with the list-end marker,
    ''' so an empty list produces just that marker. Two entries give start, text, end, start, text,
    ''' end, then the list-end marker.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim wstr As String = ""
        For Each lItem As EventStartListItem In Me
            wstr = wstr & CMD_START & vbCrLf
            wstr = wstr + lItem.OutputSaveStr() & vbCrLf
            wstr = wstr & CMD_END & vbCrLf
        Next
        wstr = wstr & EVENTLIST_END
        Return wstr
    End Function

    Public Function SearchItemFromName(ByVal setName As String) As EventStartListItem
        Dim resItem As EventStartListItem = Nothing
        For Each wItem As EventStartListItem In Me
            If wItem.Name = setName Then
                resItem = wItem
                Exit For
            End If
        Next
        Return resItem

    End Function
    ''' <summary>
    ''' Reads entry blocks until the list-end line. The first line of each block is taken as the
    ''' start marker without checking it. The lines up to the end marker, each with a CrLf, go to a
    ''' new entry. When set, WaitInfo.SetSendVal gets 0, then the count of entries read before each
    ''' block; e.g. two entries send 0, 0, 1, 2.
    ''' </summary>
    Public Sub InputLoadStr(ByRef setStr As String)
        Dim mStr As New StringReader(setStr)
        Dim xStr As String = ""
        Dim lStr As String = ""

        Dim itemNum As Integer = 0

        If WaitInfo.SetSendVal IsNot Nothing Then
            WaitInfo.SetSendVal(0)
        End If
        Do While True
            If WaitInfo.SetSendVal IsNot Nothing Then
                WaitInfo.SetSendVal(itemNum)
            End If
            lStr = mStr.ReadLine
            If lStr = EVENTLIST_END Then
                Exit Do
            Else
                xStr = ""
                Do While True
                    lStr = mStr.ReadLine
                    If lStr = CMD_END Then
                        ' Created with id 0, which the entry's own header then overwrites.
                        Dim lItem As New EventStartListItem(flgEditMode, 0)
                        lItem.InputLoadStr(xStr)
                        MyBase.Add(lItem)
                        Exit Do
                    Else
                        xStr = xStr & lStr & vbCrLf
                    End If
                Loop
            End If
            itemNum = itemNum + 1
        Loop
        mStr.Close()
        mStr.Dispose()
    End Sub

    Sub New(ByVal setEditMode As Boolean)
        flgEditMode = setEditMode
    End Sub

    Public Sub CallEventParam_OutObjItem()
        For i As Integer = 0 To Me.Count - 1
            Me.Item(i).CallEventParam_OutObjItem()
        Next
    End Sub
    Public Sub CallEventParam_EndInObjCommonDataItem()
        For i As Integer = 0 To Me.Count - 1
            Me.Item(i).CallEventParam_EndInObjCommonDataItem()
        Next
    End Sub
    ''' <summary>
    ''' Public instance fields, so changing them alters only this list's save and load markers; they
    ''' must stay different from the item-level markers.
    ''' </summary>
    Public CMD_START As String = "[eventstartcmdstart]"
    Public CMD_END As String = "[eventstartcmdend]"
    Public EVENTLIST_END As String = "[eventstartlistend]"
    Private flgEditMode As Boolean = False


#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' With disposing True each entry is disposed and its slot set to Nothing, leaving Count
        ' unchanged; otherwise nothing is released.
        If Not Me.disposedValue Then
            If disposing Then
                For i As Integer = 0 To Me.Count - 1
                    If Me.Item(i) IsNot Nothing Then
                        Me.Item(i).Dispose()
                    End If
                    Me.Item(i) = Nothing
                Next
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードは変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region


End Class
