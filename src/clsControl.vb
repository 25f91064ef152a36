Option Strict Off
Option Explicit On

'*******************************************************************************
'Datei:            clsControl.vb
'
'PACTware Versions:       4.0
'Thema:            General purpose control functions
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'
'******************************************************************************
''' <summary>
''' Helper methods for controls
''' </summary>
''' <remarks></remarks>
Public Class clsControl

#Region "PUBLIC METHODS"
    ''' <summary>
    ''' Gets a control
    ''' </summary>
    ''' <param name="ctrls">Container that holds the controls</param>
    ''' <param name="name">Name of control</param>
    ''' <param name="index">Index of control</param>
    ''' <returns>Control object on success else nothing</returns>
    ''' <remarks> if index is greater or equal than 0 he will be added to name</remarks>
    Public Shared Function GetControl(ByVal ctrls As Control.ControlCollection, _
        ByVal name As String, Optional ByVal index As Long = -1) As Object
        ' The index is appended without padding: ("txtValue", 3) gives "txtValue3". A negative
        ' index leaves the name unchanged.
        If index >= 0 Then
            name = name & Trim(Str(index))
        End If
        Dim ctrl As System.Windows.Forms.Control
        ' Only the direct children of the collection are searched, not nested containers. Names
        ' are compared exactly.
        Try
            For Each ctrl In ctrls
                If ctrl.Name = name Then
                    Return ctrl
                End If
            Next
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Gets index of control
    ''' </summary>
    ''' <param name="ctrl">Control</param>
    ''' <returns>On success 0 or greater else -1</returns>
    ''' <remarks>Takes last number found in control name as index</remarks>
    Public Shared Function GetControlIndex(ByVal ctrl As Control) As Long
        Dim result As Long
        Dim position As Long
        Dim name As String
        result = -1
        name = ctrl.Name
        ' Walks back from the end to find the trailing digits: "chkOption12" gives 12. A name with
        ' no trailing digits, or made only of digits, gives -1.
        For position = name.Length To 1 Step -1
            If Not IsNumeric(Mid(name, CInt(position))) Then
                If position < name.Length Then
                    result = CLng(Mid(name, CInt(position + 1)))
                End If
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Gets a label
    ''' </summary>
    ''' <param name="ctrls">Container that holds the controls</param>
    ''' <param name="name">Name of control</param>
    ''' <param name="index">Index of control</param>
    ''' <returns>label object on success else nothing</returns>
    ''' <remarks> if index is greater or equal than 0 he will be added to name</remarks>
    Public Shared Function GetLabelObj(ByVal ctrls As Control.ControlCollection, _
            ByVal name As String, Optional ByVal index As Long = -1) As Label
        Try
            ' The cast fails when the matching control is not a Label. That case returns Nothing,
            ' as does a missing name.
            Return CType(GetControl(ctrls, name, index), Label)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

End Class
