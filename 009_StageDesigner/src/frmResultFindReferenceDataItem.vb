' Shows the results of a reference search for a data item in a list view and can copy them to the
' clipboard as text. The constructor stores the result list and fills the list view; the clipboard
' handler walks the same stored list again. Each row shows the event start item, the name of the
' event's run object, the line number, and the object name or a placeholder.
Imports RunEng

Public Class frmResultFindReferenceDataItem
    ''' <summary>
    ''' Kept so the clipboard copy builds its text from the same results shown in the list.
    ''' </summary>
    Private lReferenceList As CounterList(Of ReferenceDataItemFindResult)

    Public Sub New( _
        ByVal setReferenceList As CounterList(Of ReferenceDataItemFindResult) _
    )
        InitializeComponent()

        lReferenceList = setReferenceList
        ' Must run after InitializeComponent, because it adds rows to lstResult.
        MakeList()
    End Sub

    Private Sub MakeList()
        For Each rList As ReferenceDataItemFindResult In lReferenceList
            Dim lvi As New ListViewItem
            With rList
                lvi.Text = .FindEventStartItem.Name
                ' Finds the event by the command's EventID and shows its run object's name; this
                ' lookup is not inside a Try, unlike the clipboard copy.
                lvi.SubItems.Add(EventEngine.EventDB.SearchIDItem(.FindEventCommand.EventID).RunEventObject.Name)
                lvi.SubItems.Add(rList.LineNumber)
                ' A result with no object is shown with a fixed placeholder, so every row fills
                ' the fourth column.
                If Not .FindObject Is Nothing Then
                    lvi.SubItems.Add(.FindObject.Name)
                Else
                    lvi.SubItems.Add("（イベントブロックより）")
                End If
            End With
            Me.lstResult.Items.Add(lvi)
        Next
    End Sub

    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnClipBrd_Click(sender As Object, e As System.EventArgs) Handles btnClipBrd.Click
        Dim setText As String = ""
        Try
            For Each rList As ReferenceDataItemFindResult In lReferenceList
                With rList
                    If Not .FindObject Is Nothing Then
                        ' Gives one line such as object name⇒start item⇒run object name followed
                        ' by the line number in brackets.
                        setText &= "ｵﾌﾞｼﾞｪｸﾄ名:" & .FindObject.Name & "⇒" & .FindEventStartItem.Name & "⇒" & EventEngine.EventDB.SearchIDItem(.FindEventCommand.EventID).RunEventObject.Name & "（行:" & rList.LineNumber & "）"
                    Else
                        setText &= .FindEventStartItem.Name & "⇒" & EventEngine.EventDB.SearchIDItem(.FindEventCommand.EventID).RunEventObject.Name & "（行:" & rList.LineNumber & "）"
                    End If
                    setText &= ControlChars.CrLf
                End With
            Next

            ' The Try covers both the loop and the clipboard call, so any failure shows the error
            ' box and nothing is copied.
            Clipboard.SetText(setText)
            MessageBox.Show("検索結果をクリップボードにコピーしました。", _
                           "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch
            MessageBox.Show("処理に失敗しました。", _
                           "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub chkTopMost_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkTopMost.CheckedChanged
        ' Keeps the window above others while the box is checked.
        Me.TopMost = Me.chkTopMost.Checked
    End Sub
End Class
