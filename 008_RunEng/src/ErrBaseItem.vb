''' <summary>
''' Holds one error description: a title in Name, a message, an integer code used as the list ID,
''' optional advice text, and the EventList it was raised from, which stays Nothing until assigned.
''' The equality operators compare these field by field, so two separately built items can be
''' matched.
''' </summary>
Public Class ErrBaseItem : Implements IManageListItem
    Private lName As String
    Private lMessage As String
    Private lID As Integer
    Private lAdvice As String

    Private lsenderEventList As EventList

    Public Property SenderEventList() As EventList
        Get
            Return lsenderEventList
        End Get
        Set(ByVal value As EventList)
            lsenderEventList = value
        End Set
    End Property

    Public Property Advice() As String
        Get
            Return lAdvice
        End Get
        Set(ByVal value As String)
            lAdvice = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return lMessage
        End Get
        Set(ByVal value As String)
            lMessage = value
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

    Public Property Name() As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property

    ''' <summary>
    ''' True only when the name, message, code and advice are equal and both items point to the same
    ''' EventList instance; the event list is compared by reference, not by content. Both operands
    ''' must be objects, since their fields are read without a Nothing check.
    ''' </summary>
    Public Shared Operator =(ByVal c1 As ErrBaseItem, ByVal c2 As ErrBaseItem) As Boolean
        Dim val As Boolean = False
        If c1.Name = c2.Name And _
            c1.Message = c2.Message And _
            c1.lID = c2.lID And _
            c1.lAdvice = c2.lAdvice And _
            c1.lsenderEventList Is c2.lsenderEventList Then
            val = True
        End If
        Return val
    End Operator

    ''' <summary>
    ''' Exact negation of =: true as soon as any one field differs.
    ''' </summary>
    Public Shared Operator <>(ByVal c1 As ErrBaseItem, ByVal c2 As ErrBaseItem) As Boolean
        Dim val As Boolean = False
        If c1.Name <> c2.Name Or _
            c1.Message <> c2.Message Or _
            c1.lID <> c2.lID Or _
            c1.lAdvice <> c2.lAdvice Or _
            c1.lsenderEventList IsNot c2.lsenderEventList Then
            val = True
        End If
        Return val
    End Operator

    ''' <summary>
    ''' Advice defaults to an empty string, which the error form treats as having no advice.
    ''' </summary>
    Public Sub New(ByVal setName As String, ByVal setMessage As String, ByVal setID As Integer, Optional ByVal setAdvice As String = "")
        lName = setName
        lMessage = setMessage
        lID = setID
        lAdvice = setAdvice
    End Sub

End Class
