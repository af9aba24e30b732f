''' <summary>
''' Copies one element of a database folder into a target data item, taking the element's position
''' from a fixed number or from another data item. Invoke casts its parameter to Param_ArrayEvent
''' and calls Reset, which rebinds the three StageEventParam_DataBase references and points them
''' back at that parameter. It then checks the target and the folder and copies the value. A pair of
''' StageData_PutObj values is copied as a whole. Int, Double and String targets get only their
''' Value set. Any exception becomes an out-of-range code or a general error code, depending on the
''' index.
''' </summary>
<Serializable()>
Public Class StageEvent_Array
    Implements IStageEvent

    Public Const Event_ID As Integer = 45
    Public Const Event_Name As String = "仮想配列でデータアイテムを取得"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim e As Param_ArrayEvent = DirectCast(Param, Param_ArrayEvent)

        'データベース参照先の参照オブジェクトを更新する（予期しない操作・記録の変更による再設定を行うため）
        e.Reset()
        With e
            ' Both checks read through the references that Reset has just refreshed, so Reset has
            ' to run first; a missing target and a missing folder return different codes.
            If .InDataItem Is Nothing Then Return IStageEvent.RunInfo.DataIDNothing
            If .ReferenceBase Is Nothing Then Return IStageEvent.RunInfo.BaseIDNothing

            Dim ref As IDataValue = Nothing

            'データの移し替えを行う
            Try

                ' And evaluates both sides, so the folder element at DataIndex is read even when
                ' the target is not a StageData_PutObj; a bad index throws here and goes to the
                ' Catch.
                If TypeOf .InDataItem.Value Is StageData_PutObj And TypeOf .ReferenceBase.Item(.DataIndex).Value Is StageData_PutObj Then
                    ' The target's value object is replaced by the element's DeepClone; Exit Try
                    ' skips the typed copy below, and Invoke returns Done.
                    .InDataItem.Value = DirectCast(.ReferenceBase.Item(.DataIndex).Value, StageData_PutObj).DeepClone
                    Exit Try
                Else
                    ' For every other pairing the target keeps its own value object, and only its
                    ' Value is overwritten below.
                    ref = e.ReferenceBase.Item(.DataIndex).Value
                End If

                ' The target's declared type picks the copy. An Int target gets CInt of the Double
                ' from SetRefVal, so an element holding 2.5 stores 2 and one holding 3.5 stores 4
                ' (round half to even). A String element gives an Int target 0. A target of any
                ' other type is left unchanged and still returns Done.
                If .InDataItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
                    DirectCast(.InDataItem.Value, StageData_Int).Value = CInt(SetRefVal(ref))
                ElseIf .InDataItem.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                    DirectCast(.InDataItem.Value, StageData_Double).Value = SetRefVal(ref)
                ElseIf .InDataItem.DataTypeIs = StageDatabaseItem.DataType.Str Then
                    ' Here the element must be a StageData_String; any other element type fails
                    ' the cast and ends in BaseError.
                    DirectCast(.InDataItem.Value, StageData_String).Value = DirectCast(ref, StageData_String).Value
                End If

            Catch ex As Exception
                ' The index is checked only after a failure. With a folder of 3 elements,
                ' DataIndex 3 or -1 gives ArraysOutOfRangeException, while a failed cast at index
                ' 1 gives BaseError.
                If .DataIndex < 0 Or .DataIndex >= .ReferenceBase.Count Then
                    Return IStageEvent.RunInfo.ArraysOutOfRangeException
                End If
                Return IStageEvent.RunInfo.BaseError
            End Try

        End With
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Widens an Int or Double value to Double; any other type gives 0, and a Nothing argument
    ''' throws.
    ''' </summary>
    Public Function SetRefVal(dataVal As IDataValue) As Double
        If dataVal.DataTypeIs = StageDatabaseItem.DataType.Int Then
            Return DirectCast(dataVal, StageData_Int).Value
        ElseIf dataVal.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
            Return DirectCast(dataVal, StageData_Double).Value
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Builds the list text from whatever references are bound now, without calling Reset; if any
    ''' one is unset, reading its Name throws and the short label is shown.
    ''' </summary>
    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim e As Param_ArrayEvent = DirectCast(setParam, Param_ArrayEvent)

            Try
                Return "配列からデータアイテム取得(" & e.InDataItem.Name & "に" & e.ReferenceBase.Name & "の" & e.DataIndex & "番目を代入)"
            Catch ex As Exception
                Return "配列からデータアイテム取得"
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

    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_ArrayEvent(setEditMode)
    End Function

    ''' <summary>
    ''' Returns the same instance, since the event class itself has only constants.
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
    ''' The index argument is ignored; with CategoryLength 1 the event belongs only to the database
    ''' category.
    ''' </summary>
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_DATABASE
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ListColor As Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property


    ''' <summary>
    ''' Holds the event's settings: a fixed index, the target reference, the folder reference and an
    ''' optional reference whose value overrides the fixed index.
    ''' </summary>
    <Serializable()>
    Public Class Param_ArrayEvent : Inherits EventParameter

        ''' <summary>
        ''' Used as the element position only while IndexItem has no data selection; see DataIndex.
        ''' </summary>
        Protected Index As Integer

        Friend refChildDataBase As StageEventParam_DataBase
        Friend IndexItem As StageEventParam_DataBase
        Friend inItem As StageEventParam_DataBase

        Private Const CMD_TYPE As String = "[type]"

        Private flgEditMode As Boolean    'エディットモードで実行されているかどうかのフラグ
        Private ChangeValType As ParamParts_Cast.ValMode

        ''' <summary>
        ''' MemberwiseClone copies Index and the flags, then each reference is deep-cloned and
        ''' re-parented to the copy so that it no longer resolves against the original.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim n As Param_ArrayEvent = DirectCast(Me.MemberwiseClone, Param_ArrayEvent)
            n.refChildDataBase = refChildDataBase.DeepClone
            n.refChildDataBase.ParentEventParameter = n
            n.IndexItem = IndexItem.DeepClone
            n.IndexItem.ParentEventParameter = n
            n.inItem = inItem.DeepClone
            n.inItem.ParentEventParameter = n
            Return n
        End Function

        Public Overrides Sub OnIntoEvent()
            'イベント開始時に行う初期化内容をここに記述できます
            'エディットモード実行の時は実行されないので安定動作が期待されます

            refChildDataBase.Reset()
            IndexItem.Reset()
            inItem.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)
            MyBase.New

            ' The references start with no parent; Reset or DeepClone later assigns it.
            refChildDataBase = New StageEventParam_DataBase(Nothing)
            IndexItem = New StageEventParam_DataBase(Nothing)
            inItem = New StageEventParam_DataBase(Nothing)

            ChangeValType = ParamParts_Cast.ValMode.Int

            flgEditMode = setEditMode
            ' Rows 0 to 3 are target, folder, index and index item, the same order that
            ' InputLoadStr and ChangeEditValue use.
            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("代入されるデータアイテム", inItem, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("参照する子フォルダ", refChildDataBase, EditEventItem.ParamEditMode.DataBaseSelect, -1))
                ' Index is an Integer, so the row gets its current value, 0 for a new object, and
                ' is refreshed by InputLoadStr.
                lEditListItem.Add(New EditEventItem("データインデックス", Index, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("┗使用するデータアイテム", IndexItem, EditEventItem.ParamEditMode.DataBase, -1))
            End If

            lCloneNecessary = False 'ディープコピー不可
        End Sub

        ''' <summary>
        ''' Invoke calls this on every run, so the references are rebound and re-parented to this
        ''' instance before each use.
        ''' </summary>
        Public Sub Reset()
            refChildDataBase.Reset()
            refChildDataBase.ParentEventParameter = Me
            IndexItem.Reset()
            IndexItem.ParentEventParameter = Me
            inItem.Reset()
            inItem.ParentEventParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim Ret As String = ""
            Ret &= Index & vbCrLf
            Ret &= inItem.OutputSaveStr & vbCrLf
            Ret &= refChildDataBase.OutputSaveStr & vbCrLf
            Ret &= IndexItem.OutputSaveStr
            Return Ret
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sReader As New System.IO.StringReader(Str)
            Dim bufStr As String

            Try

                ' A missing or non-numeric first line makes CInt throw; the Catch breaks into the
                ' debugger and the load stops, keeping only the fields read so far.
                Index = CInt(sReader.ReadLine)
                bufStr = sReader.ReadToEnd
                inItem.InputLoadStr(bufStr, 0)
                refChildDataBase.InputLoadStr(bufStr, 1)
                IndexItem.InputLoadStr(bufStr, 2)

                ' The edit rows exist only in edit mode, so they are refreshed only then.
                If flgEditMode = True Then
                    lEditListItem(0).setValue = inItem
                    lEditListItem(1).setValue = refChildDataBase
                    lEditListItem(2).setValue = Index
                    lEditListItem(3).setValue = IndexItem
                End If

            Catch ex As Exception
                Debugger.Break()
            End Try
        End Sub

        'ListBoxに表示されるアイテムが選択された時に、エディットモードの場合呼ばれる関数
        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            ' Starts as Err, so a call outside edit mode always reports Err; inside edit mode, a
            ' failed cast, such as non-numeric text on row 2, also gives Err.
            Dim Ret As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            inItem = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                        Case 1
                            refChildDataBase = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                        Case 2
                            ' The parameter named Index hides the field, so Me.Index is needed to
                            ' write the field.
                            Me.Index = CInt(Me(Index).setValue)
                        Case 3
                            Me.IndexItem = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                    End Select

                    Ret = AcceptInfo.OK
                Catch ex As Exception
                    Ret = AcceptInfo.Err
                End Try
            End If

            Return Ret
        End Function

        ''' <summary>
        ''' For example, Index 2 with no selection on IndexItem gives 2; if IndexItem is bound to an
        ''' item holding 5, the result is 5 and the fixed index is ignored.
        ''' </summary>
        Public ReadOnly Property DataIndex As Integer
            Get
                If IndexItem.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return Index
                Else
                    Return IndexItem.ToInteger
                End If
            End Get
        End Property

        ''' <summary>
        ''' Resolves through the target reference; Invoke treats Nothing as unset.
        ''' </summary>
        Public ReadOnly Property InDataItem As StageDatabaseItem
            Get
                Return inItem.ReferenceDataItem
            End Get
        End Property

        Public ReadOnly Property ReferenceBase As StageDatabase
            Get
                Return refChildDataBase.ReferenceItemBase
            End Get
        End Property

    End Class
End Class
