''' <summary>
''' Stores one integer parameter and supplies the load, save, clone and edit-mode members that the
''' other integer-based data types override. The number lives in the protected intValue, which
''' derived classes read directly or bypass by overriding Value. An optional EnumDataBaseAddr list
''' of integers is written after the value under an [e] marker and read back by InputLoadStr, and
''' DeepClone copies that list so a clone does not share it.
''' </summary>
<Serializable()> _
Public Class StageData_Int
    Implements IDataValue
    Implements IManageListItem

    Public Const VALUE_ID As Integer = 1

    Const CMD_ENUM As String = "[e]"

    Protected intValue As Integer

    ''' <summary>
    ''' Saved only when it is non-null and non-empty; loading replaces it only when the [e] marker
    ''' is present.
    ''' </summary>
    Public EnumDataBaseAddr As CounterList(Of Integer)

    Dim lEnumEnable As Boolean = False

    Public Overridable Property EnumEnable() As Boolean
        Get
            Return lEnumEnable
        End Get
        Set(ByVal value As Boolean)
            lEnumEnable = value
        End Set
    End Property


    Public Overridable Overloads Property Value() As Integer
        Get
            Return intValue
        End Get
        Set(ByVal value As Integer)
            intValue = value
        End Set
    End Property
    Public Overridable ReadOnly Property SaveModeEnable() As Boolean Implements IDataValue.SaveModeEnable
        Get

            Return True
        End Get
    End Property


    Public Overridable ReadOnly Property DataTypeIs() As StageDatabaseItem.DataType Implements IDataValue.DataTypeIs
        Get
            Return StageDatabaseItem.DataType.Int
        End Get
    End Property

    Public Overridable Function GetData() As Object Implements IDataValue.GetData
        Return intValue
    End Function

    ''' <summary>
    ''' Reads the value line, then an optional [e] marker, a count and that many integer lines; any
    ''' conversion failure is swallowed by the empty Catch, keeping whatever was read before it.
    ''' </summary>
    Public Overridable Sub InputLoadStr(ByVal str As String) Implements IDataValue.InputLoadStr
        Dim sR As New System.IO.StringReader(str)

        Try
            intValue = sR.ReadLine

            Dim tmpCmd As String

            tmpCmd = sR.ReadLine

            If (tmpCmd = CMD_ENUM) Then
                Dim addrCount As Integer = CInt(sR.ReadLine)
                EnumDataBaseAddr = New CounterList(Of Integer)

                For I = 0 To addrCount - 1
                    EnumDataBaseAddr.add(CInt(sR.ReadLine))
                Next

            End If

        Catch

        End Try

    End Sub

    Public Overridable Function MakeInstance() As IDataValue Implements IDataValue.MakeInstance
        Return New StageData_Int
    End Function

    ''' <summary>
    ''' Produces the value alone, or the value followed by [e], the count and each entry; for
    ''' example 7 with entries 3 and 9 gives 7, [e], 2, 3, 9 on separate lines with no trailing line
    ''' break.
    ''' </summary>
    Public Overridable Function OutputSaveStr() As String Implements IDataValue.OutputSaveStr
        Dim tmpStr As String = ""
        tmpStr &= intValue

        If (EnumDataBaseAddr IsNot Nothing) AndAlso (EnumDataBaseAddr.Count > 0) Then
            tmpStr &= vbCrLf & CMD_ENUM & vbCrLf & EnumDataBaseAddr.Count

            For I = 0 To EnumDataBaseAddr.Count - 1
                tmpStr &= vbCrLf & EnumDataBaseAddr(I)
            Next

        End If


        Return tmpStr
    End Function


    ''' <summary>
    ''' Value is converted implicitly to Integer, so a non-numeric object throws here.
    ''' </summary>
    Public Overridable Sub SetData(ByVal Value As Object) Implements IDataValue.SetData
        intValue = Value
    End Sub

    Public Overrides Function ToString() As String Implements IDataValue.ToString
        Return "整数値：" & intValue
    End Function
    ''' <summary>
    ''' Always reports 1, the same number as VALUE_ID; the setter ignores its argument, and derived
    ''' classes override this with their own type number.
    ''' </summary>
    Public Overridable Property ID() As Integer Implements IManageListItem.ID
        Get
            Return 1
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public Overridable ReadOnly Property Name() As String Implements IDataValue.Name
        Get
            Return "整数値"
        End Get
    End Property

    Public Overridable ReadOnly Property DataReferenceIs() As StageDatabaseItem.DataRef Implements IDataValue.DataReferenceIs
        Get
            Return StageDatabaseItem.DataRef.Value
        End Get
    End Property

    Public Overridable Function DeepClone() As IDataValue Implements IDataValue.DeepClone
        ' MemberwiseClone copies intValue and the flag; the address list is then rebuilt entry by
        ' entry so the clone can change it independently.
        Dim tmpClone As StageData_Int = CType(Me.MemberwiseClone, StageData_Int)

        If (EnumDataBaseAddr IsNot Nothing) Then
            tmpClone.EnumDataBaseAddr = New CounterList(Of Integer)

            For I = 0 To EnumDataBaseAddr.Count - 1
                tmpClone.EnumDataBaseAddr.add(EnumDataBaseAddr(I))
            Next

        End If

        Return tmpClone
    End Function

    Public Overridable Function ThisType() As System.Type Implements IDataValue.ThisType
        Return Me.GetType

    End Function

    Public Overridable ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode Implements IDataValue.DataEditModeIs
        Get
            Return EventParameter.EditEventItem.ParamEditMode.Text
        End Get
    End Property

End Class
