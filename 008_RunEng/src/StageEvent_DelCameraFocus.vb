' Clears the camera's focus object, either on the map the event runs on or, when a map group is
' configured, on every running map whose GroupId matches that group's ID. Param_CameraWorkEvent
' holds a yes/no flag and a Param_MapGroup. It saves them as the flag line followed by the group's
' own text, and in edit mode exposes them as editor rows 0 and 1. Invoke reads the flag through
' SetGroup and resolves the group through MapGroupInfo each time it needs it.
Imports RunEng.EventParameter
''' <summary>
''' カメラ追跡を解除するイベントです。
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_DelCameraFocus
    Implements IStageEvent

    ''' <summary>イベントの基本となるID番号を定義します。</summary>
    Public Const Event_ID As Integer = 8
    ''' <summary>イベントの項目名を定義します。</summary>
    Public Const Event_Name As String = "カメラフォーカス（カメラ追跡）を解除する"

    ''' <summary>カメラ追跡解除のイベント</summary>
    <Serializable()> _
    Public Class Param_CameraWorkEvent
        Inherits EventParameter
        ''' <summary>マップグループ指定するオブジェクト</summary>
        Protected lMapGroupInfo As New Param_MapGroup
        ''' <summary>マップグループの設定をするかを示します</summary>
        Protected lSetGroup As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No

        ''' <summary>編集モードかを返します。</summary>
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' The clone gets its own Param_MapGroup and, in edit mode, its own edit list.
            Dim c As Param_CameraWorkEvent = CType(MemberwiseClone(), Param_CameraWorkEvent)
            ' The group is copied by a save/load round trip through OutputSaveStr and
            ' InputLoadStr, so the clone holds equal group settings in a separate object.
            c.lMapGroupInfo = New Param_MapGroup
            c.lMapGroupInfo.InputLoadStr(lMapGroupInfo.OutputSaveStr)
            If flgEditMode = True Then
                ' MemberwiseClone copied the reference to this instance's edit list. The reference
                ' is cleared before MakeEditListItem so the clone's rows are built apart from the
                ' original's.
                c.lEditListItem = Nothing
                c.MakeEditListItem()
                ' Rows are added in the constructor's order and bound to the clone's own lSetGroup
                ' and lMapGroupInfo, so indexes 0 and 1 mean the same thing in both objects.
                c.lEditListItem.Add(New EditEventItem("マップグループの設定をする", c.lSetGroup, EditEventItem.ParamEditMode.YesNo))
                c.lEditListItem.Add(New EditEventItem("実行対象マップグループ", c.lMapGroupInfo, EditEventItem.ParamEditMode.MapGroup))
            End If
            Return c
        End Function

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode = True Then
                Me.MakeEditListItem()

                ' Row 0 is the yes/no flag and row 1 is the map group; InputLoadStr and
                ' ChangeEditValue rely on these positions.
                Me.lEditListItem.Add(New EditEventItem("マップグループの設定をする", Me.lSetGroup, EditEventItem.ParamEditMode.YesNo))
                Me.lEditListItem.Add(New EditEventItem("実行対象マップグループ", lMapGroupInfo, EditEventItem.ParamEditMode.MapGroup))
            End If
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""
            ' The flag occupies the first line, and everything after the CRLF belongs to the
            ' group; InputLoadStr splits the text the same way.
            retStr &= lSetGroup & vbCrLf
            retStr &= lMapGroupInfo.OutputSaveStr
            Return retStr
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            '各パラメーターを取り出し
            Dim strSp As New System.IO.StringReader(Str)
            Try
                ' A first line that cannot convert to ParamYesNo throws. The empty Catch then
                ' leaves lSetGroup and the group unchanged.
                lSetGroup = CType(strSp.ReadLine, EditEventItem.ParamYesNo)
                Dim nStr As String = strSp.ReadToEnd
                ' The group receives the whole remainder of the text through ReadToEnd, not just a
                ' single line.
                lMapGroupInfo.InputLoadStr(nStr)
                ' Both rows are refreshed so the editor shows the loaded values. lSetGroup is an
                ' enum, so row 0 only held a copy of it from construction.
                If flgEditMode = True Then
                    Me.lEditListItem.Item(0).setValue = lSetGroup
                    Me.lEditListItem.Item(1).setValue = lMapGroupInfo
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Row 0 sets the flag and row 1 replaces lMapGroupInfo with the edited object. Err comes
        ''' back outside edit mode or on a failed cast; an index other than 0 or 1 changes nothing
        ''' and still returns OK.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal [Index] As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim arCls As AcceptInfo = AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            lSetGroup = CType(Me.Item(Index).setValue, EditEventItem.ParamYesNo)
                        Case 1
                            lMapGroupInfo = CType(Me.Item(Index).setValue, Param_MapGroup)
                    End Select
                    arCls = AcceptInfo.OK
                Catch ex As Exception
                    arCls = AcceptInfo.Err
                End Try
            End If

            Return arCls
        End Function

        ''' <summary>マップグループの設定をするかを示します。</summary>
        Public ReadOnly Property SetGroup() As EditEventItem.ParamYesNo
            Get
                Return Me.lSetGroup
            End Get
        End Property

        ''' <summary>実行対象マップグループ</summary>
        Public ReadOnly Property MapGroupInfo() As MapGroupDataItem
            Get
                ' Resolves the stored group against lProjects on every read, so the result follows
                ' the current project data and can be Nothing.
                Return lMapGroupInfo.GroupData(lProjects)
            End Get
        End Property

    End Class

    ''' <summary>カメラ追跡を解除するプロシージャです。</summary>
    ''' <param name="Param">使用する際の引数オブジェクト</param>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim SetParam As Param_CameraWorkEvent = CType(CType(Param, Object), Param_CameraWorkEvent)

        ' With Yes, only maps in RunMaps whose GroupId matches are cleared, and Param.Map is
        ' included only if it is among them. With any other flag value, only Param.Map is
        ' affected.
        If SetParam.SetGroup = EditEventItem.ParamYesNo.Yes Then
            'マップグループが一致するマップのフォーカスを解除する
            '-------------------------------------------------
            If SetParam.MapGroupInfo IsNot Nothing Then
                For Each tMap As Maps In SetParam.RunProject.RunMaps
                    If tMap.GroupId = SetParam.MapGroupInfo.ID Then
                        tMap.Camera.FocusObject = Nothing
                    End If
                Next
            End If
        Else
            'マップのフォーカスオブジェクトを解除する
            '-------------------------------------------------
            Param.Map.Camera.FocusObject = Nothing
        End If

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' イベントのリスト項目説明文を返します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The label is always Event_Name; the parameter's flag and group do not change it.
            Dim tParam As Param_CameraWorkEvent = CType(CType(setParam, Object), Param_CameraWorkEvent)
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    ''' イベントの基準となるID番号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>
    ''' イベントの項目名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>指定されたイベントデータを使用可能な形式にして返します。</summary>
    ''' <param name="setEditMode">パラメーターを編集モードに設定するかを指定します。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim retParam As New Param_CameraWorkEvent(setEditMode)
        Return retParam
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' A shallow copy is enough because the class declares only constants and no instance
        ' fields.
        Return MemberwiseClone()
    End Function

    ''' <summary>イベントデータのタイプを返します。</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>指定種類目のコマンドカテゴリー名を返します。</summary>
    ''' <param name="index">対象のカテゴリー</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Returns CAT_CAMERA for every index; CategoryLength reports a single category.
            Return EventEngine.CAT_CAMERA
        End Get
    End Property

    ''' <summary>
    ''' 所属しているコマンドカテゴリー数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    ''' <summary>このイベントの対象となる実行対象を返します。</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' イベントリスト上での色を返します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property
End Class
