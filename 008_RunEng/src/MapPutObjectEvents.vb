''' <summary>
''' Three stage-event commands act on placed map objects: one hands them over to another map at a
''' chosen connection point and layer, one switches their key input on or off, and one sets their
''' death flag. Each command class implements IStageEvent and nests a parameter class. In edit mode
''' that class builds an ordered list of editor items, and ChangeEditValue copies edited values back
''' into fields by list index. It also writes its fields to line-based text and must read them back
''' in exactly the same order. At run time Invoke reads the resolved values through read-only
''' properties and gets its target objects from SetObj.UsePutObjects.
''' </summary>
Public Class StageEvent_ObjectInheritsVer2_1
    Implements IStageEvent

    ''' <summary>
    ''' Identifier returned by EventID; each command in this document has its own value.
    ''' </summary>
    Public Const Event_ID As Integer = 71
    Public Const Event_Name As String = "配置オブジェクトを他マップに引き継ぐ（接続点指定）"
    <Serializable()> _
    Public Class Param_ObjectInheritVer2Event
        Inherits EventParameter

        ''' <summary>
        ''' Marker lines that bracket the connection-point block in the saved text, because that
        ''' block can span any number of lines.
        ''' </summary>
        Public Const START_CONNECTPOINTINFO As String = "[ccinfo]"
        Public Const END_CONNECTPOINTINFO As String = "[eccinfo]"

        ''' <summary>
        ''' Target map chosen directly in the editor; MapId uses it only when lRefDataBaseMap is not
        ''' set to use a data item.
        ''' </summary>
        Private lMapInfo As New Param_MapInfo
        Protected lConnectPoint As New ValBase_ConnectPoint
        ''' <summary>
        ''' When Yes, Invoke places objects by layer rank (MapRank) instead of by layer (MapLayer).
        ''' </summary>
        Protected lMapRankEn As EditEventItem.ParamYesNo
        Protected lGroupMoveObjInherits As EventParameter.EditEventItem.ParamYesNo
        Protected lMapRank As Integer
        Protected lMapLayer As Integer
        ''' <summary>
        ''' Fixed by the constructor; when False no editor items exist, so InputLoadStr skips
        ''' updating them and ChangeEditValue returns Err.
        ''' </summary>
        Private flgEditMode As Boolean
        ''' <summary>
        ''' Selector for the placed objects to move; CtrlObjects resolves it to the actual objects.
        ''' </summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)


        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies fields shallowly, so each reference-type member the copy must
            ' not share is replaced below.
            Dim Result As Param_ObjectInheritVer2Event = MemberwiseClone()

            Result.SetObj = SetObj.DeepClone
            Result.lRefDataBaseConnectPoint = lRefDataBaseConnectPoint.DeepClone
            Result.lRefDataBaseMap = lRefDataBaseMap.DeepClone
            Result.lRefDataBaseLayerRank = lRefDataBaseLayerRank.DeepClone
            ' The cloned data-item references would still name the original as parent, so they are
            ' pointed back at the new copy.
            Result.lRefDataBaseConnectPoint.ParentEventParameter = Result
            Result.lRefDataBaseMap.ParentEventParameter = Result
            Result.lRefDataBaseLayerRank.ParentEventParameter = Result

            Result.lMapInfo = lMapInfo.Clone

            Return Result
        End Function

        ''' <summary>
        ''' Resets each of the three data-item references whenever the event is entered; SetObj is
        ''' not reset here.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            lRefDataBaseConnectPoint.Reset()
            lRefDataBaseMap.Reset()
            lRefDataBaseLayerRank.Reset()
        End Sub

        ''' <summary>
        ''' In edit mode the item order below is fixed: 0 map, 1 map data item, 2 objects, 3 title,
        ''' 4 connection point, 5 its data item, 6 title, 7 layer, 8 rank switch, 9 rank, 10 rank
        ''' data item, 11 title, 12 group switch. InputLoadStr, ChangeEditValue and the Me(4)/Me(7)
        ''' lookups all use these positions.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode Then
                Me.MakeEditListItem()

                Me.lEditListItem.Add(New EditEventItem("設定先マップ", lMapInfo, EditEventItem.ParamEditMode.Map))
                Me.lEditListItem.Add(New EditEventItem("┗(データアイテムから設定する)", lRefDataBaseMap, EditEventItem.ParamEditMode.DataBase))
                Me.lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect))
                Me.lEditListItem.Add(New EditEventItem("配置位置", Nothing, EditEventItem.ParamEditMode.Title))
                Me.lEditListItem.Add(New EditEventItem("配置位置接続点", lConnectPoint, EditEventItem.ParamEditMode.ConnectPoint))
                Me.lEditListItem.Add(New EditEventItem("┗(データアイテムから設定する)", lRefDataBaseConnectPoint, EditEventItem.ParamEditMode.DataBase))
                Me.lEditListItem.Add(New EditEventItem("所属レイヤーについての設定", Nothing, EditEventItem.ParamEditMode.Title))
                Me.lEditListItem.Add(New EditEventItem("レイヤー", lMapLayer, EditEventItem.ParamEditMode.MapLayer))
                Me.lEditListItem.Add(New EditEventItem("┗レイヤー順位で設定する", lMapRankEn, EditEventItem.ParamEditMode.YesNo))
                Me.lEditListItem.Add(New EditEventItem("　┗設定するレイヤー順位", lMapRank, EditEventItem.ParamEditMode.Text))
                Me.lEditListItem.Add(New EditEventItem("    （レイヤー順位参照データアイテム）", lRefDataBaseLayerRank, EditEventItem.ParamEditMode.DataBase))
                Me.lEditListItem.Add(New EditEventItem("そのほかの設定", Nothing, EditEventItem.ParamEditMode.Title))
                Me.lEditListItem.Add(New EditEventItem("集団移動配置オブジェクトもひきつぐ", lGroupMoveObjInherits, EditEventItem.ParamEditMode.YesNo))

                ' Restricts data-item choices by type: item 1 to map IDs, item 5 to connection
                ' points, item 10 to the value filter.
                Me.lEditListItem(1).DataSelectFilter = GetType(StageData_MapID).FullName
                Me.lEditListItem(5).DataSelectFilter = GetType(StageData_ConnectPoint).FullName
                Me.lEditListItem(10).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

        End Sub

        ''' <summary>
        ''' Declared after the constructor but still initialised before its body runs, because VB
        ''' runs field initialisers first; the constructor can therefore add them to the edit list.
        ''' </summary>
        Friend lRefDataBaseMap As New StageEventParam_DataBase(Me)
        Friend lRefDataBaseLayerRank As New StageEventParam_DataBase(Me)

#Region "入出力"
        ''' <summary>
        ''' Writes, one per line, the header "[cmdv1]", the bracketed connection-point block, the
        ''' group switch, the rank, the rank switch, the map info, a reserve line and the layer. The
        ''' connection-point, map, object and rank data items follow. The enums are written as
        ''' numbers, so Yes/No values appear as their integer codes.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Result As String = ""

            Result += "[cmdv1]" & vbCrLf

            '接続点情報
            Result += START_CONNECTPOINTINFO & vbCrLf
            Result += lConnectPoint.OutputSaveStr & vbCrLf
            Result += END_CONNECTPOINTINFO & vbCrLf

            Result += CInt(lGroupMoveObjInherits) & vbCrLf
            Result += lMapRank & vbCrLf
            Result += CInt(lMapRankEn) & vbCrLf
            Result += lMapInfo.OutputSaveStr & vbCrLf

            ' Placeholder line that InputLoadStr reads and discards; removing it would shift every
            ' later field by one line.
            Result += "(Reserve Space)" & vbCrLf

            Result += lMapLayer & vbCrLf

            Result += lRefDataBaseConnectPoint.OutputSaveStr & vbCrLf
            Result += lRefDataBaseMap.OutputSaveStr & vbCrLf
            Result += SetObj.OutputSaveStr() & vbCrLf
            Result += lRefDataBaseLayerRank.OutputSaveStr & vbCrLf

            Return Result
        End Function
        ''' <summary>
        ''' Reads fields in the order OutputSaveStr writes them. Any exception ends the load and is
        ''' swallowed, so fields read before the failure keep their new values and the rest keep
        ''' their previous ones.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sRead As New System.IO.StringReader(Str)
            Dim rLine As String

            Try
                rLine = sRead.ReadLine

                ' Text without the current header is passed to the version converter with this
                ' type's name and the first line. The converted text is then read from its start,
                ' and its first line is discarded as the header.
                If rLine <> "[cmdv1]" Then
                    Dim convStr As String = Projects.FileVersionManage.ConvertCmd(GetType(StageEvent_ObjectInheritsVer2_1).ToString, rLine, Str)
                    sRead = New System.IO.StringReader(convStr)
                    sRead.ReadLine()
                End If

                '接続点情報読み飛ばし
                sRead.ReadLine()
                Dim ccInfo As String = ""

                Do
                    rLine = sRead.ReadLine
                    If rLine = END_CONNECTPOINTINFO Then
                        Exit Do
                    Else
                        ccInfo &= rLine & vbCrLf
                    End If
                Loop
                lConnectPoint.InputLoadStr(ccInfo)


                ' These lines rely on implicit conversion from the line text to the enum and
                ' Integer field types; text that cannot convert throws, and the load stops there.
                lGroupMoveObjInherits = sRead.ReadLine
                lMapRank = sRead.ReadLine
                lMapRankEn = sRead.ReadLine
                lMapInfo.InputLoadStr(sRead.ReadLine)
                sRead.ReadLine()
                lMapLayer = sRead.ReadLine

                ' The four trailing parameters have variable length. Each InputLoadStr returns how
                ' many lines it used, and readLines keeps the running total. For each next
                ' parameter a fresh reader over the remainder skips that total. Example: if the
                ' connection-point item used 3 lines and the map item 2, SetObj starts after
                ' skipping 5.
                Dim sReadAll As String = sRead.ReadToEnd()
                Dim countLine As New StringReaderWithLineCounter(sReadAll)
                Dim readLines As Integer

                readLines += lRefDataBaseConnectPoint.InputLoadStr(countLine.ReadToEnd)
                countLine = New StringReaderWithLineCounter(sReadAll)
                countLine.SkipLines(readLines)
                readLines += lRefDataBaseMap.InputLoadStr(countLine.ReadToEnd)
                countLine = New StringReaderWithLineCounter(sReadAll)
                countLine.SkipLines(readLines)
                readLines += SetObj.InputLoadStr(countLine.ReadToEnd, 0)
                countLine = New StringReaderWithLineCounter(sReadAll)
                countLine.SkipLines(readLines)
                ' The last parameter's line count is not added because nothing is read after it.
                lRefDataBaseLayerRank.InputLoadStr(countLine.ReadToEnd)

                ' Pushes loaded values into the editor items at the positions fixed in the
                ' constructor, so the editor shows the loaded state.
                If flgEditMode Then
                    lEditListItem(0).setValue = lMapInfo
                    lEditListItem(7).setValue = lMapLayer
                    lEditListItem(8).setValue = lMapRankEn
                    lEditListItem(9).setValue = lMapRank
                    lEditListItem(10).setValue = lRefDataBaseLayerRank
                    lEditListItem(12).setValue = lGroupMoveObjInherits
                    lEditListItem(4).setValue = lConnectPoint
                    lEditListItem(5).setValue = lRefDataBaseConnectPoint
                    lEditListItem(1).setValue = lRefDataBaseMap
                    lEditListItem(2).setValue = SetObj

                    ' Only a map ID of 1 or more is passed on to the connection-point and layer
                    ' items (positions 4 and 7), so those pickers list that map's choices;
                    ' otherwise they keep their current reference.
                    If lMapInfo.MapID >= 1 Then
                        Me(4).RefMapId = lMapInfo.MapID
                        Me(7).RefMapId = lMapInfo.MapID
                    End If
                End If
            Catch ex As Exception

            End Try

        End Sub
#End Region

        ''' <summary>
        ''' When the map comes from a data item, that item's map ID is passed to the
        ''' connection-point and layer items; unlike ChangeEditValue this runs without checking edit
        ''' mode.
        ''' </summary>
        Public Overrides Sub SetDataBaseBase()
            If lRefDataBaseMap.UseDataBase <> EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                Dim mapInfoForRefConnectPoint As StageData_MapID = lRefDataBaseMap.ReferenceDataItem.Value
                Me(4).RefMapId = mapInfoForRefConnectPoint.MapInfo.MapID
                Me(7).RefMapId = mapInfoForRefConnectPoint.MapInfo.MapID
            End If
        End Sub

#Region "データアクセス"

        ''' <summary>
        ''' Copies the edited value at Index back into its field, using the constructor's positions.
        ''' It returns OK on success, Err when a cast or conversion throws, and Err whenever edit
        ''' mode is off. Title positions 3, 6 and 11 match no case and still return OK.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim Result As AcceptInfo = AcceptInfo.Err
            If Me.flgEditMode Then
                Try
                    Select Case Index
                        ' Changing the map also re-targets the connection-point and layer pickers
                        ' to the new map ID.
                        Case 0
                            lMapInfo = CType(Me(Index).setValue, Param_MapInfo)
                            Me(4).RefMapId = lMapInfo.MapID
                            Me(7).RefMapId = lMapInfo.MapID
                        Case 1
                            lRefDataBaseMap = CType(Me(Index).setValue, StageEventParam_DataBase)
                            ' With a data item in use, its referenced map ID drives the pickers;
                            ' with none selected the pickers keep the previous map.
                            If lRefDataBaseMap.UseDataBase <> EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                                Dim mapInfoForRefConnectPoint As StageData_MapID = lRefDataBaseMap.ReferenceDataItem.Value
                                Me(4).RefMapId = mapInfoForRefConnectPoint.MapInfo.MapID
                                Me(7).RefMapId = mapInfoForRefConnectPoint.MapInfo.MapID
                            End If
                        Case 2
                            SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
                        Case 4
                            lConnectPoint = CType(Me(Index).setValue, ValBase_ConnectPoint)
                        Case 5
                            lRefDataBaseConnectPoint = CType(Me(Index).setValue, StageEventParam_DataBase)
                        Case 7
                            lMapLayer = Me(Index).setValue
                        Case 8
                            lMapRankEn = CInt(Me(Index).setValue)
                        Case 9
                            lMapRank = Me(Index).setValue
                        Case 10
                            lRefDataBaseLayerRank = Me(Index).setValue
                        Case 12
                            lGroupMoveObjInherits = CInt(Me(Index).setValue)
                    End Select
                    Result = AcceptInfo.OK
                Catch ex As Exception
                    Result = AcceptInfo.Err
                End Try
            End If

            Return Result
        End Function

        Public ReadOnly Property GroupMoveObjInherits As EventParameter.EditEventItem.ParamYesNo
            Get
                Return Me.lGroupMoveObjInherits
            End Get
        End Property

        Public ReadOnly Property MapRankEn As EventParameter.EditEventItem.ParamYesNo
            Get
                Return lMapRankEn
            End Get
        End Property

        ''' <summary>
        ''' Returns the fixed rank unless a rank data item is selected, in which case that item's
        ''' integer value is used.
        ''' </summary>
        Public ReadOnly Property MapRank As Integer
            Get
                If lRefDataBaseLayerRank.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMapRank
                Else
                    Return lRefDataBaseLayerRank.ToInteger
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns -1 when the chosen map, direct or taken from a data item, cannot be looked up;
        ''' Invoke treats -1 as a missing map and stops.
        ''' </summary>
        Public ReadOnly Property MapId As Integer
            Get
                If lRefDataBaseMap.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    If Me.lMapInfo.GetMapInfo(Me) IsNot Nothing Then
                        Return Me.lMapInfo.MapID
                    End If
                    Return -1
                Else
                    Dim mapInfoForRefConnectPoint As StageData_MapID = lRefDataBaseMap.ReferenceDataItem.Value
                    If mapInfoForRefConnectPoint.MapInfo.GetMapInfo(Me) IsNot Nothing Then
                        Return mapInfoForRefConnectPoint.MapInfo.MapID
                    Else
                        Return -1
                    End If
                End If
            End Get
        End Property


        Friend lRefDataBaseConnectPoint As New StageEventParam_DataBase(Me)

        ''' <summary>
        ''' Same choice as MapRank: the fixed connection point unless a data item is selected, then
        ''' the data item's integer value.
        ''' </summary>
        Public ReadOnly Property ConnectPointId As Integer
            Get
                If lRefDataBaseConnectPoint.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lConnectPoint.ConnectPointID
                Else
                    Return lRefDataBaseConnectPoint.ToInteger()
                End If
            End Get
        End Property

        Public ReadOnly Property MapLayer As Integer
            Get
                Return lMapLayer
            End Get
        End Property

        ''' <summary>
        ''' Calls UsePutObjects on each access, so Invoke resolves the selection once for its count
        ''' check and again for its loop.
        ''' </summary>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

#End Region

    End Class

#Region "インターフェイス実装"
    ''' <summary>
    ''' Checks run in order: no objects gives only a debug message; a missing map sets an error.
    ''' Both return Done, so the command list continues. Otherwise every object, and optionally its
    ''' group members, is queued for handover.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim BaseParam As Param_ObjectInheritVer2Event = Param

        If BaseParam.CtrlObjects.Count = 0 Then
            BaseParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", BaseParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        If BaseParam.MapId = -1 Then
            BaseParam.RunProject.SetError(New ErrBaseItem("指定されたマップが見つかりません。", _
                                                            "指定されたマップが見つからない、" & vbCrLf & _
                                                            "またはマップが登録されていません。", -1, ""))
            Return IStageEvent.RunInfo.Done
        End If

        ' The same integer carries either a rank or a layer, and flgUseRank tells AddInheritPutObj
        ' which. Example: rank switch Yes with rank 2 passes (2, True); switch No with layer 5
        ' passes (5, False).
        Dim mapRank As Integer
        Dim flgUseRank As Boolean
        If BaseParam.MapRankEn = EventParameter.EditEventItem.ParamYesNo.Yes Then
            flgUseRank = True
            mapRank = BaseParam.MapRank
        Else
            flgUseRank = False
            mapRank = BaseParam.MapLayer
        End If

        For Each s In BaseParam.CtrlObjects
            With BaseParam
                'Ver2でAddInheritPutObjの引数に接続点を加えた。
                BaseParam.RunProject.AddInheritPutObj(s, .MapId, .ConnectPointId, mapRank, flgUseRank)
                ' With the group switch on, each entry of the object's GroupPutObjs is handed over
                ' to the same map, connection point and layer as the object itself.
                If .GroupMoveObjInherits = EventParameter.EditEventItem.ParamYesNo.Yes Then
                    For Each p In s.GroupPutObjs
                        BaseParam.RunProject.AddInheritPutObj(p.PutObj, .MapId, .ConnectPointId, mapRank, flgUseRank)
                    Next
                End If
            End With
        Next


        Return IStageEvent.RunInfo.Done
    End Function
    ''' <summary>
    ''' The list text is always the event name, whatever the parameters hold.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return StageEvent_ObjectInheritsVer2_1.Event_ID
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return StageEvent_ObjectInheritsVer2_1.Event_Name
        End Get
    End Property
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim Result As New Param_ObjectInheritVer2Event(setEditMode)

        Return Result
    End Function
    ''' <summary>
    ''' Returns this same instance; the class has no instance fields, so callers can share it.
    ''' </summary>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Sets or clears the KeyEnable flag on every selected placed object.
''' </summary>
<Serializable()> _
Public Class StageEvent_ObjectKeyEnableChange
    Implements IStageEvent
    Public Const Event_ID As Integer = 54
    Public Const Event_Name As String = "配置オブジェクトのキー入力をするかどうか設定する"


    <Serializable()> _
    Public Class Param_ObjKeyEnEvent
        Inherits EventParameter

        ''' <summary>
        ''' Yes enables key input on the targets; any other value disables it.
        ''' </summary>
        Protected lKeyEnable As EventParameter.EditEventItem.ParamYesNo
        Private flgEditMode As Boolean
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        Public Overrides Function DeepClone() As EventParameter
            Dim Result As Param_ObjKeyEnEvent = MemberwiseClone()

            Result.SetObj = SetObj.DeepClone

            Return Result
        End Function

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode Then
                Me.MakeEditListItem()

                Me.lEditListItem.Add(New EditEventItem("キー入力を有効にする", lKeyEnable, EditEventItem.ParamEditMode.YesNo))
                Me.lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect))
            End If

            ' Sets the base-class field lCloneNecessary to False for this parameter type.
            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Relinks SetObj to this parameter; DeepClone copies SetObj without setting its parent, so
        ''' Invoke calls this before resolving objects.
        ''' </summary>
        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub

#Region "入出力"
        ''' <summary>
        ''' The first line holds the switch as its integer code, and the remaining lines are
        ''' SetObj's own text.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Result As String = ""
            Result += lKeyEnable & vbCrLf
            Result += SetObj.OutputSaveStr
            Return Result
        End Function
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sRead As New System.IO.StringReader(Str)
            Try
                ' Implicit conversion from the first line to the enum; a non-numeric line throws
                ' and the load is abandoned silently.
                lKeyEnable = sRead.ReadLine()

                SetObj.InputLoadStr(sRead.ReadToEnd(), 0)

                If flgEditMode Then
                    ' The editor item receives the integer code rather than the enum value.
                    lEditListItem(0).setValue = CInt(lKeyEnable)
                    lEditListItem(1).setValue = SetObj
                End If
            Catch ex As Exception

            End Try
        End Sub
#End Region

#Region "データアクセス"

        ''' <summary>
        ''' Position 0 is the key switch and position 1 the object selector. Returns Err outside
        ''' edit mode or when the assignment throws.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim Result As AcceptInfo = AcceptInfo.Err
            If Me.flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            lKeyEnable = Me(Index).setValue
                        Case 1
                            SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
                    End Select
                    Result = AcceptInfo.OK
                Catch ex As Exception
                    Result = AcceptInfo.Err
                End Try
            End If

            Return Result
        End Function

        Public ReadOnly Property KeyEnable As EventParameter.EditEventItem.ParamYesNo
            Get
                Return lKeyEnable
            End Get
        End Property

        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

#End Region

    End Class


#Region "インターフェイス実装"
    ''' <summary>
    ''' Relinks the selector, stops with a debug message when nothing matches, and otherwise writes
    ''' the same flag to every target.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim BaseParam As Param_ObjKeyEnEvent = Param

        BaseParam.Reset()

        If BaseParam.CtrlObjects.Count = 0 Then
            BaseParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", BaseParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        For Each s In BaseParam.CtrlObjects
            ' Only Yes gives True; any other stored value, including an unexpected code, gives
            ' False.
            If BaseParam.KeyEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
                s.KeyEnable = True
            Else
                s.KeyEnable = False
            End If
        Next

        Return IStageEvent.RunInfo.Done
    End Function
    ''' <summary>
    ''' Builds the list text from the switch: the enable wording for Yes, the disable wording for
    ''' anything else.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim flgString As String
            Dim BaseParam As Param_ObjKeyEnEvent = CType(setParam, Param_ObjKeyEnEvent)

            If BaseParam.KeyEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
                flgString = "有効にする"
            Else
                flgString = "無効にする"
            End If
            Return "配置オブジェクトのキー入力を" & flgString
        End Get
    End Property
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return StageEvent_ObjectKeyEnableChange.Event_ID
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return StageEvent_ObjectKeyEnableChange.Event_Name
        End Get
    End Property
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim Result As New Param_ObjKeyEnEvent(setEditMode)

        Return Result
    End Function
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Shallow copy; the class has no instance fields, so the copy carries no state.
        Return MemberwiseClone()
    End Function
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
#End Region

End Class


''' <summary>
''' Sets the death flag on every selected placed object.
''' </summary>
<Serializable()> _
Public Class StageEvent_ObjectKill
    Implements IStageEvent
    Public Const Event_ID As Integer = 36
    Public Const Event_Name As String = "死亡フラグを立てる（消滅させる）"


    ''' <summary>
    ''' Holds only the object selector; its saved text is exactly SetObj's text.
    ''' </summary>
    <Serializable()> _
    Public Class Param_HitPointEvent
        Inherits EventParameter

        Private flgEditMode As Boolean

        Protected Friend SetObj As New StageEventParam_WhoObject(Me)
        Public Overrides Function DeepClone() As EventParameter
            Dim Result As Param_HitPointEvent = MemberwiseClone()

            Result.SetObj = SetObj.DeepClone

            Return Result
        End Function
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode Then
                Me.MakeEditListItem()

                Me.lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect))
            End If

            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Relinks SetObj to this parameter before Invoke resolves objects, since DeepClone does
        ''' not reset its parent.
        ''' </summary>
        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub

#Region "入出力"

        Public Overrides Function OutputSaveStr() As String
            Dim Result As String = ""
            Result += SetObj.OutputSaveStr()
            Return Result
        End Function
        ''' <summary>
        ''' The whole string goes to SetObj at offset 0; any exception is swallowed and the previous
        ''' selection is kept.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sRead As New System.IO.StringReader(Str)
            Try
                SetObj.InputLoadStr(Str, 0)

                If flgEditMode Then
                    lEditListItem(0).setValue = SetObj
                End If
            Catch ex As Exception

            End Try
        End Sub

#End Region

#Region "データアクセス"

        ''' <summary>
        ''' The only editable position is 0, the object selector; returns Err outside edit mode or
        ''' if the cast fails.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim Result As AcceptInfo = AcceptInfo.Err
            If Me.flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
                    End Select
                    Result = AcceptInfo.OK
                Catch ex As Exception
                    Result = AcceptInfo.Err
                End Try
            End If

            Return Result
        End Function

        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

#End Region

    End Class


#Region "インターフェイス実装"
    ''' <summary>
    ''' With no matching objects only a debug message is logged; otherwise each target's DeathFlag
    ''' is set to True, and the removal itself happens wherever that flag is acted on.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim BaseParam As Param_HitPointEvent = Param

        BaseParam.Reset()

        If BaseParam.CtrlObjects.Count = 0 Then
            BaseParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", BaseParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        For Each s In BaseParam.CtrlObjects
            s.DeathFlag = True
        Next

        Return IStageEvent.RunInfo.Done
    End Function
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return StageEvent_ObjectKill.Event_ID
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return StageEvent_ObjectKill.Event_Name
        End Get
    End Property
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim Result As New Param_HitPointEvent(setEditMode)

        Return Result
    End Function
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return MemberwiseClone()
    End Function
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' The list text is always the event name, as the command has no options to show.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return StageEvent_ObjectKill.Event_Name
        End Get
    End Property
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
#End Region

End Class
