''' <summary>
''' Tests clsInifile writing and reading named values in INI files. It also tests that a failing
''' clsMenu lookup reports an error both to the debug tracer and in a message box, with a timer
''' closing the box so the test can finish.
''' </summary>
Public Class Win32Tests
    <Fact>
    Public Sub IniValueIsSavedAndReadBack()
        Dim file As String = clsFile.TempFile("")
        Assert.True(clsInifile.SaveSettingIni(file, "Main", "Key", "Value 1"))
        Assert.True(clsInifile.SaveSettingIni(file, "Other", "Key", "Value 2"))
        ' Writing Main/Key again replaces its value, and the "Other" section keeps its own value.
        Assert.True(clsInifile.SaveSettingIni(file, "Main", "Key", "Value 3"))
        ' Section and key names match regardless of case.
        Assert.Equal("Value 3", clsInifile.GetSettingIni(file, "main", "KEY", "def"))
        Assert.Equal("Value 2", clsInifile.GetSettingIni(file, "Other", "Key", "def"))
        Assert.Equal("def", clsInifile.GetSettingIni(file, "Main", "Missing", "def"))
        Assert.True(clsInifile.SaveSettingIni(file, "Main", "Key", ""))
        ' An empty value is stored as empty, so it reads back as "" and not the default.
        Assert.Equal("", clsInifile.GetSettingIni(file, "Main", "Key", "def"))
        clsFile.ExtKill(file)
        ' Once the file is deleted, reads give the default.
        Assert.Equal("def", clsInifile.GetSettingIni(file, "Main", "Key", "def"))
    End Sub

    ''' <summary>Item with a missing key goes through ShowException: the tracer line and a message box.</summary>
    <Fact>
    Public Sub BadMenuIndexIsTracedAndShown()
        ' A window with this title is open during the failing call, and the expected output line
        ' then appears on standard output.
        Dim tracer As New Form With {.Text = "SELBERO Debug Tracer"}
        tracer.Show()
        Application.DoEvents()
        Dim shown As String = ""
        ' The timer runs on the UI thread while the message box waits. It closes the first open
        ' form that is not the tracer and records its type name.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f IsNot tracer Then shown = f.GetType().Name : f.Close() : Exit For
                                    Next
                                End Sub
        closer.Start()
        Dim output As New IO.StringWriter
        Dim stdout As IO.TextWriter = Console.Out
        ' Standard output is captured because the stub tracer writes each line there as name, type
        ' and data separated by spaces.
        Console.SetOut(output)
        Dim item As PWID.IPACTwareMenuItem
        Try
            item = New clsMenu().Item("missing")
        Finally
            Console.SetOut(stdout)
            closer.Stop()
            tracer.Close()
        End Try
        Assert.Null(item)
        ' Traced through the stub: name "PWUtil3", type 1, then data beginning "ERROR: ".
        Assert.StartsWith("PWUtil3 1 ERROR: ", output.ToString())
        Assert.Equal("MessageBoxForm", shown)
    End Sub
End Class
