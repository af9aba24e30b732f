''' <summary>
''' 配置オブジェクトのヒットポイントを設定するイベント
''' </summary>
<Serializable()> Public Class StageEvent_ObjectHitPointChange : Implements IStageEvent

    ''' <summary>
    ''' Identifier of this event type, returned through EventID; it differs from the number in the
    ''' other event classes' summaries.
    ''' </summary>
    <NonSerialized()> Public Const Event_ID = 50
    <NonSerialized()> Public Const Event_Name As String = "ヒットポイントを設定する"

    ''' <summary>
    ''' Holds the settings of one hit-point event: a literal value or a data-item reference, whether
    ''' to add or assign, and which placed objects to change. It saves to and loads from a
    ''' newline-separated string, and in edit mode it mirrors its fields into lEditListItem by fixed
    ''' index.
    ''' </summary>
    <Serializable()> Public Class Param_HitPointEvent

        Inherits EventParameter

        ''' <summary>
        ''' Literal value used whenever no data item is referenced; the same field serves as the
        ''' amount to add and as the value to assign, depending on lHPSetMode.
        ''' </summary>
        Protected lAddVal As Integer

        Protected Friend lBufferTime As Integer = 0

        ''' <summary>
        ''' MemberwiseClone copies fields shallowly, so the two reference members are replaced with
        ''' their own deep copies. The data-item reference's parent is pointed at the clone so it
        ''' resolves against the new parameter rather than the source one.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim ret As Param_HitPointEvent = MemberwiseClone()
            ret.SetObj = SetObj.DeepClone

            ret.lRefDataBase = lRefDataBase.DeepClone
            ret.lRefDataBase.ParentEventParameter = ret

            Return ret
        End Function

        ''' <summary>
        ''' The referenced data item cannot be resolved while the constructor runs, so the reference
        ''' is reset each time the event is entered.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            'New時には設定しえない参照のデータアイテムをセットする
            lRefDataBase.Reset()
        End Sub


        Public Enum SetMode
            SetVal
            AddVal
        End Enum

        ''' <summary>
        ''' Selector for the placed objects to change, created with this parameter as its owner;
        ''' CtrlObjects resolves it into the actual object list.
        ''' </summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        ''' <summary>
        ''' Defaults to AddVal, so a new event, or a save string without the mode tag, adds to the
        ''' current hit points.
        ''' </summary>
        Private lHPSetMode As SetMode = SetMode.AddVal
        ''' <summary>
        ''' Written between the value line and the mode line on save; InputLoadStr checks for it to
        ''' decide whether a mode line follows.
        ''' </summary>
        Const CMD_HPMODE = "[hpstr]"

        Friend lRefDataBase As StageEventParam_DataBase
        ''' <summary>
        ''' The edit rows are built only in edit mode, and their order is fixed: 0 title, 1 mode, 2
        ''' title, 3 value, 4 data item, 5 title, 6 target objects. ChangeEditValue and InputLoadStr
        ''' address rows by these indexes, so inserting a row means renumbering both.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)

            lRefDataBase = New StageEventParam_DataBase(Me)

            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()
                With lEditListItem
                    'コマンドタグの追加'

                    .Add(New EditEventItem("値の設定方法", Nothing, EditEventItem.ParamEditMode.Title))
                    .Add(New EditEventItem("設定モード", lHPSetMode, EditEventItem.ParamEditMode.SelectItem))

                    .Add(New EditEventItem("設定値", Nothing, EditEventItem.ParamEditMode.Title))
                    .Add(New EditEventItem("ヒットポイント設定値", lAddVal, EditEventItem.ParamEditMode.Text))
                    .Add(New EditEventItem("    （参照データアイテム）", lRefDataBase, EditEventItem.ParamEditMode.DataBase))

                    .Add(New EditEventItem("設定する配置オブジェクト", Nothing, EditEventItem.ParamEditMode.Title))
                    .Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect))

                    Dim ssi As CounterList(Of EditEventParameter_SelectDataItem)
                    ssi = New CounterList(Of EditEventParameter_SelectDataItem)

                    With ssi
                        .Add(New EditEventParameter_SelectDataItem("加算", SetMode.AddVal))
                        .Add(New EditEventParameter_SelectDataItem("そのまま設定", SetMode.SetVal))
                    End With


                    ' Row 1 is the mode selector; each choice pairs a label with the SetMode value
                    ' stored back through ChangeEditValue.
                    CType(.Item(1), EventParameter.EditEventItem).SelectItemArray = _
                        ssi

                    ' Row 4 only offers value data items, since AddVal reads the reference through
                    ' ToInteger.
                    CType(.Item(4), EventParameter.EditEventItem).DataSelectFilter = _
                        EditEventItem.FILTER_VALUE

                End With


            End If

            'データ配列へのコピーの必要はなし'
            lCloneNecessary = False

        End Sub

        ''' <summary>
        ''' Points SetObj and the data-item reference back at this instance, covering a parameter
        ''' saved without ever being edited.
        ''' </summary>
        Public Sub Reset()
            SetObj.ParentParameter = Me
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me  '設定せず保存された場合を考慮'
        End Sub

        ''' <summary>
        ''' Lines are written in this order: value, mode tag, mode as an integer, data-item block,
        ''' object-selector block. For example, value 5 in SetVal mode starts with "5", "[hpstr]",
        ''' "0", because SetVal is the first enum member.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ret &= lAddVal & vbNewLine
            ret &= CMD_HPMODE & vbNewLine
            ret &= CInt(lHPSetMode) & vbNewLine

            ret &= lRefDataBase.OutputSaveStr & vbNewLine
            ret &= SetObj.OutputSaveStr()
            Return ret
        End Function

        ''' <summary>
        ''' The first line becomes lAddVal through implicit string-to-Integer conversion. If the
        ''' second line is not the mode tag, it is put back in front of the rest so the sub-loaders
        ''' see the text exactly as it was. Both sub-loaders receive the same remainder and parse
        ''' their own part from it.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)

            Dim retStr As String
            Dim tagStr As String
            Dim SR As New IO.StringReader(Str)
            Try
                lAddVal = SR.ReadLine
                tagStr = SR.ReadLine

                If tagStr = CMD_HPMODE Then
                    lHPSetMode = CInt(SR.ReadLine)
                    retStr = SR.ReadToEnd
                Else
                    retStr = tagStr & vbNewLine & SR.ReadToEnd
                End If

                lRefDataBase.InputLoadStr(retStr, 0)
                SetObj.InputLoadStr(retStr, 0)


                If flgEditMode Then
                    ' Copies the loaded values into edit rows 1, 3, 4 and 6 so the editor shows
                    ' what was loaded.
                    lEditListItem(1).setValue = lHPSetMode
                    lEditListItem(3).setValue = lAddVal
                    lEditListItem(4).setValue = lRefDataBase
                    lEditListItem(6).setValue = SetObj
                End If
            Catch ex As Exception
                ' On any failure the value falls back to 0; fields already read before the failure
                ' keep what they got.
                lAddVal = 0
            End Try
        End Sub

        Private flgEditMode As Boolean

        ''' <summary>
        ''' Stores an edited row back into its field using the constructor's indexes. Title rows
        ''' match no case and still return OK. The result is Err outside edit mode, or when the
        ''' row's value cannot be cast to the field's type.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim ret As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        Case 1
                            lHPSetMode = CType(Me(Index).setValue, SetMode)
                        Case 3
                            lAddVal = CType(Me(Index).setValue, Integer)
                        Case 4
                            lRefDataBase = CType(Me(Index).setValue, _
                                   StageEventParam_DataBase)
                        Case 6
                            SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
                    End Select

                    ret = AcceptInfo.OK
                Catch ex As Exception
                    ret = AcceptInfo.Err
                End Try
            End If

            Return ret
        End Function

        Public ReadOnly Property ValSetMode As SetMode
            Get
                Return lHPSetMode
            End Get
        End Property

        ''' <summary>
        ''' Returns the literal value unless a data item is selected, in which case the referenced
        ''' item is converted with ToInteger; both modes go through this property.
        ''' </summary>
        Public ReadOnly Property AddVal As Integer
            Get
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lAddVal
                End If
                Return lRefDataBase.ToInteger
            End Get
        End Property

        ''' <summary>
        ''' Resolves the selector anew on every read, so Invoke's count check and its loop each
        ''' resolve it separately.
        ''' </summary>
        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' With no targets, it posts a debug message and finishes without changing anything. Otherwise
    ''' each object's HitPoint is changed in turn: with HitPoint 10 and a value of 3, AddVal gives
    ''' 13 and SetVal gives 3. AddVal is read once per object, so a referenced data item is read
    ''' again on every pass.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) _
            As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim pm As Param_HitPointEvent = Param

        If pm.CtrlObjects.Count = 0 Then
            pm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、" & _
                                        "存在しません。", _
                                        pm.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        For Each po As MapPutObject In pm.CtrlObjects
            If pm.ValSetMode = Param_HitPointEvent.SetMode.AddVal Then
                po.HitPoint += pm.AddVal
            Else
                po.HitPoint = pm.AddVal
            End If
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Shows the fixed event name whatever the parameter holds.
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
        Return New Param_HitPointEvent(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The event object keeps no per-use state, because all settings live in the parameter, so
        ' the same instance is returned.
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
