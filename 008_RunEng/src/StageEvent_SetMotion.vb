' Defines an event command that makes a placed map object play one of its definition's motions,
' along with the parameter class that stores which object and which motion to use. The editor
' builds a Param_SetMotion through CreateParamObject, fills it through ChangeEditValue, and
' persists it with OutputSaveStr and InputLoadStr. At run time Invoke resets the parameter's
' parent link, resolves the target through SetObj, and looks the motion up on that target's
' definition. The motion it finds is cloned before it is attached, so the definition's own route
' object is not the one handed to the placed object.
Option Strict On
Option Explicit On
Option Infer Off
Imports DxLibDLL
''' <summary> モーションを設定する </summary>
<Serializable()> _
Public Class StageEvent_SetMotion : Implements IStageEvent
    Public Const Event_ID As Integer = 14
    Public Const Event_Name As String = "モーションを再生する"

    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' Any failure while resolving the object or the motion falls to the Catch and shows
            ' the bare label without a name, for example when no object can be found at edit time.
            Try
                Dim Re As String = "モーション再生("
                Dim P As Param_SetMotion = DirectCast(setParam, Param_SetMotion)
                ' When the target is whatever was hit, the object is only known at run time, so a
                ' fixed phrase is shown instead of a motion name.
                If P.SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.HitObj Then
                    Re &= "当たり判定を受けたオブジェクト"
                Else
                    Dim Obj As MapObjects = P.SetObj.Edit_UseObject(setParam)
                    Dim Mot As RouteInformation = P.MotionInfo.GetMotion(Obj)
                    Re &= Mot.Name
                End If
                Re &= ")"
                Return Re
            Catch
                Return "モーション再生"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' 操作対象の配置オブジェクト(先頭の1つ)に、そのオブジェクト定義が持つ指定モーションの複製を
    ''' 移動ルートとして設定し、現在の位置から再生を始めます。
    ''' 対象が無い時はデバッグメッセージを出して終了し、モーションが無い時はエラー番号を返します。
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim P As Param_SetMotion = DirectCast(Param, Param_SetMotion)
        ' Reset points SetObj at this parameter, and it runs before UsePutObjects so the lookup
        ' uses this instance as its parent.
        P.Reset()
        ' Only the first resolved object is used, and any further targets are ignored.
        Dim Targets As CounterList(Of MapPutObject) = P.SetObj.UsePutObjects(Param)
        ' An empty list or a null first entry is reported as a debug message but still returns
        ' Done, so the event list keeps running.
        If Targets.Count = 0 OrElse Targets(0) Is Nothing Then
            P.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", P.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        Dim PutObj As MapPutObject = Targets(0)
        ' The motion is looked up on the object definition (ObjectInformation), not on the placed
        ' instance.
        Dim Mot As RouteInformation = P.MotionInfo.GetMotion(PutObj.ObjectInformation)
        If Mot Is Nothing Then
            '20以上の戻り値は EventList がエラー番号として扱います
            Return CType(ErrBase.ERR_MOTIONNONE, IStageEvent.RunInfo)
        End If

        '定義側のモーションは共有されているため、複製を再生する
        Dim PlayRoute As RouteInformation = Mot.DeepClone()
        ' The route must know the object it drives before InitializeStartPosition takes that
        ' object's current position as the start point, so these two lines cannot be swapped.
        PlayRoute.NavigateItem = PutObj
        PlayRoute.InitializeStartPosition()
        ' Assigning Routes replaces whatever route the object was following before.
        PutObj.Routes = PlayRoute
        Return IStageEvent.RunInfo.Done
    End Function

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
        Dim Re As New Param_SetMotion(setEditMode)
        Return Re
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me '1つしかないため、インスタンスをそのまま返します
    End Function

    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Index 0 is the main category and 1 the subcategory; any other index falls out of the
    ''' Select and returns 0. Keep CategoryLength equal to the number of cases.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0 : Return EventEngine.CAT_OBJECT
                Case 1 : Return EventEngine.CAT_OBJECT_MOVE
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
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    <Serializable()> _
    Public Class Param_SetMotion : Inherits EventParameter
        ''' <summary>
        ''' Chooses the target object; it is built with Me as its parent, and DeepClone and Reset
        ''' point it at the owning parameter again.
        ''' </summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)
        Protected lMotionInfo As New Param_Motion
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies references, so the clone shares lMotionInfo with the original
            ' while SetObj gets its own copy whose parent is the clone.
            Dim Re As EventParameter = DirectCast(MyBase.MemberwiseClone(), EventParameter)
            DirectCast(Re, Param_SetMotion).SetObj = Me.SetObj.DeepClone
            DirectCast(Re, Param_SetMotion).SetObj.ParentParameter = DirectCast(Re, Param_SetMotion)
            Return Re
        End Function


        ''' <summary>
        ''' In edit mode the only editor row is the motion picker at index 0, and ChangeEditValue
        ''' and InputLoadStr rely on that index.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("変更後のモーション", lMotionInfo, EditEventItem.ParamEditMode.Motion, -1))
                ' Links the motion row to SetObj so the editor row knows which object selector
                ' goes with the motion choice.
                Me(0).ReferenceObjParam = SetObj
            End If
            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            SetObj.ParentParameter = Me
        End Sub

        ''' <summary>
        ''' Saved layout: the first line is the motion info, and everything after it is SetObj's
        ''' text, which may span several lines.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Re As String = ""
            Re &= lMotionInfo.OutputSaveStr & vbCrLf
            Re &= SetObj.OutputSaveStr
            Return Re
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As New System.IO.StringReader(Str)
            Try
                lMotionInfo.InputLoadStr(SR.ReadLine)
                Dim sData As String = SR.ReadLine
                ' A missing second line gives Nothing, and an empty line compares equal to Nothing
                ' in VB, so in both cases SetObj keeps its current setting.
                If sData <> Nothing Then
                    ' ReadLine stripped the line break, so a carriage return is put back before
                    ' the rest of the text is appended.
                    sData &= vbCr & SR.ReadToEnd
                    SetObj.InputLoadStr(sData)
                End If
                If flgEditMode = True Then
                    ' Pushes the loaded values into the editor row so the editor shows what was
                    ' loaded.
                    lEditListItem(0).setValue = lMotionInfo
                    Me(0).ReferenceObjParam = SetObj
                End If
            Catch ex As Exception
                Stop
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index) 'この呼び出しは必須です
            ' Starts as Err so that a parameter built outside edit mode rejects every edit.
            Dim Re As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0 : lMotionInfo = DirectCast(Me.Item(Index).setValue, Param_Motion)
                    End Select
                    Re = AcceptInfo.OK
                Catch
                    Re = AcceptInfo.Err
                End Try
            End If
            Return Re
        End Function

        ''' <summary>
        ''' Reads the motion from the definition of CtrlObject, which is the first object SetObj
        ''' resolves.
        ''' </summary>
        Public ReadOnly Property Motion() As RouteInformation
            Get
                Return lMotionInfo.GetMotion(CtrlObject.ObjectInformation)
            End Get
        End Property

        Public ReadOnly Property MotionInfo() As Param_Motion
            Get
                Return lMotionInfo
            End Get
        End Property

        Public ReadOnly Property CtrlObject() As MapPutObject
            Get
                Return SetObj.UsePutObjects(Me)(0)
            End Get
        End Property

    End Class


End Class
