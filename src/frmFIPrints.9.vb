Option Strict Off 
Option Explicit On
Imports C1.C1PrintDocument

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    Private Sub print_AnalysisHeadings()

        Dim i As Integer
        cpd1.RenderBlockText(sHeadmessage & vbCr & vbCr)
        Dim tb1 As New RenderTable(cpd1)
        tb1.Body.StyleTableCell.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Bold)
        tb1.Columns.AddSome(7)
        tb1.Body.Rows.AddSome(1)
        tb1.Body.Rows(0).HeightStr = "0.6cm"
        tb1.Columns(0).WidthStr = "5.6cm"
        ' Column 0 is 5.6cm in both tables, so the two heading rows stay aligned.
        For i = 1 To 6
            tb1.Columns(i).WidthStr = "3.45cm"
            tb1.StyleTableCell.BackColor = Color.PaleGoldenrod
        Next i

        tb1.Body.Cell(0, 1).RenderText.Text = "European"
        tb1.Body.Cell(0, 2).RenderText.Text = "Maori"
        tb1.Body.Cell(0, 3).RenderText.Text = "Pasifika"
        tb1.Body.Cell(0, 4).RenderText.Text = "Asian"
        tb1.Body.Cell(0, 5).RenderText.Text = "Other"
        tb1.Body.Cell(0, 6).RenderText.Text = "Totals"
        cpd1.RenderBlock(tb1)


        tb1 = New RenderTable(cpd1)
        tb1.Body.Rows.AddSome(1)
        tb1.Columns.AddSome(19)
        tb1.Body.StyleTableCell.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Bold)
        tb1.Columns(0).WidthStr = "5.6cm"
        ' Eighteen columns of 1.15cm give 20.7cm, the same as six 3.45cm groups, so each group
        ' heading sits over its Male, Fem and Total columns.
        For i = 1 To 18
            tb1.Columns(i).WidthStr = "1.15cm"
            tb1.StyleTableCell.BackColor = Color.PaleGoldenrod
        Next i


        tb1.Body.Cell(0, 0).RenderText.Text = "Year"
        tb1.Body.Cell(0, 1).RenderText.Text = "Male"
        tb1.Body.Cell(0, 2).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 3).RenderText.Text = "Total"

        tb1.Body.Cell(0, 4).RenderText.Text = "Male"
        tb1.Body.Cell(0, 5).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 6).RenderText.Text = "Total"

        tb1.Body.Cell(0, 7).RenderText.Text = "Male"
        tb1.Body.Cell(0, 8).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 9).RenderText.Text = "Total"

        tb1.Body.Cell(0, 10).RenderText.Text = "Male"
        tb1.Body.Cell(0, 11).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 12).RenderText.Text = "Total"

        tb1.Body.Cell(0, 13).RenderText.Text = "Male"
        tb1.Body.Cell(0, 14).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 15).RenderText.Text = "Total"

        tb1.Body.Cell(0, 16).RenderText.Text = "Male"
        tb1.Body.Cell(0, 17).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 18).RenderText.Text = "Total"

        cpd1.RenderBlock(tb1)
    End Sub
    Private Sub print_AppointmentHeadings()
        Dim tb1 As New RenderTable(cpd1)
        tb1.StyleTableCell.BackColor = Color.White
        tb1.Body.StyleTableCell.Font = New Font("Tahoma", 9, System.Drawing.FontStyle.Bold)
        tb1.Columns.AddSome(7)
        tb1.Body.Rows.AddSome(1)
        tb1.StyleTableCell.BackColor = Color.PaleGoldenrod

        tb1.Columns(0).WidthStr = "4.7cm"
        tb1.Columns(1).WidthStr = "3.7cm"
        tb1.Columns(2).WidthStr = "1.2cm"
        tb1.Columns(3).WidthStr = "2.6cm"
        tb1.Columns(4).WidthStr = "2.0cm"
        tb1.Columns(5).WidthStr = "3.0cm"
        tb1.Columns(6).WidthStr = "9.0cm"

        tb1.Body.Cell(0, 0).RenderText.Text = "Student"
        tb1.Body.Cell(0, 1).RenderText.Text = "Staff"
        tb1.Body.Cell(0, 2).RenderText.Text = "Class"
        tb1.Body.Cell(0, 3).RenderText.Text = "Date"
        tb1.Body.Cell(0, 4).RenderText.Text = "Time"

        tb1.Body.Cell(0, 5).RenderText.Text = "Purpose"
        tb1.Body.Cell(0, 6).RenderText.Text = "Details"
        Application.DoEvents()
        ' The heading message is printed above the column headings on every page that starts with
        ' them.
        cpd1.RenderBlockText(sHeadmessage & vbCr & vbCr)
        cpd1.RenderBlock(tb1)
    End Sub
    Private Sub print_UDTotals()
        Dim iCol As Integer
        Dim iCols As Integer
        Dim tb3 As New RenderTable(cpd1)
        Dim iStartrow As Integer

        ' The totals row has one column fewer than grdList. Its widths, in cm, come from grid row
        ' 5 starting at grid column 1, so sTotals(n) lines up under grid column n+1.
        iCols = grdList.Cols - 1
        iStartrow = 5
        tb3.Body.StyleTableCell.Font = New Font("Tahoma", 10, System.Drawing.FontStyle.Bold)
        tb3.Columns.AddSome(iCols)
        tb3.Body.Rows.AddSome(1)
        tb3.Body.Rows(0).HeightStr = "0.6cm"

        For iCol = 0 To iCols - 1
            ' The grid cell must hold a plain number, because "cm" is appended to it as text.
            tb3.Columns(iCol).WidthStr = grdList.Cell(iStartrow, iCol + 1).Text & "cm"
            tb3.StyleTableCell.BackColor = Color.PaleGreen
            ' Zero or negative totals leave the cell blank.
            If sTotals(iCol) > 0 Then
                tb3.Body.Cell(0, iCol).RenderText.Text = "" & sTotals(iCol).ToString
            End If
        Next iCol
        Application.DoEvents()
        cpd1.RenderBlock(tb3)
    End Sub
    ''' <summary>
    ''' iPurpose picks the heading block repeated at the top of each new page. It must be set before
    ''' rendering starts, and any value outside 1 to 6 prints no heading.
    ''' </summary>
    Private Sub cpd1_NewPageStarted(ByVal sender As C1.C1PrintDocument.C1PrintDocument, ByVal e As C1.C1PrintDocument.NewPageStartedEventArgs)
        If iPurpose = 1 Then
            print_UDHeadings()
        ElseIf iPurpose = 2 Then
            print_LitNumHeadings()
        ElseIf iPurpose = 3 Then
            print_PasswordHeadings()
        ElseIf iPurpose = 4 Then
            print_DestinationHeadings()
        ElseIf iPurpose = 5 Then
            print_AppointmentHeadings()
        ElseIf iPurpose = 6 Then
            print_AnalysisHeadings()
        End If
    End Sub
    ''' <summary>
    ''' Counts credits per student from sPassed and returns either all ten group totals or one
    ''' figure or pass flag picked by iRequest. Unknown iRequest values return "".
    ''' </summary>
    Private Function calculate_literacy_and_numeracy(ByVal sPassed As String, ByVal iRequest As Integer) As String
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
        ' The standards lists are built once and kept between calls. If the file is missing,
        ' bLoaded stays false, so the message shows again on every call and every list stays "|",
        ' matching nothing.
        Static bLoaded As Boolean
        Dim iFile As Integer
        Dim L1, i, iMark, iValue, iTimes As Integer
        Dim sRead As String
        Dim iTopic As Long
        Dim sPart1, sPart2, sPart3, sPart5, sPart6 As String

        Dim iMale(10) As Integer
        calculate_literacy_and_numeracy = ""
        If Not bLoaded Then
            For i = 1 To 10
                sValueslist(i) = "|"
            Next i

            If Dir(sDbasepath & "/standards.txt") = "" Then
                MsgBox("Unable to find the file of standards" & vbCr _
                       & "Unable to determin literacy and numeracy")
            Else
                iFile = FreeFile()
                FileOpen(iFile, sDbasepath & "/standards.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                Do While Not EOF(iFile)
                    sRead = LineInput(iFile)
                    iValue = InStr(sRead, "*")
                    If iValue > 0 Then
                        ' The first field before "*" is the topic. Up to four more "*" fields
                        ' follow, and iMark keeps the last one read, or 0 if none.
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

                        ' The ElseIf order matters: a line is filed under the first pattern it
                        ' matches, so a line matching both "*Y*I*" and "*B*I*" only reaches the
                        ' first branch.
                        If InStr(sRead, "*Y*I*") > 0 Or InStr(sRead, "*Y*E*") > 0 Or iTopic = 93001 Then

                            If iMark = 1 Then
                                ' Topics are wrapped in pipes for the lookup so that 9300 cannot
                                ' match inside 93001.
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

        ' Records end with "~", and fields within a record are split by "|". Text after the last
        ' "~" is never counted.
        sRead = sPassed
        If sRead <> "" Then
            iValue = InStr(sRead, "~") 'next student
            Do While iValue > 0
                iTimes = 1
                sPart1 = sLeft(sRead, iValue - 1) & "|"
                sRead = sRight(sRead, Len(sRead) - iValue)

                iValue = InStr(sPart1, "|")
                sPart3 = ""
                sPart2 = ""
                sPart5 = ""
                ' With iTimes starting at 1, field 2 is the standard, cut at its first space.
                ' Field 4 is the credit value and field 5 the result code. Field 1 and anything
                ' past field 5 are ignored.
                Do While iValue > 0
                    iTimes = iTimes + 1
                    If iTimes = 3 Then
                        sPart2 = sLeft(sPart1, iValue - 1)
                        If InStr(sPart2, " ") > 0 Then sPart2 = sLeft(sPart2, InStr(sPart2, " "))
                        sPart2 = "|" & sPart2 & "|"

                    ElseIf iTimes = 5 Then
                        sPart5 = sLeft(sPart1, iValue - 1)
                    ElseIf iTimes = 6 Then
                        sPart3 = sLeft(sPart1, iValue - 1)
                    End If
                    sPart1 = sRight(sPart1, Len(sPart1) - iValue)
                    iValue = InStr(sPart1, "|")
                Loop
                ' Only result codes that occur inside "AME" count, such as "A", "M", "E" or "ME".
                ' An empty code would match InStr, so it is excluded separately.
                If InStr("AME", sPart3) > 0 And sPart3 <> "" Then
                    ' Lists are tried from 10 down to 1, and a standard is credited only to the
                    ' first list that holds it.
                    If InStr(sValueslist(10), sPart2) > 0 Then
                        iMale(10) = iMale(10) + Val(sPart5)
                    ElseIf InStr(sValueslist(9), sPart2) > 0 Then
                        iMale(9) = iMale(9) + Val(sPart5)
                    ElseIf InStr(sValueslist(8), sPart2) > 0 Then
                        iMale(8) = iMale(8) + Val(sPart5)
                    ElseIf InStr(sValueslist(7), sPart2) > 0 Then
                        iMale(7) = iMale(7) + Val(sPart5)
                    ElseIf InStr(sValueslist(6), sPart2) > 0 Then
                        iMale(6) = iMale(6) + Val(sPart5)
                    ElseIf InStr(sValueslist(5), sPart2) > 0 Then
                        iMale(5) = iMale(5) + Val(sPart5)
                    ElseIf InStr(sValueslist(4), sPart2) > 0 Then
                        iMale(4) = iMale(4) + Val(sPart5)
                    ElseIf InStr(sValueslist(3), sPart2) > 0 Then
                        iMale(3) = iMale(3) + Val(sPart5)
                    ElseIf InStr(sValueslist(2), sPart2) > 0 Then
                        iMale(2) = iMale(2) + Val(sPart5)
                    ElseIf InStr(sValueslist(1), sPart2) > 0 Then
                        iMale(1) = iMale(1) + Val(sPart5)
                    End If

                End If

                iValue = InStr(sRead, "~")
            Loop
        End If

        ' Request 1 returns all ten totals in order, e.g. "10|0|0|2|4|0|3|0|0|0|".
        If iRequest = 1 Then
            sPart6 = ""
            For i = 1 To 10
                sPart6 = sPart6 & iMale(i).ToString & "|"
            Next i
            calculate_literacy_and_numeracy = sPart6

        ElseIf iRequest = 185 Then
            calculate_literacy_and_numeracy = iMale(1).ToString

        ElseIf iRequest = 186 Then
            calculate_literacy_and_numeracy = "No"
            ' More than 9 means 10 or more credits.
            If iMale(1) > 9 Then calculate_literacy_and_numeracy = "Passed"

        ElseIf iRequest = 187 Then
            calculate_literacy_and_numeracy = "No"
            ' More than 14 means 15 or more credits.
            If iMale(1) > 14 Then calculate_literacy_and_numeracy = "Passed"
        ElseIf iRequest = 188 Then
            calculate_literacy_and_numeracy = iMale(2).ToString
        ElseIf iRequest = 189 Then
            calculate_literacy_and_numeracy = "No"
            If iMale(2) > 9 Then calculate_literacy_and_numeracy = "Passed"

        ElseIf iRequest = 190 Then
            calculate_literacy_and_numeracy = iMale(4).ToString
        ElseIf iRequest = 191 Then
            calculate_literacy_and_numeracy = iMale(5).ToString
        ElseIf iRequest = 192 Then
            calculate_literacy_and_numeracy = iMale(6).ToString
        ElseIf iRequest = 193 Then
            calculate_literacy_and_numeracy = iMale(7).ToString

        ElseIf iRequest = 194 Then
            calculate_literacy_and_numeracy = iMale(8).ToString

            'NUMERACY ITEMS
        ElseIf iRequest = 195 Then
            calculate_literacy_and_numeracy = iMale(9).ToString
        ElseIf iRequest = 196 Then
            calculate_literacy_and_numeracy = iMale(10).ToString

        ElseIf iRequest = 197 Or iRequest = 198 Then
            ' Group 4 credits are added into group 7 before the checks below, so both count
            ' together.
            iMale(7) = iMale(7) + iMale(4)
            calculate_literacy_and_numeracy = "No"
            iTimes = iMale(7)
            ' Each check needs more than 3 credits, i.e. at least 4. When group 5 alone falls
            ' short, group 7 makes up the difference, and iTimes holds the count carried into the
            ' group 6 check.
            If iMale(5) > 3 Then
                If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
            Else
                If (iMale(5) + iMale(7)) > 3 Then
                    If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
                    iTimes = iTimes + iMale(7) - 4
                End If
            End If
            If iMale(6) > 3 Then
                If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
            Else
                If (iMale(6) + iTimes) > 3 Then
                    If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
                End If
            End If

            ' Groups 8, 9 and 10 are tried only when the first route left the result at "No".
            If calculate_literacy_and_numeracy = "No" Then
                iTimes = iMale(10)
                If iMale(8) > 3 Then
                    If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
                Else
                    If (iMale(8) + iMale(10)) > 3 Then
                        If iRequest = 197 Then calculate_literacy_and_numeracy = "Passed"
                        iTimes = iTimes + iMale(8) - 4
                    End If
                End If
                If iMale(9) > 3 Then
                    If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
                Else
                    If (iMale(9) + iTimes) > 3 Then
                        If iRequest = 198 Then calculate_literacy_and_numeracy = "Passed"
                    End If
                End If
            End If
        End If
    End Function

    Private Sub cmd2csv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The dialog is preset to ".csv". An unchanged or empty name is taken as no choice, and
        ' nothing is exported.
        sfg1.FileName = ".csv"
        sfg1.Filter = "csv|*.csv"
        sfg1.ShowDialog()
        If Not (sfg1.FileName = "") And Not (sfg1.FileName = ".csv") Then
            ' The chosen path is stored in sExportfilename before generate_UDList is called.
            sExportfilename = sfg1.FileName
            generate_UDList(1)
        End If

    End Sub
    Private Sub cmdPredesignedanalyses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clear_buttons()
        cmdPredesignedanalyses.ForeColor = Color.White
        cmdPredesignedanalyses.BackColor = Color.FromArgb(255, 0, 105, 255)
        TabControl1.SelectedIndex = 4
    End Sub
    Private Sub cmdPrintAnalyses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The SelectedIndex values follow the order of the entries in lstAnalyses. Reordering the
        ' list changes which report prints.
        If lstAnalyses.SelectedIndex = 0 Then
            print_Interests()
        ElseIf lstAnalyses.SelectedIndex = 1 Then
            print_Events()
        ElseIf lstAnalyses.SelectedIndex = 2 Then
            print_Litnum_analysis()
        ElseIf lstAnalyses.SelectedIndex = 3 Then
            ' Analysis 3 prints by gender when optGender is checked and by purpose otherwise.
            If optGender.Checked Then
                Print_appointments_analysis_gender()
            Else
                Print_appointments_analysis_purpose()
            End If
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        setup_grdanalysis(0)
    End Sub
    Private Sub cmdDocdesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clear_buttons()
        ' bLoading is true only while the tab and splitter change. It is false again before the
        ' documents, fonts and fields load.
        bLoading = True
        cmdDocdesign.ForeColor = Color.White
        cmdDocdesign.BackColor = Color.FromArgb(255, 0, 105, 255)

        TabControl1.SelectedIndex = 6
        Label1.Text = "Document Design"
        SplitContainer2.SplitterDistance = 193
        bLoading = False
        load_documents()
        load_fonts()
        load_student_fields()
        clear_doc()

        txtTitle.Enabled = False

    End Sub
    Private Sub load_documents()
        ' The grid is reset to its single header row first, so each document is appended as a new
        ' row.
        setup_grdDocs()
        lstDocs.Items.Clear()
        Dim dt As DataTable
        Dim i As Integer

        Dim db As New WDABase
        db.OpenConnection()
        db.SQL = "Select * from [Documents] Order by [Title]"
        db.InitialiseCommand()
        db.InitialiseDataAdapter()
        dt = New DataTable
        db.FillDataTable(dt)
        ' Fields are copied by position, so the first eight columns of [Documents] must stay in
        ' the grid's order: id, title, owner, issues, strengths, interests, design, lists.
        If dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                grdDocs.Rows = grdDocs.Rows + 1
                grdDocs.Cell(grdDocs.Rows - 1, 0).Text = "" & dt.Rows(i).Item(0).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 1).Text = "" & dt.Rows(i).Item(1).ToString
                ' lstDocs gets the titles in the same order, so list index i matches grid row i+1.
                lstDocs.Items.Add("" & dt.Rows(i).Item(1).ToString)
                grdDocs.Cell(grdDocs.Rows - 1, 2).Text = "" & dt.Rows(i).Item(2).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 3).Text = "" & dt.Rows(i).Item(3).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 4).Text = "" & dt.Rows(i).Item(4).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 5).Text = "" & dt.Rows(i).Item(5).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 6).Text = "" & dt.Rows(i).Item(6).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 7).Text = "" & dt.Rows(i).Item(7).ToString
            Next i
        End If
        dt.Dispose()
        db.Dispose()
    End Sub

    Private Sub setup_grdDocs()
        With grdDocs
            ' The whole current range is cleared before the grid shrinks to one row and eight
            ' columns.
            With .Range(0, 0, grdDocs.Rows - 1, grdDocs.Cols - 1)
                .ClearAll()
            End With

            .Rows = 1
            .Cols = 8

            ' Width 0 hides a column while still keeping its text in the grid.
            .Column(0).Width = 0 'id
            .Column(1).Width = 200 'title
            .Column(2).Width = 0 'owner
            .Column(3).Width = 0 'issues
            .Column(4).Width = 0 'strengths
            .Column(5).Width = 0 'interests
            .Column(6).Width = 0 'design
            .Column(7).Width = 0 'lists
            .ExtendLastCol = True
            ' The header row is hidden by giving it a height of 0.
            .Row(0).Height = 0


        End With
    End Sub
End Class
