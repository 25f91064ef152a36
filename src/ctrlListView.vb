Option Explicit On
Option Strict Off

Imports System.Windows.Forms

Public Class ctrlListView
    Inherits ListView

    ''' <summary>
    ''' -1 means no column is sorted yet.
    ''' </summary>
    Dim m_SortedColumn As Integer = -1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' sorter function
    ''' user can pick his own sorting order otherwise we choose ASC when sorted column changes
    ''' </summary>
    ''' <param name="column">column to sort</param>
    ''' <param name="newsort">new sorting order if not set order will be changed if needed</param>
    ''' <remarks>order is only changed if sorted column changed</remarks>
    Public Sub Sorter(ByVal column As Integer, Optional ByVal newsort As SortOrder = CType(-1, SortOrder))
        With Me
        ' A repeated click on the same column flips the order. A new column starts ascending
        ' unless newsort says otherwise.
        If column = m_SortedColumn Then
            If newsort = -1 Then
                If .Sorting = SortOrder.Ascending Then
                    .Sorting = SortOrder.Descending
                Else
                    .Sorting = SortOrder.Ascending
                End If
            Else
                .Sorting = newsort
            End If
        Else
            m_SortedColumn = column
            If newsort = -1 Then
                .Sorting = SortOrder.Ascending
            Else
                .Sorting = newsort
            End If
        End If
        .ListViewItemSorter = New ListViewItemComparer(column)
        .Sort()
        End With
    End Sub

    ''' <summary>
    ''' remove sort function for preventing event calling on each item added
    ''' </summary>
    Public Overloads Sub SuspendLayout()
        MyBase.SuspendLayout()
        ' Without a sorter, the list no longer re-sorts on every added item. Only
        ' ResumeLayout(Boolean) below restores it, and these Overloads hide the base only through
        ' a ctrlListView reference.
        ListViewItemSorter = Nothing
    End Sub

    ''' <summary>
    ''' reset sorting comparator and call events for sorting
    ''' caution!! this function will RESORT on (reset) deselect
    ''' </summary>
    ''' <param name="performlayout"></param>
    ''' <remarks></remarks>
    Public Overloads Sub ResumeLayout(ByVal performlayout As Boolean)
        MyBase.ResumeLayout(performlayout)
        If m_SortedColumn >= 0 Then
            Dim col As Integer = m_SortedColumn
            ' Clearing the column first makes Sorter treat it as new, so the order resets to
            ' ascending instead of toggling.
            m_SortedColumn = -1
            Sorter(col)
        End If
    End Sub


    ''' <summary>
    ''' Compares subitem text as strings, with a missing subitem read as "". Numbers sort as text,
    ''' so "10" comes before "9".
    ''' </summary>
    Public Class ListViewItemComparer
        Implements System.Collections.IComparer
        Private col As Integer

        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim returnVal As Integer = -1

            Dim a As String = ""
            Dim b As String = ""

            With CType(x, ListViewItem)
                If .SubItems.Count > col Then
                    a = .SubItems(col).Text
                End If
            End With
            With CType(y, ListViewItem)
                If .SubItems.Count > col Then
                    b = .SubItems(col).Text
                End If
            End With

            ' The order is read from x's ListView, so both items must belong to a list.
            If CType(x, ListViewItem).ListView.Sorting = SortOrder.Descending Then
                returnVal = -String.Compare(a, b)
            Else
                returnVal = String.Compare(a, b)
            End If

            Return returnVal
        End Function

    End Class

#Region "SortHelper"
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        With Me
        If .Columns.Count > 0 Then
            ' Width -2 sizes the last column to fill the remaining width.
            .Columns(.Columns.Count - 1).Width = -2
        End If
        End With
    End Sub

    ' Call Sorter from OnColumnClick
    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        Sorter(e.Column)
        MyBase.OnColumnClick(e)
    End Sub

#End Region

End Class
