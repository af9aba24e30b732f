''' <summary>
''' Removes data items from a chosen database folder during play, but only items flagged
''' MadeRunning. Param_RemoveDataItem names the folder and an index, which comes either from a
''' literal or from a value data item. Invoke resets both references, then deletes either the item
''' at that index or, for -1, every runtime-made item in the folder. Out-of-range, empty and
''' not-runtime-made cases are reported through SetDebugMsg and still return Done.
''' </summary>
<Serializable()> Public Class StageEvent_RemoveDataItem
    Implements IStageEvent

    Public Const Event_ID As Integer = 88
    Public Const Event_Name As String = "ゲーム実行時に作成したデータアイテムを削除する"

    <Serializable()> Public Class Param_RemoveDataItem
        Inherits EventParameter

        ''' <summary>
        ''' Folder whose items are removed; ReferenceBase resolves it.
        ''' </summary>
        Friend refChildDataBase As StageEventParam_DataBase
        ''' <summary>
        ''' Optional value item supplying the index. When it selects nothing, lIndexValue is used
        ''' instead.
        ''' </summary>
        Friend refIndexValue As StageEventParam_DataBase

        ''' <summary>
        ''' Literal index; -1 means remove all runtime-made items.
        ''' </summary>
        Private lIndexValue As Integer = 0

        Private Const CMD_TYPE As String = "[type]"

        Private flgEditMode As Boolean

        Public Enum DataType
            Int = 0
            Dbl = 1
            PutObj = 2
        End Enum

        Public Overrides Function DeepClone() As EventParameter
            ' Both references are cloned and re-parented to the copy, so editing a clone never
            ' touches the original's references.
            Dim retParam As Param_RemoveDataItem = MemberwiseClone()
            retParam.refChildDataBase = refChildDataBase.DeepClone
            retParam.refChildDataBase.ParentEventParameter = retParam
            retParam.refIndexValue = refIndexValue.DeepClone
            retParam.refIndexValue.ParentEventParameter = retParam

            Return retParam
        End Function

        Public Overrides Sub OnIntoEvent()
            refChildDataBase.Reset()
            refIndexValue.Reset()
            ' Parents start as Nothing from the constructor and are bound to this instance here
            ' and in Reset.
            refChildDataBase.ParentEventParameter = Me
            refIndexValue.ParentEventParameter = Me
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            refChildDataBase = New StageEventParam_DataBase(Nothing)
            refIndexValue = New StageEventParam_DataBase(Nothing)

            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()
                ' Edit indexes: 0 is the folder, 1 the literal index, 2 the index item restricted
                ' by FILTER_VALUE.
                lEditListItem.Add(New EditEventItem("参照する子フォルダ", refChildDataBase, EditEventItem.ParamEditMode.DataBaseSelect, -1))
                lEditListItem.Add(New EditEventItem("削除するインデックス（-1指定で全消去）", lIndexValue, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("┗（データアイテムから設定）", refIndexValue, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem(2).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            refChildDataBase.Reset()
            refIndexValue.Reset()
            refChildDataBase.ParentEventParameter = Me
            refIndexValue.ParentEventParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""

            ' Saved form: the literal index line, then the folder block, then the index-item
            ' block.
            retStr &= lIndexValue & vbCrLf
            retStr &= refChildDataBase.OutputSaveStr & vbCrLf
            retStr &= refIndexValue.OutputSaveStr


            Return retStr
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New IO.StringReader(Str)
            Try
                ' A non-numeric first line throws on conversion. The Catch then leaves both
                ' references unloaded and the edit items unrefreshed.
                lIndexValue = sr.ReadLine
                Dim Str2 As String = sr.ReadToEnd

                refChildDataBase.InputLoadStr(Str2, 0)
                ' Both references get the same remaining text, with 0 and 1 passed in the order
                ' OutputSaveStr wrote their blocks.
                refIndexValue.InputLoadStr(Str2, 1)

                If flgEditMode = True Then
                    lEditListItem(0).setValue = refChildDataBase
                    lEditListItem(1).setValue = lIndexValue
                    lEditListItem(2).setValue = refIndexValue
                End If
            Catch ex As Exception

            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            ' Each accepted index replaces the whole field. Edit mode off returns Err.
            MyBase.ChangeEditValue(Index)

            Dim retValue = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            refChildDataBase = Me(Index).setValue
                        Case 1
                            lIndexValue = Me(Index).setValue
                        Case 2
                            refIndexValue = Me(Index).setValue
                    End Select
                    retValue = AcceptInfo.OK
                Catch ex As Exception
                    retValue = AcceptInfo.Err
                End Try
            End If

            Return retValue
        End Function

        Public ReadOnly Property ReferenceBase As StageDatabase
            Get
                Return refChildDataBase.ReferenceItemBase
            End Get
        End Property

        Public ReadOnly Property IndexValue As Integer
            Get
                ' An index item set to the value 3 yields 3 regardless of lIndexValue.
                If refIndexValue.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lIndexValue
                Else
                    Return refIndexValue.ToInteger
                End If
            End Get
        End Property
    End Class

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim EventParam As Param_RemoveDataItem = Param

        ' Reset binds both references to this parameter before ReferenceBase and IndexValue are
        ' read.
        EventParam.Reset()
        With EventParam
            If .ReferenceBase Is Nothing Then
                Return IStageEvent.RunInfo.ERRVariableDeleted
            End If

            ' An empty folder is reported and treated as success, which also guarantees Item(0)
            ' exists for the loop below.
            If EventParam.ReferenceBase.Count = 0 Then
                EventParam.RunProject.SetDebugMsg("指定されたデータベースのフォルダには、データアイテムがありませんでした。",
                                                  EventParam.RunEventList)
                Return IStageEvent.RunInfo.Done
            End If

            Try
                If EventParam.IndexValue = -1 Then
                    'ゲーム実行時に作成されたものを全て削除する
                    Dim i As Integer = 0
                    ' The index advances only past kept items. For example, runtime/kept/runtime:
                    ' remove at 0, keep at 0 and move to 1, remove at 1, leaving just the kept
                    ' item.
                    Do
                        Dim tD As StageDatabaseItem = EventParam.ReferenceBase.Item(i)

                        If tD.MadeRunning = True Then
                            EventParam.ReferenceBase.RemoveAt(i)
                        Else
                            i += 1
                        End If

                        ' The exit check runs after each step, so removing the last item ends the
                        ' loop without reading past Count.
                        If i >= EventParam.ReferenceBase.Count Then Exit Do
                    Loop

                Else
                    ' Any negative value other than -1, or one at or above Count, is reported
                    ' instead of removed.
                    If EventParam.IndexValue < 0 Or
                        EventParam.IndexValue >= EventParam.ReferenceBase.Count Then
                        EventParam.RunProject.SetDebugMsg("設定されたインデックス値は範囲を超えています。",
                                                          EventParam.RunEventList)
                        Return IStageEvent.RunInfo.Done
                    End If

                    Dim tD As StageDatabaseItem = EventParam.ReferenceBase.Item(EventParam.IndexValue)
                    ' Items present before play started are protected; only runtime-made ones may
                    ' be removed.
                    If tD.MadeRunning = False Then
                        EventParam.RunProject.SetDebugMsg("指定されたデータアイテムはゲーム実行時に作成されたものではないので、削除できません。",
                                                          EventParam.RunEventList)
                        Return IStageEvent.RunInfo.Done
                    End If
                    EventParam.ReferenceBase.RemoveAt(EventParam.IndexValue)
                End If

            Catch ex As Exception
                ' Any failure while indexing or removing becomes ERRFunctionFaled instead of
                ' propagating.
                Return IStageEvent.RunInfo.ERRFunctionFaled
            End Try

        End With

        Return IStageEvent.RunInfo.Done
    End Function

    Public Function SetRefVal(ByVal dataVal As IDataValue) As Double
        ' Returns an Int or Dbl value as Double, and 0 for every other data type.
        If dataVal.DataTypeIs = StageDatabaseItem.DataType.Int Then
            Return DirectCast(dataVal, StageData_Int).Value
        ElseIf dataVal.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
            Return DirectCast(dataVal, StageData_Double).Value
        Else
            Return 0
        End If
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim EventParam As Param_RemoveDataItem = setParam
            Try
                ' If the folder cannot be resolved, the exception falls back to the bare label.
                Return "データアイテムを削除する(削除先：" & EventParam.ReferenceBase.Name & "　インデックス：" & EventParam.IndexValue & ")"
            Catch ex As Exception
                Return "データアイテムを削除する"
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
        Return New Param_RemoveDataItem(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Same category for every index, matching CategoryLength of 1.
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
