''' <summary>
''' Flow command that holds the event list for a set number of frames, measured with the map's frame
''' counter. The wait's state lives in the nested Param_WaitFrameEvent. On its first call, Invoke
''' records a start frame in lBufferTime and reports Doing until enough frames pass, then clears it
''' and reports Done. The interval comes either from a typed number or from a referenced database
''' value, and both are saved as text.
''' </summary>
<Serializable()>
Public Class StageEvent_WaitFromFrame
    Implements IStageEvent

    Public Const Event_ID As Integer = 16
    Public Const Event_Name As String = "指定フレーム数だけイベントを待機する"

    '実行メソッド
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' An lBufferTime of 0 means no wait is running, so a start frame of 0 cannot be told apart
        ' from that state, and the next call records the start again. With start frame 100 and
        ' Interval 30, the call at frame 129 returns Doing and the call at 130 returns Done. An
        ' Interval of 0 still takes two calls.
        Dim p_Param As Param_WaitFrameEvent = CType(Param, Param_WaitFrameEvent)

        Dim NowFrame As Integer = p_Param.Map.FrameCounter
        If p_Param.lBufferTime = 0 Then
            p_Param.lBufferTime = NowFrame
        Else
            If NowFrame - p_Param.lBufferTime >= p_Param.Interval Then
                p_Param.lBufferTime = 0
                Return IStageEvent.RunInfo.Done
            End If
        End If

        Return IStageEvent.RunInfo.Doing

    End Function

    '当該イベントをリスト上で表す文字列
    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim p_Param As Param_WaitFrameEvent = CType(setParam, Param_WaitFrameEvent)
            Return "フレーム数だけイベントを待機（フレーム数：" & p_Param.Interval & "）"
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

    '初期パラメータのインスタンスを返す
    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim ret As New Param_WaitFrameEvent(setEditMode)


        Return ret
    End Function

    ''' <summary>
    ''' The class keeps no instance fields, so the same object is returned. Per-run state belongs to
    ''' the parameter object.
    ''' </summary>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_FLOW
        End Get
    End Property

    ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    <Serializable()>
    Public Class Param_WaitFrameEvent
        Inherits EventParameter

        Protected lInterval As Integer

        ''' <summary>
        ''' Holds the frame at which the current wait began, or 0 while idle. It is Friend so Invoke
        ''' can set it, and OutputSaveStr does not write it, so it is never saved.
        ''' </summary>
        Protected Friend lBufferTime As Integer = 0


        Friend lRefDataBase As StageEventParam_DataBase
        Private flgEditMode As Boolean

        ''' <summary>
        ''' The clone gets its own database reference whose parent is re-pointed to the clone, so
        ''' lookups resolve through the copy rather than the original.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim ret As Param_WaitFrameEvent = MemberwiseClone()
            ret.lRefDataBase = lRefDataBase.DeepClone
            ret.lRefDataBase.ParentEventParameter = ret
            Return ret
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub

        ''' <summary>
        ''' The order of the edit items matters: item 0 is the interval and item 1 is the database
        ''' choice, matching the cases in ChangeEditValue and the assignments in InputLoadStr. The
        ''' database reference is created first because item 1 needs it.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            lRefDataBase = New StageEventParam_DataBase(Me)

            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()

                lEditListItem.Add(New EditEventItem("待機時間(フレーム単位)", lInterval, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （待機時間に使用する参照データベース）", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE

            End If
            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Clears the database reference's state and attaches it to this parameter again as its
        ''' parent.
        ''' </summary>
        Public Sub Reset()
            lRefDataBase.Reset()

            lRefDataBase.ParentEventParameter = Me
        End Sub


        Public Overrides Function OutputSaveStr() As String
            Dim ret As String = ""

            ret = lInterval & vbCrLf &
                  lRefDataBase.OutputSaveStr

            Return ret
        End Function
        ''' <summary>
        ''' Reads the interval from the first line and passes the rest of the text to lRefDataBase,
        ''' mirroring OutputSaveStr. In edit mode, the edit items are refreshed so the editor shows
        ''' the loaded values. Errors are swallowed, and anything read before the failure stays in
        ''' place.
        ''' </summary>
        Public Overrides Sub InputLoadStr(Str As String)
            Dim sr As New System.IO.StringReader(Str)
            Try

                lInterval = CInt(sr.ReadLine)

                Dim p_str As String = sr.ReadToEnd
                lRefDataBase.InputLoadStr(p_str, 0)

                If flgEditMode = True Then
                    lEditListItem(0).setValue = lInterval
                    lEditListItem(1).setValue = lRefDataBase
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Returns Err outside edit mode, or when the edited value cannot be converted. An index
        ''' other than 0 or 1 changes nothing but still returns OK.
        ''' </summary>
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim ret As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case index
                        Case 0 : lInterval = CInt(Me(index).setValue)
                        Case 1 : lRefDataBase = Me(index).setValue
                    End Select
                    ret = AcceptInfo.OK
                Catch
                    ret = AcceptInfo.Err
                End Try
            End If
            Return ret
        End Function

        ''' <summary>
        ''' The typed lInterval is used only when no database is selected. Otherwise, the referenced
        ''' value converted by lRefDataBase.ToInteger is used.
        ''' </summary>
        ReadOnly Property Interval As Integer
            Get
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lInterval
                End If
                Return lRefDataBase.ToInteger
            End Get
        End Property
    End Class


End Class
