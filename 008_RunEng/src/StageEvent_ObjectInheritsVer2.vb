''' <summary>
''' Implements a stage command that moves the chosen placed objects, and optionally the objects
''' grouped with each of them, onto another map by queuing each one with AddInheritPutObj on the
''' running project. The nested parameter class holds the settings: a target map, X and Y values
''' that can each be kept from the object's current position, a layer given either directly or by
''' layer rank, and a flag for group members. The map, coordinates and rank can each be taken from a
''' data item instead of a literal. In edit mode the constructor builds a fixed, index-addressed
''' list of edit items that InputLoadStr fills and ChangeEditValue reads back, so those indices must
''' stay in step with the constructor's order. Settings persist as a text block headed by a version
''' tag, and older blocks are converted on load.
''' </summary>
<Serializable()> _
Public Class StageEvent_ObjectInheritsVer2 : Implements IStageEvent

    '''<summary>
    '''イベント固有のＩＤです。
    '''</summary>
    Public Const Event_ID As Integer = 28
    ''' <summary>
    ''' Used both as the list entry text and as Name.
    ''' </summary>
    Public Const Event_Name As String = "配置オブジェクトを他マップに引き継ぐ（座標引継ぎ）"


    ''' <summary>
    ''' Runs the move once and reports Done in every case, including an early stop. The parameter
    ''' must be a Param_ObjectInheritVer2Event, since it is assigned straight to that type.
    ''' CtrlObjects and MapId are properties evaluated on each access, so the selected objects and
    ''' the target map are looked up again between the checks and the loop.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim e As Param_ObjectInheritVer2Event = Param
        ' No selected objects is a soft case: only a debug message is logged, and nothing is
        ' moved.
        If e.CtrlObjects.Count = 0 Then
            e.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", _
                                     e.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        ' MapId gives -1 when the map cannot be resolved, whether it was set as a literal or
        ' through a data item. This is reported as a project error, and nothing is moved.
        If e.MapId = -1 Then
            e.RunProject.SetError(New ErrBaseItem("指定されたマップが見つかりません。", _
                                                  "指定されたマップが見つからない、" & vbCrLf & _
                                                  "またはマップが登録されていません。", -1, ""))
            Return IStageEvent.RunInfo.Done
        End If

        Dim i As Integer
        Dim b As Boolean
        ' Each axis is decided once for the whole run. For example, with X inherited and Y not,
        ' and PutY resolving to 5, an object at (12, 30) is queued at (12, 5).
        Dim inheritX As Boolean = (e.lPutXInherit = Param_ObjectInheritVer2Event.EditEventItem.ParamYesNo.Yes)
        Dim inheritY As Boolean = (e.lPutYInherit = Param_ObjectInheritVer2Event.EditEventItem.ParamYesNo.Yes)
        For Each tmpPutObj As MapPutObject In e.CtrlObjects
            ' Layer mode is re-read for each object. With ranking on, the flag passed on is True
            ' and i is MapRank, which may come from a data item. Otherwise the flag is False and i
            ' is the fixed layer number.
            If e.MapRankEn = Param_ObjectInheritVer2Event.EditEventItem.ParamYesNo.Yes Then
                b = True
                i = e.MapRank
            Else
                b = False
                i = e.MapLayer
            End If
            With e
                ' MapId, PutX and PutY are properties, so each call resolves the map and reads any
                ' data items again. A coordinate set to be inherited is the object's current one.
                e.RunProject.AddInheritPutObj(tmpPutObj, .MapId, If(inheritX, tmpPutObj.X, .PutX), _
                                              If(inheritY, tmpPutObj.Y, .PutY), i, b)

                ' Group members get the same map, position and layer as the object they move with;
                ' an inherited coordinate is each member's own current one.
                If .GroupMoveObjInherits = Param_ObjectInheritVer2Event.EditEventItem.ParamYesNo.Yes Then
                    '集団移動関連オブジェクトも移動
                    For Each tmpmoveitem As MoveGroupItem In tmpPutObj.GroupPutObjs
                        e.RunProject.AddInheritPutObj(tmpmoveitem.PutObj, .MapId, If(inheritX, tmpmoveitem.PutObj.X, .PutX), _
                                                      If(inheritY, tmpmoveitem.PutObj.Y, .PutY), i, b)
                    Next
                End If
            End With
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Ignores its parameter, so every list entry for this event shows the same fixed name.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property

    Public ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_ObjectInheritVer2Event(setEditMode)
    End Function

    ''' <summary>
    ''' Returns this instance rather than a copy. The class declares no instance fields, so the
    ''' state for each use lives in the parameter object, which has its own DeepClone.
    ''' </summary>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Every index maps to category 1, matching a CategoryLength of 1.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property


    ''' <summary>
    ''' Settings for one use of the event. Literal values live in the l-prefixed fields. When a data
    ''' reference's UseDataBase is not None, it overrides the matching literal in the read-only
    ''' properties that Invoke uses.
    ''' </summary>
    <Serializable()> _
    Public Class Param_ObjectInheritVer2Event : Inherits EventParameter

        ''' <summary>
        ''' Literal target coordinates. They are used only when the matching data reference is
        ''' unused and the axis is not inherited.
        ''' </summary>
        Protected lPutX As Integer
        Protected lPutY As Integer

        ''' <summary>
        ''' Target map chosen directly; MapId ignores it when lRefDataBaseMap selects a data item.
        ''' </summary>
        Private lMapInfo As Param_MapInfo = New Param_MapInfo

        '追加設定したマップオブジェクトの、初期設定待機時間
        Protected Friend lBufferTime As Integer = 0

        '対象オブジェクトＩＤ
        Protected Friend SetObj As StageEventParam_WhoObject = New StageEventParam_WhoObject(Me)

        '値を参照する変数を設定（X座標そのほか）
        Friend lRefDataBase1 As New StageEventParam_DataBase(Me)
        ''' <summary>
        ''' lRefDataBase1 and lRefDataBase2 supply X and Y, lRefDataBaseMap the map, and
        ''' lRefDataBaseLayerRank the rank. Each is built with this object as its parent.
        ''' </summary>
        Friend lRefDataBase2 As New StageEventParam_DataBase(Me)
        Friend lRefDataBaseMap As New StageEventParam_DataBase(Me)
        Friend lRefDataBaseLayerRank As New StageEventParam_DataBase(Me)

        ''' <summary>
        ''' Yes makes Invoke place by layer rank (MapRank) instead of by layer number (MapLayer).
        ''' </summary>
        Protected lMapRankEn As Param_ObjectInheritVer2Event.EditEventItem.ParamYesNo
        Protected lGroupMoveObjInherits As EditEventItem.ParamYesNo
        Protected lMapRank, lMapLayer As Integer
        ''' <summary>
        ''' Yes keeps that coordinate from each object's current position, overriding both the
        ''' literal and the data item.
        ''' </summary>
        Protected Friend lPutXInherit As EditEventItem.ParamYesNo
        Protected Friend lPutYInherit As EditEventItem.ParamYesNo


        ''' <summary>
        ''' Set only in the constructor. When False, no edit list is built, so InputLoadStr skips
        ''' filling it and ChangeEditValue returns Err for every change.
        ''' </summary>
        Private flgEditMode As Boolean

        ''' <summary>
        ''' MemberwiseClone copies the value fields and the references. Each owned sub-object is
        ''' then cloned so the copy shares none of them with the original.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim tmpParam As Param_ObjectInheritVer2Event = Me.MemberwiseClone
            tmpParam.SetObj = Me.SetObj.DeepClone

            tmpParam.lRefDataBase1 = Me.lRefDataBase1.DeepClone
            tmpParam.lRefDataBase2 = Me.lRefDataBase2.DeepClone

            tmpParam.lRefDataBaseMap = Me.lRefDataBaseMap.DeepClone
            tmpParam.lRefDataBaseLayerRank = Me.lRefDataBaseLayerRank.DeepClone

            ' The cloned data references still name the original as their parent. Repointing them
            ' makes their lookups resolve against the copy.
            tmpParam.lRefDataBase1.ParentEventParameter = tmpParam
            tmpParam.lRefDataBase2.ParentEventParameter = tmpParam
            tmpParam.lRefDataBaseMap.ParentEventParameter = tmpParam
            tmpParam.lRefDataBaseLayerRank.ParentEventParameter = tmpParam


            tmpParam.lMapInfo = Me.lMapInfo.Clone()

            Return tmpParam
        End Function

        ''' <summary>
        ''' Resets the four data references only; the literal settings and the object selection are
        ''' left as they are.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            lRefDataBase1.Reset()
            lRefDataBase2.Reset()

            lRefDataBaseMap.Reset()
            lRefDataBaseLayerRank.Reset()
        End Sub

        ''' <summary>
        ''' Edit items are added in a fixed order and later addressed by position: 0 map, 1 map data
        ''' item, 2 object selection, 4–6 X, 8–10 Y, 12–15 layer and rank, and 17 group flag, with
        ''' titles at 3, 7, 11 and 16. Adding or reordering an item shifts these indices for
        ''' InputLoadStr and ChangeEditValue.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("設定先マップ", lMapInfo, _
                                                    EditEventItem.ParamEditMode.Map, -1))
                lEditListItem.Add(New EditEventItem("┗(データアイテムから設定する)", lRefDataBaseMap, _
                                                    EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, _
                                                    EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                lEditListItem.Add(New EditEventItem("X座標についての設定", Nothing, _
                                                    EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("X座標を現在位置から引き継ぐ", lPutXInherit, _
                                                    EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("配置位置X座標", lPutX, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （X値の参照データアイテム）", lRefDataBase1, _
                                                    EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("Y座標についての設定", Nothing, _
                                                    EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("Y座標を現在位置から引き継ぐ", lPutYInherit, _
                                                    EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("配置位置Y座標", lPutY, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （Y値の参照データアイテム）", lRefDataBase2, _
                                                    EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem.Add(New EditEventItem("所属レイヤーについての設定", Nothing, _
                                                    EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("レイヤー", lMapLayer, EditEventItem.ParamEditMode.MapLayer, -1))
                lEditListItem.Add(New EditEventItem("┗レイヤー順位で設定する", lMapRankEn, _
                                                    EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("　┗設定するレイヤー順位", lMapRank, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （レイヤー順位参照データアイテム）", lRefDataBaseLayerRank, _
                                                    EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem.Add(New EditEventItem("そのほかの設定", Nothing, _
                                                    EditEventItem.ParamEditMode.Title, -1))

                lEditListItem.Add(New EditEventItem("集団移動配置オブジェクトもひきつぐ", lGroupMoveObjInherits, _
                                                    EditEventItem.ParamEditMode.YesNo, -1))


                ' The map reference accepts only map-ID data items, while the X, Y and rank
                ' references accept value items.
                lEditListItem(1).DataSelectFilter = GetType(StageData_MapID).FullName
                lEditListItem(6).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(10).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(15).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
        End Sub

        ''' <summary>
        ''' Writes the version tag, then one line per scalar setting, then the map info, then the
        ''' three value references, the object selection and the rank reference. InputLoadStr reads
        ''' them back in this same order. Enum and integer fields are written as their numeric text.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim tmpStr As String = ""

            tmpStr &= "[cmdv3]" & vbCrLf
            tmpStr &= lGroupMoveObjInherits & vbCrLf
            tmpStr &= lMapRank & vbCrLf
            tmpStr &= lMapRankEn & vbCrLf

            tmpStr &= lMapInfo.OutputSaveStr & vbCrLf

            tmpStr &= lPutX & vbCrLf
            tmpStr &= lPutY & vbCrLf
            tmpStr &= lPutXInherit & vbCrLf
            tmpStr &= lPutYInherit & vbCrLf
            tmpStr &= lMapLayer & vbCrLf


            tmpStr &= lRefDataBase1.OutputSaveStr & vbCrLf
            tmpStr &= lRefDataBase2.OutputSaveStr & vbCrLf

            tmpStr &= lRefDataBaseMap.OutputSaveStr & vbCrLf

            tmpStr &= SetObj.OutputSaveStr & vbCrLf

            tmpStr &= lRefDataBaseLayerRank.OutputSaveStr & vbCrLf

            Return tmpStr
        End Function

        ''' <summary>
        ''' Reads the layout that OutputSaveStr writes. A block not starting with the version tag is
        ''' first passed to the version converter, and the rebuilt text is read past its header. Any
        ''' exception is swallowed, so fields read before a failing line keep their new values and
        ''' the rest keep their previous ones.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim cReader As New IO.StringReader(Str)
            Dim tmpStr As String
            Dim i As Integer
            Try
                tmpStr = cReader.ReadLine

                '古いバージョンの設定なら変換
                If tmpStr <> "[cmdv3]" Then
                    tmpStr = Projects.FileVersionManage.ConvertCmd(GetType(StageEvent_ObjectInheritsVer2).ToString, _
                                                          tmpStr, Str)
                    cReader = New IO.StringReader(tmpStr)
                    cReader.ReadLine()
                End If

                Me.lGroupMoveObjInherits = cReader.ReadLine
                lMapRank = cReader.ReadLine
                lMapRankEn = cReader.ReadLine

                lMapInfo.InputLoadStr(cReader.ReadLine)

                lPutX = cReader.ReadLine
                lPutY = cReader.ReadLine

                lPutXInherit = cReader.ReadLine
                lPutYInherit = cReader.ReadLine

                lMapLayer = cReader.ReadLine

                tmpStr = cReader.ReadToEnd
                Dim cReader2 As New StringReaderWithLineCounter(tmpStr)

                i += lRefDataBase1.InputLoadStr(cReader2.ReadToEnd, 0)
                cReader2 = New StringReaderWithLineCounter(tmpStr)
                cReader2.SkipLines(i)

                i += lRefDataBase2.InputLoadStr(cReader2.ReadToEnd, 0)
                cReader2 = New StringReaderWithLineCounter(tmpStr)
                cReader2.SkipLines(i)

                i += lRefDataBaseMap.InputLoadStr(cReader2.ReadToEnd, 0)
                cReader2 = New StringReaderWithLineCounter(tmpStr)
                cReader2.SkipLines(i)

                i += Me.SetObj.InputLoadStr(cReader2.ReadToEnd, 0)
                cReader2 = New StringReaderWithLineCounter(tmpStr)
                cReader2.SkipLines(i)


                ' Last entry, so its line count is not needed.
                lRefDataBaseLayerRank.InputLoadStr(cReader2.ReadToEnd, 0)

                ' Copies the loaded values into the edit items at the constructor's indices so the
                ' editor shows them.
                If flgEditMode = True Then
                    lEditListItem(0).setValue = lMapInfo
                    lEditListItem(5).setValue = lPutX
                    lEditListItem(9).setValue = lPutY

                    lEditListItem(4).setValue = lPutXInherit
                    lEditListItem(8).setValue = lPutYInherit

                    lEditListItem(12).setValue = lMapLayer
                    lEditListItem(13).setValue = lMapRankEn
                    lEditListItem(14).setValue = lMapRank
                    lEditListItem(15).setValue = lRefDataBaseLayerRank

                    lEditListItem(17).setValue = Me.lGroupMoveObjInherits

                    lEditListItem(6).setValue = lRefDataBase1
                    lEditListItem(10).setValue = lRefDataBase2
                    lEditListItem(1).setValue = lRefDataBaseMap
                    lEditListItem(2).setValue = SetObj

                    ' Only a positive map ID is passed on as the reference map for the dependent
                    ' items.
                    If lMapInfo.MapID >= 1 Then
                        Me(3).RefMapId = lMapInfo.MapID
                        Me(12).RefMapId = lMapInfo.MapID
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' When the map comes from a data item, the dependent edit items take that item's map ID as
        ''' their reference map. With no data item selected, nothing changes.
        ''' </summary>
        Public Overrides Sub SetDataBaseBase()
            If lRefDataBaseMap.UseDataBase <> EditEventItem.ParamDataBaseSelect.None Then
                Dim tmpData As StageData_MapID = Me.lRefDataBaseMap.ReferenceDataItem.Value
                Me(3).RefMapId = tmpData.MapInfo.MapID
                Me(12).RefMapId = tmpData.MapInfo.MapID
            End If
        End Sub

        ''' <summary>
        ''' Copies the edited value at Index back into the matching field. Title rows fall through
        ''' the Select and still report OK. Outside edit mode the result is Err, and a failed
        ''' conversion to the field's type also yields Err without assigning that field.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim RetInfo As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            lMapInfo = Me.lEditListItem(Index).setValue
                            ' Items 2 and 12 take the chosen map ID as their reference map.
                            Me(2).RefMapId = lMapInfo.MapID
                            Me(12).RefMapId = lMapInfo.MapID
                        Case 1
                            lRefDataBaseMap = Me.lEditListItem(Index).setValue

                            If lRefDataBaseMap.UseDataBase <> EditEventItem.ParamDataBaseSelect.None Then
                                Dim tmpData As StageData_MapID = Me.lRefDataBaseMap.ReferenceDataItem.Value
                                Me(2).RefMapId = tmpData.MapInfo.MapID
                                Me(12).RefMapId = tmpData.MapInfo.MapID
                            End If
                        Case 2
                            SetObj = Me.lEditListItem(Index).setValue
                        Case 4
                            lPutXInherit = Me.lEditListItem(Index).setValue
                        Case 5
                            lPutX = Me.lEditListItem(Index).setValue
                        Case 6
                            lRefDataBase1 = Me.lEditListItem(Index).setValue
                        Case 8
                            lPutYInherit = Me.lEditListItem(Index).setValue
                        Case 9
                            lPutY = Me.lEditListItem(Index).setValue
                        Case 10
                            lRefDataBase2 = Me.lEditListItem(Index).setValue
                        Case 12
                            lMapLayer = Me.lEditListItem(Index).setValue
                        Case 13
                            lMapRankEn = Me.lEditListItem(Index).setValue
                        Case 14
                            lMapRank = Me.lEditListItem(Index).setValue
                        Case 15
                            lRefDataBaseLayerRank = Me.lEditListItem(Index).setValue
                        Case 17
                            lGroupMoveObjInherits = Me.lEditListItem(Index).setValue
                    End Select
                    RetInfo = EventParameter.AcceptInfo.OK
                Catch ex As Exception
                    RetInfo = EventParameter.AcceptInfo.Err
                End Try
            End If

            Return RetInfo
        End Function

        Public ReadOnly Property GroupMoveObjInherits As EditEventItem.ParamYesNo
            Get
                Return lGroupMoveObjInherits
            End Get
        End Property

        Public ReadOnly Property MapRankEn As Param_ObjectInheritVer2Event.EditEventItem.ParamYesNo
            Get
                Return lMapRankEn
            End Get
        End Property

        ''' <summary>
        ''' Uses the rank from the data item when one is selected, otherwise the literal rank.
        ''' </summary>
        Public ReadOnly Property MapRank As Integer
            Get
                If lRefDataBaseLayerRank.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMapRank
                Else
                    Return lRefDataBaseLayerRank.ToInteger()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Resolves the target map from the data item when one is selected, otherwise from
        ''' lMapInfo. The ID is returned only if GetMapInfo finds the map; otherwise the result is
        ''' -1, which Invoke treats as an error. The ID returned is the stored one, not a value read
        ''' from the found entry.
        ''' </summary>
        Public ReadOnly Property MapId As Integer
            Get
                Dim MapData As MapListItem

                If lRefDataBaseMap.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    MapData = lMapInfo.GetMapInfo(Me)

                    If Not MapData Is Nothing Then
                        Return lMapInfo.MapID
                    Else
                        Return -1
                    End If
                Else
                    Dim tmpData As StageData_MapID = Me.lRefDataBaseMap.ReferenceDataItem.Value
                    MapData = tmpData.MapInfo.GetMapInfo(Me)

                    If Not MapData Is Nothing Then
                        Return tmpData.MapInfo.MapID
                    Else
                        Return -1
                    End If
                End If

            End Get
        End Property

        ''' <summary>
        ''' A selected data item overrides the literal. For an inherited axis, Invoke never
        ''' evaluates this property, because the If operator takes the object's own coordinate
        ''' instead.
        ''' </summary>
        Public ReadOnly Property PutX As Integer
            Get
                If lRefDataBase1.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lPutX
                Else
                    Return lRefDataBase1.ToInteger
                End If
            End Get
        End Property
        Public ReadOnly Property PutY As Integer
            Get
                If lRefDataBase2.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lPutY
                Else
                    Return lRefDataBase2.ToInteger
                End If
            End Get
        End Property

        ''' <summary>
        ''' Unlike the rank, the layer has no data-item source and is always the literal value.
        ''' </summary>
        Public ReadOnly Property MapLayer As Integer
            Get
                Return lMapLayer
            End Get
        End Property

        ''' <summary>
        ''' Asks the object selection to resolve the targets on each access, so a caller that reads
        ''' it twice triggers two lookups.
        ''' </summary>
        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

    End Class
End Class
