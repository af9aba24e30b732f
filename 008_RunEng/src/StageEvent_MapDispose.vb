''' <summary>
''' Command that stops a running map by ID, or reports an error when the map cannot be resolved.
''' </summary>
<Serializable()> _
Public Class StageEvent_MapDispose
    Implements IStageEvent

    ''' <summary>
    ''' Holds the map to stop; in edit mode it also builds one edit item at index 0 that wraps
    ''' lMapInfo, so the editor changes the same object that MapId reads.
    ''' </summary>
    <Serializable()> _
    Public Class Param_DisposeMapEvent
        Inherits EventParameter

        Private lMapInfo As Param_MapInfo


        ''' <summary>
        ''' Set only by the constructor and carried into clones; it decides whether the edit list is
        ''' built and whether InputLoadStr and ChangeEditValue touch it.
        ''' </summary>
        Dim flgEditMode As Boolean

        ''' <summary>
        ''' Copies all fields, including those held by EventParameter and the edit mode, clones
        ''' lMapInfo, and rebuilds the edit items in edit mode.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim demoCopy As Param_DisposeMapEvent
            demoCopy = CType(Me.MemberwiseClone(), Param_DisposeMapEvent)
            ' MemberwiseClone leaves the copy pointing at the original's lMapInfo, so it is cloned
            ' to keep edits to the copy from reaching the original.
            demoCopy.lMapInfo = lMapInfo.Clone()
            If demoCopy.flgEditMode Then
                ' The map item is added again so that the copy's index 0 wraps demoCopy.lMapInfo
                ' rather than the original's map info.
                demoCopy.MakeEditListItem()

                demoCopy.lEditListItem.Add(New EditEventItem("削除するマップ", demoCopy.lMapInfo, EditEventItem.ParamEditMode.Map))
            End If
            Return demoCopy
            'ふかいコピー終了
        End Function

        Public Sub New(ByVal setEditMode As Boolean)
            ' Created before the edit item so the item never wraps Nothing, even when no save
            ' string is ever loaded.
            lMapInfo = New Param_MapInfo

            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()

                ' The only edit item, so it sits at index 0, which InputLoadStr and
                ' ChangeEditValue both rely on.
                lEditListItem.Add(New EditEventItem("削除するマップ", lMapInfo, EditEventItem.ParamEditMode.Map))
            End If
        End Sub

        ''' <summary>
        ''' The save is only the map info text; this command has no database option.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String

            Dim str As String = ""

            str &= lMapInfo.OutputSaveStr()

            Return str
        End Function

        ''' <summary>
        ''' Only the first line is read; any further lines are ignored.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New IO.StringReader(Str)
            Try
                ' An empty string makes ReadLine return Nothing; any exception here is caught and
                ' ignored, so a bad save gives no error to the caller.
                lMapInfo.InputLoadStr(sr.ReadLine())

                If flgEditMode Then
                    ' Points the editor's item at the loaded map info so the edit view shows what
                    ' was read.
                    lEditListItem(0).setValue = lMapInfo
                End If

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Outside edit mode the result is always Err; in edit mode any index other than 0 returns
        ''' OK without changing anything.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim ReturnType As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            ' If the value is not a Param_MapInfo the cast throws, lMapInfo keeps
                            ' its old value and Err is returned.
                            lMapInfo = CType(Me(Index).setValue, Param_MapInfo)
                    End Select
                    ReturnType = AcceptInfo.OK
                Catch ex As Exception
                    ReturnType = AcceptInfo.Err
                End Try
            End If

            Return ReturnType
        End Function


        ''' <summary>
        ''' Returns -1 when the map cannot be resolved, and Invoke treats -1 as not found.
        ''' </summary>
        ReadOnly Property MapId() As Integer
            Get
                ' The map is resolved each time the property is read, so a map removed after
                ' editing yields -1 at run time.
                If lMapInfo.GetMapInfo(Me) IsNot Nothing Then


                    Return lMapInfo.MapID
                Else
                    Return -1
                End If
            End Get
        End Property
    End Class


    Public Const Event_ID As Integer = 55
    Public Const Event_Name As String = "実行中のマップの実行を中止する"

    Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim TargetParam As StageEvent_MapDispose.Param_DisposeMapEvent = _
            CType(Param, StageEvent_MapDispose.Param_DisposeMapEvent)

        ' MapId is read twice in this method, so the map is resolved twice; both the error path
        ' and the success path return Done.
        If TargetParam.MapId = -1 Then
            TargetParam.RunProject.SetError( _
                New ErrBaseItem("指定されたマップが見つかりません。", _
                "指定されたマップが見つからない、" & vbCrLf & _
                "またはマップが登録されていません。", -1))
            Return IStageEvent.RunInfo.Done
        End If

        ' Called only after MapId has resolved to a value other than -1.
        TargetParam.RunProject.DisposeRunMap(TargetParam.MapId)

        Return IStageEvent.RunInfo.Done
    End Function


    ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property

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
        ' Each call returns a fresh parameter with an empty map info.
        Dim demoParam As New Param_DisposeMapEvent(setEditMode)

        Return demoParam
    End Function

    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' A shallow copy, because this class holds no instance fields.
        Return CType(Me.MemberwiseClone, IStageEvent)
    End Function

    ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command

        End Get
    End Property

    ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Every index returns category 2, and CategoryLength reports a single category.
            Return 2
        End Get
    End Property

    ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            ' The command is offered in both run modes the interface defines.
            Return IStageEvent.RunMode.Both
        End Get
    End Property
End Class
