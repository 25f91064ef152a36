Option Strict Off
Option Explicit On
'*******************************************************************************
'Datei:            IPWLanguage.vb
'
'PACTware Versions:       4.0
'Thema:            PWID-interface definition for languages
'
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'
'*******************************************************************************
''' <summary>
''' Contract for objects that re-apply their language texts on request and expose an identifier.
''' </summary>
Public Interface IPWLanguage
    Sub Update()
    ReadOnly Property ID() As String
End Interface
