''' <summary>
''' Shows in lblKey the key assigned to the shortcut named by ParentKey and Keyword. The text is
''' filled on Load, and the property setters do not refresh it, so UpdateText must be called again
''' after either changes.
''' </summary>
Public Class KeyItem
    Private lShortcutKeyword As String
    Private lShortcutParentKey As String

    Public Property Keyword() As String
        Get
            Keyword = lShortcutKeyword
        End Get
        Set(ByVal value As String)
            lShortcutKeyword = value
        End Set
    End Property

    Public Property ParentKey() As String
        Get
            ParentKey = lShortcutParentKey
        End Get
        Set(ByVal value As String)
            lShortcutParentKey = value
        End Set
    End Property


    Private Sub KeyItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateText()
    End Sub

    Public Sub UpdateText()
        Try
            ' The lookup result is cast to Keys so ToString gives the key's name; any failure
            ' shows "*" instead.
            lblKey.Text = CType(EditInformation.SearchShortcutItem(lShortcutParentKey, lShortcutKeyword), Keys).ToString
        Catch ex As Exception
            lblKey.Text = "*"
        End Try
    End Sub
End Class
