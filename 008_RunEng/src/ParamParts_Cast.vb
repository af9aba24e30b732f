' Sorts values into the ValMode categories used by parameter parts: numeric text is Dbl when it
' contains a decimal point and Int otherwise, and a stored data value is sorted by its data type.
Option Strict On
Option Explicit On
Option Infer Off
Public Class ParamParts_Cast
    Public enum ValMode
        '0~99
        Int = 0
        Dbl = 1
        Other = 2
        '<=UpIntToFlag()で処理しないデータタイプはここに入れる。
        EnumVal = 3
    End Enum
    ''' <summary>
    ''' Only the presence of "." matters, so "3.0" gives Dbl, "-12" gives Int, and empty or
    ''' non-numeric text also gives Int.
    ''' </summary>
    Public Shared Function GetDataTypeFromVal(ByVal setStr As String) As ValMode
        Dim result As ValMode = ValMode.Int
        For i As Integer = 0 To setStr.Length - 1
            If setStr(i) = "." Then
                result = ValMode.Dbl
                Exit For
            End If
        Next
        Return result
    End Function
    Public Shared Function GetDataTypeFromDataItem(ByVal setDataVal As IDataValue) As ValMode
        Select Case setDataVal.DataTypeIs
            Case StageDatabaseItem.DataType.Int
                Return ValMode.Int
            Case StageDatabaseItem.DataType.Dbl
                Return ValMode.Dbl
            Case StageDatabaseItem.DataType.Str
                Return ValMode.Other
            Case StageDatabaseItem.DataType.Bool
                Return ValMode.Other
            Case Else
                Return ValMode.Other
        End Select
    End Function
End Class
