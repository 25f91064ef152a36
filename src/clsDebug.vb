' Describes, for debugging, the assembly that creates an instance, through the descriptor and
' information interfaces. The constructor captures the calling assembly once. The version and name
' are then read from it, while id, typ, company and description are fixed values.
Option Strict On
Option Explicit On
'*******************************************************************************
'Datei:            Infodlls.vb
'
'PACTware Versions:       4.0
'Thema:            Assembly information
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll

'******************************************************************************
Imports PWID
Imports System
Imports System.Drawing


''' <summary>
''' Assembly information for debug
''' </summary>
''' <remarks></remarks>
Public Class clsDebug
    Implements IPACTwareDescriptor, IPACTwareInfomation
    Private m_Name As String
    Private m_Assembly As Reflection.Assembly

    Public ReadOnly Property id() As String Implements IPACTwareObject.id
        Get
            Return CCLASSID_DEBUG
        End Get
    End Property

    Public ReadOnly Property typ() As PACTwareEnumObjectTyp Implements IPACTwareDescriptor.typ
        Get
            Return PACTwareEnumObjectTyp.IT_Utility
        End Get
    End Property

    Public ReadOnly Property version() As String Implements IPACTwareInfomation.Version
        Get
            Return m_Assembly.GetName.Version.ToString()
        End Get
    End Property

    Public ReadOnly Property Company() As String Implements IPACTwareInfomation.Company
        Get
            Return "Example Association"
        End Get
    End Property

    Public ReadOnly Property CompanyIcon() As Drawing.Icon Implements IPACTwareInfomation.CompanyIcon
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPACTwareInfomation.Description
        Get
            Return ""
        End Get
    End Property


    Public ReadOnly Property Icon() As Drawing.Icon Implements IPWBaseInfo.Icon
        Get

        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IPWBaseInfo.Name
        Get
            Return m_Name
        End Get
    End Property

    Public Sub New()
        ' GetCallingAssembly yields the assembly whose method invoked this constructor, so version
        ' and Name describe that caller rather than this library.
        m_Assembly = System.Reflection.Assembly.GetCallingAssembly
        m_Name = m_Assembly.FullName
        ' FullName starts with the simple name followed by a comma and the version, culture and
        ' key details; NextString with "," is relied on to keep that leading part.
        m_Name = clsStringUtil.NextString(m_Name, ",")
    End Sub
End Class
