''' <summary>
''' 整数値パラメータ(データベース参照用)
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class Param_If_IntFromDataBase
    Inherits Param_If_Int
    Implements IParam_If_ReferenceDataBase

    ''ID:3

#Region " COMMON "

    ''' <summary>
    ''' データベース選択用パラメータ
    ''' </summary>
    ''' <remarks></remarks>
    Protected lRefData As New StageEventParam_DataBase(Nothing)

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

#End Region 'COMMON

    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "整数値(データベース参照)"
    Private Const PARAM_STR As String = "参照先データベース："


    ''' <summary>
    ''' MemberwiseClone would leave both objects holding the same lRefData, so the clone is given
    ''' its own copy of the database selection.
    ''' </summary>
    Public Overrides Function DeepClone() As IParam_If_Param
        DeepClone = DirectCast(Me.MemberwiseClone, IParam_If_Param)

        Dim tmp As Param_If_IntFromDataBase = DirectCast(DeepClone, Param_If_IntFromDataBase)
        tmp.lRefData = lRefData.DeepClone
    End Function
    ''' <summary>
    ''' The integer comes from the referenced data item. For a StageData_PutObj, the placed object's
    ''' ReferenceObjectID is used. For a StageData_Reference_PutObj, the reference is followed one
    ''' level and the same ID is taken from there. Any other item goes through lRefData.ToInteger.
    ''' When no item is referenced, the result is -1, and an error is reported if RunningProject
    ''' exists. The Integer result leaves as text, so -1 becomes "-1".
    ''' </summary>
    Public Overrides Function CompareValue() As String
        If lRefData.ReferenceDataItem Is Nothing Then
            If RunningProject IsNot Nothing Then
                RunningProject.SetError(New ErrBaseItem("参照エラー", "データアイテムが見つかりませんでした。", -1, ""))
            End If
            Return -1
        End If

        If TypeOf lRefData.ReferenceDataItem.Value Is StageData_PutObj Then
            '配置オブジェクトが登録されている場合
            Return DirectCast(lRefData.ReferenceDataItem.Value, StageData_PutObj).PutObjInfo.ReferenceObjectID
        Else
            If TypeOf lRefData.ReferenceDataItem.Value Is StageData_Reference_PutObj Then
                '参照している場合
                Dim tmpDataItem As StageDatabaseItem = DirectCast(lRefData.ReferenceDataItem.Value, StageData_Reference_PutObj).ReferenceItem.ReferenceDataItem

                ' The reference can point to nothing. In that case an error is reported and -1 is
                ' returned.
                If tmpDataItem IsNot Nothing Then
                    Dim tmpObjID As Integer
                    ' The referenced item must hold a StageData_PutObj; any other value makes
                    ' DirectCast throw out of this method.
                    Dim DataItem As StageData_PutObj = DirectCast(tmpDataItem.Value, StageData_PutObj)
                    tmpObjID = DataItem.PutObjInfo.ReferenceObjectID
                    ' An ID below 1 is reported as an error but is still returned, so a value of 0
                    ' reaches the comparison as "0".
                    If tmpObjID < 1 AndAlso RunningProject IsNot Nothing Then
                        RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐パラメータにて、配置オブジェクトの取得に" & vbCrLf & "失敗しました。", -1, ""))
                    End If
                    Return tmpObjID
                Else
                    If RunningProject IsNot Nothing Then
                        RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐パラメータにて、配置オブジェクトの取得に" & vbCrLf & "失敗しました。", -1, ""))
                    End If
                    Return -1
                End If
            Else
                ' RegRefItem(True) runs before ToInteger reads the value.
                lRefData.RegRefItem(True)

                Return lRefData.ToInteger
            End If
        End If
    End Function
    ''' <summary>
    ''' The whole string goes to lRefData starting at offset 0. lCompVal is not loaded, so IntValue
    ''' keeps whatever it held before.
    ''' </summary>
    Public Overrides Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New System.IO.StringReader(setStr)

        lRefData.InputLoadStr(setStr, 0)

        sr.Dispose()
    End Sub
    ''' <summary>
    ''' Only the database reference is written. The base integer lCompVal is not persisted by this
    ''' type.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        OutputSaveStr = ""

        OutputSaveStr &= lRefData.OutputSaveStr
    End Function

    Public Overrides Function MakeInstance() As IParam_If_Param
        Return New Param_If_IntFromDataBase
    End Function
    Public Overrides ReadOnly Property Name() As String
        Get
            Return PARAM_NAME
        End Get
    End Property
    ''' <summary>
    ''' An unset reference shows as an empty string; otherwise the data item's name is shown.
    ''' </summary>
    Public Overrides Function ToString() As String
        If lRefData.ReferenceDataItem Is Nothing Then
            Return ""
        End If
        Return lRefData.ReferenceDataItem.Name
    End Function
    Public Overrides Property IntValue() As Integer
        Get
            Return MyBase.IntValue
        End Get
        Set(ByVal value As Integer)
            MyBase.IntValue = value
        End Set
    End Property
    Public Overrides Property ID() As Integer

        Get
            ' The ID is fixed at 3.
            Return 3
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' This chooses which database lRefData reads from, stored directly on lRefData.
    ''' </summary>
    Public Property ReferenceDataIs() As EventParameter.EditEventItem.ParamDataBaseSelect Implements IParam_If_ReferenceDataBase.ReferenceDataIs
        Get
            Return lRefData.UseDataBase
        End Get
        Set(ByVal value As EventParameter.EditEventItem.ParamDataBaseSelect)
            lRefData.UseDataBase = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here replaces the whole reference object. Later changes go to whichever instance
    ''' was assigned.
    ''' </summary>
    Public Property ReferenceDataParam As StageEventParam_DataBase Implements IParam_If_ReferenceDataBase.ReferenceDataParam
        Get
            Return lRefData
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            lRefData = value
        End Set
    End Property

    ''' <summary>
    ''' The address array is handed to lRefData, which uses it to locate the data item.
    ''' </summary>
    Public Sub SetDataIDAddr(ByRef setData() As Integer) Implements IParam_If_ReferenceDataBase.SetDataIDAddr
        lRefData.DataBaseAddress = setData
    End Sub

    Public Sub SetReferenceParam(ByRef setParam As EventParameter) Implements IParam_If_ReferenceDataBase.SetReferenceParam
        ' lRefData is given the parent event parameter that it resolves its reference against.
        lRefData.ParentEventParameter = setParam
    End Sub
End Class
