Imports Microsoft.Win32

Public Class RegistryTests
    <Fact>
    Public Sub RegistrySettings()
        ' A GUID path keeps runs apart, and the whole tree is deleted at the end.
        Dim regpath As String = "Software\PWUtil3Tests\" & clsGuid.GetGuid()
        Assert.True(clsRegistry.SaveSettingExt(regpath, "Section", "Key", "value"))
        ' The value is read back through CurrentUser: the section becomes a subkey of the path, as
        ' the subkey list below shows.
        Assert.Equal("value", clsRegistry.GetSettingExt(regpath, "Section", "Key", "def"))
        Assert.True(clsRegistry.DeleteSettingExt(regpath, "Section", "Key"))
        Assert.Equal("def", clsRegistry.GetSettingExt(regpath, "Section", "Key", "def"))

        Assert.True(clsRegistry.SetRegValue(Registry.CurrentUser, regpath, "Sub\Deeper", "Number", 5))
        ' The same value is reached when the "Sub\Deeper" split is moved from the subkey argument
        ' into the path.
        Assert.Equal(5, clsRegistry.GetRegValue(Registry.CurrentUser, regpath & "\Sub", "Deeper", "Number", 0))
        ' The names are compared in lower case and sorted, so neither the stored case nor the
        ' enumeration order matters.
        Assert.Equal({"section", "sub"}, clsRegistry.GetRegSubKeyNames(Registry.CurrentUser, regpath).Select(Function(s) s.ToLower()).OrderBy(Function(s) s))
        ' There are two sections, "Section" and "Sub"; the deleted value's key still exists.
        Assert.Equal(2, clsRegistry.EnumerateSections(Registry.CurrentUser, regpath).Count)
        Assert.True(clsRegistry.RegActionAllowed(Registry.CurrentUser, regpath, clsRegistry.REG_WRITE_ALLOWED))
        Assert.True(clsRegistry.DeleteRegValue(Registry.CurrentUser, regpath, "Sub\Deeper", "Number"))
        Assert.Equal(0, clsRegistry.GetRegValue(Registry.CurrentUser, regpath, "Sub\Deeper", "Number", 0))
        Registry.CurrentUser.DeleteSubKeyTree(regpath)
    End Sub

    <Fact>
    Public Sub MissingValuesAndKeys()
        Dim regpath As String = "Software\PWUtil3Tests\" & clsGuid.GetGuid()
        ' Deleting from a key that does not exist gives False, not an exception.
        Assert.False(clsRegistry.DeleteRegValue(Registry.CurrentUser, regpath, "", "Key"))
        ' An empty section writes the value directly under the path, so the path has no section
        ' subkeys.
        Assert.True(clsRegistry.SaveSettingExt(regpath, "", "Key", "value"))
        Assert.False(clsRegistry.DeleteRegValue(Registry.CurrentUser, regpath, "", "Other"))
        Assert.Equal(0, clsRegistry.EnumerateSections(Registry.CurrentUser, regpath).Count)
        ' A missing key returns the default.
        Assert.Equal("def", clsRegistry.GetRegValue(Registry.CurrentUser, regpath & "\None", "", "Key", "def"))
        Registry.CurrentUser.DeleteSubKeyTree(regpath)
    End Sub
End Class
