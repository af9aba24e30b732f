''' <summary>
''' オブジェクトのY座標を保持するデータ定義
''' </summary>
<Serializable()> _
Public Class StageData_RefPositionY
    Inherits StageData_Int
    Implements ReferencePutObject

    ''' <summary>
    ''' RefBase holds only which placed object to follow; Value, GetData and ToString read through
    ''' RefBase.ReferencePutObj on every call, so no Y value is stored in this instance and the
    ''' number always reflects the referenced object's current position.
    ''' </summary>
    Public RefBase As New RefBase_PutObj

    ''' <summary>
    ''' Returned by ID; the ID setter ignores assignments, so every instance reports this same
    ''' value.
    ''' </summary>
    Private Const VALUE_ID As Integer = 7

    ''' <summary>
    ''' Reports RefPutObjValue, whereas StageData_Double and StageData_ConnectPoint report
    ''' DataRef.Value, which marks this item as a view onto a placed object rather than a stored
    ''' value.
    ''' </summary>
    Public Overrides ReadOnly Property DataReferenceIs As StageDatabaseItem.DataRef
        Get
            Return StageDatabaseItem.DataRef.RefPutObjValue
        End Get
    End Property

    Public Property ReferenceBase As RefBase_PutObj Implements ReferencePutObject.ReferenceBase
        Get
            Return RefBase
        End Get
        Set(value As RefBase_PutObj)
            ' Replaces the whole RefBase_PutObj instance, while SetData below only copies fields
            ' into the existing one.
            RefBase = value
        End Set
    End Property

    '操作するデータ値へのアクセスの一例
    Public Overrides Property Value As Integer
        Get
            Return RefBase.ReferencePutObj.Y
        End Get
        Set(ByVal value As Integer)
            ' Assigning here writes straight into the referenced object, so it moves that object
            ' vertically.
            RefBase.ReferencePutObj.Y = value
        End Set
    End Property

    Public Overrides ReadOnly Property DataTypeIs As StageDatabaseItem.DataType
        Get
            Return StageDatabaseItem.DataType.Int
        End Get
    End Property


    Public Overrides Function GetData() As Object
        Return RefBase.ReferencePutObj.Y
    End Function

    ''' <summary>
    ''' Only the reference is restored from the string; the Y value itself comes from the referenced
    ''' object.
    ''' </summary>
    Public Overrides Sub InputLoadStr(str As String)
        ' Any exception from RefBase.InputLoadStr is discarded, so a malformed string raises
        ' nothing to the caller.
        Try
            RefBase.InputLoadStr(str)
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Function MakeInstance() As IDataValue
        ' The new instance gets its own fresh RefBase; no reference is carried over from this one.
        Return New StageData_RefPositionY()
    End Function

    Public Overrides Function OutputSaveStr() As String
        Dim str As String = ""
        ' Only the reference information is saved, which is the counterpart of InputLoadStr; the
        ' current Y is not written.
        str = RefBase.OutputSaveStr()
        Return str
    End Function

    Public Overrides Sub SetData(Value As Object)
        Try
            ' A value that is not a RefBase_PutObj fails this cast before anything is copied, and
            ' an error dialog is shown instead of an exception reaching the caller.
            Dim refInfo As RefBase_PutObj = CType(Value, RefBase_PutObj)
            ' Only the tag and object ID are copied into the existing RefBase, so the instance
            ' held here stays the same one that ReferenceBase returns.
            RefBase.ReferenceTag = refInfo.ReferenceTag
            RefBase.ReferenceObjectID = refInfo.ReferenceObjectID
        Catch ex As Exception
            MessageBox.Show("データの作成に失敗しました。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Return "[Trace]オブジェクトY位置：" & RefBase.ReferencePutObj.Y
    End Function

    Public Overrides Property ID As Integer
        Get
            Return VALUE_ID
        End Get
        Set(value As Integer)
            'なにもしない
        End Set
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "[Trace]オブジェクトY位置"
        End Get
    End Property

End Class


''' <summary>
''' オブジェクトの重力加速度情報値を保持するデータ定義
''' </summary>
<Serializable()> _
Public Class StageData_RefGravityAcceleration
    Inherits StageData_Int
    Implements ReferencePutObject

    ''' <summary>
    ''' Works like StageData_RefPositionY, but every read and write goes to GravityAcceleration of
    ''' the referenced object instead of Y.
    ''' </summary>
    Public RefBase As New RefBase_PutObj

    Private Const VALUE_ID As Integer = 9

    Public Overrides ReadOnly Property DataReferenceIs As StageDatabaseItem.DataRef
        Get
            Return StageDatabaseItem.DataRef.RefPutObjValue
        End Get
    End Property

    Public Property ReferenceBase As RefBase_PutObj Implements ReferencePutObject.ReferenceBase
        Get
            Return RefBase
        End Get
        Set(value As RefBase_PutObj)
            RefBase = value
        End Set
    End Property

    '操作するデータ値へのアクセスの一例
    Public Overrides Property Value As Integer
        Get
            Return RefBase.ReferencePutObj.GravityAcceleration
        End Get
        Set(ByVal value As Integer)
            ' Assigning here changes the gravity acceleration stored on the referenced object.
            RefBase.ReferencePutObj.GravityAcceleration = value
        End Set
    End Property

    Public Overrides ReadOnly Property DataTypeIs As StageDatabaseItem.DataType
        Get
            Return StageDatabaseItem.DataType.Int
        End Get
    End Property

    Public Overrides Function GetData() As Object
        Return RefBase.ReferencePutObj.GravityAcceleration
    End Function

    Public Overrides Sub InputLoadStr(str As String)
        Try
            ' Errors from parsing the reference are discarded, as in StageData_RefPositionY.
            RefBase.InputLoadStr(str)
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Function MakeInstance() As IDataValue
        Return New StageData_RefGravityAcceleration()
    End Function

    Public Overrides Function OutputSaveStr() As String
        Dim str As String = ""
        str = RefBase.OutputSaveStr()
        Return str
    End Function

    Public Overrides Sub SetData(Value As Object)
        Try
            ' Copies only tag and object ID; a wrong type shows the error dialog instead of
            ' throwing.
            Dim refInfo As RefBase_PutObj = CType(Value, RefBase_PutObj)
            RefBase.ReferenceTag = refInfo.ReferenceTag
            RefBase.ReferenceObjectID = refInfo.ReferenceObjectID
        Catch ex As Exception
            MessageBox.Show("データの作成に失敗しました。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Return "[Trace]オブジェクト重力加速度：" & RefBase.ReferencePutObj.GravityAcceleration
    End Function

    Public Overrides Property ID As Integer
        Get
            Return VALUE_ID
        End Get
        Set(value As Integer)
            'なにもしない
        End Set
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "[Trace]オブジェクト重力加速度"
        End Get
    End Property

End Class
