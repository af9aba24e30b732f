''' <summary>
''' Compares the string tag of a placed object chosen through a database reference. CompareValue
''' takes the referenced StageData_PutObj, either directly or one level through a
''' StageData_Reference_PutObj. It finds the placed object in the run project with FindPutObj and
''' returns that object's StringTag. A missing data item reports through RunningProject and gives
''' -1. A missing placed object reports through EventParam.RunProject and gives "". Saving, loading
''' and reference setup come unchanged from Param_If_IntFromDataBase.
''' </summary>
<Serializable()> Public Class Param_If_PutObjectFromDataItem
    Inherits Param_If_IntFromDataBase

    ''ID:16

    ''' <summary>
    ''' 配置リストから受け渡し場所リストへ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const CMD_STARTADDR As String = "[cmdaddrstart]"
    ''' <summary>
    ''' データアイテムから受け渡し場所リストへ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const CMD_ENDADDR As String = "[cmdaddrend]"


    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "配置オブジェクト(データベース参照)"
    Private Const PARAM_STR As String = "参照先データベース："

    ''' <summary>
    ''' The clone needs its own lRefData. Without that, both objects would share one database
    ''' selection.
    ''' </summary>
    Public Overrides Function DeepClone() As IParam_If_Param
        DeepClone = DirectCast(Me.MemberwiseClone, IParam_If_Param)

        Dim tmp As Param_If_PutObjectFromDataItem = DirectCast(DeepClone, Param_If_PutObjectFromDataItem)
        tmp.lRefData = lRefData.DeepClone
    End Function
    Public Overrides Function CompareValue() As String
        If lRefData.ReferenceDataItem Is Nothing Then
            If RunningProject IsNot Nothing Then
                RunningProject.SetError(New ErrBaseItem("参照エラー", "データアイテムが見つかりませんでした。", -1, ""))
            End If
            Return -1
        End If

        Dim flgError As Boolean = False
        Dim DataItem As StageData_PutObj = Nothing
        If TypeOf lRefData.ReferenceDataItem.Value Is StageData_PutObj Then
            DataItem = DirectCast(lRefData.ReferenceDataItem.Value, StageData_PutObj)
        ElseIf TypeOf lRefData.ReferenceDataItem.Value Is StageData_Reference_PutObj Then
            Dim tmpDataItem As StageDatabaseItem = DirectCast(lRefData.ReferenceDataItem.Value, StageData_Reference_PutObj).ReferenceItem.ReferenceDataItem
            ' TryCast gives Nothing for a target of another type, so a mismatch falls into the
            ' not-found path below instead of throwing.
            If tmpDataItem IsNot Nothing Then DataItem = TryCast(tmpDataItem.Value, StageData_PutObj)
        End If

        If DataItem Is Nothing = False Then
            '配置オブジェクトの情報
            Dim putObj As MapPutObject = DataItem.FindPutObj(EventParam.RunProject)
            If putObj Is Nothing = False Then
                ' The tag of the placed object itself is returned.
                Return putObj.StringTag
            End If

            flgError = True
        Else
            flgError = True
        End If

        ' flgError is always True here, because every successful path has already returned above.
        If flgError Then
            EventParam.RunProject.SetError(New ErrBaseItem("配置オブジェクトが見つかりませんでした。", "指定された配置オブジェクトが見つからない、または配置オブジェクトが登録されていません。", -1, ""))
            Return ""
        End If
    End Function

    Public Overrides Function MakeInstance() As IParam_If_Param
        Return New Param_If_PutObjectFromDataItem
    End Function
    Public Overrides ReadOnly Property Name() As String
        Get
            Return PARAM_NAME
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' An unset reference shows as an empty string; otherwise the data item's name is shown.
        If lRefData.ReferenceDataItem Is Nothing Then Return ""
        Return lRefData.ReferenceDataItem.Name
    End Function
    Public Overrides Property ID() As Integer

        Get
            ' The ID is fixed at 16.
            Return 16
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
End Class
