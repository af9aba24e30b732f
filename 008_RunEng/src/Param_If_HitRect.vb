''' <summary>
''' Wraps one Param_HitRectInfo and exposes it as a string-compared condition value built from the
''' rectangle's RectID and StringTag. Loading and saving are handed to that object. If parsing
''' fails, it falls back to the All selection mode. ToString resolves the rectangle's name only
''' after setEditInformation has stored an edit object, and it reads that rectangle through the
''' EventParameter given by SetEventParam. HitRectInformation, UsingRectIs and ObjID all read or
''' replace the same setRectInfo instance, and DeepClone gives each clone its own copy of it.
''' </summary>
<Serializable()> Public Class Param_If_HitRect
    Implements IParam_If_Param
    Implements IManageListItem
    Implements IRectInfoParam
    Implements IParamIf_ObjInfo

    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "あたり判定矩形"
    Public Const RET_STR As String = "あたり判定矩形"

    ''' <summary>
    ''' The stored object is used only as a switch in ToString: once it is set, the rectangle name
    ''' is looked up through EventParam.EditObject, not through this object.
    ''' </summary>
    Dim lEditObj As MapObjects
    ''' <summary>
    ''' HitRectInformation and UsingRectIs both get and replace this same instance, so a value
    ''' assigned through one is seen through the other.
    ''' </summary>
    Private setRectInfo As New Param_HitRectInfo
    Protected EventParam As EventParameter

    ''' <summary>
    ''' FirstCheck reports this flag and nothing here changes it, so this parameter always answers
    ''' False.
    ''' </summary>
    Private flgFirst As Boolean = False

    ''' <summary>
    ''' 参照する矩形情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HitRectInformation As Param_HitRectInfo
        Get
            Return setRectInfo
        End Get
        Set(ByVal value As Param_HitRectInfo)
            setRectInfo = value
        End Set
    End Property

    ''' <summary>
    ''' GetRect is called on EventParam.EditObject. If SetEventParam has not been called, or the
    ''' lookup throws for any reason, the catch returns the not-found text instead of failing.
    ''' </summary>
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        If lEditObj IsNot Nothing Then
            Try
                ToString = setRectInfo.GetRect(EventParam.EditObject).Name
            Catch ex As Exception
                Return "矩形が見つかりません"
            End Try
        Else
            Return "あたり判定矩形"
        End If
    End Function

    ''' <summary>
    ''' With RectID 3 and StringTag "A", the result is "3,A". CompareKind is Str, so this text is
    ''' compared as a string.
    ''' </summary>
    Public Function CompareValue() As String Implements IParam_If_Param.CompareValue
        CompareValue = ""
        CompareValue = setRectInfo.RectID & "," & setRectInfo.StringTag
    End Function

    Public Sub SetEventParam(ByVal setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub

    ''' <summary>
    ''' There is no per-evaluation state to clear here.
    ''' </summary>
    Public Sub Reset() Implements IParam_If_Param.Reset
    End Sub

    Public ReadOnly Property CompareKind() As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Str
        End Get
    End Property
    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    Public Sub setEditInformation(ByVal setObj As MapObjects) Implements IParam_If_Param.setEditInformation
        lEditObj = setObj
    End Sub

    Public ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.Value
        End Get
    End Property

    Public Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        ' MemberwiseClone copies the reference to setRectInfo, so the clone is given its own
        ' copy of the rectangle setting.
        Dim cloned As Param_If_HitRect = DirectCast(Me.MemberwiseClone, Param_If_HitRect)
        cloned.setRectInfo = setRectInfo.DeepClone()
        Return cloned
    End Function

    Public ReadOnly Property Name() As String Implements IParam_If_Param.Name
        Get
            Return "あたり判定矩形"
        End Get
    End Property

    ''' <summary>
    ''' The ID is fixed at 10, and assignments are ignored.
    ''' </summary>
    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return 10
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_HitRect
    End Function

    ''' <summary>
    ''' Any exception from parsing is swallowed and the selection mode is set to All. A malformed
    ''' save therefore loads as a rectangle setting instead of stopping the load.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String) Implements IParam_If_Param.InputLoadStr
        Dim sr As New IO.StringReader(setStr)
        Try
            setRectInfo.InputLoadStr(setStr)
        Catch ex As Exception
            setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.All
        End Try
    End Sub
    ''' <summary>
    ''' The text returned here is what InputLoadStr reads back.
    ''' </summary>
    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        OutputSaveStr = ""

        OutputSaveStr = setRectInfo.OutputSaveStr
    End Function

    ''' <summary>
    ''' 使用している矩形情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UsingRectIs As Param_HitRectInfo Implements IRectInfoParam.UsingRectIs
        Get
            Return setRectInfo
        End Get
        Set(ByVal value As Param_HitRectInfo)
            setRectInfo = value
        End Set
    End Property

    Public ReadOnly Property ReadEnable As Boolean Implements IParam_If_Param.ReadEnable
        Get
            Return True
        End Get
    End Property

    Public Property ObjID As Integer Implements IParamIf_ObjInfo.ObjID
        Get
            Return setRectInfo.ObjID
        End Get
        Set(ByVal value As Integer)
            ' This writes into setRectInfo, which each clone made by DeepClone holds on its own.
            setRectInfo.ObjID = value
        End Set
    End Property

    ''' <summary>
    ''' The tag is not kept: reads always give an empty string and writes are discarded.
    ''' </summary>
    Public Property ObjStrTag As String Implements IParamIf_ObjInfo.ObjStrTag
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property

End Class
