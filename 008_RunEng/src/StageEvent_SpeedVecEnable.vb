''' <summary>
''' オブジェクトに移動命令を許可、または禁止するイベント
''' </summary>
''' <remarks></remarks>
Public Class StageEvent_SpeedVecEnable
    Implements IStageEvent

    ''' <summary>イベントの基本となるID番号を定義します。</summary>
    Public Const Event_ID As Integer = 70
    ''' <summary>イベントの項目名を定義します。</summary>
    Public Const Event_Name As String = "配置オブジェクト自身によって移動するのを許可/禁止する"

    ''' <summary>オブジェクトに移動命令を許可、または禁止する(内部パラメーターオブジェクト)</summary>
    <Serializable> _
    Public Class Param_SpeedVecEnable
        Inherits EventParameter
        ''' <summary>操作するオブジェクトを示すオブジェクト</summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)
        ''' <summary>
        ''' Yes lets the targeted objects move on their own and No forbids it. Enable turns this
        ''' flag into a Boolean, and Invoke copies that value to each object's SpeedAddEnable.
        ''' </summary>
        Protected lEnable As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        ''' <summary>編集モードかを返します。</summary>
        Private flgEditMode As Boolean

        ''' <summary>
        ''' The target selector is deep-cloned so the copy does not share it. Its ParentParameter is
        ''' set later by Reset, which Invoke calls before reading the targets.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim retObj As Param_SpeedVecEnable = Me.MemberwiseClone
            retObj.SetObj = Me.SetObj.DeepClone
            Return retObj
        End Function

        ''' <summary>
        ''' Row 0 is the enable flag and row 1 is the target selector; InputLoadStr and
        ''' ChangeEditValue index the rows by these positions.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode = True Then
                Me.MakeEditListItem()
                Me.lEditListItem.Add(New EditEventItem("自身で移動することを制限しない", lEnable, EditEventItem.ParamEditMode.YesNo))
                Me.lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect))
                ' Restricts row 1's selection to the type named by StageData_PutObj's full name.
                Me.lEditListItem.Item(1).DataSelectFilter = GetType(StageData_PutObj).FullName
            End If

            ' lCloneNecessary is cleared for every instance, whether or not edit mode is on.
            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Points the current SetObj back at this parameter. SetObj can be replaced by DeepClone or
        ''' ChangeEditValue, so Invoke calls this first; whatever object SetObj then holds has this
        ''' instance as its ParentParameter when CtrlObjects is read.
        ''' </summary>
        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""
            ' The flag is the first line and the selector's text follows it, matching the split in
            ' InputLoadStr.
            retStr = retStr & lEnable & vbCrLf

            retStr = retStr & SetObj.OutputSaveStr

            Return retStr
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            '各パラメーターを取り出し
            Dim strSp As New System.IO.StringReader(Str)
            Try
                ' A first line that does not convert to ParamYesNo throws into the empty Catch,
                ' leaving both fields as they were.
                lEnable = CType(strSp.ReadLine, EditEventItem.ParamYesNo)

                Dim nStr As String = strSp.ReadToEnd
                ' The selector gets the whole remaining text together with index 0.
                SetObj.InputLoadStr(nStr, 0)

                If flgEditMode = True Then
                    Me.lEditListItem.Item(0).setValue = lEnable
                    Me.lEditListItem.Item(1).setValue = SetObj
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Row 0 sets lEnable and row 1 replaces SetObj with the edited selector. Err is returned
        ''' outside edit mode or on a failed cast; an index that matches no case changes nothing but
        ''' returns OK.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal [Index] As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim arCls As AcceptInfo = AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            lEnable = CType(Me.Item(Index).setValue, EditEventItem.ParamYesNo)
                        Case 1
                            SetObj = CType(Me.Item(Index).setValue, StageEventParam_WhoObject)
                    End Select
                    arCls = AcceptInfo.OK
                Catch ex As Exception
                    arCls = AcceptInfo.Err
                End Try
            End If

            Return arCls
        End Function

        ''' <summary>移動を許可するかを返します。</summary>
        Public ReadOnly Property Enable() As Boolean
            Get
                ' Only Yes gives True; any other ParamYesNo value counts as forbidden.
                If lEnable = EditEventItem.ParamYesNo.Yes Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>操作対象の配置オブジェクトを示します</summary>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                ' Resolved on every read, so Invoke's count check and its loop each resolve the
                ' targets separately.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

    End Class

    ''' <summary>指定されたオブジェクトの移動の許可/禁止を設定するプロシージャです。</summary>
    ''' <param name="Param">使用する際の引数オブジェクト</param>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim SetParam As Param_SpeedVecEnable = CType(CType(Param, Object), Param_SpeedVecEnable)
        SetParam.Reset()

        ' When no targets resolve, a debug message is posted with the running event list and the
        ' event still returns Done.
        If SetParam.CtrlObjects.Count = 0 Then
            SetParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", SetParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        '存在する配置オブジェクトに設定する。
        '--------------------------------------------------------------------------------
        For Each tObj As MapPutObject In SetParam.CtrlObjects
            ' Each resolved object receives the same value; objects that already had it are simply
            ' set again.
            tObj.SpeedAddEnable = SetParam.Enable
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' イベントの説明文を返します。
    ''' </summary>
    ''' <param name="setParam"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim tParam As Param_SpeedVecEnable = CType(CType(setParam, Object), Param_SpeedVecEnable)
            Dim onoffStr As String
            ' The list text says permit or forbid according to Enable, so it follows the stored
            ' flag.
            If tParam.Enable = True Then
                onoffStr = "許可"
            Else
                onoffStr = "禁止"
            End If
            Return "配置オブジェクト自身によって移動するのを" & onoffStr & "する"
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
        Dim retParam As New Param_SpeedVecEnable(setEditMode)
        Return retParam
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        'このイベントオブジェクトは変数を持たないので参照を返す
        Return Me
    End Function

    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Index 0 gives CAT_OBJECT and index 1 gives CAT_OBJECT_MOVE, matching a CategoryLength of 2.
    ''' Any other index returns the unassigned retInt, which is 0.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Dim retInt As Integer
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_MOVE
            End Select
            Return retInt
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

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
