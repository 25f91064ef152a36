''' <summary>
''' Checks clsStringUtil's text helpers. NextString returns the text before a separator and, through
''' its ByRef arguments, shortens the input and reports the separator. Other helpers fill %s
''' placeholders from a "|" list, format hex, turn "\n" into line breaks, escape HTML and replace
''' substrings.
''' </summary>
Public Class StringTests
    <Fact>
    Public Sub StringHelpers()
        Dim a As String = "ab,cd"
        Dim sep As String = ""
        Assert.Equal("ab", clsStringUtil.NextString(a, ",", sep))
        Assert.Equal({"cd", ","}, {a, sep})
        Assert.Equal("3 of 7", clsStringUtil.FillString("%s of %s", "3|7"))
        Assert.Equal("00FF", clsStringUtil.FormatHexString(255, "0000"))
        Assert.Equal("a" & vbCrLf & "b", clsStringUtil.FormatString("a\nb"))
        ' The tab becomes a trailing space after the escaped text.
        Assert.Equal("&lt;a &amp; &quot;b&quot;&gt; ", clsStringUtil.AnsiToHtml("<a & ""b"">" & vbTab))
    End Sub

    <Fact>
    Public Sub NextStringRules()
        Dim a As String = "abc"
        Dim sep As String = "x"
        Assert.Equal("abc", clsStringUtil.NextString(a, ";", sep))
        ' With no separator present, the whole string is returned, the input is emptied and the
        ' separator is set to "".
        Assert.Equal({"", ""}, {a, sep})
        a = " ab ::cd::e"
        ' True trims the returned piece, so " ab " gives "ab"; the separator can be longer than
        ' one character.
        Assert.Equal("ab", clsStringUtil.NextString(a, "::", sep, True))
        Assert.Equal({"cd::e", "::"}, {a, sep})
        a = "x,y"
        Assert.Equal("x", clsStringUtil.NextString(a))
    End Sub

    <Fact>
    Public Sub FillAndReplaceRules()
        ' A placeholder with no matching piece becomes empty: "1|2" fills only two of three.
        Assert.Equal("1-2-", clsStringUtil.FillString("%s-%s-%s", "1|2"))
        Assert.Equal("no pieces", clsStringUtil.FillString("no pieces", "1"))
        ' "00" sets a minimum width; longer values are not cut.
        Assert.Equal("12345", clsStringUtil.FormatHexString(&H12345, "00"))
        ' Replaced text is not scanned again, so "aba" becomes "aabaa".
        Assert.Equal("aabaa", clsStringUtil.ResolveString("aba", "a", "aa"))
    End Sub
End Class
