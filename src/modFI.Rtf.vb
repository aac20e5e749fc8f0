Option Strict Off
Option Explicit On
Partial Module modFI
    ''' <summary>
    ''' p and q are shared by all calls. The result is the q left by the deepest call that found an
    ''' entry.
    ''' </summary>
    Private p As Integer
    Private q As Integer

    Public Function Join(ByVal s1 As String, ByVal s2 As String) As String

        '====================================================================
        '
        '  PROCEDURE NAME:  Join
        '
        'Arguments:
        '    s1, s2    -
        'Return Value:
        '    Concatenation of s1 and s2 such that their RTF head is merged
        '  and everything is OK. However, the route through the responsible
        '  function may be a bit wide, so it may be corrected if a more
        '  concise method appears. This function is provided as first release
        '  written with the purpose of use it as the base function of many
        '  other ones that will handle a RTF stream.
        '
        '
        '====================================================================


        Dim he1 As Long       ' end of the first head strip
        Dim n1 As Integer = -1     ' strip-out index
        Dim fNew As Boolean   ' found-New flag
        Dim i As Integer      ' loop index
        Dim hb2 As Long       ' begin of the second head strip
        Dim n2 As Integer = -1     ' strip-in index
        Dim j As Integer      ' loop index
        Dim arg1 As Long
        Dim arg2 As Long
        Dim ReferenceTable() As Integer
        Dim Arr1() As String
        Dim Arr2() As String


        ' Only the "{\rtf1" marker decides whether a piece is rich text, and it may appear
        ' anywhere in the piece.
        If InStr(s1, "{\rtf1") > 0 And InStr(s2, "{\rtf1") = 0 Then
            Join = s1 & " " & s2

        ElseIf InStr(s1, "{\rtf1") = 0 And InStr(s2, "{\rtf1") > 0 Then
            Join = s1 & vbCr & s2      ' concatenate with output adjustment if an empty line needed

        ElseIf InStr(s1, "{\rtf1") = 0 And InStr(s2, "{\rtf1") = 0 Then
            ' The four leading spaces make the string at least four characters long. A trailing
            ' \tab gets a space so that s2's first letters are not read as part of that control
            ' word.
            If sRight("    " & s1, 4) = "\tab" Then
                Join = s1 & " " & s2
            Else
                Join = s1 & s2
            End If

        Else
            '        " Merge RTF pieces by scanning the head strips"

            '    Find out the End point of the first strip
            i = InStr(s1, "{\fonttbl")
            If i > 0 Then
                he1 = i
                n1 = -1
                arg1 = TableToArray(s1, n1, Arr1)
            End If
            '    Find out the Begin point of the second strip
            i = InStr(s2, "{\fonttbl")
            If i > 0 Then
                hb2 = i
                n2 = -1

                arg2 = TableToArray(s2, n2, Arr2)
            End If


            ReDim ReferenceTable(n2)

            For i = 0 To n2

                fNew = False
                For j = 0 To n1
                    If Arr1(j) = Arr2(i) Then
                        fNew = True
                        Exit For
                    End If
                Next j

                If fNew Then
                    ' j still holds the index where the inner loop stopped, which is the matching
                    ' entry in Arr1.
                    ReferenceTable(i) = j
                Else
                    ' Add font label to s1

                    n1 = n1 + 1
                    ReDim Preserve Arr1(n1)
                    Arr1(n1) = Arr2(i)
                    ReferenceTable(i) = n1
                End If
            Next i

            Dim sn As String
            sn = "\fonttbl"
            For i = 0 To n1
                ' Fonts are renumbered by array position, so font i is written as \f followed by
                ' i.
                sn = sn + "{\f" + CStr(i) + "\" + Arr1((i)) + "}"
            Next i

            '    Join them together as new RTF string. A first piece with no font table is kept as it is.
            If he1 > 0 Then s1 = Left(s1, he1) & sn & Right(s1, Len(s1) - arg1)
            s2 = Right(s2, Len(s2) - arg2 - 1)

            i = InStr(s2, "{\colortbl")

            If i > 0 Then
                ' The colour table is cut through the first "}" after it.
                j = InStr(i + 1, s2, "}")

                If j > 0 Then
                    s2 = Left(s2, i - 1) + Right(s2, Len(s2) - j)    ' Eliminate color table
                End If
            End If


            j = InStrRev(s2, "}")
            If j > 0 Then
                s2 = Left(s2, j - 1)
            End If


            ' This runs in descending order so that \f12 is rewritten before \f1, whose text is a
            ' prefix of it. A rewritten number is marked with Chr(1) so that no later step of the
            ' loop rewrites it again; the marks are taken out after the loop.
            For i = n2 To 0 Step -1
                s2 = Replace(s2, "\f" + CStr(i), "\f" + Chr(1) + CStr(ReferenceTable(i)))
            Next i
            s2 = Replace(s2, Chr(1), "")

            ' s2 goes inside s1's closing brace.
            Join = Left(s1, InStrRev(s1, "}") - 1) & s2 & "}"

        End If

    End Function
    Public Function TableToArray(ByVal Src As String, ByRef n As Integer, ByRef Arr() As String) As Long

        '--------------------------------------------------------------------
        '
        '  Handling RTF fonttable. Each entry is saved to Arr at the index
        '  of its numeric suffix as in RTF {\f0 } {\f1 }.
        '
        '  Arguments:
        '    Src                  - RTF stream
        '    n                    - index of the last element of Arr
        '    Arr()                - dynamic 1-dimensional array of String
        '  Return Value:
        '    position of the closing brace of the last entry found
        '
        '--------------------------------------------------------------------


        p = InStr(Src, "\f" + CStr(n + 1))
        If p > 0 Then
            n = n + 1
            ReDim Preserve Arr(n)

            ' p starts at the backslash of "\f3". Adding Len("{\f3") = 4 skips "\f3" and one more
            ' character.
            p = p + Len("{\f" + CStr(n))
            q = InStr(p + 1, Src, "}")

            ' An entry runs from p up to the next "}". Nested braces are not counted.
            Arr(n) = Mid(Src, p, q - p)

            p = CInt(TableToArray(Src, n, Arr))

        End If

        TableToArray = q

    End Function
End Module
