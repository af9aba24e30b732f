''' <summary>
''' Holds one RunEng.StageDatabaseItem, fixed by the constructor and readable only through
''' EditDataItem, so handlers receiving it cannot replace the item.
''' </summary>
Public Class AcceptEditEventArgs

    Private lEditDataItem As RunEng.StageDatabaseItem
    Public ReadOnly Property EditDataItem() As RunEng.StageDatabaseItem
        Get
            Return lEditDataItem
        End Get
    End Property

    Public Sub New(setDataItem As RunEng.StageDatabaseItem)
        lEditDataItem = setDataItem
    End Sub

End Class
