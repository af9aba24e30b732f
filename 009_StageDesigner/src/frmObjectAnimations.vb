''' <summary>
''' MOに登録されているアニメーションを使用するか決定するフォーム
''' </summary>
Public Class frmObjectAnimations
    Private lEditObject As RunEng.MapObjects                            'この手続きで編集されるオブジェクト
    Private lSelectedAnimation As RunEng.ObjectAnimationInfo            'ダイアログ終了後に選択されたアニメーションを格納する変数
    ''' <summary>
    ''' Starts as Cancel, so closing the form in any way other than the OK button reports Cancel.
    ''' </summary>
    Private lPushedButton As Buttons = Buttons.Cancel                   'ダイアログ終了時に押されたボタン

    ''' <summary>
    ''' 選択された項目
    ''' </summary>
    Public ReadOnly Property SelectedAnimation() As RunEng.ObjectAnimationInfo
        Get
            ' Read straight from the list control, so it reflects the control's current selection
            ' whichever button was pressed.
            Return SelAnimationList.SelectedAnimation
        End Get
    End Property

    ''' <summary>
    ''' ダイアログ終了時に押されたボタン
    ''' </summary>
    Public ReadOnly Property PushedButton() As Buttons
        Get
            Return lPushedButton
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal setEditObject As RunEng.MapObjects)

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        lEditObject = setEditObject

        '選択状態にする
        SelAnimationList.EditEnable = False     '編集はダイアログ以降の手続きで行われます


        ' The object is assigned before UpdateList so that the list is filled for this object.
        SelAnimationList.MapObject = lEditObject
        SelAnimationList.UpdateList()
    End Sub

    ''' <summary>
    ''' OKボタンを押した。
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Recorded before closing so that the caller can read it through PushedButton once the
        ' dialog returns.
        lPushedButton = Buttons.OK
        Me.Close()
    End Sub


    ''' <summary>
    ''' キャンセルボタンを押した。
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        lPushedButton = Buttons.Cancel
        Me.Close()
    End Sub

    Private Sub frmObjectAnimations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' このフォームで使われているボタン
    ''' </summary>
    Public Enum Buttons
        OK
        Cancel
    End Enum

End Class
