''' <summary>
''' Holds one key binding: a display name, a Windows Forms key code, free description text, and an
''' ID. All properties are plain stores with no checks.
''' </summary>
Public Class KeyDataBaseItem
    Implements IManageListItem

    Private lID As Integer

    Private lName As String
    Private lKey As Windows.Forms.Keys
    Private lInformation As String

    ''' <summary>
    ''' The ID given here is replaced when the item goes through KeyDataBase.Add with an item
    ''' argument.
    ''' </summary>
    Public Sub New(ByVal setId As Integer)
        lID = setId
    End Sub
    Public Property Name() As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property

    Public Property KeyInformation() As String
        Get
            Return lInformation
        End Get
        Set(ByVal value As String)
            lInformation = value
        End Set
    End Property

    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property

    Public Property KeyCode() As Windows.Forms.Keys
        Get
            Return lKey
        End Get
        Set(ByVal value As Windows.Forms.Keys)
            lKey = value
        End Set
    End Property

End Class
