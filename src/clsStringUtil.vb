' Shared helpers that cut, fill, replace and escape text with the VB runtime's 1-based string
' functions, keeping no state between calls. NextString takes its input by reference and removes
' what it returns, so repeated calls walk a delimited list token by token until the string is
' empty. FormatString delegates to ResolveString, whose scan resumes after each inserted
' replacement.
Option Explicit On
Option Strict On
Public Class clsStringUtil

    Public Shared Function NextString(ByRef a As String, Optional ByVal lsign As String = "", Optional ByRef endsign As String = "", Optional ByVal trimflag As Boolean = False) As String
        Dim Ci As Integer
        Dim Cs As String, csx As String
        If lsign = "" Then
            csx = ","
        Else
            csx = lsign
        End If
        ''hier dürfen sich 2 löschen ist aber in Ordnung
        Ci = InStr(a, csx)
        If Ci > 0 Then
            Cs = Left(a, Ci - 1)
            ' Keeps only the text after the separator, e.g. a = "ab;;c" with ";;": Ci = 3, 5 - 3 -
            ' 2 + 1 = 1, so a becomes "c".
            a = Right(a, Len(a) - Ci - Len(csx) + 1)
            endsign = csx
        Else
            Cs = a
            a = ""
            endsign = ""
        End If
        If trimflag Then
            Cs = Trim(Cs)
        End If
        Return Cs
    End Function

    Public Shared Function FillString(ByVal text As String, ByVal fuelltext As String) As String
        ' Positions are Short, so CShort throws an OverflowException once a position passes 32767.
        Dim i, j As Short
        Dim s As String
        Dim ftext As String
        Dim Ci As Short = CShort(InStr(text, "%s"))
        If Ci > 0 Then
            s = ""
            ''gibt nur die strings von fuelltext zu text

            ftext = fuelltext
            i = 1
            While Ci > 0


                ' Copies the literal text between the previous placeholder and this one.
                s = s & Mid(text, i, Ci - i)
                i = CShort(Ci + 2)

                ' Each %s takes the next '|'-separated piece of fuelltext; with no '|' left, j
                ' points past the end so the whole remainder is used, and once fuelltext is
                ' exhausted further %s become empty. Example: "a%sb%s" with "1|2" gives "a1b2".
                j = CShort(InStr(ftext, "|"))
                If j <= 0 Then j = CShort(Len(ftext) + 1)
                s = s & Left(ftext, j - 1)

                ftext = Mid(ftext, j + 1)

                Ci = CShort(InStr(i, text, "%s"))
            End While
            s = s & Mid(text, i)
        Else
            s = text
        End If

        Return s

    End Function

    Public Shared Function FormatHexString(ByVal number As Long, ByVal formatstr As String) As String
        Dim len1 As Short = CShort(Len(formatstr))
        Dim bs As String
        bs = Hex(number)
        If Len(bs) < len1 Then
            ' Pads with the leading characters of formatstr, e.g. 255 with "0000" gives "FF" and
            ' then "00FF"; a hex result already as long as formatstr is returned unchanged.
            bs = Left(formatstr, len1 - Len(bs)) & bs
        End If
        Return bs
    End Function

    Public Shared Function FormatString(ByVal text As String) As String
        Return ResolveString(text, "\n", vbCrLf)
    End Function

    Public Shared Function ResolveString(ByVal text As String, ByVal oldstr As String, ByVal NewStr As String) As String
        Dim i As Integer = 1
        Dim j As Integer

        Do
            j = InStr(i, text, oldstr)
            If j > 0 Then
                text = Left(text, j - 1) & NewStr & Mid(text, j + Len(oldstr))
                ' Resumes after the inserted text, so a NewStr that contains oldstr is not matched
                ' again.
                i = j + Len(NewStr)
            End If
        Loop While j > 0

        Return text
    End Function

    Public Shared Function AnsiToHtml(ByVal text As String) As String

        ' Ampersands go first so the entities inserted by the following lines are not escaped a
        ' second time.
        text = Replace(text, "&", "&amp;")
        text = Replace(text, Chr(34), "&quot;")
        text = Replace(text, "<", "&lt;")
        text = Replace(text, ">", "&gt;")

        Dim i As Integer = 1
        Dim j As Integer

        Do While i <= Len(text)
            j = Asc(Mid(text, i, 1))
            If j > 127 Then
                ' Replace swaps every occurrence of that character at once, using the code number
                ' that Asc returns.
                text = Replace(text, Chr(j), "&#" & Trim(Str(j)) & ";")
            Else
                ' Control characters, including tab, CR and LF, become spaces.
                If j < 32 Then text = Replace(text, Chr(j), " ")
            End If
            i += 1
        Loop

        Return text
    End Function

End Class
