''' <summary>
''' Queues a map to be loaded. The nested parameter chooses the map either from its own map info or,
''' when a database is selected, from a StageData_MapID held in that database; MapId resolves either
''' path to an ID, or -1 when the map info cannot be resolved. Invoke reports an error through the
''' run project on -1 and otherwise adds the ID to ReserveLoadMap, so the actual loading happens
''' wherever that list is consumed. Saved text holds the map info on its first line and the database
''' text after it.
''' </summary>
<Serializable()> _
Public Class StageEvent_MapChange
    Implements IStageEvent

    <Serializable()> _
    Public Class Param_ChangeMapEvent
        Inherits EventParameter

        Friend lRefDataBaseMap As StageEventParam_DataBase

        Private lMapInfo As Param_MapInfo


        Dim flgEditMode As Boolean

        ''' <summary>
        ''' Both the database reference and the map info are copied, and the cloned reference is
        ''' re-pointed at the copy, so the clone shares neither object with the source.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim demoCopy As Param_ChangeMapEvent
            demoCopy = CType(MemberwiseClone(), _
             Param_ChangeMapEvent)
            demoCopy.lRefDataBaseMap = lRefDataBaseMap.DeepClone
            demoCopy.lRefDataBaseMap.ParentEventParameter = demoCopy
            demoCopy.lMapInfo = lMapInfo.Clone()
            Return demoCopy
            'ふかいコピー終了
        End Function
        Public Overrides Sub OnIntoEvent()
            lRefDataBaseMap.Reset()
        End Sub

        ''' <summary>
        ''' Both fields are built before the edit items so that items 0 and 1 wrap these exact
        ''' objects.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            lRefDataBaseMap = New StageEventParam_DataBase(Me)
            lMapInfo = New Param_MapInfo

            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()

                lEditListItem.Add(New EditEventItem("設定するマップ", lMapInfo, EditEventItem.ParamEditMode.Map))
                lEditListItem.Add(New EditEventItem("┗(データベースから設定する)", lRefDataBaseMap, EditEventItem.ParamEditMode.DataBase))
                ' The filter is the full type name of StageData_MapID, the same type MapId casts
                ' the referenced value to.
                lEditListItem(1).DataSelectFilter = GetType(StageData_MapID).FullName
            End If
        End Sub

        Public Overrides Function OutputSaveStr() As String

            Dim str As String = ""

            ' For example, map info saving "X" yields "X", a line break, then the database text;
            ' loading splits on that first line break.
            str &= lMapInfo.OutputSaveStr() & vbCrLf

            str &= lRefDataBaseMap.OutputSaveStr()

            Return str
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New IO.StringReader(Str)
            Try
                ' The map info's saved form has to fit on one line, since only the first line is
                ' handed to it.
                lMapInfo.InputLoadStr(sr.ReadLine())

                Dim lstr As String = sr.ReadToEnd

                lRefDataBaseMap.InputLoadStr(lstr)

                If flgEditMode Then
                    lEditListItem(0).setValue = lMapInfo
                    lEditListItem(1).setValue = lRefDataBaseMap

                End If

            Catch ex As Exception

            End Try

        End Sub
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim ReturnType As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            ' Edits replace the objects held here rather than copying values into
                            ' them.
                            lMapInfo = CType(Me(Index).setValue, Param_MapInfo)
                        Case 1
                            lRefDataBaseMap = CType(Me(Index).setValue, StageEventParam_DataBase)
                    End Select
                    ReturnType = AcceptInfo.OK
                Catch ex As Exception
                    ReturnType = AcceptInfo.Err
                End Try
            End If

            Return ReturnType
        End Function


        ''' <summary>
        ''' Returns -1 whenever GetMapInfo yields Nothing on the chosen path; with a database
        ''' selected, the cast throws if the referenced value is not a StageData_MapID.
        ''' </summary>
        ReadOnly Property MapId() As Integer
            Get
                If lRefDataBaseMap.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    If lMapInfo.GetMapInfo(Me) IsNot Nothing Then


                        Return lMapInfo.MapID
                    Else
                        Return -1
                    End If
                Else
                    Dim demoMapID As StageData_MapID = CType(lRefDataBaseMap.ReferenceDataItem.Value, StageData_MapID)
                    If demoMapID.MapInfo.GetMapInfo(Me) IsNot Nothing Then
                        Return demoMapID.MapInfo.MapID
                    Else
                        Return -1
                    End If
                End If
            End Get
        End Property
    End Class


    Public Const Event_ID As Integer = 39
    Public Const Event_Name As String = "マップをよみこむ"

    Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim TargetParam As StageEvent_MapChange.Param_ChangeMapEvent = _
            CType(Param, StageEvent_MapChange.Param_ChangeMapEvent)

        ' MapId is recomputed on each read, so this check and the Add below each resolve the map
        ' separately.
        If TargetParam.MapId = -1 Then
            TargetParam.RunProject.SetError( _
                New ErrBaseItem("指定されたマップが見つかりません。", _
                "指定されたマップが見つからない、" & vbCrLf & _
                "またはマップが登録されていません。", -1))
            ' Done is returned even on error, so the event sequence carries on; the failure is
            ' only recorded through SetError.
            Return IStageEvent.RunInfo.Done
        End If

        ' The map is only reserved here; this event does not load it itself.
        TargetParam.RunProject.ReserveLoadMap.Add(TargetParam.MapId)

        Return IStageEvent.RunInfo.Done
    End Function


    ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim demoParam As New Param_ChangeMapEvent(setEditMode)

        Return demoParam
    End Function

    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' A shallow copy is enough because the class holds no instance fields.
        Return CType(Me.MemberwiseClone, IStageEvent)
    End Function

    ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command

        End Get
    End Property

    ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 2
        End Get
    End Property

    ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property

    ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
