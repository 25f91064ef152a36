' Diagnostic output for the assembly: messages go to an external tracer COM object when its window
' exists, and to the host's log and error objects when those are set. Every entry point ends in
' ShowData, which calls Initialize first to read the assembly name, create the debug object and
' possibly the tracer. TraceIn and TraceOut bracket a method, logging the caller's name and moving
' a shared depth counter that indents tracer lines, so they must be called in pairs.
Option Strict Off
Option Explicit On
Friend Module modDebug
    ''' <summary>
    ''' Level codes for ShowData; any value other than 1 or 2 is logged as info.
    ''' </summary>
    Public Const PROT_INFO As Integer = 0
    Public Const PROT_ERROR As Integer = 1
    Public Const PROT_TRACE As Integer = 2

    Private Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As Integer, ByVal lpWindowName As String) As Integer

    Private m_TracObj As Object
    Private m_Name As String
    Private m_Initialized As Boolean
    Private m_DebugClass As clsDebug
    Private m_StackDepth As Integer

    Private Sub Initialize()
        If m_Initialized Then Return

        Dim c As Reflection.Assembly = Reflection.Assembly.GetCallingAssembly

        m_Name = c.FullName
        ' FullName has the form "Name, Version=..., ...", so the text before the first comma, the
        ' simple assembly name, becomes the source name.
        m_Name = clsStringUtil.NextString(m_Name, ",")
        m_DebugClass = New clsDebug

        ' The tracer is created only when a window with this title exists.
        If FindWindow(0, "SELBERO Debug Tracer") = 0 Then Return

        Try
            ' Late-bound COM creation by ProgID; Option Strict Off permits the later late-bound
            ' ShowData call.
            m_TracObj = CreateObject("FSDebugTrace.clsDebugTrace")
        Catch es As Exception
            m_TracObj = Nothing
        End Try

    End Sub

    Public Sub ShowException(ByVal exp As Exception)
        Try
            Dim test As Boolean
            ' Frame 1 is the method that called ShowException, whose type and name appear in the
            ' report.
            Dim stackframe As New System.Diagnostics.StackFrame(1)
            test = True

            Dim method As Reflection.MethodBase = stackframe.GetMethod
            ShowData(PROT_ERROR, Space(m_StackDepth) & "ERROR: " & exp.Message)

            If Not PWBOError Is Nothing Then
                Try
                    PWBOError.Add(m_DebugClass, "!!!!! Unhandled PACTware Exception !!!!" + vbCrLf + vbCrLf + "METHOD: " + method.ReflectedType.Name + "->" + method.Name + vbCrLf + "ERROR : " + exp.ToString())
                Catch
                    test = False
                End Try
            Else
                test = False
            End If

            ' The message box is the fallback when no error object is set or its Add throws; the
            ' outer Catch keeps reporting from throwing into the caller.
            If test = False Then
                MsgBox("!!!!! Unhandled PACTware Exception !!!!" + vbCrLf + vbCrLf + "METHOD: " + method.ReflectedType.Name + "->" + method.Name + vbCrLf + "ERROR : " + exp.ToString(), MsgBoxStyle.Information)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Public Sub ShowData(ByVal typ As Integer, ByVal datastr As String)
        Initialize()

        Try
            If Not m_TracObj Is Nothing Then
                ' Indentation by depth is applied only to tracer output; the log receives datastr
                ' without it.
                m_TracObj.ShowData(m_Name, typ, Space(m_StackDepth) & datastr)
            End If
        Catch es As Exception
            m_TracObj = Nothing
        End Try

        If Not PWBOLog Is Nothing Then
            Dim displaytype As PWID.PACTwareEnumLogTyp
            Select Case typ
                Case PROT_ERROR
                    displaytype = PWID.PACTwareEnumLogTyp.PACTwareEnumLogTyp_Error
                Case PROT_TRACE
                    displaytype = PWID.PACTwareEnumLogTyp.PACTwareEnumLogTyp_Trace
                Case Else
                    displaytype = PWID.PACTwareEnumLogTyp.PACTwareEnumLogTyp_Info
            End Select
            PWBOLog.Add(m_DebugClass, displaytype, datastr)
        End If

    End Sub

    Public Sub TraceIn()
        Try
            Dim stackframe As New System.Diagnostics.StackFrame(1)
            Dim method As Reflection.MethodBase = stackframe.GetMethod

            ShowData(PROT_TRACE, "+" & method.ReflectedType.Name & "->" & method.Name)
            ' Depth rises after the "+" line, so the entry line sits at the caller's indent and
            ' lines logged inside are one space deeper.
            m_StackDepth += 1

        Catch ex As Exception
        End Try

    End Sub

    Public Sub TraceOut(Optional ByVal debugtime As clsTimeMeasure = Nothing)
        Try
            Dim stackframe As New System.Diagnostics.StackFrame(1)
            ' Decrements before logging so the "-" line aligns with its "+" line; the clamp stops
            ' an unmatched TraceOut from passing a negative count to Space, which throws.
            m_StackDepth -= 1
            If m_StackDepth < 0 Then m_StackDepth = 0
            Dim method As Reflection.MethodBase = stackframe.GetMethod
            Dim methodstring As String = method.ReflectedType.Name & "->" & method.Name
            If Not debugtime Is Nothing Then
                ' The measured time comes from clsTimeMeasure.ToString.
                methodstring = methodstring & " (" & debugtime.ToString & ")"
            End If
            ShowData(PROT_TRACE, "-" & methodstring)

        Catch ex As Exception
        End Try
    End Sub

End Module
