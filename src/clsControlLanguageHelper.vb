Option Strict Off
Option Explicit On

'*******************************************************************************
'Datei:            clsControlLanguageHelper.vb
'
'PACTware Versions:       4.0
'Thema:            Helper class to set control labels to current language
'                  Fills a collection (name/value) with language values
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'
'******************************************************************************

Imports System.Windows.Forms
''' <summary>
''' Control Language helper
''' </summary>
''' <remarks>Stores the dafault values of a control until
''' dispose() is called</remarks>
Public Class clsControlLanguageHelper
    Implements IPWLanguage

#Region "PRIVATE OBJECTS"

    ''' <summary>
    ''' Collection that stores components properties with tags
    ''' The key in the collection object is component name
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Col As clsCollection

    ''' <summary>
    ''' Component container
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Parent As Control

    ''' <summary>
    ''' Tooltip object for further tooltip changes
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Tooltip As System.Windows.Forms.ToolTip

#End Region

#Region "PRIVATE VARIABLES"
    ''' <summary>
    ''' Name of the parent control, used as language section
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Name As String

    ''' <summary>
    ''' Language object
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Language As clsLanguage

    ''' <summary>
    ''' Set when the helper has been disposed
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Disposed As Boolean

    Private m_ID As String

#End Region

#Region "PRIVATE METHODS"
    ''' <summary>
    ''' Fils a collection with control labels and tooltips
    ''' The original values are used as a default by updateControls()
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDefaultValues()
        ' With force set, the root is recorded even when its Tag is "NOLANG", and its children are
        ' walked whatever container type it is.
        SaveControlDefault(m_Parent, True)

    End Sub

    ''' <summary>
    ''' Updates label with content in language object
    ''' </summary>
    ''' <param name="parent">Control that holds the controls to update</param>
    ''' <param name="force"></param>
    ''' <remarks></remarks>
    Private Sub UpdateControls(ByVal parent As Control, Optional ByVal force As Boolean = False)
        SetControl(parent)
        ' Children are only walked for the root and for Panel, GroupBox and TabControl. Controls
        ' inside other containers keep their text. SaveControlDefault uses the same rule, so every
        ' control updated here has a stored default.
        If force Or TypeOf parent Is System.Windows.Forms.Panel Or TypeOf parent Is System.Windows.Forms.GroupBox Or TypeOf parent Is System.Windows.Forms.TabControl Then
            If (TypeOf parent Is System.Windows.Forms.TabControl) Then

                Dim TB As System.Windows.Forms.TabControl
                TB = parent
                Dim T As System.Windows.Forms.TabPage
                Dim ctrl As Control
                Dim i As Long
                For i = 0 To TB.TabPages.Count - 1
                    T = TB.TabPages(CInt(i))
                    SetControl(T)
                    For Each ctrl In T.Controls
                        UpdateControls(ctrl, False)
                    Next

                Next
            Else
                Dim ctrl As Control
                For Each ctrl In parent.Controls
                    UpdateControls(ctrl, False)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set control text
    ''' </summary>
    ''' <param name="ctrl">control</param>
    ''' <remarks>Tooltip will moved to disposeable helper object</remarks>
    Private Sub SetControl(ByVal ctrl As Control)
        Dim controlname As String
        Dim oldvalue As String
        Dim caption As String
        Dim value As String
        ' A Tag that is Nothing compares as "" here, so untagged controls pass. Forms nested below
        ' the parent, other than m_Parent itself, are never changed.
        If ctrl.Tag = "NOLANG" Or (TypeOf ctrl Is Form And Not ctrl Is m_Parent) Then
            Exit Sub
        ElseIf TypeOf ctrl Is CheckBox Or _
            TypeOf ctrl Is RadioButton Or _
            TypeOf ctrl Is GroupBox Or _
            TypeOf ctrl Is Label Or _
            TypeOf ctrl Is Button Or _
            TypeOf ctrl Is Crownwood.DotNetMagic.Menus.MenuCommand Or _
            TypeOf ctrl Is TabPage Or _
            TypeOf ctrl Is Form Then
            controlname = ctrl.Name
            ' A control that has no stored default gets "" as its fallback.
            oldvalue = CStr(m_Col.Item(controlname, ""))
            ' With no language file loaded, the stored default is applied unchanged.
            If m_Language Is Nothing OrElse m_Language.File = "" Then
                value = oldvalue
            Else
                value = GetString(controlname, oldvalue)
            End If
            'Caption ermitteln
            caption = clsStringUtil.NextString(value, "|")
            ctrl.Text = caption

            'Tooltip ermitteln
            If Not m_Tooltip Is Nothing Then
                m_Tooltip.SetToolTip(ctrl, value)
            End If
        ElseIf TypeOf ctrl Is ListView Then
            Dim c As ColumnHeader
            For Each c In CType(ctrl, ListView).Columns
                ' Keys look like "lvData_ColumnHeader2". Trim removes the leading space that Str
                ' puts before positive numbers (" 2").
                controlname = ctrl.Name & "_ColumnHeader" & Trim(Str(c.Index))
                oldvalue = CStr(m_Col.Item(controlname, ""))
                If m_Language Is Nothing OrElse m_Language.File = "" Then
                    c.Text = oldvalue
                Else
                    c.Text = GetString(controlname, oldvalue)
                End If
            Next
        ElseIf TypeOf ctrl Is ComboBox Then
            Dim cmb As ComboBox
            Dim i As Integer
            cmb = CType(ctrl, ComboBox)
            For i = 0 To cmb.Items.Count - 1
                ' Keys are the combo name followed by the index, e.g. "cmbMode0". Unlike labels
                ' and columns, entries always go through GetString, even without a language file.
                controlname = ctrl.Name & i.ToString
                oldvalue = m_Col.Item(controlname, "").ToString
                ' Each entry is replaced by a String, or by a clsDataItem with the same Id and Tag.
                If TypeOf cmb.Items(i) Is clsDataItem Then
                    cmb.Items(i) = New clsDataItem(GetString(controlname, oldvalue), cmb.Items(i).Id, cmb.Items(i).Tag)
                Else
                    cmb.Items(i) = GetString(controlname, oldvalue)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fils m_Collection with values form parents containing default values
    ''' </summary>
    ''' <param name="parent">Control that holds the controls to update</param>
    ''' <param name="force"></param>
    ''' <remarks></remarks>
    Private Sub SaveControlDefault(ByVal parent As Control, Optional ByVal force As Boolean = False)
        Dim ctrl As Control
        Dim caption As String
        Dim nIndex As Long
        Dim tip As String
        If Not parent.Tag = "NOLANG" Or force Then
            If TypeOf parent Is CheckBox Or _
                TypeOf parent Is RadioButton Or _
                TypeOf parent Is GroupBox Or _
                TypeOf parent Is Label Or _
                TypeOf parent Is Button Or _
                TypeOf parent Is Crownwood.DotNetMagic.Menus.MenuCommand Or _
                TypeOf parent Is TabPage Or _
                TypeOf parent Is Form Then
                caption = parent.Text
                If Not m_Tooltip Is Nothing Then
                    tip = m_Tooltip.GetToolTip(parent)
                    If tip <> "" Then
                        ' The tooltip is appended so that one language entry carries both texts.
                        caption = caption & "|" & tip
                    End If
                End If

                ' The control name is the key. clsCollection.Add returns False on a duplicate key,
                ' so a second control with the same Name keeps the first stored default.
                m_Col.Add(caption, parent.Name)
            ElseIf TypeOf parent Is ListView Then
                Dim c As ColumnHeader
                For Each c In CType(parent, ListView).Columns
                    m_Col.Add(c.Text, parent.Name & "_ColumnHeader" & Trim(Str(c.Index)))
                Next
            ElseIf TypeOf parent Is ComboBox Then
                Dim cmb As ComboBox
                cmb = CType(parent, ComboBox)
                For nIndex = 0 To cmb.Items.Count - 1
                    m_Col.Add(cmb.Items(CInt(nIndex)), cmb.Name & nIndex.ToString)
                Next
            End If
        End If

        ' This must stay in step with the walk in UpdateControls. Otherwise controls are updated
        ' without a saved default and fall back to "".
        If force Or TypeOf parent Is System.Windows.Forms.Panel Or TypeOf parent Is System.Windows.Forms.GroupBox Or TypeOf parent Is System.Windows.Forms.TabControl Then
            Dim TB As System.Windows.Forms.TabControl
            If (TypeOf parent Is System.Windows.Forms.TabControl) Then
                TB = parent
                Dim T As System.Windows.Forms.TabPage
                For nIndex = 0 To TB.TabPages.Count - 1
                    T = TB.TabPages(CInt(nIndex))
                    SaveControlDefault(T, False)
                    For Each ctrl In T.Controls
                        SaveControlDefault(ctrl)
                    Next

                Next
            Else
                For Each ctrl In parent.Controls
                    SaveControlDefault(ctrl)
                Next
            End If
        End If
    End Sub
#End Region

#Region "PUBLIC PROPERTIES"
    Public ReadOnly Property ID() As String Implements IPWLanguage.ID
        Get
            If m_ID = "" Then
                m_ID = clsGuid.GetGuid
            End If
            Return m_ID
        End Get
    End Property
#End Region

#Region "PUBLIC METHODS"
    ''' <summary>
    ''' Gets a string from language object
    ''' </summary>
    ''' <param name="name">Name of control</param>
    ''' <param name="defvalue">Defaultvalue</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal name As String, _
            ByVal defvalue As String) As String
        ' Without a language object, the caller's default is returned unchanged.
        If Not m_Language Is Nothing Then
            Return m_Language.GetString(m_Name, name, defvalue)
        Else
            Return defvalue
        End If
    End Function

    ''' <summary>
    ''' Disposes this object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose()
        ' After this, Update returns at once. The tooltip and language references are kept.
        m_Col = Nothing
        m_Parent = Nothing
        m_Disposed = True
    End Sub


    ''' <summary>
    ''' Updates Controls with language object values
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Update() Implements IPWLanguage.Update
        If m_Disposed Then
            Return
        End If
        UpdateControls(m_Parent, True)
    End Sub

#End Region


#Region "CONSTRUCTOR"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="lng">Language</param>
    ''' <param name="frm">Form to update</param>
    ''' <remarks>Calls setDefaults to store default values</remarks>
    Public Sub New(ByVal lng As clsLanguage, ByVal frm As Control, Optional ByVal tooltip As ToolTip = Nothing)
        m_Col = New clsCollection
        m_Parent = frm
        m_Language = lng
        ' The parent's Name is the language section for every lookup made by this helper.
        m_Name = frm.Name
        m_Tooltip = tooltip
        ' Defaults must be captured before Update rewrites Text. Otherwise the translated text
        ' would be stored as the default.
        SetDefaultValues()
        Update()
        m_Disposed = False
    End Sub
#End Region

End Class
