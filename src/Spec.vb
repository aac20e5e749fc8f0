''' <summary>
''' Turns numeric template column codes into text for one student, employer and experience record.
''' The three set methods store the IDs that sOput puts into its queries, so they must be called
''' before any code that reads those tables. sOput picks the table from the code's range, runs a
''' fresh query for the single matching row and returns one field, sometimes reformatted. Code 92
''' gives today's date, and codes outside every range give an empty string. Line breaks in the
''' result become RTF \par words.
''' </summary>
Public Class Spec
''' <summary>
''' Students ID, which stays 0 until setID is called. lEmprec and lExrec play the same part for
''' codes 401 to 498 and 701 to 798.
''' </summary>
Dim lrecid As Long
Dim lEmprec As Long
Dim lExrec As Long

Dim cTot As Single
Public Sub setID(ByVal lrecordid As Long)
    lrecid = lrecordid
End Sub

Public Sub setEmpID(ByVal lrecordid As Long)
    lEmprec = lrecordid
End Sub

Public Sub setExID(ByVal lrecordid As Long)
    lExrec = lrecordid
End Sub
'Function returns the value of the field at a particular column position by case statement
'Function may be extended for variables
Function sOput(ByVal lCol As Integer) As String 'will be return for all legal requests
    Dim i As Integer
    Dim j As Integer
    Dim s As String
    Dim sT As String
    Dim tmp As String
    Dim a_RS As DataTable
    sOput = ""
    If lCol = 92 Then
        sOput = Format(Today, "dd MMM yyyy")
    ElseIf lCol < 400 Or (lCol > 500 And lCol < 699) Then

        Dim adoTemp As WDABase

        'student fields
        adoTemp = New WDABase
        ' Each branch opens and disposes its own connection, so every call runs one query.
        adoTemp.OpenConnection()
        adoTemp.SQL = "Select * from [Students] WHERE [ID] = " & lrecid
        adoTemp.InitialiseCommand()
        adoTemp.InitialiseDataAdapter()
        a_RS = New DataTable
        adoTemp.FillDataTable(a_RS)
        ' No matching row leaves the empty result set at the start.
        If a_RS.Rows.Count > 0 Then
            If lCol < 400 Then
                ' Most codes read field lCol - 100, so 115 reads field 15; the cases below test
                ' that reduced value.
                Select Case lCol - 100 'last digit is column #
                    Case 12 'number - others

                    ' Codes 131 to 193 and 231 to 239 hold pipe lists, so a stored a|b| comes back
                    ' as a/b.
                    Case 31 To 93, 131 To 139 'loc, maori iwi, BOT, Association
                        s = "" & a_RS.Rows(0).Item(lCol - 100)
                        Do While InStr(s, "|") > 0
                            Mid(s, InStr(s, "|")) = "/"
                        Loop
                        If sRight(s, 1) = "/" Then
                            s = sLeft(s, Len(s) - 1)
                        End If
                        sOput = s

                    Case 100 + 99 'age
                        s = "" & a_RS.Rows(0).Item(9)
                        If IsDate(s) Then
                            ' DateDiff counts calendar years crossed, so one is taken off before
                            ' this year's birthday. A value that is not a date gives 0.
                            i = DateDiff(DateInterval.Year, CDate(s), Today)
                            ' MMdd strings compare in calendar order: a birthday of 0815 against a
                            ' current 0301 is larger, so the birthday has not come yet.
                            If Format(CDate(s), "MMdd") > Format(Today, "MMdd") Then i = i - 1
                        Else
                            i = 0
                        End If
                        sOput = CStr(i)

                    ' Codes 301 to 309 pick a field from the nine-field block for the student's
                    ' year level in field 6 and put a label in front of it.
                    Case 100 + 101 To 100 + 109 'Year Level & Activities
                        s = "" & a_RS.Rows(0).Item(6)
                        ' Year 7 maps to fields 31 to 39, and each later year sits nine higher, up
                        ' to Year 13 at 85 to 93; Year 14 maps to 131 to 139. For example, Year 9
                        ' with code 303 gives 303 - 252 = 51.
                        Select Case s
                            Case "7"
                                sT = "Year 7"
                                lCol = lCol - 270
                            Case "8"
                                sT = "Year 8"
                                lCol = lCol - 261
                            Case "9"
                                sT = "Year 9"
                                lCol = lCol - 252
                            Case "10"
                                sT = "Year 10"
                                lCol = lCol - 243
                            Case "11"
                                sT = "Year 11"
                                lCol = lCol - 234
                            Case "12"
                                sT = "Year 12"
                                lCol = lCol - 225
                            Case "13"
                                sT = "Year 13"
                                lCol = lCol - 216
                            Case "14"
                                sT = "Year 14"
                                lCol = lCol - 170
                            ' An unrecognised year reads field 0 with no label.
                            Case Else
                                lCol = 0
                        End Select
                        ' The position within the block picks the label; the seventh and eighth
                        ' fields get none.
                        Select Case lCol
                            Case 31, 40, 49, 58, 67, 76, 85, 131
                                sT = sT & " Interests :"
                            Case 32, 41, 50, 59, 68, 77, 86, 132
                                sT = sT & " Skills :"
                            Case 33, 42, 51, 60, 69, 78, 87, 133
                                sT = sT & " Favourite subjects :"
                            Case 34, 43, 52, 61, 70, 79, 88, 134
                                sT = sT & " Best subjects :"
                            Case 35, 44, 53, 62, 71, 80, 89, 135
                                sT = sT & " Qualities :"
                            Case 36, 45, 54, 63, 72, 81, 90, 136
                                sT = sT & " Values :"
                            Case 39, 48, 57, 66, 75, 84, 93, 139
                                sT = sT & " Destination :"
                        End Select
                        ' Here lCol is the field index itself, so the example returns Year 9
                        ' Favourite subjects : followed by the value of field 51.
                        s = "" & a_RS.Rows(0).Item(lCol)
                        Do While InStr(s, "|") > 0
                            Mid(s, InStr(s, "|")) = "/"
                        Loop
                        If sRight(s, 1) = "/" Then
                            s = sLeft(s, Len(s) - 1)
                        End If
                        sOput = sT & " " & s
                    ' Field 151 holding 1 gives No; anything else, including empty, gives Yes.
                    Case 100 + 51 'gender
                        If "" & a_RS.Rows(0).Item(lCol - 100) = "1" Then
                            sOput = "No"
                        Else
                            sOput = "Yes"
                        End If

                    Case Else
                        sOput = "" & a_RS.Rows(0).Item(lCol - 100)


                End Select
            ElseIf lCol > 500 And lCol < 699 Then
                'merit, certs etc
                s = "" & a_RS.Rows(0).Item(lCol - 500)
                ' Codes 501 to 698 read field lCol - 500 unchanged, so 520 reads field 20.
                sOput = s
            End If
        End If
        a_RS.Dispose()
        adoTemp.Dispose()
    ElseIf lCol > 400 And lCol < 499 Then

        Dim adoTemp As WDABase

        'employer fields
        adoTemp = New WDABase
        adoTemp.OpenConnection()
        adoTemp.SQL = "Select * from [Employers] WHERE [ID] = " & lEmprec
        adoTemp.InitialiseCommand()
        adoTemp.InitialiseDataAdapter()
        a_RS = New DataTable
        adoTemp.FillDataTable(a_RS)
        If a_RS.Rows.Count > 0 Then
            sOput = "" & a_RS.Rows(0).Item(lCol - 400)
        End If
        a_RS.Dispose()
        adoTemp.Dispose()
    ElseIf lCol > 700 And lCol < 799 Then
        Dim adoTemp As WDABase

        'experience fields
        adoTemp = New WDABase
        adoTemp.OpenConnection()
        adoTemp.SQL = "Select * from [Experiences] WHERE [ID] = " & lExrec
        adoTemp.InitialiseCommand()
        adoTemp.InitialiseDataAdapter()
        a_RS = New DataTable
        adoTemp.FillDataTable(a_RS)
        If a_RS.Rows.Count > 0 Then
            sOput = "" & a_RS.Rows(0).Item(lCol - 700)
        End If
        a_RS.Dispose()
        adoTemp.Dispose()
    Else
        sOput = "" 'temp
    End If
    ' A CR LF pair is cut as two characters and replaced by the RTF paragraph word, so multi-line
    ' fields keep their breaks.
    i = InStr(sOput, vbCrLf)
    Do While i > 0
        sOput = sLeft(sOput, i - 1) & " \par " & sRight(sOput, Len(sOput) - i - 1)
        i = InStr(sOput, vbCrLf)
    Loop
    ' A lone CR left over is replaced the same way, cutting one character.
    i = InStr(sOput, Chr(13))
    Do While i > 0
        sOput = sLeft(sOput, i - 1) & " \par " & sRight(sOput, Len(sOput) - i)
        i = InStr(sOput, Chr(13))
    Loop

End Function


End Class
