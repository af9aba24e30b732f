''' <summary>
''' Defines a command event that moves where the text of the selected placed map objects starts, by
''' setting each object's string offset to an X,Y pair. The nested parameter class holds a literal X
''' and Y, two data-item references that can replace them, and a selector for the target objects. In
''' edit mode it also builds a five-row edit list whose row indices are shared by the constructor,
''' InputLoadStr and ChangeEditValue. At run time Invoke first calls Reset to re-link the
''' references, then finds the target objects and writes the resolved PutX and PutY to each one.
''' Saved text is an X line and a Y line, followed by the strings of the two references and the
''' selector, which are read back in the same order.
''' </summary>
<Serializable()> _
Public Class StageEvent_ObjectTextOffset
    Implements IStageEvent

    <NonSerialized()> _
    Public Const Event_ID As Integer = 34
    <NonSerialized()> _
    Public Const Event_Name As String = "文字列の開始位置を変更する"
    <Serializable()> _
    Public Class Param_ObjectTextOffset
        Inherits EventParameter

        ''' <summary>
        ''' Literal X offset; PutX returns it only when lRefDataBase1 selects no data item.
        ''' </summary>
        Protected lPutX As Integer
        Protected lPutY As Integer

        ''' <summary>
        ''' These are the optional data-item sources for X and Y. They are created with Me as
        ''' parent, and DeepClone and Reset link them to whichever instance owns them.
        ''' </summary>
        Friend lRefDataBase1 As New StageEventParam_DataBase(Me)
        Friend lRefDataBase2 As New StageEventParam_DataBase(Me)

        ''' <summary>
        ''' Selects the placed objects the event acts on; CtrlObjs resolves it against this
        ''' parameter.
        ''' </summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        ''' <summary>
        ''' Set only by the constructor. When it is False no edit list exists, so InputLoadStr skips
        ''' the row updates and ChangeEditValue returns Err without changing anything.
        ''' </summary>
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies field references, so the three object fields are replaced
            ' with their own clones. The two data-item clones are then re-parented to the copy;
            ' SetObj's parent is left for Reset to set.
            Dim B As Param_ObjectTextOffset = MyBase.MemberwiseClone()
            B.lRefDataBase1 = Me.lRefDataBase1.DeepClone
            B.lRefDataBase2 = Me.lRefDataBase2.DeepClone
            B.SetObj = Me.SetObj.DeepClone
            B.lRefDataBase1.ParentEventParameter = B
            B.lRefDataBase2.ParentEventParameter = B
            Return B
        End Function

        Public Overrides Sub OnIntoEvent()
            ' Clears both data-item references when the event is entered; unlike Reset it leaves
            ' their parent links untouched.
            Me.lRefDataBase1.Reset()
            Me.lRefDataBase2.Reset()
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            '編集モードとして生成された場合は編集用アイテムリストを生成する
            Me.flgEditMode = setEditMode
            If Me.flgEditMode = True Then
                '編集用アイテムリストの組み立て
                Me.MakeEditListItem()

                ' The order of adding fixes the row indices used elsewhere: 0 is X, 1 the X
                ' reference, 2 is Y, 3 the Y reference and 4 the object selector.
                Me.lEditListItem.Add( _
                    New EditEventItem("配置位置X座標", Me.lPutX, _
                                EditEventItem.ParamEditMode.Text, -1))
                Me.lEditListItem.Add( _
                    New EditEventItem("    （X値の参照データアイテム）", Me.lRefDataBase1, _
                                    EditEventItem.ParamEditMode.DataBase, -1))
                Me.lEditListItem.Add( _
                    New EditEventItem("配置位置Y座標", Me.lPutY, _
                                EditEventItem.ParamEditMode.Text, -1))
                Me.lEditListItem.Add( _
                    New EditEventItem("    （Y値の参照データアイテム）", Me.lRefDataBase2, _
                                    EditEventItem.ParamEditMode.DataBase, -1))
                Me.lEditListItem.Add( _
                    New EditEventItem("操作対象配置オブジェクト", Me.SetObj, _
                                    EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))


                ' Both reference rows, 3 and 1, limit their data selection to FILTER_VALUE items.
                Me.lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE
                Me.lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

            Me.lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Invoke calls this first. It clears both references and points all three sub-objects back
        ''' at this instance, so that they resolve against it even after cloning.
        ''' </summary>
        Public Sub Reset()
            Me.lRefDataBase1.Reset()
            Me.lRefDataBase1.ParentEventParameter = Me
            Me.lRefDataBase2.Reset()
            Me.lRefDataBase2.ParentEventParameter = Me
            Me.SetObj.ParentParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim B As String = ""
            ' The output is the X value, then the Y value, then the two reference strings and the
            ' selector string, separated by vbNewLine. For example, X=10 and Y=-4 produce text
            ' that starts with the lines "10" and "-4".
            B = _
                B & Me.lPutX & vbNewLine & _
                Me.lPutY & vbNewLine & _
                Me.lRefDataBase1.OutputSaveStr & vbNewLine & _
                Me.lRefDataBase2.OutputSaveStr & vbNewLine & _
                Me.SetObj.OutputSaveStr
            Return B
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As New IO.StringReader(Str)
            Try
                ' CInt throws on a missing or non-numeric line, and the Catch then sets both
                ' offsets to 0. The references and the selector keep whatever they held before.
                Me.lPutX = CInt(SR.ReadLine)
                Me.lPutY = CInt(SR.ReadLine)

                '内部でptrを使うオブジェクトは残りの文字列を渡して残りの文字列を返してもらうようにする
                Dim str1 As String = SR.ReadToEnd

                ' All three readers receive the same remaining text. The two references differ
                ' only in the index argument, 0 for X and 1 for Y.
                Me.lRefDataBase1.InputLoadStr(str1, 0)
                Me.lRefDataBase2.InputLoadStr(str1, 1)
                Me.SetObj.InputLoadStr(str1, 0)

                If Me.flgEditMode = True Then
                    ' Copies the loaded values into the edit rows so the editor shows them; the
                    ' indices follow the constructor's row order.
                    Me.lEditListItem(0).setValue = Me.lPutX
                    Me.lEditListItem(1).setValue = Me.lRefDataBase1
                    Me.lEditListItem(2).setValue = Me.lPutY
                    Me.lEditListItem(3).setValue = Me.lRefDataBase2
                    Me.lEditListItem(4).setValue = Me.SetObj
                End If
            Catch ex As Exception
                Me.lPutX = 0
                Me.lPutY = 0
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            ' The base handler runs first, then the edited row's setValue is cast into the
            ' matching field. A value that cannot be cast throws and is reported as Err. An Index
            ' outside 0 to 4 changes nothing but still returns OK.
            MyBase.ChangeEditValue(Index)
            Dim ret As AcceptInfo = AcceptInfo.Err
            'ChangeEditValueの中で値の変更をリジェクトする必要がある場合にはExceptionを起こす
            'ErrがAcceptInfoで返ってきた場合編集前の値に戻される

            If Me.flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            Me.lPutX = CType(Me.lEditListItem(Index).setValue, Integer)
                        Case 1
                            Me.lRefDataBase1 = CType(Me.lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 2
                            Me.lPutY = CType(Me.lEditListItem(Index).setValue, Integer)
                        Case 3
                            Me.lRefDataBase2 = CType(Me.lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 4
                            Me.SetObj = CType(Me.lEditListItem(Index).setValue, StageEventParam_WhoObject)
                    End Select

                    ret = AcceptInfo.OK
                Catch ex As Exception
                    ret = AcceptInfo.Err
                End Try
            End If

            Return ret
        End Function


        '各種操作に使用する
        Public ReadOnly Property CtrlObjs() As CounterList(Of MapPutObject)
            Get
                ' This is resolved again on every access, so the count check in Invoke and its
                ' loop each call UsePutObjects.
                Return Me.SetObj.UsePutObjects(Me)
            End Get
        End Property

        '各種操作に使用する
        Public ReadOnly Property PutX() As Integer
            Get
                ' When no data item is selected the literal lPutX is used; otherwise the item's
                ' integer value replaces it. For example, lPutX=5 with no reference gives 5.
                If Me.lRefDataBase1.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return Me.lPutX
                Else
                    Return Me.lRefDataBase1.ToInteger
                End If
            End Get
        End Property

        '各種操作に使用する
        Public ReadOnly Property PutY() As Integer
            Get
                ' Same rule for Y: lPutY applies only when lRefDataBase2 selects nothing.
                If Me.lRefDataBase2.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return Me.lPutY
                Else
                    Return Me.lRefDataBase2.ToInteger
                End If
            End Get
        End Property


    End Class

    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim B As New Param_ObjectTextOffset(setEditMode)
        Return B
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns a shallow copy; the event class keeps no instance fields, so all per-use state
        ' lives in the parameter objects.
        Return MyBase.MemberwiseClone()
    End Function

    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Indices 0 and 1 give CAT_OBJECT and CAT_OBJECT_STR, the two entries that CategoryLength
    ''' reports.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_STR
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property


    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' Param must be a Param_ObjectTextOffset; DirectCast throws for any other type.
        Dim prm As Param_ObjectTextOffset = DirectCast(Param, Param_ObjectTextOffset)

        'イベントパラメータのリセット（参照していた場合に引き継ぐ）
        prm.Reset()

        ' With no target objects a debug message is posted, but the event still returns Done so
        ' the run goes on.
        If prm.CtrlObjs.Count = 0 Then
            '配置オブジェクトがひとつもない場合イベントは起動しない
            prm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", prm.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        Dim tmpObj As MapPutObject

        ' PutX and PutY are evaluated again for each object, so a referenced data item is read
        ' once per target.
        For Each tmpObj In prm.CtrlObjs
            tmpObj.StringOffsetX = prm.PutX
            tmpObj.StringOffsetY = prm.PutY
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim prm As Param_ObjectTextOffset = DirectCast(setParam, Param_ObjectTextOffset)

            ' Uses the resolved values, so the list shows a referenced item's current value rather
            ' than the literal fields.
            Return "文字列開始位置変更(X：" & prm.PutX & ", Y：" & prm.PutY & ")"
        End Get
    End Property

End Class
