''' <summary>
''' Defines a comment event that does nothing when run and only shows text in the event list. Its
''' nested parameter holds one message string: the edit-mode constructor registers a single text
''' item, ChangeEditValue copies edits from that item into the message, and save and load pass the
''' message as text. ShowListString prefixes the message with "{C}//" and the list draws it in
''' green. Edit mode is fixed at construction, so a parameter made with False never touches
''' lEditListItem.
''' </summary>
<Serializable()> _
Public Class StageEvent_Comment
    Implements IStageEvent

    <Serializable()> _
    Public Class Param_Comment
        Inherits EventParameter

        Private lShowMessage As String

        ''' <summary>
        ''' Set once in the constructor; every edit-list access below is guarded by it because the
        ''' items are only added when it is True.
        ''' </summary>
        Dim flgEditMode As Boolean
        Public Overrides Function DeepClone() As EventParameter
            ' Strings are immutable, so a shallow copy already gives the copy an independent
            ' message.
            Dim demoCopy As Param_Comment = CType(Me.MemberwiseClone, Param_Comment)

            Return demoCopy
        End Function

        Public Sub New(ByVal setEditMode As Boolean)

            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()

                ' Index 0 of the edit list is this text item, and both InputLoadStr and
                ' ChangeEditValue rely on that position. The message is still Nothing at this
                ' point.
                lEditListItem.Add(New EditEventItem("コメント内容", lShowMessage, EditEventItem.ParamEditMode.Text))
            End If
        End Sub

        Public Overrides Function OutputSaveStr() As String

            Dim str As String = ""
            str &= lShowMessage

            Return str
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New IO.StringReader(Str)
            Try
                ' Only the first line is kept; an empty input makes ReadLine return Nothing, which
                ' ShowMsg then passes on.
                lShowMessage = sr.ReadLine()
                If flgEditMode Then
                    lEditListItem(0).setValue = lShowMessage

                End If

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Returns Err whenever the object was built without edit mode; otherwise OK, including for
        ''' indexes other than 0, which change nothing.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim ReturnType As AcceptInfo = AcceptInfo.Err
            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            lShowMessage = CType(Me(Index).setValue, String)
                    End Select
                    ReturnType = AcceptInfo.OK
                Catch ex As Exception
                    ReturnType = AcceptInfo.Err
                End Try
            End If
            Return ReturnType
        End Function

        ReadOnly Property ShowMsg() As String
            Get
                Return lShowMessage
            End Get
        End Property
    End Class


    Public Const Event_ID As Integer = 4
    Public Const Event_Name As String = "コメント"

    ''' <summary>
    ''' Returns Done straight away, so the runner moves past the comment with no side effect.
    ''' </summary>
    Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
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
        Dim demoParam As New Param_Comment(setEditMode)

        Return demoParam
    End Function

    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return CType(Me.MemberwiseClone, IStageEvent)
    End Function

    ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command

        End Get
    End Property

    ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 8
        End Get
    End Property

    ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' For a message "check" this yields "{C}//check"; a Nothing message gives "{C}//". The
            ' cast throws if a parameter of another type is passed.
            Return "{C}//" & CType(setParam, Param_Comment).ShowMsg
        End Get
    End Property

    ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Green
        End Get
    End Property

    ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
