''' <summary>
''' Serves as a list-type condition parameter that hands out the IDs of currently pushed keys one at
''' a time. CompareValue returns the entry at the cursor keyListCount in PushedKeyIDList.PushKeys
''' and advances the cursor. The ReadEnable getter answers whether another entry remains, and it
''' rewinds the cursor to 0 when the list is exhausted. The caller therefore alternates ReadEnable
''' and CompareValue, and Reset rewinds explicitly. Nothing is saved or loaded, and the event
''' parameter and edit object are ignored.
''' </summary>
<Serializable()> Public Class Param_If_NowPushingKey
    Implements IParam_If_Param
    Implements IManageListItem

    'ID:1

    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "押されたキー"
    Public Const RET_STR As String = "押されたキー"

    ''' <summary>
    ''' This is the read cursor into PushedKeyIDList. A memberwise clone copies its current
    ''' position.
    ''' </summary>
    Private keyListCount As Integer = 0

    Private flgFirst As Boolean = False

    Public Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Return DirectCast(Me.MemberwiseClone, IParam_If_Param)
    End Function

    ''' <summary>
    ''' With PushKeys holding 5 and 9, successive calls return "5" then "9". Any exception, such as
    ''' the cursor running past the list, returns -1 and leaves the cursor where it was.
    ''' </summary>
    Public Function CompareValue() As String Implements IParam_If_Param.CompareValue
        Try
            Dim retVal As Integer = PushedKeyIDList.PushKeys(keyListCount)
            keyListCount += 1

            Return retVal
        Catch ex As Exception
            Return -1
        End Try

    End Function
    Public ReadOnly Property CompareKind() As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Int
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        Return RET_STR
    End Function
    ''' <summary>
    ''' There is no setting to persist: the list comes from PushedKeyIDList at run time.
    ''' </summary>
    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Return ""
    End Function

    Public Sub InputLoadStr(ByVal setStr As String) Implements IParam_If_Param.InputLoadStr
    End Sub

    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            ' The ID is fixed at 1.
            Return 1
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            ' ListValue matches the one-entry-per-call reading done by CompareValue and
            ' ReadEnable.
            Return IParam_If_Param.CompareValueType.ListValue
        End Get
    End Property

    ''' <summary>
    ''' Reading this property has a side effect. Once the cursor reaches Count, it is reset to 0 and
    ''' False is returned, so the next pass starts again from the first key.
    ''' </summary>
    Public ReadOnly Property ReadEnable() As Boolean Implements IParam_If_Param.ReadEnable
        Get
            If keyListCount >= PushedKeyIDList.Count Then
                keyListCount = 0
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Sub Reset() Implements IParam_If_Param.Reset
        keyListCount = 0
    End Sub

    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    Public Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_NowPushingKey
    End Function

    Public Sub SetEventParam(ByVal setParam As EventParameter) Implements IParam_If_Param.SetEventParam
    End Sub

    Public Sub setEditInformation(ByVal setObj As MapObjects) Implements IParam_If_Param.setEditInformation
    End Sub

End Class
