Public Class StringTests
    <Fact>
    Public Sub NextStringCutsTheFirstField()
        Dim a As String = "ab,cd"
        Dim sep As String = ""
        Assert.Equal("ab", clsStringUtil.NextString(a, ",", sep))
        Assert.Equal("cd", a)
        Assert.Equal(",", sep)
    End Sub
End Class
