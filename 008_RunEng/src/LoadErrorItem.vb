''' <summary>
''' One load error: a short title and its detailed information, both fixed by the constructor and
''' read-only afterwards; frmInputError lists the titles and shows the information.
''' </summary>
Public Class LoadErrorItem
    Private lTitle As String
    Private lInformation As String

    Public ReadOnly Property Information() As String
        Get
            Return lInformation
        End Get
    End Property
    Public ReadOnly Property Title() As String
        Get
            Return lTitle
        End Get
    End Property

    Public Sub New(ByVal setTitle As String, ByVal setInfo As String)
        lTitle = setTitle
        lInformation = setInfo
    End Sub
End Class
