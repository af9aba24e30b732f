' Holds a named enumeration: an integer ID required by IManageListItem, a name, and an
' ItemManageList of StageDataEnumItem values.
Imports CommonProc

Public Class EnumListItem
    Implements IManageListItem

    Private lID As Integer
    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property

    Private lName As String
    Public Property Name() As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property

    Private lItem As ItemManageList(Of StageDataEnumItem)
    Public Property Item() As ItemManageList(Of StageDataEnumItem)
        Get
            Return lItem
        End Get
        Set(ByVal value As ItemManageList(Of StageDataEnumItem))
            lItem = value
        End Set
    End Property

    ''' <summary>
    ''' ID is not set here, so it stays 0 until it is assigned through the ID property.
    ''' </summary>
    Public Sub New(ByVal setName As String, ByVal setItem As ItemManageList(Of StageDataEnumItem))
        lName = setName
        lItem = setItem
    End Sub

    ''' <summary>
    ''' Leaves Name and Item as Nothing and ID as 0, so callers must set them before use.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
