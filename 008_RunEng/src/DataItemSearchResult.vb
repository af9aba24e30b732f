' Collects search hits, each pairing a found StageDatabaseItem with a DataItemParents list of
' StageDatabase objects. DataItemParents can be copied with Clone, which relies on
' MemberwiseClone, so only its fields are copied and any reference-type field, such as an inner
' collection, stays shared with the original.
Imports CommonProc

Public Class DataItemSearchResult
    Inherits CounterList(Of DataItemSearchResultItem)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores the given parents object by reference, without copying it, so later changes to that
    ''' list also show in this result; pass a Clone to keep a snapshot.
    ''' </summary>
    Public Overloads Sub Add(ByVal setItem As StageDatabaseItem, ByVal setParents As DataItemParents)
        Add(New DataItemSearchResultItem(setItem, setParents))
    End Sub
End Class

Public Class DataItemSearchResultItem

    Private lItem As StageDatabaseItem
    Public ReadOnly Property Item() As StageDatabaseItem
        Get
            Return lItem
        End Get
    End Property

    Private lParents As DataItemParents
    Public ReadOnly Property Parents() As DataItemParents
        Get
            Return lParents
        End Get
    End Property

    Public Sub New(ByVal setItem As StageDatabaseItem, ByVal setParents As DataItemParents)

        lItem = setItem
        lParents = setParents

    End Sub

End Class

Public Class DataItemParents

    Inherits CounterList(Of StageDatabase)
    Implements ICloneable

    Public Sub New()

    End Sub

    ''' <summary>
    ''' DirectCast throws InvalidCastException if CloneMy returns anything other than a
    ''' DataItemParents.
    ''' </summary>
    Public Overloads Function Clone() As DataItemParents
        Return DirectCast(CloneMy(), DataItemParents)
    End Function

    ''' <summary>
    ''' This is private, so callers outside the class reach it only through ICloneable or through
    ''' the typed Clone above.
    ''' </summary>
    Private Overloads Function CloneMy() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

End Class
