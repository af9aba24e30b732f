''' <summary>
''' Sends a text message to the project's debug log, prefixed with the name of the object that runs
''' the event. Invoke checks whether debug messages are enabled on RunProject and, if they are,
''' passes "name-&gt;message" to SetDebugMsg. The nested parameter class holds the single message
''' string. It saves the message as is, reads back its first line, and edits it through row 0.
''' </summary>
<Serializable()>
Public Class StageEvent_DebugMessage
    Implements IStageEvent

    Public Const Event_ID As Integer = 27
    Public Const Event_Name As String = "デバッグ用メッセージを表示"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim e As Param_DebugMessageEvent = DirectCast(Param, Param_DebugMessageEvent)

        'デバッグログに値が表示される
        With e
            ' When debug messages are disabled nothing is sent, yet Done is still returned. An
            ' object named Player with the message hit produces Player->hit.
            If .RunProject.SendDebugMsgEnable = True Then
                .RunProject.SetDebugMsg(.PutOneselfObject.ObjectInformation.Name & "->" & .ShowMsg)
            End If
        End With

        Return IStageEvent.RunInfo.Done
    End Function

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
        Return New Param_DebugMessageEvent(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns a shallow copy, unlike the other events, which return Me; with only constants
        ' declared, the copy behaves the same.
        Return Me.MemberwiseClone
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_DEBUG
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The Try only covers a parameter of the wrong type, which falls back to the bare
            ' label below.
            Try
                'キャストしたほうのParamオブジェクトを使う
                Dim e As Param_DebugMessageEvent = DirectCast(setParam, Param_DebugMessageEvent)

                'イベントの情報をリスト表示する時に必要とされる
                Return "ﾃﾞﾊﾞｯｸﾞﾒｯｾｰｼﾞ" & "(" & e.ShowMsg & ")"
            Catch

            End Try

            'イベントの情報をリスト表示する時に必要とされる
            Return "ﾃﾞﾊﾞｯｸﾞﾒｯｾｰｼﾞ"
        End Get
    End Property

    ''' <summary>
    ''' Olive sets debug entries apart from the black database events in the list.
    ''' </summary>
    Public ReadOnly Property ListColor As Color Implements IStageEvent.ListColor
        Get
            Return Drawing.Color.Olive
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    <Serializable()>
    Public Class Param_DebugMessageEvent : Inherits EventParameter

        Private lShowMessage As String

        Private flgEditMode As Boolean    'エディットモードで実行されているかどうかのフラグ

        ''' <summary>
        ''' MemberwiseClone is enough because the fields declared here are a string and a flag, and
        ''' no nested objects need re-parenting.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim n As Param_DebugMessageEvent = DirectCast(Me.MemberwiseClone, Param_DebugMessageEvent)
            Return n
        End Function

        ''' <summary>
        ''' No explicit MyBase.New is written, so VB calls the base class's parameterless
        ''' constructor first.
        ''' </summary>
        Public Sub New(setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()
                ' The message is still Nothing at this point, so row 0 starts empty until
                ' InputLoadStr fills it.
                lEditListItem.Add(New EditEventItem("表示するメッセージ", lShowMessage, EditEventItem.ParamEditMode.Text, -1))
            End If

            lCloneNecessary = False 'ディープコピー不可
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim Ret As String = ""
            ' The message is written raw; InputLoadStr reads back only the first line, so the
            ' message is kept as a single line.
            Ret &= lShowMessage
            Return Ret
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sReader As New System.IO.StringReader(Str)

            Try

                lShowMessage = sReader.ReadLine

                If flgEditMode = True Then
                    lEditListItem(0).setValue = lShowMessage
                End If

            Catch ex As Exception
            End Try
        End Sub

        'ListBoxに表示されるアイテムが選択された時に、エディットモードの場合呼ばれる関数
        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            ' Starts as Err, so a call outside edit mode always returns Err; in edit mode a row
            ' value that is not a String fails the cast and gives Err.
            Dim Ret As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            lShowMessage = DirectCast(Me(Index).setValue, String)
                    End Select
                    Ret = AcceptInfo.OK
                Catch ex As Exception
                    Ret = AcceptInfo.Err
                End Try
            End If

            Return Ret
        End Function

        ''' <summary>
        ''' Read by both Invoke and ShowListString.
        ''' </summary>
        Public ReadOnly Property ShowMsg As String
            Get
                Return lShowMessage
            End Get
        End Property

    End Class
End Class
