' Works out a student's literacy and numeracy credits and shows the outcome in
' frmFIPrints.grdAnalysis. calc_litnum first fills the module array sStandards with lists of
' standard codes, taken from standards.txt and from fixed codes. It then reads the student's
' results from the NZQA field and adds the credits of each achieved result to the first list that
' holds its code. The totals are compared with credit thresholds to mark grid rows Passed. A text
' summary of the non-zero totals is built in sMessage and shown beside the first row.
Option Strict Off
Option Explicit On
Imports C1.C1PrintDocument
Imports C1.Win.C1PrintPreview
Imports FlexCell

Partial Module modFIPrints
	
	''' <summary>
	''' Summary text, reset on each call and left holding the last student's result.
	''' </summary>
	Private sMessage As String
	''' <summary>
	''' Slots 1 to 10 each hold codes written as |code|code|, and a code is found by searching for
	''' |code|. The array must already be sized to at least 10 before this runs.
	''' </summary>
	Private sStandards() As String
	
	Private Sub calc_litnum(ByVal lrec As Long)
		Dim iCount As Integer
		Dim iNumlit(10) As Integer
		Dim iList As Integer
		Dim iLit As Integer
		Dim iDummy As Integer
		Dim iItem As Long
		Dim iNode As Integer
		Dim sOut As String
		Dim sText As String
		Dim sSText As String
        Dim adoStudents As WDABase
        Dim dtStudents As DataTable
		Dim lStart As Integer
		Dim tmp As String
		Dim sNCEA As String
		
        With frmFIPrints.grdAnalysis
            ' The grid is cleared at its old size, then reset to five labelled rows and three
            ' columns: label, Passed mark and summary.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Rows = 5
            .Cols = 3
            .Cell(0, 0).Text = "Level 1 Literacy"
            .Cell(1, 0).Text = "Level 1 Numeracy"
            .Cell(2, 0).Text = "Level 2 Reading"
            .Cell(3, 0).Text = "Level 2 Writing"
            .Cell(4, 0).Text = "UE Numeracy"
        End With
        ' A lone | never matches a |code| search, so slots 3 and 10, which nothing here fills,
        ' count no credits.
        For iList = 1 To 10
            sStandards(iList) = "|"
        Next iList
        'open standards file
        sMessage = ""
        ' Without standards.txt the grid keeps only its labels.
        If Dir(sDbasepath & "/standards.txt") = "" Then
            MsgBox("Unable to find the file of standards" & Chr(13) & "Unable to determin literacy and numeracy")
            Exit Sub
        End If

        iLit = FreeFile()
        FileOpen(iLit, sDbasepath & "/standards.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        Do While Not EOF(iLit)
            ' Lines read as code*f1*f2*f3*f4*rest, and iNode ends as f4, the last field parsed.
            ' Lines without * are not classified.
            sText = LineInput(iLit)
            iDummy = InStr(sText, "*")
            If iDummy > 0 Then
                iItem = Val(sLeft(sText, iDummy - 1))
                sText = sRight(sText, Len(sText) - iDummy)
                If iItem = 90151 Then
                    sText = sText
                End If
                iNode = 0
                For iCount = 1 To 4
                    iDummy = InStr(sText, "*")
                    If iDummy > 0 Then
                        iNode = Val(sLeft(sText, iDummy - 1))
                        sText = sRight(sText, Len(sText) - iDummy)
                    End If
                Next iCount
                If InStr(sText, "*Y*I*") > 0 Or InStr(sText, "*Y*E*") > 0 Or iItem = 93001 Then
                    If iNode = 1 Then
                        If InStr(sStandards(2), "|" & CStr(iItem) & "|") = 0 Then
                            sStandards(2) = sStandards(2) & CStr(iItem) & "|"
                        End If
                    End If
                ElseIf InStr(sText, "*Y*N*I*") > 0 Or InStr(sText, "*Y*N*E*") > 0 Or iItem = 93202 Then 
                    If InStr(sStandards(1), "|" & CStr(iItem) & "|") = 0 Then
                        sStandards(1) = sStandards(1) & CStr(iItem) & "|"
                    End If
                ElseIf InStr(sText, "*B*I*") > 0 Or InStr(sText, "*B*E*") > 0 Then 
                    If iNode = 1 Then
                        If InStr(sStandards(2), "|" & CStr(iItem) & "|") = 0 Then
                            sStandards(2) = sStandards(2) & CStr(iItem) & "|"
                        End If
                    Else
                        If InStr(sStandards(6), "|" & CStr(iItem) & "|") = 0 Then
                            sStandards(6) = sStandards(6) & CStr(iItem) & "|"
                        End If
                    End If
                ElseIf InStr(sText, "*R*I*") > 0 Or InStr(sText, "*R*E*") > 0 Then 
                    If iNode = 1 Then
                        If InStr(sStandards(2), "|" & CStr(iItem) & "|") = 0 Then
                            sStandards(2) = sStandards(2) & CStr(iItem) & "|"
                        End If
                    Else
                        If InStr(sStandards(4), "|" & CStr(iItem) & "|") = 0 Then
                            sStandards(4) = sStandards(4) & CStr(iItem) & "|"
                        End If
                    End If
                ElseIf InStr(sText, "*W*I*") > 0 Or InStr(sText, "*W*E*") > 0 Then 
                    If iNode = 1 Then
                        If InStr(sStandards(2), "|" & CStr(iItem) & "|") = 0 Then
                            sStandards(2) = sStandards(2) & CStr(iItem) & "|"
                        End If
                    Else
                        If InStr(sStandards(5), "|" & CStr(iItem) & "|") = 0 Then
                            sStandards(5) = sStandards(5) & CStr(iItem) & "|"
                        End If
                    End If
                End If
            End If
            'hard code some standards
            sStandards(5) = "|90724|90380|8834|8823|12427|12428|12430|12429|12905|12419|12420|12421|12422|"
            ' Lists 5 to 9 are reassigned after every line, so once the loop ends they hold
            ' exactly these codes. An empty file leaves every list as a lone |.
            sStandards(6) = "|90720|90375|90376|8841|8842|8835|8825|"
            sStandards(7) = "|90721|90722|90723|90726|90377|90378|90379|90381|"
            sStandards(8) = "|90441|80752|90753|7266|90781|90784|90786|90789|7267|7268|"
            sStandards(9) = "|90754|90755|90770|90757|7258|90782|90783|90787|90790|7259|7260|"
        Loop
        'get student
        FileClose(iLit)
        sText = ""
        adoStudents = New WDABase
        adoStudents.OpenConnection()
        ' Results are stored as entries, each ended by ~, and any text after the last ~ is not
        ' read.
        adoStudents.SQL = "Select [NZQA] from [Students] where [ID] = " & lrec.ToString
        adoStudents.InitialiseCommand()
        adoStudents.InitialiseDataAdapter()
        dtStudents = New DataTable
        adoStudents.FillDataTable(dtStudents)
        If dtStudents.Rows.Count > 0 Then
            sText = "" & dtStudents.Rows(0).Item(0)
        End If
        dtStudents.Dispose()
        adoStudents.Dispose()
        If sText <> "" Then
            'do analysis
            lStart = InStr(sText, "~")
            Do While lStart > 0
                ' Entry fields are separated by |. Field 2 is the code, trimmed to five
                ' characters; field 4 is the credits; field 5 is the grade, which needs a trailing
                ' |. For example, x|90720|y|4|M| gives |90720|, 4 and M. A missing | leaves the
                ' later fields empty.
                sSText = sLeft(sText, lStart - 1)
                sText = sRight(sText, Len(sText) - lStart)
                sNCEA = ""
                sOut = ""
                tmp = ""
                lStart = InStr(sSText, "|")
                If lStart > 0 Then
                    sSText = sRight(sSText, Len(sSText) - lStart)
                    lStart = InStr(sSText, "|")
                    If lStart > 0 Then
                        sOut = "|" & Trim(sLeft(sLeft(sSText, lStart - 1), 5)) & "|"
                        sSText = sRight(sSText, Len(sSText) - lStart)
                        lStart = InStr(sSText, "|")
                        If lStart > 0 Then
                            sSText = sRight(sSText, Len(sSText) - lStart)
                            lStart = InStr(sSText, "|")
                            If lStart > 0 Then
                                tmp = sLeft(sSText, lStart - 1)
                                sSText = sRight(sSText, Len(sSText) - lStart)
                                lStart = InStr(sSText, "|")
                                If lStart > 0 Then
                                    sNCEA = sLeft(sSText, lStart - 1)
                                End If
                            End If
                        End If
                    End If
                End If

                ' Only grades found within AME, such as A, M or E, add credits; empty, X and other
                ' grades do not.
                If sNCEA <> "X" Then
                    If InStr("AME", sNCEA) > 0 And sNCEA <> "" Then
                        ' Lists are tried from 10 down to 1, and only the first list holding the
                        ' code gets the credits, so a code in two lists counts once.
                        If InStr(sStandards(10), sOut) > 0 Then
                            iNumlit(10) = iNumlit(10) + Val(tmp)
                        ElseIf InStr(sStandards(9), sOut) > 0 Then
                            iNumlit(9) = iNumlit(9) + Val(tmp)
                        ElseIf InStr(sStandards(8), sOut) > 0 Then
                            iNumlit(8) = iNumlit(8) + Val(tmp)
                        ElseIf InStr(sStandards(7), sOut) > 0 Then
                            iNumlit(7) = iNumlit(7) + Val(tmp)
                        ElseIf InStr(sStandards(6), sOut) > 0 Then
                            iNumlit(6) = iNumlit(6) + Val(tmp)
                        ElseIf InStr(sStandards(5), sOut) > 0 Then
                            iNumlit(5) = iNumlit(5) + Val(tmp)
                        ElseIf InStr(sStandards(4), sOut) > 0 Then
                            iNumlit(4) = iNumlit(4) + Val(tmp)
                        ElseIf InStr(sStandards(3), sOut) > 0 Then
                            iNumlit(3) = iNumlit(3) + Val(tmp)
                        ElseIf InStr(sStandards(2), sOut) > 0 Then
                            iNumlit(2) = iNumlit(2) + Val(tmp)
                        ElseIf InStr(sStandards(1), sOut) > 0 Then
                            iNumlit(1) = iNumlit(1) + Val(tmp)
                        End If
                    End If
                End If
                lStart = InStr(sText, "~")
            Loop
        End If
        ' Lines are written from the totals before list 4 is merged below.
        sMessage = ""
        If iNumlit(1) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(1).ToString & " credits in Level 1 numeracy" & Chr(13) & Chr(10)
        End If
        If iNumlit(2) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(2).ToString & " credits in Level 1 literacy" & Chr(13) & Chr(10)
        End If
        If iNumlit(4) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(4).ToString & " credits in Level 2 literacy" & Chr(13) & Chr(10)
        End If
        If iNumlit(5) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(5).ToString & " credits in Level 2 Reading - English" & Chr(13) & Chr(10)
        End If
        If iNumlit(6) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(6).ToString & " credits in Level 2 Writing - English" & Chr(13) & Chr(10)
        End If
        If iNumlit(7) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(7).ToString & " credits in Level 2 Reading & Writing - English" & Chr(13) & Chr(10)
        End If
        If iNumlit(8) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(8).ToString & " credits in Level 2 Reading - Te Reo" & Chr(13) & Chr(10)
        End If
        If iNumlit(9) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(9).ToString & " credits in Level 2 Writing - Te Reo" & Chr(13) & Chr(10)
        End If
        If iNumlit(10) > 0 Then
            sMessage = sMessage & "Has " & iNumlit(10).ToString & " credits in Level 2 Reading & Writing - Te Reo" & Chr(13) & Chr(10)
        End If
        ' List 4 Level 2 literacy credits join the English pool in list 7 from here on.
        iNumlit(7) = iNumlit(7) + iNumlit(4)
        ' More than 7 numeracy credits passes Level 1 numeracy, and more than 14 passes UE
        ' numeracy. Rows are only ever set to Passed, never marked as failed.
        If iNumlit(1) > 7 Then
            frmFIPrints.grdAnalysis.Cell(1, 1).Text = "Passed"
        End If
        If iNumlit(1) > 14 Then
            frmFIPrints.grdAnalysis.Cell(4, 1).Text = "Passed" '"UE Numeracy"
        End If
        If iNumlit(2) > 7 Then
            frmFIPrints.grdAnalysis.Cell(0, 1).Text = "Passed"
        End If
        ' Te Reo reading passes on 4 of its own credits, or by borrowing from combined list 10;
        ' iDummy keeps what is left for writing. For example, reading 1 and combined 5 make 6,
        ' leaving 5 + 1 - 4 = 2, so writing 2 reaches 4 and passes.
        iDummy = iNumlit(10)
        If iNumlit(8) > 3 Then
            frmFIPrints.grdAnalysis.Cell(2, 1).Text = "Passed"
        ElseIf iNumlit(8) + iNumlit(10) > 3 Then
            frmFIPrints.grdAnalysis.Cell(2, 1).Text = "Passed"
            iDummy = iDummy + iNumlit(8) - 4
        End If
        If iNumlit(9) > 3 Then
            frmFIPrints.grdAnalysis.Cell(3, 1).Text = "Passed"
        ElseIf iNumlit(9) + iDummy > 3 Then
            frmFIPrints.grdAnalysis.Cell(3, 1).Text = "Passed"
        End If

        ' English repeats this with reading list 5, writing list 6 and pooled list 7, so either
        ' language can mark the Reading and Writing rows.
        iDummy = iNumlit(7)
        If iNumlit(5) > 3 Then
            frmFIPrints.grdAnalysis.Cell(2, 1).Text = "Passed"
            sMessage = sMessage & Chr(13) & Chr(10)
        ElseIf iNumlit(5) + iNumlit(7) > 3 Then
            frmFIPrints.grdAnalysis.Cell(2, 1).Text = "Passed"
            iDummy = iDummy + iNumlit(5) - 4
        End If
        If iNumlit(6) > 3 Then
            frmFIPrints.grdAnalysis.Cell(3, 1).Text = "Passed"
        ElseIf iNumlit(6) + iDummy > 3 Then
            frmFIPrints.grdAnalysis.Cell(3, 1).Text = "Passed"
        End If
        ' Trailing CR LF pairs are removed; the two padding spaces keep the two-character check
        ' valid for a message shorter than two characters.
        Do While sMessage <> ""
            If sRight("  " & sMessage, 2) = Chr(13) & Chr(10) Then
                sMessage = sLeft(sMessage, Len(sMessage) - 2)
            Else
                Exit Do
            End If
        Loop
        If Trim(sMessage) <> "" Then
            frmFIPrints.grdAnalysis.Cell(0, 2).Text = sMessage
        End If
	End Sub
	
End Module
