' Event argument classes for the copy tools. Each carries a newly created item or group and the
' database it was added to, and is read-only after construction.
Imports RunEng

Namespace CopyDataBase
Public Class MadeDataItemEventArgs

    Private lItem As StageDatabaseItem
    Private lParent As StageDatabase

    Public ReadOnly Property Item As StageDatabaseItem
        Get
            Return lItem
        End Get
    End Property

    Public ReadOnly Property Parent As StageDatabase
        Get
            Return lParent
        End Get
    End Property

    Public Sub New(ByVal setItem As StageDatabaseItem, ByVal setParent As StageDatabase)
        lItem = setItem
        lParent = setParent
    End Sub
End Class

''' <summary>
''' ChildBase is the new group; Parent is the database it was added under, which is the dest passed
''' to MakeChildBase.
''' </summary>
Public Class MadeDatabaseEventArgs

    Private lChild As StageDatabase
    Private lParent As StageDatabase

    Public ReadOnly Property ChildBase As StageDatabase
        Get
            Return lChild
        End Get
    End Property

    Public ReadOnly Property Parent As StageDatabase
        Get
            Return lParent
        End Get
    End Property

    Public Sub New(ByVal setChild As StageDatabase, ByVal setParent As StageDatabase)
        lChild = setChild
        lParent = setParent
    End Sub
End Class
End Namespace
