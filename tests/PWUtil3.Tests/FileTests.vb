''' <summary>
''' Checks clsFile's path helpers on plain strings, then its temp-file, copy and delete routines on
''' real files in the temp folder.
''' </summary>
Public Class FileTests
    <Fact>
    Public Sub FileAndPathHelpers()
        ' Only the part after the last dot counts as the extension, so "data.tar.gz" gives "gz".
        Assert.Equal("gz", clsFile.GetExtension("C:\dir\data.tar.gz"))
        Assert.Equal("file.txt", clsFile.StripPath("C:\dir\file.txt"))
        Assert.Equal("C:\dir\", clsFile.GetPath("C:\dir\file.txt"))
        ' The trailing space is trimmed and a backslash is added even to a path written with
        ' forward slashes; a path that already ends in "/" is kept as it is.
        Assert.Equal("/tmp\", clsFile.AddDirSep("/tmp "))
        Assert.Equal("/tmp/", clsFile.AddDirSep("/tmp/"))

        ' TempFile creates the file at once, inside TempPath, and each call gives a new name.
        Dim source As String = clsFile.TempFile("")
        Assert.Equal(clsFile.TempPath(), clsFile.GetPath(source))
        Assert.True(clsFile.FileExist(source))
        Dim target As String = clsFile.TempFile("")
        Assert.NotEqual(source, target)
        IO.File.WriteAllText(source, "new")
        IO.File.WriteAllText(target, "old")
        clsFile.ExtFileCopy(source, target)
        Assert.Equal("new", IO.File.ReadAllText(target))
        ' Copying from a missing source throws and leaves the target's old text in place.
        Assert.ThrowsAny(Of Exception)(Sub() clsFile.ExtFileCopy(source & ".missing", target))
        Assert.Equal("new", IO.File.ReadAllText(target))
        clsFile.ExtKill(source)
        clsFile.ExtKill(target)
        Assert.False(clsFile.FileExist(source))
        Assert.False(clsFile.FileExist(target))
    End Sub

    <Fact>
    Public Sub PathRulesWithoutSeparators()
        Assert.Equal("txt", clsFile.GetExtension("file.txt"))
        Assert.Equal("", clsFile.GetExtension("file"))
        ' A dot in a folder name is not an extension when the file name has none.
        Assert.Equal("", clsFile.GetExtension("C:\a.b\file"))
        Assert.Equal("", clsFile.GetPath("file.txt"))
        Assert.Equal("file.txt", clsFile.StripPath("file.txt"))
        Assert.Equal("b.txt", clsFile.StripPath("/a/b.txt"))
        ' An empty path becomes the lone separator "\".
        Assert.Equal("\", clsFile.AddDirSep(""))
        Assert.False(clsFile.FileExist(""))
        ' Deleting a file that does not exist must not throw.
        clsFile.ExtKill(clsFile.TempPath() & "missing.none")
    End Sub
End Class
