''' <summary>
''' 文字列データクラス、IDataValueインターフェイスを実装している
''' </summary>
<System.Serializable()> Public Class StageData_String
    Implements IDataValue
    Implements IManageListItem
    ''' <summary>
    ''' Fixed ID reported by the ID property for every instance; the ID setter discards assignments.
    ''' </summary>
    Public Const VALUE_ID As Integer = 5
    ''' <summary>
    ''' Starts as Nothing, so GetData on a new instance returns Nothing while OutputSaveStr returns
    ''' an empty string.
    ''' </summary>
    Private strValue As String

    Public ReadOnly Property SaveModeEnable() As Boolean Implements IDataValue.SaveModeEnable
        Get
            Return False
        End Get
    End Property
    Public Overridable Property Value() As String
        Get
            Return strValue
        End Get
        Set(ByVal value As String)
            strValue = value
        End Set
    End Property
    Public Overridable ReadOnly Property DataTypeIs() As StageDatabaseItem.DataType Implements IDataValue.DataTypeIs
        Get
            Return StageDatabaseItem.DataType.Str
        End Get
    End Property

    Public Overridable Function GetData() As Object Implements IDataValue.GetData
        Return strValue
    End Function
    Public Overridable Sub InputLoadStr(ByVal str As String) Implements IDataValue.InputLoadStr
        Try

            ' The whole text, line breaks included, becomes the value unparsed, so OutputSaveStr
            ' and InputLoadStr round-trip it exactly.
            strValue = str
        Catch ex As Exception

        End Try
    End Sub
    Public Overridable Function MakeInstance() As IDataValue Implements IDataValue.MakeInstance
        Dim OutClass As New StageData_String
        Return OutClass
    End Function
    Public Overridable Function OutputSaveStr() As String Implements IDataValue.OutputSaveStr
        Dim data As String = ""
        ' Concatenation turns a Nothing value into an empty string, so a never-set value saves as
        ' empty.
        data &= strValue
        Return data
    End Function
    Public Overridable Sub SetData(ByVal Value As Object) Implements IDataValue.SetData
        ' The Object is converted to String at run time; for example the Integer 5 becomes "5".
        strValue = Value
    End Sub
    Public Overrides Function ToString() As String Implements IDataValue.ToString
        ' Example: value "abc" gives "文字列：abc".
        Return "文字列：" & strValue
    End Function
    Public Overridable Property ID() As Integer Implements IManageListItem.ID
        Get
            Return VALUE_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public Overridable ReadOnly Property Name() As String Implements IDataValue.Name
        Get
            Return "文字列"
        End Get
    End Property

    Public Overridable ReadOnly Property DataReferenceIs() As StageDatabaseItem.DataRef Implements IDataValue.DataReferenceIs
        Get
            Return StageDatabaseItem.DataRef.Value
        End Get
    End Property

    Public Overridable Function DeepClone() As IDataValue Implements IDataValue.DeepClone
        ' Shallow copy; the only field is a String, and strings cannot change in place, so
        ' reassigning either copy leaves the other unchanged.
        Return DirectCast(Me.MemberwiseClone, IDataValue)
    End Function

    ''' <summary>
    ''' Not Overridable, but GetType still returns the runtime type when called on a subclass.
    ''' </summary>
    Public Function ThisType() As System.Type Implements IDataValue.ThisType
        Return Me.GetType
    End Function
    Public Overridable ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode Implements IDataValue.DataEditModeIs
        Get
            ' Requests the rich text editor; subclasses can override this.
            Return EventParameter.EditEventItem.ParamEditMode.RichText
        End Get
    End Property


End Class
