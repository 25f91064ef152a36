' Shared helpers that fill a ListBox with clsDataItem entries carrying a numeric id and an
' optional tag, select the entry with a given id, and read back the selected entry's id and tag.
Imports System.Windows.Forms
Public Class clsListBox

    Public Shared Sub AddListItem(ByVal lst As ListBox, ByVal data As String, ByVal item As Long, Optional ByVal tag As Object = Nothing)

        lst.Items.Add(New clsDataItem(data, item, tag))

    End Sub

    ''' <summary>
    ''' Returns the 0-based position of the first item whose Id equals value, or defindex when none
    ''' does. With setflag set and a non-empty list, that position is also selected.
    ''' </summary>
    Public Shared Function SetListItemData(ByVal lst As ListBox, ByVal value As Long, Optional ByVal defindex As Long = 0, Optional ByVal setflag As Boolean = True) As Long

        Dim it As clsDataItem
        Dim rval As Long
        Dim index As Long
        rval = defindex
        For index = 0 To lst.Items.Count - 1
            it = lst.Items.Item(CInt(index))
            If it.Id = value Then
                rval = index
                Exit For
            End If
        Next

        If setflag Then
            If lst.Items.Count > 0 Then
                lst.SelectedIndex = rval
            End If
        End If
        Return rval
    End Function

    Public Shared Function GetListItemData(ByVal cmb As ListBox, Optional ByRef tag As Object = Nothing) As Long
        Dim temp As clsDataItem
        Try
            temp = cmb.SelectedItem
            tag = temp.Tag
            Return temp.Id
        Catch ex As Exception
            ' Reached when nothing is selected or the selected item is not a clsDataItem, since
            ' reading Tag or casting then throws.
            Return -1
        End Try
    End Function
End Class
