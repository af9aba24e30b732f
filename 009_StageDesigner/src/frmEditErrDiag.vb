''' <summary>
''' Collects error entries and lists their titles in lstErr; picking a title shows that entry's
''' detail text in txtErrInfo. ErrList and the list box items are kept in step by position: each
''' AddErrItem overload appends to both, and ClearErr empties both along with the detail box.
''' ErrorExist is true once any entry has been added.
''' </summary>
Public Class frmEditErrDiag
    Private ErrList As New RunEng.CounterList(Of ErrDiagItem)

    Public Sub New(ByVal setTitle As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblTitle.Text = setTitle
    End Sub
    Public ReadOnly Property ErrorExist As Boolean
        Get
            If ErrList.Count > 0 Then Return True
            Return False
        End Get
    End Property
    Public Sub AddErrItem(ByVal ErrTitle As String, ByVal ErrInfo As String)
        ErrList.Add(New ErrDiagItem(ErrTitle, ErrInfo))
        UpdateList()
    End Sub
    Public Sub AddErrItem(ByVal setErrItem As ErrDiagItem)
        ErrList.Add(setErrItem)
        UpdateList()
    End Sub
    Private Sub UpdateList()
        ' Reads the last element, so this must run right after exactly one Add, or list box
        ' positions would stop matching ErrList positions.
        Dim temp As ErrDiagItem = ErrList(ErrList.Count - 1)
        lstErr.Items.Add(temp.ErrTitle)
    End Sub

    Private Sub lstErr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstErr.SelectedIndexChanged
        If lstErr.SelectedIndex >= 0 Then
            ' The selected list box index is used directly as the ErrList index; an index of -1,
            ' meaning nothing is selected, is skipped above.
            txtErrInfo.Text = ErrList(lstErr.SelectedIndex).ErrInformation
        End If
    End Sub

    Public Sub ClearErr()
        lstErr.Items.Clear() : ErrList.Clear() : txtErrInfo.Text = ""
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class

Public Class ErrDiagItem
    Private lErrTitle, lErrInformation As String
    Public ReadOnly Property ErrTitle As String
        Get
            Return lErrTitle
        End Get
    End Property
    Public ReadOnly Property ErrInformation As String
        Get
            Return lErrInformation
        End Get
    End Property
    ''' <summary>
    ''' When Information is omitted, the entry keeps a fixed message saying there is no error
    ''' information.
    ''' </summary>
    Public Sub New(ByVal setTitle As String, Optional Information As String = "エラー情報はありません。")
        lErrTitle = setTitle : lErrInformation = Information
    End Sub
End Class
