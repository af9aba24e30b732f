''' <summary>
''' Dialog that asks how imported objects should be handled when they conflict or share a name, and
''' whether to connect or skip. On load it restores the previous radio selections from My.Settings.
''' OK calls SetFlag, which turns the radios into a ConflictMode, a SameNameMode and a connect flag
''' and writes the choices back to settings. The caller reads the read-only properties after the
''' dialog closes. On Cancel those fields keep their default values.
''' </summary>
Public Class frmSetConflictMode_ObjIO

    Private setConflictMode As ConflictMode
    Private setSameNameMode As SameNameMode
    Private setConnectMode As Boolean

    ' Whether the caller allows the skip choice to be changed.
    Private skipSettingAllowed As Boolean


    ''' <summary>
    ''' inputName is shown in the same-name group caption. The skip flag is kept so the RadioButton1
    ''' handler can apply it again later.
    ''' </summary>
    Public Sub New(ByVal inputName As String, ByVal flgSkipSettingMode As Boolean)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        grpSameName.Text = "同一名称の" & inputName & "が取り込まれようとしたとき"
        skipSettingAllowed = flgSkipSettingMode
        grpSkip.Enabled = flgSkipSettingMode

    End Sub


    Public ReadOnly Property SkipConnectIs() As Boolean
        Get
            Return setConnectMode
        End Get
    End Property

    Public ReadOnly Property ConflictModeIs() As ConflictMode
        Get
            Return setConflictMode
        End Get
    End Property

    Public ReadOnly Property SameNameModeIs() As SameNameMode
        Get
            Return setSameNameMode
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' SetFlag runs before Close, so the properties hold the user's choice when the caller
        ' reads them.
        SetFlag()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each conflict radio gives one mode pair. For example, rdoSameIsIgnore gives
    ''' SameBlockIsIgnore with SameNameMode.All.
    ''' </summary>
    Private Sub SetFlag()

        ' フラグの設定
        If rdoCheck.Checked = True Then
            setConflictMode = ConflictMode.Check
            setSameNameMode = SameNameMode.Check

        ElseIf rdoSameCheck.Checked = True Then
            setConflictMode = ConflictMode.Check
            setSameNameMode = SameNameMode.All

        ElseIf rdoSameIsIgnore.Checked = True Then
            setConflictMode = ConflictMode.SameBlockIsIgnore
            setSameNameMode = SameNameMode.All

        Else
            ' This branch is reached when RadioButton1 is checked or no conflict radio is checked.
            setConflictMode = ConflictMode.AllInput
            setSameNameMode = SameNameMode.All

        End If

        If rdoConnect.Checked = True Then
            setConnectMode = True
        Else
            setConnectMode = False
        End If

        ' コンフリクト設定の保存
        If rdoSameCheck.Checked = True Then
            My.Settings.InputObj_ConflictMode = 1

        ElseIf rdoSameIsIgnore.Checked = True Then
            My.Settings.InputObj_ConflictMode = 2

        ElseIf RadioButton1.Checked = True Then
            My.Settings.InputObj_ConflictMode = 3

        Else
            My.Settings.InputObj_ConflictMode = 0

        End If

        ' Skip設定の保存
        If rdoDisconnect.Checked = True Then
            My.Settings.InputObj_SkipMode = 1
        ElseIf rdoConnect.Checked = True Then
            My.Settings.InputObj_SkipMode = 0
        End If

    End Sub

    ' フォームがロードされるとき
    Private Sub frmSetConflictMode_ObjIO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' コンフリクト設定の初期設定
        Dim confModeDefault As Integer
        confModeDefault = My.Settings.InputObj_ConflictMode

        ' Any stored value other than 1 to 3, including 0, falls back to rdoCheck.
        Select Case confModeDefault
            Case 1
                rdoSameCheck.Checked = True
            Case 2
                rdoSameIsIgnore.Checked = True
            Case 3
                RadioButton1.Checked = True
            Case Else
                rdoCheck.Checked = True
        End Select

        ' Skip設定の初期設定
        Dim skipModeDefault As Integer
        skipModeDefault = My.Settings.InputObj_SkipMode

        ' Any value other than 1 selects rdoConnect.
        If skipModeDefault = 1 Then
            rdoDisconnect.Checked = True
        Else
            rdoConnect.Checked = True
        End If

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' The skip group is enabled only when the caller allowed it and RadioButton1 is unchecked.
        ' Because Load can check RadioButton1, this handler can also run while the form loads.
        grpSkip.Enabled = skipSettingAllowed AndAlso Not (RadioButton1.Checked)
    End Sub
End Class
