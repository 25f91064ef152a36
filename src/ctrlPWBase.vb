' User control that implements the host's descriptor, information and control interfaces,
' forwarding most identity and information properties to a private clsPWBase object while fixing
' the object type and description itself. The host calls Initialise with an event sink, which is
' kept both as the event interface and as a window interface, and Unload at the end, which
' notifies the sink and drops both references. Every member is Overridable, so derived controls
' can replace any of them.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports PWID
Imports System.ComponentModel
Public Class ctrlPWBase
    Inherits UserControl
    Implements IPACTwareDescriptor, IPACTwareInfomation, IPACTwareControl

    Private m_PWBase As clsPWBase
    Private m_PWBaseDesc As IPACTwareDescriptor
    Private m_PWBaseInfo As IPACTwareInfomation
    Private m_PWWindow As IPACTwareWindow
    Private m_PWEvent As IPACTwareControlEvents
    Private m_Language As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' One clsPWBase object serves both interfaces, so id, version and the information
        ' properties all come from the same instance.
        m_PWBase = New clsPWBase
        m_PWBaseDesc = m_PWBase
        m_PWBaseInfo = m_PWBase
    End Sub

#Region "IDESCRIPTOR"
    Public Overridable ReadOnly Property id() As String Implements PWID.IPACTwareDescriptor.id
        Get
            Return m_PWBaseDesc.id
        End Get
    End Property

    Public Overridable ReadOnly Property typ() As PWID.PACTwareEnumObjectTyp Implements PWID.IPACTwareDescriptor.typ
        Get
            Return PACTwareEnumObjectTyp.PACTwareEnumObjectTyp_UserControl
        End Get
    End Property

    Public Overridable ReadOnly Property version() As String Implements PWID.IPACTwareDescriptor.version
        Get
            Return m_PWBaseDesc.version
        End Get
    End Property

#End Region

#Region "IPACTwareInfomation "

    Public Overridable ReadOnly Property Company() As String Implements PWID.IPACTwareInfomation.Company
        Get
            Return m_PWBaseInfo.Company
        End Get
    End Property

    Public Overridable ReadOnly Property CompanyIcon() As System.Drawing.Icon Implements PWID.IPACTwareInfomation.CompanyIcon
        Get
            Return m_PWBaseInfo.CompanyIcon
        End Get
    End Property

    Public Overridable ReadOnly Property Description() As String Implements PWID.IPACTwareInfomation.Description
        Get
            Return "PACtware 3.0 Window"
        End Get
    End Property

    Public Overridable ReadOnly Property Icon() As System.Drawing.Icon Implements PWID.IPACTwareInfomation.Icon
        Get
            Return m_PWBaseInfo.Icon
        End Get
    End Property

    Public Overridable ReadOnly Property Name() As String Implements PWID.IPACTwareInfomation.Name
        Get
            Return m_PWBaseInfo.Name
        End Get
    End Property

#End Region

#Region "IPACTwareControl"

    Public Overridable Function Initialise(ByVal eventsink As IPACTwareControlEvents, ByVal srcobj As IPACTwareDescriptor, ByVal typ As PWID.PACTwareEnumUserinterfaceType, ByVal typinfo As String) As Boolean Implements PWID.IPACTwareControl.Initialise
        m_PWEvent = eventsink
        ' The sink must also implement IPACTwareWindow, or CType throws out of Initialise after
        ' m_PWEvent has already been set; a Nothing sink passes through as Nothing.
        m_PWWindow = CType(eventsink, IPACTwareWindow)
        Return True
    End Function

    Public Overridable Property Language() As Integer Implements PWID.IPACTwareControl.Language
        Get
            Return m_Language
        End Get
        Set(ByVal Value As Integer)
            ' Only stored; nothing in this class reacts to a change of language.
            m_Language = Value
        End Set
    End Property

    Public Overridable Function Unload() As Boolean Implements PWID.IPACTwareControl.Unload
        ' The sink is told about the unload before the references are cleared; a second Unload
        ' sends no notification because m_PWEvent is then Nothing.
        If Not m_PWEvent Is Nothing Then
            m_PWEvent.OnUnload()
        End If
        m_PWEvent = Nothing
        m_PWWindow = Nothing
        Return True
    End Function

#End Region


End Class
