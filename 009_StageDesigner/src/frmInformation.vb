''' <summary>
''' Displays a page from a URL in a browser and records which of two buttons closed the form. Each
''' button stores OK or Cancel in PushedButton before closing, so the caller reads the result after
''' the form is gone. Closing it any other way leaves the default 0.
''' </summary>
Public Class frmInformation
    ''' <summary>押されたボタンの値。</summary>
    Public Enum Buttons
        ''' <summary>押されたボタンはOK、はい。</summary>
        OK = 1

        ''' <summary>押されたボタンはキャンセル。</summary>
        Cancel
    End Enum

    ''' <summary>表示するヘルプのURL。</summary>
    Private lUrl As String

    Private lPushedButton As Buttons ' 押されたボタン

    ''' <summary>どのボタンが押されたか。</summary>
    Public ReadOnly Property PushedButton() As Buttons
        Get
            Return lPushedButton
        End Get
    End Property

    ''' <summary>表示するURL</summary>
    Public Property ShowHelpURL() As String
        Get
            Return WebBrowser1.Url.ToString
        End Get
        Set(ByVal Value As String)
            ' System.Uri throws for a relative or malformed address.
            WebBrowser1.Url = New System.Uri(Value)
        End Set
    End Property

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        lPushedButton = Buttons.OK
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        lPushedButton = Buttons.Cancel
        Me.Close()
    End Sub

End Class
