' Defines a stage command that switches the animation shown by the targeted placed objects.
' Param_ObjectAnimation holds the settings: the target selector (SetObj), the chosen animation
' (lAnimationInfo), and an optional direct-ID mode whose ID comes from a data item (lRefDataBase).
' Invoke calls Reset so both helpers point back at this parameter. It then asks GetAnimationID for
' each target and writes the result into ShowAnimationId. The editor reads and writes settings
' through fixed edit-row indexes 0 to 4, and the same indexes are refilled by InputLoadStr.
Imports System.IO

<Serializable()> Public Class StageEvent_ChangeAnimation
    Implements IStageEvent

    Public Const Event_ID As Integer = 13
    Public Const Event_Name As String = "オブジェクトアニメーションを変更する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim pram As Param_ObjectAnimation = Param

        pram.Reset()

        ' An empty target list is reported through the debug message and still returns Done, so
        ' the event list carries on.
        If pram.CtrlObjects.Count = 0 Then

            pram.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", pram.RunEventList)

            Return IStageEvent.RunInfo.Done
        End If

        'オブジェクトリストを取得する --------------------------------------------------------

        For Each obj In pram.CtrlObjects

            ' The ID is resolved per object, because the animation lookup and the data item may
            ' give a different answer for each object's information.
            Dim ID As Integer = pram.GetAnimationID(obj.ObjectInformation)

            ' A result of 0 is treated the same as the -1 "not found" result from GetAnimationID.
            If ID >= 1 Then

                obj.ShowAnimationId = ID

            Else

                pram.RunProject.SetDebugMsg("指定されたアニメーションが見つかりません。", pram.RunEventList)

                ' Processing stops at the first object that fails. Objects already handled keep
                ' their new animation, and any later objects are left unchanged.
                Exit For

            End If
        Next

        '終了 --------------------------------------------------------------------------------

        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim str As String

            Try

                str = "アニメーションを変更("

                Dim Objp As Param_ObjectAnimation = setParam

                ' For the hit-object selector no animation name is looked up, and the fixed label
                ' is shown instead.
                If Objp.SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.HitObj Then

                    str &= "当たり判定を受けたオブジェクト"

                Else

                    ' This resolves the object chosen at edit time so the animation name can be
                    ' shown. If anything here throws, the Catch below replaces the whole text with
                    ' the plain label.
                    Dim obj As MapObjects = Objp.SetObj.Edit_UseObject(setParam)
                    Dim anm As ObjectAnimationInfo = Objp.AnimationInformation.GetAnimation(obj)

                    str &= anm.Name

                End If

                str &= ")"

            Catch

                str = "アニメーション変更"

            End Try

            Return str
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
        Dim Pram As Param_ObjectAnimation

        Pram = New Param_ObjectAnimation(setEditMode)

        Return Pram
    End Function

    ''' <summary>
    ''' Returns this same instance. The class has no per-use fields; per-use settings live in the
    ''' parameter object, which has its own DeepClone.
    ''' </summary>
    Public Function DeepClone() As RunEng.IStageEvent Implements RunEng.IStageEvent.DeepClone

        Return Me

    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Indexes other than 0 and 1 fall through and give the Integer default of 0, which
            ' matches CategoryLength of 2.
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_SHOW
            End Select

        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements RunEng.IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As RunEng.IStageEvent.RunMode Implements RunEng.IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' Settings for one use of the change-animation command. They are stored as text through
    ''' OutputSaveStr and InputLoadStr, and edited through the rows built in the constructor.
    ''' </summary>
    <Serializable()> Public Class Param_ObjectAnimation
        Inherits EventParameter

        Protected Friend SetObj As StageEventParam_WhoObject
        Friend lRefDataBase As StageEventParam_DataBase

        Protected lAnimationInfo As Param_AnimationInfo
        Protected lAnimationID As Integer
        Protected lIDMode As EditEventItem.ParamYesNo


        ''' <summary>
        ''' 新式の書き出し記録。
        ''' </summary>
        Private Const FLG_NEWCMD As String = "VER2"

        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter

            ' MemberwiseClone shares the helper objects, so each helper is copied here and its
            ' parent link is moved to the new copy. Otherwise the clone would resolve data and
            ' objects through the original parameter.
            Dim prm As Param_ObjectAnimation = MemberwiseClone()

            prm.SetObj = SetObj.DeepClone()
            prm.SetObj.ParentParameter = prm

            prm.lRefDataBase = lRefDataBase.DeepClone()
            prm.lRefDataBase.ParentEventParameter = prm

            Return prm
        End Function

        ''' <summary>
        ''' Clears the data item state when the event is entered, so an earlier run's value is not
        ''' reused.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub


        Public Sub New(setEditMode As Boolean)

            SetObj = New StageEventParam_WhoObject(Me)
            lRefDataBase = New StageEventParam_DataBase(Me)
            lAnimationInfo = New Param_AnimationInfo
            lIDMode = EditEventItem.ParamYesNo.No

            flgEditMode = setEditMode

            ' Row order is fixed: 0 animation, 1 title (no value), 2 ID-mode switch, 3 ID text, 4
            ' ID data item. ChangeEditValue and InputLoadStr depend on these indexes.
            If flgEditMode Then
                MakeEditListItem
                lEditListItem.Add(New EventParameter.EditEventItem("変更後のアニメーション", lAnimationInfo, EventParameter.EditEventItem.ParamEditMode.Animation))
                lEditListItem.Add(New EventParameter.EditEventItem("IDでの直接設定(上級者向け)", Nothing, EventParameter.EditEventItem.ParamEditMode.Title))
                lEditListItem.Add(New EventParameter.EditEventItem("IDによる直接変更を有効にする", lIDMode, EventParameter.EditEventItem.ParamEditMode.YesNo))
                lEditListItem.Add(New EventParameter.EditEventItem("変更後のアニメーションID", lAnimationID, EventParameter.EditEventItem.ParamEditMode.Text))
                lEditListItem.Add(New EventParameter.EditEventItem("    （アニメーションID参照データアイテム）", lRefDataBase, EventParameter.EditEventItem.ParamEditMode.DataBase))
                ' The target selector is not an edit row here; it is attached to the animation row
                ' so the animation choice can refer to the selected object.
                Me(0).ReferenceObjParam = SetObj
                lEditListItem(4).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
            End If


            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Called at the start of Invoke so the data item starts fresh and both helpers point back
        ''' at this parameter before any lookup.
        ''' </summary>
        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
            SetObj.ParentParameter = Me
        End Sub

        ''' <summary>
        ''' The VER2 layout is: marker line, animation info line, ID-mode line, then the target
        ''' selector text followed by the data item text. lAnimationID is not written separately; it
        ''' is restored from the animation info on load.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Str As String

            Str = ""

            'VER2
            Str &= FLG_NEWCMD & vbNewLine
            Str &= lAnimationInfo.OutputSaveStr & vbNewLine
            Str &= lIDMode & vbNewLine
            Str &= SetObj.OutputSaveStr & vbNewLine
            Str &= lRefDataBase.OutputSaveStr


            Return Str
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sstr As New StringReader(Str)

            Try

                Dim line As String = sstr.ReadLine

                ' Text without the marker is read as the older layout: the first line is the
                ' animation info and any remaining text holds only the target selector. In that
                ' case the ID mode and the data item keep their constructor defaults.
                If line = FLG_NEWCMD Then
                    'VER2
                    lAnimationInfo.InputLoadStr(sstr.ReadLine)
                    lAnimationID = lAnimationInfo.AnimationID
                    ' The ID mode is read back with CInt, so it must sit on its own line as a
                    ' number.
                    lIDMode = CInt(sstr.ReadLine)

                    ' The whole remainder is handed to both the selector and the data item, each
                    ' starting at offset 0. Each helper reads its own part from the same text.
                    line = sstr.ReadToEnd
                    SetObj.InputLoadStr(line, 0)

                    lRefDataBase.InputLoadStr(line, 0)
                Else
                    lAnimationInfo.InputLoadStr(line)
                    line = sstr.ReadLine

                    If line <> Nothing Then

                        line = line & vbNewLine & sstr.ReadToEnd
                        SetObj.InputLoadStr(line, 0)

                    End If
                End If

                If flgEditMode Then
                    lEditListItem(0).setValue = lAnimationInfo
                    Me(0).ReferenceObjParam = SetObj
                    lEditListItem(2).setValue = lIDMode
                    lEditListItem(3).setValue = lAnimationID
                    lEditListItem(4).setValue = lRefDataBase
                End If
            Catch ex As Exception
                ' Any parse failure sets the ID to 0. Fields already loaded keep their values, and
                ' the edit rows are not refreshed.
                lAnimationID = Nothing
            End Try

        End Sub

        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim r As AcceptInfo = AcceptInfo.Err

            ' Outside edit mode nothing is changed and Err is returned. Index 1 (the title row)
            ' and unknown indexes change nothing but still return OK.
            If flgEditMode Then
                Try

                    Select Case Index
                        Case 0
                            lAnimationInfo = Me(Index).setValue
                        Case 2
                            lIDMode = Me(Index).setValue
                        Case 3
                            ' A typed ID only takes effect while ID mode is Yes. It is copied into
                            ' the animation info and the string tag is cleared so the numeric ID
                            ' is used.
                            If lIDMode = EditEventItem.ParamYesNo.Yes Then

                                lAnimationID = Me(Index).setValue
                                lAnimationInfo.AnimationID = lAnimationID
                                lAnimationInfo.ClearStringTag()

                            End If
                        Case 4
                            lRefDataBase = Me(Index).setValue
                    End Select

                    r = AcceptInfo.OK
                Catch ex As Exception
                    r = AcceptInfo.Err
                End Try
            End If

            Return r
        End Function

        Public Function GetAnimationID(obj As MapObjects) As Integer
            ' The data item is used only when a data item is selected and ID mode is Yes. If
            ' either is missing, the animation info is resolved against the object instead. -1
            ' means no animation was found.
            If lRefDataBase.UseDataBase <> EditEventItem.ParamDataBaseSelect.None And _
               lIDMode = EditEventItem.ParamYesNo.Yes Then

                lRefDataBase.ParentEventParameter = Me
                Return lRefDataBase.ToInteger()
            Else
                Dim anm As ObjectAnimationInfo = lAnimationInfo.GetAnimation(obj)

                If anm IsNot Nothing Then
                    Return anm.ID
                End If
            End If

            Return -1
        End Function

        Public Property AnimationInformation() As Param_AnimationInfo
            Get
                Return lAnimationInfo
            End Get
            Set(value As Param_AnimationInfo)
                lAnimationInfo = value
            End Set
        End Property

        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class

End Class
