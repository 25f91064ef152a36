' Wraps Microsoft.Win32 registry access. It reads, writes and deletes values under a path built
' from a main section and an optional subsection, and lists subkey names. The *Ext helpers bind
' these to HKEY_CURRENT_USER. Most operations catch exceptions and report failure as a default
' value, False or Nothing instead.
Imports Microsoft.Win32
Public Class clsRegistry

    ''' <summary>
    ''' Passed as action to RegActionAllowed; only REG_WRITE_ALLOWED requests write access.
    ''' </summary>
    Public Const REG_READ_ALLOWED As Short = 0
    Public Const REG_WRITE_ALLOWED As Short = 1


    Public Shared Function DeleteSettingExt(ByVal regpath As String, ByVal Section As String, ByVal Key As String) As Boolean

        Dim rval As Boolean

        ' Section becomes the subsection appended to regpath, as in DeleteRegValue.
        rval = DeleteRegValue(Microsoft.Win32.Registry.CurrentUser, regpath, Section, Key)

        Return rval
    End Function


    Public Shared Function EnumerateSections(ByVal hKey As RegistryKey, ByVal Section As String) As Collection
        Dim secKey As RegistryKey
        Dim singleSections() As String
        Dim listcount As Integer
        Dim value As Collection
        Dim ex As Exception

        Try
            value = Nothing

            ' If the section is missing, OpenSubKey returns Nothing and GetSubKeyNames throws; the
            ' catch then leaves the empty Collection created just before as the result.
            secKey = hKey.OpenSubKey(Section)

            value = New Collection
            singleSections = secKey.GetSubKeyNames()

            ' Collection positions are 1-based although the array is 0-based. With no subkeys,
            ' UBound is -1 and the loop does not run.
            For listcount = 0 To UBound(singleSections)
                value.Add(singleSections(listcount))
            Next
            secKey.Close()

        Catch ex
        End Try

        Return value
    End Function

    Public Shared Function GetSettingExt(ByVal regpath As String, ByVal Section As String, ByVal Key As String, ByVal defval As String) As String
        Dim rval As String

        rval = CStr(GetRegValue(Microsoft.Win32.Registry.CurrentUser, regpath, Section, Key, defval))

        Return rval
    End Function

    Public Shared Function SaveSettingExt(ByVal regpath As String, ByVal Section As String, ByVal Key As String, ByVal setting As String) As Boolean


        Dim rval As Boolean

        rval = SetRegValue(Microsoft.Win32.Registry.CurrentUser, regpath, Section, Key, setting)

        Return rval
    End Function

    Public Shared Function GetRegValue(ByVal hKey As RegistryKey, ByVal mainsection As String, ByVal subsection As String, ByVal Key As String, ByVal defval As Object) As Object
        Dim value As Object
        Dim regkey As RegistryKey

        value = defval

        Try

            ' Example: mainsection "Software\A" with subsection "B" opens "Software\A\B"; an empty
            ' subsection leaves the path unchanged.
            If subsection <> "" Then mainsection = mainsection & "\" & subsection

            regkey = hKey.OpenSubKey(mainsection)

            If Not regkey Is Nothing Then
                ' defval is returned both when the key is missing and when the value is absent.
                value = regkey.GetValue(Key, defval)
                regkey.Close()
            End If

        Catch ex As Exception

        End Try


        Return value

    End Function

    Public Shared Function SetRegValue(ByVal hKey As RegistryKey, ByVal mainsection As String, ByVal subsection As String, ByVal Key As String, ByVal value As Object) As Boolean
        Dim regkey As RegistryKey
        Dim rval As Boolean
        Try
            rval = False
            If subsection <> "" Then mainsection = mainsection & "\" & subsection

            ' The key is opened writable; a missing key path is created, including any missing
            ' intermediate keys.
            regkey = hKey.OpenSubKey(mainsection, True)
            If regkey Is Nothing Then
                regkey = hKey.CreateSubKey(mainsection)
            End If

            ' The registry value kind is taken from the runtime type of value.
            regkey.SetValue(Key, value)
            regkey.Close()
            rval = True

        Catch ex As Exception
            rval = False

        End Try
        Return rval
    End Function


    Public Shared Function DeleteRegValue(ByVal hKey As RegistryKey, ByVal mainsection As String, ByVal subsection As String, ByVal Key As String) As Boolean
        Dim regkey As RegistryKey
        Dim rval As Boolean

        Try
            rval = False
            If subsection <> "" Then mainsection = mainsection & "\" & subsection

            regkey = hKey.OpenSubKey(mainsection, True)
            If regkey Is Nothing Then
                ' A missing key returns False without raising.
                Exit Function
            End If


            ' DeleteValue throws when the value is absent, so that case ends in the catch and
            ' returns False.
            regkey.DeleteValue(Key)
            regkey.Close()

            rval = True

        Catch ex As Exception
            rval = False

        End Try
        Return rval
    End Function

    Public Shared Function GetRegSubKeyNames(ByVal hKey As RegistryKey, ByVal key As String) As String()
        Dim regKey As RegistryKey

        regKey = hKey.OpenSubKey(key, False)

        If Not IsNothing(regKey) Then
            GetRegSubKeyNames = regKey.GetSubKeyNames()
            regKey.Close()
        Else
            ' When the key is missing, a message box is shown and the function returns Nothing,
            ' because its return value is never assigned.
            MsgBox("Registry-Eintrag nicht gefunden")
        End If
    End Function


    Public Shared Function RegActionAllowed(ByVal hKey As RegistryKey, ByVal lpszSubKey As String, ByVal action As Short) As Boolean
        Dim key As RegistryKey
        Dim rval As Boolean
        rval = False
        Try
            ' The result is True whenever OpenSubKey does not throw. Write access is requested
            ' only when action equals REG_WRITE_ALLOWED.
            key = hKey.OpenSubKey(lpszSubKey, action = REG_WRITE_ALLOWED)
            rval = True
        Catch ex As Exception
        End Try
        Return rval
    End Function


End Class
