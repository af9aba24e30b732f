' Lets the user maintain the sound rules held in a SoundData: a list of named rules and, for the
' selected rule, a list of items that pair a sound ID with a rule setting. The constructor binds
' both list controls to the same SoundData, so edits here change that object directly. Selecting a
' rule stores it in lEditSoundRule and enables the item group. The item buttons then add items to,
' or remove them from, that stored rule. Each change ends with UpdateList on the affected list so
' the display follows the data.
Imports RunEng

Public Class frmEditSoundRule

#Region "メンバー変数"
    ''' <summary>
    ''' SoundData being edited; its PlaySoundRuleList is the collection that every rule add and
    ''' delete works on.
    ''' </summary>
    Dim lEditSoundDatas As RunEng.SoundData
    ''' <summary>
    ''' Rule whose items are shown in the item list; it stays Nothing until a rule is first
    ''' selected, and deleting that rule does not clear it.
    ''' </summary>
    Dim lEditSoundRule As RunEng.PlaySoundRuleItem
#End Region

#Region "コンストラクタ"
    Public Sub New(ByVal setSoundDatas As RunEng.SoundData)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' システム設定を保存
        lEditSoundDatas = setSoundDatas
        ' The rule list reads PlaySoundRuleList by reference, so later handlers only need
        ' UpdateList after changing the collection.
        lstSoundRule.ReferenceSoundRules = lEditSoundDatas.PlaySoundRuleList
        lstSoundRuleItem.ReferenceSoundData = lEditSoundDatas

    End Sub

#End Region

#Region "CloseButton"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' 表示を変更

        DialogResult = Windows.Forms.DialogResult.OK

        ' 閉じる
        Me.Close()
    End Sub

#End Region

#Region "サウンドルールを新規作成"
    Private Sub btnNewSoundRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewSoundRule.Click
        Using setDiag As New frmInputDiag()
            With setDiag
                ' テキストを初期化
                .lblInfo.Text = "ルールの名称を入力してください。"
                .Text = "サウンドルールの新規作成"

                ' 開いて結果を見る
                Dim setResult As DialogResult
                setResult = .ShowDialog()
                If setResult = Windows.Forms.DialogResult.OK Then

                    Dim setText As String
                    setText = .txtInput.Text
                    ' In VB a String compared with Nothing is compared as empty, so any blank
                    ' input is ignored and no rule is created.
                    If setText = "" Or setText = Nothing Then

                    Else
                        ' ルールを作る
                        Dim newSoundRule As New RunEng.PlaySoundRuleItem()

                        ' ルール名を決定
                        newSoundRule.Name = setText

                        ' リストに追加
                        lEditSoundDatas.PlaySoundRuleList.Add(newSoundRule)
                        lstSoundRule.UpdateList()
                    End If
                End If
            End With
        End Using
    End Sub
#End Region

#Region "クリック"
    ''' <summary>
    ''' Clearing the selection exits early, which keeps the previously chosen rule and the item
    ''' group as they were.
    ''' </summary>
    Private Sub lstSoundRule_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSoundRule.SelectedIndexChanged
        If lstSoundRule.SelectedSoundRuleItem Is Nothing Then
            Exit Sub
        End If
        lstSoundRuleItem.ReferenceSoundRuleItem = lstSoundRule.SelectedSoundRuleItem
        lEditSoundRule = lstSoundRule.SelectedSoundRuleItem

        ' The item group stays disabled until a rule is selected, so the item buttons have a
        ' target rule whenever they can be pressed.
        grpSoundRuleItem.Enabled = True
    End Sub
#End Region

#Region "サウンドルールを編集"
    Private Sub btnEditSoundRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSoundRule.Click
        If lstSoundRule.SelectedSoundRuleItem Is Nothing Then
            Exit Sub
        End If

        Using setDiag As New frmInputDiag()
            With setDiag
                ' テキストを初期化
                .lblInfo.Text = "ルールの名称を入力してください。"
                .Text = "サウンドルールの新規作成"

                ' 開いて結果を見る
                Dim setResult As DialogResult
                setResult = .ShowDialog()
                If setResult = Windows.Forms.DialogResult.OK Then


                    Dim setText As String
                    setText = .txtInput.Text
                    If setText = "" Or setText = Nothing Then
                    Else
                        ' Renames the selected object in place, so the rule keeps its position in
                        ' the list and keeps its items.
                        lstSoundRule.SelectedSoundRuleItem.Name = setText
                        lstSoundRule.UpdateList()
                    End If
                End If
            End With
        End Using
    End Sub
#End Region

#Region "サウンドルールを削除"
    Private Sub btnDeleteSoundRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSoundRule.Click
        If lstSoundRule.SelectedSoundRuleItem Is Nothing Then
            Exit Sub
        End If

        ' MessageBox.Show returns a DialogResult, stored here as a MsgBoxResult; the Yes members
        ' of the two enums share the same value, so the comparison holds.
        Dim setResult As MsgBoxResult = MessageBox.Show("選択されたサウンドルールを削除してもいいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If setResult = MsgBoxResult.Yes Then
            lEditSoundDatas.PlaySoundRuleList.Remove(lstSoundRule.SelectedSoundRuleItem)
            ' lEditSoundRule still refers to the removed rule, so disabling the group keeps the
            ' item buttons from editing it.
            grpSoundRuleItem.Enabled = False

            lstSoundRule.UpdateList()
        Else
            ' いいえの場合は処理を終える
        End If
    End Sub

#End Region

#Region "サウンドルールアイテムを新規作成"
    Private Sub btnNewSoundRuleItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewSoundRuleItem.Click
        ' The value dialog receives the whole SoundData so the user can pick among its sounds;
        ' only the chosen sound's ID is stored, not the sound itself.
        Using setDiag As New frmEditSoundRuleVal(lEditSoundDatas)
            With setDiag
                ' 開いて結果を見る
                Dim setResult As DialogResult
                setResult = .ShowDialog()

                ' 結果を反映
                If setResult = Windows.Forms.DialogResult.OK Then
                    ' ルールを作る
                    Dim newSoundRule As New RunEng.PlaySoundRuleItemValue

                    ' サウンドデータ設定
                    newSoundRule.SoundId = .SetSoundItem.ID
                    ' Example: picking a sound with ID 3 gives an item with SoundId 3 and the
                    ' dialog's rule setting, which is then added to the current rule.
                    newSoundRule.SetSoundRule = .SetSoundRule

                    ' リストに追加
                    lEditSoundRule.Add(newSoundRule)
                    lstSoundRuleItem.UpdateList()
                End If
            End With
        End Using
    End Sub

#End Region

#Region "サウンドルールアイテムを編集"
    Private Sub btnEditSoundRuleItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSoundRuleItem.Click
        If lstSoundRuleItem.SelectedSoundRuleItem Is Nothing Then
            Exit Sub
        End If

        ' The selected item is not passed to the dialog; on OK, both of its fields are overwritten
        ' with the dialog's choices.
        Using setDiag As New frmEditSoundRuleVal(lEditSoundDatas)
            With setDiag
                ' 開いて結果を見る
                Dim setResult As DialogResult
                setResult = .ShowDialog()

                ' サウンドデータ設定
                If setResult = Windows.Forms.DialogResult.OK Then
                    lstSoundRuleItem.SelectedSoundRuleItem.SoundId = .SetSoundItem.ID
                    lstSoundRuleItem.SelectedSoundRuleItem.SetSoundRule = .SetSoundRule

                    lstSoundRuleItem.UpdateList()
                End If
            End With
        End Using
    End Sub


#End Region

#Region "サウンドルールアイテムを削除"

    Private Sub btnDeleteSoundRuleItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSoundRuleItem.Click
        If lstSoundRuleItem.SelectedSoundRuleItem Is Nothing Then
            Exit Sub
        End If

        Dim setResult As MsgBoxResult = MessageBox.Show("選択されたルールを削除してもいいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If setResult = MsgBoxResult.Yes Then
            ' Removes the item only from the current rule; the sound it refers to stays in
            ' SoundData.
            lEditSoundRule.Remove(lstSoundRuleItem.SelectedSoundRuleItem)

            lstSoundRuleItem.UpdateList()
        Else
            ' いいえの場合は処理を終える
        End If
    End Sub

#End Region
End Class
