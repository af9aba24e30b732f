''' <summary>
''' A details-view ListView that shows each rule value of a PlaySoundRuleItem: the rule text in the
''' first column and the target sound's name in the second. The name is found by looking up the
''' value's SoundId in ReferenceSoundData. That property must therefore be set before
''' ReferenceSoundRuleItem, whose setter runs UpdateList. Each row's Tag holds its rule value, which
''' SelectedSoundRuleItem returns.
''' </summary>
Public Class SoundRuleItemList
    Inherits ListView
    ''' <summary>
    ''' 参照するサウンドルールアイテム
    ''' </summary>
    ''' <remarks></remarks>
    Dim lReferenceSoundRules As RunEng.PlaySoundRuleItem

    ''' <summary>
    ''' サウンドアイテムを変換するためのデータ
    ''' </summary>
    ''' <remarks></remarks>
    Dim lReferenceSoundData As RunEng.SoundData

    Sub New()
        Me.View = View.Details
        Call Me.Columns.Add("ルール", 150, HorizontalAlignment.Left)
        Call Me.Columns.Add("対象サウンド", 100, HorizontalAlignment.Left)
    End Sub

    Public Property ReferenceSoundData As RunEng.SoundData
        Get
            Return lReferenceSoundData
        End Get
        Set(ByVal value As RunEng.SoundData)
            lReferenceSoundData = value
        End Set
    End Property

    Public Property ReferenceSoundRuleItem As RunEng.PlaySoundRuleItem
        Get
            Return lReferenceSoundRules
        End Get
        Set(ByVal value As RunEng.PlaySoundRuleItem)
            lReferenceSoundRules = value
            If value Is Nothing = False Then
                UpdateList()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 選択されているサウンドルールアイテムを返します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedSoundRuleItem As RunEng.PlaySoundRuleItemValue
        Get
            If SelectedItems.Count > 0 Then
                ' Only the first selected row is used.
                Return DirectCast(SelectedItems.Item(0).Tag, RunEng.PlaySoundRuleItemValue)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' 表示リストを更新します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateList()
        Dim lvItem As ListViewItem
        Dim setSound As RunEng.SoundDataItem

        ' リストのクリア
        Items.Clear()

        ' 追加処理
        For Each lItem As RunEng.PlaySoundRuleItemValue In lReferenceSoundRules
            lvItem = New ListViewItem
            lvItem.Tag = lItem
            ' The rule text comes from the shared converter, so an unknown rule shows the
            ' not-found text.
            Dim strRule As String = SoundRuleToStr.SoundRuleToString(lItem.SetSoundRule)

            lvItem.Text = strRule

            ' リストの検索
            setSound = lReferenceSoundData.SearchIDItem(lItem.SoundId)
            If setSound Is Nothing = False Then
                lvItem.SubItems.Add(setSound.Name)
            Else
                lvItem.SubItems.Add("設定されているサウンドが見つかりませんでした。")
            End If
            ' リストへの追加
            Me.Items.Add(lvItem)
        Next
    End Sub
End Class
