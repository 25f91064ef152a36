' Identifies a protocol by id and name for the host. Both id members return the same value given
' to the constructor.
Option Explicit On
Option Strict On
Imports PWID

Partial Public Class clsProtocol
    Inherits clsPWBase
    Implements IPACTwareProtocol
    Private m_Id As String
    Private m_Name As String

    Public Overrides ReadOnly Property id() As String Implements PWID.IPACTwareObject.id
        Get
            Return m_Id
        End Get
    End Property

    Public ReadOnly Property Id_ As String Implements PWID.IPACTwareProtocol.Id
        Get
            Return m_Id
        End Get
    End Property

    Public Shadows ReadOnly Property Name As String Implements PWID.IPACTwareProtocol.Name
        Get
            Return m_Name
        End Get
    End Property

    Public Sub New(ByVal id As String, ByVal name As String)
        m_Id = id
        m_Name = name
    End Sub
End Class
