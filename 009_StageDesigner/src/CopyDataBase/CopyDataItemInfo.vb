' Pairs a source database item with the copy made from it, so copying code can look up which new
' item replaced a given original.
Imports RunEng


Namespace CopyDataBase


    Public Class CopyDataItemInfo
        Private oldItem As StageDatabaseItem
        Private newItem As StageDatabaseItem
        Public ReadOnly Property oldDataItem() As StageDatabaseItem
            Get
                Return oldItem
            End Get
        End Property
        Public ReadOnly Property newDataItem() As StageDatabaseItem
            Get
                Return newItem
            End Get
        End Property

        ''' <summary>
        ''' Stores both references as given, without checks.
        ''' </summary>
        Public Sub New(setOldItem As StageDatabaseItem, setNewItem As StageDatabaseItem)
            oldItem = setOldItem
            newItem = setNewItem
        End Sub
    End Class

End Namespace
