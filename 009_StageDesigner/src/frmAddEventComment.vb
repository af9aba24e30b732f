''' <summary>
''' Collects a multi-line comment. OK copies each line of the text box, in order, into
''' CommentLineList, then closes with DialogResult.OK. The caller can read that list or the raw text
''' through Comment.
''' </summary>
Public Class frmAddEventComment
    Private setCommentLineList As New RunEng.CounterList(Of String)

    Public ReadOnly Property CommentLineList() As RunEng.CounterList(Of String)
        Get
            Return setCommentLineList
        End Get
    End Property

    Public ReadOnly Property Comment() As String
        Get
            Return txtComment.Text
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim setIdx As Integer

        Me.DialogResult = Windows.Forms.DialogResult.OK

        'コメントリストの追加
        For setIdx = 0 To txtComment.Lines.Length - 1
            ' Blank lines between text lines are kept as empty strings. The list is appended to
            ' and never cleared here.
            setCommentLineList.Add(txtComment.Lines(setIdx))
        Next

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
