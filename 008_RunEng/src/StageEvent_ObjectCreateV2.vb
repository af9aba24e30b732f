''' <summary>
''' Implements a stage event that spawns a new placed object on the current map while a stage runs.
''' Invoke reads its settings from a Param_ObjectCreate: position, object type, layer choice, render
''' rank, and an optional data item to receive the new object. It adds the object, gives it a string
''' tag, and assigns its layer and render rank. If requested, it writes a reference to the new
''' object into a database item. Param_ObjectCreate stores those settings, exposes them as editor
''' rows addressed by fixed index, and saves or loads them as a line-based string.
''' </summary>
<Serializable>
Public Class StageEvent_ObjectCreateV2
    Implements IStageEvent

    '新規オブジェクト生成
    <System.NonSerialized>
    Public Const Event_ID As Integer = 77
    <System.NonSerialized>
    Public Const Event_Name As String = "オブジェクトを発生させる"

    ''' <summary>
    ''' Native millisecond counter from the Windows multimedia library; Invoke uses it only as one
    ''' part of the new object's StringTag.
    ''' </summary>
    Public Declare Function timeGetTime Lib "WINMM.dll" () As Integer
    ''' <summary>
    ''' Shared by every instance of this event and increased after each spawn, so two spawns within
    ''' the same clock tick still get different StringTags.
    ''' </summary>
    Private Shared AddCounter As Integer = 0
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim p = CType(Param, Param_ObjectCreate)
        ' Reset rebinds each data-item reference to p before any value is read, so the PutX, PutY,
        ' LayerRank and RenderRank getters resolve against this parameter object.
        p.Reset()
        Dim x As Integer
        Dim y As Integer
        ' With origin mode on, the offset is relative to the object running the event: PutX 10
        ' with that object at X 100 gives x = 110. Otherwise PutX/PutY are absolute map
        ' coordinates.
        If p.SetOrigin = EventParameter.EditEventItem.ParamYesNo.Yes Then
            x = p.PutX + p.PutOneselfObject.X
            y = p.PutY + p.PutOneselfObject.Y
        Else
            x = p.PutX
            y = p.PutY
        End If
        Dim res As PutObjectList.AddResult
        ' A missing object definition is treated like a failed Add, so both paths go through the
        ' same error report below.
        If p.UseObject IsNot Nothing Then
            res = p.Map.PutObjects.Add(x, y, p.UseObject.ID)
        Else
            res = PutObjectList.AddResult.Err
        End If

        ' The error is reported to the running project, but the event still returns Done, so event
        ' execution continues rather than stalling on this command.
        If res = PutObjectList.AddResult.Err Then
            'エラー発生
            p.RunProject.SetError(New ErrBaseItem("指定されたオブジェクトが見つかりません", "指定されたオブジェクトが見つかりません。", -1, "割り当てられたオブジェクトがプロジェクトから削除されていないか確認してください。"))
            Return IStageEvent.RunInfo.Done
        End If
        ' Relies on Add appending the new object at the end of PutObjects; the last entry is taken
        ' to be the object just created.
        Dim putobj = p.Map.PutObjects.Item(p.Map.PutObjects.Count - 1)
        putobj.SetupLoadPutObj(True)
        ' The tag joins the current time text, the millisecond counter, the shared AddCounter and
        ' a literal suffix. It later identifies this object when a ValBase_PutObj refers back to
        ' it.
        putobj.StringTag = Now.ToString() & timeGetTime() & AddCounter & "000"
        AddCounter += 1

        ' In Rank mode, the first layer whose Rank equals LayerRank wins.
        If p.SetLayerMode = Param_ObjectCreate.LayerSetMode.Rank Then
            Dim setid As Integer
            Dim findflg As Boolean = False
            For Each layeritem As MapLayer In p.Map.Layer
                If layeritem.Rank = p.LayerRank Then
                    setid = layeritem.ID
                    findflg = True
                    Exit For
                End If
            Next
            ' With no exact match, the last layer in list order with Rank <= LayerRank is used.
            ' For layers ranked 0, 2, 5 in that order and LayerRank 3, this gives the rank-2
            ' layer. If no layer qualifies, setid keeps its default of 0.
            If findflg = False Then
                For Each item As MapLayer In p.Map.Layer
                    If item.Rank <= p.LayerRank Then
                        setid = item.ID
                    End If
                Next
            End If
            putobj.LayerID = setid
        Else
            ' Same mode puts the new object on the layer of the object running the event.
            putobj.LayerID = p.PutOneselfObject.LayerID
        End If

        putobj.RenderRank = p.RenderRank
        ' The rank is set on the object first, and then the map is asked to apply it. Reversing
        ' these two steps would make the map use the object's previous rank.
        p.Map.SetRenderPutObjRank(putobj)

        If p.CreatePutObjSetEn = True Then
            ' Assignment is switched on but no data item is referenced; the object has already
            ' been created, so only the assignment is skipped.
            If p.SetCreatePutObjDataItem Is Nothing Then
                Return IStageEvent.RunInfo.Done
            End If

            ' Only a StageData_PutObj item receives the reference; any other item type is left
            ' unchanged without an error.
            If TypeOf p.SetCreatePutObjDataItem.Value Is StageData_PutObj Then
                'キャラ設定アリ
                Dim data As StageData_PutObj = CType(p.SetCreatePutObjDataItem.Value, StageData_PutObj)
                ' Records both the map identity (ID and StringTag) and the object identity (placed
                ' ID, definition ID and tags), so the stored value can locate this exact spawned
                ' instance later.
                Dim value As New ValBase_PutObj
                With value
                    .MapInfo.MapID = p.Map.MapID
                    .MapInfo.StringTag = p.Map.StringTag
                    .PutObjectID = putobj.ID
                    .ReferenceObjectID = putobj.ObjectInformation.ID
                    .ReferenceObjectStrTag = putobj.ObjectInformation.StringTag
                    .StringTag = putobj.StringTag
                End With
                With data
                    .Value = putobj.ID
                    .PutObjInfo = value
                End With
            End If
        End If

        Return IStageEvent.RunInfo.Done
    End Function
    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property
    <Serializable>
    Public Class Param_ObjectCreate
        Inherits EventParameter

        ''' <summary>
        ''' Chooses where the new object's layer comes from: Same copies the running object's layer,
        ''' and Rank searches the map's layers by Rank.
        ''' </summary>
        Public Enum LayerSetMode As Integer
            Same = 0
            Rank
        End Enum

        '移動パラメータ
        Protected lPutX As Integer
        Protected lPutY As Integer
        ''' <summary>
        ''' Holds the chosen object definition; UseObject resolves it through this field at run
        ''' time.
        ''' </summary>
        Protected lObjectInfo As New Param_ObjectInfo
        Protected lOrigin As EventParameter.EditEventItem.ParamYesNo

        ''' <summary>
        ''' Literal render rank; it is used only when lRefDataBaseRenderRank selects no data item.
        ''' </summary>
        Protected lSetRenderRank As Integer = 0

        '描画順位
        Friend lRefDataBaseRenderRank As New StageEventParam_DataBase(Me)

        Friend lRefDataBaseX As New StageEventParam_DataBase(Me)
        Friend lRefDataBaseY As New StageEventParam_DataBase(Me)

        '配置オブジェクト変数設定項目
        Protected lLayerRank As Integer
        Friend lRefDataBaseLayerRank As New StageEventParam_DataBase(Me)
        ''' <summary>
        ''' Starts as No, so a new parameter does not write the spawned object into any data item.
        ''' </summary>
        Friend lSetDBCreateObjEn As EventParameter.EditEventItem.ParamYesNo = EventParameter.EditEventItem.ParamYesNo.No
        Friend lRefDataBaseSetCreateObj As New StageEventParam_DataBase(Me)

        ''' <summary>
        ''' Set once in the constructor. When it is False, lEditListItem is never built, so the
        ''' edit-row code in InputLoadStr and ChangeEditValue is skipped.
        ''' </summary>
        Private flgEditMode As Boolean
        Private SetDataInfo As LayerSetMode
        ''' <summary>
        ''' MemberwiseClone copies the field references, so each data-item reference is replaced
        ''' with its own deep copy. That copy is then pointed at the clone; otherwise it would still
        ''' resolve values against the original parameter.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim setval As EventParameter = MemberwiseClone()
            CType(setval, Param_ObjectCreate).lRefDataBaseX = lRefDataBaseX.DeepClone()
            CType(setval, Param_ObjectCreate).lRefDataBaseX.ParentEventParameter = setval
            CType(setval, Param_ObjectCreate).lRefDataBaseY = lRefDataBaseY.DeepClone()
            CType(setval, Param_ObjectCreate).lRefDataBaseY.ParentEventParameter = setval

            CType(setval, Param_ObjectCreate).lRefDataBaseSetCreateObj = lRefDataBaseSetCreateObj.DeepClone()
            CType(setval, Param_ObjectCreate).lRefDataBaseSetCreateObj.ParentEventParameter = setval

            CType(setval, Param_ObjectCreate).lRefDataBaseLayerRank = lRefDataBaseLayerRank.DeepClone()
            CType(setval, Param_ObjectCreate).lRefDataBaseLayerRank.ParentEventParameter = setval

            CType(setval, Param_ObjectCreate).lRefDataBaseRenderRank = lRefDataBaseRenderRank.DeepClone()
            CType(setval, Param_ObjectCreate).lRefDataBaseRenderRank.ParentEventParameter = setval

            Return setval
        End Function

        ''' <summary>
        ''' Clears the cached state of all five data-item references when the event is entered.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            lRefDataBaseX.Reset()
            lRefDataBaseY.Reset()

            lRefDataBaseSetCreateObj.Reset()
            lRefDataBaseLayerRank.Reset()

            lRefDataBaseRenderRank.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()

                ' Row order fixes the indexes used by ChangeEditValue, InputLoadStr and the
                ' filters below: 1 X, 2 X ref, 3 Y, 4 Y ref, 5 origin, 7 object, 9 layer mode, 10
                ' layer rank, 11 its ref, 13 render rank, 14 its ref, 16 assign flag, 17 assign
                ' ref. Rows 0, 6, 8, 12 and 15 are titles. Inserting a row shifts every later
                ' index.
                lEditListItem.Add(New EditEventItem("配置位置設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("X位置", lPutX, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （X値の参照データアイテム）", lRefDataBaseX, EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem.Add(New EditEventItem("Y位置", lPutY, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （Y値の参照データアイテム）", lRefDataBaseY, EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem.Add(New EditEventItem("現在の配置位置を基準にする", lOrigin, EditEventItem.ParamEditMode.YesNo, -1))

                lEditListItem.Add(New EditEventItem("発生オブジェクト設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("発生させるオブジェクト", lObjectInfo, EditEventItem.ParamEditMode.SelectObj, -1))

                lEditListItem.Add(New EditEventItem("配置レイヤー設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("配置レイヤー", SetDataInfo, EditEventItem.ParamEditMode.SelectItem, -1))
                lEditListItem.Add(New EditEventItem("　├レイヤー順位", lLayerRank, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("　└（配置レイヤー順位の参照データアイテム）", lRefDataBaseLayerRank, EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem.Add(New EditEventItem("描画順設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("描画順位", lSetRenderRank, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （参照データアイテム）", lRefDataBaseRenderRank, EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem.Add(New EditEventItem("データアイテム代入設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("発生させた配置オブジェクトをデータアイテムに設定", lSetDBCreateObjEn, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("    （参照データアイテム）", lRefDataBaseSetCreateObj, EditEventItem.ParamEditMode.DataBase, -1))

                ' The option values match the LayerSetMode members, so the selection on row 9 can
                ' be cast straight to SetDataInfo.
                Dim list As New CounterList(Of EditEventParameter_SelectDataItem)
                With list
                    .Add(New EditEventParameter_SelectDataItem("実行元配置オブジェクトと同じ", LayerSetMode.Same))
                    .Add(New EditEventParameter_SelectDataItem("レイヤー順位で設定", LayerSetMode.Rank))
                End With
                lEditListItem(9).SelectItemArray = list

                ' The numeric references (layer rank, X, Y, render rank) are limited to value
                ' items. The assignment target on row 17 is limited to placed-object items, which
                ' matches the StageData_PutObj check in Invoke.
                lEditListItem(11).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(2).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(4).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(14).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(17).DataSelectFilter = EditEventItem.FILTER_PUTOBJITEM
            End If
            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            lRefDataBaseX.Reset()
            lRefDataBaseY.Reset()

            lRefDataBaseSetCreateObj.Reset()
            lRefDataBaseLayerRank.Reset()
            lRefDataBaseRenderRank.Reset()

            ' Reparenting after Reset keeps each reference tied to this instance even after
            ' cloning or replacement through ChangeEditValue.
            lRefDataBaseX.ParentEventParameter = Me
            lRefDataBaseY.ParentEventParameter = Me

            lRefDataBaseSetCreateObj.ParentEventParameter = Me
            lRefDataBaseLayerRank.ParentEventParameter = Me

            lRefDataBaseRenderRank.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' Line layout: X, Y, origin flag, layer mode, "layerRank,renderRank", object info, assign
        ''' flag. The five reference blocks follow in the order X, Y, assign target, layer rank,
        ''' render rank. InputLoadStr reads them back in this same order.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            '座標
            '座標設定モード

            ret &= lPutX & vbCrLf & lPutY & vbCrLf & lOrigin & vbCrLf
            ret &= SetDataInfo & vbCrLf

            ret &= lLayerRank & "," & lSetRenderRank & vbCrLf
            ret &= lObjectInfo.OutputSaveStr() & vbCrLf
            ret &= lSetDBCreateObjEn & vbCrLf

            ret &= lRefDataBaseX.OutputSaveStr() & vbCrLf
            ret &= lRefDataBaseY.OutputSaveStr() & vbCrLf

            ret &= lRefDataBaseSetCreateObj.OutputSaveStr() & vbCrLf
            ret &= lRefDataBaseLayerRank.OutputSaveStr() & vbCrLf
            ret &= lRefDataBaseRenderRank.OutputSaveStr()
            Return ret
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim read As New System.IO.StringReader(Str)
            Try
                lPutX = CInt(read.ReadLine())
                lPutY = CInt(read.ReadLine())
                lOrigin = CType(CInt(read.ReadLine()), EditEventItem.ParamYesNo)
                SetDataInfo = CType(CInt(read.ReadLine()), LayerSetMode)
                Dim line As String = read.ReadLine()
                Dim args As Integer
                ' args reports how many comma fields were present. A line holding only the layer
                ' rank leaves lSetRenderRank unchanged and also skips reading the render-rank
                ' reference below.
                Dim data() As String = LoadCommaCmd.InputLoadStr(line, 2, args)
                lLayerRank = CInt(data(0))
                If args >= 2 Then
                    lSetRenderRank = CInt(data(1))
                End If


                lObjectInfo.InputLoadStr(read.ReadLine())

                lSetDBCreateObjEn = CType(CInt(read.ReadLine()), EditEventItem.ParamYesNo)

                ' The remaining text holds all reference blocks; each reference picks its own
                ' block by position, 0 through 4.
                Dim line2 As String = read.ReadToEnd()
                lRefDataBaseX.InputLoadStr(line2, 0)
                lRefDataBaseY.InputLoadStr(line2, 1)

                lRefDataBaseSetCreateObj.InputLoadStr(line2, 2)
                lRefDataBaseLayerRank.InputLoadStr(line2, 3)
                If args >= 2 Then
                    lRefDataBaseRenderRank.InputLoadStr(line2, 4)
                End If

                ' Copies the loaded values into the matching edit rows so the editor shows them.
                If flgEditMode = True Then
                    lEditListItem(1).setValue = lPutX
                    lEditListItem(2).setValue = lRefDataBaseX
                    lEditListItem(3).setValue = lPutY
                    lEditListItem(4).setValue = lRefDataBaseY
                    lEditListItem(5).setValue = lOrigin

                    lEditListItem(7).setValue = lObjectInfo

                    lEditListItem(9).setValue = SetDataInfo
                    lEditListItem(10).setValue = lLayerRank
                    lEditListItem(11).setValue = lRefDataBaseLayerRank

                    lEditListItem(13).setValue = lSetRenderRank
                    lEditListItem(14).setValue = lRefDataBaseRenderRank

                    lEditListItem(16).setValue = lSetDBCreateObjEn
                    lEditListItem(17).setValue = lRefDataBaseSetCreateObj
                End If
            Catch ex As Exception
                ' A parse failure zeroes only the coordinates. Fields already read before the
                ' failing line keep their new values, and later fields keep their previous ones.
                lPutX = 0
                lPutY = 0

            End Try
        End Sub

        ''' <summary>
        ''' In edit mode, any index returns OK unless its conversion throws, including title rows
        ''' that match no Case. Outside edit mode the result is always Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim res As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 1
                            lPutX = CInt(lEditListItem(Index).setValue)
                        Case 2
                            lRefDataBaseX = CType(lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 3
                            lPutY = CInt(lEditListItem(Index).setValue)
                        Case 4
                            lRefDataBaseY = CType(lEditListItem(Index).setValue, StageEventParam_DataBase)

                        Case 5
                            lOrigin = CType(lEditListItem(Index).setValue, EditEventItem.ParamYesNo)


                        Case 7
                            lObjectInfo = CType(lEditListItem(Index).setValue, Param_ObjectInfo)

                        Case 9
                            SetDataInfo = CType(lEditListItem(Index).setValue, LayerSetMode)
                        Case 10
                            lLayerRank = CInt(lEditListItem(Index).setValue)
                        Case 11
                            lRefDataBaseLayerRank = CType(lEditListItem(Index).setValue, StageEventParam_DataBase)

                        Case 13
                            lSetRenderRank = CInt(lEditListItem(Index).setValue)
                        Case 14
                            lRefDataBaseRenderRank = CType(lEditListItem(Index).setValue, StageEventParam_DataBase)

                        Case 16
                            lSetDBCreateObjEn = CType(lEditListItem(Index).setValue, EditEventItem.ParamYesNo)

                        Case 17
                            lRefDataBaseSetCreateObj = CType(lEditListItem(Index).setValue, StageEventParam_DataBase)
                    End Select
                    res = AcceptInfo.OK
                Catch ex As Exception
                    res = AcceptInfo.Err
                End Try
            End If
            Return res
        End Function
        '配置オブジェクト設定
        Public ReadOnly Property CreatePutObjSetEn As Boolean
            Get
                ' Any value other than No, not only Yes, enables the assignment.
                If lSetDBCreateObjEn = EventParameter.EditEventItem.ParamYesNo.No Then Return False
                Return True
            End Get
        End Property
        Public ReadOnly Property SetCreatePutObjDataItem As StageDatabaseItem
            Get
                ' Returns the item resolved by the reference; Invoke treats Nothing as "no
                ' target".
                Return lRefDataBaseSetCreateObj.ReferenceDataItem
            End Get
        End Property

        Public ReadOnly Property PutX As Integer
            Get
                ' When no data item is selected the literal lPutX is used; otherwise the
                ' referenced item's value as an integer. PutY, LayerRank and RenderRank follow the
                ' same rule.
                If lRefDataBaseX.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then Return lPutX
                Return lRefDataBaseX.ToInteger()
            End Get
        End Property
        Public ReadOnly Property PutY As Integer
            Get
                If lRefDataBaseY.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then Return lPutY
                Return lRefDataBaseY.ToInteger()
            End Get
        End Property
        Public Property SetOrigin As EditEventItem.ParamYesNo
            Get
                Return lOrigin
            End Get
            Set(value As EditEventItem.ParamYesNo)
                lOrigin = value
            End Set
        End Property
        Public ReadOnly Property UseObject As MapObjects
            Get
                ' Resolves the object definition at run time and may return Nothing; Invoke treats
                ' that as the error case.
                Return lObjectInfo.GetObject(Me)
            End Get
        End Property
        Public ReadOnly Property SetLayerMode As LayerSetMode
            Get
                Return SetDataInfo
            End Get
        End Property
        Public ReadOnly Property LayerRank As Integer
            Get
                If lRefDataBaseLayerRank.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then Return lLayerRank
                Return lRefDataBaseLayerRank.ToInteger()
            End Get
        End Property
        Public ReadOnly Property RenderRank As Integer
            Get
                If lRefDataBaseRenderRank.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then Return lSetRenderRank
                Return lRefDataBaseRenderRank.ToInteger()
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Returns the same instance, because the event object keeps no per-instance state; per-use
    ''' settings live in Param_ObjectCreate and the counter is shared.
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
    ''' Returns the object category for any index, consistent with CategoryLength being 1.
    ''' </summary>
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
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
            Return System.Drawing.Color.Black
        End Get
    End Property
    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' Edit mode also builds the editor rows; run-time callers pass False and get a parameter
    ''' without them.
    ''' </summary>
    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim param As New Param_ObjectCreate(setEditMode)
        Return param
    End Function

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
End Class
