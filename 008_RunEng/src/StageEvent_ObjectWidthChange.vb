''' <summary>
''' Defines a command event that sets the width of the selected placed objects to a base width times
''' an integer scale. The nested parameter holds a literal width, a scale, an optional data-item
''' reference that replaces the width, and an object selector. In edit mode it builds a four-row
''' edit list (0 width, 1 reference, 2 scale, 3 selector) whose indices the constructor,
''' InputLoadStr and ChangeEditValue all share. Invoke calls Reset, finds the targets, and applies
''' WidthUnit * Scale to each target when WidthUnit is positive; otherwise it posts a debug message.
''' Saved text holds the width and scale lines, followed by the reference and selector strings.
''' </summary>
<Serializable()> _
Public Class StageEvent_ObjectWidthChange
    Implements IStageEvent

    Public Const Event_ID As Integer = 51
    Public Const Event_Name As String = "配置オブジェクトの幅を設定する"

    <Serializable()> _
    Public Class Param_ObjWidthEvent
        Inherits EventParameter

        Protected lSetWidth As Integer
        ''' <summary>
        ''' The multiplier starts at 1. The editor turns values of 0 or less back into 1, but
        ''' InputLoadStr stores whatever integer it reads.
        ''' </summary>
        Protected lSetScale As Integer = 1

        ''' <summary>
        ''' Created with no parent; DeepClone and Reset assign the owning parameter before it is
        ''' used.
        ''' </summary>
        Friend lRefDataBase As New StageEventParam_DataBase(Nothing)

        Protected Friend lBufferTime As Integer = 0

        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' The reference and selector are cloned so the copy shares neither with the original.
            ' Only the reference is re-parented here; Reset sets SetObj's parent when the event
            ' runs.
            Dim B As Param_ObjWidthEvent = MyBase.MemberwiseClone()
            B.lRefDataBase = Me.lRefDataBase.DeepClone
            B.lRefDataBase.ParentEventParameter = B
            B.SetObj = Me.SetObj.DeepClone
            Return B
        End Function

        Public Overrides Sub OnIntoEvent()
            ' Clears the data-item reference on entering the event without changing its parent.
            Me.lRefDataBase.Reset()
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            '編集モードとして生成された場合は編集用アイテムリストを生成する
            Me.flgEditMode = setEditMode
            If Me.flgEditMode = True Then
                '編集用アイテムリストの組み立て
                Me.MakeEditListItem()

                ' The order of adding fixes the row indices: 0 is width, 1 the reference, 2 the
                ' scale and 3 the selector.
                Me.lEditListItem.Add( _
                    New EditEventItem("変更後の幅", Me.lSetWidth, _
                                EditEventItem.ParamEditMode.Text, -1))
                Me.lEditListItem.Add( _
                    New EditEventItem("    （参照データアイテム）", Me.lRefDataBase, _
                                    EditEventItem.ParamEditMode.DataBase, -1))
                Me.lEditListItem.Add( _
                    New EditEventItem("倍率", Me.lSetScale, _
                                EditEventItem.ParamEditMode.Text, -1))
                Me.lEditListItem.Add( _
                    New EditEventItem("操作対象配置オブジェクト", Me.SetObj, _
                                    EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                ' Only the reference row limits its data selection to FILTER_VALUE items.
                Me.lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

            Me.lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Invoke calls this first, so the reference and selector resolve against this instance
        ''' even if it was created by cloning.
        ''' </summary>
        Public Sub Reset()
            Me.lRefDataBase.Reset()
            Me.lRefDataBase.ParentEventParameter = Me
            Me.SetObj.ParentParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim B As String = ""

            Try
                ' The output is the width line, the scale line, the reference string and the
                ' selector string. Any exception while building it produces an empty string.
                B = _
                    B & Me.lSetWidth & vbNewLine & _
                    Me.lSetScale & vbNewLine & _
                    Me.lRefDataBase.OutputSaveStr & vbNewLine & _
                    Me.SetObj.OutputSaveStr
            Catch ex As Exception
                B = ""
            End Try

            Return B
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As New IO.StringReader(Str)
            Try
                ' Failures are caught silently. Fields read before the failure keep their new
                ' values and later ones keep their old values; for example, a non-numeric scale
                ' line leaves the new width loaded and lSetScale unchanged.
                Me.lSetWidth = CInt(SR.ReadLine)
                Me.lSetScale = CInt(SR.ReadLine)

                '内部でptrを使うオブジェクトは残りの文字列を渡して残りの文字列を返してもらうようにする
                Dim str1 As String = SR.ReadToEnd

                ' Both readers receive the same remaining text with index 0.
                Me.lRefDataBase.InputLoadStr(str1, 0)
                Me.SetObj.InputLoadStr(str1, 0)

                If Me.flgEditMode = True Then
                    ' Refreshes the editor rows by their fixed indices; the order of these
                    ' assignments does not matter.
                    Me.lEditListItem(0).setValue = Me.lSetWidth
                    Me.lEditListItem(2).setValue = Me.lSetScale
                    Me.lEditListItem(1).setValue = Me.lRefDataBase
                    Me.lEditListItem(3).setValue = Me.SetObj
                End If
            Catch ex As Exception
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim ret As AcceptInfo = AcceptInfo.Err
            'ChangeEditValueの中で値の変更をリジェクトする必要がある場合にはExceptionを起こす
            'ErrがAcceptInfoで返ってきた場合編集前の値に戻される

            If Me.flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            Me.lSetWidth = CType(Me.lEditListItem(Index).setValue, Integer)
                        Case 1
                            Me.lRefDataBase = CType(Me.lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 2
                            Me.lSetScale = CType(Me.lEditListItem(Index).setValue, Integer)
                            ' A scale of 0 or less is replaced by 1 and written back to the row so
                            ' the editor shows 1, and the edit is still accepted. For example,
                            ' entering -3 stores 1.
                            If Me.lSetScale <= 0 Then
                                Me.lSetScale = 1
                                Me.lEditListItem(Index).setValue = CInt(Me.lSetScale)
                            End If
                        Case 3
                            Me.SetObj = CType(Me.lEditListItem(Index).setValue, StageEventParam_WhoObject)
                    End Select

                    ret = AcceptInfo.OK
                Catch ex As Exception
                    ret = AcceptInfo.Err
                End Try
            End If

            Return ret
        End Function

        '外部使用メソッド
        Public ReadOnly Property WidthUnit() As Integer
            Get
                ' When no data item is selected, lSetWidth is the base width; otherwise the
                ' referenced item's integer value is used.
                If Me.lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return Me.lSetWidth
                Else
                    Return Me.lRefDataBase.ToInteger
                End If
            End Get
        End Property

        Public ReadOnly Property Scale() As Integer
            Get
                ' Returned as stored; only the editor path guarantees that it is at least 1.
                Return Me.lSetScale
            End Get
        End Property

        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                Return Me.SetObj.UsePutObjects(Me)
            End Get
        End Property

    End Class

    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim prm As Param_ObjWidthEvent = DirectCast(Param, Param_ObjWidthEvent)

        'イベントパラメータのリセット（参照していた場合に引き継ぐ）
        prm.Reset()

        ' With no target objects a debug message is posted and the event still returns Done.
        If prm.CtrlObjects.Count = 0 Then
            '配置オブジェクトがひとつもない場合イベントは起動しない
            prm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", prm.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        Dim tmpObj As MapPutObject

        For Each tmpObj In prm.CtrlObjects
            '大きさの変更に失敗するケース
            '1)無効な値（0以下）

            If prm.WidthUnit > 0 Then
                ' Reached only when WidthUnit is positive. For example, a width of 16 with scale 3
                ' sets 48. WidthUnit is evaluated again here, so a referenced item is read a
                ' second time.
                tmpObj.Width = prm.WidthUnit * prm.Scale
            Else
                ' Posted once for each target object while the resolved width is 0 or less; those
                ' objects keep their width.
                prm.RunProject.SetDebugMsg("サイズの変更に失敗しました。設定する大きさは1以上である必要があります。", prm.RunEventList)
            End If

        Next

        Return IStageEvent.RunInfo.Done
    End Function


    ''' <summary>
    ''' Indices 0 and 1 give CAT_OBJECT and CAT_OBJECT_SIZE, matching CategoryLength's count of 2.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_SIZE
            End Select
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim B As New Param_ObjWidthEvent(setEditMode)
        Return B
    End Function

    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns the same instance instead of a copy; the event class has no instance fields, and
        ' all state lives in the parameter.
        Return Me
    End Function

    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return StageEvent_ObjectWidthChange.Event_ID
        End Get
    End Property

    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return StageEvent_ObjectWidthChange.Event_Name
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim prm As Param_ObjWidthEvent = DirectCast(setParam, Param_ObjWidthEvent)

            ' Shows the resolved width, so a referenced data item appears with its current value.
            Return "配置オブジェクトの幅を設定（設定値：" & prm.WidthUnit & ", 倍率：" & prm.Scale & "）"
        End Get
    End Property
End Class
