''' <summary>
''' Describes an object to be placed on a map and wraps that description as an integer-style stage
''' parameter. ValBase_PutObj holds the placed object's ID, the referenced object, the target map,
''' an identifying string tag, a flag that changes how the referenced object is resolved, and a data
''' type, and reads and writes them as five lines. StageData_PutObj exposes the placed object's ID
''' as its Value, passes loading and saving through to that holder, and falls back to a [putobjnone]
''' marker when saving throws. FindPutObj matches the holder's tag against the placed objects of the
''' running maps.
''' </summary>
<Serializable()> Public Class ValBase_PutObj
    Dim lValPutObjID As Integer
    Dim lRefObjectInfo As New Param_ObjectInfo
    Dim lMapInfo As New Param_MapInfo
    Dim lStrTag As String
    Dim flgForceObjInfo As Boolean = False

    ''' <summary>
    ''' Saved as a number in the map line, so loading converts the second comma field back with
    ''' CInt.
    ''' </summary>
    Dim lDataType As DataTypeInfo = DataTypeInfo.Normal

    Public Enum DataTypeInfo
        Normal
        TypeFixed

    End Enum

    ''' <summary>
    ''' Clones both info objects, so the copy can change its reference object and map without
    ''' touching this one.
    ''' </summary>
    Public Function DeepClone() As ValBase_PutObj
        Dim retObj As New ValBase_PutObj
        With retObj
            .lValPutObjID = Me.lValPutObjID
            .lRefObjectInfo = Me.lRefObjectInfo.Clone
            .MapInfo = Me.MapInfo.Clone
            .lStrTag = Me.lStrTag

            .flgForceObjInfo = Me.flgForceObjInfo
            .lDataType = Me.lDataType
        End With
        Return retObj
    End Function

    Property DataType() As DataTypeInfo
        Get
            Return lDataType

        End Get
        Set(ByVal value As DataTypeInfo)
            lDataType = value
        End Set
    End Property
    Property StringTag() As String
        Get
            Return lStrTag

        End Get
        Set(ByVal value As String)
            lStrTag = value
        End Set
    End Property

    Property MapInfo() As Param_MapInfo
        Get
            Return lMapInfo
        End Get
        Set(ByVal value As Param_MapInfo)
            lMapInfo = value
        End Set
    End Property


    Property ReferenceObjectID() As Integer
        Get
            ' Reads and writes through lRefObjectInfo, so the reference object is the only place
            ' this ID is kept.
            Return lRefObjectInfo.ObjectID

        End Get
        Set(ByVal value As Integer)
            lRefObjectInfo.ObjectID = value
        End Set
    End Property


    Property ReferenceObjectStrTag() As String
        Get
            Return lRefObjectInfo.StringTag

        End Get
        Set(ByVal value As String)
            lRefObjectInfo.StringTag = value
        End Set
    End Property

    ''' <summary>
    ''' With the force flag set, the reference object info resolves the object itself; otherwise
    ''' setObjList is indexed directly by the object ID.
    ''' </summary>
    Function GetObject(ByVal setObjList As ObjectList) As MapObjects
        Dim retObj As MapObjects

        If flgForceObjInfo Then
            retObj = lRefObjectInfo.GetObject(setObjList)
        Else
            retObj = setObjList(lRefObjectInfo.ObjectID)
        End If

        Return retObj
    End Function

    Property ForceObjectInfoIs() As Boolean
        Get
            Return flgForceObjInfo
        End Get
        Set(ByVal value As Boolean)
            flgForceObjInfo = value
        End Set
    End Property

    Property PutObjectID() As Integer
        Get
            Return lValPutObjID
        End Get
        Set(ByVal value As Integer)
            lValPutObjID = value
        End Set
    End Property


    ''' <summary>
    ''' Reads the five lines written by OutputSaveStr in the same order. The reference object info
    ''' gets exactly one line, so its saved form has to fit on a single line. Conversion failures
    ''' are not caught here.
    ''' </summary>
    Sub InputLoadStr(ByVal setStr As String)
        Dim sR As New System.IO.StringReader(setStr)
        Dim tmpStr As String

        lValPutObjID = sR.ReadLine
        lRefObjectInfo.InputLoadStr(sR.ReadLine)

        '配置マップ情報読み取り

        '   Load
        Dim tmpCnt As Integer
        Dim tmpLine As String = sR.ReadLine
        ' The code treats tmpCnt as the number of comma fields found: a line such as 4,1,[abc]
        ' sets map 4, TypeFixed and tag [abc], while a line of just 4 leaves the data type and map
        ' tag as they were.
        Dim vals() As String = LoadCommaCmd.InputLoadStr(tmpLine, 3, tmpCnt)

        lMapInfo.MapID = CInt(vals(0))

        If tmpCnt >= 2 Then
            lDataType = CInt(vals(1))
        End If

        If tmpCnt >= 3 Then
            lMapInfo.StringTag = vals(2)
        End If
        '   識別名

        tmpStr = sR.ReadLine

        '   読み込み

        lStrTag = tmpStr
        tmpStr = sR.ReadLine

        ' An empty or missing last line leaves the force flag at its current value.
        If tmpStr <> "" Then
            flgForceObjInfo = CBool(tmpStr)
        End If

    End Sub

    ''' <summary>
    ''' Writes the put object ID, the reference object info, the map line as MapID,DataType,MapTag,
    ''' the string tag and the force flag, each on its own line with no break after the flag.
    ''' </summary>
    Function OutputSaveStr() As String
        Dim retStr As String = ""
        retStr &= lValPutObjID & vbCrLf

        '配置する参照オブジェクトID
        retStr &= lRefObjectInfo.OutputSaveStr & vbCrLf

        '配置マップID
        retStr &= lMapInfo.MapID & "," & CInt(lDataType) & "," & lMapInfo.StringTag & vbCrLf

        '配置オブジェクト識別名
        retStr &= lStrTag & vbCrLf

        '配置オブジェクト参照モード
        retStr &= flgForceObjInfo

        Return retStr
    End Function
End Class

Public Class StageData_PutObj
    Inherits StageData_Int

    Public Const VALUE_ID As Integer = 10
    Const VALUE_NAME As String = "配置オブジェクト"

    ''' <summary>
    ''' Non-null after construction and after InputLoadStr; SetData and PutObjInfo store whatever
    ''' value they are given.
    ''' </summary>
    Dim setPutObjInfo As New ValBase_PutObj
    Dim CMD_PUTOBJNONE As String = "[putobjnone]"

    ''' <summary>
    ''' Only the holder is deep-copied; a new instance is built rather than cloned, so inherited
    ''' fields keep their defaults.
    ''' </summary>
    Public Overrides Function DeepClone() As IDataValue
        Dim retObj As New StageData_PutObj
        With retObj
            .setPutObjInfo = Me.setPutObjInfo.DeepClone
        End With
        Return retObj
    End Function

    Public Overrides ReadOnly Property SaveModeEnable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Property PutObjInfo() As ValBase_PutObj
        Get
            Return setPutObjInfo
        End Get
        Set(ByVal value As ValBase_PutObj)
            setPutObjInfo = value
        End Set
    End Property

    Public Overrides Property Value() As Integer
        Get
            Return setPutObjInfo.PutObjectID
        End Get
        Set(ByVal value As Integer)
            setPutObjInfo.PutObjectID = value
        End Set
    End Property
    Public Property MapInfo() As Param_MapInfo
        Get
            Return setPutObjInfo.MapInfo
        End Get
        Set(ByVal value As Param_MapInfo)
            setPutObjInfo.MapInfo = value
        End Set
    End Property


    ''' <summary>
    ''' Searches maps in RunMaps order, skipping Nothing entries, and returns the first placed
    ''' object whose StringTag equals the holder's string tag, or Nothing when none matches. The
    ''' inner Exit For only leaves the object loop, so flg_find is needed to stop the map loop as
    ''' well.
    ''' </summary>
    Function FindPutObj(ByVal RunProject As Projects) As MapPutObject
        Dim retObj As MapPutObject = Nothing
        Dim flg_find As Boolean = False

        For Each loopMaps In RunProject.RunMaps
            If Not (loopMaps Is Nothing) Then
                For Each chkObj As MapPutObject In loopMaps.PutObjects

                    If chkObj.StringTag = setPutObjInfo.StringTag Then
                        retObj = chkObj
                        flg_find = True
                        Exit For
                    End If


                Next
                If flg_find Then Exit For
            End If
        Next

        Return retObj

    End Function

    Public Overrides Sub SetData(ByVal Value As Object)
        ' Value must be a ValBase_PutObj and is stored as given.
        setPutObjInfo = Value

    End Sub

    Public Overrides Function ThisType() As System.Type
        Return Me.GetType

    End Function

    Public Overrides Function ToString() As String
        Return "配置オブジェクト：" & Value
    End Function

    Public Overrides Function MakeInstance() As IDataValue
        Return New StageData_PutObj

    End Function

    Public Overrides Sub InputLoadStr(ByVal str As String)

        ' A fresh holder is made first, so a string containing the [putobjnone] marker anywhere
        ' yields default settings instead of the old data.
        setPutObjInfo = New ValBase_PutObj

        If Not (str.IndexOf(CMD_PUTOBJNONE) <> -1) Then
            setPutObjInfo.InputLoadStr(str)
        End If
    End Sub
    Public Overrides Overloads Function OutputSaveStr() As String
        Dim retStr As String = ""

        ' If the holder throws while writing, nothing has been appended yet and only the marker is
        ' returned, which InputLoadStr reads back as default settings.
        Try
            retStr &= setPutObjInfo.OutputSaveStr()
        Catch
            retStr &= CMD_PUTOBJNONE

        End Try

        Return retStr

    End Function

    Public Overrides Property ID() As Integer
        Get
            Return VALUE_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Overrides ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode
        Get
            Return EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect
        End Get
    End Property
    Public Overrides ReadOnly Property Name() As String
        Get
            Return VALUE_NAME
        End Get
    End Property

End Class
