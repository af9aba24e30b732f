''' <summary>
''' Represents a map choice by handing its integer value, loading and saving to a Param_MapInfo
''' instead of the inherited intValue. Value reads and writes the map ID, and GetMapInformation
''' resolves the map for a given project, returning Nothing if the lookup throws. SetData and
''' MapInfo replace the whole Param_MapInfo, and DeepClone gives the copy its own cloned instance.
''' </summary>
Public Class StageData_MapID
    Inherits StageData_Int

    Const ITEM_NAME As String = "マップ"
    Const ITEM_ID As Integer = 13

    Dim lInfo As New Param_MapInfo

    Public Overrides ReadOnly Property SaveModeEnable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub SetData(ByVal Value As Object)
        ' Value must be a Param_MapInfo; it is stored directly rather than copied.
        lInfo = Value

    End Sub
    Public Overrides ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode
        Get
            Return EventParameter.EditEventItem.ParamEditMode.Map
        End Get
    End Property


    Function GetMapInformation(ByVal setProj As Projects) As MapListItem

        Dim retMap As MapListItem = Nothing

        Try
            retMap = lInfo.GetMapInfo(setProj)
        Catch ex As Exception

        End Try

        Return retMap
    End Function

    Public Overrides Function ThisType() As System.Type
        Return Me.GetType
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return ITEM_NAME
        End Get
    End Property

    Public Property MapInfo As Param_MapInfo
        Get
            Return lInfo
        End Get
        Set(ByVal value As Param_MapInfo)
            lInfo = value
        End Set
    End Property

    Public Overrides Property Value() As Integer
        Get
            Return lInfo.MapID

        End Get
        Set(ByVal value As Integer)
            lInfo.MapID = value
            ' Setting a map by number resets the string tag to the [---] marker, so the tag stored
            ' with the previous map is discarded.
            lInfo.StringTag = "[---]"
        End Set
    End Property

    Public Overrides Sub InputLoadStr(ByVal str As String)
        ' The whole string goes to Param_MapInfo, so the base class's intValue and address list
        ' are neither loaded nor saved for this type.
        lInfo.InputLoadStr(str)

    End Sub
    Public Overrides Function OutputSaveStr() As String
        Return lInfo.OutputSaveStr

    End Function

    Public Overrides Function DeepClone() As IDataValue
        Dim ret As StageData_MapID = CType(Me.MemberwiseClone, StageData_MapID)
        If lInfo IsNot Nothing Then ret.lInfo = lInfo.Clone()
        Return ret
    End Function

    Public Overloads Overrides Function MakeInstance() As IDataValue
        Return New StageData_MapID
    End Function
    Public Overrides Property ID() As Integer
        Get
            Return ITEM_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
End Class
