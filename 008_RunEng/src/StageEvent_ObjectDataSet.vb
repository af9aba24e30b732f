''' <summary>
''' Assigns a placed map object, chosen in the editor, to a placed-object data item when the event
''' runs. Param_ObjectDataSet holds two parameter objects: SetObj picks the control object and
''' lRefDataBase names the destination item. Both can be set through the edit list or from a saved
''' string. Invoke resets the parameter, resolves the destination item and branches on its value
''' type: a direct StageData_PutObj or a StageData_Reference_PutObj that points at one. In both
''' branches it checks that the object kinds match before it writes a freshly built ValBase_PutObj
''' and the placed-object ID.
''' </summary>
<Serializable()> Public Class StageEvent_ObjectDataSet
    Implements IStageEvent

    <NonSerialized()> Public Const Event_ID As Integer = 59
    <NonSerialized()> Public Const Event_Name As String = "指定配置オブジェクトをデータアイテムに代入"

    <Serializable()> Public Class Param_ObjectDataSet
        Inherits EventParameter

        ''' <summary>
        ''' Destination data item reference. Reset re-binds its ParentEventParameter to this
        ''' instance, which Invoke relies on before reading SetCreatePutObjDataItem.
        ''' </summary>
        Friend lRefDataBase As StageEventParam_DataBase

        ''' <summary>
        ''' Selector for the control object. CtrlObject reads the first entry it resolves for this
        ''' parameter.
        ''' </summary>
        Protected Friend SetObj As StageEventParam_WhoObject


        ''' <summary>
        ''' When False, no edit list exists: ChangeEditValue always returns Err and InputLoadStr
        ''' does not refresh edit items.
        ''' </summary>
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies only references. lRefDataBase is therefore cloned and pointed
            ' back at the copy, while SetObj stays the same instance in both original and clone.
            Dim retParam As Param_ObjectDataSet = MemberwiseClone()
            retParam.lRefDataBase = lRefDataBase.DeepClone
            retParam.lRefDataBase.ParentEventParameter = retParam
            Return retParam
        End Function

        Public Overrides Sub OnIntoEvent()
            ' Clears cached resolution of the destination item on entering the event, so the first
            ' run re-resolves it.
            lRefDataBase.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)
            lRefDataBase = New StageEventParam_DataBase(Me)
            SetObj = New StageEventParam_WhoObject(Me)

            flgEditMode = setEditMode
            ' Edit item order matters: index 0 is the object and index 1 the destination.
            ' ChangeEditValue and InputLoadStr address them by these positions.
            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("代入する配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                lEditListItem.Add(New EditEventItem("代入先データアイテム", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))
                ' Restricts the destination picker with FILTER_PUTOBJITEM. Only the second edit
                ' item gets a filter.
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_PUTOBJITEM
            End If
            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            lRefDataBase.Reset()
            ' Re-setting the parent after Reset keeps the reference bound to this instance even
            ' after DeepClone or ChangeEditValue has swapped objects in.
            lRefDataBase.ParentEventParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""

            ' Saved form is the destination block, a line break, then the object block, the order
            ' InputLoadStr expects.
            retStr &= lRefDataBase.OutputSaveStr & vbCrLf
            retStr &= SetObj.OutputSaveStr()

            Return retStr
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sr As New IO.StringReader(Str)
            Try
                Dim Str2 As String = sr.ReadToEnd
                Dim nullCnt As Integer = 0
                ' Both parameter objects receive the whole remaining text and parse their own
                ' part. Any exception is swallowed, so fields keep what loaded before the failure
                ' and the edit items are left unrefreshed.
                lRefDataBase.InputLoadStr(Str2, nullCnt)

                SetObj.InputLoadStr(Str2, 0)

                If flgEditMode = True Then
                    lEditListItem(0).setValue = SetObj
                    lEditListItem(1).setValue = lRefDataBase
                End If
            Catch ex As Exception

            End Try
        End Sub

        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            ' The base handler runs first. The result stays Err unless edit mode is on and the
            ' cast of the edited value succeeds.
            MyBase.ChangeEditValue(Index)
            Dim retValue = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            SetObj = Me(Index).setValue
                        Case 1
                            ' Replaces the destination object outright with the edited one. Its
                            ' parent link is only restored by the next Reset.
                            lRefDataBase = Me(Index).setValue
                    End Select
                    retValue = AcceptInfo.OK
                Catch ex As Exception
                    retValue = AcceptInfo.Err
                End Try
            End If

            Return retValue
        End Function

        ''' <summary>
        ''' 使用する配置オブジェクトデータアイテムを取得します。
        ''' </summary>
        ''' <returns>使用する配置オブジェクトデータアイテム</returns>
        Public ReadOnly Property SetCreatePutObjDataItem As StageDatabaseItem
            Get
                ' Nothing when the destination cannot be resolved. Invoke treats that as a deleted
                ' variable.
                Return lRefDataBase.ReferenceDataItem
            End Get
        End Property

        ''' <summary>
        ''' 使用する制御配置オブジェクトを取得します。
        ''' </summary>
        ''' <returns>使用する制御配置オブジェクト</returns>
        Public ReadOnly Property CtrlObject As MapPutObject
            Get
                ' Nothing when the selector resolves no objects; otherwise the first one, even if
                ' several resolve.
                If SetObj.UsePutObjects(Me).Count = 0 Then
                    Return Nothing
                Else
                    Return SetObj.UsePutObjects(Me)(0)
                End If
            End Get
        End Property

    End Class

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim EventParam As Param_ObjectDataSet = Param

        ' Reset must come first so the destination is resolved fresh for this run, with this
        ' parameter as parent.
        EventParam.Reset()

        If EventParam.SetCreatePutObjDataItem Is Nothing Then
            Return IStageEvent.RunInfo.ERRVariableDeleted
        End If

        ' Branches on the runtime type of the item's value. A value of any other type falls
        ' through both branches and the event finishes as Done without changing anything.
        If TypeOf (EventParam.SetCreatePutObjDataItem.Value) Is StageData_PutObj Then
            Dim SetObj As StageData_PutObj = EventParam.SetCreatePutObjDataItem.Value
            Dim putObjInfoCreate As New ValBase_PutObj

            Dim useCtrlObject As MapPutObject = EventParam.CtrlObject
            ' With no control object, the event finishes quietly as Done and the item is left
            ' unchanged.
            If useCtrlObject Is Nothing Then Return IStageEvent.RunInfo.Done

            'データアイテムにオブジェクトを設定する
            'オブジェクトID設定可能な配置オブジェクトデータアイテムの場合
            If SetObj.PutObjInfo IsNot Nothing AndAlso
                SetObj.PutObjInfo.DataType = ValBase_PutObj.DataTypeInfo.TypeFixed AndAlso
                (SetObj.PutObjInfo.ReferenceObjectID <> -1 And
                 SetObj.PutObjInfo.ReferenceObjectID <> useCtrlObject.ObjectInformation.ID) Then
                ' Reached only for a fixed-type item whose kind is not -1 and differs from the
                ' control object's kind. For example, an item fixed to kind 5 given an object of
                ' kind 7 raises the error, while kind -1 accepts any object.
                EventParam.RunProject.SetError(New ErrBaseItem("オブジェクト種別が一致しません。",
                                                               "指定された配置オブジェクトデータアイテムの" & vbCrLf &
                                                               "オブジェクト種別と代入するオブジェクトの種別が" & vbCrLf &
                                                               "一致しませんでした。", -1, ""))
                Return IStageEvent.RunInfo.Done
            End If

            'オブジェクトID設定をする
            With putObjInfoCreate
                ' The new record captures the current map and the control object's ID, kind and
                ' tags. Each EventParam.CtrlObject access resolves the selector again.
                .MapInfo.MapID = EventParam.Map.MapID
                .MapInfo.StringTag = EventParam.Map.StringTag
                .PutObjectID = EventParam.CtrlObject.ID
                .ReferenceObjectID = EventParam.CtrlObject.ObjectInformation.ID
                .ReferenceObjectStrTag = EventParam.CtrlObject.ObjectInformation.StringTag
                .StringTag = EventParam.CtrlObject.StringTag


            End With

            With SetObj
                ' Value becomes the placed-object ID and the old PutObjInfo is replaced entirely,
                ' not merged.
                .Value = EventParam.CtrlObject.ID
                .PutObjInfo = putObjInfoCreate
            End With

        ElseIf TypeOf (EventParam.SetCreatePutObjDataItem.Value) Is StageData_Reference_PutObj Then
            ' Reference branch: the reference item itself stores the ID, while the object info
            ' goes to the item it points at.
            Dim SetObj As StageData_Reference_PutObj = EventParam.SetCreatePutObjDataItem.Value
            Dim putObjInfoCreate As New ValBase_PutObj

            Dim useCtrlObject As MapPutObject = EventParam.CtrlObject
            If useCtrlObject Is Nothing Then Return IStageEvent.RunInfo.Done

            'データアイテムにオブジェクトを設定する
            'オブジェクトID設定可能な配置オブジェクトデータアイテムの場合

            'オブジェクトID設定をする
            With putObjInfoCreate
                .MapInfo.MapID = EventParam.Map.MapID
                .MapInfo.StringTag = EventParam.Map.StringTag
                .PutObjectID = EventParam.CtrlObject.ID
                .ReferenceObjectID = EventParam.CtrlObject.ObjectInformation.ID
                .ReferenceObjectStrTag = EventParam.CtrlObject.ObjectInformation.StringTag
                .StringTag = EventParam.CtrlObject.StringTag


            End With

            With SetObj
                ' Follows the reference to its target item's value, taken as a StageData_PutObj.
                Dim refPutObjData As StageData_PutObj = .ReferenceItem.ReferenceDataItem.Value
                If refPutObjData IsNot Nothing Then
                    ' Unlike the direct branch, this kind check does not require TypeFixed. Any
                    ' target kind other than -1 must equal the control object's kind.
                    If refPutObjData.PutObjInfo IsNot Nothing AndAlso
                        (refPutObjData.PutObjInfo.ReferenceObjectID <> -1 And
                         refPutObjData.PutObjInfo.ReferenceObjectID <> useCtrlObject.ObjectInformation.ID) Then
                        EventParam.RunProject.SetError(New ErrBaseItem("オブジェクト種別が一致しません。",
                                                                       "指定された配置オブジェクトデータアイテムの" & vbCrLf &
                                                                       "オブジェクト種別と代入するオブジェクトの種別が" & vbCrLf &
                                                                       "一致しませんでした。", -1, ""))
                        Return IStageEvent.RunInfo.Done
                    End If
                    ' The info is written onto the target item, while .Value is set on the
                    ' reference wrapper.
                    refPutObjData.PutObjInfo = putObjInfoCreate
                    .Value = EventParam.CtrlObject.ID
                Else
                    ' A reference with no target value ends the event as Done with nothing
                    ' written.
                    Return IStageEvent.RunInfo.Done
                End If

            End With


        End If

        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The list label is the fixed event name whatever the parameter holds.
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

    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_ObjectDataSet(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns this same instance; all per-use state lives in Param_ObjectDataSet.
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Same category for every index, matching CategoryLength of 1.
            Return EventEngine.CAT_DATABASE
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
