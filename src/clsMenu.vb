''' <summary>
''' Holds PACTware menu items in a VB Collection keyed by each item's descriptor id. It supports
''' adding, removing by position or by item, counting, and lookup by position or key.
''' </summary>
Public Class clsMenu
    Inherits clsPWBase
    Implements PWID.IPACTwareMenu

    Private m_Col As Collection

    Public Sub Add(ByVal menuitem As PWID.IPACTwareMenuItem) Implements PWID.IPACTwareMenu.Add
        ' Items must also implement IPACTwareDescriptor; a second item with the same id makes
        ' Collection.Add throw.
        m_Col.Add(menuitem, CType(menuitem, PWID.IPACTwareDescriptor).id)
    End Sub

    Public Sub Remove(ByVal index As Integer) Implements PWID.IPACTwareMenu.Remove
        ' Position is 1-based, as in a VB Collection.
        m_Col.Remove(index)
    End Sub

    Public Sub Remove(ByVal menuitem As PWID.IPACTwareMenuItem) Implements PWID.IPACTwareMenu.Remove
        m_Col.Remove(CType(menuitem, PWID.IPACTwareDescriptor).id)
    End Sub

    Public ReadOnly Property Count() As Long Implements PWID.IPACTwareMenu.Count
        Get
            Return m_Col.Count
        End Get
    End Property

    ''' <summary>
    ''' index may be a 1-based position or a string id key.
    ''' </summary>
    Public Function Item(ByVal index As System.Object) As PWID.IPACTwareMenuItem Implements PWID.IPACTwareMenu.Item
        Dim value As PWID.IPACTwareMenuItem = Nothing

        Try
            ' A bad index or key is reported through ShowException, and Nothing is returned instead
            ' of an exception.
            value = m_Col.Item(index)
        Catch ex As Exception
            ShowException(ex)
        End Try

        Return value
    End Function

    Public Sub New()
        m_Col = New Collection
    End Sub

End Class
