''' <summary>
''' A drop-down-only ComboBox of sound rules, in which val holds the rule for each display row at
''' the same index. UpdateList must be called to fill both lists together, and SelectedSoundRule
''' maps SelectedIndex back to its rule through val.
''' </summary>
Public Class SoundRuleCombo
    Inherits ComboBox
    ''' <summary>
    ''' 表示リストと値の紐づけをします
    ''' </summary>
    ''' <remarks></remarks>
    Private val As New RunEng.CounterList(Of RunEng.PlaySoundRuleItemValue.SoundRule)

    ''' <summary>
    ''' 表示されているサウンドルールを返します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedSoundRule As RunEng.PlaySoundRuleItemValue.SoundRule
        Get
            If SelectedIndex >= 0 Then
                Return val(SelectedIndex)
            Else
                ' With no selection this returns -1, a value that callers test with < 0.
                Return -1
            End If
        End Get
    End Property

    Public Sub New()
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    End Sub
    ''' <summary>
    ''' サウンドルールを内部で絞り込み
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateList()
        ' Both lists are cleared and filled together so that row indexes keep matching val.
        Me.Items.Clear()
        val.Clear()

        Me.Items.Add(SoundRuleToStr.SoundRuleToString(RunEng.PlaySoundRuleItemValue.SoundRule.StopSound_PlayStart))
        val.Add(RunEng.PlaySoundRuleItemValue.SoundRule.StopSound_PlayStart)

        Me.Items.Add(SoundRuleToStr.SoundRuleToString(RunEng.PlaySoundRuleItemValue.SoundRule.StopSound_WhilePlay))
        val.Add(RunEng.PlaySoundRuleItemValue.SoundRule.StopSound_WhilePlay)
    End Sub
End Class
