''' <summary>
''' Sets the transparency of placed map objects when the event runs, and holds the settings behind
''' it. Invoke first calls Param_AlphaEvent.Reset, which rebinds the nested data-item and object
''' selectors to the parameter. It then reads the alpha value (a literal or a referenced data item),
''' clamps it to 0..255 and writes it to each object the selector returns. The nested parameter
''' class builds three editor rows, copies edited values back by row index, and saves or loads its
''' state as newline-separated text in the same order.
''' </summary>
<Serializable()> _
Public Class StageEvent_ObjectAlphaChange
    Implements IStageEvent

    Public Const Event_ID As Integer = 32
    Public Const Event_Name As String = "配置オブジェクトの透明度を設定する"

#Region "必須メソッド"
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim MyParam As Param_AlphaEvent = Param
        Dim obj As MapPutObject
        ' Reset must run before Alpha or CtrlObjects are read. It clears the data-item reference
        ' and points both sub-parameters back at this instance, which DeepClone does not do for
        ' SetObj.
        MyParam.Reset()

        ' An empty selection only posts a debug message; the event still returns Done, so the
        ' event list carries on.
        If MyParam.CtrlObjects.Count = 0 Then
            MyParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", MyParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If
        For Each obj In MyParam.CtrlObjects
            Dim p As Integer
            ' Clamps into the 0..255 range: an Alpha of 300 gives 255, -5 gives 0, and 128 passes
            ' through unchanged. When a data item is selected, Alpha re-reads it on each pass.
            If MyParam.Alpha > 255 Then
                p = 255

            ElseIf MyParam.Alpha < 0 Then
                p = 0
            Else
                p = MyParam.Alpha
            End If
            obj.Alpha = p
        Next

        Return IStageEvent.RunInfo.Done
    End Function
    ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim MyParam As Param_AlphaEvent = setParam
            ' Shows the effective value, so with a data item selected it shows that item's integer
            ' rather than the stored literal.
            Return "配置オブジェクトの透明度を設定（透明値： " & MyParam.Alpha & "）"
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
        Dim buf As New Param_AlphaEvent(setEditMode)
        Return buf
    End Function
    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns the same instance instead of a copy; the class has no instance fields, so
        ' sharing it carries no per-event state.
        Return Me
    End Function
    ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Only indices 0 and 1 are handled, matching CategoryLength of 2; any other index
            ' leaves the getter without a Return and yields the Integer default 0.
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

    ''' <summary>
    ''' Stores the literal alpha, an optional data item that overrides it, and the target-object
    ''' selector. Both sub-parameters are created with Me as their owner.
    ''' </summary>
    <Serializable()> _
    Public Class Param_AlphaEvent : Inherits EventParameter

        'イベント保持値
        '   透明度
        Protected lAlpha As Integer
        Protected Friend lBufferTime As Integer = 0
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)


        Friend lRefDataBase As New StageEventParam_DataBase(Me)


        'エディットモード
        Dim flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies field references, so both sub-parameters are replaced with
            ' their own copies. Only lRefDataBase is rebound to the copy here; SetObj is rebound
            ' later by Reset.
            Dim MyCopy As Param_AlphaEvent = MemberwiseClone()
            MyCopy.SetObj = SetObj.DeepClone
            MyCopy.lRefDataBase = lRefDataBase.DeepClone
            MyCopy.lRefDataBase.ParentEventParameter = MyCopy
            Return MyCopy
        End Function
        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)

            flgEditMode = setEditMode

            If flgEditMode Then

                MakeEditListItem()

                ' Row order is fixed: 0 literal alpha, 1 data item, 2 target objects.
                ' ChangeEditValue and InputLoadStr address rows by these same indices.
                lEditListItem.Add(New EditEventItem("透明度（0～255）", lAlpha, EditEventItem.ParamEditMode.Text))
                lEditListItem.Add(New EditEventItem("    （透明度数値の参照データアイテム）", lRefDataBase, EditEventItem.ParamEditMode.DataBase))

                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect))
                ' Limits the object picker on row 2 to StageData_PutObj items, while row 1 only
                ' offers value items.
                lEditListItem.Item(2).DataSelectFilter = GetType(StageData_PutObj).FullName()

                lEditListItem.Item(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
            SetObj.ParentParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim Result As String = ""
            ' Saved layout: the alpha on the first line, then the data item's text, then the
            ' selector's text.
            Result &= lAlpha & vbNewLine
            Result &= lRefDataBase.OutputSaveStr & vbNewLine
            Result &= SetObj.OutputSaveStr
            Return Result
        End Function
        Public Overrides Sub InputLoadStr(Str As String)
            Dim reader As New IO.StringReader(Str)

            Try
                ' The line is converted implicitly to Integer. A missing or non-numeric line
                ' throws, and the Catch then sets alpha to 255 and skips refreshing the editor
                ' rows.
                lAlpha = reader.ReadLine
                Dim nokoriStr = reader.ReadToEnd
                ' Both sub-parameters receive the same remaining text and index 0.
                lRefDataBase.InputLoadStr(nokoriStr, 0)
                SetObj.InputLoadStr(nokoriStr, 0)
                If flgEditMode Then
                    lEditListItem.Item(0).setValue = lAlpha
                    lEditListItem.Item(1).setValue = lRefDataBase
                    lEditListItem.Item(2).setValue = SetObj
                End If

            Catch ex As Exception
                lAlpha = 255
            End Try
        End Sub
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim p As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        ' Copies the edited row back into its field; a value that fails to convert
                        ' lands in the Catch and reports Err. Outside edit mode nothing changes
                        ' and Err is returned.
                        Case 0 : lAlpha = Me(Index).setValue
                        Case 1 : lRefDataBase = Me(Index).setValue
                        Case 2 : SetObj = Me(Index).setValue
                        Case 3
                    End Select
                    p = AcceptInfo.OK
                Catch ex As Exception
                    p = AcceptInfo.Err
                End Try
            End If

            Return p
        End Function

        ReadOnly Property Alpha As Integer
            Get
                ' The literal is used only when no data item is selected. Otherwise the referenced
                ' item's integer wins, and it stays unclamped until Invoke.
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lAlpha
                Else
                    Return lRefDataBase.ToInteger()
                End If
            End Get
        End Property
        ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class
