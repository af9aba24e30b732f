''' <summary>
''' Holds the converters that upgrade saved command text and dispatches to them by class name.
''' RegistrationManageItem must fill the list first; ConvertCmd then runs the converter whose
''' ClassName matches.
''' </summary>
Public Class FileVerManage
    Inherits CounterList(Of IFileVerManageItem)
    Public Sub RegistrationManageItem()
        ' Returning when items exist keeps repeated calls from adding duplicate converters.
        If Count > 0 Then
            Exit Sub
        End If
        With Me
            .Add(New ConvItem_StageEvent_ObjectInheritsVer2)
            .Add(New ConvItem_StageEvent_ObjectPositionFromConnectPoint)


            .Add(New ConvItem_StageEvent_ObjectInheritsVer2_1)

            .Add(New ConvItem_StageEvent_ObjectInherits)

        End With
    End Sub
    Public Function ConvertCmd(ByVal className As String, ByVal cmdVer As String, ByVal cmd As String) As String
        Dim tmpStr As String = ""
        ' All items are scanned. With no match the result is an empty string; with several matches
        ' the last one wins.
        For Each i In Me
            If i.ClassName = className Then
                tmpStr = i.ConvertVersion(cmdVer, cmd)
            End If
        Next
        Return tmpStr
    End Function
End Class
