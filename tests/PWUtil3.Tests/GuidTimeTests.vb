''' <summary>
''' Checks that clsGuid.GetGuid gives distinct braced uppercase GUID strings, and that
''' clsTimeMeasure's text after a 30 ms sleep splits on colons into 0, 0, 0, then 30 to 999.
''' </summary>
Public Class GuidTimeTests
    <Fact>
    Public Sub GuidAndElapsedTime()
        Dim id As String = clsGuid.GetGuid()
        Assert.Matches("^\{[0-9A-F]{8}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{12}\}$", id)
        Assert.NotEqual(id, clsGuid.GetGuid())
        Dim time As New clsTimeMeasure
        Threading.Thread.Sleep(30)
        Dim parts As String() = time.ToString().Split(":"c)
        Assert.Equal({"0", "0", "0"}, parts.Take(3))
        Assert.InRange(CInt(parts(3)), 30, 999)
    End Sub
End Class
