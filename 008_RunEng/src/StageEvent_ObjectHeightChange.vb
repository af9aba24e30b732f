' Defines a stage event command that sets the height of each targeted placed object to a base
' height times a scale factor. The base height is typed in the editor or taken from a referenced
' data item. The scale is typed and raised to at least 1 when edited. Invoke first calls Reset,
' then resolves CtrlObjects and writes the product into each object's Height. The parameter's text
' form holds height, scale, data item and target selector in that order, and InputLoadStr reads
' them back in the same order.
Imports DxLibDLL.DX

<Serializable>
Public Class StageEvent_ObjectHeightChange
    Implements IStageEvent
    Public Const Event_ID = 52
    Public Const Event_Name = "配置オブジェクトの高さを設定する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        With DirectCast(Param, Param_ObjHeightEvent)
            ' Reset runs first so the data item and target selector both refer to this parameter
            ' before HeightUnit and CtrlObjects are read.
            .Reset()
            ' With no resolved targets a message is logged and the event still reports Done.
            If .CtrlObjects.Count = 0 Then
                .RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", .RunEventList)
                Return IStageEvent.RunInfo.Done
            End If

            Dim pObj As MapPutObject
            For Each pObj In .CtrlObjects
                ' HeightUnit is read again for each object. A value of 0 or less leaves that
                ' object unchanged and logs one message per object. Example: HeightUnit 16 and
                ' Scale 3 give Height 48.
                If .HeightUnit > 0 Then
                    pObj.Height = .HeightUnit * .Scale
                Else
                    .RunProject.SetDebugMsg("サイズの変更に失敗しました。設定する大きさは1以上である必要があります。", .RunEventList)
                End If
            Next

            Return IStageEvent.RunInfo.Done
        End With
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            With DirectCast(setParam, Param_ObjHeightEvent)
                ' Shows the effective height, from the data item when one is referenced, next to
                ' the scale.
                Return "配置オブジェクトの高さを設定（設定値：" & .HeightUnit & ", 倍率：" & .Scale & "）"
            End With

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

        Dim state As Param_ObjHeightEvent = New Param_ObjHeightEvent(setEditMode)
        Return state

    End Function

#Region "補助クラス"
    <Serializable>
    Public Class Param_ObjHeightEvent
        Inherits EventParameter


        ''' <summary>
        ''' Typed height; HeightUnit returns it only when no data item is referenced.
        ''' </summary>
        Protected lSetHeight As Integer
        ''' <summary>
        ''' Starts at 1 so a new command leaves the base height unscaled.
        ''' </summary>
        Protected lSetScale As Integer = 1
        ''' <summary>
        ''' Created without a parent; Reset and DeepClone assign the owning parameter later.
        ''' </summary>
        Protected lRefDataBase As StageEventParam_DataBase = New StageEventParam_DataBase(Nothing)
        Protected Friend lBufferTime As Integer = 0
        Protected Friend SetObj As StageEventParam_WhoObject = New StageEventParam_WhoObject(Me)

        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone is shallow, so the data item and target selector are replaced by
            ' their own clones. The data-item clone is then re-parented to the new parameter.
            Dim state As Param_ObjHeightEvent = MemberwiseClone()
            state.lRefDataBase = lRefDataBase.DeepClone()
            state.lRefDataBase.ParentEventParameter = state
            state.SetObj = SetObj.DeepClone()
            Return state
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            ' Indices follow these Add calls: 0 height, 1 data item, 2 scale, 3 target objects.
            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("変更後の高さ", lSetHeight, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （参照データアイテム）", lRefDataBase, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("倍率", lSetScale, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                ' Index 1 is the data-item reference; its choices are limited by FILTER_VALUE.
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Resets the data item and points both it and the target selector at this parameter;
        ''' Invoke calls this before reading any values.
        ''' </summary>
        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
            SetObj.ParentParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            ' Writes height and scale as lines, then the data item and the target selector, in the
            ' order InputLoadStr expects.
            Dim rStr As String = ""
            rStr += lSetHeight & ControlChars.CrLf
            rStr += lSetScale & ControlChars.CrLf
            rStr += lRefDataBase.OutputSaveStr() & ControlChars.CrLf
            rStr += SetObj.OutputSaveStr
            Return rStr
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            ' Height and scale lines use implicit String to Integer conversion. The remainder goes
            ' to both the data item and the target selector from offset 0. Any exception ends
            ' loading silently, and fields read so far are kept.
            Dim sr As IO.StringReader = New IO.StringReader(Str)
            Try
                lSetHeight = sr.ReadLine
                lSetScale = sr.ReadLine
                Dim addStr = sr.ReadToEnd()
                lRefDataBase.InputLoadStr(addStr, 0)
                SetObj.InputLoadStr(addStr, 0)

                If flgEditMode = True Then
                    lEditListItem(0).setValue = lSetHeight
                    lEditListItem(2).setValue = lSetScale
                    lEditListItem(1).setValue = lRefDataBase
                    lEditListItem(3).setValue = SetObj
                End If
            Catch ex As Exception
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            ' The result is Err outside edit mode or when a conversion throws; otherwise OK for
            ' any index.
            Dim rInfo As AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            lSetHeight = Me(Index).setValue
                        Case 1
                            lRefDataBase = Me(Index).setValue
                        Case 2
                            lSetScale = Me(Index).setValue
                            ' A scale of 0 or less is replaced by 1 in both the field and the edit
                            ' item, so a scale set through the editor is always positive. Example:
                            ' entering -2 stores 1.
                            If lSetScale <= 0 Then
                                lSetScale = 1
                                Me(Index).setValue = 1
                            End If
                        Case 3
                            SetObj = Me(Index).setValue
                    End Select
                    rInfo = EventParameter.AcceptInfo.OK
                Catch ex As Exception
                    rInfo = EventParameter.AcceptInfo.Err
                End Try
            End If
            Return rInfo
        End Function

#Region "変更不能オブジェクト"

        ''' <summary>
        ''' Example: with no data item and a typed 20, returns 20. With a data item selected, the
        ''' typed value is ignored and ToInteger of the item is returned.
        ''' </summary>
        Public ReadOnly Property HeightUnit() As Integer
            Get
                If lRefDataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lSetHeight
                Else
                    Return lRefDataBase.ToInteger
                End If
            End Get
        End Property

        Public ReadOnly Property Scale() As Integer
            Get
                Return lSetScale
            End Get
        End Property

        ''' <summary>
        ''' Resolved on every read, so Invoke's Count check and its loop each call UsePutObjects.
        ''' </summary>
        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

#End Region

    End Class
#End Region

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns the same instance; the event class itself holds only constants.
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Index 0 gives CAT_OBJECT and 1 gives CAT_OBJECT_SIZE. Any other index returns the Integer
    ''' default 0. CategoryLength reports these two.
    ''' </summary>
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            'オブジェクト関連
            'オブジェクト表示形状関連
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_SIZE
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return [Color].Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
End Class
