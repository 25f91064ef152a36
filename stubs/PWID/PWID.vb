' Stand-in for the frame application's interface assembly PWID, which can't be had here: only the
' interfaces and enums that PWUtil3 implements or calls, with those members only.

Public Enum PACTwareEnumObjectTyp
    IT_Utility
    PACTwareEnumObjectTyp_UserControl
End Enum

Public Enum PACTwareEnumUserinterfaceType
    PACTwareEnumUserinterfaceType_Default
End Enum

Public Enum PACTwareEnumLogTyp
    PACTwareEnumLogTyp_Info
    PACTwareEnumLogTyp_Error
    PACTwareEnumLogTyp_Trace
End Enum

Public Interface IPACTwareObject
    ReadOnly Property id() As String
    ReadOnly Property version() As String
End Interface

Public Interface IPACTwareDescriptor
    Inherits IPACTwareObject
    ReadOnly Property typ() As PACTwareEnumObjectTyp
End Interface

Public Interface IPWBaseInfo
    ReadOnly Property Icon() As System.Drawing.Icon
    ReadOnly Property Name() As String
End Interface

Public Interface IPACTwareInfomation
    Inherits IPACTwareObject, IPWBaseInfo
    ReadOnly Property Company() As String
    ReadOnly Property CompanyIcon() As System.Drawing.Icon
    ReadOnly Property Description() As String
End Interface

Public Interface IPACTwareKernel
End Interface

Public Interface IPACTwareLog
    Sub Add(ByVal source As IPACTwareDescriptor, ByVal typ As PACTwareEnumLogTyp, ByVal text As String)
End Interface

Public Interface IPACTwareErrorHandler
    Sub Add(ByVal source As IPACTwareDescriptor, ByVal text As String)
End Interface

Public Interface IPACTwareProtocol
    Inherits IPACTwareObject
    Shadows ReadOnly Property Id() As String
    ReadOnly Property Name() As String
End Interface

Public Interface IPACTwareProtocolCollection
    Sub Add(ByVal item As IPACTwareProtocol)
    Sub Remove(ByVal item As IPACTwareProtocol)
    ReadOnly Property Count() As Integer
    Function Item(ByVal index As Object) As IPACTwareProtocol
End Interface

Public Interface IPACTwareMenuItem
    ReadOnly Property Caption() As String
    ReadOnly Property Checked() As Boolean
    ReadOnly Property Enabled() As Boolean
    ReadOnly Property Icon() As System.Drawing.Icon
    ReadOnly Property Parent() As IPACTwareMenuItem
    ReadOnly Property UiTyp() As PACTwareEnumUserinterfaceType
    ReadOnly Property UiTypInfo() As String
End Interface

Public Interface IPACTwareMenu
    Sub Add(ByVal menuitem As IPACTwareMenuItem)
    Sub Remove(ByVal index As Integer)
    Sub Remove(ByVal menuitem As IPACTwareMenuItem)
    ReadOnly Property Count() As Long
    Function Item(ByVal index As Object) As IPACTwareMenuItem
End Interface

Public Interface IPACTwareWindow
End Interface

Public Interface IPACTwareControlEvents
    Sub OnUnload()
End Interface

Public Interface IPACTwareControl
    Function Initialise(ByVal eventsink As IPACTwareControlEvents, ByVal srcobj As IPACTwareDescriptor, ByVal typ As PACTwareEnumUserinterfaceType, ByVal typinfo As String) As Boolean
    Property Language() As Integer
    Function Unload() As Boolean
End Interface
