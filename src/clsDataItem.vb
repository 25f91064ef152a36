Option Strict Off
Option Explicit On
'*******************************************************************************
'Datei:            clsDataitem.vb
'
'PACTware Versions:       4.0
'Thema:            Data item for lists
'
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'
'******************************************************************************
''' <summary>
''' Data item for lists
''' </summary>
''' <remarks></remarks>
Public Class clsDataItem

    ''' <summary>
    ''' Text content
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Text As String

    ''' <summary>
    ''' Items identifier
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Id As String

    ''' <summary>
    ''' More data
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Tag As Object

    ''' <summary>
    ''' Prepares text for combobox operations
    ''' </summary>
    ''' <returns>text of the item</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' ComboBox and ListBox display an item through ToString, so this decides the visible text.
        Return m_Text
    End Function

#Region "PUBLIC PROPERTIES"
    ''' <summary>
    ''' text
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Text() As String
        Get
            Return m_Text
        End Get
    End Property

    ''' <summary>
    ''' items id
    ''' </summary>
    ''' <value>Long value</value>
    ''' <returns>Long</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Id() As Long
        Get
            ' The Id is stored as the text of a Long and converted back, so the value given to the
            ' constructor is returned unchanged.
            Return CLng(m_Id)
        End Get
    End Property

    ''' <summary>
    ''' the tag object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Tag() As Object
        Get
            Return m_Tag
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="text">Text</param>
    ''' <param name="id">identifier</param>
    ''' <param name="tag">More data</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal text As String, ByVal id As Long, Optional ByVal tag As Object = Nothing)
        m_Text = text
        m_Id = CStr(id)
        m_Tag = tag
    End Sub
End Class
