Imports System.Reflection

Public Class FormsTests
    <Fact>
    Public Sub ComboAndListItemData()
        Dim cmb As New ComboBox
        For Each id In {10, 20, 30}
            ' The id is stored as the item's data next to its text, for lookup by data instead of
            ' position.
            clsComboBox.AddComboItem(cmb, "item" & id, id)
        Next
        ' The return value is the index of the item whose data matches (20 is at index 1), and
        ' that item becomes selected.
        Assert.Equal(1, clsComboBox.SetComboItemData(cmb, 20))
        Assert.Equal("item20", cmb.Text)
        Assert.Equal(20, clsComboBox.GetComboItemData(cmb))
        ' With no item holding 99, the fallback 2 is returned and index 2 (data 30) is selected.
        Assert.Equal(2, clsComboBox.SetComboItemData(cmb, 99, 2))
        Assert.Equal(30, clsComboBox.GetComboItemData(cmb))

        Dim lst As New ListBox
        clsListBox.AddListItem(lst, "one", 1, "tag1")
        clsListBox.AddListItem(lst, "two", 2, "tag2")
        ' The match is at index 1, and GetListItemData then gives the data 2 and, through its
        ' ByRef argument, the tag "tag2".
        Assert.Equal(1, clsListBox.SetListItemData(lst, 2))
        Dim tag As Object = Nothing
        Assert.Equal(2, clsListBox.GetListItemData(lst, tag))
        Assert.Equal("tag2", tag)
        ' Without a fallback argument a miss returns 0 and selects the first entry, "one".
        Assert.Equal(0, clsListBox.SetListItemData(lst, 99))
        Assert.Equal("one", lst.SelectedItem.ToString())
    End Sub

    <Fact>
    Public Sub NoMatchOrNoSelection()
        Dim cmb As New ComboBox
        ' In an empty combo the fallback 3 is still returned, but nothing can be selected, so
        ' SelectedIndex stays -1.
        Assert.Equal(3, clsComboBox.SetComboItemData(cmb, 1, 3))
        Assert.Equal(-1, cmb.SelectedIndex)
        clsComboBox.AddComboItem(cmb, "a", 1)
        ' With no selection the result is -1.
        Assert.Equal(-1, clsComboBox.GetComboItemData(cmb))
        ' With False as the fourth argument the fallback is returned but not applied to the
        ' selection.
        Assert.Equal(5, clsComboBox.SetComboItemData(cmb, 9, 5, False))
        Assert.Equal(-1, cmb.SelectedIndex)

        Dim lst As New ListBox
        clsListBox.AddListItem(lst, "a", 1, "t")
        Dim tag As Object = "kept"
        ' Without a selection the result is -1 and the tag variable keeps its earlier value.
        Assert.Equal(-1, clsListBox.GetListItemData(lst, tag))
        Assert.Equal("kept", tag)
    End Sub

    <Fact>
    Public Sub ControlLookupAndCheckboxes()
        Dim panel As New Panel
        Dim txt As New TextBox With {.Name = "txtValue3"}
        Dim lbl As New Label With {.Name = "lblName"}
        Dim chk As New CheckBox With {.Name = "chkOption12"}
        panel.Controls.AddRange(New Control() {txt, lbl, chk})
        ' The name is found as prefix plus index: "txtValue" and 3 match "txtValue3".
        Assert.Same(txt, clsControl.GetControl(panel.Controls, "txtValue", 3))
        Assert.Same(lbl, clsControl.GetLabelObj(panel.Controls, "lblName"))
        Assert.Same(chk, clsCheckbox.GetCheckboxObj(panel.Controls, "chkOption", 12))
        ' The index is read from the trailing digits of the name, so "chkOption12" gives 12.
        Assert.Equal(12, clsControl.GetControlIndex(chk))
        ' Any non-zero value checks the box, and GetCheckbox then returns the caller's value for
        ' checked, "yes".
        clsCheckbox.SetCheckbox(chk, 5)
        Assert.Equal("yes", clsCheckbox.GetCheckbox(chk, "yes", "no"))
        clsCheckbox.SetCheckbox(chk, 0)
        ' Without the two value arguments the result is a plain Boolean.
        Assert.Equal(False, clsCheckbox.GetCheckbox(chk))
    End Sub

    <Fact>
    Public Sub LookupMisses()
        Dim panel As New Panel
        panel.Controls.Add(New CheckBox With {.Name = "chkA"})
        panel.Controls.Add(New Label With {.Name = "12"})
        ' Index 0 looks for "chkA0", which does not exist.
        Assert.Null(clsControl.GetControl(panel.Controls, "chkA", 0))
        ' A control with that name that is not a label gives Nothing.
        Assert.Null(clsControl.GetLabelObj(panel.Controls, "chkA"))
        Assert.Null(clsCheckbox.GetCheckboxObj(panel.Controls, "missing"))
        Assert.Equal(-1, clsControl.GetControlIndex(panel.Controls(0)))
        ' A name made only of digits gives -1, just like a name with no trailing digits.
        Assert.Equal(-1, clsControl.GetControlIndex(panel.Controls(1)))
    End Sub

    ''' <summary>Clicks go to the list's own header control, which raises the column click.</summary>
    <Fact>
    Public Sub ColumnClickSortsAscendingThenDescending()
        Dim frm As New Form
        Dim lv As New ctrlListView With {.View = View.Details, .Dock = DockStyle.Fill}
        lv.Columns.Add("A", 100)
        lv.Columns.Add("B", 100)
        For Each row In {"b|2", "a|3", "c|1"}
            lv.Items.Add(New ListViewItem(row.Split("|"c)))
        Next
        Dim clicks As Integer, resizes As Integer
        AddHandler lv.ColumnClick, Sub() clicks += 1
        AddHandler lv.Resize, Sub() resizes += 1
        frm.Controls.Add(lv)
        frm.Show()
        Application.DoEvents()
        ' The header is reached through a non-public field, which ties this test to a ListView
        ' that has such a field; the Setup comment names Mono.
        Dim header As Control = CType(GetType(ListView).GetField("header_control", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lv), Control)
        Dim mouseDown As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim mouseUp As MethodInfo = GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim order = Function() String.Concat(lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Dim click = Sub()
                        ' X = 150 lies in the second column (the first is 0 to 100 wide), so
                        ' column B is clicked.
                        Dim e As New MouseEventArgs(MouseButtons.Left, 1, 150, 5, 0)
                        mouseDown.Invoke(header, {e})
                        mouseUp.Invoke(header, {e})
                    End Sub
        click()
        ' The first click sorts column B ascending: c=1, b=2, a=3 gives "cba".
        Assert.Equal("cba", order())
        click()
        ' The second click reverses the order: a=3, b=2, c=1 gives "abc".
        Assert.Equal("abc", order())
        Assert.Equal(SortOrder.Descending, lv.Sorting)
        Assert.Equal(2, clicks)
        Assert.NotEqual(0, resizes)

        lv.SuspendLayout()
        lv.Items.Add(New ListViewItem({"d", "0"}))
        lv.ResumeLayout(True)
        ' "dcba" is column A in descending text order, the order Sorting reports after the second
        ' click, with the new row "d" placed first.
        Assert.Equal("dcba", order())
        frm.Close()
    End Sub
End Class
