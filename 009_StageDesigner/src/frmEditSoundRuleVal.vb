''' <summary>
''' A dialog for choosing one sound and one sound rule. The constructor fills the sound tree from
''' the given data and fills the rule combo. OK closes with an OK result only when both choices are
''' made, and the caller then reads SetSoundItem and SetSoundRule. SetSoundItem still works after
''' closing because the tree keeps its selection when its handle is destroyed.
''' </summary>
Public Class frmEditSoundRuleVal
    ''' <summary>
    ''' 参照するサウンドデータリスト
    ''' </summary>
    ''' <remarks></remarks>
    Dim lRefSoundDatas As RunEng.SoundData

    ''' <summary>
    ''' 選択されたサウンドルールを返します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SetSoundRule As RunEng.PlaySoundRuleItemValue.SoundRule
        Get
            Return cmbSoundRule.SelectedSoundRule
        End Get
    End Property

    ''' <summary>
    ''' 選択されたサウンドを返します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SetSoundItem As RunEng.SoundDataItem
        Get
            Return lstSound.SelectedItem
        End Get
    End Property

    Public Sub New(ByVal setSoundData As RunEng.SoundData)
        InitializeComponent()
        lRefSoundDatas = setSoundData
        lstSound.EditSoundList = lRefSoundDatas
        ' The combo stays empty until UpdateList fills it.
        cmbSoundRule.UpdateList()
    End Sub
    ''' <summary>
    ''' OKボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lstSound.SelectedItem Is Nothing Then
            MessageBox.Show("サウンドを設定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The combo returns -1 when no rule is selected.
        If cmbSoundRule.SelectedSoundRule < 0 Then
            MessageBox.Show("サウンドルールを設定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Setting DialogResult before Close tells the caller that both values are valid.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' キャンセルボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
