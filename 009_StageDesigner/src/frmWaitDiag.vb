''' <summary>
''' Shows a centred progress window whose labels follow a WaitDiagShowInfo. The constructor installs
''' its own methods as that object's callbacks. Each callback then uses Invoke to pass the new value
''' to the form's UI thread before lblText or lblValue is set.
''' </summary>
Public Class frmWaitDiag

    Public Delegate Sub setMsgDlg(ByVal setMsg As String)

    Public Delegate Sub setValDlg(ByVal setVal As Integer)
    Private WithEvents showInfo As WaitDiagShowInfo

    Public Sub New(ByVal setInfo As WaitDiagShowInfo)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.StartPosition = FormStartPosition.CenterScreen
        setInfo.ChangeMessage = New WaitDiagShowInfo.ChangeMsg(AddressOf Me.showInfo_ChangeMessage)
        setInfo.ChangeValue = New WaitDiagShowInfo.ChangeVal(AddressOf Me.showInfo_ChangeValue)
        showInfo = setInfo

    End Sub

    Public Sub showInfo_ChangeValue(ByVal setVal As Integer)
        ' Invoke waits until the UI thread has run ChangeVal and needs the form's window handle to
        ' exist. The worker blocks for each update.
        Me.Invoke(New setValDlg(AddressOf Me.ChangeVal), New Object() {setVal})

    End Sub

    Public Sub showInfo_ChangeMessage(ByVal setMsg As String)
        Me.Invoke(New setMsgDlg(AddressOf Me.ChangeMsg), New Object() {setMsg})

    End Sub

    Private Sub ChangeMsg(ByVal setMsg As String)
        lblText.Text = setMsg
    End Sub

    Private Sub ChangeVal(ByVal Val As Integer)
        lblValue.Text = Val
    End Sub

    Private Sub frmWaitDiag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
