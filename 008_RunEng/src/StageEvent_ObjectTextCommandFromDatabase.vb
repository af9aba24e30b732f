' Writes a text value taken from a database reference into the string display of one or more
' selected placed objects. The nested parameter class holds the database reference, the target
' object selector and an add/overwrite flag. It saves them as line-based text and, in edit mode,
' mirrors them into three edit-list items. Invoke first calls Reset on the parameter, so the
' database reference is reset and both sub-parameters point at the running instance. It then
' resolves the targets and writes to each one. The event class itself holds no state, and its
' other members return fixed values.
Imports RunEng.EventParameter
Imports CommonWeb.StringCommand.Editor

''' <summary>
''' 文字列に置き換えられるコマンドをオブジェクト命令文字列に置き換えて追加するイベント
''' </summary>
<Serializable()> Public Class StageEvent_ObjectTextCommandFromDatabase : Implements IStageEvent
    Public Const Event_ID As Integer = 62
    Public Const Event_Name As String = "データベースからオブジェクトの文字列を設定する"

    ''' <summary>
    ''' Edit-list order is 0 database reference, 1 add flag, 2 target objects; ChangeEditValue and
    ''' InputLoadStr index the items by that order.
    ''' </summary>
    <Serializable()> Public Class Param_RefTextCommandItemEvent : Inherits EventParameter
        '参照されたオブジェクトの内容を文字列命令にして引き渡す
        Friend refData As New StageEventParam_DataBase(Nothing)
        Protected Friend SetObj As New StageEventParam_WhoObject(Me) '操作対象オブジェクト
        ''' <summary>
        ''' Stored as the YesNo enum but read through its integer value, where any nonzero value
        ''' means add.
        ''' </summary>
        Protected flgAdd As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        Private flgEditMode As Boolean
        ''' <summary>
        ''' Marker written as the second save line; its presence tells InputLoadStr that the saved
        ''' text also carries the target object selector.
        ''' </summary>
        Private Const CMD_V2 As String = "[v2]"

        ''' <summary>
        ''' MemberwiseClone copies the value fields; refData and SetObj are replaced by their own
        ''' deep clones so the copy shares neither, and only refData is re-parented here, while
        ''' SetObj gets its parent in Reset.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim rtn As Param_RefTextCommandItemEvent = MyBase.MemberwiseClone
            rtn.refData = refData.DeepClone
            rtn.SetObj = SetObj.DeepClone
            rtn.refData.ParentEventParameter = rtn
            Return rtn
        End Function
        Public Overrides Sub OnIntoEvent()
            refData.Reset()
        End Sub

        ''' <summary>
        ''' Edit items are only created when setEditMode is True; otherwise lEditListItem is left
        ''' untouched, which is why later code checks flgEditMode before indexing it.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)

            If setEditMode = True Then
                Call MakeEditListItem()
                Call lEditListItem.Add(New EditEventItem("参照データアイテム", refData, EditEventItem.ParamEditMode.DataBase, -1))
                Call lEditListItem.Add(New EditEventItem("文字列を追加する", flgAdd, EditEventItem.ParamEditMode.YesNo, -1))
                Call lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' Limits the database picker for item 0 to string entries.
                lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_STRING

            End If
            flgEditMode = setEditMode

            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Called at the start of Invoke, so a cloned parameter whose SetObj still points at its
        ''' source is relinked to this instance before use.
        ''' </summary>
        Public Sub Reset()
            Call refData.Reset()
            SetObj.ParentParameter = Me
            refData.ParentEventParameter = Me
        End Sub


        ''' <summary>
        ''' Layout: the add flag's integer value on the first line, the [v2] marker on the second,
        ''' then the database reference's text, a line break and the selector's text.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim str As String = ""
            str = str & CStr(flgAdd) & vbCrLf
            str = str & CMD_V2 & vbCrLf
            str = str & refData.OutputSaveStr & vbCrLf & SetObj.OutputSaveStr
            Return str
        End Function

        ''' <summary>
        ''' The whole text after the marker goes to both refData and SetObj from offset 0, so each
        ''' must find its own part in the same string.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim writer As New IO.StringReader(Str)

            'パラメータ入力
            Try
                flgAdd = CInt(writer.ReadLine)
                Dim line As String = writer.ReadLine

                If line = CMD_V2 Then
                    Dim St As String = writer.ReadToEnd
                    refData.InputLoadStr(St, 0)
                    SetObj.InputLoadStr(St, 0)
                Else
                    ' Without the marker, the second line already belongs to the database
                    ' reference, so it is put back in front of the rest; only refData is loaded
                    ' and SetObj keeps its default selection.
                    Dim St As String = line & vbCrLf & writer.ReadToEnd
                    refData.InputLoadStr(St, 0)
                End If

                '新しいLIST要素のリストを作成する
                If flgEditMode Then
                    lEditListItem(1).setValue = flgAdd
                    lEditListItem(0).setValue = refData
                    lEditListItem(2).setValue = SetObj
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Result stays Err outside edit mode or when the cast fails; an index with no matching
        ''' case still returns OK and changes nothing.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            ChangeEditValue = AcceptInfo.Err

            If flgEditMode = True Then  'エディットモード値を受け取る
                Try
                    Select Case Index
                        Case 0 : refData = CType(Me(Index).setValue, StageEventParam_DataBase)
                        Case 1 : flgAdd = CType(Me(Index).setValue, Integer)
                        Case 2 : SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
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
        Public ReadOnly Property TextAdd As Boolean
            Get
                Return (CType(flgAdd, Integer) <> 0)
            End Get
        End Property
        ''' <summary>
        ''' Each read calls UsePutObjects again, so Invoke's count check and its loop each resolve
        ''' the targets.
        ''' </summary>
        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Returns Done on every path, including when no target is found.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim Prm As Param_RefTextCommandItemEvent = Param
        Prm.Reset()

        If Prm.CtrlObjects.Count = 0 Then
            Call Prm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", Prm.RunEventList) : Return IStageEvent.RunInfo.Done
        End If

        For Each lobj As MapPutObject In Prm.CtrlObjects

            lobj.StringEnable = True
            Dim bWriteEN As Boolean
            ' refValue calls refData.ToString, so the value is fetched again for each object.
            Dim refvalue As String = Prm.refValue

            bWriteEN = False
            lobj.StringEnable = True
            ' CType turns True into -1 and False into 0, so zero selects overwrite; for example a
            ' flag of Yes makes TextAdd True, goes to the else branch and sets bWriteEN.
            If CType(Prm.TextAdd, Integer) = 0 Then   '上書き
                ' An object with no shown text is written through the ShowString setter like the
                ' add case; only an object that already shows text goes to its string engine's
                ' InputCommand, after which the position lock follows the map's camera-lock
                ' setting and the alpha is matched to the object.
                If lobj.ShowString(True, Nothing) = "" Then
                    bWriteEN = True
                Else
                    Call lobj.StringEng.InputCommand(refvalue, False, Param, -1, -1, False)
                    Call lobj.StringEng.LockPosition(Prm.Map.LockCameraEnable)
                    Call lobj.StringEng.ChangeAlpha(lobj.Alpha)
                End If
            Else
                bWriteEN = True
            End If
            If bWriteEN = True Then
                lobj.ShowString(True, Param) = refvalue
            End If
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Returns the fixed event name; the parameter does not change the list text.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim Prm As Param_RefTextCommandItemEvent = setParam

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
        Return New Param_RefTextCommandItemEvent(setEditMode)
    End Function
    ''' <summary>
    ''' The event class has no instance fields, so the same instance serves as its clone.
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
    ''' Index 0 gives 1 and index 1 gives 10, matching CategoryLength 2; any other index falls
    ''' through to the Integer default 0.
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
