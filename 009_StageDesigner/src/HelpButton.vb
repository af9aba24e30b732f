''' <summary>
''' A flat, borderless 19×19 button that shows only the help image. Its Text override always returns
''' an empty string and ignores assignments, so no caption appears whatever the constructor or
''' designer sets. OnClick first runs the base handling, so Click subscribers see the click first,
''' and then calls ShowHelp. ShowHelp opens a non-modal frmHelpDiag for OpenHelpFileName only when
''' the name is not empty; a Nothing name also compares equal to "" in VB. Each click opens another
''' window.
''' </summary>
Public Class HelpButton
    Inherits Button

#Region "メンバー変数"
    Private lOpenHelpFileName As String

#End Region


    Public Sub New()

        Me.BackColor = Color.Transparent
        Me.Image = My.Resources.Help
        Me.ImageAlign = ContentAlignment.MiddleCenter
        Me.Text = ""
        Me.FlatStyle = FlatStyle.Flat
        Me.ForeColor = Color.Transparent
        Me.Width = 19
        Me.Height = 19

        FlatAppearance.BorderSize = 0

    End Sub

#Region "プロパティ"
    Property OpenHelpFileName() As String
        Get
            Return lOpenHelpFileName
        End Get
        Set(value As String)
            lOpenHelpFileName = value
        End Set
    End Property
#End Region
    Public Overrides Property Text() As String
        Get
            '説明文表示を無効とするため、空白を返す
            Return ""
        End Get
        Set(value As String)
        End Set
    End Property

    Public Sub ShowHelp()
        Dim f_OpenHelp As Boolean

        f_OpenHelp = False
        If Me.OpenHelpFileName <> "" Then
            f_OpenHelp = True
        End If

        If f_OpenHelp = True Then
            Dim HelpWin = New frmHelpDiag(OpenHelpFileName)

            HelpWin.Show()


        End If
    End Sub
    Protected Overrides Sub OnClick(e As System.EventArgs)
        MyBase.OnClick(e)

        Call ShowHelp()
    End Sub



End Class
