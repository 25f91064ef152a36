''' <summary>
''' Produces a new random GUID as uppercase text wrapped in curly braces.
''' </summary>
Public Class clsGuid

    Public Shared Function GetGuid() As String
        Dim id As String

        id = UCase(System.Guid.NewGuid.ToString)
        Return "{" & id & "}"

    End Function
End Class
