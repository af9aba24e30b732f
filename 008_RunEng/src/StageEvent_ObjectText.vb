''' ----------------------------------------------------------------------------
''' <summary>
''' 文字列を設定するイベント
''' </summary>
''' ----------------------------------------------------------------------------
<Serializable()> _
Public Class StageEvent_ObjectText
    Implements IStageEvent

    ' イベント名とイベントコード
    Public Const Event_ID As Integer = 47
    ''' <summary>
    ''' EventID and Name return these constants. Event_ID 47 is this event's code.
    ''' </summary>
    Public Const Event_Name As String = "配置オブジェクトの文字列を設定する"

    ''' <summary>
    ''' Parameter block for one text-setting event: the text, the target selector and the append
    ''' flag. In edit mode, the edit list slots are 0 for text, 1 for target and 2 for append.
    ''' </summary>
    <Serializable()> _
    Public Class Param_AddTextEvent
        Inherits EventParameter

        ''' <summary>
        ''' Edited as rich text, so it may span several lines. OutputSaveStr writes it between the
        ''' CMD_STRSTART and CMD_END marker lines.
        ''' </summary>
        Protected lCommand As String                   ' 様々使うコマンド
        Protected Friend SetObj As StageEventParam_WhoObject  ' 操作対象配置オブジェクト
        ''' <summary>
        ''' Although typed as ParamYesNo, it is assigned from CInt when loading and editing. TextAdd
        ''' casts it back.
        ''' </summary>
        Protected lAddStr As EventParameter.EditEventItem.ParamYesNo   ' 設定した文字列を追加するかどうか 

        ''' <summary>
        ''' Marker lines that bracket the text in the save string. On load, text collection stops at
        ''' the first line that equals CMD_END exactly.
        ''' </summary>
        Private Const CMD_STRSTART As String = "[strstart]"
        Private Const CMD_END As String = "[strend]"

        Private flgEditMode As Boolean  ' 編集用の要素を含んでいるかどうか

        ''' <summary>クローンを作成する</summary>
        Public Overrides Function DeepClone() As EventParameter
            ' Only SetObj is deep-copied. lCommand is a string and stays shared, and lAddStr is a
            ' value that MemberwiseClone copies.
            Dim NewP As Param_AddTextEvent
            NewP = CType(MyBase.MemberwiseClone, Param_AddTextEvent)
            NewP.SetObj = SetObj.DeepClone
            Return NewP
        End Function

        ''' <summary>
        ''' lAddStr starts as No, so a new event replaces the object's text until appending is
        ''' chosen. lCommand starts unset.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            SetObj = New StageEventParam_WhoObject(Me)
            lAddStr = EventParameter.EditEventItem.ParamYesNo.No
            flgEditMode = setEditMode

            If flgEditMode = True Then
                Call MakeEditListItem()
                lEditListItem.Add(New EventParameter.EditEventItem("テキスト", lCommand, _
                                  EventParameter.EditEventItem.ParamEditMode.RichText, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, _
                                  EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("文字列を追加する", lAddStr, _
                                  EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
            End If

            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Invoke calls this first, so the selector resolves targets with this instance as its
        ''' parent, including after a clone or an edit-list swap.
        ''' </summary>
        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub

        ''' <summary>
        ''' Save format: the start marker, the text lines, the end marker, the append flag as a
        ''' number, then the selector's text.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim s As String = ""
            s += CMD_STRSTART & vbCrLf
            s += lCommand & vbCrLf
            s += CMD_END & vbCrLf
            s += lAddStr & vbCrLf
            s += SetObj.OutputSaveStr()
            Return s
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New System.IO.StringReader(Str)
            ' flg is True only until the first text line is added. The loop therefore puts vbCrLf
            ' between lines but not before the first one.
            Dim flg As Boolean = True

            ' Any exception during loading is swallowed, leaving fields that were already read
            ' with their new values.
            Try
                ' コマンド読み込み
                sr.ReadLine()       ' [strstart]
                lCommand = ""
                ' Rebuilds the text from lines. For example, the lines "A", "B", "[strend]" give
                ' "A" & vbCrLf & "B". An end marker straight after the start marker gives an empty
                ' string.
                Do
                    Dim s As String = sr.ReadLine()
                    If s = CMD_END Then Exit Do
                    If flg = False Then lCommand += vbCrLf
                    lCommand += s
                    flg = False
                Loop
                ' The append flag is on the line right after the end marker.
                lAddStr = CInt(sr.ReadLine())

                ' Everything after the flag line belongs to the selector.
                SetObj.InputLoadStr(sr.ReadToEnd, 0)

                ' EditList更新をかける
                If flgEditMode = True Then
                    ' Items are addressed by slot index, so the order of these three assignments
                    ' does not matter.
                    lEditListItem(0).setValue = lCommand
                    lEditListItem(2).setValue = CInt(lAddStr)
                    lEditListItem(1).setValue = SetObj
                End If

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Copies one edited slot back into its field. Slot 2 is converted with CInt. An unknown
        ''' Index still returns OK, and outside edit mode the result is always Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ChangeEditValue = EventParameter.AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0 : lCommand = CStr(lEditListItem(Index).setValue)
                        Case 1 : SetObj = CType(lEditListItem(Index).setValue, StageEventParam_WhoObject)
                        Case 2 : lAddStr = CInt(lEditListItem(Index).setValue)

                    End Select
                    ChangeEditValue = EventParameter.AcceptInfo.OK
                Catch
                    ChangeEditValue = EventParameter.AcceptInfo.Err
                End Try
            End If
        End Function

        ''' <summary>操作を行うべき文字列を取得、設定する</summary>
        Public Property TextCommand() As String
            Get
                Return lCommand
            End Get
            Set(ByVal Value As String)
                lCommand = Value
            End Set
        End Property

        ''' <summary>参照する配置オブジェクトリストを取得する</summary>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                ' Resolved again on every read. Invoke reads it once for the count and once for
                ' the loop.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

        ''' <summary>設定した文字列を追加するかどうか</summary>
        Public ReadOnly Property TextAdd() As EventParameter.EditEventItem.ParamYesNo
            Get
                Return CType(lAddStr, EventParameter.EditEventItem.ParamYesNo)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' For each target, string display is switched on. The text is then either appended through the
    ''' object's string engine or replaced through ShowString. It always returns Done.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' パラメータ取得
        Dim cmdP As Param_AddTextEvent = CType(Param, Param_AddTextEvent)
        Dim resetFlag As Boolean
        cmdP.Reset()
        resetFlag = False

        ' 配置OBJの取得(無ければ終了)
        If cmdP.CtrlObjects.Count = 0 Then
            cmdP.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", cmdP.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        Dim c As MapPutObject
        For Each c In cmdP.CtrlObjects
            ' The flag is cleared for each object, so one object's choice never carries over to
            ' the next.
            resetFlag = False
            ' Set before the append/replace decision, so display is enabled on both paths.
            c.StringEnable = True

            ' 文字列を追加する場合
            If cmdP.TextAdd = EventParameter.EditEventItem.ParamYesNo.Yes Then
                ' テキストが空なら文字列を設定し直し、そうでないなら追加
                If c.ShowString(True, Nothing) = "" Then
                    ' Append was requested, but the object shows no text yet, so it falls back to
                    ' a full replacement. For example, append Yes with "" shown gives the same
                    ' result as append No.
                    resetFlag = True
                Else
                    ' Appends directly through the string engine. Afterwards, the engine's lock
                    ' follows the map's LockCameraEnable and its alpha is matched to the object's
                    ' Alpha.
                    c.StringEng.InputCommand(cmdP.TextCommand, False, Param, -1, -1, False)
                    c.StringEng.LockPosition(cmdP.Map.LockCameraEnable)
                    c.StringEng.ChangeAlpha(c.Alpha)
                End If


                ' 追加しない場合
            Else
                resetFlag = True
            End If

            ' テキストを設定し直すとき
            If resetFlag = True Then
                ' Replacement goes through the ShowString setter with Param, whereas the emptiness
                ' check above and StageEvent_ObjectTextClear pass Nothing.
                c.ShowString(True, Param) = cmdP.TextCommand
            End If
        Next


        Return IStageEvent.RunInfo.Done
    End Function

    ' イベントリスト表示用文章
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim P As Param_AddTextEvent = CType(setParam, Param_AddTextEvent)
            ' Left keeps at most the first 15 characters of the text, so a longer text appears cut
            ' off in the list.
            Return "オブジェクト文字列を設定（コマンド：" & Left(P.TextCommand, 15) & "）"
        End Get
    End Property

    ' イベントID
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ' イベント名
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ' パラメータ作成
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_AddTextEvent(setEditMode)
    End Function

    ' クローン作成
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' A shallow copy is enough, because the class holds only constants and no instance fields.
        Dim newI As StageEvent_ObjectText = CType(MemberwiseClone(), StageEvent_ObjectText)
        Return newI
    End Function

    ' イベントタイプ
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ' カテゴリ
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Indexes 0 and 1 match CategoryLength 2. Any other index returns the Integer default,
            ' 0.
            Select Case index
                Case 0 : Return EventEngine.CAT_OBJECT
                Case 1 : Return EventEngine.CAT_OBJECT_STR
            End Select
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    ' イベント表示色
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
End Class


''' ----------------------------------------------------------------------------
''' <summary>
''' オブジェクト文字列をすべて削除するイベント
''' </summary>
''' ----------------------------------------------------------------------------
<Serializable()> _
Public Class StageEvent_ObjectTextClear
    Implements IStageEvent

    ' イベント名とイベントコード
    Public Const Event_ID As Integer = 46
    ''' <summary>
    ''' Event_ID 46 is this event's code. ShowListString also shows this name unchanged.
    ''' </summary>
    Public Const Event_Name As String = "配置オブジェクトの文字列をすべて消去する"

    ''' <summary>
    ''' Parameter block holding only the target selector. In edit mode it occupies edit slot 0.
    ''' </summary>
    <Serializable()> _
    Public Class Param_TextClearEvent
        Inherits EventParameter
        Protected Friend SetObj As StageEventParam_WhoObject  ' 操作対象配置オブジェクト

        Private flgEditMode As Boolean  ' 編集用の要素を含んでいるかどうか

        ''' <summary>クローンを作成する</summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim NewP As Param_TextClearEvent
            NewP = CType(MyBase.MemberwiseClone, Param_TextClearEvent)
            ' Only the selector needs a separate copy, because it is the only reference field
            ' declared here.
            NewP.SetObj = SetObj.DeepClone
            Return NewP
        End Function

        Public Sub New(ByVal setEditMode As Boolean)
            SetObj = New StageEventParam_WhoObject(Me)

            flgEditMode = setEditMode

            If flgEditMode = True Then
                Call MakeEditListItem()
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, _
                                  EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
            End If

            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub

        ''' <summary>
        ''' The whole save string is the selector's text, and InputLoadStr hands the full string
        ''' back to the selector with index 0.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim s As String = ""
            s += SetObj.OutputSaveStr()
            Return s
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New System.IO.StringReader(Str)

            Try
                ' Any exception is swallowed, leaving the selector as far as it got.
                SetObj.InputLoadStr(Str, 0)

                ' EditList更新をかける
                If flgEditMode = True Then
                    lEditListItem(0).setValue = SetObj
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Only slot 0 exists. Outside edit mode the result is always Err, and a failed cast also
        ''' gives Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ChangeEditValue = EventParameter.AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0 : SetObj = CType(lEditListItem(Index).setValue, StageEventParam_WhoObject)
                    End Select
                    ChangeEditValue = EventParameter.AcceptInfo.OK
                Catch
                    ChangeEditValue = EventParameter.AcceptInfo.Err
                End Try
            End If
        End Function

        ''' <summary>参照する配置オブジェクトリストを取得する</summary>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Empties the text of every target through the ShowString setter with Nothing as the
    ''' parameter. StringEnable is left unchanged. It always returns Done.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' パラメータ取得
        Dim cmdP As Param_TextClearEvent = CType(Param, Param_TextClearEvent)
        cmdP.Reset()

        ' 配置OBJの取得(無ければ終了)
        If cmdP.CtrlObjects.Count = 0 Then
            cmdP.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", cmdP.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        Dim c As MapPutObject
        For Each c In cmdP.CtrlObjects
            c.ShowString(True, Nothing) = ""
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ' イベントID
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ' イベント名
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ' パラメータ作成
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_TextClearEvent(setEditMode)
    End Function

    ' クローン作成
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns this same instance rather than a copy. With no instance fields, a copy would
        ' behave the same.
        Return Me
    End Function

    ' イベントタイプ
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ' カテゴリ
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0 : Return EventEngine.CAT_OBJECT
                Case 1 : Return EventEngine.CAT_OBJECT_STR
            End Select
        End Get
    End Property
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    ' イベント表示用
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The list text is always the fixed event name, because there are no values to show.
            Return Event_Name
        End Get
    End Property

    ' イベント表示色
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
