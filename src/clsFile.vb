Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.IO
''' <summary>
''' Class for general file system related functions
''' </summary>
''' <remarks></remarks>
Public Class clsFile
#Region "PRIVATE WINDOWS DEFINITIONS"
    ''' <summary>
    ''' The ANSI entry points are used, so path strings are marshalled through the system code page.
    ''' </summary>
    Private Declare Function GetTempFileName Lib "kernel32" _
    Alias "GetTempFileNameA" ( _
    ByVal lpszPath As String, _
    ByVal lpPrefixString As String, _
    ByVal wUnique As Integer, _
    ByVal lpTempFileName As String) As Integer
    Private Const MAX_PATH As Short = 260
    Private Declare Function GetTempPath Lib "kernel32" _
    Alias "GetTempPathA" ( _
    ByVal nBufferLength As Integer, _
    ByVal lpBuffer As String) As Integer
#End Region

    ''' <summary>
    ''' number of temporary file
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_lTempFiles As Integer

#Region "PUBLIC METHODS"


    ''' <summary>
    ''' Liefert das WindowsTemporärverzeichnis
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TempPath() As String

        Dim sBuffer As String
        ' The buffer holds 1024 characters but only 1023 are offered, leaving room for the
        ' terminating null.
        sBuffer = Space(1024)
        GetTempPath(1023, sBuffer)
        sBuffer = Trim(sBuffer)
        If VB.Right(sBuffer, 1) = vbNullChar Then
            sBuffer = Left(sBuffer, Len(sBuffer) - 1)
        End If
        AddDirSep(sBuffer)

        Return sBuffer
    End Function

    ''' <summary>
    ''' Liefert einen temporären Dateinamen
    ''' </summary>
    ''' <param name="directory"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TempFile(ByVal directory As String) As String
        Dim result As String
        Dim posnull As Short
        Dim tmp As String
        Dim pac As String
        ' An empty directory means the system temporary path.
        If directory = "" Then
            directory = TempPath()
        End If
        tmp = Space(MAX_PATH + 10)
        pac = "PACTware"
        ' With wUnique 0, the API creates the file and returns non-zero. On failure, a name is
        ' built from a per-process counter, e.g. the third fallback ends in "PACTware0003.tmp".
        ' That file is not created.
        If GetTempFileName(directory, pac, 0, tmp) = 0 Then
            m_lTempFiles = m_lTempFiles + 1
            tmp = directory & "\" & pac & VB.Format(m_lTempFiles, "0000") & ".tmp"
        End If
        result = Trim(tmp)
        ' The API result is null-terminated, so the name is cut at the first null.
        posnull = InStr(result, vbNullChar)
        If posnull > 0 Then
            result = Left(result, posnull - 1)
        End If
        Return result
    End Function
    ''' <summary>
    ''' deletes a file
    ''' </summary>
    ''' <param name="File"></param>
    ''' <remarks>file should include path (or prefixed path is used)</remarks>
    Public Shared Sub ExtKill(ByVal File As String)
        ' Errors are swallowed, so a missing or locked file passes silently.
        Try
            Kill(File)
        Catch
        End Try

    End Sub
    Public Shared Sub ExtFileCopy(ByVal File As String, ByVal newfile As String)
        ' pruefe ob die zieldatei existiert 
        'Wenn zieldatei und quelldatei existieren, wird die zieldatei zuerst entfernt.
        If FileExist(newfile) And FileExist(File) Then
            ExtKill(newfile)
        End If
        ' nun die datei kopieren; ein Fehler geht an den Aufrufer
        FileCopy(File, newfile)

    End Sub
    ''' <summary>
    ''' File exists?
    ''' </summary>
    ''' <param name="srcfile">Name of file</param>
    ''' <returns>boolean</returns>
    ''' <remarks>if filename includes no drive or path prefix is used</remarks>
    Public Shared Function FileExist(ByVal srcfile As String) As Boolean
        Try
            ' An invalid path makes FileInfo throw, which is reported as False. Relative names
            ' resolve against the current directory.
            Dim srcfileinfo As New FileInfo(srcfile)
            Return srcfileinfo.Exists

        Catch e As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' gets file extension
    ''' </summary>
    ''' <param name="File">filename</param>
    ''' <returns>extension</returns>
    ''' <remarks></remarks>
    Public Shared Function GetExtension(ByVal File As String) As String
        Dim idx As Integer
        Dim result As String
        Dim test As String
        result = ""
        ' Scans backwards and stops at a dot or a separator. "C:\dir\data.tar.gz" gives "gz", and
        ' "C:\a.b\file" or "file" gives "".
        For idx = Len(File) To 1 Step -1
            test = Mid(File, idx, 1)
            If test = "\" Or test = "/" Then
                result = ""
                Exit For
            End If
            If test = "." Then
                Exit For
            End If
            result = test & result
        Next
        If idx = 0 Then result = ""
        Return result
    End Function

    ''' <summary>
    ''' strip path and filename from full qualified file
    ''' </summary>
    ''' <param name="File">filename</param>
    ''' <returns>filename</returns>
    ''' <remarks></remarks>
    Public Shared Function StripPath(ByVal File As String) As String
        Dim search As Short
        Dim oldsearch As Short
        Dim result As String
        search = 0
        oldsearch = 0
        ' If any backslash occurs, only backslashes are searched; forward slashes are used only
        ' otherwise. "C:\dir\file.txt" gives "file.txt", and a name without a separator comes back
        ' whole.
        search = InStr(File, "\")
        If search > 0 Then
            Do While search <> 0
                oldsearch = search
                search = InStr(oldsearch + 1, File, "\")
            Loop
        Else
            search = InStr(File, "/")
            Do While search <> 0
                oldsearch = search
                search = InStr(oldsearch + 1, File, "/")
            Loop
        End If
        result = Right(File, Len(File) - oldsearch)
        Return result
    End Function

    ''' <summary>
    ''' Appends the dirseparator to directory (if not present)
    ''' </summary>
    ''' <param name="strPathName">path</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AddDirSep(ByVal strPathName As String) As String

        strPathName = VB.RTrim(strPathName)
        ' Either separator counts as present. Trailing spaces are removed first, and an empty
        ' string becomes "\".
        If VB.Right(strPathName, Len("/")) <> "/" AndAlso VB.Right(strPathName, Len("\")) <> "\" Then
            strPathName = strPathName & "\"
        End If
        Return strPathName

    End Function


    ''' <summary>
    ''' Gets path part of a filename
    ''' </summary>
    ''' <param name="File">filename</param>
    ''' <returns>path</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPath(ByVal File As String) As String
        Dim search As Short
        Dim oldsearch As Short
        Dim result As String
        search = 0
        oldsearch = 0
        search = InStr(File, "\")
        If search > 0 Then
            Do While search <> 0
                oldsearch = search
                search = InStr(oldsearch + 1, File, "\")
            Loop
        Else
            search = InStr(File, "/")
            Do While search <> 0
                oldsearch = search
                search = InStr(oldsearch + 1, File, "/")
            Loop
        End If
        ' The trailing separator is kept: "C:\dir\file.txt" gives "C:\dir\". A name without a
        ' separator gives "".
        result = Left(File, oldsearch)
        Return result

    End Function
#End Region

End Class
