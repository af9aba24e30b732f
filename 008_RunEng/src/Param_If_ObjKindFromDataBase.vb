''' <summary>
''' 整数値パラメータ(データベース参照用)
''' </summary>
''' <remarks></remarks>
Public Class Param_If_ObjKindFromDataBase
    Implements IParam_If_ReferenceDataBase
    Implements IParam_If_Param
    Implements IManageListItem

    'ID:6


    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "オブジェクト種別(データベース参照)"
    Private Const PARAM_STR As String = "参照先データベース："

    ''' <summary>
    ''' OutputSaveStr writes this marker as the first line, and InputLoadStr checks for it to choose
    ''' retValMode.
    ''' </summary>
    Private Const V2_TAG As String = "[v2]"

    Protected EventParam As EventParameter

    ''' <summary>
    ''' This is set by InputLoadStr from the first line of the saved text.
    ''' </summary>
    Private retValMode As ReturnValMode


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
    ''' FirstCheck returns this, so this parameter answers True.
    ''' </summary>
    Private flgFirst As Boolean = True

    ''' <summary>
    ''' The clone gets its own copy of lRefData, so the two objects never share one database
    ''' selection.
    ''' </summary>
    Public Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        DeepClone = DirectCast(Me.MemberwiseClone, IParam_If_Param)

        Dim tmp As Param_If_ObjKindFromDataBase = DirectCast(DeepClone, Param_If_ObjKindFromDataBase)
        tmp.lRefData = Me.lRefData.DeepClone
    End Function
    ''' <summary>
    ''' Returns the object-kind string tag of the referenced data item. A StageData_ObjKindID is
    ''' read directly. A StageData_Reference_ObjKind is followed one level. A StageData_PutObj, or a
    ''' reference to one, goes through the placed object found in the run project. Any other item
    ''' type reports a type error and returns -1. A missing data item reports an error if
    ''' RunningProject exists and returns -1, which leaves as "-1".
    ''' </summary>
    Public Function CompareValue() As String Implements IParam_If_Param.CompareValue
        If lRefData.ReferenceDataItem Is Nothing Then
            If RunningProject IsNot Nothing Then
                RunningProject.SetError(New ErrBaseItem("参照エラー", "データアイテムが見つかりませんでした。", -1, ""))
            End If
            Return -1
        End If

        If lRefData.ReferenceDataItem Is Nothing Then Return ""
        Dim retStr As String

        If TypeOf lRefData.ReferenceDataItem.Value Is StageData_ObjKindID Then
            With DirectCast(lRefData.ReferenceDataItem.Value, StageData_ObjKindID)
                ' The tag "[---]" means the tag is taken from the object list.
                ' RunProject.ObjectFileList is indexed by ObjectID and that entry's StringTag is
                ' returned. If EventParam is unset or the lookup throws, an error is reported and
                ' -1 is returned.
                If .ObjectInfo.StringTag = "[---]" Then
                    Try
                        Return EventParam.RunProject.ObjectFileList(.ObjectInfo.ObjectID).StringTag
                    Catch ex As Exception
                        If RunningProject IsNot Nothing Then
                            RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐パラメータにて、オブジェクトの取得に" & vbCrLf & "失敗しました。", -1, ""))
                        End If
                        Return -1
                    End Try
                Else
                    Return .ObjectInfo.StringTag
                End If
            End With
        Else

            If TypeOf lRefData.ReferenceDataItem.Value Is StageData_Reference_ObjKind Then
                Dim tmpDataItem As StageDatabaseItem = DirectCast(lRefData.ReferenceDataItem.Value, StageData_Reference_ObjKind).ReferenceItem.ReferenceDataItem

                If tmpDataItem IsNot Nothing Then
                    ' The followed item must hold a StageData_ObjKindID. Otherwise DirectCast
                    ' throws here, before the Try below can catch it.
                    Dim DataItem As StageData_ObjKindID = DirectCast(tmpDataItem.Value, StageData_ObjKindID)
                    retStr = ""
                    ' This outer Try reports a failure but does not return early, so retStr keeps
                    ' its empty value and "" is returned.
                    Try
                        ' The "[---]" rule is the same as in the direct case, applied to the
                        ' followed item.
                        If DataItem.ObjectInfo.StringTag = "[---]" Then
                            Try
                                retStr = EventParam.RunProject.ObjectFileList(DataItem.ObjectInfo.ObjectID).StringTag
                            Catch ex As Exception
                                If RunningProject IsNot Nothing Then
                                    RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐パラメータにて、オブジェクトの取得に" & vbCrLf & "失敗しました。", -1, ""))
                                End If
                                Return -1
                            End Try
                        Else
                            retStr = DataItem.ObjectInfo.StringTag
                        End If
                    Catch ex As Exception
                        If RunningProject IsNot Nothing Then
                            RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐パラメータにて、オブジェクトの取得に" & vbCrLf & "失敗しました。", -1, ""))
                        End If
                    End Try

                    Return retStr
                Else
                    ' A reference that points to nothing is reported and gives -1.
                    If RunningProject IsNot Nothing Then
                        RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐パラメータにて、オブジェクトの取得に" & vbCrLf & "失敗しました。", -1, ""))
                    End If
                    Return -1
                End If
            Else
                '配置オブジェクトから取得
                Dim DataItem As StageData_PutObj
                Dim flgError As Boolean = False
                If TypeOf lRefData.ReferenceDataItem.Value Is StageData_PutObj Then
                    DataItem = DirectCast(lRefData.ReferenceDataItem.Value, StageData_PutObj)
                ElseIf TypeOf lRefData.ReferenceDataItem.Value Is StageData_Reference_PutObj Then
                    ' The reference is followed to its target, and that value is cast to
                    ' StageData_PutObj.
                    DataItem = DirectCast(DirectCast(lRefData.ReferenceDataItem.Value, StageData_Reference_PutObj).ReferenceItem.ReferenceDataItem.Value, StageData_PutObj)
                Else
                    If RunningProject IsNot Nothing Then
                        RunningProject.SetError(New ErrBaseItem("データアイテムの型が一致しません", "データアイテムの型が一致しません。", -1, "登録されているデータアイテムが「オブジェクト種別」であることを確認してください。"))
                    End If
                    Return -1
                End If

                If DataItem Is Nothing = False Then
                    '配置オブジェクトの情報
                    Dim putObj As MapPutObject = DataItem.FindPutObj(EventParam.RunProject)
                    If putObj Is Nothing = False Then
                        Return putObj.ObjectInformation.StringTag
                    End If

                    ' Reaching here means the placed object was not found.
                    flgError = True
                Else
                    flgError = True
                End If

                If flgError Then
                    ' This error goes through EventParam.RunProject rather than RunningProject,
                    ' and the caller receives "".
                    EventParam.RunProject.SetError(New ErrBaseItem("配置オブジェクトが見つかりませんでした。", "指定された配置オブジェクトが見つからない、または配置オブジェクトが登録されていません。", -1, ""))
                    Return ""
                End If
            End If


        End If
    End Function
    ''' <summary>
    ''' If the first line is V2_TAG, the mode is StrTag; any other first line gives IDVal. The full
    ''' text, marker line included, is then passed to lRefData at offset 0.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String) Implements IParam_If_Param.InputLoadStr
        Dim sr As New System.IO.StringReader(setStr)

        If sr.ReadLine = V2_TAG Then
            retValMode = ReturnValMode.StrTag
        Else
            retValMode = ReturnValMode.IDVal
        End If

        lRefData.InputLoadStr(setStr, 0)

        sr.Dispose()
    End Sub
    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        OutputSaveStr = ""

        ' The marker goes first so that InputLoadStr sets StrTag when this text is loaded again.
        OutputSaveStr &= V2_TAG & vbCrLf
        OutputSaveStr &= lRefData.OutputSaveStr
    End Function

    Public Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_ObjKindFromDataBase
    End Function
    Public ReadOnly Property Name() As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        ' An unset reference shows as an empty string; otherwise the data item's name is shown.
        If lRefData.ReferenceDataItem Is Nothing Then Return ""
        Return lRefData.ReferenceDataItem.Name
    End Function
    ''' <summary>
    ''' This selects which database lRefData reads, stored on lRefData itself.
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
    ''' Assigning replaces the reference object itself, not a copy of it.
    ''' </summary>
    Public Property ReferenceDataParam() As StageEventParam_DataBase Implements IParam_If_ReferenceDataBase.ReferenceDataParam
        Get
            Return lRefData
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            lRefData = value
        End Set
    End Property

    ''' <summary>
    ''' The address array is stored on lRefData to locate the data item.
    ''' </summary>
    Public Sub SetDataIDAddr(ByRef setData() As Integer) Implements IParam_If_ReferenceDataBase.SetDataIDAddr
        lRefData.DataBaseAddress = setData
    End Sub

    ''' <summary>
    ''' This sets the event parameter that lRefData resolves against.
    ''' </summary>
    Public Sub SetReferenceParam(ByRef setParam As EventParameter) Implements IParam_If_ReferenceDataBase.SetReferenceParam
        lRefData.ParentEventParameter = setParam
    End Sub

    Public ReadOnly Property CompareKind() As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            ' The result is compared as a string, which matches the tag text CompareValue returns.
            Return IParam_If_Param.CompareValueKind.Str
        End Get
    End Property
    Public ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.Value
        End Get
    End Property
    Public ReadOnly Property ReadEnable() As Boolean Implements IParam_If_Param.ReadEnable
        Get
            Return True
        End Get
    End Property

    Public Sub Reset() Implements IParam_If_Param.Reset

    End Sub

    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    ''' <summary>
    ''' CompareValue needs the stored parameter for ObjectFileList lookups and for FindPutObj.
    ''' </summary>
    Public Overridable Sub SetEventParam(ByVal setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub

    Public Overridable Sub setEditInformation(ByVal setObj As MapObjects) Implements IParam_If_Param.setEditInformation
    End Sub

    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            ' The ID is fixed at 6.
            Return 6
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' The mode records how the saved text was read: StrTag when the V2 marker was present, IDVal
    ''' otherwise.
    ''' </summary>
    Public Enum ReturnValMode
        IDVal
        StrTag
    End Enum

End Class
