''' <summary>
''' [230]配置オブジェクトの当たり判定矩形のレベルを設定するイベント
''' </summary>
<Serializable()> Public Class StageEvent_ObjectHitRectTagChange : Implements IStageEvent

    Public Const Event_ID As Integer = 23
    Public Const Event_Name = "当たり判定矩形のレベルを設定する"

    ''' <summary>
    ''' Holds the settings of one hit-rectangle level event: which rectangle on each object, the
    ''' level text or a data-item reference, and the target objects.
    ''' </summary>
    <Serializable()> Public Class Param_HitRectTagChangeEvent

        Inherits EventParameter

        ''' <summary>
        ''' Besides the shallow copy, the object selector, the rectangle selection and the data-item
        ''' reference get deep copies, and the reference's parent is moved to the clone.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim ret As Param_HitRectTagChangeEvent = MemberwiseClone()
            ret.SetObj = SetObj.DeepClone
            ret.lRectInfo = lRectInfo.DeepClone

            ret.lRefDataBase = lRefDataBase.DeepClone
            ret.lRefDataBase.ParentEventParameter = ret
            Return ret
        End Function

        Public Overrides Sub OnIntoEvent()
            'New時には設定しえない参照のデータアイテムをセットする
            lRefDataBase.Reset()
        End Sub

        ''' <summary>
        ''' Identifies which hit rectangle to change; GetRectangle resolves it separately for each
        ''' placed object.
        ''' </summary>
        Protected lRectInfo As New Param_HitRectInfo
        ''' <summary>
        ''' Level kept as text, because Invoke writes it straight into HitTagString.
        ''' </summary>
        Protected lSetLevel As String

        Protected Friend lBufferTime As Integer = 0
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        Friend lRefDataBase As StageEventParam_DataBase

        ''' <summary>
        ''' Edit rows in fixed order: 0 rectangle, 1 level, 2 data item, 3 target objects.
        ''' ChangeEditValue and InputLoadStr rely on these indexes.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)

            lRefDataBase = New StageEventParam_DataBase(Me)

            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()
                With lEditListItem
                    'コマンドタグの追加'
                    .Add(New EditEventItem("設定する矩形", lRectInfo, EditEventItem.ParamEditMode.HitRectSelect))
                    .Add(New EditEventItem("設定する当たり判定レベル", lSetLevel, EditEventItem.ParamEditMode.Text))
                    .Add(New EditEventItem("    （参照データアイテム）", lRefDataBase, EditEventItem.ParamEditMode.DataBase))
                    .Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect))

                    ' Row 0 takes SetObj as its reference object; ChangeEditValue case 3 links it
                    ' again whenever the target changes, so the two rows stay in step.
                    Me(0).ReferenceObjParam = SetObj

                    CType(.Item(1), EventParameter.EditEventItem).DataSelectFilter = EditEventItem.FILTER_VALUE

                    CType(.Item(3), EventParameter.EditEventItem).SettingTag = "[HITNONE]"

                End With

            End If

            'データ配列へのコピーの必要はなし'
            lCloneNecessary = False

        End Sub

        ''' <summary>
        ''' Invoke calls this first, so the data-item reference and the object selector both point
        ''' at this parameter before any value is read.
        ''' </summary>
        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me  '設定せず保存された場合を考慮'
            SetObj.ParentParameter = Me
        End Sub

        ''' <summary>
        ''' Lines are written in this order: rectangle selection, level, data-item block,
        ''' object-selector block. InputLoadStr reads the rectangle from a single line, so its saved
        ''' form must fit on one line.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ret &= lRectInfo.OutputSaveStr & vbNewLine
            ret &= lSetLevel & vbNewLine
            ret &= lRefDataBase.OutputSaveStr & vbNewLine
            ret &= SetObj.OutputSaveStr()
            Return ret
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim retStr As String

            Dim SR As New IO.StringReader(Str)
            Try

                ' The rectangle and the level each take exactly one line; everything after them
                ' goes to both sub-loaders unchanged.
                lRectInfo.InputLoadStr(SR.ReadLine)
                lSetLevel = SR.ReadLine
                retStr = SR.ReadToEnd
                lRefDataBase.InputLoadStr(retStr, 0)

                SetObj.InputLoadStr(retStr, 0)

                If flgEditMode Then
                    lEditListItem(0).setValue = lRectInfo
                    lEditListItem(1).setValue = lSetLevel

                    lEditListItem(2).setValue = lRefDataBase


                    lEditListItem(3).setValue = SetObj
                End If
            Catch ex As Exception

            End Try
        End Sub

        Private flgEditMode As Boolean

        ''' <summary>
        ''' Stores an edited row back into its field by the constructor's indexes. Case 3 also
        ''' re-links row 0 to the new selector. The result is Err outside edit mode or when the cast
        ''' fails.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim ret As AcceptInfo = AcceptInfo.Err


            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            lRectInfo = CType(Me(Index).setValue, Param_HitRectInfo)
                        Case 1
                            lSetLevel = CType(Me(Index).setValue, String)
                        Case 2
                            lRefDataBase = CType(Me(Index).setValue,  _
                                   StageEventParam_DataBase)
                        Case 3
                            SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
                            Me(0).ReferenceObjParam = SetObj
                    End Select

                    ret = AcceptInfo.OK
                Catch ex As Exception
                    ret = AcceptInfo.Err
                End Try
            End If

            Return ret
        End Function

        ''' <summary>
        ''' Returns Nothing when the selected rectangle is not found on the given object; Invoke
        ''' stops at that point.
        ''' </summary>
        Public Function GetRectangle(ByVal findObj As MapPutObject) _
                As RectInfo
            Return lRectInfo.GetRect(findObj)
        End Function

        Public ReadOnly Property RectIdentityInfo As Param_HitRectInfo
            Get
                Return lRectInfo
            End Get
        End Property

        ''' <summary>
        ''' Returns the literal text unless a data item is selected; the referenced integer is then
        ''' returned as a string through implicit conversion, so an item holding 2 yields "2".
        ''' </summary>
        Public ReadOnly Property SetLevel As String
            Get
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lSetLevel
                End If
                Return lRefDataBase.ToInteger
            End Get
        End Property

        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' For each target, the rectangle's existing hit tags are cleared and then replaced by
    ''' SetLevel, which is read again for every object. The first object without the rectangle ends
    ''' the run: objects before it are already changed and the rest are left as they were.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) _
            As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim pm As Param_HitRectTagChangeEvent = Param
        pm.Reset()

        If pm.CtrlObjects.Count = 0 Then
            pm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、" & _
                                       "存在しません。", _
                                       pm.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If


        For Each po As MapPutObject In pm.CtrlObjects
            Dim rect As RectInfo = pm.GetRectangle(po)
            If Not rect Is Nothing Then
                rect.HitTags.Clear()
                rect.HitTagString = pm.SetLevel
            Else
                pm.RunProject.SetDebugMsg("矩形が見つからなかったため、設定に失敗しました", pm.RunEventList)
                Return IStageEvent.RunInfo.Done
            End If
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim pm As Param_HitRectTagChangeEvent = setParam

            ' The list text includes the level; when a data item is referenced, its value is read
            ' at the moment the list is drawn.
            Return "当たり判定矩形のレベルを設定（設定レベル：" & pm.SetLevel & "）"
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
        Return New Param_HitRectTagChangeEvent(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        '今回は設定値のロストが発生しないため、クローンを作成しないで返してしまいます。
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
