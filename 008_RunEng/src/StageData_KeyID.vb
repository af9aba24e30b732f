''' <summary>
''' Treats the inherited integer as a key button number: it reports the key-button edit mode and
''' type number 16 and turns save mode off. ToString looks up the key's name in Projects.StageKey
''' and falls back to a not-found message when that lookup throws for any reason.
''' </summary>
Public Class StageData_KeyID
    Inherits StageData_Int

    Const ITEM_NAME As String = "キーボタン"
    Const ITEM_ID As Integer = 16


    Public Overrides ReadOnly Property SaveModeEnable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode
        Get
            Return EventParameter.EditEventItem.ParamEditMode.KeyButton
        End Get
    End Property

    Public Overrides Function ThisType() As System.Type
        Return Me.GetType
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return ITEM_NAME
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim retStr As String
        Try
            ' An unknown key number, or any other exception from the lookup, ends in the fallback
            ' text rather than an error.
            retStr = Projects.StageKey(Me.Value).Name
        Catch ex As Exception
            retStr = "キーが見つかりません"
        End Try
        Return retStr
    End Function

    Public Overrides Function DeepClone() As IDataValue
        Return CType(Me.MemberwiseClone, IDataValue)
    End Function

    Public Overloads Overrides Function MakeInstance() As IDataValue
        Return New StageData_KeyID
    End Function
    Public Overrides Property ID() As Integer
        Get
            Return ITEM_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
End Class
