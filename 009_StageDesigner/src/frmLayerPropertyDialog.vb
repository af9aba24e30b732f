''' <summary>
''' Edits the properties of one RunEng.MapLayer. The constructor stores the layer and edit tool,
''' then SetupForm copies the layer's values into the controls and saves its alpha. Alpha edits are
''' written to the layer at once and raise RenderRequest so the owner can redraw the preview. OK
''' validates the input, records history, writes the values back and raises SettingComplete with a
''' flag saying whether any size changed. Cancel restores the saved alpha and raises SettingComplete
''' with False. The public fields hold the results for the caller after the form closes.
''' </summary>
Public Class frmLayerPropertyDialog

    Public Const BTN_OK As Integer = 1
    Public Const BTN_CANCEL As Integer = 2

    '設定終了時、この値を参照して数値を取得する
    Public LayerName As String
    Public EditWidth As Integer
    Public EditHeight As Integer

    'レイヤークラス
    Private EditLayer As RunEng.MapLayer
    Private EditTool As MapEditInterface

    ''' <summary>
    ''' Alpha as it was when the form opened. Cancel restores it, and OK passes it to the history as
    ''' the old value, because the layer's own alpha may already hold the live edit.
    ''' </summary>
    Private beforeAlpha As Integer

    ''' <summary>押されたボタン</summary>
    ''' <remarks></remarks>
    Public PushedButton As Integer

    '描画要求イベント
    Public Event RenderRequest(ByVal sender As System.Object, ByVal e As System.EventArgs)
    '変更完了イベント
    Public Event SettingComplete(ByVal sender As System.Object, ByVal e As LayerSettingCompleteEventArgs)

    Public Sub New(ByVal SetLayer As RunEng.MapLayer, ByVal setEditTool As MapEditInterface)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        'マップレイヤーを取得
        EditLayer = SetLayer
        EditTool = setEditTool
        '設定
        SetupForm()
    End Sub

    ''' <summary>
    ''' ＯＫボタンが押された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Any parse failure in CInt or CDbl on empty or non-numeric text lands in the Catch, which
        ' shows the generic error and keeps the form open. A zero edit size also ends up there,
        ' because the division gives Infinity and CInt overflows.
        Try
            Dim setCampusWidth As Integer = CInt(txtCampusWidth.Text)
            Dim setCampusHeight As Integer = CInt(txtCampusHeight.Text)
            Dim setEditHorizontalCount As Integer
            Dim setEditVerticalCount As Integer

            Dim setSizeChanged As Boolean = False

            Dim setRank As Integer = CInt(txtRank.Text)
            Dim setLockScroll As Boolean = chkLockScroll.Checked
            Dim setInfinite As Boolean = chkInfinityMap.Checked
            Dim setScrollWeight As Double = 0

            ' An empty scroll weight is accepted and stays 0. A typed value below 0.1 stops here
            ' without writing anything.
            If txtScrollWeight.Text <> "" Then
                setScrollWeight = CDbl(txtScrollWeight.Text)
                If setScrollWeight < 0.1 Then
                    MessageBox.Show("スクロールウエイトの値をもう少し大きくしてください。", "設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

            '編集単位の設定
            LayerName = txtName.Text
            EditWidth = CInt(txtEditWidth.Text)
            EditHeight = CInt(txtEditHeight.Text)

            '現在のレイヤーの大きさから編集単位に必要なマス数を求める
            setEditHorizontalCount = CInt(Math.Ceiling(setCampusWidth / EditWidth))
            setEditVerticalCount = CInt(Math.Ceiling(setCampusHeight / EditHeight))

            ' Applies only when infinite loop is checked: each canvas dimension must be at least
            ' its unit count plus 2. For example, canvas 5 with edit width 2 gives 3 + 2 = 5,
            ' which passes. Canvas 4 with edit width 1 gives 4 + 2 = 6 > 4, which is rejected.
            If (setEditHorizontalCount + 2 > setCampusWidth Or setEditVerticalCount + 2 > setCampusHeight) And chkInfinityMap.Checked Then
                MessageBox.Show("レイヤーの大きさが不足しています。" & vbCrLf & _
                    "縦：" & (setEditVerticalCount + 2) & "　横：" & (setEditHorizontalCount + 2) & "以上に設定してください。" & vbCrLf & _
                    "-------------------------------------------------------------" & vbCrLf & _
                    "無限ループマップの場合、内部処理の関係上レイヤーの大きさは、" & vbCrLf & _
                    "画面に収まる編集単位の個数に２を加えた分だけ必要です)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            '履歴更新
            EditTool.AddHistory_LayerInfo(EditLayer, LayerName, setRank, beforeAlpha, EditLayer.Alpha, setLockScroll, setInfinite, setScrollWeight)


            '設定しようとしているマップのサイズが異なっている場合、
            'マップサイズ変更フラグを立ててマップサイズを編集する
            EditLayer.Name = LayerName
            ' History was recorded above before any property is assigned. Only edit width/height
            ' and canvas width/height changes set setSizeChanged; rank, scroll and loop settings
            ' do not.
            If EditLayer.EditWidth <> EditWidth Then
                EditLayer.EditWidth = EditWidth
                setSizeChanged = True
            End If

            If EditLayer.EditHeight <> EditHeight Then
                EditLayer.EditHeight = EditHeight
                setSizeChanged = True
            End If

            '順位
            EditLayer.Rank = setRank
            'スクロール固定
            EditLayer.ScrollEnable = setLockScroll
            'スクロールウエイト
            EditLayer.ScrollScale = setScrollWeight
            '無限ループマップ？
            EditLayer.InfiniteLoopEnable = setInfinite

            If EditLayer.EditCanvasWidth <> setCampusWidth Then
                EditLayer.EditCanvasWidth = setCampusWidth
                setSizeChanged = True
            End If

            If EditLayer.EditCanvasHeight <> setCampusHeight Then
                EditLayer.EditCanvasHeight = setCampusHeight
                setSizeChanged = True
            End If

            '設定完了イベント発行
            RaiseEvent SettingComplete(Me, New LayerSettingCompleteEventArgs(setSizeChanged))

            ' These are set only after every check passed and the event was raised. An early Exit
            ' Sub or an exception leaves PushedButton unchanged.
            PushedButton = BTN_OK
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch
            MessageBox.Show("入力内容に不備があります。確認してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' キャンセルボタンが押された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        PushedButton = BTN_CANCEL
        ' Undoes the live alpha preview. The other properties need no undo, because only OK writes
        ' them to the layer.
        EditLayer.Alpha = beforeAlpha

        RaiseEvent SettingComplete(Me, New LayerSettingCompleteEventArgs(False))

        '終了する
        Me.Close()
    End Sub

    ''' <summary>
    ''' マップレイヤークラスの設定内容を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupForm()
        txtName.Text = EditLayer.Name
        txtEditWidth.Text = CStr(EditLayer.EditWidth)
        txtEditHeight.Text = CStr(EditLayer.EditHeight)
        txtRank.Text = CStr(EditLayer.Rank)
        chkLockScroll.Checked = EditLayer.ScrollEnable
        ' Saved before numAlpha.Value is assigned, because that assignment can fire ValueChanged,
        ' which writes into the layer's alpha through SetAlpha.
        beforeAlpha = EditLayer.Alpha
        numAlpha.Value = EditLayer.Alpha
        txtScrollWeight.Text = CStr(EditLayer.ScrollScale)
        chkInfinityMap.Checked = EditLayer.InfiniteLoopEnable
        txtCampusWidth.Text = CStr(EditLayer.EditCanvasWidth)
        txtCampusHeight.Text = CStr(EditLayer.EditCanvasHeight)

    End Sub

    ''' <summary>
    ''' Both handlers go through SetAlpha, so the layer and preview follow the control on value
    ''' changes and on key release.
    ''' </summary>
    Private Sub numAlpha_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles numAlpha.KeyUp
        SetAlpha()
    End Sub

    Private Sub numAlpha_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numAlpha.ValueChanged
        SetAlpha()
    End Sub

    Private Sub SetAlpha()
        ' ValueChanged can fire before the constructor has assigned EditLayer, for example while
        ' the controls are being built. The check skips those calls.
        If EditLayer IsNot Nothing Then
            EditLayer.Alpha = CInt(numAlpha.Value)
            RaiseEvent RenderRequest(Me, New EventArgs())
        End If
    End Sub

    Private Sub frmLayerPropertyDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnSetLayerSizeFromMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetLayerSizeFromMap.Click
        Try
            ' Fills the canvas fields with how many whole edit units fit in the parent map. For
            ' example, 640 / 32 gives 20, and 650 / 32 floors to 20. Bad or zero edit sizes fall
            ' into the Catch.
            txtCampusWidth.Text = CStr(Math.Floor(EditLayer.ParentMap.CampusWidth / CInt(txtEditWidth.Text)))
            txtCampusHeight.Text = CStr(Math.Floor(EditLayer.ParentMap.CampusHeight / CInt(txtEditHeight.Text)))
        Catch
            MessageBox.Show("入力内容に不備があります。確認してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub txtScrollWeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtScrollWeight.TextChanged

    End Sub
End Class
