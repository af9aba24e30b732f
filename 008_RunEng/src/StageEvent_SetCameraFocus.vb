''' <summary>
''' Makes the map camera follow one placed map object when the event runs. The engine gets a
''' Param_HitPointEvent from CreateParamObject. In edit mode that parameter shows one editor row for
''' choosing the object, and it keeps the choice through OutputSaveStr and InputLoadStr. Invoke
''' first calls Reset on the parameter, then resolves the target through CtrlObject and assigns it
''' to the camera's FocusObject. When no object resolves, Invoke only posts a debug message. The
''' other properties return fixed metadata for the event list.
''' </summary>
<Serializable()> _
Public Class StageEvent_SetCameraFocus
    Implements IStageEvent

    Public Const Event_ID As Integer = 26
    Public Const Event_Name As String = "カメラフォーカスを配置オブジェクトに設定（カメラで追いかける）"

    ''' <summary>
    ''' Returns Done on both paths, so a missing object is reported through SetDebugMsg and is not
    ''' raised as an error.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' This is an implicit narrowing cast, so Param must be the Param_HitPointEvent built by
        ' CreateParamObject; any other EventParameter type makes the assignment throw
        ' InvalidCastException.
        Dim CastParam As Param_HitPointEvent = Param
        ' Reset runs before CtrlObject is read so that SetObj resolves its target against this
        ' parameter instance.
        CastParam.Reset()

        If CastParam.CtrlObject Is Nothing Then
            CastParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", CastParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        With CastParam
            ' Only the single object returned by CtrlObject is assigned, so the camera follows the
            ' first object the selection yields.
            .Map.Camera.FocusObject = .CtrlObject
        End With
        Return IStageEvent.RunInfo.Done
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
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        ' setEditMode decides whether the new parameter builds its editor row list.
        Dim NewP As New Param_HitPointEvent(setEditMode)
        Return NewP
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' A shallow copy is enough here because this class holds only constants and carries no
        ' state of its own.
        Return MemberwiseClone()
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Returns 5 for every index; CategoryLength reports one category, so only index 0 is
            ' expected.
            Return 5
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' このイベントの仕様を表す一覧表示用の文字列を出力します
    ''' </summary>
    ''' <param name="setParam">解釈対象となるこのコマンドのパラメータ</param>
    ''' <returns>仕様を示す文字列</returns>
    ''' <remarks>デフォルトではイベントの名称となる</remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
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

    ''' <summary>指定の配置オブジェクトに視点を移す
    ''' </summary>
    <Serializable()> _
    Public Class Param_HitPointEvent : Inherits EventParameter

        ''' <summary>
        ''' Selector for the target object. Its ParentParameter has to point at this instance, which
        ''' the constructor and Reset set up.
        ''' </summary>
        Protected Friend SetObj As StageEventParam_WhoObject
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            Dim NewP As Param_HitPointEvent = MemberwiseClone()
            ' MemberwiseClone leaves SetObj shared between the two objects, so it is replaced with
            ' its own clone to keep edits on the copy away from the original.
            NewP.SetObj = SetObj.DeepClone
            Return NewP
        End Function
        Public Sub New(ByVal setEditMode As Boolean)
            SetObj = New StageEventParam_WhoObject(Me)

            flgEditMode = setEditMode
            If flgEditMode = True Then
                ' Editor rows are addressed by position. Row 0 is the object selector, and
                ' InputLoadStr and ChangeEditValue both index it that way.
                MakeEditListItem()
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
            End If
            lCloneNecessary = False
        End Sub
        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub
        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""
            ' The save string is SetObj's string and nothing else, so InputLoadStr passes the
            ' whole input on to SetObj.
            ret &= SetObj.OutputSaveStr
            Return ret
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim LS As IO.StringReader = New IO.StringReader(Str)
            Try
                ' Any exception raised while parsing is caught and dropped, leaving SetObj and row
                ' 0 as they were.
                SetObj.InputLoadStr(Str, 0)
                If flgEditMode Then
                    lEditListItem(0).setValue = SetObj
                End If
            Catch ex As Exception
            End Try
        End Sub
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            ' Returns Err when the parameter was not built in edit mode; otherwise it returns OK
            ' unless reading the row value throws.
            MyBase.ChangeEditValue(Index)
            Dim ret As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            ' The row value replaces SetObj outright, and Reset repoints its
                            ' ParentParameter to this instance at run time.
                            SetObj = lEditListItem(Index).setValue
                    End Select
                    ret = EventParameter.AcceptInfo.OK
                Catch ex As Exception
                    ret = EventParameter.AcceptInfo.Err
                End Try
            End If
            Return ret
        End Function
        Public ReadOnly Property CtrlObject As MapPutObject
            Get
                ' Takes the first item from UsePutObjects; Invoke treats a Nothing result as no
                ' target.
                Return SetObj.UsePutObjects(Me).Item(0)
            End Get
        End Property
    End Class
End Class
