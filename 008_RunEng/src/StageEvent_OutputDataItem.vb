''' <summary>
''' Saves the running project's database to a file under Define.SaveFilePath when the event runs.
''' Param_OutputDataItem carries only a relative file name and a yes/no flag for simple scrambling.
''' These two fields are editable through a two-item edit list and persisted as two text lines.
''' Invoke joins the base folder and the name, creates the folder if needed, then passes the flag as
''' a Boolean to StageDatas.Save.
''' </summary>
Public Class StageEvent_OutputDataItem
    Implements IStageEvent

    Public Const Event_ID As Integer = 43
    Public Const Event_Name As String = "データベースの内容を保存する"

    <Serializable()> Public Class Param_OutputDataItem
        Inherits EventParameter

        ''' <summary>
        ''' File name relative to Define.SaveFilePath; Invoke prefixes the folder and a backslash.
        ''' </summary>
        Protected Friend savFilePath As String
        Protected Friend flgScramble As EditEventItem.ParamYesNo

        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' A shallow copy is a full copy here, since both fields are a string and an enum
            ' value.
            Return MemberwiseClone()
        End Function

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            ' Edit item 0 is the file name and item 1 the scramble flag; ChangeEditValue uses the
            ' same indexes.
            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("保存ファイル名：", savFilePath, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("簡易暗号化をする", flgScramble, EditEventItem.ParamEditMode.YesNo, -1))
            End If
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""
            ' Two lines: the path, then the enum, which concatenation writes as its numeric value.
            retStr = savFilePath & vbCrLf & flgScramble
            Return retStr
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sr As New IO.StringReader(Str)

            ' Lines are read in the order OutputSaveStr writes them. There is no Try here, so a
            ' conversion failure on the second line propagates to the caller.
            savFilePath = sr.ReadLine
            flgScramble = sr.ReadLine

            If flgEditMode = True Then
                lEditListItem(0).setValue = savFilePath
                lEditListItem(1).setValue = flgScramble
            End If
            sr.Close()
            sr.Dispose()
        End Sub

        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            ' Outside edit mode every change is rejected with Err. A failed cast of the edited
            ' value also returns Err.
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            savFilePath = lEditListItem(0).setValue
                        Case 1
                            flgScramble = lEditListItem(1).setValue
                    End Select
                    Return AcceptInfo.OK
                Catch ex As Exception
                    Return AcceptInfo.Err
                End Try
            Else
                Return AcceptInfo.Err
            End If
        End Function

        Public ReadOnly Property SaveFilePath As String
            Get
                Return savFilePath
            End Get
        End Property

        Public ReadOnly Property ScrambleEnable As EditEventItem.ParamYesNo
            Get
                Return flgScramble
            End Get
        End Property
    End Class

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim EventParam As Param_OutputDataItem = Param

        ' Folder "D" and name "x.dat" give "D\x.dat". A name containing subfolders relies on them
        ' already existing, since only the base folder is created below.
        Dim saveFileName As String = Define.SaveFilePath & "\" & EventParam.SaveFilePath
        If IO.Directory.Exists(Define.SaveFilePath) = False Then
            IO.Directory.CreateDirectory(Define.SaveFilePath)
        End If

        Dim flgCript As Boolean
        ' Only Yes enables scrambling; any other value, including an unset flag, saves
        ' unscrambled.
        If EventParam.ScrambleEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
            flgCript = True
        Else
            flgCript = False
        End If

        ' The result is always Done; any exception thrown by Save is not caught here.
        EventParam.RunProject.StageDatas.Save(saveFileName, True, flgCript)
        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Try
                Dim EventPrm As Param_OutputDataItem = setParam

                ' If the cast fails, the Catch falls back to the label without a file name.
                Return "データベースを保存(ファイル名：" & EventPrm.SaveFilePath & ")"
            Catch
                Return "データベースを保存"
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
        Return New Param_OutputDataItem(setEditMode)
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
            ' Index 0 gives the database category; every other index gives file I/O, matching
            ' CategoryLength of 2.
            Select Case index
                Case 0
                    Return EventEngine.CAT_DATABASE
                Case Else
                    Return EventEngine.CAT_DATABASE_FILEIO
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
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
