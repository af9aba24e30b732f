''' <summary>
''' Turns a sound rule into its display text. The two known rules get their own descriptions, and
''' any other value keeps the not-found text.
''' </summary>
Public Class SoundRuleToStr
    ''' <summary>
    ''' サウンドルールを文字列に変換します
    ''' </summary>
    ''' <param name="setRule">セットされているサウンドルール</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SoundRuleToString(ByVal setRule As RunEng.PlaySoundRuleItemValue.SoundRule) As String
        Dim strRule = "ルールが見つかりません"
        Select Case setRule
            Case RunEng.PlaySoundRuleItemValue.SoundRule.StopSound_PlayStart
                strRule = "対象サウンドが再生を始めたらルールを適用したサウンドを停止"
            Case RunEng.PlaySoundRuleItemValue.SoundRule.StopSound_WhilePlay
                strRule = "対象サウンドが再生をしている間ルールを適用したサウンドを停止"
            Case Else
        End Select
        Return strRule
    End Function

End Class
