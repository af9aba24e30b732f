''' <summary>
''' A list of event entries keyed by ID. The one-argument Add takes its ID from the inherited SetID.
''' The other Add searches for sId first: if it is absent, it adds an entry with the given
''' ShowEventTool flag and returns -1. Otherwise it shows an error dialog, adds nothing, and returns
''' the search result.
''' </summary>
Public Class EventDataBase
    Inherits ItemManageList(Of EventDBItem)
    Public Sub New()

    End Sub
    Public Overloads Sub Add(ByVal setItem As IStageEvent)
        MyBase.Add(New EventDBItem(SetID, setItem))

    End Sub

    Public Overloads Function Add(ByVal setItem As IStageEvent, ByVal sId As Integer, Optional ByVal setShowTool As Boolean = True) As Integer
        Dim bufId As Integer
        Dim bufIndex As Integer = 0
        bufId = SearchID(sId, 0, bufIndex)
        If bufId = -1 Then
            Dim newItem As EventDBItem = New EventDBItem(sId, setItem)
            newItem.ShowEventTool = setShowTool
            MyBase.Add(newItem)
        Else
            MessageBox.Show("内部エラー[EventDataBase_Add] イベントIDの重複 " + _
                            "ID:" + CStr(sId) + "  重複アイテムIndex:" + CStr(bufId) + "" + vbCrLf + _
                            "イベント系が正常に機能しない場合があります。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return bufId


    End Function

End Class
