''' <summary>
''' Represents an object kind by handing its integer value, loading and saving to a Param_ObjectInfo
''' instead of the inherited intValue. Value reads and writes the object ID, while GetMapObject
''' resolves the matching object from an ObjectList and returns Nothing if that lookup throws.
''' SetData and ObjectInfo swap the whole Param_ObjectInfo, and DeepClone clones it so copies do not
''' share it.
''' </summary>
Public Class StageData_ObjKindID
    Inherits StageData_Int


    Const ITEM_NAME As String = "オブジェクト種別"
    Const ITEM_ID As Integer = 17

    Dim objInfo As New Param_ObjectInfo

    Public Overrides ReadOnly Property SaveModeEnable() As Boolean
        Get
            Return False
        End Get
    End Property


    Function GetMapObject(ByVal setObjList As ObjectList) As MapObjects

        Dim retObj As MapObjects = Nothing

        Try
            retObj = objInfo.GetObject(setObjList)

        Catch ex As Exception

        End Try

        Return retObj
    End Function

    Public Overrides Sub SetData(ByVal Value As Object)
        ' Value must be a Param_ObjectInfo; it is stored directly rather than copied.
        objInfo = Value

    End Sub
    Public Overrides Function ThisType() As System.Type
        Return Me.GetType
    End Function

    Public Property ObjectInfo As Param_ObjectInfo
        Get
            Return objInfo
        End Get
        Set(ByVal value As Param_ObjectInfo)
            objInfo = value
        End Set
    End Property

    Public Overrides Property Value() As Integer
        Get
            Return objInfo.ObjectID

        End Get
        Set(ByVal value As Integer)
            objInfo.ObjectID = value
            ' Changing the ID by number resets the string tag to [---], dropping the tag kept for
            ' the previous object.
            objInfo.StringTag = "[---]"
        End Set
    End Property
    Public Overrides ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode
        Get
            Return EventParameter.EditEventItem.ParamEditMode.SelectObj
        End Get
    End Property

    Public Overrides Sub InputLoadStr(ByVal str As String)
        ' Loading and saving pass through to Param_ObjectInfo, so only its format is stored; the
        ' inherited value and address list are not.
        objInfo.InputLoadStr(str)

    End Sub
    Public Overrides Function OutputSaveStr() As String
        Return objInfo.OutputSaveStr

    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return ITEM_NAME
        End Get
    End Property


    Public Overrides Function DeepClone() As IDataValue
        Dim ret As StageData_ObjKindID = CType(Me.MemberwiseClone, StageData_ObjKindID)
        If objInfo IsNot Nothing Then ret.objInfo = objInfo.Clone()
        Return ret
    End Function

    Public Overloads Overrides Function MakeInstance() As IDataValue
        Return New StageData_ObjKindID
    End Function
    Public Overrides Property ID() As Integer
        Get
            Return ITEM_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
End Class
