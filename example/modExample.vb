''' <summary>
''' A plug-in author's use of PWUtil3: one form translated from the LANGUAGE files next to the
''' program, with a language choice and a sortable list.
''' </summary>
Module modExample
    ''' <summary>
    ''' Held at module level so that the combo handler and the translation helper both work on this
    ''' one language object.
    ''' </summary>
    Private m_Language As clsLanguage

    Sub Main()
        ' As an installer would: the install PATH that clsPACTware reads points at this folder.
        clsRegistry.SetRegValue(Microsoft.Win32.Registry.LocalMachine, "Software\PACTware\PACTware 3.5\", "", "PATH", AppDomain.CurrentDomain.BaseDirectory)
        ' The second argument names the language files, as "Test" names Test.ENG and Test.FRA in
        ' LanguageTests, so this program looks for Example.* in the LANGUAGE folder under the path
        ' written just above.
        m_Language = New clsLanguage(New clsPACTware, "Example", "", "ENG", "English", &H409)
        ' False because no helper is registered yet; LanguageTests passes True only once a helper
        ' is added, and then the registered form is translated.
        m_Language.SetLanguage("ENG", False)

        Dim frm As New Form With {.Name = "frmExample", .Text = "Example", .ClientSize = New Drawing.Size(420, 300)}
        Dim tooltip As New ToolTip
        Dim lbl As New Label With {.Name = "lblInfo", .Text = "Info", .Location = New Drawing.Point(10, 12), .AutoSize = True}
        Dim btn As New Button With {.Name = "btnHello", .Text = "Hello", .Location = New Drawing.Point(10, 40), .Width = 120}
        tooltip.SetToolTip(btn, "Hello")
        Dim chk As New CheckBox With {.Name = "chkOption", .Text = "Option", .Location = New Drawing.Point(150, 42), .AutoSize = True}
        ' In LanguageTests a control tagged NOLANG keeps its own text on a language change, so the
        ' language names listed here are not overwritten.
        Dim cmb As New ComboBox With {.Name = "cmbLanguage", .Tag = "NOLANG", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Drawing.Point(280, 40), .Width = 130}
        Dim lv As New ctrlListView With {.Name = "lvItems", .View = View.Details, .FullRowSelect = True, .Location = New Drawing.Point(10, 80), .Size = New Drawing.Size(400, 210)}
        lv.Columns.Add("Name", 200)
        lv.Columns.Add("Value", 190)
        ' Each row splits at "|" into the Name cell and the Value sub-item, for example
        ' "Pressure|12" becomes Pressure and 12.
        For Each row In {"Pressure|12", "Level|3", "Temperature|27", "Flow|8"}
            lv.Items.Add(New ListViewItem(row.Split("|"c)))
        Next
        frm.Controls.AddRange(New Control() {lbl, btn, chk, cmb, lv})

        For index As Integer = 0 To m_Language.LanguageCount - 1
            ' The item data is the language's position, which the change handler passes straight
            ' back to SetLanguage.
            clsComboBox.AddComboItem(cmb, m_Language(index), index)
        Next
        ' This runs before the handler is attached, so selecting the current language here does
        ' not call SetLanguage a second time.
        clsComboBox.SetComboItemData(cmb, m_Language.SelectedIndex)
        AddHandler cmb.SelectedIndexChanged, Sub() m_Language.SetLanguage(clsComboBox.GetComboItemData(cmb), True)

        ' Built after every control is on the form; in LanguageTests a helper built this way gives
        ' back the controls' first texts when language 0 is chosen again.
        m_Language.Add(New clsControlLanguageHelper(m_Language, frm, tooltip))
        Application.Run(frm)
    End Sub
End Module
