' Builds a text from a font-color command, a font-size command and a database value, then writes
' it into the string display of the object returned by PutOneselfObject. The nested parameter
' class holds the color, size, add flag and database reference. It saves them as line-based text
' and, in edit mode, mirrors them into four edit-list items. Invoke resets the parameter to relink
' the database reference. It then either writes the text through ShowString or passes it to the
' object's string engine, depending on the add flag and whether the object already shows text.
Imports RunEng.EventParameter
Imports CommonWeb.StringCommand.Editor

''' <summary>
''' データベースの文字列などの装飾をつけた状態でオブジェクトの文字列に書き込む
''' </summary>
<Serializable()> Public Class StageEvent_ObjectTextFromDatabase : Implements IStageEvent
    Public Const Event_ID As Integer = 49
    Public Const Event_Name As String = "データベースからオブジェクトの文字列に追加する(装飾付加)"

    ''' <summary>
    ''' Edit-list order is 0 database, 1 font size, 2 font color, 3 add flag, which differs from the
    ''' save order of color, size, flag, database.
    ''' </summary>
    <Serializable()> Public Class Param_RefItemEvent : Inherits EventParameter
        '参照されたオブジェクトの文字列を取得し、文字列命令に上書きする
        Friend refData As New StageEventParam_DataBase(Nothing)

        ''' <summary>
        ''' Color value passed to GetFontColorCommand; -1 until edited or loaded.
        ''' </summary>
        Protected fColor As Integer = -1
        ''' <summary>
        ''' Edited through a text field, so a non-numeric entry makes ChangeEditValue return Err and
        ''' the size stays as it was.
        ''' </summary>
        Protected fSize As Integer = 12
        Protected flgAdd As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        Private flgEditMode As Boolean

        ''' <summary>
        ''' The other fields of this class are value types copied by MemberwiseClone; only refData
        ''' needs its own deep copy, which is then re-parented to the copy.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim rtn As Param_RefItemEvent = MyBase.MemberwiseClone
            rtn.refData = refData.DeepClone
            rtn.refData.ParentEventParameter = rtn
            Return rtn
        End Function

        ''' <summary>
        ''' Edit items are built only in edit mode; a runtime parameter leaves lEditListItem
        ''' untouched.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                Call MakeEditListItem()
                Call lEditListItem.Add(New EditEventItem("参照データベース", refData, EditEventItem.ParamEditMode.DataBase, -1))
                Call lEditListItem.Add(New EditEventItem("フォントサイズ", fSize, EditEventItem.ParamEditMode.Text, -1))
                Call lEditListItem.Add(New EditEventItem("フォント色", fColor, EditEventItem.ParamEditMode.Color, -1))
                Call lEditListItem.Add(New EditEventItem("文字列を追加する", flgAdd, EditEventItem.ParamEditMode.YesNo, -1))
            End If
            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Called first in Invoke, so the database reference is reset and points at this instance,
        ''' also after a DeepClone.
        ''' </summary>
        Public Sub Reset()
            Call refData.Reset()
            refData.ParentEventParameter = Me
        End Sub
        ''' <summary>
        ''' With the defaults this gives "-1" and "12" and the flag's integer on three lines,
        ''' followed by the database reference's text with no trailing line break.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim str As String = ""
            str = str & CStr(fColor) & vbCrLf
            str = str & CStr(fSize) & vbCrLf
            str = str & CStr(flgAdd) & vbCrLf

            str = str & refData.OutputSaveStr
            Return str
        End Function

        ''' <summary>
        ''' Reads the three leading lines in save order and passes the whole rest to refData; any
        ''' exception ends loading and keeps the fields read so far.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim writer As New IO.StringReader(Str)

            'パラメータ入力
            Try
                fColor = CInt(writer.ReadLine)
                fSize = CInt(writer.ReadLine)
                flgAdd = CInt(writer.ReadLine)
                Dim St As String = writer.ReadToEnd
                refData.InputLoadStr(St, 0)

                '新しいLIST要素のリストを作成する
                If flgEditMode = True Then
                    lEditListItem(2).setValue = Me.fColor
                    lEditListItem(1).setValue = Me.fSize
                    lEditListItem(3).setValue = flgAdd
                    Me(0).setValue = refData
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Result stays Err outside edit mode or when CInt fails, for example a size text of "abc";
        ''' an index with no matching case returns OK and changes nothing.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            ChangeEditValue = AcceptInfo.Err

            If flgEditMode = True Then  'エディットモード値を受け取る
                Try
                    Select Case Index
                        Case 0 : refData = CType(Me(Index).setValue, StageEventParam_DataBase)
                        Case 1 : fSize = CInt(Me(Index).setValue)
                        Case 2 : fColor = CInt(Me(Index).setValue)
                        Case 3 : flgAdd = CInt(Me(Index).setValue)
                    End Select
                    ChangeEditValue = AcceptInfo.OK
                Catch
                    ChangeEditValue = AcceptInfo.Err
                End Try
            End If
        End Function

        Public ReadOnly Property refValue() As String
            Get
                Return refData.ToString
            End Get
        End Property
        Public ReadOnly Property FontColor As Integer
            Get
                Return fColor
            End Get
        End Property
        Public ReadOnly Property FontSize As Integer
            Get
                Return fSize
            End Get
        End Property
        Public ReadOnly Property TextAdd As Boolean
            Get
                ' Zero means overwrite, any other integer means add.
                Return (CType(flgAdd, Integer) <> 0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Targets only PutOneselfObject, with no empty-target check, and returns Done at its end.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim Prm As Param_RefItemEvent = Param
        Prm.Reset()

        Prm.PutOneselfObject.StringEnable = True

        ' With the defaults the text is GetFontColorCommand(-1), then GetFontSizeCommand(12), then
        ' the database string, joined with no separators, so the decoration commands come before
        ' the value.
        Dim ToklenWrite As New System.Text.StringBuilder
        ToklenWrite.Append(StringDrawer.GetFontColorCommand(Prm.FontColor))
        ToklenWrite.Append(StringDrawer.GetFontSizeCommand(Prm.FontSize))

        ToklenWrite.Append(Prm.refValue)

        Dim bWriteEN As Boolean

        bWriteEN = False
        Prm.PutOneselfObject.StringEnable = True
        ' CType turns True into -1 and False into 0; zero selects the overwrite path.
        If CType(Prm.TextAdd, Integer) = 0 Then   '上書き
            ' Empty current text is written through the ShowString setter, as in the add case;
            ' existing text instead goes to InputCommand, followed by the position lock from the
            ' map's camera-lock setting and the object's alpha.
            If Prm.PutOneselfObject.ShowString(True, Nothing) = "" Then
                bWriteEN = True
            Else
                Call Prm.PutOneselfObject.StringEng.InputCommand(ToklenWrite.ToString, False, Param, -1, -1, False)
                Call Prm.PutOneselfObject.StringEng.LockPosition(Prm.Map.LockCameraEnable)
                Call Prm.PutOneselfObject.StringEng.ChangeAlpha(Prm.PutOneselfObject.Alpha)
            End If
        Else
            bWriteEN = True
        End If
        If bWriteEN = True Then
            Prm.PutOneselfObject.ShowString(True, Param) = ToklenWrite.ToString
        End If
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Returns the fixed event name whatever the parameter holds.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property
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
        Return New Param_RefItemEvent(setEditMode)
    End Function
    ''' <summary>
    ''' No instance state, so the instance is its own clone.
    ''' </summary>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ''' <summary>
    ''' Index 0 gives 1, index 1 gives 10, any other index the Integer default 0.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0 : Return 1
                Case 1 : Return 10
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

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
