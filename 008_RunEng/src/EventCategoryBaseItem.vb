''' <summary>
''' Pairs a display name and numeric ID with an image index and a child EventCategoryBase
''' collection, so one entry can both show in a list and hold its own subcategories. The constructor
''' sets only the name and ID. ImageIndex starts at 0, and Item starts as a new empty collection, so
''' children can be added to it immediately.
''' </summary>
Public Class EventCategoryBaseItem
    Implements IManageListItem

    Sub New(ByVal setName As String, ByVal setID As Integer)
        lName = setName
        lID = setID
    End Sub

    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
          lID = value
        End Set
    End Property
    Private lID As Integer

    Public Property ImageIndex() As Integer
        Get
            Return lImageIndex
        End Get
        Set(ByVal value As Integer)
            lImageIndex = value
        End Set
    End Property
    Private lImageIndex As Integer = 0

    Public Property Item() As EventCategoryBase
        Get
            Return lItem
        End Get
        Set(ByVal value As EventCategoryBase)
            lItem = value
        End Set
    End Property
    Private lItem As New EventCategoryBase

    Public Overloads Property Name() As String
        Get
            Return lName
        End Get
        Set(ByVal Value As String)
            lName = Value
        End Set
    End Property
    Private lName As String
End Class
