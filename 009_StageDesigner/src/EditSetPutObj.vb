''' <summary>
''' When a placed object is selected, the tag box is filled with that object's trace tag, and SetTag
''' returns the box's current text.
''' </summary>
Public Class EditSetPutObj

    Public Sub New()
        InitializeComponent()

    End Sub

    Public ReadOnly Property SetTag() As String
        Get
            Return txtTag.Text
        End Get
    End Property

    Protected Overrides Sub SetupForm()
        MyBase.SetupForm()
    End Sub

    Public Overrides Sub OnSelectedPutItem()
        MyBase.OnSelectedPutItem()
        If SelectedPutObj IsNot Nothing Then
            txtTag.Text = SelectedPutObj.TraceTag
        End If
    End Sub

End Class
