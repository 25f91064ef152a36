' Shared constants: the registry path for the product's settings, file and section names for
' stored settings, a catalogue marker string, and class identifier strings for the debug object
' and the base control.
Option Strict On
Option Explicit On


Friend Module modGlobalConsts

    Public Const REG_PACTWARE As String = "Software\PACTware\PACTware 3.5\"

    Public Const CREGPATH As String = "Software\PACTware\PACTware 3.5\"
    Public Const CWINDOWDEFAULT As String = "PACTWAREWNDPOS.DEF"
    Public Const CSETTINGS As String = "Settings"
    Public Const CCREATECATALOGUE As String = "##CREATECATALOGUE##"

    'guid's
    Public Const CCLASSID_DEBUG As String = "{014E0071-2B69-4970-AB2E-34726133179A}"
    Public Const CCLASSID_BASE_CONTROL As String = "{74616422-71AA-4072-A281-2CD6D25C0DBA}"

End Module
