''' <summary>
''' Writes the number of elements in a database folder into a numeric data item. Invoke casts its
''' parameter, calls Reset to rebind both references and re-parent them, and then returns
''' DataIDNothing if either the target or the folder is missing. Otherwise the folder's Count is
''' written into the target as a Double or an Int. The nested parameter class stores the two
''' references, saves them as two line-terminated texts, and maps edit rows 0 and 1 to them.
''' </summary>
<Serializable()>
Public Class StageEvent_ArrayCounter
    Implements IStageEvent

    Public Const Event_ID As Integer = 56
    Public Const Event_Name As String = "仮想配列データの要素数の取得"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim e As Param_ArrayCounterEvent = DirectCast(Param, Param_ArrayCounterEvent)

        'データベース参照先の参照オブジェクトを更新する（予期しない操作・記録の変更による再設定を行うため）
        e.Reset()
        With e
            ' These checks use the references that Reset has just refreshed; unlike
            ' StageEvent_Array, a missing folder returns the same code as a missing target.
            If .InDataItem Is Nothing Then Return IStageEvent.RunInfo.DataIDNothing
            If .ReferenceBase Is Nothing Then Return IStageEvent.RunInfo.DataIDNothing

            ' The target must hold a StageData_Int or a StageData_Double. Any other value type
            ' makes this cast throw, and with no Try here the exception leaves Invoke. An empty
            ' folder writes 0.
            If .InDataItem.Value.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                ' A folder of 4 elements stores 4.0 in a Double target, and 4 in an Int target on
                ' the other branch.
                DirectCast(.InDataItem.Value, StageData_Double).Value = .ReferenceBase.Count
            Else
                DirectCast(.InDataItem.Value, StageData_Int).Value = .ReferenceBase.Count
            End If

        End With
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Gives an Int or Double value as Double, 0 for any other type; a Nothing argument throws.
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
    ''' Uses the references as currently bound; an unset one throws on Name and the short label is
    ''' returned.
    ''' </summary>
    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim e As Param_ArrayCounterEvent = DirectCast(setParam, Param_ArrayCounterEvent)

            Try
                Return "配列要素数の取得(" & e.InDataItem.Name & "に" & e.ReferenceBase.Name & "の要素数を代入)"
            Catch ex As Exception
                Return "配列要素数の取得"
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
        Return New Param_ArrayCounterEvent(setEditMode)
    End Function

    ''' <summary>
    ''' Returns the same instance, since the event class holds only constants.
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
    ''' The index is ignored; the single category is the database category.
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
    ''' Holds the target reference and the folder reference for the element count event.
    ''' </summary>
    <Serializable()>
    Public Class Param_ArrayCounterEvent : Inherits EventParameter

        Friend refChildDataBase As StageEventParam_DataBase
        Friend inItem As StageEventParam_DataBase

        Private flgEditMode As Boolean    'エディットモードで実行されているかどうかのフラグ

        Private Const CMD_TYPE As String = "[type]"

        Private ChangeValType As ParamParts_Cast.ValMode

        ''' <summary>
        ''' Each reference is deep-cloned and re-parented to the copy so that it does not resolve
        ''' against the original parameter.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim n As Param_ArrayCounterEvent = DirectCast(Me.MemberwiseClone, Param_ArrayCounterEvent)
            n.refChildDataBase = refChildDataBase.DeepClone
            n.refChildDataBase.ParentEventParameter = n
            n.inItem = inItem.DeepClone
            n.inItem.ParentEventParameter = n
            Return n
        End Function

        Public Sub New(setEditMode As Boolean)
            MyBase.New

            ' The references start with no parent until Reset or DeepClone sets it.
            refChildDataBase = New StageEventParam_DataBase(Nothing)
            inItem = New StageEventParam_DataBase(Nothing)
            ChangeValType = ParamParts_Cast.ValMode.Int

            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("代入されるデータアイテム", inItem, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("参照する子フォルダ", refChildDataBase, EditEventItem.ParamEditMode.DataBaseSelect, -1))

                ' The target row gets FILTER_VALUE as its selection filter; at run time, the casts
                ' in Invoke still decide which value types work.
                lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

            lCloneNecessary = False 'ディープコピー不可
        End Sub

        Public Overrides Sub OnIntoEvent()
            'イベント開始時に行う初期化内容をここに記述できます
            'エディットモード実行の時は実行されないので安定動作が期待されます

            refChildDataBase.Reset()
            inItem.Reset()
        End Sub

        ''' <summary>
        ''' Invoke runs this before every use, so the references are rebound and owned by this
        ''' instance.
        ''' </summary>
        Public Sub Reset()
            refChildDataBase.Reset()
            refChildDataBase.ParentEventParameter = Me
            inItem.Reset()
            inItem.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' Writes the target text and then the folder text, each followed by a line break; unlike
        ''' StageEvent_Array there is no index line.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Ret As String = ""
            Ret &= inItem.OutputSaveStr & vbCrLf
            Ret &= refChildDataBase.OutputSaveStr & vbCrLf
            Return Ret
        End Function

        Public Overrides Sub InputLoadStr(Str As String)

            Dim sReader As New System.IO.StringReader(Str)
            Dim bufStr As String

            Try

                ' The whole text goes to both references, which read slots 0 and 1, matching the
                ' order written.
                bufStr = sReader.ReadToEnd
                inItem.InputLoadStr(bufStr, 0)
                refChildDataBase.InputLoadStr(bufStr, 1)

                If flgEditMode = True Then
                    lEditListItem(0).setValue = inItem
                    lEditListItem(1).setValue = refChildDataBase
                End If

            Catch ex As Exception
                Debugger.Break()
            End Try

        End Sub

        'ListBoxに表示されるアイテムが選択された時に、エディットモードの場合呼ばれる関数
        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            ' Outside edit mode the result is Err; in edit mode any row other than 0 or 1 changes
            ' nothing and still returns OK.
            Dim Ret As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            inItem = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                        Case 1
                            refChildDataBase = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                    End Select

                    Ret = AcceptInfo.OK
                Catch ex As Exception
                    Ret = AcceptInfo.Err
                End Try
            End If

            Return Ret
        End Function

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
