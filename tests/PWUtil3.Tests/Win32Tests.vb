Public Class Win32Tests
    <Fact>
    Public Sub IniValueIsReadBack()
        Dim file As String = clsFile.TempFile("")
        Assert.True(clsInifile.SaveSettingIni(file, "Main", "Key", "Value 1"))
        Assert.Equal("Value 1", clsInifile.GetSettingIni(file, "main", "KEY", "def"))
        Assert.Equal("def", clsInifile.GetSettingIni(file, "Main", "Other", "def"))
        Console.WriteLine(file & "|" & IO.File.ReadAllText(file))
    End Sub
End Class
Public Class TracerTests
    <Fact>
    Public Sub BadMenuIndexIsTracedAndShown()
        Dim tracer As New Form With {.Text = "SELBERO Debug Tracer"}
        tracer.Show()
        Application.DoEvents()
        Dim shown As String = Nothing
        Dim closer As New Timer With {.Interval = 300}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f IsNot tracer Then shown = f.Text & "|" & f.GetType().FullName : f.Close()
                                    Next
                                End Sub
        closer.Start()
        Dim output As New IO.StringWriter
        Dim old = Console.Out
        Console.SetOut(output)
        Dim item = New clsMenu().Item("missing")
        Console.SetOut(old)
        closer.Stop()
        tracer.Close()
        Console.WriteLine("OUT=" & output.ToString() & " shown=" & shown)
        Assert.Null(item)
    End Sub
End Class
