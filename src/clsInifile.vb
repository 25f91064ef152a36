' Reads and writes INI-file values through the ANSI Win32 profile-string functions declared below.
' SaveSettingIni writes one key and returns True unless the call throws. GetSettingIni hands its
' arguments to GetIniString, which reads into a preallocated string buffer and cuts the result at
' the first null character.
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Public Class clsInifile
    ' Win32 functions for getting and setting profile data strings
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" _
        (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, _
         ByVal lpFileName As String) As Integer

    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" _
        (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, _
         ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer


    Public Shared Function SaveSettingIni(ByVal INIFILE As String, ByVal section As String, ByVal key As String, ByVal setting As String) As Boolean
        ' Set a string in an .INI


        Try
            'Write specific setting.
            WritePrivateProfileString(section, key, setting, INIFILE)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' entry is ByRef and is the only output; if an exception is caught, entry keeps whatever value
    ''' the caller passed in.
    ''' </summary>
    Public Shared Sub GetIniString(ByVal INIFILE As String, ByVal section As String, ByVal setting As String, ByVal defval As String, ByRef entry As String)
        ' Return a string from an .INI file
        Dim temp As String
        Dim count As Integer

        Try
            ' The API fills this string in place, so it must already have room; only 1024 of its
            ' 1025 characters are offered as nSize.
            temp = Space(1025)
            If setting <> "" Then
                GetPrivateProfileString(section, setting, defval, temp, 1024, INIFILE)
                ' Example: a stored value "abc" leaves "abc", a null, then padding, so InStr finds
                ' the null at position 4 and Mid keeps the first 3 characters. An empty result
                ' puts the null first and gives "".
                If Mid(temp, 1, 1) <> Chr(0) Then
                    entry = Mid(temp, 1, InStr(temp, Chr(0)) - 1)
                    Exit Sub    'Bugfix: 5.11.97, see Release Notes
                Else
                    entry = ""
                    Exit Sub    'Bugfix: 5.11.97, see Release Notes
                End If
            Else
                ' With no key name given, the key looked up is the text "0". The whole buffer is
                ' returned untrimmed, including the null and the padding.
                count = 0
                GetPrivateProfileString(section, CStr(count), defval, temp, 1024, INIFILE)
                entry = temp
            End If
        Catch ex As Exception
        End Try
    End Sub


    Public Shared Function GetSettingIni(ByVal file As String, ByVal section As String, ByVal inikey As String, ByVal defval As String) As String
        Dim rval As String

        ' rval receives its value through GetIniString's ByRef entry parameter.
        GetIniString(file, section, inikey, defval, rval)
        Return rval

    End Function

End Class
