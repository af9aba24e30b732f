' Holds the child StageDatabase objects of one parent database in an ItemManageList. When a child
' is added, AddItem sets the child's ParentDataBase to the stored parent and gives it a new ID
' from SetID, unless the add asks to keep its ID. The parent comes from the constructor and can be
' replaced later with SetParentDataBase.
Imports CommonProc

Public Class ChildList
    Inherits ItemManageList(Of StageDatabase)
    Private ParentDatabase As StageDatabase

    Public flgLoading As Boolean = False

    Public Sub New(ByVal setParentBase As StageDatabase)

        ParentDatabase = setParentBase

    End Sub

    Public Sub SetParentDataBase(ByVal setParentBase As StageDatabase)
        ParentDatabase = setParentBase
    End Sub

    ''' <summary>
    ''' 子データベースを並び順(0～Count-1)で返します。呼び出し側は位置で子を辿るため、
    ''' IDでの探索は SearchIDItem を使います。
    ''' </summary>
    Default Public Shadows Property Item(ByVal Index As Integer) As StageDatabase
        Get
            Return MyBase.Item(Index)
        End Get
        Set(ByVal value As StageDatabase)
            MyBase.Item(Index) = value
        End Set
    End Property

    Public Overrides Sub AddItem(ByVal e As AddItemEventArgs)

        ' While flgLoading is True, both the parent link and the ID assignment are skipped, so
        ' added children keep whatever values they already carry.
        If flgLoading = True Then
            Return
        End If

        Item(e.Index).ParentDataBase = ParentDatabase
        If e.IDChangeDisable = False Then
            Item(e.Index).ID = SetID()
        End If

    End Sub

End Class
