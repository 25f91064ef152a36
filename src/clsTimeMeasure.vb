' Stopwatch that stores the current time when built and, when converted to text, reports the
' elapsed hours, minutes, seconds and milliseconds, unpadded and separated by colons.
Option Strict On
Option Explicit On

Public Class clsTimeMeasure
    Private m_CreationTime As DateTime

    Public Overrides Function ToString() As String
        Dim elapsed As TimeSpan = Now.Subtract(m_CreationTime)
        Return elapsed.Hours.ToString & ":" & elapsed.Minutes.ToString & ":" & elapsed.Seconds.ToString & ":" & elapsed.Milliseconds.ToString
    End Function

    Public Sub New()
        MyBase.New()
        m_CreationTime = Now
    End Sub


End Class
