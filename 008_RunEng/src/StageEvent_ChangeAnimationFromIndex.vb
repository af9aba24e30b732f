''' <summary>
''' Defines a stage command that picks each targeted object's animation by its position in that
''' object's own animation list. Invoke calls Reset, stops when no objects match, then reads the
''' index from the data item once per object. The index must satisfy 0 ≤ index &lt;
''' Animations.Count. For example, with three animations, index 2 selects the third one's ID, while
''' 3 or -1 logs a range message and returns at once, leaving later objects unchanged. Saved text is
''' the data item followed by the target selector. On load both parse the same text from offset 0,
''' and a selector parse failure falls back to the event's own object.
''' </summary>
<Serializable> Public Class StageEvent_ChangeAnimationFromIndex
    Implements IStageEvent

    Public Const Event_ID As Integer = 84
    Public Const Event_Name As String = "アニメーションをインデックスから設定する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim pram As Param_ChangeAnimationFromIndex

        pram = Param

        pram.Reset()

        'オブジェクトリストを取得する --------------------------------------------------------

        If pram.CtrlObjs.Count = 0 Then

            pram.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", pram.RunEventList)

            Return IStageEvent.RunInfo.Done
        End If

        For Each item In pram.CtrlObjs
            Dim index As Integer = pram.getIndex

            If index < 0 Or index >= item.ObjectInformation.Animations.Count Then

                pram.RunProject.SetDebugMsg("設定されたインデックス値は範囲を超えています。", pram.RunEventList)

                Return IStageEvent.RunInfo.Done
            End If

            Dim animID As Integer = item.ObjectInformation.Animations.Item(index).ID

            item.ShowAnimationId = animID
        Next

        '終了 --------------------------------------------------------------------------------

        Return IStageEvent.RunInfo.Done

    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return "アニメーションをインデックスから設定"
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
        Dim Pram As New Param_ChangeAnimationFromIndex(setEditMode)

        Return Pram
    End Function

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

    <Serializable> Public Class Param_ChangeAnimationFromIndex
        Inherits EventParameter

        Friend lRefDataItem As StageEventParam_DataBase
        Protected Friend SetObj As StageEventParam_WhoObject
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter

            Dim prm As Param_ChangeAnimationFromIndex = MemberwiseClone()

            prm.lRefDataItem = lRefDataItem.DeepClone()
            prm.lRefDataItem.ParentEventParameter = prm

            prm.SetObj = SetObj.DeepClone()
            prm.SetObj.ParentParameter = prm


            Return prm
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefDataItem.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)

            lRefDataItem = New StageEventParam_DataBase(Me)
            SetObj = New StageEventParam_WhoObject(Me)

            flgEditMode = setEditMode

            If setEditMode Then
                MakeEditListItem()

                lEditListItem.Add(New EventParameter.EditEventItem("インデックスが格納されたデータアイテム", lRefDataItem, EventParameter.EditEventItem.ParamEditMode.DataBase))
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect))

                lEditListItem(0).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
            End If


            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            lRefDataItem.Reset()

            SetObj.ParentParameter = Me
            lRefDataItem.ParentEventParameter = Me

        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim Str As String

            Str = ""
            Str &= lRefDataItem.OutputSaveStr & vbNewLine
            Str &= SetObj.OutputSaveStr


            Return Str
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sstr As New System.IO.StringReader(Str)

            Try


                Str = sstr.ReadToEnd

                lRefDataItem.InputLoadStr(Str, 0)

                Try

                    SetObj.InputLoadStr(Str, 0)

                Catch ex As Exception
                    SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
                End Try

                If flgEditMode Then
                    lEditListItem(0).setValue = lRefDataItem
                    lEditListItem(1).setValue = SetObj
                End If



            Catch ex As Exception

            End Try

        End Sub

        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim r As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then

                Try
                    Select Case Index

                        Case 0
                            lRefDataItem = Me(Index).setValue
                        Case 1
                            SetObj = Me(Index).setValue
                    End Select

                    r = AcceptInfo.OK
                Catch ex As Exception
                    r = AcceptInfo.Err
                End Try
            End If

            Return r
        End Function

        Public ReadOnly Property getIndex() As Integer
            Get
                Return lRefDataItem.ToInteger
            End Get
        End Property

        Public ReadOnly Property CtrlObjs As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class
