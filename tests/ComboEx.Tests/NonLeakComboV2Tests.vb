Imports ComboEx

Public Class NonLeakComboV2Tests
    <Fact>
    Public Sub ChoosingByIndexShowsTextAndRaisesEvent()
        ' The handler records SelectedIndex as it stands when SelectedItemChanged fires, so seen
        ' holds the index after each change.
        Dim cmb As New NonLeakComboV2
        cmb.Items.AddRange("zero", "one", "two")
        Dim seen As New List(Of Integer)
        AddHandler cmb.SelectedItemChanged, Sub(s, e) seen.Add(cmb.SelectedIndex)
        cmb.SelectedIndex = 2
        Assert.Equal("two", cmb.SelectedItem.Text)
        Assert.Equal({2}, seen.ToArray())
        ' An Index no entry has changes nothing and raises nothing.
        cmb.SelectedIndex = 99
        Assert.Equal(2, cmb.SelectedIndex)
        Assert.Single(seen)
    End Sub

    <Fact>
    Public Sub DropDownListsTheEntries()
        Dim frm As New Form
        Dim cmb As New NonLeakComboV2
        frm.Controls.Add(cmb)
        frm.Show()
        cmb.Items.AddRange("a", "b")
        ' DropDown is called twice on purpose: the assert below requires the menu to hold each
        ' entry once, so a second drop-down must not append the items again.
        cmb.DropDown()
        cmb.DropDown()
        ' The menu is read through reflection, from the non-public instance property mnuItem, as a
        ' ContextMenuStrip.
        Dim menu = CType(GetType(NonLeakComboV2).GetProperty("mnuItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cmb), ContextMenuStrip)
        Assert.Equal({"a", "b"}, menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
        menu.Close()
        frm.Close()
    End Sub
End Class
