' Shows one ErrBaseItem to the user, with its message as the heading, its name in the window
' title, and a text report that can be copied to the clipboard. The report is built once in the
' constructor from the error and from the EventList that was running, if any.
Imports System.Text

Public Class frmErrorInformation
    Private lErrItem As ErrBaseItem
    Private lRunEventList As EventList
    
    Private lSetErrInfoText As String

    ''' <summary>
    ''' Fields are set after InitializeComponent so the controls exist when SetupForm fills them.
    ''' </summary>
    Public Sub New(ByVal setErrorItem As ErrBaseItem, ByVal setEventList As EventList)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lErrItem = setErrorItem
        lRunEventList = setEventList
        SetupForm()

    End Sub
    Private Sub SetupForm()
        lblTitle.Text = lErrItem.Message
        Me.Text = "エラー - " & lErrItem.Name
        MakeErrorMessage()
        txtErrInformation.Text = lSetErrInfoText

    End Sub

    Private Sub MakeErrorMessage()
        Dim sb As New StringBuilder
        With sb
            .AppendLine("エラータイトル：")
            .AppendLine(lErrItem.Message)
            .AppendLine("")
            .AppendLine("発生場所：")
            ' Without an event list, the location lines are replaced by one note, written with
            ' Append and ended by the blank line that follows.
            If lRunEventList IsNot Nothing Then
                .Append("   発生マップ -> ")
                .AppendLine(lRunEventList.Map.FileName)

                .Append("   発生オブジェクト -> ")
                .AppendLine(lRunEventList.PutObject.ObjectInformation.Name)

                .Append("   行番号　-> ")
                .AppendLine(lRunEventList.NowRunLine)

                .Append("   発生イベント開始条件 -> ")
                .AppendLine(lRunEventList.ListName)
            Else
                .Append("   発生場所を特定できませんでした")
            End If

            .AppendLine("")
            .AppendLine("エラーアドバイス：")
            ' An Advice of Nothing also compares equal to an empty string here, so it too gets the
            ' placeholder.
            If lErrItem.Advice <> "" Then
                .AppendLine(lErrItem.Advice)
            Else
                .AppendLine("（アドバイス情報はありません。）")
            End If
        End With

        lSetErrInfoText = sb.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    <STAThread()> _
    Private Sub btnCopyErrInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyErrInfo.Click
        ' Copies the same text shown in the box, as built by MakeErrorMessage.
        Clipboard.SetText(lSetErrInfoText)
        MessageBox.Show("エラー情報をクリップボードにコピーしました。", "コピー", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
End Class
