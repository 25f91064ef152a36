' Stand-in for the external debug tracer that modDebug creates with
' CreateObject("FSDebugTrace.clsDebugTrace"): each line it gets goes to standard output.
Public Class clsDebugTrace
    Public Sub ShowData(ByVal name As String, ByVal typ As Integer, ByVal data As String)
        System.Console.WriteLine(name & " " & typ & " " & data)
    End Sub
End Class
