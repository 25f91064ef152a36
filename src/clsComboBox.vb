Option Strict Off
Option Explicit On
'*******************************************************************************
'Datei:            clsComboBox.vb
'
'PACTware Versions:       4.0
'Thema:            Class for general combobox functions
'                  based on clsDataItem
'
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'
'******************************************************************************
''' <summary>
''' Class for general combobox functions
''' based on clsDataItem
''' </summary>
''' <remarks></remarks>
Public Class clsComboBox

#Region "PUBLIC METHODS"

    ''' <summary>
    ''' Adds a item to a combobox
    ''' </summary>
    ''' <param name="cmb">Combobox</param>
    ''' <param name="data">Text</param>
    ''' <param name="item">Id</param>
    ''' <remarks></remarks>
    Public Shared Sub AddComboItem(ByVal cmb As ComboBox, ByVal data As String, ByVal item As Long)
        Dim dat As clsDataItem
        ' Items added here carry no tag.
        dat = New clsDataItem(data, item, Nothing)
        cmb.Items.Add(dat)
    End Sub

    ''' <summary>
    ''' Set combobox to a desired data item
    ''' </summary>
    ''' <param name="cmb">Combobox</param>
    ''' <param name="value">Item value</param>
    ''' <param name="defindex">First item to be used</param>
    ''' <param name="setflag">Should item be selected automatically</param>
    ''' <returns>index of the matching item, defindex otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function SetComboItemData(ByVal cmb As ComboBox, _
                            ByVal value As Long, _
                            Optional ByVal defindex As Long = 0, _
                            Optional ByVal setflag As Boolean = True) As Long
        Dim dat As clsDataItem
        Dim index As Long
        Dim result As Long
        ' If no Id matches and setflag is set on a non-empty combo, defindex is used as
        ' SelectedIndex. It must then be a valid index or -1.
        result = defindex

        For index = 0 To cmb.Items.Count - 1
            ' Every entry must be a clsDataItem, otherwise this cast throws. Among equal Ids the
            ' first one wins.
            dat = CType(cmb.Items(CInt(index)), clsDataItem)
            If dat.Id = value Then
                result = index
                Exit For
            End If
        Next
        If setflag Then
            ' On an empty combo nothing is selected and defindex is returned.
            If cmb.Items.Count > 0 Then
                cmb.SelectedIndex = CInt(result)
            End If
        End If
        Return result

    End Function

    ''' <summary>
    ''' Gets current selection data item
    ''' </summary>
    ''' <param name="cmb">Combobox</param>
    ''' <returns>data oder -1 on error </returns>
    ''' <remarks></remarks>
    Public Shared Function GetComboItemData(ByVal cmb As ComboBox) As Long
        Dim d As clsDataItem

        Try
            ' With no selection, or a selection that is not a clsDataItem, the access fails and -1
            ' is returned. That result cannot be told apart from a real Id of -1.
            d = CType(cmb.SelectedItem, clsDataItem)
            Return d.Id
        Catch ex As Exception
            Return -1
        End Try

    End Function
#End Region

End Class
