' Defines a stage event command that writes one friction value onto chosen sides of a hit
' rectangle on each targeted placed object. The editor builds a Param_FricChangeEvent. Its edit
' items feed ChangeEditValue, and its text form is written by OutputSaveStr and read back by
' InputLoadStr in the same line order. At run time Invoke reads the resolved targets from
' CtrlObjects and finds each object's rectangle through the stored Param_HitRectInfo. It then
' copies SetVal into the enabled side fields. SetVal comes either from the typed number or from a
' referenced data item, which OnIntoEvent resets.
Imports DxLibDLL.DX

Public Class StageEvent_ObjectFrictionChange
    Implements IStageEvent
    Public Const Event_ID = 31
    Public Const Event_Name = "摩擦係数を設定する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        With DirectCast(Param, Param_FricChangeEvent)
            ' With no resolved targets a debug message is logged and the event still reports Done.
            If .CtrlObjects.Count = 0 Then
                .RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", .RunEventList)
                Return IStageEvent.RunInfo.Done
            End If

            ' Each target is handled on its own. A missing rectangle skips only that object, after
            ' logging a message.
            For Each pObj In .CtrlObjects
                Dim rect = .GetRectangle(pObj)
                If rect Is Nothing Then
                    .RunProject.SetDebugMsg("矩形が見つからなかったため、設定に失敗しました", .RunEventList)
                    Continue For
                End If
                Dim objfriction = rect.MoveValueInformation
                ' MoveValueInformation holds the per-side friction fields. If it is Nothing the
                ' method returns Done at once, so objects later in CtrlObjects are left unchanged.
                If objfriction Is Nothing Then Return IStageEvent.RunInfo.Done

                ' Only sides whose flag is Yes are written, and each gets the same SetVal, read
                ' again on each assignment. Example: TopEn and BottomEn Yes with SetVal 0.3 set
                ' those two fields to 0.3 and leave left and right as they were.
                If .TopEn = True Then objfriction.TopFrictionValue = .SetVal
                If .LeftEn = True Then objfriction.LeftFrictionValue = .SetVal
                If .RightEn = True Then objfriction.RightFrictionValue = .SetVal
                If .BottomEn = True Then objfriction.BottomFrictionValue = .SetVal

            Next

            Return IStageEvent.RunInfo.Done
        End With

    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            With DirectCast(setParam, Param_FricChangeEvent)
                ' Uses SetVal, the effective value, so when a data item is referenced the list
                ' shows that item's number rather than the typed one.
                Return "摩擦係数を設定（係数： " & .SetVal & "）"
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

    ''' <summary>
    ''' Each call returns a fresh parameter; setEditMode decides whether the edit item list is
    ''' built.
    ''' </summary>
    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject

        Dim state As Param_FricChangeEvent = New Param_FricChangeEvent(setEditMode)
        Return state

    End Function

#Region "補助クラス"
    ''' <summary>
    ''' Holds one command's settings: four side flags, the typed value, the data-item reference, the
    ''' rectangle selector and the target-object selector.
    ''' </summary>
    <Serializable>
    Public Class Param_FricChangeEvent
        Inherits EventParameter

        ''' <summary>
        ''' Value typed in the editor; SetVal returns it only when no data item is referenced.
        ''' </summary>
        Protected lSetVal As Double
        Protected Friend lBufferTime As Integer = 0
        ''' <summary>
        ''' Receives Me so the selector knows its owning parameter; CtrlObjects resolves the actual
        ''' objects through it.
        ''' </summary>
        Protected Friend SetObj As StageEventParam_WhoObject = New StageEventParam_WhoObject(Me)

        Friend lRefDataBase As StageEventParam_DataBase = New StageEventParam_DataBase(Me)

        ''' <summary>
        ''' Chooses which hit rectangle on each object is changed; GetRectangle looks rectangles up
        ''' through it.
        ''' </summary>
        Protected lRectInfo As Param_HitRectInfo = New Param_HitRectInfo

        ''' <summary>
        ''' Side flags are kept as ParamYesNo so they pass through the edit items and save text as
        ''' integers; Invoke reads them through the Boolean properties such as TopEn.
        ''' </summary>
        Protected lTopEn As EventParameter.EditEventItem.ParamYesNo

        Protected lBottomEn As EventParameter.EditEventItem.ParamYesNo

        Protected lLeftEn As EventParameter.EditEventItem.ParamYesNo

        Protected lRightEn As EventParameter.EditEventItem.ParamYesNo


        ''' <summary>
        ''' Fixed at construction. When False no edit items are built, so InputLoadStr and
        ''' ChangeEditValue skip the index-based edit list.
        ''' </summary>
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies fields shallowly, so the three reference members are replaced
            ' with their own DeepClone results. The data-item copy is then pointed at the new
            ' parameter rather than the original.
            Dim state As Param_FricChangeEvent = MemberwiseClone()
            state.SetObj = SetObj.DeepClone()
            state.lRectInfo = lRectInfo.DeepClone
            state.lRefDataBase = lRefDataBase.DeepClone()
            state.lRefDataBase.ParentEventParameter = state
            Return state
        End Function

        Public Overrides Sub OnIntoEvent()
            ' Resets the referenced data item each time this hook runs.
            lRefDataBase.Reset()
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode = True Then
                ' The order of these Add calls fixes the indices used later: 0 title, 1 to 4 side
                ' flags, 5 rectangle, 6 title, 7 value, 8 data item, 9 title, 10 target objects.
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("適用箇所設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("上部(↑)を設定", lTopEn, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("下部(↓)を設定", lBottomEn, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("右部(→)を設定", lLeftEn, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("左部(←)を設定", lRightEn, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("適用する矩形", lRectInfo, EventParameter.EditEventItem.ParamEditMode.HitRectSelect, -1))
                lEditListItem.Add(New EditEventItem("係数設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))

                lEditListItem.Add(New EditEventItem("変更後の摩擦係数", lSetVal, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （摩擦係数の参照データアイテム）", lRefDataBase, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("配置オブジェクト設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))

                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' Index 10 is the target-object item added just above.
                lEditListItem(10).SettingTag = "[HITNONE]"

                ' Index 8 is the data-item reference; its choices are limited by FILTER_VALUE.
                lEditListItem(8).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
        End Sub

        Public Overrides Function OutputSaveStr() As String
            ' Save text is line-based: four side flags as integers, the typed value, the rectangle
            ' selector, the data item, then the target selector. Each is followed by CrLf except
            ' the last.
            Dim rStr As String = ""
            rStr += CInt(lTopEn) & ControlChars.CrLf
            rStr += CInt(lBottomEn) & ControlChars.CrLf
            rStr += CInt(lLeftEn) & ControlChars.CrLf
            rStr += CInt(lRightEn) & ControlChars.CrLf
            rStr += lSetVal & ControlChars.CrLf
            rStr += lRectInfo.OutputSaveStr & ControlChars.CrLf
            rStr += lRefDataBase.OutputSaveStr() & ControlChars.CrLf
            rStr += SetObj.OutputSaveStr
            Return rStr
        End Function

        ''' <summary>
        ''' Reads back in the same order OutputSaveStr writes; the first five lines rely on implicit
        ''' String conversion to the enum and Double fields.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As IO.StringReader = New IO.StringReader(Str)
            ' Any exception ends loading silently. Fields read before the failure keep their new
            ' values, and later ones stay as they were.
            Try
                lTopEn = sr.ReadLine()
                lBottomEn = sr.ReadLine()
                lLeftEn = sr.ReadLine()
                lRightEn = sr.ReadLine()
                lSetVal = sr.ReadLine
                lRectInfo.InputLoadStr(sr.ReadLine)
                ' The whole remainder goes to both the data item and the target selector, each
                ' parsing the same string from offset 0.
                Dim addStr = sr.ReadToEnd()
                lRefDataBase.InputLoadStr(addStr, 0)
                SetObj.InputLoadStr(addStr, 0)

                ' Mirrors loaded values into the edit items so the editor shows them. Index 5 is
                ' also linked to SetObj, as ChangeEditValue does for index 10.
                If flgEditMode = True Then
                    lEditListItem(1).setValue = lTopEn
                    lEditListItem(2).setValue = lBottomEn
                    lEditListItem(3).setValue = lRightEn
                    lEditListItem(4).setValue = lLeftEn
                    lEditListItem(5).setValue = lRectInfo
                    lEditListItem(7).setValue = lSetVal
                    lEditListItem(8).setValue = lRefDataBase
                    lEditListItem(10).setValue = SetObj
                    lEditListItem(5).ReferenceObjParam = SetObj
                End If
            Catch ex As Exception
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            ' Base handling runs first. The result is Err unless edit mode is on and the read
            ' succeeds. Title indices 0, 6 and 9 fall through the Select and still return OK.
            MyBase.ChangeEditValue(Index)
            Dim rInfo As AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 1
                            lTopEn = CType(Me(Index).setValue, EventParameter.EditEventItem.ParamYesNo)
                        Case 2
                            lBottomEn = CType(Me(Index).setValue, EventParameter.EditEventItem.ParamYesNo)
                        Case 3
                            lRightEn = CType(Me(Index).setValue, EventParameter.EditEventItem.ParamYesNo)
                        Case 4
                            lLeftEn = CType(Me(Index).setValue, EventParameter.EditEventItem.ParamYesNo)
                        Case 5
                            lRectInfo = Me(Index).setValue
                        Case 7
                            lSetVal = Me(Index).setValue
                        Case 8
                            lRefDataBase = Me(Index).setValue
                        Case 10
                            SetObj = Me(Index).setValue
                            ' Keeps the rectangle selector at index 5 tied to the newly chosen
                            ' target selector.
                            Me(5).ReferenceObjParam = SetObj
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
        ''' Delegates to the rectangle selector; Invoke treats a Nothing result as no rectangle for
        ''' that object.
        ''' </summary>
        Public Function GetRectangle(ByVal findObj As MapPutObject) As RectInfo
            Return lRectInfo.GetRect(findObj)
        End Function

        Public ReadOnly Property RectIdentityInfo As Param_HitRectInfo
            Get
                Return lRectInfo
            End Get
        End Property

        Public ReadOnly Property TopEn As Boolean
            Get
                If lTopEn = EventParameter.EditEventItem.ParamYesNo.Yes Then Return True
                Return False
            End Get
        End Property

        Public ReadOnly Property BottomEn As Boolean
            Get
                If lBottomEn = EventParameter.EditEventItem.ParamYesNo.Yes Then Return True
                Return False
            End Get
        End Property

        Public ReadOnly Property LeftEn As Boolean
            Get
                If lLeftEn = EventParameter.EditEventItem.ParamYesNo.Yes Then Return True
                Return False
            End Get
        End Property

        Public ReadOnly Property RightEn As Boolean
            Get
                If lRightEn = EventParameter.EditEventItem.ParamYesNo.Yes Then Return True
                Return False
            End Get
        End Property

        Public ReadOnly Property SetVal As Double
            Get
                If lRefDataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lSetVal
                Else
                    Return lRefDataBase.ToDouble
                End If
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
    ''' Index 0 gives CAT_OBJECT and 1 gives CAT_OBJECT_MOVE. Any other index reaches End Get with
    ''' no Return and yields 0, the Integer default. CategoryLength reports these two.
    ''' </summary>
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            'オブジェクト関連
            'オブジェクト物性関連
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_MOVE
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
