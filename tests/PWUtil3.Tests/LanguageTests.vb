Imports Microsoft.Win32

Public Class LanguageTests
    ''' <summary>
    ''' Install writes this key under LocalMachine, as modExample does, and clsPACTware reads the
    ''' install folder from it.
    ''' </summary>
    Private Const REGPATH As String = "Software\PACTware\PACTware 3.5\"

    ''' <summary>Makes an install folder with Test.ENG and Test.FRA and points PATH at it.</summary>
    Friend Shared Function Install() As String
        ' A GUID makes a fresh folder for each call; the trailing "/" explains why the expected
        ' subfolders below are simply appended to it.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), clsGuid.GetGuid()) & "/"
        IO.Directory.CreateDirectory(folder & "LANGUAGE")
        ' [Main] holds the language name, file name and LCID in hex without a prefix. A section
        ' named after a form maps control names to texts: "Ok|Press here" is a caption and a
        ' tooltip, "cmbA0" is combo entry 0, and "lvA_ColumnHeader0" is the header of column 0.
        IO.File.WriteAllText(folder & "LANGUAGE/Test.ENG", "[Main]" & vbCrLf & "Language=English" & vbCrLf & "File=Test.ENG" & vbCrLf & "LCID=409" & vbCrLf &
            "[frmTest]" & vbCrLf & "frmTest=Window" & vbCrLf & "lblA=Hello" & vbCrLf & "btnA=Ok|Press here" & vbCrLf & "lblNo=Changed" & vbCrLf &
            "cmbA0=one" & vbCrLf & "lvA_ColumnHeader0=Column" & vbCrLf)
        IO.File.WriteAllText(folder & "LANGUAGE/Test.FRA", "[Main]" & vbCrLf & "Language=Francais" & vbCrLf & "File=Test.FRA" & vbCrLf & "LCID=40C" & vbCrLf & "Help=aide.chm" & vbCrLf)
        ' Not among the three languages counted below: index 0 is Deutsch, which no file here
        ' declares, and the other two are ENG and FRA.
        IO.File.WriteAllText(folder & "LANGUAGE/Test.XXX", "[Main]" & vbCrLf & "Language=Other" & vbCrLf & "File=Other.XXX" & vbCrLf)
        Assert.True(clsRegistry.SetRegValue(Registry.LocalMachine, REGPATH, "", "PATH", folder))
        Return folder
    End Function

    <Fact>
    Public Sub InstallFoldersComeFromTheRegistry()
        Dim folder As String = Install()
        Dim folders As New clsPACTware
        Assert.Equal(folder, folders.Path)
        Assert.Equal(folder & "XmlData\", folders.XMLTemplatePath)
        Assert.Equal(folder & "XslData\", folders.XSLTemplatePath)
        ' Each template folder is the install path plus a fixed subfolder ending in a backslash.
        Assert.Equal(folder & "FDT XML Schemas\", folders.XMLSchemaPath)
    End Sub

    <Fact>
    Public Sub LanguageFilesAreFoundAndSelected()
        Dim folder As String = Install()
        ' "help.chm" is the help file for language 0; the FRA file's Help entry replaces it while
        ' French is selected.
        Dim lang As New clsLanguage(New clsPACTware, "Test", "help.chm")
        Assert.Equal(3, lang.LanguageCount)
        Assert.Equal("Deutsch", lang(0))
        Assert.Equal("GER", lang.SelectedType)
        ' German has no file here, so every lookup falls back to the given default.
        Assert.Equal("x", lang.GetString("frmTest", "lblA", "x"))
        ' The lower-case "fra" still selects the FRA language.
        Assert.True(lang.SetLanguage("fra", False))
        Assert.Equal("Francais", lang(lang.SelectedIndex))
        Assert.Equal("aide.chm", lang.Helpfile)
        ' &H409 matches "LCID=409" in Test.ENG, so that value is read as hex.
        Assert.True(lang.SetLanguageLcid(&H409, False))
        Assert.Equal("ENG", lang.SelectedType)
        Assert.Equal("Hello", lang.GetString("frmTest", "lblA", "x"))
        Assert.Equal("x", lang.GetString("frmTest", "missing", "x"))
        Assert.True(lang.SetLanguage(0, False))
        Assert.Equal("help.chm", lang.Helpfile)
    End Sub

    <Fact>
    Public Sub FormIsTranslatedOnEachLanguageChange()
        Install()
        Dim lang As New clsLanguage(New clsPACTware, "Test", "")
        Dim frm As New Form With {.Name = "frmTest", .Text = "Fenster"}
        Dim lbl As New Label With {.Name = "lblA", .Text = "Hallo"}
        Dim btn As New Button With {.Name = "btnA", .Text = "OK"}
        Dim keep As New Label With {.Name = "lblNo", .Text = "Fest", .Tag = "NOLANG"}
        Dim cmb As New ComboBox With {.Name = "cmbA"}
        clsComboBox.AddComboItem(cmb, "eins", 7)
        Dim lv As New ListView With {.Name = "lvA"}
        lv.Columns.Add("Spalte")
        frm.Controls.AddRange(New Control() {lbl, btn, keep, cmb, lv})
        Dim tip As New ToolTip
        tip.SetToolTip(btn, "Hier klicken")
        Dim helper As New clsControlLanguageHelper(lang, frm, tip)
        Assert.True(lang.Add(helper))

        Assert.True(lang.SetLanguage("ENG", True))
        ' The NOLANG label stays "Fest", and the tooltip receives the text after the "|".
        Assert.Equal({"Window", "Hello", "Ok", "Press here", "Fest", "one", "Column"},
                     {frm.Text, lbl.Text, btn.Text, tip.GetToolTip(btn), keep.Text, cmb.Items(0).ToString, lv.Columns(0).Text})
        ' The combo entry still holds its data 7 after its text was translated.
        Assert.Equal(0, clsComboBox.SetComboItemData(cmb, 7, -1))
        ' Going back to language 0 restores the texts the controls had when the helper was built.
        Assert.True(lang.SetLanguage(0, True))
        Assert.Equal({"Fenster", "Hallo", "OK", "Hier klicken", "Fest", "eins", "Spalte"},
                     {frm.Text, lbl.Text, btn.Text, tip.GetToolTip(btn), keep.Text, cmb.Items(0).ToString, lv.Columns(0).Text})
        Dim other As New Form
        other.Controls.Add(New Label With {.Name = "lblB", .Text = "Bleibt"})
        ' With no language object, the helper leaves the form's texts unchanged.
        Dim plain As New clsControlLanguageHelper(Nothing, other)
        Assert.Equal("Bleibt", other.Controls(0).Text)
        frm.Dispose()
    End Sub
End Class
