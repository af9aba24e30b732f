''' <summary>
''' Names one object kind through a Param_ObjectInfo, which holds an ObjectID and a StringTag, and
''' compares by string tag. When the stored tag is "[---]", CompareValue and ToString look the
''' object up by ObjectID in the run project's ObjectFileList. That lookup needs SetEventParam to
''' have been called first. ObjInfo, ObjID and ObjStrTag all read and write the same lobjInfo
''' instance. Saving and loading are handed to lobjInfo.
''' </summary>
<Serializable()> Public Class Param_If_Object
    Implements IManageListItem
    Implements IParam_If_Param
    Implements IParamIf_ObjInfo

    'ID:13


    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "オブジェクト"
    Public Const RET_STR As String = "オブジェクト"

    ''' <summary>
    ''' SetEventParam stores this parameter, and every RunProject lookup in this class goes through
    ''' it.
    ''' </summary>
    Protected editEventParam As EventParameter
    ''' <summary>
    ''' ObjInfo, ObjID and ObjStrTag all reach this one instance.
    ''' </summary>
    Protected lobjInfo As New Param_ObjectInfo

    Private retValMode As ReturnValMode

    ''' <summary>
    ''' FirstCheck returns this, so this parameter answers True.
    ''' </summary>
    Private flgFirst As Boolean = True

    Public Sub SetEventParam(ByVal setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        editEventParam = setParam
    End Sub

    Public Property ObjInfo() As Param_ObjectInfo
        Get
            Return lobjInfo
        End Get
        Set(ByVal value As Param_ObjectInfo)
            lobjInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Take stored ObjectID 4 with tag "enemy". If list entry 4 also has tag "enemy", or the stored
    ''' tag is "[---]", its Name is shown. A different tag gives the not-set text. Any exception,
    ''' such as an unset event parameter or a missing ID, shows PARAM_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        Try
            With editEventParam.RunProject.ObjectFileList(lobjInfo.ObjectID)
                If lobjInfo.StringTag = "[---]" Then
                    Return .Name
                End If

                If .StringTag = lobjInfo.StringTag Then
                    Return .Name
                End If
            End With

            Return "設定されていません..."
        Catch ex As Exception
            Return PARAM_NAME
        End Try

    End Function

    Public Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        ' The clone gets its own lobjInfo, so ObjID or ObjStrTag set on a clone leaves the original as it is.
        Dim cloneParam As Param_If_Object = DirectCast(Me.MemberwiseClone, Param_If_Object)
        cloneParam.lobjInfo = lobjInfo.Clone()
        Return cloneParam
    End Function

    Public ReadOnly Property Name() As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property
    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            ' The ID is fixed at 13.
            Return 13
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_Object
    End Function
    Public ReadOnly Property CompareKind() As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Str
        End Get
    End Property
    Public ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.Value
        End Get
    End Property
    ''' <summary>
    ''' For "[---]", the list entry's StringTag is returned. If the list yields Nothing, the result
    ''' is -1, which leaves as "-1". This method has no Try, so an unset editEventParam throws out
    ''' of it.
    ''' </summary>
    Public Function CompareValue() As String Implements IParam_If_Param.CompareValue
        If lobjInfo.StringTag = "[---]" Then
            Dim tmpObj As MapObjects = editEventParam.RunProject.ObjectFileList(ObjInfo.ObjectID)
            If tmpObj IsNot Nothing Then
                Return tmpObj.StringTag
            End If
            Return -1
        End If
        ' Any other tag is compared as stored, with no lookup.
        Return lobjInfo.StringTag
    End Function

    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property

    ''' <summary>
    ''' The text round-trips through lobjInfo, which both reads and writes it.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String) Implements IParam_If_Param.InputLoadStr
        lobjInfo.InputLoadStr(setStr)
    End Sub
    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Return lobjInfo.OutputSaveStr
    End Function

    Public ReadOnly Property ReadEnable() As Boolean Implements IParam_If_Param.ReadEnable
        Get
            Return True
        End Get
    End Property

    Public Sub Reset() Implements IParam_If_Param.Reset

    End Sub

    Public Sub setEditInformation(ByVal setObj As MapObjects) Implements IParam_If_Param.setEditInformation

    End Sub

    Public Property ObjID() As Integer Implements IParamIf_ObjInfo.ObjID
        Get
            Return lobjInfo.ObjectID
        End Get
        Set(ByVal value As Integer)
            lobjInfo.ObjectID = value
        End Set
    End Property
    Public Property ObjStrTag() As String Implements IParamIf_ObjInfo.ObjStrTag
        Get
            Return lobjInfo.StringTag
        End Get
        Set(ByVal value As String)
            lobjInfo.StringTag = value
        End Set
    End Property

    Public Enum ReturnValMode
        IDVal
        StrTag
    End Enum
End Class
