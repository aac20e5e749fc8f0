' Turns packed, delimiter-separated record strings into plain text written to an open file number
' with Print. print_nzqa loads "~"-separated rows of "|"-separated fields into grdHold and builds
' a sort key. It then calls grdhold_removeduplicates and prints the rows grouped by column 2, then
' per-level totals gathered in grdSummary, then values read from grdLitnum. kidprint and the three
' splitter functions each reformat a single packed string into labelled lines. Because grdHold and
' grdSummary are cleared and rebuilt on each call, their contents only hold until the next
' print_nzqa call.
Option Strict Off
Option Explicit On

Imports FlexCell

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' f1 must be a file number already opened for output; sTemp holds one record per "~", and any
    ''' text after the last "~" is ignored.
    ''' </summary>
    Private Sub print_nzqa(ByVal f1 As Integer, ByVal sTemp As String)
        Dim i As Integer
        Dim n As Integer
        Dim p As Integer
        Dim s As String
        Dim t As String
        Dim u As String
        Dim v As String
        With grdHold
            ' Clears the rows left over from the previous call, since the rows of this call are
            ' appended to the end of the grid.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 15
            If sTemp <> "" Then
                ' Row 0 stays as a header row; each record is appended below it.
                .Rows = 1
                i = InStr(sTemp, "~")
                While i > 0
                    .Rows = .Rows + 1
                    p = 1
                    ' A trailing "|" is appended so the last field also ends in a delimiter and
                    ' the inner loop picks it up.
                    s = sLeft(sTemp, i - 1) & "|"
                    sTemp = sRight(sTemp, Len(sTemp) - i)
                    i = InStr(s, "|")
                    ' Fields go into columns 2 to 10 (p is raised before use); extra fields are
                    ' read but not stored.
                    n = False
                    While i > 0
                        p = p + 1
                        If p < 11 Then
                            .Cell(.Rows - 1, p).Text = sLeft(s, i - 1)
                            ' When this field is a lone "I" or "E" and the next field is also "I"
                            ' or "E", two characters are cut here and the usual cut below removes
                            ' the next field too, so the second flag is dropped and later fields
                            ' shift one column left.
                            If (sLeft(s, i - 1) = "I" Or sLeft(s, i - 1) = "E") AndAlso (Mid(s, 3, 2) = "I|" Or Mid(s, 3, 2) = "E|") Then
                                s = sRight(s, Len(s) - 2)
                            End If
                            ' Column 3 is trimmed. Text with a space keeps everything up to and
                            ' including the first space. Text ending in "E" loses its last three
                            ' characters, so "12345XE" becomes "1234".
                            If p = 3 Then
                                t = sLeft(s, i - 1)
                                If InStr(t, " ") > 0 Then
                                    .Cell(.Rows - 1, p).Text = sLeft(t, InStr(t, " "))
                                ElseIf sRight(" " & t, 1) = "E" Then
                                    t = sLeft(t, Len(t) - 3)
                                    .Cell(.Rows - 1, p).Text = t
                                End If
                            End If
                        End If
                        s = sRight(s, Len(s) - i)
                        i = InStr(s, "|")
                    End While
                    ' Sort key is column 2 followed by column 3 zero-padded to five characters,
                    ' e.g. "Maths" and "123" give "Maths00123". Rows then order by group, then by
                    ' number.
                    .Cell(.Rows - 1, 14).Text = "" & .Cell(.Rows - 1, 2).Text & sRight("00000" & Trim(.Cell(.Rows - 1, 3).Text), 5)
                    i = InStr(sTemp, "~")
                End While
            End If
            .Column(14).Sort(SortEnum.Ascending)
        End With
        ' Duplicates are removed after sorting, so the printout and the totals below only see the
        ' surviving rows.
        grdhold_removeduplicates()
        t = ""
        ' Prints a group heading each time column 2 changes. This relies on the sort above to keep
        ' each group together.
        For i = 0 To (grdHold.Rows - 1)
            If grdHold.Cell(i, 2).Text <> "" Then
                If t <> grdHold.Cell(i, 2).Text Then
                    t = grdHold.Cell(i, 2).Text
                    Print(f1, (t & vbCrLf))
                End If
                s = ""
                ' Only columns 3 to 7 are printed. Higher columns, including the sort key, are
                ' skipped by the Select.
                For n = 3 To grdHold.Cols - 1
                    Select Case n
                        Case 3
                            s = s & "  Standard: " & grdHold.Cell(i, n).Text
                        Case 4
                            s = s & "  Level: " & grdHold.Cell(i, n).Text
                        Case 5
                            s = s & "  Credits: " & grdHold.Cell(i, n).Text
                        Case 6
                            s = s & "  Result: " & grdHold.Cell(i, n).Text
                        Case 7
                            s = s & "  Creds gained: " & grdHold.Cell(i, n).Text
                    End Select
                Next n
                If s <> "" Then Print(f1, (s & vbCrLf & vbCrLf))
            End If
        Next i

        ' grdSummary row 1 holds five triples (count, credits in column 5, gained in column 7),
        ' one per level 1 to 5, in columns 1-3, 4-6, 7-9, 10-12 and 13-15.
        With grdSummary
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Rows = 2
            .Cols = 16
        End With
        With grdHold
            Dim n1 As String
            Dim n2 As Double
            For i = 1 To .Rows - 1
                If .Cell(i, 2).Text <> "" Then
                    ' The level must be exactly "1" to "5". Any other value is left out of every
                    ' total.
                    n1 = .Cell(i, 4).Text
                    If n1 = "1" Then
                        ' Val of an empty cell is 0, so the first matching row gives a count of 1.
                        grdSummary.Cell(1, 1).Text = Val(grdSummary.Cell(1, 1).Text) + 1
                        grdSummary.Cell(1, 2).Text = Val(grdSummary.Cell(1, 2).Text) + Val(.Cell(i, 5).Text)
                        grdSummary.Cell(1, 3).Text = Val(grdSummary.Cell(1, 3).Text) + Val(.Cell(i, 7).Text)
                    ElseIf n1 = "2" Then
                        grdSummary.Cell(1, 4).Text = Val(grdSummary.Cell(1, 4).Text) + 1
                        grdSummary.Cell(1, 5).Text = Val(grdSummary.Cell(1, 5).Text) + Val(.Cell(i, 5).Text)
                        grdSummary.Cell(1, 6).Text = Val(grdSummary.Cell(1, 6).Text) + Val(.Cell(i, 7).Text)
                    ElseIf n1 = "3" Then
                        grdSummary.Cell(1, 7).Text = Val(grdSummary.Cell(1, 7).Text) + 1
                        grdSummary.Cell(1, 8).Text = Val(grdSummary.Cell(1, 8).Text) + Val(.Cell(i, 5).Text)
                        grdSummary.Cell(1, 9).Text = Val(grdSummary.Cell(1, 9).Text) + Val(.Cell(i, 7).Text)
                    ElseIf n1 = "4" Then
                        grdSummary.Cell(1, 10).Text = Val(grdSummary.Cell(1, 10).Text) + 1
                        grdSummary.Cell(1, 11).Text = Val(grdSummary.Cell(1, 11).Text) + Val(.Cell(i, 5).Text)
                        grdSummary.Cell(1, 12).Text = Val(grdSummary.Cell(1, 12).Text) + Val(.Cell(i, 7).Text)
                    ElseIf n1 = "5" Then
                        grdSummary.Cell(1, 13).Text = Val(grdSummary.Cell(1, 13).Text) + 1
                        grdSummary.Cell(1, 14).Text = Val(grdSummary.Cell(1, 14).Text) + Val(.Cell(i, 5).Text)
                        grdSummary.Cell(1, 15).Text = Val(grdSummary.Cell(1, 15).Text) + Val(.Cell(i, 7).Text)
                    End If
                End If
            Next i
        End With
        ' A level's count cell stays empty until a row of that level is counted, so the heading
        ' prints only when at least one level has data.
        If grdSummary.Cell(1, 1).Text <> "" Or grdSummary.Cell(1, 4).Text <> "" Or grdSummary.Cell(1, 7).Text <> "" Or grdSummary.Cell(1, 10).Text <> "" Or grdSummary.Cell(1, 13).Text <> "" Then
            Print(f1, ("NZQA Summary" & vbCrLf & vbCrLf))
        End If
        If grdSummary.Cell(1, 1).Text <> "" Then
            Print(f1, ("Level 1 :  Standards taken: " & grdSummary.Cell(1, 1).Text & "   Credits taken: " & grdSummary.Cell(1, 2).Text & "   Credits gained: " & grdSummary.Cell(1, 3).Text & vbCrLf & vbCrLf))
        End If
        If grdSummary.Cell(1, 4).Text <> "" Then
            Print(f1, ("Level 2 :  Standards taken: " & grdSummary.Cell(1, 4).Text & "   Credits taken: " & grdSummary.Cell(1, 5).Text & "   Credits gained: " & grdSummary.Cell(1, 6).Text & vbCrLf & vbCrLf))
        End If
        If grdSummary.Cell(1, 7).Text <> "" Then
            Print(f1, ("Level 3 :  Standards taken: " & grdSummary.Cell(1, 7).Text & "   Credits taken: " & grdSummary.Cell(1, 8).Text & "   Credits gained: " & grdSummary.Cell(1, 9).Text & vbCrLf & vbCrLf))
        End If
        If grdSummary.Cell(1, 10).Text <> "" Then
            Print(f1, ("Level 4 :  Standards taken: " & grdSummary.Cell(1, 10).Text & "   Credits taken: " & grdSummary.Cell(1, 11).Text & "   Credits gained: " & grdSummary.Cell(1, 12).Text & vbCrLf & vbCrLf))
        End If
        If grdSummary.Cell(1, 13).Text <> "" Then
            Print(f1, ("Level 5 :  Standards taken: " & grdSummary.Cell(1, 13).Text & "   Credits taken: " & grdSummary.Cell(1, 14).Text & "   Credits gained: " & grdSummary.Cell(1, 15).Text & vbCrLf & vbCrLf))
        End If
        ' The lines below print whatever grdLitnum holds after this call, from fixed cells: row 0,
        ' 1 or 2, column 1 or 3.
        calculate_literacy_and_numeracy2()
        s = "Level 1 Literacy : " & grdLitnum.Cell(0, 1).Text
        Print(f1, (s & vbCrLf & vbCrLf))
        s = "Level 1 Numeracy : " & grdLitnum.Cell(0, 3).Text
        Print(f1, (s & vbCrLf & vbCrLf))
        s = "Level 2 Reading : " & grdLitnum.Cell(1, 1).Text
        Print(f1, (s & vbCrLf & vbCrLf))
        s = "Level 2 Writing : " & grdLitnum.Cell(1, 3).Text
        Print(f1, (s & vbCrLf & vbCrLf))
        s = "UE Numeracy : " & grdLitnum.Cell(2, 1).Text
        Print(f1, (s & vbCrLf & vbCrLf))
    End Sub
    ''' <summary>
    ''' Prints nothing when sOput is empty. Otherwise each "|" becomes a space and the text follows
    ''' sTitle on one line.
    ''' </summary>
    Private Sub kidprint(ByVal f1 As Integer, ByVal sTitle As String, ByVal sOput As String)
        If sOput <> "" Then
            Dim i As Integer
            i = InStr(sOput, "|")
            While i > 0
                ' The Mid statement overwrites in place, so the length of sOput is kept and the
                ' search can restart from the beginning.
                Mid(sOput, i, 1) = " "
                i = InStr(sOput, "|")
            End While
            Print(f1, (sTitle & sOput & vbCrLf))
        End If
    End Sub

    ''' <summary>
    ''' Records end with Chr(241); fields within a record are "|"-separated. Example: "d|a" &amp;
    ''' Chr(241) gives a blank line, "   Date d", then "   Achievement a". Fields past the second
    ''' and text after the last Chr(241) are dropped.
    ''' </summary>
    Private Function splitter1(ByVal sinput As String) As String
        Dim i As Integer
        Dim o As String
        Dim oput As String
        Dim s As String
        Dim t As String
        oput = ""
        t = sinput
        i = InStr(t, Chr(241))
        While i > 0
            s = sLeft(t, i - 1) & "|"
            t = sRight(t, Len(t) - i)
            i = InStr(s, "|")
            ' o counts fields within the current record, so it is reset for each record.
            o = 0
            While i > 0
                o = o + 1
                Select Case o
                    Case 1
                        oput = oput & vbCrLf & "   Date " & sLeft(s, i - 1) & vbCrLf
                    Case 2
                        oput = oput & "   Achievement " & sLeft(s, i - 1) & vbCrLf
                End Select
                s = sRight(s, Len(s) - i)
                i = InStr(s, "|")
            End While
            i = InStr(t, Chr(241))
        End While
        splitter1 = oput
    End Function
    ''' <summary>
    ''' Same record and field layout as splitter1, but with five labelled fields: date, goal, target
    ''' date, date achieved and comment. Any sixth or later field is ignored.
    ''' </summary>
    Private Function splitter2(ByVal sinput As String) As String
        Dim i As Integer
        Dim o As String
        Dim oput As String
        Dim s As String
        Dim t As String
        oput = ""
        t = sinput
        i = InStr(t, Chr(241))
        While i > 0
            s = sLeft(t, i - 1) & "|"
            t = sRight(t, Len(t) - i)
            i = InStr(s, "|")
            o = 0
            While i > 0
                o = o + 1
                Select Case o
                    Case 1
                        oput = oput & vbCrLf & "   Date " & sLeft(s, i - 1) & vbCrLf
                    Case 2
                        oput = oput & "   Goal " & sLeft(s, i - 1) & vbCrLf
                    Case 3
                        oput = oput & "   Target date " & sLeft(s, i - 1) & vbCrLf
                    Case 4
                        oput = oput & "   Date achieved " & sLeft(s, i - 1) & vbCrLf
                    Case 5
                        oput = oput & "   Comment " & sLeft(s, i - 1) & vbCrLf
                End Select
                s = sRight(s, Len(s) - i)
                i = InStr(s, "|")
            End While
            i = InStr(t, Chr(241))
        End While
        splitter2 = oput
    End Function
    ''' <summary>
    ''' Each "~"-terminated record becomes a Subject line holding the text after its first "|".
    ''' Empty records, records without "|", and text after the last "~" produce nothing.
    ''' </summary>
    Private Function splitter3(ByVal sinput As String) As String
        Dim i As Integer
        Dim s As String
        Dim oput As String
        Dim t As String
        oput = ""
        t = sinput
        i = InStr(t, "~")
        While i > 0
            s = sLeft(t, i - 1)
            t = sRight(t, Len(t) - i)
            If s <> "" Then
                i = InStr(s, "|")
                If i > 0 Then
                    oput = oput & vbCrLf & "   Subject : " & sRight(s, Len(s) - i) & vbCrLf
                End If
            End If
            i = InStr(t, "~")
        End While
        splitter3 = oput
    End Function

    ''' <summary>
    ''' Column 6 holds a flag per row. Row 0 is never examined or removed.
    ''' </summary>
    Private Sub grdhold_removeduplicates()
        If grdHold.Rows <= 1 Then Exit Sub
        Dim i As Integer
        Dim j As Integer
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        ' Rows flagged "X" are marked and removed first.
        For i = 1 To grdHold.Rows - 1
            If grdHold.Cell(i, 6).Text = "X" Then grdHold.Cell(i, 6).Text = "Del"
        Next i
        ' Removal runs bottom-up so removing a row does not shift the rows still to be checked.
        For i = grdHold.Rows - 1 To 1 Step -1
            If grdHold.Cell(i, 6).Text = "Del" Then
                grdHold.RemoveItem(i)
            End If
        Next i
        ' Rows with the same trimmed column 2 + column 3 key are compared pairwise, and one of
        ' each pair is marked "Del".
        For i = 1 To grdHold.Rows - 1
            s1 = Trim(grdHold.Cell(i, 2).Text & grdHold.Cell(i, 3).Text)
            For j = i + 1 To (grdHold.Rows - 1)
                If Trim(grdHold.Cell(j, 2).Text & grdHold.Cell(j, 3).Text) = s1 Or grdHold.Cell(j, 6).Text = "X" Then
                    s2 = "" & grdHold.Cell(i, 6).Text
                    s3 = "" & grdHold.Cell(j, 6).Text
                    ' A row already marked is skipped, so it cannot cause a second deletion.
                    If s2 = "Del" Or s3 = "Del" Then
                        ' leave it alone
                    ElseIf s2 = s3 Then
                        grdHold.Cell(i, 6).Text = "Del"
                    ElseIf s2 = "" And s3 <> "" Then
                        grdHold.Cell(i, 6).Text = "Del"
                    ElseIf s2 <> "" And s3 = "" Then
                        grdHold.Cell(j, 6).Text = "Del"
                    ElseIf InStr("NAME", s2) > InStr("NAME", s3) Then
                        grdHold.Cell(j, 6).Text = "Del"
                    ElseIf InStr("NAME", s2) < InStr("NAME", s3) Then
                        grdHold.Cell(i, 6).Text = "Del"
                    End If
                End If
            Next j
        Next i
        For i = grdHold.Rows - 1 To 1 Step -1
            If grdHold.Cell(i, 6).Text = "Del" Then
                grdHold.RemoveItem(i)
            End If
        Next i
    End Sub
End Class
