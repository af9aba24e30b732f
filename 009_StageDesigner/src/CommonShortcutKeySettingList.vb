''' <summary>
''' エディタのショートカットキー（ShortcutKeyButton）の一覧。行をダブルクリックして次に押したキーを仮に割り当て、
''' AcceptEditKey で一覧の元へ書き戻す。見出し行（flgTitleOnly）は変更できない
''' </summary>
Public Class CommonShortcutKeySettingList
    Inherits ListView

    ''' <summary>
    ''' The source list whose buttons are shown as rows. Replacing it through ReferenceKeyList drops
    ''' any pending assignments and the waiting row.
    ''' </summary>
    Private lReferenceKeyList As RunEng.CounterList(Of ShortcutKeyButton)
    ''' <summary>まだ書き戻していないキーの割り当て</summary>
    Private lEditKeys As New Dictionary(Of ShortcutKeyButton, Keys)
    ''' <summary>キー入力待ちの行。ダブルクリックで設定し、次の SetKey で解除する</summary>
    Private lWaitItem As ListViewItem

    Public Sub New()
        Me.View = View.Details
        Me.FullRowSelect = True
        Me.MultiSelect = False
        Me.HideSelection = False
        Me.Columns.Add("機能", 200)
        Me.Columns.Add("キー", 150)
    End Sub

    Public Property ReferenceKeyList As RunEng.CounterList(Of ShortcutKeyButton)
        Get
            Return lReferenceKeyList
        End Get
        Set(ByVal value As RunEng.CounterList(Of ShortcutKeyButton))
            lReferenceKeyList = value
            lEditKeys.Clear()
            lWaitItem = Nothing
            UpdateList()
        End Set
    End Property

    ''' <summary>
    ''' Each row's Tag holds its ShortcutKeyButton, and SetKey and OnDoubleClick read it back from
    ''' there. Heading rows get a grey background and an empty key column.
    ''' </summary>
    Private Sub UpdateList()
        Items.Clear()
        If lReferenceKeyList Is Nothing Then Exit Sub
        For Each kb As ShortcutKeyButton In lReferenceKeyList
            Dim lvi As New ListViewItem(kb.Name)
            lvi.Tag = kb
            If kb.flgTitleOnly Then
                lvi.BackColor = Color.Gainsboro
                lvi.SubItems.Add("")
            Else
                lvi.SubItems.Add(KeyText(kb, kb.KeyInfo))
            End If
            Items.Add(lvi)
        Next
    End Sub

    ''' <summary>
    ''' The Ctrl+ prefix comes from the button's CtrlEn, not from the key value. For example, key F
    ''' on a button with CtrlEn shows as Ctrl+F.
    ''' </summary>
    Private Shared Function KeyText(ByVal kb As ShortcutKeyButton, ByVal key As Keys) As String
        If kb.CtrlEn Then Return "Ctrl+" & key.ToString
        Return key.ToString
    End Function

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)
        ' Heading rows never wait for a key, so double-clicking one does nothing.
        If SelectedItems.Count = 0 OrElse CType(SelectedItems(0).Tag, ShortcutKeyButton).flgTitleOnly Then Exit Sub
        lWaitItem = SelectedItems(0)
        lWaitItem.SubItems(1).Text = "設定したいキーを押してください。"
    End Sub

    ''' <summary>入力待ちの行に押されたキーを仮に割り当てる。修飾キーだけの入力は無視する</summary>
    Public Sub SetKey(ByVal key As Keys)
        If lWaitItem Is Nothing Then Exit Sub
        Select Case key
            ' A lone Ctrl, Shift or Alt press keeps the row waiting, so the next non-modifier key
            ' is the one that gets assigned.
            Case Keys.ControlKey, Keys.ShiftKey, Keys.Menu, Keys.None
                Exit Sub
        End Select
        Dim kb As ShortcutKeyButton = CType(lWaitItem.Tag, ShortcutKeyButton)
        ' Assigning the same button twice before AcceptEditKey keeps only the last key.
        lEditKeys(kb) = key
        lWaitItem.SubItems(1).Text = KeyText(kb, key)
        lWaitItem = Nothing
    End Sub

    ''' <summary>仮に割り当てたキーを ShortcutKeyButton に書き込む</summary>
    Public Sub AcceptEditKey()
        ' The ShortcutKeyButton objects change only here. The dictionary is cleared afterwards, so
        ' a second call writes nothing.
        For Each kv As KeyValuePair(Of ShortcutKeyButton, Keys) In lEditKeys
            kv.Key.KeyInfo = kv.Value
        Next
        lEditKeys.Clear()
    End Sub
End Class
