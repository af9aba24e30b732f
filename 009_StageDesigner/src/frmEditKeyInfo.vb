' Lets the user edit one key entry's name, comment and key code, then reports which button closed
' the form. The constructor either makes a new item or shows the fields of the given one. Clicking
' the set-key button arms capture, and the form's next KeyDown records that key. Nothing is
' written to the item until the finish button runs SetInfo, so callers should check PushedButton
' before relying on SetKeyItem.
Imports RunEng
''' <summary>
''' キー情報を編集するフォームです。
''' </summary>
Public Class frmEditKeyInfo

    '操作したボタンを返します。
    Public Enum Buttons
        OK
        Cancel
    End Enum

    Private lsetKeyInfo As KeyDataBaseItem
    ''' <summary>
    ''' Defaults to Cancel, so the form reports Cancel when closed any way other than the finish
    ''' button.
    ''' </summary>
    Private lPushedButton As Buttons = Buttons.Cancel

#Region "キー入力関連の定数/静的変数定義"
    ''' <summary>
    ''' キーの設定を行う時に表示するメッセージです。
    ''' </summary>
    Private Const MSG_KEY_SETTING As String = "設定したいキーを押してください。"

    ''' <summary>
    ''' キー設定待機中に、設定するキーボタンが押されたボタンに表示するメッセージです。
    ''' </summary>
    Private Const MSG_KEY_READY As String = "設定時はここを押してください。"

    ''' <summary>
    ''' キー設定が完了したときに、設定するキーボタンに表示するメッセージです。
    ''' </summary>
    Private Const MSG_KEY_ACCEPT As String = "設定されたキー : "

    ''' <summary>
    ''' キーが設定できた状態の色です。
    ''' </summary>
    Private setKeyAcceptColor As Color = Color.Aqua

    ''' <summary>
    ''' キー設定待機中の色です。
    ''' </summary>
    Private setKeyReadyColor As Color = Color.Red

    ''' <summary>
    ''' キー設定ボタンが押されたかどうか。
    ''' </summary>
    Private flgSetKey As Boolean = False

    ''' <summary>
    ''' キー設定で押されたキーです。OK 時に反映します。
    ''' </summary>
    Private capturedKeyCode As System.Windows.Forms.Keys

    ''' <summary>
    ''' キー設定でキーが押されたかどうか。
    ''' </summary>
    Private flgKeyCaptured As Boolean = False
#End Region


    Public Sub New(Optional ByVal setItem As KeyDataBaseItem = Nothing)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If setItem Is Nothing Then
            lsetKeyInfo = New KeyDataBaseItem(0)
        Else
            ' The passed item is kept rather than replaced, so SetInfo's writes land on the
            ' caller's own object.
            Me.lsetKeyInfo = setItem
            Me.txtKeyName.Text = Me.lsetKeyInfo.Name
            Me.txtComment.Text = Me.lsetKeyInfo.KeyInformation
            Me.btnSetKey.Text = MSG_KEY_ACCEPT & lsetKeyInfo.KeyCode.ToString
            Me.btnSetKey.BackColor = setKeyAcceptColor
        End If
    End Sub

    Public ReadOnly Property PushedButton As Buttons
        Get
            Return lPushedButton
        End Get
    End Property

    Public ReadOnly Property SetKeyItem() As KeyDataBaseItem
        Get
            Return lsetKeyInfo
        End Get
    End Property

    Private Sub btnFinish_Click( _
                              ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnFinish.Click

        lPushedButton = Buttons.OK
        ' This call must come after lPushedButton is set to OK, because SetInfo returns at once
        ' for any other button.
        SetInfo()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click( _
                              ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnCancel.Click

        lPushedButton = Buttons.Cancel
        ' SetInfo returns immediately here because the button is Cancel, which leaves the item
        ' unchanged.
        SetInfo()
        Me.Close()
    End Sub

    Private Sub SetInfo()
        If lPushedButton <> Buttons.OK Then
            Exit Sub
        End If
        ' Without a captured key the item's existing KeyCode is kept. For example, changing only
        ' an item's name leaves its key as it was.
        If flgKeyCaptured Then
            lsetKeyInfo.KeyCode = capturedKeyCode
        End If
        lsetKeyInfo.KeyInformation = txtComment.Text
        lsetKeyInfo.Name = txtKeyName.Text
    End Sub

    Private Sub btnSetKey_Click( _
                                 ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnSetKey.Click

        '既に設定待機中なら何もしない。
        If flgSetKey Then
            Exit Sub
        End If

        btnSetKey.Text = MSG_KEY_SETTING
        btnSetKey.BackColor = setKeyReadyColor
        ' Arms capture. The KeyDown handler clears this flag after it takes exactly one key.
        flgSetKey = True
    End Sub

    Private Sub frmEditKeyInfo_KeyDown( _
                                        ByVal sender As System.Object, _
                                        ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys pressed while capture is not armed are ignored. If capture is armed again before
        ' OK, the new key overwrites capturedKeyCode.
        If flgSetKey Then
            btnSetKey.Text = MSG_KEY_ACCEPT & e.KeyCode.ToString
            btnSetKey.BackColor = setKeyAcceptColor
            capturedKeyCode = e.KeyCode
            flgKeyCaptured = True
            flgSetKey = False
        End If
    End Sub
End Class
