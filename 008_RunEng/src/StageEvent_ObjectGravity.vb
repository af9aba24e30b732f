' Defines a stage event command that turns gravity on or off for the object running the event,
' through PutOneselfObject from the base parameter. Its parameter stores one ParamYesNo flag,
' edited through a single edit item, saved as one integer and read back from the first line.
' Invoke maps Yes to True and any other value to False.
Imports DxLibDLL.DX

<Serializable>
Public Class StageEvent_ObjectGravity
    Implements IStageEvent
    Public Const Event_ID = 33
    Public Const Event_Name = "重力の発生を設定する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        With DirectCast(Param, Param_GravityEvent)
            ' Any value other than Yes, not only No, disables gravity.
            If .GravityEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
                .PutOneselfObject.GravityEnable = True
            Else
                .PutOneselfObject.GravityEnable = False
            End If
        End With
        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim GravityEvent = DirectCast(setParam, Param_GravityEvent)
            Dim StrList = "させる"
            ' Only Yes produces the positive text; every other value shows the negative form.
            If GravityEvent.GravityEnable <> EventParameter.EditEventItem.ParamYesNo.Yes Then StrList = "させない"

            Return "重力を発生" + StrList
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

        ' Each call returns a fresh parameter; setEditMode decides whether the single edit item is
        ' built.
        Dim state As Param_GravityEvent = New Param_GravityEvent(setEditMode)
        Return state

    End Function

#Region "補助クラス"
    <Serializable>
    Public Class Param_GravityEvent
        Inherits EventParameter

        ''' <summary>
        ''' The only setting; exposed as GravityEnable and saved as its integer value.
        ''' </summary>
        Protected lGravityCtrl As EventParameter.EditEventItem.ParamYesNo
        Protected Friend lBufferTime As Integer = 0

        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' A shallow copy is enough because the fields declared here are all value types.
            Return MemberwiseClone()
        End Function

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode = True Then
                MakeEditListItem()
                ' The single edit item sits at index 0, which InputLoadStr and ChangeEditValue
                ' address directly.
                lEditListItem.Add(New EditEventItem("重力を発生させる", lGravityCtrl, EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
            End If
            lCloneNecessary = False
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim rStr As String = ""
            ' Saves just the flag as an integer with no trailing CrLf, matching the single
            ' ReadLine in InputLoadStr.
            rStr &= CInt(lGravityCtrl)
            Return rStr
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As IO.StringReader = New IO.StringReader(Str)
            Try
                lGravityCtrl = sr.ReadLine

                If flgEditMode = True Then
                    ' Copies the loaded flag into the edit item only when the editor list exists.
                    lEditListItem(0).setValue = lGravityCtrl
                End If
            Catch ex As Exception
                ' If reading or converting the first line throws, the flag falls back to Yes, so
                ' gravity is enabled.
                lGravityCtrl = EventParameter.EditEventItem.ParamYesNo.Yes
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            ' The result is Err outside edit mode. In edit mode any index is accepted, but only
            ' index 0 changes the flag.
            MyBase.ChangeEditValue(Index)
            Dim rInfo As AcceptInfo = EventParameter.AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            lGravityCtrl = CType(Me(Index).setValue, EventParameter.EditEventItem.ParamYesNo)
                    End Select
                    rInfo = EventParameter.AcceptInfo.OK
                Catch ex As Exception
                    rInfo = EventParameter.AcceptInfo.Err
                End Try
            End If
            Return rInfo
        End Function

        ''' <summary>
        ''' Read by Invoke and ShowListString; the setter writes the stored flag without touching
        ''' the edit item.
        ''' </summary>
        Public Property GravityEnable As EventParameter.EditEventItem.ParamYesNo
            Get
                Return lGravityCtrl
            End Get
            Set(value As EventParameter.EditEventItem.ParamYesNo)
                lGravityCtrl = value
            End Set
        End Property
    End Class
#End Region

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns a shallow copy rather than the same instance; the class holds only constants, so
        ' the copy carries no state of its own.
        Return Me.MemberwiseClone
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Index 0 gives CAT_OBJECT and 1 gives CAT_OBJECT_MOVE. Other indices return the Integer
    ''' default 0.
    ''' </summary>
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            'オブジェクト関連
            'オブジェクト物性関連
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_MOVE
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
            Return [Color].Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
End Class
