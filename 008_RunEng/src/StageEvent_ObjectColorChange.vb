''' <summary>
''' Sets the red, green and blue channels of placed map objects to one stored colour when the event
''' runs. Invoke rebinds the object selector through Param_ObjColorEvent.Reset, unpacks the stored
''' ARGB integer into a Color, and copies its three colour channels onto each selected object. The
''' nested parameter keeps the colour and the selector and exposes them as two editor rows. It saves
''' or loads them as newline-separated text in that order.
''' </summary>
<Serializable()> _
Public Class StageEvent_ObjectColorChange
    Implements IStageEvent

    Public Const Event_ID As Integer = 53
    Public Const Event_Name As String = "配置オブジェクトの色調を設定する"

#Region "必須メソッド"
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim MyParam As Param_ObjColorEvent = Param
        Dim buf As System.Drawing.Color = Nothing
        MyParam.Reset()

        ' FromArgb with one Integer unpacks a 32-bit ARGB value; for example, &HFF336699 gives
        ' R=51, G=102, B=153. The alpha byte is never written to the objects.
        buf = System.Drawing.Color.FromArgb(MyParam.SetColor)

        ' With no objects selected, only a debug message is posted and the event finishes as Done.
        If MyParam.CtrlObjects.Count = 0 Then
            MyParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", MyParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If
        For Each obj In MyParam.CtrlObjects
            obj.ColorR = buf.R
            obj.ColorG = buf.G
            obj.ColorB = buf.B
        Next

        Return IStageEvent.RunInfo.Done
    End Function
    ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The list entry shows only the event name, not the chosen colour.
            Return Event_Name
        End Get
    End Property
    ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property
    ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property
    Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim buf As New Param_ObjColorEvent(setEditMode)
        Return buf
    End Function
    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The class has no instance fields, so this shallow copy carries nothing beyond the object
        ' itself.
        Return MemberwiseClone()
    End Function
    ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_SHOW
            End Select
        End Get
    End Property
    ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property
    ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property
    ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
#End Region

    <Serializable()> _
    Public Class Param_ObjColorEvent : Inherits EventParameter

        'イベント保持値
        '   色
        Protected lSetColor As Integer
        ''' <summary>
        ''' Owned by this parameter; Reset points it back here because DeepClone swaps in a copy
        ''' without rebinding it.
        ''' </summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        'エディットモード
        Dim flgEditMode As Boolean
        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies lSetColor and flgEditMode by value, so only the selector
            ' needs its own copy.
            Dim MyCopy As Param_ObjColorEvent = MemberwiseClone()
            MyCopy.SetObj = SetObj.DeepClone
            Return MyCopy
        End Function

        Public Sub New(setEditMode As Boolean)

            flgEditMode = setEditMode

            If flgEditMode Then

                MakeEditListItem()

                ' Row 0 is the colour and row 1 the target objects; ChangeEditValue and
                ' InputLoadStr rely on these indices.
                lEditListItem.Add(New EditEventItem("変更後の色", lSetColor, EditEventItem.ParamEditMode.Color))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect))
            End If

            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim Result As String = ""
            Result &= lSetColor & vbNewLine
            Result &= SetObj.OutputSaveStr
            Return Result
        End Function
        Public Overrides Sub InputLoadStr(Str As String)
            Dim reader As New IO.StringReader(Str)

            ' Any parse failure is swallowed with no default applied. Fields keep whatever was
            ' read before the error, and the editor rows are not refreshed.
            Try
                ' The first line becomes the colour through implicit Integer conversion; the rest
                ' of the text goes to the selector with index 0.
                lSetColor = reader.ReadLine
                SetObj.InputLoadStr(reader.ReadToEnd, 0)

                If flgEditMode Then
                    lEditListItem.Item(0).setValue = lSetColor
                    lEditListItem.Item(1).setValue = SetObj
                End If


            Catch ex As Exception
            End Try
        End Sub
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim p As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        ' Outside edit mode Err is returned without changes; a cast failure on
                        ' either row also gives Err.
                        Case 0 : lSetColor = Me(Index).setValue
                        Case 1 : SetObj = Me(Index).setValue
                    End Select
                    p = AcceptInfo.OK
                Catch ex As Exception
                    p = AcceptInfo.Err
                End Try
            End If

            Return p
        End Function

        ReadOnly Property SetColor As Integer
            Get
                ' Returned as stored; no data item can override the colour.
                Return lSetColor
            End Get
        End Property
        ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class
