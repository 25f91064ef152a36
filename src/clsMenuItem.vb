' Holds the description of one menu entry: caption, check and enabled state, icon, parent entry
' and user-interface type with its extra info. It passes these to the host through
' IPACTwareMenuItem. All values are fixed in the constructor and have no setters, so changing an
' entry means creating a new instance. Parent links entries into a menu tree.
Option Strict On
Option Explicit On
'*******************************************************************************
'Datei:            clsmenuitem.vb
'
'PACTware Versions:       4.0
'Thema:            Menubuilder Class
'
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'
'******************************************************************************

Partial Public Class clsMenuItem
    Inherits clsPWBase
    Implements PWID.IPACTwareMenuItem
    Private m_Caption As String
    Private m_Checked As Boolean
    Private m_Enabled As Boolean
    Private m_Icon As Drawing.Icon
    Private m_Parent As PWID.IPACTwareMenuItem
    Private m_UiTyp As PWID.PACTwareEnumUserinterfaceType
    Private m_UiTypInfo As String

    Public ReadOnly Property Caption() As String Implements PWID.IPACTwareMenuItem.Caption
        Get
            Return m_Caption
        End Get
    End Property

    Public ReadOnly Property Checked() As Boolean Implements PWID.IPACTwareMenuItem.Checked
        Get
            Return m_Checked
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean Implements PWID.IPACTwareMenuItem.Enabled
        Get
            Return m_Enabled
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the Icon inherited from clsPWBase, so a clsMenuItem reference returns this
    ''' menu icon.
    ''' </summary>
    Public Shadows ReadOnly Property Icon() As Drawing.Icon Implements PWID.IPACTwareMenuItem.Icon
        Get
            Return m_Icon
        End Get
    End Property

    ''' <summary>
    ''' Parent is whatever IPACTwareMenuItem was passed in, stored by reference without checks.
    ''' </summary>
    Public ReadOnly Property Parent() As PWID.IPACTwareMenuItem Implements PWID.IPACTwareMenuItem.Parent
        Get
            Return m_Parent
        End Get
    End Property

    Public ReadOnly Property UiTyp() As PWID.PACTwareEnumUserinterfaceType Implements PWID.IPACTwareMenuItem.UiTyp
        Get
            Return m_UiTyp
        End Get
    End Property

    Public ReadOnly Property UiTypInfo() As String Implements PWID.IPACTwareMenuItem.UiTypInfo
        Get
            Return m_UiTypInfo
        End Get
    End Property

    ''' <summary>
    ''' Each argument is stored unchanged. No validation is done, so Nothing for caption, icon,
    ''' parent or uitypinfo is returned as is by the matching property.
    ''' </summary>
    Public Sub New(ByVal caption As String, _
                   ByVal checked As Boolean, _
                   ByVal enabled As Boolean, _
                   ByVal icon As Drawing.Icon, _
                   ByVal parent As PWID.IPACTwareMenuItem, _
                   ByVal uityp As PWID.PACTwareEnumUserinterfaceType, _
                   ByVal uitypinfo As String)

        m_Caption = caption
        m_Checked = checked
        m_Enabled = enabled
        m_Icon = icon
        m_Parent = parent
        m_UiTyp = uityp
        m_UiTypInfo = uitypinfo

    End Sub
End Class
