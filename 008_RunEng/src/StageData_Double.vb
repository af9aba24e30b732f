''' <summary>
''' 実際のデータ値オブジェクトの項目情報を保持するクラス
''' </summary>
<Serializable()> _
Public Class StageData_Double
    Implements IDataValue
    Implements IManageListItem

    ''' <summary>小数値（倍精度浮動小数点数）検索用＆表示名用ID</summary>
    Public Const VALUE_ID As Integer = 11

    ''' <summary>
    ''' The only state; Value, GetData, SetData and both string methods all read or write this one
    ''' field.
    ''' </summary>
    Private dblValue As Double

    Public Overridable ReadOnly Property SaveModeEnable As Boolean Implements IDataValue.SaveModeEnable
        Get
            Return True
        End Get
    End Property


    Public Overridable Shadows Property Value As Double
        Get
            Return dblValue
        End Get
        Set(ByVal value As Double)
            dblValue = value
        End Set
    End Property

    Public Overridable ReadOnly Property DataTypeIs As StageDatabaseItem.DataType Implements IDataValue.DataTypeIs
        Get
            Return StageDatabaseItem.DataType.Dbl
        End Get
    End Property

    Public Overridable Function GetData() As Object Implements IDataValue.GetData
        Return dblValue
    End Function

    Public Overridable Sub InputLoadStr(str As String) Implements IDataValue.InputLoadStr
        Dim setData As New System.IO.StringReader(str)
        Try
            ' Only the first line of str is used. An empty string gives ReadLine Nothing, which
            ' converts to 0, while non-numeric text fails the conversion; that error is discarded
            ' and the previous value is kept.
            dblValue = setData.ReadLine
        Catch ex As Exception

        End Try

    End Sub

    Public Overridable Function MakeInstance() As IDataValue Implements IDataValue.MakeInstance
        Return New StageData_Double
    End Function

    Public Overridable Function OutputSaveStr() As String Implements IDataValue.OutputSaveStr
        Dim setStr As String = ""
        ' Writes the number as one line of text, which is the single line InputLoadStr reads back.
        setStr &= dblValue
        Return setStr
    End Function

    Public Overridable Sub SetData(Value As Object) Implements IDataValue.SetData
        ' Converts the Object to Double implicitly; a value that cannot convert throws to the
        ' caller, since there is no Try here.
        dblValue = Value
    End Sub

    Public Overrides Function ToString() As String Implements IDataValue.ToString
        Return "小数値：" & dblValue
    End Function

    Public Overridable Property ID As Integer Implements IManageListItem.ID
        Get
            ' Fixed value; the setter ignores assignments.
            Return VALUE_ID
        End Get
        Set(value As Integer)
            'なにもしない
        End Set
    End Property

    Public Overridable ReadOnly Property Name As String Implements IDataValue.Name
        Get
            Return "小数値（倍精度浮動小数点数）"
        End Get
    End Property

    Public Overridable ReadOnly Property DataReferenceIs As StageDatabaseItem.DataRef Implements IDataValue.DataReferenceIs
        Get
            Return StageDatabaseItem.DataRef.Value
        End Get
    End Property

    Public Overridable Function DeepClone() As IDataValue Implements IDataValue.DeepClone
        ' A shallow copy is enough because the only field is a Double, a value type.
        Return MemberwiseClone()
    End Function

    Public Function ThisType() As Type Implements IDataValue.ThisType
        Return Me.GetType
    End Function

    Public Overridable ReadOnly Property DataEditModeIs As EventParameter.EditEventItem.ParamEditMode Implements IDataValue.DataEditModeIs
        Get
            Return EventParameter.EditEventItem.ParamEditMode.Text
        End Get
    End Property


End Class
