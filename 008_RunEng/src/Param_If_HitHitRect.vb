' Condition parameter that yields, one at a time, the rectangles of the running object that were
' judged as hit. SetEventParam takes the rectangle list from the object that owns the event. The
' condition engine then alternates ReadEnable and CompareValue, which share the NowListCount
' cursor, to walk that list as a list value.
Option Strict On
<Serializable()> _
Public Class Param_If_HitHitRect
    Implements IParam_If_Param, IManageListItem


    Public Const PARAM_NAME As String = "実行時に判定された自身の当たり判定矩形"
    Public Const RET_STR As String = "実行時に判定された自身の当たり判定矩形"

    Private EventParam As EventParameter

    Private NowListCount As Integer = 0
    Private RectList As CounterList(Of RectInfo)

    Private flgFirst As Boolean = False

    ''' <summary>
    ''' This is a shallow copy: the clone shares RectList and EventParam with the original and
    ''' starts from the same cursor position.
    ''' </summary>
    Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Return CType(MemberwiseClone(), IParam_If_Param)
    End Function
    ''' <summary>
    ''' Each call returns "ID,Tag" for the current rectangle and moves the cursor on; for example,
    ''' rectangle 4 tagged "head" gives "4,head". Any exception, including an index past the end or
    ''' a missing list, returns "-1" and leaves the cursor where it was.
    ''' </summary>
    Public Function CompareValue() As String Implements IParam_If_Param.CompareValue


        Dim ret As String
        Try
            ret = RectList(NowListCount).ID & "," & RectList(NowListCount).StringTag
            NowListCount += 1

        Catch
            ret = CStr(-1)
        End Try
        Return CStr(ret)
    End Function


    Public Sub SetEventParam(setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
        ' The list is replaced only when the owning object is available. Otherwise the earlier
        ' list stays, which is Nothing on a new instance.
        If EventParam IsNot Nothing AndAlso EventParam.PutOneselfObject IsNot Nothing Then
            RectList = EventParam.PutOneselfObject.HitMyJudgeRectList
        End If
    End Sub

    ReadOnly Property Name As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property

    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        Return RET_STR
    End Function
    ''' <summary>
    ''' Nothing is saved because the rectangles come from runtime state, and for the same reason
    ''' InputLoadStr has nothing to read.
    ''' </summary>
    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Return ""
    End Function


    Public Sub InputLoadStr(setStr As String) Implements IParam_If_Param.InputLoadStr

    End Sub

    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return 11
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.ListValue
        End Get
    End Property

    ''' <summary>
    ''' Reaching the end rewinds the cursor to 0 before returning False, so the next pass starts
    ''' from the first rectangle. With 2 rectangles, two reads succeed and the third check returns
    ''' False.
    ''' </summary>
    Public ReadOnly Property ReadEnable As Boolean Implements IParam_If_Param.ReadEnable
        Get
            If NowListCount >= RectList.Count Then
                NowListCount = 0
                Return False
            End If
            Return True
        End Get
    End Property

    Public Sub Reset() Implements IParam_If_Param.Reset
        NowListCount = 0
    End Sub

    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    Public Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_HitHitRect
    End Function

    Public Sub setEditInformation(setObj As MapObjects) Implements IParam_If_Param.setEditInformation

    End Sub

    ReadOnly Property CompareKind As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Str
        End Get
    End Property
End Class
