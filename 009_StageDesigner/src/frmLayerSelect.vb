' Runs a tool window that lists one map's layers in a ListView sorted by Rank, where the user can
' show or hide layers and add, delete, reorder or edit them. Adding, removing, rank history and
' the property dialog go through the MapEditInterface in lEditControl. Visibility flags and Rank
' values are written straight onto the MapLayer objects kept in each item's Tag. After each change
' UpdateLayerList rebuilds the list and the owner is told through events: LayerDraw to redraw,
' SetComplete after an operation, and LockClose/UnLockClose around dialogs. With AutoHide on, a
' timer closes the window shortly after the mouse leaves the list.
Imports RunEng

Public Class frmLayerSelect
    ''' <summary>
    ''' レイヤー番号の入れ替え方向
    ''' </summary>
    Public Enum RankChange

        ''' <summary>前の列と入れ替え</summary>
        Up = -1

        ''' <summary>後の列と入れ替え</summary>
        Down = 1
    End Enum

    ''' <summary>編集中のプロジェクト</summary>
    Private EditProject As Projects

    ''' <summary>現在設定中のマップ</summary>
    Private lEditMap As Maps

    ''' <summary>編集コントロール</summary>
    Private WithEvents lEditControl As MapEditInterface

    ''' <summary>この呼び出しが動作中の呼び出しだとtrue</summary>
    Private init As Boolean = False

    'フォームを閉じないようにする必要があるかどうかを決定するために、オーナーが使用します
    Public Event LayerDraw(ByVal sender As frmLayerSelect, ByVal e As DrawLayerEventArgs)
    ''' <summary>
    ''' Raised after a selection change, add, rank move, property edit or auto-close; it carries no
    ''' data, so handlers must read state from this form.
    ''' </summary>
    Public Event SetComplete(ByVal sender As frmLayerSelect, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised before a dialog opens and matched by UnLockClose when the operation ends, or, for the
    ''' property dialog, when that dialog reports completion.
    ''' </summary>
    Public Event LockClose(ByVal sender As frmLayerSelect, ByVal e As EventArgs)
    Public Event UnLockClose(ByVal sender As frmLayerSelect, ByVal e As EventArgs)
    Public Event DeleteLayer(ByVal sender As frmLayerSelect, ByVal e As EventArgs)
    Public Event LayerPropertyChanged(ByVal sender As frmLayerSelect, ByVal e As LayerSettingCompleteEventArgs)

    ''' <summary>ウィンドウを自動で隠すかどうか</summary>
    Private AutoHide As Boolean

    ''' <summary>レイヤーを削除する時に表示するダイアログボックスのメッセージ</summary>
    Private Const MSG_DELLAYER As String = "選択されたレイヤーを削除してもいいですか？"

    ''' <summary>マップ生成時に自動的に作成されるレイヤーのID</summary>
    Private Const FIRSTLAYER_ID As Integer = 1

    ''' <summary>オートクローズのロックを外してから自動クローズが実行されるまでの時間</summary>
    Private Const DELAY_CLOSE As Integer = 800

    ''' <param name="getProject">編集中のプロジェクト</param>
    ''' <param name="getEditMap">編集中のマップ</param>
    ''' <param name="getAutoHide">自動的にウィンドウを隠すかどうか</param>
    ''' <remarks>初期化</remarks>
    Public Sub New(ByVal getProject As Projects, ByVal getEditMap As Maps, ByVal getAutoHide As Boolean)
        InitializeComponent()

        ' The list is not filled here; the Load handler builds it once the controls exist.
        EditProject = getProject
        Me.lEditMap = getEditMap

        Me.AutoHide = getAutoHide
    End Sub

#Region "プロパティ"
    '表示状態を取得する/設定する
    Public Property IsShowEditTools() As Boolean
        Get
            Return tolEditTools.Visible
        End Get
        Set(ByVal value As Boolean)
            tolEditTools.Visible = value
        End Set
    End Property

    ''' <summary>レイヤーを表示するマップを取得する/設定する</summary>
    Public Property EditMap() As Maps
        Get
            Return lEditMap
        End Get
        Set(ByVal value As Maps)
            ' Selection is not kept, because a saved index from the previous map would point at an
            ' unrelated layer. SelMapLayer is cleared so the property dialog cannot open on a
            ' layer of the old map.
            lEditMap = value
            SelMapLayer = Nothing
            UpdateLayerList(False)
        End Set
    End Property

    ''' <summary>編集コントロールを設定する</summary>
    Public Property EditControl() As MapEditInterface
        Get
            Return lEditControl
        End Get
        Set(ByVal value As MapEditInterface)
            ' Because the field is declared WithEvents, this assignment moves the UpdateLayer
            ' subscription from the old control to the new one.
            lEditControl = value
        End Set
    End Property
#End Region

#Region "イベント"

    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

#End Region

#Region "編集処理"
    'レイヤーの名称が編集された
    Private Sub lstMapLayer_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstMapLayer.AfterLabelEdit
        EditLayerPropertyForList()
    End Sub

    ''' <summary>レイヤーリストのアイテムのチェック状態が変わった</summary>
    Private Sub lstMapLayer_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstMapLayer.ItemChecked
        ' Any exception in the flag update or in the LayerDraw handlers is swallowed here.
        Try

            If lEditMap Is Nothing Then Exit Sub
            If lEditMap.Layer Is Nothing Then Exit Sub

            ' UpdateLayerList sets init to False while it sets each item's Checked, which raises
            ' this event. Without the guard, a half-built list would be copied into the layers and
            ' LayerDraw would fire once per item.
            If init = True Then
                'レイヤーの表示フラグを設定
                Dim i As Integer
                ' Every item is copied, not just the one that changed, so all layers end up
                ' matching the check boxes.
                For i = 0 To lstMapLayer.Items.Count - 1
                    Dim getMapLayer As MapLayer = lstMapLayer.Items(i).Tag
                    If getMapLayer Is Nothing = False Then
                        getMapLayer.flgDrawEnable = lstMapLayer.Items(i).Checked
                    End If
                Next

                DebugTools.SetLogData("レイヤー表示・非表示切り替え(11_LayerSelect)")

                'レイヤー表示切り替えイベント発生
                Dim ev As New DrawLayerEventArgs
                ' The whole layer collection is passed, not only the toggled layer.
                ev.SetLayer = lEditMap.Layer
                RaiseEvent LayerDraw(Me, ev)
            End If
        Catch

        End Try
    End Sub

    Private Sub lstMapLayer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMapLayer.MouseLeave
        ' Leaving the list starts the auto-hide countdown, and moving over it cancels that
        ' countdown again.
        Me.SetClose()
    End Sub

    Private Sub lstMapLayer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMapLayer.MouseMove
        Me.CloseCancel()
    End Sub

    ''' <summary>
    ''' キーが押された
    ''' </summary>
    ''' <remarks>レイヤーリストにフォーカスがある時にできる操作を実行する</remarks>
    Public Overloads Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)

        ' Keys only act while the list has focus. Delete needs no modifier, while edit and new
        ' need Ctrl.
        If lstMapLayer.Focused Then
            Select Case key
                Case EditInformation.Key_Del.KeyInfo
                    'レイヤーの削除
                    DelLayer()
                Case EditInformation.KeyC_Edit.KeyInfo
                    If flgCtrl Then
                        'レイヤー設定を編集する
                        EditLayerProperty()
                    End If
                Case EditInformation.KeyC_New.KeyInfo
                    If flgCtrl Then
                        'レイヤーの新規作成
                        AddLayer()
                    End If
            End Select
        End If
    End Sub

    ''' <summary>選択されたレイヤー内容が変わったとき</summary>
    Private Sub lstMapLayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMapLayer.SelectedIndexChanged
        'レイヤーの表示非表示状況を変更する
        Dim i As Integer
        ' If several items are selected, SelMapLayer ends up as the last one's layer. If none is
        ' selected, it keeps its previous value.
        For i = 0 To lstMapLayer.Items.Count - 1
            If lstMapLayer.Items(i).Selected Then
                'レイヤーステータスリストを更新する
                SelMapLayer = lstMapLayer.Items(i).Tag
            End If
        Next
        RaiseEvent SetComplete(Me, New EventArgs())
    End Sub
#End Region

#Region "操作"
    'レイヤーを新規作成してリストに追加する
    Private Sub AddLayer()
        ' Without an edit control, no lock is raised, so no unlock is needed.
        If lEditControl Is Nothing Then Exit Sub

        'ロックの設定（クリック時）
        RaiseEvent LockClose(Me, New EventArgs())

        'レイヤーを追加する
        Using newlayerdiag As New frmInputDiag
            newlayerdiag.Text = "レイヤー名称の設定"
            newlayerdiag.lblInfo.Text = "レイヤーの名称を設定してください。"
            ' The list is rebuilt and the lock released even when the dialog is cancelled, so the
            ' Lock/UnLock pair stays balanced.
            If newlayerdiag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                '名称を決定（警告込み）
                lEditControl.AddLayer(newlayerdiag.txtInput.Text, True)
            End If

        End Using
        RaiseEvent SetComplete(Me, New EventArgs())

        'UIの更新
        UpdateLayerList()

        'ロックの除去（クリック終了時）
        RaiseEvent UnLockClose(Me, New EventArgs())
    End Sub

    ''' <summary>リスト中で選択されているレイヤーを削除する</summary>
    Public Sub DelLayer()
        ' All refusals happen before LockClose is raised, so these early exits need no
        ' UnLockClose.
        If lstMapLayer.SelectedItems.Count = 0 Then Exit Sub
        If lEditControl Is Nothing Then Exit Sub

        '最後のレイヤーは削除できない
        If lEditMap.Layer.Count = 1 Then
            MessageBox.Show("レイヤーが1つしか存在しないときは削除できません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        '削除できないレイヤーの判定
        Dim LItem As ListViewItem
        ' A single protected layer among the selection blocks the whole delete; no partial delete
        ' is done.
        For Each LItem In Me.lstMapLayer.SelectedItems
            If DirectCast(LItem.Tag, MapLayer).ID = FIRSTLAYER_ID Then
                MessageBox.Show("マップ生成時に自動作成されたレイヤーは削除できません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next

        'ロックの設定（UIの操作時）
        RaiseEvent LockClose(Me, New EventArgs())

        Dim LItem2 As ListViewItem
        ' 確認し、削除を実行
        If MessageBox.Show(MSG_DELLAYER, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ' The layer objects are gathered before RemoveLayer, because UpdateLayerList
            ' afterwards clears and refills the items. The prompt defaults to the second button,
            ' so pressing Enter does not delete.
            Dim RmLayerList As New List(Of MapLayer)
            For Each LItem2 In Me.lstMapLayer.SelectedItems
                RmLayerList.Add(DirectCast(LItem2.Tag, MapLayer))
            Next

            '削除
            lEditControl.RemoveLayer(RmLayerList)

            RaiseEvent DeleteLayer(Me, New EventArgs())

            'UIの更新
            UpdateLayerList()
            ' The restored index may now point at a different layer, so the top item is selected
            ' explicitly.
            Me.lstMapLayer.Items(0).Selected = True
        End If

        'ロックの解除（UIの操作が終ったとき)
        RaiseEvent UnLockClose(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' Kept as a field and cleared on each rebuild. It holds indexes into lEditMap.Layer, in
    ''' display order.
    ''' </summary>
    Private SortList As New CounterList(Of Integer)
    ''' <summary>レイヤーの一覧を再構成する</summary>
    Public Sub UpdateLayerList(Optional ByVal saveSelIndex As Boolean = True)
        Dim i As Integer
        Dim temp As Integer
        Dim j As Integer
        ' init stays False if the early exit below is taken, so check changes are ignored until a
        ' rebuild completes or Load runs.
        init = False

        'レイヤーがないときは戻る
        If EditProject.MapFileList.Count = 0 Then Exit Sub

        ' Only the highest selected index is remembered, and it is restored by position, not by
        ' layer.
        Dim selItem As Integer = -1

        If saveSelIndex = True Then
            For i = 0 To lstMapLayer.Items.Count - 1
                If lstMapLayer.Items(i).Selected = True Then
                    selItem = i
                End If
            Next i
        End If

        'レイヤーを初期化
        lstMapLayer.Items.Clear()

        'レイヤーをリストに追加
        SortList.Clear()
        ' This is an insertion sort into ascending Rank, and ties keep the collection's order
        ' because the test is strict. Example: ranks {5,3,4} for layers 0,1,2. At i=1, layer 1 is
        ' swapped to the front, giving [1,0]. At i=2, layer 2 is swapped with layer 0, giving
        ' [1,2,0], which is ranks 3,4,5.
        For i = 0 To lEditMap.Layer.Count - 1
            SortList.Add(i)
            For j = 0 To SortList.Count - 1
                If lEditMap.Layer.Item(i).Rank < lEditMap.Layer.Item(SortList(j)).Rank Then
                    'ランクの高い分をカウントとして加える（SortListは降順で並ぶ）
                    temp = SortList(j)
                    ' SortList(i) is the last slot, since i+1 entries exist at this point. Each
                    ' later hit pushes the displaced larger entry one place to the right.
                    SortList(j) = SortList(i)
                    SortList(SortList.Count - 1) = temp
                End If
            Next j
        Next i

        'SortList順にレイヤーのUIを構成する
        For i = 0 To lEditMap.Layer.Count - 1
            'レイヤー情報を加える
            Me.lstMapLayer.Items.Add(lEditMap.Layer.Item(SortList(i)).Name)
            ' The sub-item columns are, in order, Rank, EditWidth, EditHeight and ID.
            Me.lstMapLayer.items(i).SubItems.Add(lEditMap.Layer.Item(SortList(i)).Rank)
            Me.lstMapLayer.items(i).SubItems.Add(lEditMap.Layer.Item(SortList(i)).EditWidth)
            Me.lstMapLayer.items(i).SubItems.Add(lEditMap.Layer.Item(SortList(i)).EditHeight)
            Me.lstMapLayer.items(i).SubItems.Add(lEditMap.Layer.Item(SortList(i)).ID)

            Me.lstMapLayer.Items(i).ImageIndex = 1
            Me.lstMapLayer.Items(i).Checked = lEditMap.Layer.Item(SortList(i)).flgDrawEnable
            ' Other handlers read the MapLayer back from Tag, so item index i and SortList(i) must
            ' stay paired.
            Me.lstMapLayer.Items(i).Tag = lEditMap.Layer.item(SortList(i))
        Next i

        ' If the list shrank, an index past the end is dropped instead of throwing.
        If selItem <> -1 And selItem < lstMapLayer.Items.Count Then
            lstMapLayer.Items(selItem).Selected = True
        End If

        init = True
    End Sub

    ''' <summary>
    ''' 選択されたレイヤーの描画順をいっこ上げる
    ''' </summary>
    ''' <remarks>順位を差し替える</remarks>
    Private Sub btnRankUpLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRankUpLayer.Click
        '順位を差し替える
        ChangeLayerRank(RankChange.Up)

        ' Ranks are already swapped and the list rebuilt before the owner is told and asked to
        ' redraw.
        RaiseEvent SetComplete(Me, New EventArgs)
        'レイヤーの順位を元に描画処理を始める
        Dim ev As New DrawLayerEventArgs
        ev.SetLayer = lEditMap.Layer
        DebugTools.SetLogData("レイヤー1つ上へ(11_LayerSelect)")
        RaiseEvent LayerDraw(Me, ev)
    End Sub

    ''' <summary>
    ''' 選択されたレイヤーの描画順をいっこ下げる
    ''' </summary>
    Private Sub btnRankDnLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRankDownLayer.Click
        '順位を差し替える
        ChangeLayerRank(RankChange.Down)

        RaiseEvent SetComplete(Me, New EventArgs)
        'レイヤーの順位を元に描画処理を始める
        Dim ev As New DrawLayerEventArgs
        ev.SetLayer = lEditMap.Layer
        DebugTools.SetLogData("レイヤー1つ下へ(11_LayerSelect)")
        RaiseEvent LayerDraw(Me, ev)
    End Sub

    ''' <summary>
    ''' 選択されているレイヤーの順位を隣のレイヤーと入れ替える
    ''' </summary>
    ''' <param name="RankMode">入れ替え方向</param>
    Public Sub ChangeLayerRank(ByVal RankMode As RankChange)
        If lEditControl Is Nothing Then Exit Sub

        Dim i As Integer
        Dim temp As Integer
        Dim changeLayer As MapLayer
        Dim baseLayer As MapLayer
        Dim start As Integer = 0
        Dim lastnum As Integer = 0
        ' RankMode is used as an index offset (-1 or +1). The loop bounds skip the first item for
        ' Up and the last item for Down, so i + RankMode never leaves the list.
        If RankMode = RankChange.Up Then
            start = 1
            lastnum = 1
        Else
            start = 0
            lastnum = 2
        End If

        ' Only the first selected item in range moves. Example: ranks [1,2,3] with index 2
        ' selected and Up gives base Rank 2 and neighbour Rank 3, and the rebuild puts base at
        ' index 1.
        For i = start To lstMapLayer.Items.Count - lastnum
            If lstMapLayer.Items(i).Selected = True Then
                '入れ替える2つのレイヤーを取得し、選択状態を移す
                baseLayer = lstMapLayer.Items(i).Tag
                changeLayer = lstMapLayer.Items(i + RankMode).Tag
                ' The selection moves to the neighbour's index before the rebuild, so
                ' UpdateLayerList restores it onto the moved layer. Setting Selected also fires
                ' SelectedIndexChanged.
                lstMapLayer.Items(i + RankMode).Selected = True
                lstMapLayer.Items(i).Selected = False
                ' History is recorded before the swap, while both layers still hold their old
                ' ranks.
                lEditControl.AddHistory_ExchangeLayerRank(baseLayer, changeLayer)
                '本来のレイヤーオブジェクトの順位を入れ替え
                temp = baseLayer.Rank
                baseLayer.Rank = changeLayer.Rank
                changeLayer.Rank = temp

                Exit For
            End If
        Next
        ' The list must be rebuilt because only Rank values changed and the items' order still
        ' reflects the old ranks.
        UpdateLayerList()
    End Sub

    Private Sub frmLayerSelect_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Stops the timer so a pending tick does not run on the disposed form.
        Timer1.Stop()
        Timer1.Enabled = False
    End Sub

    Private Sub frmLayerSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateLayerList()
        ' init is forced to True even when UpdateLayerList returned early.
        init = True
    End Sub

    ''' <summary>ウィンドウを隠すジョブを作成</summary>
    Public Sub SetClose()
        ' With AutoHide off, leaving the list never starts the timer.
        If AutoHide = True Then Timer1.Enabled = True
    End Sub

    Public Sub CloseCancel()
        Timer1.Enabled = False
        ' The interval is reset only here, so a countdown uses DELAY_CLOSE (milliseconds) once
        ' CloseCancel has run at least once.
        Timer1.Interval = DELAY_CLOSE
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'ウィンドウが自動で隠れるモードならば隠す
        If AutoHide = True Then
            ' The window is closed first, and SetComplete is raised afterwards from this handler.
            Me.Close()
            RaiseEvent SetComplete(Me, New System.EventArgs)
        End If
    End Sub

    Private Sub btnDelLayer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.SetClose()
    End Sub

    Private Sub btnDelLayer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.CloseCancel()
    End Sub

    Private Sub btnNewLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewLayer.Click
        AddLayer()
    End Sub

    Private Sub btnNewLayer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.SetClose()
    End Sub

    Private Sub btnNewLayer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.CloseCancel()
    End Sub

#Region "レイヤー情報編集ダイアログの処理"

    ''' <summary>
    ''' WithEvents links this field to the SettingComplete and RenderRequest handlers below. It
    ''' stays set after disposal, which is why IsDisposed is checked.
    ''' </summary>
    Private WithEvents frmLayerPropDiag As frmLayerPropertyDialog
    ''' <summary>現在選択されていて編集対象のレイヤー</summary>
    ''' <remarks>値のアクセスは行わない</remarks>
    Public SelMapLayer As MapLayer

    Public Sub EditLayerPropertyForList()

    End Sub

    ''' <summary>選択されたレイヤーの情報を編集するダイアログを開く</summary>
    Public Sub EditLayerProperty()
        ' Nothing happens until a list selection has set SelMapLayer.
        If SelMapLayer Is Nothing Then Exit Sub
        If lEditControl Is Nothing Then Exit Sub

        ' A new dialog is created when none is open and shown modeless, so this window stays usable.
        ' The dialog is disposed in the SettingComplete handler.
        If frmLayerPropDiag IsNot Nothing AndAlso Not frmLayerPropDiag.IsDisposed Then
            ' Only one property dialog exists at a time, and a second request brings it to the
            ' front.
            frmLayerPropDiag.Activate()
            Exit Sub
        End If
        ' The dialog receives the layer object itself together with the edit control.
        frmLayerPropDiag = New frmLayerPropertyDialog(SelMapLayer, lEditControl)

        'ロックの設定（ダイアログ表示中）
        RaiseEvent LockClose(Me, New EventArgs())

        '情報ダイアログの表示
        frmLayerPropDiag.Show()
        DebugTools.SetLogData("レイヤー情報編集(11_LayerSelect)")
    End Sub

    ''' <summary>ダイアログからの情報変更</summary>
    Private Sub frmLayerPropDiag_SetComplete(ByVal sender As Object, ByVal e As LayerSettingCompleteEventArgs) Handles frmLayerPropDiag.SettingComplete
        '後始末
        frmLayerPropDiag.Dispose()

        'レイヤーの順位を更新して並び順を整える
        UpdateLayerList()

        'イベントの再発生
        RaiseEvent LayerPropertyChanged(Me, e)

        ' The dialog is disposed first, so its IsDisposed becomes True and the next
        ' EditLayerProperty builds a fresh one. The UnLockClose below balances the LockClose
        ' raised when it was opened, and the list is rebuilt because the dialog may have changed
        ' the Rank.
        RaiseEvent SetComplete(Me, New EventArgs())

        'ロックの解除
        RaiseEvent UnLockClose(Me, New EventArgs())
    End Sub

    ''' <summary>ダイアログから描画要求が来たとき</summary>
    Private Sub frmLayerPropDiag_RenderRequest(ByVal sender As Object, ByVal e As EventArgs) Handles frmLayerPropDiag.RenderRequest
        'レイヤーの描画イベント発生
        Dim ev As New DrawLayerEventArgs
        ' Forwards the dialog's redraw request as LayerDraw with the full layer collection.
        ev.SetLayer = lEditMap.Layer
        RaiseEvent LayerDraw(Me, ev)
    End Sub

    'レイヤーのプロパティメニューが選択されたときに呼ばれる
    Private Sub mniLayerProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniLayerProperty.Click
        'レイヤーの情報を編集する
        EditLayerProperty()
    End Sub

#End Region
#End Region

#Region "ツールバーの処理"
    Private Sub btnDelLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelLayer.Click
        DelLayer()
    End Sub


    Private Sub btnEditProperty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditProperty.Click
        EditLayerProperty()
    End Sub

    Private Sub btnDelLayer_MouseLeave1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelLayer.MouseLeave
        ' Leaving a toolbar button puts the status text back to the idle message; hovering shows
        ' that button's description.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnDelLayer_MouseMove1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDelLayer.MouseMove
        ' The status text is only sent through SendEditMessage; the owner decides where it is
        ' shown.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているレイヤーを削除します。"))
    End Sub

    Private Sub btnEditProperty_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditProperty.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnEditProperty_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEditProperty.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("レイヤーの設定をします。（サイズや名称、編集単位の設定など）"))
    End Sub

    Private Sub btnNewLayer_MouseLeave1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewLayer.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnNewLayer_MouseMove1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewLayer.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("レイヤーを新規作成します。"))
    End Sub

    Private Sub btnRankDownLayer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRankDownLayer.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnRankDownLayer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRankDownLayer.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているレイヤーの描画順を1つ下げます。"))
    End Sub

    Private Sub btnRankUpLayer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRankUpLayer.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnRankUpLayer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRankUpLayer.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているレイヤーの描画順を1つ上げます。"))
    End Sub

    Private Sub lEditControl_UpdateLayer(ByVal sender As Object, ByVal e As System.EventArgs) Handles lEditControl.UpdateLayer
        ' Keeps the list in step when the edit control changes layers, for example after an undo.
        Me.UpdateLayerList()
    End Sub

    Private Sub btnAddBackPictureLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddBackPictureLayer.Click
        Using diag As New frmCreateBackPict(Me.EditControl)
            diag.ShowDialog()
            ' The rebuild runs however the dialog was closed, and it does not try to restore the
            ' old selection.
            Me.UpdateLayerList(False)
        End Using
    End Sub
#End Region

End Class
