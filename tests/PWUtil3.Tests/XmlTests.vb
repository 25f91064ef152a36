''' <summary>
''' Checks clsXml lookups on a document with a default namespace. XPath uses the prefix "x" for that
''' namespace and other prefixes as the document declares them. In GetInformation, the part after
''' the last "/" names the attribute to read.
''' </summary>
Public Class XmlTests
    <Fact>
    Public Sub XmlWithNamespaces()
        Dim xml As New clsXml
        xml.XmlStream = "<r xmlns='urn:a' xmlns:b='urn:b'><!-- c --><q v='1'>text</q><b:s w='2'/></r>"
        ' The leading comment node is skipped, so the first child element is q.
        Dim q As Xml.XmlElement = xml.GetFirstChildElement(xml.DocumentElement)
        Assert.Same(q, xml.SelectSingleNode("x:r/x:q"))
        Assert.Same(q, xml.GetFirstElement("x:q", xml.DocumentElement))
        Assert.Equal("s", xml.GetNextElement(q).LocalName)
        ' s is the last element, so there is no next element.
        Assert.Null(xml.GetNextElement(xml.GetNextElement(q)))
        Assert.Equal("1", xml.GetInformation("x:r/x:q/v"))
        ' The path is resolved from the given element instead of the document root.
        Assert.Equal("2", xml.GetInformation("b:s/w", xml.DocumentElement))
        ' A path that matches nothing gives the default "d".
        Assert.Equal("d", xml.GetInformation("x:r/x:none/v", Nothing, "d"))
        Assert.Equal("text", xml.GetElementValue("x:r/x:q", Nothing, "def"))
        Assert.Equal("def", xml.GetElementValue("x:r/x:none", Nothing, "def"))

        Dim n As Xml.XmlElement = xml.AddElement(xml.DocumentElement, "n")
        xml.AddAttribute(n, "k", "v")
        Assert.Equal("v", xml.GetInformation("n/k", xml.DocumentElement))
        Assert.Equal("d", xml.GetInformationByElement(n, "missing", "d"))
        ' An invalid XPath gives Nothing instead of an exception.
        Assert.Null(xml.GetFirstElement("x:r/["))
    End Sub
End Class
