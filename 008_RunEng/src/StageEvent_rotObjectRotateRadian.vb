''' <summary>
''' Rotates every selected placed object, either setting its angle or adding to it. The editor works
''' in degrees, and Invoke converts the value to radians before writing RotateRadian on each object
''' in CtrlObjs. The nested parameter class holds four things: the typed angle, an optional
''' data-item reference that overrides that angle, the add-mode flag and the object selector. It
''' saves them as line-based text and reads them back in the same order, and its editor rows sit at
''' fixed positions. Reset must run before the parameter is read so that its sub-parameters point
''' back to it.
''' </summary>
<Serializable()> _
Public Class StageEvent_rotObjectRotateRadian
    Implements IStageEvent

    Public Const Event_ID As Integer = 78
    Public Const Event_Name As String = "配置オブジェクトを回転させる"

    ''' <summary>
    ''' Returns Done after one pass over the targets. When the selector yields no objects, it
    ''' returns at once after a debug message.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim CastParam As Param_StageEvent_SetObjectRotateRadian = Param
        CastParam.Reset()

        If CastParam.CtrlObjs.Count = 0 Then
            CastParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", CastParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        For Each Scr In CastParam.CtrlObjs
            ' RotateRadian holds a degree value, and multiplying by 2π/360 converts it: 90 becomes
            ' π/2 ≈ 1.5708. With add mode Yes and a current angle of π/2, another 90 gives π. The
            ' property is read again for each object, so a data-item value is looked up once per
            ' target.
            If CastParam.AddMode = EventParameter.EditEventItem.ParamYesNo.Yes Then
                Scr.RotateRadian += CastParam.RotateRadian * (2 * Math.PI / 360)
            Else
                Scr.RotateRadian = CastParam.RotateRadian * (2 * Math.PI / 360)
            End If
        Next

        Return IStageEvent.RunInfo.Done
    End Function
    ''' <summary>
    ''' このイベントの仕様を表す一覧表示用の文字列を出力します
    ''' </summary>
    ''' <param name="setParam">解釈対象となるこのコマンドのパラメータ</param>
    ''' <returns>仕様を示す文字列</returns>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' Shows the degree value as typed or as read from the data item, and adds an extra
            ' suffix when add mode is on.
            Dim CastParam As Param_StageEvent_SetObjectRotateRadian = setParam
            Dim AddComment As String
            If CastParam.AddMode = EventParameter.EditEventItem.ParamYesNo.Yes Then
                AddComment = "　だけ加算）"
            Else
                AddComment = "）"
            End If
            Return "配置オブジェクト回転（回転角度：" & CastParam.RotateRadian & AddComment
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
        Dim NewP As New Param_StageEvent_SetObjectRotateRadian(setEditMode)
        Return NewP
    End Function
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns the same instance because the class holds only constants; the settings for each
        ' use live in the parameter object.
        Return Me
    End Function
    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Index 0 gives 1 and index 1 gives 9, which matches CategoryLength returning 2.
            Select Case index
                Case 0
                    Return 1
                Case 1
                    Return 9
            End Select
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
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

    ''' <summary>配置オブジェクトを回転させる、というイベントのパラメータを表します
    ''' </summary>
    <Serializable()> _
    Public Class Param_StageEvent_SetObjectRotateRadian : Inherits EventParameter

        ''' <summary>
        ''' Angle typed in the editor, in degrees. It is used only while lRefRotateRadian selects no
        ''' data item.
        ''' </summary>
        Protected lRotateRadian As Double
        ''' <summary>
        ''' Optional data-item source for the angle. When its UseDataBase is anything but None,
        ''' RotateRadian reads this reference instead of lRotateRadian.
        ''' </summary>
        Friend lRefRotateRadian As StageEventParam_DataBase
        Protected Friend SetObj As StageEventParam_WhoObject
        ''' <summary>
        ''' Defaults to No, so a new parameter sets the angle instead of adding to it.
        ''' </summary>
        Protected lAddMode As EventParameter.EditEventItem.ParamYesNo = EventParameter.EditEventItem.ParamYesNo.No
        Private flgEditMode As Boolean
        Public Overrides Function DeepClone() As EventParameter
            ' After the shallow copy, both objects would share the two sub-parameters. Each one is
            ' therefore cloned and its parent link repointed to the copy.
            Dim NewP As Param_StageEvent_SetObjectRotateRadian = MemberwiseClone()
            NewP.lRefRotateRadian = lRefRotateRadian.DeepClone
            NewP.lRefRotateRadian.ParentEventParameter = NewP
            NewP.SetObj = SetObj.DeepClone
            NewP.SetObj.ParentParameter = NewP
            Return NewP
        End Function
        Public Overrides Sub OnIntoEvent()
            ' Calls Reset on the data-item reference, which is the same first step that Reset
            ' takes.
            lRefRotateRadian.Reset()
        End Sub
        Public Sub New(ByVal setEditMode As Boolean)
            lRefRotateRadian = New StageEventParam_DataBase(Me)
            SetObj = New StageEventParam_WhoObject(Me)

            flgEditMode = setEditMode
            If setEditMode = True Then
                ' Rows are read back by position: 1 is add mode, 3 the angle, 4 the data item and
                ' 6 the object selector, while rows 0, 2 and 5 are titles. Inserting a row here
                ' means renumbering the indices in InputLoadStr and ChangeEditValue.
                MakeEditListItem()
                lEditListItem.Add(New EventParameter.EditEventItem("回転角度設定方法", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("加算モードにする", lAddMode, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("回転角度の設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("回転角度[°]", lRotateRadian, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("    （回転角度の参照データアイテム）", lRefRotateRadian, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("操作する配置オブジェクトの設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' Row 4 is the data-item row, and it gets the FILTER_VALUE selection filter.
                lEditListItem(4).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = False
        End Sub
        Public Sub Reset()
            ' Resets the data-item reference and repoints both sub-parameters at this instance.
            ' Invoke calls this before it reads CtrlObjs or RotateRadian.
            lRefRotateRadian.Reset()
            SetObj.ParentParameter = Me
            lRefRotateRadian.ParentEventParameter = Me
        End Sub
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ' Layout is the angle line, then the add-mode line written as a number, then the
            ' data-item text, then the selector text. InputLoadStr reads the first two lines in
            ' that order and passes the rest on.
            ret &= lRotateRadian & vbNewLine
            ret &= lAddMode & vbNewLine
            ret &= lRefRotateRadian.OutputSaveStr & vbNewLine
            ret &= SetObj.OutputSaveStr
            Return ret
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim LS As IO.StringReader = New IO.StringReader(Str)
            Try
                ' This is an implicit String-to-Double conversion. A blank or non-numeric line
                ' throws, so the outer Catch sets the angle to 0 and the remaining load steps are
                ' skipped.
                lRotateRadian = LS.ReadLine
                ' The enum was saved as its numeric value, so CInt turns the line back into a
                ' ParamYesNo.
                lAddMode = CInt(LS.ReadLine)

                ' Both sub-parameters receive the same remaining text, and each is called with
                ' index 0.
                Dim ResStr As String = LS.ReadToEnd
                lRefRotateRadian.InputLoadStr(ResStr, 0)
                Try
                    ' A selector that fails to parse falls back to Oneself, and the rest of the
                    ' load goes on.
                    SetObj.InputLoadStr(ResStr, 0)
                Catch ex As Exception
                    SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
                End Try

                If flgEditMode = True Then
                    ' Copies the loaded values into their editor rows so that the editor shows the
                    ' saved state.
                    lEditListItem(1).setValue = lAddMode
                    lEditListItem(3).setValue = lRotateRadian
                    lEditListItem(4).setValue = lRefRotateRadian
                    lEditListItem(6).setValue = SetObj
                End If
            Catch ex As Exception
                lRotateRadian = 0
            End Try
        End Sub
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            ' Returns Err unless the parameter is in edit mode. Title rows and unknown indices
            ' match no Case, fall through the Select and still return OK.
            MyBase.ChangeEditValue(Index)
            Dim ret As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 1
                            lAddMode = lEditListItem(Index).setValue
                        Case 3
                            ' The row value is converted to Double implicitly. A non-numeric entry
                            ' throws, keeps the old angle and returns Err.
                            lRotateRadian = lEditListItem(Index).setValue
                        Case 4
                            lRefRotateRadian = lEditListItem(Index).setValue
                        Case 6
                            SetObj = lEditListItem(Index).setValue
                    End Select
                    ret = EventParameter.AcceptInfo.OK
                Catch ex As Exception
                    ret = EventParameter.AcceptInfo.Err
                End Try
            End If
            Return ret
        End Function

        Public ReadOnly Property AddMode As EventParameter.EditEventItem.ParamYesNo
            Get
                Return lAddMode
            End Get
        End Property
        Public ReadOnly Property RotateRadian As Double
            Get
                If lRefRotateRadian.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lRotateRadian
                Else
                    Return lRefRotateRadian.ToDouble
                End If
            End Get
        End Property

        ''' <summary>この命令の影響を受ける配置オブジェクトのリストが返ります
        ''' </summary>
        Public ReadOnly Property CtrlObjs As CounterList(Of MapPutObject)
            Get
                ' The list is resolved again from the selector on each access, and Invoke reads it
                ' once for the count check and once more for the loop.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class
