' Defines event 37, which copies one numeric property of a placed map object into a numeric
' database item. Param_SetObjValEvent stores which property to read, the target database parameter
' and the object selector, and saves them as text. In edit mode it mirrors those three through
' edit items, whose indices 0, 1 and 2 ChangeEditValue maps back to the fields. Invoke first calls
' Reset on the parameter so the database reference is re-parented and reset. It then reads the
' property from the first selected object and writes it through SetValBase. ShowListString builds
' the list label from the same parameter, and the remaining members return fixed values.
Imports RunEng.EventParameter
Public Class StageEvent_SetObjectValue
    Implements IStageEvent

    Public Const Event_ID As Integer = 37
    Public Const Event_Name As String = "配置オブジェクトの各種値をデータベースに代入"

    <Serializable()> _
    Public Class Param_SetObjValEvent
        Inherits EventParameter
        Protected Friend lBufferTime As Integer = 0
        Protected lSetObjVal As EditEventItem.ParamObjectVal
        ''' <summary>
        ''' Both parameter objects are created with this instance as their parent.
        ''' </summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)
        Friend lRefDataBase As New StageEventParam_DataBase(Me)
        Private flgEditMode As Boolean

        ''' <summary>
        ''' MemberwiseClone would leave the clone sharing the selector and database parameter with
        ''' the original, so both are replaced by deep copies and the database copy is re-parented
        ''' to the clone.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim ret As Param_SetObjValEvent
            ret = MemberwiseClone()

            ret.SetObj = SetObj.DeepClone
            ret.lRefDataBase = lRefDataBase.DeepClone
            ret.lRefDataBase.ParentEventParameter = ret
            Return ret
        End Function

        ''' <summary>
        ''' Resets the database parameter when the event is entered, as Invoke also does on each
        ''' run.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()

        End Sub

        ''' <summary>
        ''' Also re-points the database parameter's parent to this instance, since ChangeEditValue
        ''' can replace that object with the one held by the edit item.
        ''' </summary>
        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' The order of the three edit items fixes the indices used by InputLoadStr and
        ''' ChangeEditValue; the database item at index 1 is filtered with FILTER_VALUE. Outside
        ''' edit mode no edit items are built.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("代入対象オブジェクト値", lSetObjVal, EditEventItem.ParamEditMode.SelectObjValue, -1))
                lEditListItem.Add(New EditEventItem("代入先データアイテム", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("代入対象オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = False

        End Sub

        ''' <summary>
        ''' The property selector goes on the first line as its numeric value, followed by the
        ''' database and selector texts.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""

            ret &= lSetObjVal & vbCrLf
            ret &= lRefDataBase.OutputSaveStr & vbCrLf
            ret &= SetObj.OutputSaveStr()

            Return ret
        End Function
        ''' <summary>
        ''' After the first line, the database parameter and the object selector both receive the
        ''' same remaining text at offset 0. Any exception is swallowed, so fields assigned before
        ''' it keep their loaded values and later ones stay unchanged.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New IO.StringReader(Str)
            Dim s As String
            Try
                lSetObjVal = sr.ReadLine

                s = sr.ReadToEnd
                lRefDataBase.InputLoadStr(s, 0)
                SetObj.InputLoadStr(s, 0)

                If flgEditMode = True Then
                    lEditListItem(0).setValue = lSetObjVal
                    lEditListItem(1).setValue = lRefDataBase
                    lEditListItem(2).setValue = SetObj
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Returns OK only in edit mode and only when the edited value converts to the field's
        ''' type; outside edit mode it is always Err. Index 1 replaces the database parameter object
        ''' itself, which Reset later re-parents.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As eventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ChangeEditValue = AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            lSetObjVal = Me.Item(Index).setValue
                        Case 1
                            lRefDataBase = Me.Item(Index).setValue
                        Case 2
                            SetObj = Me.Item(Index).setValue
                    End Select
                    ChangeEditValue = AcceptInfo.OK
                Catch ex As Exception
                    ChangeEditValue = AcceptInfo.Err

                End Try
            End If
        End Function

        Public ReadOnly Property ObjValue() As EditEventItem.ParamObjectVal
            Get
                Return lSetObjVal
            End Get
        End Property

        ''' <summary>
        ''' Uses the first object the selector resolves; if it resolves none, indexing throws, which
        ''' Invoke catches.
        ''' </summary>
        Public ReadOnly Property CtrlObject() As MapPutObject
            Get
                Return SetObj.UsePutObjects(Me)(0)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when the database parameter refers to no item; Invoke then returns NextFrame
        ''' without writing.
        ''' </summary>
        Public ReadOnly Property SetDataItem() As StageDatabaseItem
            Get
                Return lRefDataBase.ReferenceDataItem
            End Get
        End Property
    End Class

    ''' <summary>
    ''' An Int item receives the Double through StageData_Int, so it is converted to that property's
    ''' type; every other type is cast to StageData_Double, and a failing cast throws to Invoke's
    ''' handler.
    ''' </summary>
    Private Sub SetValBase(ByVal setItem As StageDatabaseItem, ByVal setVal As Double)
        If setItem.Value.DataTypeIs = StageDatabaseItem.DataType.Int Then
            CType(setItem.Value, StageData_Int).Value = setVal
        Else
            CType(setItem.Value, StageData_Double).Value = setVal
        End If
    End Sub
    ''' <summary>
    ''' Returns NextFrame only when there is no target item. In every other case it returns Done,
    ''' including when the object lookup, a cast or the write throws, and when the selector names a
    ''' property with no case below.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim setParam As Param_SetObjValEvent
        setParam = Param
        ' Reset must come before SetDataItem is read, so the reference is reset and tied to this
        ' parameter on each run.
        setParam.Reset()
        Try
            With setParam
                If .SetDataItem Is Nothing Then Return IStageEvent.RunInfo.NextFrame
                Select Case .ObjValue
                    Case EditEventItem.ParamObjectVal.PosX
                        SetValBase(.SetDataItem, .CtrlObject.X)
                    Case EditEventItem.ParamObjectVal.PosY
                        SetValBase(.SetDataItem, .CtrlObject.Y)
                    Case EditEventItem.ParamObjectVal.Width
                        SetValBase(.SetDataItem, .CtrlObject.Width)
                    Case EditEventItem.ParamObjectVal.Height
                        SetValBase(.SetDataItem, .CtrlObject.Height)
                    Case EditEventItem.ParamObjectVal.Alpha
                        SetValBase(.SetDataItem, .CtrlObject.Alpha)
                    Case EditEventItem.ParamObjectVal.Mass
                        ' The Mass selection stores the object's GravityAcceleration.
                        SetValBase(.SetDataItem, .CtrlObject.GravityAcceleration)
                    Case EditEventItem.ParamObjectVal.StrOffsetX
                        SetValBase(.SetDataItem, .CtrlObject.StringOffsetX)
                    Case EditEventItem.ParamObjectVal.StrOffsetY
                        SetValBase(.SetDataItem, .CtrlObject.StringOffsetY)
                    Case EditEventItem.ParamObjectVal.StrWidth
                        SetValBase(.SetDataItem, .CtrlObject.StringEng.Width)
                    Case EditEventItem.ParamObjectVal.StrHeight
                        SetValBase(.SetDataItem, .CtrlObject.StringEng.Height)
                    Case EditEventItem.ParamObjectVal.MaxVelocityX
                        SetValBase(.SetDataItem, .CtrlObject.ObjectInformation.MaxVelocityX)
                    Case EditEventItem.ParamObjectVal.MaxVelocityY
                        SetValBase(.SetDataItem, .CtrlObject.ObjectInformation.MaxVelocityY)
                    Case EditEventItem.ParamObjectVal.VelocityX
                        SetValBase(.SetDataItem, .CtrlObject.VelocityX)
                    Case EditEventItem.ParamObjectVal.VelocityY
                        SetValBase(.SetDataItem, .CtrlObject.VelocityY)
                    Case EditEventItem.ParamObjectVal.HitPoint
                        SetValBase(.SetDataItem, .CtrlObject.HitPoint)
                End Select
            End With
        Catch

        End Try
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Builds the label from the target item's name and a label for the chosen property; if the
    ''' target item is Nothing, reading Name throws and the generic text in the Catch is shown
    ''' instead.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Try
                With CType(setParam, Param_SetObjValEvent)
                    Dim ret As String = "配置オブジェクトの値を代入("

                    ret &= .SetDataItem.Name & "に"
                    Select Case .ObjValue
                        Case EditEventItem.ParamObjectVal.PosX
                            ret &= "X位置"
                        Case EditEventItem.ParamObjectVal.PosY
                            ret &= "Y位置"
                        Case EditEventItem.ParamObjectVal.StrOffsetX
                            ret &= "文字列X位置"
                        Case EditEventItem.ParamObjectVal.StrOffsetY
                            ret &= "文字列Y位置"
                        Case EditEventItem.ParamObjectVal.Width
                            ret &= "幅"
                        Case EditEventItem.ParamObjectVal.Height
                            ret &= "高さ"
                        Case EditEventItem.ParamObjectVal.Alpha
                            ret &= "透明度"
                        Case EditEventItem.ParamObjectVal.Mass
                            ret &= "質量"
                        Case EditEventItem.ParamObjectVal.StrHeight
                            ret &= "文字列領域高さ"
                        Case EditEventItem.ParamObjectVal.StrWidth
                            ret &= "文字列領域幅"
                        Case EditEventItem.ParamObjectVal.MaxVelocityX
                            ret &= "X成分最大速度"
                        Case EditEventItem.ParamObjectVal.MaxVelocityY
                            ret &= "Y成分最大速度"
                        Case EditEventItem.ParamObjectVal.VelocityX
                            ret &= "X成分速度"
                        Case EditEventItem.ParamObjectVal.VelocityY
                            ret &= "Y成分速度"
                        Case EditEventItem.ParamObjectVal.HitPoint
                            ret &= "HP"
                    End Select
                    ret &= "を代入)"

                    Return ret

                End With
            Catch
                Return "配置オブジェクトの値をデータアイテムに代入"
            End Try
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
        Return New Param_SetObjValEvent(setEditMode)
    End Function

    ''' <summary>
    ''' Returns the same instance rather than a copy; the class holds no fields, so all per-use
    ''' state lives in the parameter object.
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
    ''' Every index returns the database category, matching a CategoryLength of 1.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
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
