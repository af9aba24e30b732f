''' <summary>
''' Integer data value marked for sound selection. It overrides the name, edit mode, save mode and
''' ID, while storing the number is left to StageData_Int. MakeInstance and DeepClone return this
''' class, so copies keep the sound edit mode.
''' </summary>
Public Class StageData_SoundID
    Inherits StageData_Int
    Private Const ITEM_NAME As String = "サウンド"
    Private Const ITEM_ID As Integer = 20
    Public Sub New()

    End Sub
    Public Overrides ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode
        Get
            ' Picks the sound selection editor instead of the one StageData_Int would give.
            Return EventParameter.EditEventItem.ParamEditMode.SoundSelect
        End Get
    End Property
    Public Overrides ReadOnly Property SaveModeEnable() As Boolean
        Get
            Return False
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

    Public Overrides Function DeepClone() As IDataValue
        ' Shallow copy via MemberwiseClone; this class adds no fields of its own.
        Return DirectCast(Me.MemberwiseClone, IDataValue)
    End Function
    Public Overrides Function MakeInstance() As IDataValue
        Return New StageData_SoundID
    End Function
    ''' <summary>
    ''' ID always reports 20, and assigned values are discarded.
    ''' </summary>
    Public Overrides Property ID() As Integer
        Get
            Return ITEM_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
End Class
