''' <summary>
''' [250]他マップへの配置オブジェクト情報引き継ぎイベント
''' </summary>
<Serializable()> Public Class StageEvent_ObjectInherit : Implements IStageEvent

    Public Const Event_ID = 40
    Public Const Event_Name As String = "オブジェクトの設定を他マップに引き継ぐ"

    ''' <summary>
    ''' Holds the settings for carrying placed objects over to another map: destination map (literal
    ''' or data item), connect point (literal or data item), layer, and the target objects.
    ''' </summary>
    <Serializable()> Public Class Param_ObjectInheritEvent

        Inherits EventParameter


        ''' <summary>
        ''' Connect point for placing the objects on the destination map; it saves as several lines,
        ''' so it sits between START_CONNECTPOINTINFO and END_CONNECTPOINTINFO in the saved text.
        ''' </summary>
        Protected lConnectPoint As New ValBase_ConnectPoint
        Private lMapInfo As New Param_MapInfo

        Protected Friend lBufferTime As Integer = 0

        ''' <summary>
        ''' The selector, both data-item references and the map info get their own copies, with each
        ''' reference's parent moved to the clone. lConnectPoint is carried over by MemberwiseClone
        ''' alone, so clone and source hold the same instance.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim ret As Param_ObjectInheritEvent = MemberwiseClone()
            ret.SetObj = SetObj.DeepClone

            ret.lRefDataBaseMap = lRefDataBaseMap.DeepClone
            ret.lRefDataBaseMap.ParentEventParameter = ret
            ret.lRefDataBaseConnectPoint = lRefDataBaseConnectPoint.DeepClone
            ret.lRefDataBaseConnectPoint.ParentEventParameter = ret

            ret.lMapInfo = lMapInfo.Clone

            Return ret
        End Function

        ''' <summary>
        ''' Neither referenced data item can be resolved at construction, so both references are
        ''' reset each time the event is entered.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            'New時には設定しえない参照のデータアイテムをセットする
            lRefDataBaseMap.Reset()
            lRefDataBaseConnectPoint.Reset()
        End Sub

        Protected lMapLayer As Integer

        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        ''' <summary>
        ''' Tags framing the connect-point block; OutputSaveStr writes the same text as literals, so
        ''' the literals and these constants must match.
        ''' </summary>
        Public Const START_CONNECTPOINTINFO = "[ccinfo]"
        Public Const END_CONNECTPOINTINFO = "[eccinfo]"

        Friend lRefDataBaseMap As StageEventParam_DataBase
        Friend lRefDataBaseConnectPoint As StageEventParam_DataBase

        ''' <summary>
        ''' Edit rows in fixed order: 0 map, 1 map data item, 2 title, 3 target objects, 4 connect
        ''' point, 5 connect-point data item, 6 title, 7 layer. ChangeEditValue, InputLoadStr and
        ''' SetDataBaseBase all use these indexes.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)

            lRefDataBaseMap = New StageEventParam_DataBase(Me)
            lRefDataBaseConnectPoint = New StageEventParam_DataBase(Me)

            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()
                With lEditListItem
                    'コマンドタグの追加'

                    .Add(New EditEventItem("設定先マップ", lMapInfo, EditEventItem.ParamEditMode.Map))
                    .Add(New EditEventItem("┗(データベースから設定する)", lRefDataBaseMap, EditEventItem.ParamEditMode.DataBase))

                    .Add(New EditEventItem("オブジェクトと配置位置", Nothing, EditEventItem.ParamEditMode.Title))
                    .Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect))
                    .Add(New EditEventItem("配置位置操作点", lConnectPoint, EditEventItem.ParamEditMode.ConnectPoint))

                    .Add(New EditEventItem("┗(データベースから設定する)", lRefDataBaseConnectPoint, EditEventItem.ParamEditMode.DataBase))

                    .Add(New EditEventItem("所属レイヤーについての設定", Nothing, EditEventItem.ParamEditMode.Title))
                    .Add(New EditEventItem("レイヤー", lMapLayer, EditEventItem.ParamEditMode.MapLayer))

                    ' Row 5 only offers connect-point data items and row 1 only map-ID data items,
                    ' matched by full type name; MapId casts the map item's value to
                    ' StageData_MapID, so row 1's filter keeps that cast valid.
                    CType(.Item(5), EventParameter.EditEventItem).DataSelectFilter = _
                            GetType(StageData_ConnectPoint).FullName

                    CType(.Item(1), EventParameter.EditEventItem).DataSelectFilter = _
                            GetType(StageData_MapID).FullName

                End With
            End If

        End Sub

        ''' <summary>
        ''' Lines are written in this order: version tag "[cmdv1]", the framed connect-point block,
        ''' map info, a placeholder line, layer, map data item, connect-point data item, object
        ''' selector. InputLoadStr reads the placeholder and throws it away.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ret &= "[cmdv1]" & vbNewLine

            ret &= "[ccinfo]" & vbNewLine
            ret &= lConnectPoint.OutputSaveStr & vbNewLine
            ret &= "[eccinfo]" & vbNewLine
            ret &= lMapInfo.OutputSaveStr & vbNewLine
            ret &= "(Reserve Space)" & vbNewLine

            ret &= lMapLayer & vbNewLine
            ret &= lRefDataBaseMap.OutputSaveStr & vbNewLine
            ret &= lRefDataBaseConnectPoint.OutputSaveStr & vbNewLine
            ret &= SetObj.OutputSaveStr() & vbNewLine
            Return ret
        End Function



        ''' <summary>
        ''' When the map comes from a data item whose ID is 1 or more, the connect-point row (4) and
        ''' the layer row (7) are pointed at that map.
        ''' </summary>
        Public Overrides Sub SetDataBaseBase()
            If lRefDataBaseMap.UseDataBase <> EditEventItem.ParamDataBaseSelect.None Then
                If lRefDataBaseMap.ToInteger >= 1 Then
                    Me(4).RefMapId = lRefDataBaseMap.ToInteger
                    Me(7).RefMapId = lRefDataBaseMap.ToInteger
                End If
            End If
        End Sub

        ''' <summary>
        ''' Text without the "[cmdv1]" first line is passed through FileVersionManage.ConvertCmd and
        ''' read again from the start, skipping its first line, so the parsing below always sees the
        ''' current layout.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim retStr As String

            Dim SR As New IO.StringReader(Str)
            Try
                Dim readData As String
                'コマンドタグ判定'
                readData = SR.ReadLine
                If readData <> "[cmdv1]" Then
                    Dim strReader As String
                    strReader = Projects.FileVersionManage.ConvertCmd( _
                                        GetType(StageEvent_ObjectInherit).ToString, _
                                        readData, Str)

                    SR = New IO.StringReader(strReader)

                    SR.ReadLine()
                End If

                ' Consumes the start tag of the connect-point block.
                readData = SR.ReadLine

                Dim buf As String = ""

                ' Collects connect-point lines until the end tag; if the tag is missing, the whole
                ' remainder is consumed and every later read returns Nothing.
                Do While True
                    readData = SR.ReadLine
                    If readData Is Nothing OrElse readData = END_CONNECTPOINTINFO Then
                        Exit Do
                    End If

                    buf &= readData & vbNewLine
                Loop

                lConnectPoint.InputLoadStr(buf)
                lMapInfo.InputLoadStr(SR.ReadLine)
                ' Consumes the placeholder line written by OutputSaveStr.
                readData = SR.ReadLine
                ' Implicit string-to-Integer conversion; text that cannot be converted throws, and
                ' the load ends in the empty Catch.
                lMapLayer = SR.ReadLine

                retStr = SR.ReadToEnd
                ' Both data-item loaders get the same remainder; index 0 takes the first data-item
                ' block (map) and index 1 the second (connect point).
                lRefDataBaseMap.InputLoadStr(retStr, 0)
                lRefDataBaseConnectPoint.InputLoadStr(retStr, 1)
                SetObj.InputLoadStr(retStr, 0)


                If flgEditMode Then
                    lEditListItem(0).setValue = lMapInfo
                    lEditListItem(4).setValue = lConnectPoint
                    lEditListItem(7).setValue = lMapLayer

                    lEditListItem(1).setValue = lRefDataBaseMap
                    lEditListItem(5).setValue = lRefDataBaseConnectPoint

                    lEditListItem(3).setValue = SetObj

                    ' Only a literal map ID of 1 or more links rows 4 and 7 here; a map taken from
                    ' a data item is linked by SetDataBaseBase.
                    If lMapInfo.MapID >= 1 Then
                        Me(4).RefMapId = lMapInfo.MapID
                        Me(7).RefMapId = lMapInfo.MapID
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub

        Private flgEditMode As Boolean

        ''' <summary>
        ''' Stores an edited row back into its field by the constructor's indexes. Case 0 re-links
        ''' rows 4 and 7 without the ID check used elsewhere. In case 1 the new reference is stored
        ''' before its value is cast to StageData_MapID, so a failed cast returns Err with the field
        ''' already replaced.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim ret As AcceptInfo = AcceptInfo.Err


            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            lMapInfo = CType(Me(Index).setValue, Param_MapInfo)

                            Me(4).RefMapId = lMapInfo.MapID
                            Me(7).RefMapId = lMapInfo.MapID
                        Case 1
                            lRefDataBaseMap = CType(Me(Index).setValue, StageEventParam_DataBase)

                            If lRefDataBaseMap.UseDataBase <> EditEventItem.ParamDataBaseSelect.None Then
                                Dim ocInfo As StageData_MapID = _
                                    lRefDataBaseMap.ReferenceDataItem.Value
                                Me(4).RefMapId = ocInfo.MapInfo.MapID
                                Me(7).RefMapId = ocInfo.MapInfo.MapID
                            End If
                        Case 3

                            SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
                        Case 4
                            lConnectPoint = CType(Me(Index).setValue, ValBase_ConnectPoint)
                        Case 5
                            lRefDataBaseConnectPoint = CType(Me(Index).setValue,  _
                                   StageEventParam_DataBase)
                        Case 7
                            lMapLayer = CType(Me(Index).setValue, Integer)
                    End Select

                    ret = AcceptInfo.OK
                Catch ex As Exception
                    ret = AcceptInfo.Err
                End Try
            End If

            Return ret
        End Function

        ''' <summary>
        ''' The layer is always the literal value; there is no data-item option for it.
        ''' </summary>
        Public ReadOnly Property LayerID As Integer
            Get
                Return lMapLayer
            End Get
        End Property

        ''' <summary>
        ''' Returns -1 when GetMapInfo cannot resolve the map, whether the ID is literal or comes
        ''' from the referenced StageData_MapID; Invoke treats -1 as an error.
        ''' </summary>
        Public ReadOnly Property MapId As Integer
            Get
                If lRefDataBaseMap.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    If lMapInfo.GetMapInfo(Me) IsNot Nothing Then
                        Return lMapInfo.MapID
                    Else
                        Return -1
                    End If
                Else
                    Dim ocInfo As StageData_MapID = _
                                lRefDataBaseMap.ReferenceDataItem.Value
                    If ocInfo.MapInfo.GetMapInfo(Me) IsNot Nothing Then
                        Return ocInfo.MapInfo.MapID
                    Else
                        Return -1
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the literal connect-point ID, or the referenced item through ToInteger; the
        ''' value is not checked here.
        ''' </summary>
        Public ReadOnly Property ConnectPointId As Integer
            Get
                If lRefDataBaseConnectPoint.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lConnectPoint.ConnectPointID
                Else
                    Return lRefDataBaseConnectPoint.ToInteger
                End If
            End Get
        End Property


        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' No targets gives a debug message, and an unresolved map (-1) raises a project error; in both
    ''' cases nothing is registered. Otherwise each object is passed to AddInheritPutObj with the
    ''' map, connect point and layer, and MapId is re-evaluated for every object.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) _
            As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim pm As Param_ObjectInheritEvent = Param

        If pm.CtrlObjects.Count = 0 Then
            pm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、" & _
                                        "存在しません。", _
                                        pm.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        If pm.MapId = -1 Then
            pm.RunProject.SetError(New ErrBaseItem("指定されたマップが見つかりません。", _
                                                    "指定されたマップが見つからない、" & vbNewLine & _
                                                    "またはマップが登録されていません。", _
                                                    -1, ""))

            Return IStageEvent.RunInfo.Done
        End If

        For Each po As MapPutObject In pm.CtrlObjects
            pm.RunProject.AddInheritPutObj(po, _
                                            pm.MapId, _
                                            pm.ConnectPointId, pm.LayerID, False)
        Next

        Return IStageEvent.RunInfo.Done
    End Function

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
        Return New Param_ObjectInheritEvent(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_OBJECT
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
