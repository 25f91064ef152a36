Option Explicit On
Option Strict Off
'*******************************************************************************
'Datei:            clsCheckbox.vb
'
'PACTware Versions:       4.0
'Thema:            enables to bypass checkbox values by function
'
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'

''' <summary>
''' Class for general checkbox functions
''' extending the checkbox interface
''' </summary>
''' <remarks></remarks>
Public Class clsCheckbox

    ''' <summary>
    ''' Setzt eine checkbox
    ''' </summary>
    ''' <param name="chk">CheckBox Objekt</param>
    ''' <param name="value">value</param>
    ''' <remarks>If value is not 0 he will be set to 1</remarks>
    Public Shared Sub SetCheckbox(ByVal chk As CheckBox, _
            ByVal value As Short)
        ' Any non-zero value checks the box, so -1 and 5 both check it. Only 0 unchecks it.
        chk.Checked = (value <> 0)
    End Sub
    ''' <summary>
    ''' Gets checkboxvalue
    ''' </summary>
    ''' <param name="chk">Checkbox</param>
    ''' <param name="truepart">value if checkbox is true </param>
    ''' <param name="falsepart">value if checkbox is false</param>
    ''' <returns>true or false</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCheckbox(ByVal chk As CheckBox, _
                   Optional ByVal truepart As Object = True, _
                   Optional ByVal falsepart As Object = False) As Object
        ' IIf evaluates both arguments. Here they are plain values, so that has no side effects.
        ' The callers pick the values returned for checked and unchecked.
        Return IIf(chk.Checked, truepart, falsepart)
    End Function

    ''' <summary>
    ''' Gets a CheckBox
    ''' </summary>
    ''' <param name="ctrls">Container that holds the controls</param>
    ''' <param name="name">Name of control</param>
    ''' <param name="index">Index of control</param>
    ''' <returns>textBox object on success else nothing</returns>
    ''' <remarks> if index is greater or equal than 0 he will be added to name</remarks>
    Public Shared Function GetCheckboxObj(ByVal ctrls As Control.ControlCollection, _
                               ByVal name As String, _
                               Optional ByVal index As Long = -1) As CheckBox
        Try
            ' Returns Nothing both when no control has that name and when the control found is not
            ' a CheckBox.
            Return CType(clsControl.GetControl(ctrls, name, index), CheckBox)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
