' XmlDocument subclass that loads markup from a string and registers the namespace declarations on
' the root element in a namespace manager that later XPath lookups use. The XmlStream setter has
' to run first; until then the manager is Nothing and queries run without namespaces. The default
' namespace is registered under the prefix "x", so XPath against a document with a default
' namespace must write names as x:name. GetInformation splits a path into an element part and a
' trailing attribute name, finds the element, and reads that attribute, falling back to a default.
Option Strict On
Option Explicit On

Imports System.Xml
Public Class clsXml
    Inherits XmlDocument

    Private m_Namespace As System.Xml.XmlNamespaceManager
    Public ReadOnly Property NamespaceManager() As System.Xml.XmlNamespaceManager
        Get
            Return m_Namespace
        End Get
    End Property

    Public WriteOnly Property XmlStream() As String
        Set(ByVal Value As String)
            LoadXml(Value)
            ' Built on the document's NameTable after loading, so it shares name atoms with the
            ' loaded nodes; each load replaces the previous manager.
            m_Namespace = New System.Xml.XmlNamespaceManager(NameTable)

            If Not (m_Namespace Is Nothing) Then
                Dim i As Integer
                ' Only declarations on the root element are scanned; prefixes declared on inner
                ' elements are not registered.
                For i = 0 To DocumentElement.Attributes.Count - 1
                    Dim attribute As XmlAttribute = CType(DocumentElement.Attributes.Item(i), Xml.XmlAttribute)
                    Dim namestring As String = attribute.Name
                    If namestring = "xmlns" Then
                        m_Namespace.AddNamespace("x", attribute.Value)
                    Else
                        Dim testname As String = namestring
                        ' A name changed by removing "xmlns:" is a prefixed declaration, e.g.
                        ' xmlns:a="urn:a" registers the prefix "a".
                        namestring = namestring.Replace("xmlns:", "")
                        If namestring <> testname Then
                            m_Namespace.AddNamespace(namestring, attribute.Value)
                        End If
                    End If
                Next i
            End If
        End Set
    End Property

    Public Sub New()
        ' With no resolver, external resources such as DTDs are not fetched while loading.
        XmlResolver = Nothing
    End Sub

    Public Function AddElement(ByVal parent As Object, ByVal name As String) As XmlElement
        Dim newelement As XmlElement = CreateElement(name)
        If Not parent Is Nothing Then
            ' parent may be an element or the document itself: the cast to XmlElement throws for a
            ' document, and the Catch appends to it instead. When parent is Nothing the element is
            ' returned unattached.
            Try
                CType(parent, XmlElement).AppendChild(newelement)
            Catch
                CType(parent, XmlDocument).AppendChild(newelement)
            End Try
        End If

        Return newelement
    End Function

    Public Function AddAttribute(ByVal element As XmlElement, ByVal name As String, ByVal data As String) As XmlAttribute
        Dim newattr As XmlAttribute = CreateAttribute(name)
        newattr.Value = data
        If Not (element Is Nothing) Then
            element.Attributes.Append(newattr)
        End If
        Return newattr

    End Function

    ''' <summary>
    ''' Shadows applies only through a clsXml reference; a call through an XmlDocument reference
    ''' reaches the base method without the manager.
    ''' </summary>
    Public Shadows Function SelectSingleNode(ByVal xpath As String) As XmlNode
        If Not m_Namespace Is Nothing Then
            Return MyBase.SelectSingleNode(xpath, m_Namespace)
        Else
            Return MyBase.SelectSingleNode(xpath)
        End If
    End Function

    '-----------------------------------------------------------------
    ' GetFirstElement
    ' Holt den ersten Knoten
    '-----------------------------------------------------------------
    Public Function GetFirstElement(ByVal Path As String, Optional ByVal rootnode As XmlElement = Nothing) As XmlElement
        ' An empty path returns rootnode itself, possibly Nothing; an invalid XPath or a match
        ' that is not an element is caught and yields Nothing.
        Try
            If Path = "" Then
                Return rootnode
            ElseIf rootnode Is Nothing Then
                Return CType(SelectSingleNode(Path), XmlElement)
            Else
                If Not m_Namespace Is Nothing Then
                    Return CType(rootnode.SelectSingleNode(Path, m_Namespace), XmlElement)
                Else
                    Return CType(rootnode.SelectSingleNode(Path, m_Namespace), XmlElement)
                End If
            End If
        Catch
            Return Nothing
        End Try

    End Function

    Public Function FindElements(ByVal Item As String, ByVal data As String) As XmlNodeList
        ' Matches on the qualified tag name across all descendants of the root element.
        Return DocumentElement.GetElementsByTagName(Item)


    End Function

    Public Function GetNextElement(ByVal element As XmlElement) As XmlElement

        ' Skips text, whitespace and comment siblings; the result is Nothing when no later sibling
        ' is an element.
        Dim node As XmlNode = element.NextSibling

        Do While Not (node Is Nothing)
            If node.NodeType = Xml.XmlNodeType.Element Then Exit Do
            node = node.NextSibling
        Loop

        Return CType(node, xmlelement)

    End Function

    Public Function GetFirstChildElement(ByVal element As XmlElement) As XmlElement
        Dim node As XmlNode = element.FirstChild
        Do While Not (node Is Nothing)
            If node.NodeType = Xml.XmlNodeType.Element Then Exit Do
            node = node.NextSibling
        Loop

        Return CType(node, Xml.XmlElement)

    End Function

    '-----------------------------------------------------------------
    'sucht nach item und liefert dessen Wert in string
    'Item kann auch ein XPath sein
    '-----------------------------------------------------------------
    Public Function GetInformation(ByVal Item As String, Optional ByVal rootnode As XmlElement = Nothing, Optional ByVal defval As String = "") As String
        Dim ReturnValue As String = ""
        Dim RecordValue As String
        Dim WorkT As String
        Dim element As XmlElement

        ' The part from GetPath, less a trailing "/", is the XPath to the element, and the part
        ' from StripPath is the attribute name read from it.
        RecordValue = clsFile.GetPath(Item)
        If Right(RecordValue, 1) = "/" Then
            WorkT = Left(RecordValue, Len(RecordValue) - 1)
        Else
            WorkT = RecordValue
        End If
        RecordValue = clsFile.StripPath(Item)

        element = Nothing
        ' With no element part the attribute is read from rootnode, or from the document element
        ' when no rootnode is given.
        If WorkT <> "" Then
            If Not rootnode Is Nothing Then
                If Not m_Namespace Is Nothing Then
                    element = CType(rootnode.SelectSingleNode(WorkT, m_Namespace), XmlElement)
                Else
                    element = CType(rootnode.SelectSingleNode(WorkT), XmlElement)
                End If
            Else
                element = CType(SelectSingleNode(WorkT), XmlElement)
            End If
        Else
            If rootnode Is Nothing Then
                element = DocumentElement
            Else
                element = rootnode
            End If
        End If

        If Not element Is Nothing Then
            ReturnValue = GetInformationByElement(element, RecordValue, defval)
        Else
            ReturnValue = defval
        End If


        Return ReturnValue
    End Function

    '-----------------------------------------------------------------
    'sucht nach item und liefert dessen Wert in string
    'Item kann auch ein XPath sein
    '-----------------------------------------------------------------
    Public Function GetInformationByElement(ByVal element As XmlElement, ByVal Item As String, Optional ByVal defval As String = "") As String
        Dim ReturnValue As String = defval
        Dim attr As XmlAttribute

        If Not element Is Nothing Then
            ' GetNamedItem yields Nothing when the element has no attribute of that name, which
            ' leaves defval as the result.
            attr = CType(element.Attributes.GetNamedItem(Item), XmlAttribute)
            If Not attr Is Nothing Then
                Try
                    ReturnValue = attr.Value
                Catch
                End Try

            End If
        End If

        Return ReturnValue
    End Function

    Public Function GetElementValue(ByVal Path As String, Optional ByVal rootnode As XmlElement = Nothing, Optional ByVal defval As String = "") As String
        Dim ReturnValue As String = defval

        Dim element As XmlElement
        element = GetFirstElement(Path, rootnode)
        If Not element Is Nothing Then
            Try
                ' InnerText joins the text of all descendants, so text inside child elements is
                ' included.
                ReturnValue = element.InnerText
            Catch
            End Try
        End If

        Return ReturnValue
    End Function

End Class
