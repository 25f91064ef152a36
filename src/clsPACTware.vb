''' <summary>
''' Reads the installation folder once at construction from the PATH value under REG_PACTWARE in
''' HKEY_LOCAL_MACHINE. The XML data, XSL data and FDT schema folders are derived from it and stay
''' fixed afterwards.
''' </summary>
Public Class clsPACTware
    Private m_Path As String
    Public ReadOnly Property Path() As String
        Get
            Return m_Path
        End Get
    End Property

    Private m_XSLTemplatePath As String
    Public ReadOnly Property XSLTemplatePath() As String
        Get
            Return m_XSLTemplatePath
        End Get
    End Property

    Private m_XMLTemplatePath As String
    Public ReadOnly Property XMLTemplatePath() As String
        Get
            Return m_XMLTemplatePath
        End Get
    End Property

    Private m_XMLSchemaPath As String
    Public ReadOnly Property XMLSchemaPath() As String
        Get
            Return m_XMLSchemaPath
        End Get
    End Property

    Public Sub New()
        m_Path = clsRegistry.GetRegValue(Microsoft.Win32.Registry.LocalMachine, REG_PACTWARE, "", "PATH", "")
        ' The subfolder names below are appended directly, so the separator is added here first.
        m_Path = clsFile.AddDirSep(m_Path)
        m_XMLTemplatePath = m_Path & "XmlData\"
        m_XSLTemplatePath = m_Path & "XslData\"
        m_XMLSchemaPath = m_Path & "FDT XML Schemas\"
    End Sub

End Class
