' Bundles a line number, a map object, an event list ID and a placement name into one list entry,
' filled by the constructor and left as public writable fields.
Imports RunEng.GlobalConst

''' <summary>
''' オブジェクト配置コマンド リスト用クラス
''' </summary>
Public Class ReserveNextPointItem
    Public LineNumber As Integer
    Public ObjectInfo As RunEng.MapObjects
    Public EventListID As Integer

    Public PutObjName As String

    ''' <summary>
    ''' Stores each argument without checks, so a Nothing object or name is kept as is.
    ''' </summary>
    Public Sub New(ByVal setLine As Integer, ByVal setObj As RunEng.MapObjects, ByVal setListID As Integer, ByVal setPutObjName As String)
        LineNumber = setLine
        ObjectInfo = setObj
        EventListID = setListID
        PutObjName = setPutObjName
    End Sub
End Class
