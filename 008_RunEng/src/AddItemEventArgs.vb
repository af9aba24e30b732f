''' <summary>
''' Passed to ItemManageList.AddItem after an item is added: the list position it was stored at, and
''' whether its ID is to be kept from changing.
''' </summary>
Public Class AddItemEventArgs
    Dim lIndex As Integer
    Dim flgIDChangeDisable As Boolean = False

    '項目のIDを変換するのを禁止するかを取得します
    Public ReadOnly Property IDChangeDisable() As Boolean
        Get
            Return flgIDChangeDisable
        End Get
    End Property
    '新しい項目が格納されたIndexを取得します
    Public ReadOnly Property Index() As Integer
        Get
            Return lIndex
        End Get
    End Property
    Public Sub New(ByVal setIndex As Integer, ByVal setIDDisable As Boolean)
        lIndex = setIndex
        flgIDChangeDisable = setIDDisable
    End Sub
End Class
