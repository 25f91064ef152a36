' Keeps IPACTwareProtocol objects in a clsCollection keyed by their descriptor id, so removal
' looks up that same id. Item passes the index or key straight to clsCollection.
Imports PWID
Public Class clsProtocolCollection
    Inherits clsPWBase
    Implements IPACTwareProtocolCollection


    Private m_ProtocolCol As New clsCollection
    Public Sub Add(ByVal item As PWID.IPACTwareProtocol) Implements PWID.IPACTwareProtocolCollection.Add
        Dim descriptor As IPACTwareDescriptor
        ' The protocol must also implement IPACTwareDescriptor, or this conversion throws.
        descriptor = item
        m_ProtocolCol.Add(item, descriptor.id, Nothing, Nothing)
    End Sub

    Public Sub Remove(ByVal item As PWID.IPACTwareProtocol) Implements PWID.IPACTwareProtocolCollection.Remove
        Dim descriptor As IPACTwareDescriptor
        descriptor = item
        m_ProtocolCol.Remove(descriptor.id)
    End Sub

    Public ReadOnly Property Count() As Integer Implements PWID.IPACTwareProtocolCollection.Count
        Get
            Return m_ProtocolCol.Count
        End Get
    End Property

    Public Function Item(ByVal index As Object) As PWID.IPACTwareProtocol Implements PWID.IPACTwareProtocolCollection.Item
        Return m_ProtocolCol.Item(index, Nothing)
    End Function
End Class
