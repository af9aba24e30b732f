''' <summary>
''' 実際のデータ値オブジェクトの項目情報を保持するクラス
''' </summary>
Public Class StageData_ConnectPoint
    Implements IDataValue
    Implements IManageListItem

    '定数宣言
    Public Const VALUE_ID As Integer = 15
    Private Const VALUE_NAME As String = "接続点"

    'データ値
    Private setConnectPointInfo As New ValBase_ConnectPoint

    ''' <summary>
    ''' Marker written when saving fails; on load, any string that contains it anywhere leaves a
    ''' fresh, empty ValBase_ConnectPoint.
    ''' </summary>
    Private CMD_CONNECTNONE As String = "[connectnone]" '接続点無し指定

    Public Function DeepClone() As IDataValue Implements IDataValue.DeepClone
        ' The held ValBase_ConnectPoint is copied, so the copy and this instance do not share one.
        Dim setData As StageData_ConnectPoint = CType(MemberwiseClone(), IDataValue)
        If setConnectPointInfo IsNot Nothing Then setData.setConnectPointInfo = setConnectPointInfo.DeepClone()
        Return setData
    End Function

    '操作するデータ値
    Public Shadows Property Value As ValBase_ConnectPoint
        Get
            Return setConnectPointInfo
        End Get
        Set(value As ValBase_ConnectPoint)
            ' Nothing may be stored here; OutputSaveStr then writes CMD_CONNECTNONE, while MapInfo
            ' and ToString throw NullReferenceException.
            setConnectPointInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the currently held connect point.
    ''' </summary>
    Public Property MapInfo As Param_MapInfo
        Get
            ' Forwards to the held ValBase_ConnectPoint, so this fails when nothing is held.
            Return setConnectPointInfo.MapInfo
        End Get
        Set(value As Param_MapInfo)
            setConnectPointInfo.MapInfo = value
        End Set
    End Property

    Public Sub New()

    End Sub

    Public ReadOnly Property SaveModeEnable As Boolean Implements IDataValue.SaveModeEnable
        Get
            ' False here, unlike StageData_Double, which returns True.
            Return False
        End Get
    End Property

    Public Sub SetData(Value As Object) Implements IDataValue.SetData
        ' Stores the given object itself without copying, so later changes made by the caller show
        ' up here; a value of another type throws InvalidCastException, which is not caught.
        setConnectPointInfo = CType(Value, ValBase_ConnectPoint)
    End Sub

    Public Overrides Function ToString() As String Implements IDataValue.ToString
        Return "接続点：" & Value.ConnectPointID
    End Function

    Function MakeInstance() As IDataValue Implements IDataValue.MakeInstance
        Return New StageData_ConnectPoint()
    End Function

    Public ReadOnly Property DataTypeIs As StageDatabaseItem.DataType Implements IDataValue.DataTypeIs
        Get
            Return StageDatabaseItem.DataType.ConnectPoint
        End Get
    End Property

    Public Sub InputLoadStr(str As String) Implements IDataValue.InputLoadStr
        ' A new object is always created first, so nothing from the previous value survives a
        ' load. Example: loading "[connectnone]" yields ConnectPointID 0 and a default
        ' Param_MapInfo.
        setConnectPointInfo = New ValBase_ConnectPoint()
        If str.IndexOf(CMD_CONNECTNONE) = -1 Then
            setConnectPointInfo.InputLoadStr(str)
        End If
    End Sub

    Public Function OutputSaveStr() As String Implements IDataValue.OutputSaveStr
        Dim setStr As String = ""
        Try
            ' If the held value is Nothing, accessing it throws and the catch writes
            ' CMD_CONNECTNONE instead, which InputLoadStr later reads back as an empty connect
            ' point.
            setStr &= setConnectPointInfo.OutputSaveStr
        Catch ex As Exception
            setStr &= CMD_CONNECTNONE
        End Try
        Return setStr
    End Function

    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return VALUE_ID
        End Get
        Set(value As Integer)
            '特に何もしない
        End Set
    End Property

    Public ReadOnly Property DataEditModeIs As EventParameter.EditEventItem.ParamEditMode Implements IDataValue.DataEditModeIs
        Get
            ' Selects the connect-point editor that also sets a map, unlike the Text mode used by
            ' StageData_Double.
            Return EventParameter.EditEventItem.ParamEditMode.ConnectPoint_WithSetMap
        End Get
    End Property


    Public ReadOnly Property Name As String Implements IDataValue.Name
        Get
            Return VALUE_NAME
        End Get
    End Property

    Public ReadOnly Property DataReferenceIs As StageDatabaseItem.DataRef Implements IDataValue.DataReferenceIs
        Get
            Return StageDatabaseItem.DataRef.Value
        End Get
    End Property

    Public Function GetData() As Object Implements IDataValue.GetData
        ' Returns the held object itself, not a copy.
        Return setConnectPointInfo
    End Function

    Public Function ThisType() As Type Implements IDataValue.ThisType
        Return Me.GetType
    End Function
End Class
