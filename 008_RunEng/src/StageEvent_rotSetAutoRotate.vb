''' <summary>
''' Turns automatic rotation on or off for the selected placed objects. When turning it on, it gives
''' each object its angular velocity, angular acceleration and maximum angular velocity. Invoke
''' reads these through the nested parameter class, where each of the three values comes either from
''' a typed number or from an optional data-item reference. The parameter saves the numbers, the
''' on/off flag, the three references and the object selector as text in a fixed order, and
''' InputLoadStr reads them back in that same order. Its editor rows are tied to fixed positions,
''' and Reset must run before reading so that the sub-parameters point at the parameter.
''' </summary>
<Serializable()> _
Public Class StageEvent_rotSetAutoRotate
    Implements IStageEvent

    Public Const Event_ID As Integer = 80
    Public Const Event_Name As String = "自動回転を設定する"

    ''' <summary>
    ''' Returns Done in every case; an empty selection only produces a debug message.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim CastParam As Param_rotSetAutoRotate = Param
        CastParam.Reset()

        If CastParam.CtrlObjs.Count = 0 Then
            CastParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", CastParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        For Each Scr In CastParam.CtrlObjs
            ' Enabling writes all three motion values. Disabling only clears AutoRotEnable and
            ' leaves each object's earlier velocity, acceleration and maximum as they were.
            If CastParam.AutoRotEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
                Scr.AutoRotEnable = True
                ' Values are passed through without conversion; the velocity row is labelled in
                ' deg/frame, and no degree-to-radian step is applied here. Each property is read
                ' again for every object, so data-item references are looked up once per target.
                Scr.RotateVelocity = CastParam.Velocity
                Scr.RotateAcceleration = CastParam.Acceleration
                Scr.RotateMaxVelocity = CastParam.MaxVelocity
            Else
                Scr.AutoRotEnable = False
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
            Dim CastParam As Param_rotSetAutoRotate = setParam
            If CastParam.AutoRotEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
                ' Only velocity and acceleration appear in the list text; the maximum velocity is
                ' not shown.
                Return "配置オブジェクト自動回転（角速度：" & CastParam.Velocity & "　角加速度：" & CastParam.Acceleration & "）"
            Else
                Return "配置オブジェクト自動回転を無効にする"
            End If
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
        Dim NewP As New Param_rotSetAutoRotate(setEditMode)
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
            ' Same category pair as StageEvent_rotObjectRotateRadian: 1 for index 0 and 9 for
            ' index 1, matching CategoryLength of 2.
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
    Public Class Param_rotSetAutoRotate : Inherits EventParameter

        ''' <summary>
        ''' Typed values. Each one is used only while its matching lRef field selects no data item.
        ''' </summary>
        Protected lAcceleration As Double
        Protected lVelocity As Double
        Protected lMaxVelocity As Double
        Friend lRefAcceleration As StageEventParam_DataBase
        Friend lRefVelocity As StageEventParam_DataBase
        Friend lRefMaxVelocity As StageEventParam_DataBase
        Protected Friend SetObj As StageEventParam_WhoObject
        ''' <summary>
        ''' Defaults to No, so a new parameter turns rotation off when it runs.
        ''' </summary>
        Protected lAutoRotateEnable As EventParameter.EditEventItem.ParamYesNo = EventParameter.EditEventItem.ParamYesNo.No
        Private flgEditMode As Boolean
        Public Overrides Function DeepClone() As EventParameter
            ' Makes a shallow copy first. Then the three references and the selector are each
            ' cloned and repointed at the copy, so the two parameters share no sub-object.
            Dim NewP As Param_rotSetAutoRotate = MemberwiseClone()
            NewP.lRefAcceleration = lRefAcceleration.DeepClone
            NewP.lRefAcceleration.ParentEventParameter = NewP
            NewP.lRefVelocity = lRefVelocity.DeepClone
            NewP.lRefVelocity.ParentEventParameter = NewP
            NewP.lRefMaxVelocity = lRefMaxVelocity.DeepClone
            NewP.lRefMaxVelocity.ParentEventParameter = NewP
            NewP.SetObj = SetObj.DeepClone
            NewP.SetObj.ParentParameter = NewP
            Return NewP
        End Function
        Public Overrides Sub OnIntoEvent()
            ' Resets the three data-item references, which are the same first steps that Reset
            ' performs.
            lRefAcceleration.Reset()
            lRefVelocity.Reset()
            lRefMaxVelocity.Reset()
        End Sub
        Public Sub New(ByVal setEditMode As Boolean)
            lRefAcceleration = New StageEventParam_DataBase(Me)
            lRefVelocity = New StageEventParam_DataBase(Me)
            lRefMaxVelocity = New StageEventParam_DataBase(Me)
            SetObj = New StageEventParam_WhoObject(Me)

            flgEditMode = setEditMode
            If setEditMode = True Then
                MakeEditListItem()
                ' InputLoadStr and ChangeEditValue use these row positions: 1 enable, 3 velocity,
                ' 4 its data item, 5 acceleration, 6 its data item, 7 maximum, 8 its data item and
                ' 10 the selector. Rows 0, 2 and 9 are titles.
                lEditListItem.Add(New EventParameter.EditEventItem("自動回転の設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("自動回転を有効にする", lAutoRotateEnable, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("回転運動パラメータの設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("回転角速度[deg/frame]", lVelocity, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("    （角速度の参照データアイテム）", lRefVelocity, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("回転角加速度", lAcceleration, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("    （角加速度の参照データアイテム）", lRefAcceleration, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("最高角速度", lMaxVelocity, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("    （最高角速度の参照データアイテム）", lRefMaxVelocity, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("操作する配置オブジェクトの設定", Nothing, EventParameter.EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' Rows 4, 6 and 8 are the data-item rows, and each one gets the FILTER_VALUE
                ' selection filter.
                lEditListItem(4).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
                lEditListItem(6).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
                lEditListItem(8).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = False
        End Sub
        Public Sub Reset()
            ' Invoke calls this first, so every data reference and the selector point back at this
            ' instance before any value is read.
            lRefVelocity.Reset()
            lRefAcceleration.Reset()
            lRefMaxVelocity.Reset()
            SetObj.ParentParameter = Me
            lRefVelocity.ParentEventParameter = Me
            lRefAcceleration.ParentEventParameter = Me
            lRefMaxVelocity.ParentEventParameter = Me
        End Sub
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ' The save order differs from the row order. It is acceleration, velocity, maximum,
            ' the enable flag as a number, then the three references and the selector, and
            ' InputLoadStr must read them in exactly this sequence.
            ret &= lAcceleration & vbNewLine
            ret &= lVelocity & vbNewLine
            ret &= lMaxVelocity & vbNewLine
            ret &= lAutoRotateEnable & vbNewLine
            ret &= lRefAcceleration.OutputSaveStr & vbNewLine
            ret &= lRefVelocity.OutputSaveStr & vbNewLine
            ret &= lRefMaxVelocity.OutputSaveStr & vbNewLine
            ret &= SetObj.OutputSaveStr
            Return ret
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim LS As IO.StringReader = New IO.StringReader(Str)
            Try
                ' Each line is converted to Double implicitly, and a bad line jumps to the outer
                ' Catch.
                lAcceleration = LS.ReadLine
                lVelocity = LS.ReadLine
                lMaxVelocity = LS.ReadLine
                lAutoRotateEnable = CInt(LS.ReadLine)

                Dim ResStr As String = LS.ReadToEnd
                ' All three references receive the same remaining text and are told apart only by
                ' the index argument 0, 1 and 2; the selector gets index 0.
                lRefAcceleration.InputLoadStr(ResStr, 0)
                lRefVelocity.InputLoadStr(ResStr, 1)
                lRefMaxVelocity.InputLoadStr(ResStr, 2)
                Try
                    SetObj.InputLoadStr(ResStr, 0)
                Catch ex As Exception
                    ' A selector that fails to parse falls back to Oneself, so the rest of the
                    ' load still completes.
                    SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
                End Try

                If flgEditMode = True Then
                    ' Editor rows are refreshed in row order, not save order, using the positions
                    ' set up in the constructor.
                    lEditListItem(1).setValue = lAutoRotateEnable
                    lEditListItem(3).setValue = lVelocity
                    lEditListItem(4).setValue = lRefVelocity
                    lEditListItem(5).setValue = lAcceleration
                    lEditListItem(6).setValue = lRefAcceleration
                    lEditListItem(7).setValue = lMaxVelocity
                    lEditListItem(8).setValue = lRefMaxVelocity
                    lEditListItem(10).setValue = SetObj
                End If
            Catch ex As Exception
                ' After any failure in the load, the three numbers become 0 and rotation becomes
                ' No. Sub-parameters that had already loaded keep their new values.
                lVelocity = 0
                lAcceleration = 0
                lMaxVelocity = 0
                lAutoRotateEnable = EventParameter.EditEventItem.ParamYesNo.No
            End Try
        End Sub
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            ' Returns Err unless the parameter is in edit mode. Title rows 0, 2 and 9 match no
            ' Case and still return OK.
            MyBase.ChangeEditValue(Index)
            Dim ret As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 1
                            lAutoRotateEnable = lEditListItem(Index).setValue
                        Case 3
                            ' The row value is converted implicitly. A non-numeric entry throws,
                            ' keeps the old value and returns Err.
                            lVelocity = lEditListItem(Index).setValue
                        Case 4
                            lRefVelocity = lEditListItem(Index).setValue
                        Case 5
                            lAcceleration = lEditListItem(Index).setValue
                        Case 6
                            lRefAcceleration = lEditListItem(Index).setValue
                        Case 7
                            lMaxVelocity = lEditListItem(Index).setValue
                        Case 8
                            lRefMaxVelocity = lEditListItem(Index).setValue
                        Case 10
                            SetObj = lEditListItem(Index).setValue
                    End Select
                    ret = EventParameter.AcceptInfo.OK
                Catch ex As Exception
                    ret = EventParameter.AcceptInfo.Err
                End Try
            End If
            Return ret
        End Function

        Public ReadOnly Property AutoRotEnable As EventParameter.EditEventItem.ParamYesNo
            Get
                Return lAutoRotateEnable
            End Get
        End Property
        Public ReadOnly Property Acceleration As Double
            Get
                If lRefAcceleration.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lAcceleration
                Else
                    Return lRefAcceleration.ToDouble
                End If
            End Get
        End Property
        Public ReadOnly Property MaxVelocity As Double
            Get
                ' Same rule as Acceleration, applied to the maximum angular velocity and its
                ' reference.
                If lRefMaxVelocity.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lMaxVelocity
                Else
                    Return lRefMaxVelocity.ToDouble
                End If
            End Get
        End Property
        Public ReadOnly Property Velocity As Double
            Get
                ' Same rule as Acceleration, applied to the angular velocity and its reference.
                If lRefVelocity.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lVelocity
                Else
                    Return lRefVelocity.ToDouble
                End If
            End Get
        End Property
        ''' <summary>この命令の影響を受ける配置オブジェクトのリストが返ります
        ''' </summary>
        Public ReadOnly Property CtrlObjs As CounterList(Of MapPutObject)
            Get
                ' The list is recomputed from the selector on each access, and Invoke reads it
                ' once for the empty check and once for the loop.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class
