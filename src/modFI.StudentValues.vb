' Turns stored student values into the forms the reports use: typed dates in one format,
' ethnicities in five groups, and NZQA credits in literacy and numeracy totals.
' calculate_literacy_and_numeracy reads standards.txt from sDbasepath once per run into static
' lists of standard numbers, one list per group. On each call it totals one student's results
' against those lists and answers the request number it is given, either one total or pass result,
' or all ten totals. The other two functions stand alone.
Option Strict Off
Option Explicit On
Partial Module modFI

    ''' <summary>
    ''' Gives a typed date as dd/MM/yyyy. Any form the locale reads is taken, so "3/4/24" gives
    ''' "03/04/2024"; a blank, or text that is not a date, gives "".
    ''' </summary>
    Public Function check_date(ByVal sDate As String) As String
        ' Joining with "" turns Nothing into an empty string, so a null field gives "" instead of
        ' failing in Trim.
        sDate = Trim("" & sDate)
        ' IsDate follows the current culture, so "3/4/24" is read day first only where the locale
        ' reads it that way.
        If sDate <> "" AndAlso IsDate(sDate) Then
            Return Format(CDate(sDate), "dd/MM/yyyy")
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Puts a stored ethnicity into the group the reports count: European, Maori, Pasifika, Asian or
    ''' Other. Kamar and MUSAC give a Ministry of Education code, whose first digit is the group
    ''' (1 European, 2 Maori, 3 Pacific, 4 Asian, others Other), or a name such as "NZ European" or
    ''' "Samoan"; a group name gives itself back. A blank stays blank.
    ''' </summary>
    Public Function get_ethnicity(ByVal sEthnicity As String) As String
        ' Upper case lets every test below ignore case, for example "nz european" matches
        ' "EUROPEAN".
        Dim sTest As String = UCase(Trim("" & sEthnicity))
        Dim sWord As String

        If sTest = "" Then Return ""
        ' Only the first character is looked at, so "21" and "2" both give Maori and "9" gives
        ' Other.
        If IsNumeric(sLeft(sTest, 1)) Then
            Select Case sLeft(sTest, 1)
                Case "1" : Return "European"
                Case "2" : Return "Maori"
                Case "3" : Return "Pasifika"
                Case "4" : Return "Asian"
                Case Else : Return "Other"
            End Select
        End If
        ' Pacific names go first: "Cook Island Maori" is Pasifika.
        For Each sWord In New String() {"PASIFIKA", "PACIFIC", "SAMOA", "TONGA", "COOK ISLAND", "NIUE", "FIJI", "TOKELAU", "TUVALU"}
            ' A substring match, so any name holding one of these words, such as "Cook Island
            ' Maori", returns here before the Maori test below sees it.
            If InStr(sTest, sWord) > 0 Then Return "Pasifika"
        Next
        ' Both the plain and the macron spelling are tested, since an upper-cased "Māori" keeps
        ' its macron.
        If InStr(sTest, "MAORI") > 0 Or InStr(sTest, "MĀORI") > 0 Then Return "Maori"
        For Each sWord In New String() {"EUROPEAN", "PAKEHA", "PĀKEHĀ", "BRITISH", "ENGLISH", "SCOTTISH", "IRISH", "DUTCH", "AUSTRALIAN"}
            If InStr(sTest, sWord) > 0 Then Return "European"
        Next
        For Each sWord In New String() {"ASIAN", "CHINESE", "INDIAN", "KOREAN", "JAPANESE", "FILIPINO", "SRI LANKAN", "VIETNAMESE", "CAMBODIAN", "THAI", "MALAYSIAN", "INDONESIAN"}
            If InStr(sTest, sWord) > 0 Then Return "Asian"
        Next
        ' A name matching no word, such as "African", falls through to Other.
        Return "Other"
    End Function

    ''' <summary>
    ''' Sums a student's credits per group of standards and returns the result chosen by iRequest: 1
    ''' gives all ten totals as "a|b|...|j|", and 185 to 198 give one total or a "Passed"/"No".
    ''' </summary>
    Public Function calculate_literacy_and_numeracy(ByVal sPassed As String, ByVal iRequest As Integer) As String
        'order that the values are passed to the grid array
        'L_E_M_M | L_E_M_F |
        'L_E_N_M_M | L_E_N_M_F |
        'L_E_N_M |
        'L_E_N_F |
        'R_B_E_M | R_B_E_F |
        'R_E_M | R_E_F |
        'W_S_E_M | W_S_E_F |
        'WRITING ITEMS
        'W_L_E_M | W_L_E_F |
        'W_L_F_M | W_L_F_F |
        'W_V_E_M | W_V_E_F |
        'W_T_E_M | W_T_E_F |
        'W_T_F_M | W_T_F_F |

        'NUMERACY ITEMS
        'N_R_M |
        'N_R_F |
        'N_G_M_M | N_G_M_F |
        'N_S_D_S_M | N_S_D_S_F |
        'N_S_I_M | N_I_F |
        'N_S_S_S_S_M | N_S_S_S_S_F 
        Static sValueslist(10) As String
        ' Static, so standards.txt is read on the first call only and the lists are kept for every
        ' later call in the run.
        Static bLoaded As Boolean
        Dim iFile As Integer
        Dim L1, i, iMark, iValue, iTimes As Integer
        Dim sRead As String
        Dim iTopic As Long
        Dim sPart1, sPart2, sPart3, sPart5, sPart6 As String

        ' Totals start at zero on each call, because only the lists are static.
        Dim iGroupcredits(10) As Integer
        calculate_literacy_and_numeracy = ""
        If Not bLoaded Then
            For i = 1 To 10
                sValueslist(i) = "|"
            Next i

            ' When the file is missing, the message shows and bLoaded stays False, so the next
            ' call tries again. Each list is then left as "|" and every total comes out 0.
            If Dir(sDbasepath & "/standards.txt") = "" Then
                MsgBox("Unable to find the file of standards" & vbCr _
                       & "Unable to determin literacy and numeracy")
            Else
                iFile = FreeFile()
                FileOpen(iFile, sDbasepath & "/standards.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                Do While Not EOF(iFile)
                    sRead = LineInput(iFile)
                    ' Each line is "*"-separated. The first field is the standard number, and the
                    ' loop below takes up to four more fields, leaving iMark as the last one found
                    ' and sRead as the rest of the line.
                    iValue = InStr(sRead, "*")
                    If iValue > 0 Then
                        iTopic = Val(sLeft(sRead, iValue - 1))
                        sRead = sRight(sRead, Len(sRead) - iValue)
                        iMark = 0
                        For L1 = 1 To 4
                            iValue = InStr(sRead, "*")
                            If iValue > 0 Then
                                iMark = Val(sLeft(sRead, iValue - 1))
                                sRead = sRight(sRead, Len(sRead) - iValue)
                            End If
                        Next L1

                        ' The rest of the line is matched against flag patterns in this order, and
                        ' only the first matching branch adds the standard. Standards 93001 and
                        ' 93202 are taken whatever their flags.
                        If InStr(sRead, "*Y*I*") > 0 Or InStr(sRead, "*Y*E*") > 0 Or iTopic = 93001 Then

                            ' Only a standard whose iMark is 1 joins list 2. The "|n|" test stops
                            ' a standard that appears twice from being added twice.
                            If iMark = 1 Then
                                If InStr(sValueslist(2), "|" & iTopic.ToString & "|") = 0 Then
                                    sValueslist(2) = sValueslist(2) & iTopic.ToString & "|"
                                End If
                            End If


                        ElseIf InStr(sRead, "*Y*N*I*") > 0 Or InStr(sRead, "*Y*N*E*") > 0 Or iTopic = 93202 Then

                            If InStr(sValueslist(1), "|" & iTopic.ToString & "|") = 0 Then
                                sValueslist(1) = sValueslist(1) & iTopic.ToString & "|"
                            End If


                        ElseIf InStr(sRead, "*B*I*") > 0 Or InStr(sRead, "*B*E*") > 0 Then

                            If iMark = 1 Then
                                If InStr(sValueslist(2), "|" & iTopic.ToString & "|") = 0 Then
                                    sValueslist(2) = sValueslist(2) & iTopic.ToString & "|"
                                End If
                            Else
                                If InStr(sValueslist(6), "|" & iTopic.ToString & "|") = 0 Then
                                    sValueslist(6) = sValueslist(6) & iTopic.ToString & "|"
                                End If
                            End If
                        ElseIf InStr(sRead, "*R*I*") > 0 Or InStr(sRead, "*R*E*") > 0 Then
                            If iMark = 1 Then
                                If InStr(sValueslist(2), "|" & iTopic.ToString & "|") = 0 Then
                                    sValueslist(2) = sValueslist(2) & iTopic.ToString & "|"
                                End If
                            Else
                                If InStr(sValueslist(4), "|" & iTopic.ToString & "|") = 0 Then
                                    sValueslist(4) = sValueslist(4) & iTopic.ToString & "|"
                                End If
                            End If

                        ElseIf InStr(sRead, "*W*I*") > 0 Or InStr(sRead, "*W*E*") > 0 Then

                            If iMark = 1 Then
                                If InStr(sValueslist(2), "|" & iTopic.ToString & "|") = 0 Then
                                    sValueslist(2) = sValueslist(2) & iTopic.ToString & "|"
                                End If
                            Else
                                If InStr(sValueslist(5), "|" & iTopic.ToString & "|") = 0 Then
                                    sValueslist(5) = sValueslist(5) & iTopic.ToString & "|"
                                End If
                            End If
                        End If
                    End If
                    ' Lists 5 to 9 are set to fixed standard numbers after every line read. This
                    ' replaces anything the branches above added to lists 5 and 6.
                    sValueslist(5) = "|90724|90380|8834|8823|12427|12428|12430|12429|12905|12419|12420|12421|12422|"
                    sValueslist(6) = "|90720|90375|90376|8841|8842|8835|8825|"
                    sValueslist(7) = "|90721|90722|90723|90726|90377|90378|90379|90381|"
                    sValueslist(8) = "|90441|80752|90753|7266|90781|90784|90786|90789|7267|7268|"
                    sValueslist(9) = "|90754|90755|90770|90757|7258|90782|90783|90787|90790|7259|7260|"

                Loop
                FileClose(iFile)
                bLoaded = True
            End If
        End If

        ' sPassed holds one record per result, each ending in "~". Text after the last "~" is
        ' never read.
        sRead = sPassed
        If sRead <> "" Then
            iValue = InStr(sRead, "~") 'next student
            Do While iValue > 0
                iTimes = 1
                ' A trailing "|" is added so that the last field is also cut off by the loop
                ' below.
                sPart1 = sLeft(sRead, iValue - 1) & "|"
                sRead = sRight(sRead, Len(sRead) - iValue)

                iValue = InStr(sPart1, "|")
                sPart3 = ""
                sPart2 = ""
                sPart5 = ""
                ' iTimes counts the fields. The second field is the standard, the fourth the
                ' credits and the fifth the result. For example, "a|91234 Title|b|4|M~" gives
                ' sPart2 "|91234|", sPart5 "4" and sPart3 "M".
                Do While iValue > 0
                    iTimes = iTimes + 1
                    If iTimes = 3 Then
                        sPart2 = sLeft(sPart1, iValue - 1)
                        ' Only the text before the first space is the standard number. The pipes
                        ' around it stop "|9123|" from matching inside "|91234|".
                        If InStr(sPart2, " ") > 0 Then sPart2 = sLeft(sPart2, InStr(sPart2, " ") - 1)
                        sPart2 = "|" & sPart2 & "|"

                    ElseIf iTimes = 5 Then
                        sPart5 = sLeft(sPart1, iValue - 1)
                    ElseIf iTimes = 6 Then
                        sPart3 = sLeft(sPart1, iValue - 1)
                    End If
                    sPart1 = sRight(sPart1, Len(sPart1) - iValue)
                    iValue = InStr(sPart1, "|")
                Loop
                ' Credits count only when the result is A, M or E, or a run of them such as "ME".
                ' A blank result is excluded because InStr finds "" in any string.
                If InStr("AME", sPart3) > 0 And sPart3 <> "" Then
                    ' The lists are searched from 10 down to 1, so a standard found in several
                    ' lists is counted once, in the highest-numbered one.
                    If InStr(sValueslist(10), sPart2) > 0 Then
                        iGroupcredits(10) = iGroupcredits(10) + Val(sPart5)
                    ElseIf InStr(sValueslist(9), sPart2) > 0 Then
                        iGroupcredits(9) = iGroupcredits(9) + Val(sPart5)
                    ElseIf InStr(sValueslist(8), sPart2) > 0 Then
                        iGroupcredits(8) = iGroupcredits(8) + Val(sPart5)
                    ElseIf InStr(sValueslist(7), sPart2) > 0 Then
                        iGroupcredits(7) = iGroupcredits(7) + Val(sPart5)
                    ElseIf InStr(sValueslist(6), sPart2) > 0 Then
                        iGroupcredits(6) = iGroupcredits(6) + Val(sPart5)
                    ElseIf InStr(sValueslist(5), sPart2) > 0 Then
                        iGroupcredits(5) = iGroupcredits(5) + Val(sPart5)
                    ElseIf InStr(sValueslist(4), sPart2) > 0 Then
                        iGroupcredits(4) = iGroupcredits(4) + Val(sPart5)
                    ElseIf InStr(sValueslist(3), sPart2) > 0 Then
                        iGroupcredits(3) = iGroupcredits(3) + Val(sPart5)
                    ElseIf InStr(sValueslist(2), sPart2) > 0 Then
                        iGroupcredits(2) = iGroupcredits(2) + Val(sPart5)
                    ElseIf InStr(sValueslist(1), sPart2) > 0 Then
                        iGroupcredits(1) = iGroupcredits(1) + Val(sPart5)
                    End If

                End If

                iValue = InStr(sRead, "~")
            Loop
        End If

        If iRequest = 1 Then
            sPart6 = ""
            For i = 1 To 10
                sPart6 = sPart6 & iGroupcredits(i).ToString & "|"
            Next i
            calculate_literacy_and_numeracy = sPart6

        ElseIf iRequest = 185 Then
            calculate_literacy_and_numeracy = iGroupcredits(1).ToString

        ElseIf iRequest = 186 Then
            calculate_literacy_and_numeracy = "No"
            ' More than 9 means at least 10 credits in group 1. 187 sets the bar at 15.
            If iGroupcredits(1) > 9 Then calculate_literacy_and_numeracy = "Passed"

        ElseIf iRequest = 187 Then
            calculate_literacy_and_numeracy = "No"
            If iGroupcredits(1) > 14 Then calculate_literacy_and_numeracy = "Passed"
        ElseIf iRequest = 188 Then
            calculate_literacy_and_numeracy = iGroupcredits(2).ToString
        ElseIf iRequest = 189 Then
            calculate_literacy_and_numeracy = "No"
            If iGroupcredits(2) > 9 Then calculate_literacy_and_numeracy = "Passed"

        ElseIf iRequest = 190 Then
            ' 190 to 196 return groups 4 to 10 in turn. Group 3 is never returned alone.
            calculate_literacy_and_numeracy = iGroupcredits(4).ToString
        ElseIf iRequest = 191 Then
            calculate_literacy_and_numeracy = iGroupcredits(5).ToString
        ElseIf iRequest = 192 Then
            calculate_literacy_and_numeracy = iGroupcredits(6).ToString
        ElseIf iRequest = 193 Then
            calculate_literacy_and_numeracy = iGroupcredits(7).ToString

        ElseIf iRequest = 194 Then
            calculate_literacy_and_numeracy = iGroupcredits(8).ToString

            'NUMERACY ITEMS
        ElseIf iRequest = 195 Then
            calculate_literacy_and_numeracy = iGroupcredits(9).ToString
        ElseIf iRequest = 196 Then
            calculate_literacy_and_numeracy = iGroupcredits(10).ToString

        ElseIf iRequest = 197 Or iRequest = 198 Then
            ' Group 4 credits are pooled into group 7 for this test only, since the totals are
            ' rebuilt on the next call.
            iGroupcredits(7) = iGroupcredits(7) + iGroupcredits(4)
            calculate_literacy_and_numeracy = "No"
            ' iTimes holds the group 7 credits still free for the 198 test. When group 5 has 4 or
            ' more on its own, all of group 7 stays free.
            iTimes = iGroupcredits(7)
            If iGroupcredits(5) > 3 Then
                If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
            Else
                If (iGroupcredits(5) + iGroupcredits(7)) > 3 Then
                    If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
                    ' When group 5 needs help from group 7, only the surplus over 4 is left free.
                    ' For example, group 5 at 2 and group 7 at 3 makes 197 pass (5 is over 3),
                    ' leaves iTimes 1, and then group 6 at 2 gives 2 + 1 = 3, so 198 stays "No".
                    iTimes = iTimes + iGroupcredits(5) - 4
                End If
            End If
            If iGroupcredits(6) > 3 Then
                If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
            Else
                If (iGroupcredits(6) + iTimes) > 3 Then
                    If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
                End If
            End If

            ' The second set (groups 8, 10 and 9) is tried only if the first set did not give
            ' "Passed" for the number requested. It pools credits the same way, with group 10
            ' taking the part of group 7.
            If calculate_literacy_and_numeracy = "No" Then
                iTimes = iGroupcredits(10)
                If iGroupcredits(8) > 3 Then
                    If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
                Else
                    If (iGroupcredits(8) + iGroupcredits(10)) > 3 Then
                        If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
                        iTimes = iTimes + iGroupcredits(8) - 4
                    End If
                End If
                If iGroupcredits(9) > 3 Then
                    If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
                Else
                    If (iGroupcredits(9) + iTimes) > 3 Then
                        If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
                    End If
                End If
            End If
        End If
    End Function

End Module
