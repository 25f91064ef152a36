''' <summary>
''' Builds the list of available user-interface languages from language description files, tracks
''' which one is selected, and supplies localized strings from the selected language's INI file. The
''' constructor scans the installation's LANGUAGE folder, or the install folder itself, for files
''' named after the description file with any extension. It keeps each file whose Main section names
''' a language and whose File entry matches its own name. A built-in default language is inserted
''' first when no accepted file has the default extension. The selection is held as a 1-based
''' collection position, while every public index is 0-based. Registered IPWLanguage objects are
''' told to Update when the selection changes and the update flag is set.
''' </summary>
Public Class clsLanguage
    Private Const MAINSECTION = "Main"

    'Declarations
    '############

    Private m_Disposed As Boolean
    Private m_LangCol As clsCollection
    ''' <summary>
    ''' 1-based position in m_LangCol of the selected language. It is 0 until
    ''' InitialiseLanguageSupport calls SetLanguage(0, False), which sets it to 1.
    ''' </summary>
    Private m_LangIndex As Long
    Private m_Pactware As clsPACTware
    ''' <summary>
    ''' Holds the IPWLanguage listeners keyed by their ID; Update walks it.
    ''' </summary>
    Private m_UpdateCol As clsCollection
    ''' <summary>
    ''' One entry per language. extension is stored uppercased and is the key of the entry in
    ''' m_LangCol.
    ''' </summary>
    Private Structure LANGUAGE_DESC
        Dim name As String
        Dim file As String
        Dim extension As String
        Dim helpfile As String
        Dim lcid As Integer

    End Structure

    Private Sub InitialiseLanguageSupport(ByVal langdesfile As String, ByVal stdhelpfile As String, ByVal defext As String, ByVal defname As String, ByVal lcid As Integer)
        Dim rval As String, index As Short
        Dim language As LANGUAGE_DESC
        Dim sbuf, installpath As String
        Dim langpath As String
        Dim defindex As Short


        installpath = m_Pactware.Path
        langpath = installpath & "LANGUAGE"

        ' Falls back to the install folder, then to an empty path; with an empty path no files are
        ' scanned and only the default language is added.
        If Not IO.Directory.Exists(langpath) Then
            langpath = installpath
            If Not IO.Directory.Exists(langpath) Then
                langpath = ""
            End If
        End If

        ' Holds the 1-based count of accepted files at which one with the default extension was
        ' found; 0 means none matched.
        defindex = 0


        index = 0
        If langpath <> "" Then
            ' Dir returns only the first matching bare name. The Dir() call at the end of the loop
            ' continues this same search, and an empty string ends it.
            sbuf = Dir(langpath & "\" & langdesfile & ".*")
            Do Until sbuf = ""
                ' Dir gives names without a folder, so the folder is prepended before the INI
                ' reads.
                sbuf = langpath & "\" & sbuf

                'Search for national language files
                rval = clsInifile.GetSettingIni(sbuf, MAINSECTION, "Language", "")
                If rval <> "" Then
                    'a valid language file is located check that "file" is the same
                    If UCase(clsFile.StripPath(sbuf)) = UCase(clsInifile.GetSettingIni(sbuf, MAINSECTION, "File", "")) Then
                        index = index + 1
                        language.name = rval
                        language.file = sbuf
                        language.extension = UCase(clsFile.GetExtension(sbuf))
                        ' LCID is stored as hexadecimal text: "407" becomes &H407 = 1031. A
                        ' missing entry yields "0", which becomes 0.
                        language.lcid = Val("&H" & clsInifile.GetSettingIni(sbuf, MAINSECTION, "LCID", "0"))
                        ' Each language may name its own help file; otherwise the standard help
                        ' file passed in is used.
                        language.helpfile = clsInifile.GetSettingIni(sbuf, MAINSECTION, "Help", stdhelpfile)

                        'add this language to the collection
                        m_LangCol.Add(language, language.extension, Nothing, Nothing)

                        'check to see if this is THE ORIGINAL LANGUAGE


                        If language.extension = defext Then defindex = index
                    End If
                End If
                sbuf = Dir()
            Loop
        End If

        'if there is no standard language defined then we'll add the default language
        If defindex = 0 Then
            ' The default entry has an empty file, so GetString returns the caller's default text
            ' while it is selected.
            index = index + 1
            language.name = defname
            language.file = ""
            language.extension = UCase(defext)
            language.lcid = lcid


            language.helpfile = stdhelpfile

            'we need THE ORIGINAL LANGUAGE to be first if we have no language, default file already been set
            If m_LangCol.Count > 0 Then
                'we have a language file, ergo the default must be first.
                m_LangCol.Add(language, language.extension, 1, Nothing)
            Else
                'we have no language file this is the standard
                m_LangCol.Add(language, language.extension, Nothing, Nothing)
            End If


        End If
        ' Selects position 1 without notifying anyone. When the default was inserted, that is the
        ' default language. When a scanned file matched the default extension, it keeps its scan
        ' position, and the first accepted file becomes selected.
        SetLanguage(0, False) 'set the language to no update
    End Sub


    Public ReadOnly Property Helpfile() As String
        Get
            Dim rval As String
            rval = ""
            If Not m_Disposed Then
                ' m_LangIndex is already 1-based, so it indexes the collection directly.
                rval = CType(m_LangCol.Item(m_LangIndex, Nothing), LANGUAGE_DESC).helpfile
            End If
            Return rval
        End Get
    End Property


    Public ReadOnly Property LanguageCount() As Integer
        Get
            Return m_LangCol.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns defvalue when disposed or when the selected language has no file (the built-in
    ''' default); otherwise reads section/name from that language's INI file with defvalue as
    ''' fallback.
    ''' </summary>
    Public Function GetString(ByVal section As String, ByVal name As String, ByVal defvalue As String) As String
        Dim rval As String

        If m_Disposed Then Return defvalue

        'Search for national language files
        If File = "" Then
            rval = defvalue
        Else
            rval = clsInifile.GetSettingIni(File, section, name, defvalue)
        End If


        Return rval
    End Function

    Public Sub Update()
        Dim updat As IPWLanguage
        Dim index As Integer
        If m_Disposed Then Exit Sub
        ' Every registered listener has Update called; positions in the collection are 1-based.
        For index = 1 To m_UpdateCol.Count
            updat = m_UpdateCol.Item(index, Nothing)
            updat.Update()
        Next
    End Sub

    Public Function Add(ByVal obj As IPWLanguage) As Boolean
        Dim rval As Boolean
        rval = False
        If m_Disposed Then Return rval


        ' The new listener is updated only when clsCollection.Add reports success, so it shows the
        ' current language at once.
        rval = m_UpdateCol.Add(obj, obj.ID, Nothing, Nothing)
        If rval Then

            obj.Update()

        End If
        Return rval
    End Function

    Public Function Remove(ByVal obj As IPWLanguage) As Boolean
        Dim rval As Boolean
        rval = False
        If m_Disposed Then Return rval


        ' Removal is by obj.ID, so the object must report the same ID it was added with.
        rval = m_UpdateCol.Remove(obj.ID)

        Return rval
    End Function

    Public ReadOnly Property SelectedType() As String
        Get
            Dim value As String
            value = ""
            If m_Disposed = False Then
                value = CType(m_LangCol.Item(m_LangIndex, Nothing), LANGUAGE_DESC).extension
            End If

            Return value
        End Get
    End Property


    Public ReadOnly Property SelectedLCID() As Integer
        Get
            Dim value As Integer
            value = 0
            If m_Disposed = False Then
                value = CType(m_LangCol.Item(m_LangIndex, Nothing), LANGUAGE_DESC).lcid
            End If

            Return value
        End Get
    End Property


    Public ReadOnly Property SelectedIndex() As Long
        Get
            Dim value As Long
            ' Converts to 0-based, e.g. m_LangIndex 1 gives 0. This property does not check
            ' m_Disposed.
            value = m_LangIndex - 1

            Return value
        End Get
    End Property

    Public ReadOnly Property File() As String
        Get
            Dim value As String
            value = ""
            If m_Disposed = False Then
                value = CType(m_LangCol.Item(m_LangIndex, Nothing), LANGUAGE_DESC).file
            End If

            Return value
        End Get
    End Property
    Default Public ReadOnly Property Name(ByVal index As Long) As String
        Get
            Dim value As String
            value = ""
            If Not m_Disposed Then

                ' index is 0-based; anything outside 0 to Count-1 yields "".
                If (index >= 0) And (index < m_LangCol.Count) Then

                    value = CType(m_LangCol.Item(index + 1, Nothing), LANGUAGE_DESC).name
                End If
            End If
            Return value
        End Get

    End Property
    ''' <summary>
    ''' Returns True for any in-range index, even if that language is already selected. Listeners
    ''' are updated only when the selection actually changes and updateflag is set. Example: with
    ''' two languages and position 1 selected, SetLanguage(1, True) moves to position 2 and calls
    ''' Update.
    ''' </summary>
    Public Function SetLanguage(ByVal index As Long, ByVal updateflag As Boolean) As Boolean
        Dim rval As Boolean
        Dim doUpdate As Boolean
        rval = False
        doUpdate = False
        If Not m_Disposed Then


            If (index >= 0) And (index < m_LangCol.Count) Then

                rval = True
                doUpdate = (index + 1 <> m_LangIndex)
                m_LangIndex = index + 1

            End If
            If updateflag And doUpdate Then
                Update()

            End If
        End If
        Return rval
    End Function

    Public Function GetLanguageLcid(ByVal index As Integer) As Integer
        Dim rval As Integer
        rval = 0
        If Not m_Disposed Then


            ' Out-of-range indexes return 0 instead of raising.
            If (index >= 0) And (index < m_LangCol.Count) Then

                rval = CType(m_LangCol.Item(index + 1, Nothing), LANGUAGE_DESC).lcid

            End If
        End If
        Return rval
    End Function

    Public Function SetLanguageLcid(ByVal lcid As Integer, ByVal updateflag As Boolean) As Boolean
        Dim rval As Boolean
        Dim index As Integer
        rval = False
        If Not m_Disposed Then

            ' The first language whose LCID equals lcid wins. Unlike SetLanguage, this returns
            ' True only when the selection actually changes, so asking for the LCID already
            ' selected returns False.
            For index = 1 To m_LangCol.Count
                Select Case lcid
                    Case CType(m_LangCol.Item(index, Nothing), LANGUAGE_DESC).lcid

                        If m_LangIndex <> index Then

                            m_LangIndex = index
                            rval = True

                        End If
                        Exit For
                End Select
            Next index
            If updateflag And rval Then
                Update()

            End If
        End If
        Return rval
    End Function


    Public Function SetLanguage(ByVal typ As String, ByVal updateflag As Boolean) As Boolean
        Dim rval As Boolean
        Dim index As Integer
        rval = False
        Dim doUpdate As Boolean = False
        If Not m_Disposed Then

            ' The type is uppercased to match the uppercased extensions, so the lookup is
            ' case-insensitive. It returns True whenever a match is found, even if that language
            ' is already selected.
            typ = UCase(typ)
            For index = 1 To m_LangCol.Count
                Select Case typ
                    Case CType(m_LangCol.Item(index, Nothing), LANGUAGE_DESC).extension

                        If m_LangIndex <> index Then

                            m_LangIndex = index
                            doUpdate = True

                        End If
                        rval = True
                        Exit For
                End Select
            Next index
            If updateflag And doUpdate Then
                Update()

            End If
        End If
        Return rval
    End Function

    ''' <summary>
    ''' Without the optional arguments, the built-in default language is extension GER, name
    ''' Deutsch, LCID 1031.
    ''' </summary>
    Public Sub New(ByVal pactware As clsPACTware, ByVal filename As String, ByVal helpfile As String, Optional ByVal defext As String = "GER", Optional ByVal defname As String = "Deutsch", Optional ByVal lcid As Integer = 1031)

        m_LangCol = New clsCollection
        m_UpdateCol = New clsCollection
        m_Pactware = pactware
        InitialiseLanguageSupport(filename, helpfile, defext, defname, lcid)

        ' m_Disposed is already False while InitialiseLanguageSupport runs, so the SetLanguage
        ' call made there is not skipped.
        m_Disposed = False
    End Sub
End Class
