''' <summary>
''' A details-view ListView that lists each PlaySoundRuleItem of a PlaySoundRules collection by name
''' and Count. Setting ReferenceSoundRules to a non-Nothing value refills the rows, and each row's
''' Tag keeps its item so that SelectedSoundRuleItem can return it.
''' </summary>
Public Class SoundRuleList
    Inherits ListView
    ''' <summary>
    ''' 参照するサウンドルール群
    ''' </summary>
    ''' <remarks></remarks>
    Dim lReferenceSoundRules As RunEng.PlaySoundRules

    Sub New()
        Me.View = View.Details
        Call Me.Columns.Add("名称", 200, HorizontalAlignment.Left)
        Call Me.Columns.Add("ルール数", 900, HorizontalAlignment.Left)
    End Sub

    Public Property ReferenceSoundRules As RunEng.PlaySoundRules
        Get
            Return lReferenceSoundRules
        End Get
        Set(ByVal value As RunEng.PlaySoundRules)
            lReferenceSoundRules = value
            ' Setting Nothing leaves the rows already shown in place.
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
    Public ReadOnly Property SelectedSoundRuleItem As RunEng.PlaySoundRuleItem
        Get
            If SelectedItems.Count > 0 Then
                Return DirectCast(SelectedItems.Item(0).Tag, RunEng.PlaySoundRuleItem)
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

        ' リストのクリア
        Items.Clear()

        ' 追加処理
        For Each lItem As RunEng.PlaySoundRuleItem In lReferenceSoundRules
            lvItem = New ListViewItem
            lvItem.Tag = lItem

            lvItem.Text = lItem.Name
            ' The item's Count is shown as text in the second column.
            lvItem.SubItems.Add(CStr(lItem.Count))

            ' リストへの追加
            Me.Items.Add(lvItem)
        Next
    End Sub
End Class
