' Counts appointments in a date range by purpose, year level and gender, and prints the counts as
' a landscape table through the form's C1 print document. Print_appointments_analysis_purpose
' shapes grdAnalysis with setup_grdanalysis, adds one row per configured purpose plus "Not stated"
' and "Totals", and adds each distinct appointment to its purpose row and to the Totals row. It
' then copies the grid, cell by cell, into a render table. The grid is the only state shared
' between counting and printing, so the 29-column layout from setup_grdanalysis must match the
' column arithmetic in both phases. Two button handlers show the lists tab and send the chosen
' list to its print routine.
Imports C1.C1PrintDocument
Imports System.Data.OleDb

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in a fixed order: check the range, build the grid, count, then do one of three things:
    ''' report that nothing was found, refuse on a demonstration site, or render the report.
    ''' </summary>
    Private Sub Print_appointments_analysis_purpose()
        Dim dtpTmp1 As Date = Me.dtp1.Value
        Dim dtpTmp2 As Date = Me.dtp2.Value
        Me.TabControl1.SelectedIndex = 1
        ' A negative day difference means the end date is before the start date; equal dates are
        ' accepted and give a one-day range.
        If DateDiff("d", dtpTmp1, dtpTmp2) < 0 Then
            MsgBox("Invalid choice (Dates the wrong way round)" + vbCr + "Please reselect")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' the form's iPurpose, not the local one: no heading block on a new page
        Me.iPurpose = 0

        ' Layout relied on below: column 0 is the purpose, year groups 7 to 14 start at columns 1,
        ' 4, ..., 22 with M, F and T each, columns 25 to 27 are the overall M, F and T, and column
        ' 28 is non-students.
        Call setup_grdanalysis(1)
        Me.grdAnalysis.Rows = 2

        Dim i, iOrder, iYrLevel, iPurpose, iColumn, iRow, iCounter As Integer
        Dim sTmp1, sTmp2, sPurposes, sTmp4, sPurpose, sEthnicity As String
        Dim oDataTable As DataTable
        Dim iDate1, iDate2, iDateTmp1 As Long
        Dim oWDA As WDABase

        ' Each purpose must be followed by a pipe, because only text before a pipe becomes a row.
        ' For example "A|B|C" gives rows A and B and drops C.
        sPurposes = get_default("Purposes")
        If sPurposes = "" Then sPurposes = "Initial interview|"

        i = InStr(sPurposes, "|")
        Do While i > 0
            Me.grdAnalysis.Rows += 1
            Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 0).Text = sLeft(sPurposes, i - 1)
            sPurposes = sRight(sPurposes, Len(sPurposes) - i)
            i = InStr(sPurposes, "|")
        Loop
        ' "Not stated" always sits at Rows - 2 and "Totals" at Rows - 1; the counting code finds
        ' both by these positions.
        Me.grdAnalysis.Rows += 1
        Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 0).Text = "Not stated"
        Me.grdAnalysis.Rows += 1
        Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 0).Text = "Totals"

        ' As yyyyMMdd numbers, dates compare in calendar order, so the range test below can be a
        ' plain numeric comparison that includes both ends.
        iDate1 = Val(Format(dtpTmp1, "yyyyMMdd"))
        iDate2 = Val(Format(dtpTmp2, "yyyyMMdd"))

        oWDA = New WDABase
        oWDA.OpenConnection()

        iOrder = 0
        Try
            If Me.cmbUsers.Text = "All advisors" Then
                ' Sorting by date, student and ID keeps repeated rows of one appointment next to
                ' each other, which the duplicate check depends on.
                oWDA.SQL = "Select * from [Appointments] order by [Appointment_Date], [Student], [Student_ID]"
            Else
                oWDA.SQL = "Select * from [Appointments] where [User] = '" + twinapostrophes(Me.cmbUsers.Text) + "' order by [Appointment_Date], [Student], [Student_ID]"
            End If
            oWDA.InitialiseCommand()
            oWDA.InitialiseDataAdapter()
            oDataTable = New DataTable
            oWDA.FillDataTable(oDataTable)
            sTmp4 = ""
            If oDataTable.Rows.Count > 0 Then
                For i = 0 To oDataTable.Rows.Count - 1
                    Dim datarow As DataRow = oDataTable.Rows(i)
                    ' A 10-character date is read as day at positions 1-2, month at 4-5 and year
                    ' at 7-10, and rearranged to yyyyMMdd. For example "dd/MM/yyyy" becomes
                    ' "yyyyMMdd". Any other length goes to Val unchanged and falls in range only
                    ' if it is already in that numeric form.
                    sTmp1 = datarow(1)
                    If Len(sTmp1) = 10 Then sTmp1 = sRight(sTmp1, 4) + Mid(sTmp1, 4, 2) + sLeft(sTmp1, 2)
                    iDateTmp1 = Val(sTmp1)
                    ' Rows whose column 4 is -999 are skipped entirely. Other negative values are
                    ' still counted, as non-students.
                    If iDateTmp1 >= iDate1 And iDateTmp1 <= iDate2 And datarow(4) <> -999 Then
                        ' Only consecutive rows with the same values in columns 1, 3 and 4 are
                        ' counted once. The ORDER BY must keep such rows next to each other.
                        If datarow(1) & datarow(3) & datarow(4) <> sTmp4 Then
                            sTmp4 = datarow(1) & datarow(3) & datarow(4)
                            iRow = -1 ' Should probably be 0 actually
                            ' Concatenating with "" turns a null purpose into an empty string. An
                            ' empty string matches no purpose row, so such an appointment lands in
                            ' "Not stated".
                            sPurpose = "" & oDataTable.Rows(i).Item(6)
                            ' The search starts at row 2 so that the two heading rows are never
                            ' matched.
                            For iCounter = 2 To Me.grdAnalysis.Rows - 1
                                If Me.grdAnalysis.Cell(iCounter, 0).Text = sPurpose Then
                                    iRow = iCounter
                                    Exit For
                                End If
                            Next
                            ' An unknown purpose goes to "Not stated". The grid has at least four
                            ' rows, so Rows - 2 is at least 2 and the test that follows always
                            ' passes.
                            If iRow = -1 Then iRow = Me.grdAnalysis.Rows - 2
                            If iRow > 0 Then
                                ' iOrder counts the distinct appointments that were added; zero
                                ' later means there is nothing to print.
                                iOrder += 1
                                ' If there is an ID, get the yearlevel and gender from the students table
                                If Val("" & datarow(4)) < 0 Then
                                    iYrLevel = 28
                                Else
                                    ' A separate connection is opened and disposed for each
                                    ' counted student appointment, while the outer connection
                                    ' stays open for the main table.
                                    Dim oWDA1 As WDABase = New WDABase
                                    oWDA1.OpenConnection()
                                    oWDA1.SQL = "Select [Yearlevel], [Gender], [Ethnicity] from [Students] where [ID] = " & datarow(4)
                                    oWDA1.InitialiseCommand()
                                    oWDA1.InitialiseDataAdapter()
                                    Dim oDataTable1 As DataTable = New DataTable
                                    oWDA1.FillDataTable(oDataTable1)
                                    ' A student not found is counted as a non-student.
                                    iYrLevel = 28
                                    If oDataTable1.Rows.Count > 0 Then
                                        sTmp2 = "" & oDataTable1.Rows(0).Item(0)
                                        Dim sTmp3 As String = "" & oDataTable1.Rows(0).Item(1)
                                        sEthnicity = get_ethnicity("" & oDataTable1.Rows(0).Item(2))
                                        ' Each year group maps to the first of its three columns,
                                        ' 3 * (year - 7) + 1. For example year 10 gives 10 and
                                        ' year 14 gives 22. Any other value, including blank, is
                                        ' treated as non-student column 28.
                                        Select Case sTmp2
                                            Case Is = "7"
                                                iYrLevel = 1
                                            Case Is = "8"
                                                iYrLevel = 4
                                            Case Is = "9"
                                                iYrLevel = 7
                                            Case Is = "10"
                                                iYrLevel = 10
                                            Case Is = "11"
                                                iYrLevel = 13
                                            Case Is = "12"
                                                iYrLevel = 16
                                            Case Is = "13"
                                                iYrLevel = 19
                                            Case Is = "14"
                                                iYrLevel = 22
                                            Case Else
                                                iYrLevel = 28 ' Non-student
                                        End Select
                                        ' Only "M" or "Male" counts as male; every other value,
                                        ' blank included, goes to the F column, offset 1.
                                        Select Case sTmp3
                                            Case Is = "M", "Male" : iColumn = 0
                                            Case Else : iColumn = 1
                                        End Select
                                    End If
                                    oWDA1.Dispose()
                                End If
                                ' Non-students are not split by gender. They add 1 only to column
                                ' 28, in the purpose row and in the Totals row.
                                If iYrLevel = 28 Then
                                    Me.grdAnalysis.Cell(iRow, iYrLevel).Text = (Val(Me.grdAnalysis.Cell(iRow, iYrLevel).Text) + 1).ToString
                                    Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, iYrLevel).Text = (Val(Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, iYrLevel).Text) + 1).ToString
                                Else
                                    ' Each student adds 1 to the gender cell and the T cell of its
                                    ' year group, and to the overall gender and T columns 25 to 27,
                                    ' in both the purpose row and the Totals row.
                                    Me.grdAnalysis.Cell(iRow, iYrLevel + iColumn).Text = (Val(Me.grdAnalysis.Cell(iRow, iYrLevel + iColumn).Text) + 1).ToString
                                    ' Worked case: a female in year 9 has iYrLevel 7 and iColumn
                                    ' 1, so columns 8 and 9, then 26 and 27, each rise by 1 in her
                                    ' purpose row and in the Totals row. Val of an empty cell is
                                    ' 0, so the first count in a cell writes "1".
                                    Me.grdAnalysis.Cell(iRow, iYrLevel + 2).Text = (Val(Me.grdAnalysis.Cell(iRow, iYrLevel + 2).Text) + 1).ToString
                                    Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, iYrLevel + iColumn).Text = (Val(Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, iYrLevel + iColumn).Text) + 1).ToString
                                    Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, iYrLevel + 2).Text = (Val(Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, iYrLevel + 2).Text) + 1).ToString
                                    Me.grdAnalysis.Cell(iRow, 25 + iColumn).Text = (Val(Me.grdAnalysis.Cell(iRow, 25 + iColumn).Text) + 1).ToString
                                    Me.grdAnalysis.Cell(iRow, 27).Text = (Val(Me.grdAnalysis.Cell(iRow, 27).Text) + 1).ToString
                                    Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 25 + iColumn).Text = (Val(Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 25 + iColumn).Text) + 1).ToString
                                    Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 27).Text = (Val(Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 27).Text) + 1).ToString
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Catch oExcept As OleDbException
            ' OleDb errors are passed on as a general Exception with the same message. Other
            ' exception types pass through unchanged, and Finally still disposes the main
            ' connection in both cases.
            Throw New System.Exception(oExcept.Message, oExcept.InnerException)
        Finally
            oWDA.Dispose()
        End Try
        ' When nothing was counted, an empty document is generated on cpd1 in place of the table.
        If iOrder = 0 Then
            MsgBox("No appointments were found within the requested period")
            Me.cpd1.StartDoc()
            Application.DoEvents()
            Me.cpd1.EndDoc()
        ElseIf sLeft(sSitename, 22) = "Selbetor Demonstration" Then
            MsgBox("You may not print from the demonstration version" + vbCr + _
                        "Contact Selbetor Software for further information")
        Else
            Me.cpd1.PageSettings.Landscape = True
            Me.cpd1.PageSettings.Margins.Left = 40
            Me.cpd1.PageSettings.Margins.Right = 40
            Me.cpd1.PageSettings.Margins.Top = 40
            Me.cpd1.PageSettings.Margins.Bottom = 40

            Me.cpd1.PageHeader.Height = 0.5
            Me.cpd1.PageFooter.Height = 0.5
            Me.cpd1.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
            Me.cpd1.PageHeader.RenderText.Text = sSitename + "        " + "Appointments Analysis by Purpose"

            Me.cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
            Me.cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center
            Me.cpd1.PageFooter.RenderText.Text = "Between " + Format(dtpTmp1, "dd/MM/yyyy") + " and " + Format(dtpTmp2, "dd/MM/yyyy") + " for " + Me.cmbUsers.Text

            Dim oHeadings As RenderTable
            oHeadings = New RenderTable(Me.cpd1)

            ' Set up table styles
            oHeadings.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
            ' Widths line up the two tables. 2.4 + 9 × 2.7 + 0.9 = 27.6cm here and 2.4 + 28 × 0.9
            ' = 27.6cm in oNumbers, and each 2.7cm heading spans exactly one M, F, T triple of
            ' 0.9cm columns.
            oHeadings.Columns.AddSome(11)
            oHeadings.Body.Rows.AddSome(1)
            oHeadings.Body.Rows(0).HeightStr = "0.6cm"
            oHeadings.Columns(0).WidthStr = "2.4cm"
            For i = 1 To 9
                oHeadings.Columns(i).WidthStr = "2.7cm"
                oHeadings.StyleTableCell.BackColor = Color.PaleGoldenrod
            Next
            oHeadings.Columns(10).WidthStr = "0.9cm"

            ' Fill the headings table
            oHeadings.Body.Cell(0, 0).RenderText.Text = "Purpose"
            oHeadings.Body.Cell(0, 1).RenderText.Text = "Year 7"
            oHeadings.Body.Cell(0, 2).RenderText.Text = "Year 8"
            oHeadings.Body.Cell(0, 3).RenderText.Text = "Year 9"
            oHeadings.Body.Cell(0, 4).RenderText.Text = "Year 10"
            oHeadings.Body.Cell(0, 5).RenderText.Text = "Year 11"
            oHeadings.Body.Cell(0, 6).RenderText.Text = "Year 12"
            oHeadings.Body.Cell(0, 7).RenderText.Text = "Year 13"
            oHeadings.Body.Cell(0, 8).RenderText.Text = "Year 14"
            oHeadings.Body.Cell(0, 9).RenderText.Text = "Totals"
            ' This narrow "Non" heading sits over column 28, which is labelled "Std" in the row
            ' below.
            oHeadings.Body.Cell(0, 10).RenderText.Text = "Non"

            Dim oNumbers As RenderTable
            oNumbers = New RenderTable(Me.cpd1)

            ' Set up numbers/yeargroups of renderTable
            oNumbers.Body.Rows.AddSome(1)
            ' 29 columns mirror the grid columns one for one, so grid column n prints in table
            ' column n.
            oNumbers.Columns.AddSome(29)
            oNumbers.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
            oNumbers.Columns(0).WidthStr = "2.4cm"
            For i = 1 To 28
                oNumbers.Columns(i).WidthStr = "0.9cm"
            Next
            For i = 0 To 28
                oNumbers.Body.Cell(0, i).Style.BackColor = Color.PaleGoldenrod
            Next i
            ' For i = 1 the labels go to columns 1, 2 and 3, and for i = 9 to columns 25, 26 and
            ' 27, the same positions the counting code writes to.
            For i = 1 To 9
                oNumbers.Body.Cell(0, 3 * i - 2).RenderText.Text = "M"
                oNumbers.Body.Cell(0, 3 * i - 1).RenderText.Text = "F"
                oNumbers.Body.Cell(0, 3 * i).RenderText.Text = "T"
            Next
            oNumbers.Body.Cell(0, 28).RenderText.Text = "Std" ' the non-student category

            ' Adding Rows - 1 rows to the existing one keeps table row indexes equal to grid row
            ' indexes. Table row 1 gets no text, because the copy starts at grid row 2.
            oNumbers.Body.Rows.AddSome(Me.grdAnalysis.Rows - 1)
            oNumbers.Body.Rows(0).HeightStr = "0.6cm"
            oNumbers.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Regular)

            For iPurpose = 2 To Me.grdAnalysis.Rows - 1
                For iColumn = 0 To 28
                    ' Prefixing "" makes sure a string is assigned even when the grid cell holds
                    ' nothing.
                    oNumbers.Body.Cell(iPurpose, iColumn).RenderText.Text = "" + Me.grdAnalysis.Cell(iPurpose, iColumn).Text
                Next
            Next

            ' Any document still being generated on cpd1 is ended first, so StartDoc begins a new
            ' one.
            If Me.cpd1.IsGenerating Then Me.cpd1.EndDoc()
            Me.cpd1.StartDoc()
            Me.cpd1.RenderBlockText("Analysis of appointments with " + Me.cmbUsers.Text + " between " + Format(dtpTmp1, "dd/MM/yyyy") + " and " + Format(dtpTmp2, "dd/MM/yyyy"))
            Me.cpd1.RenderBlockText(" ")
            Me.cpd1.RenderBlock(oHeadings)
            Me.cpd1.RenderBlock(oNumbers)
            Me.cpd1.RenderBlockText(" " + vbCrLf)

            Me.cpd1.EndDoc()
        End If
        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' iWhich 0 builds the 20-column layout with European, Maori, Pasifika, Asian, Other and Totals
    ''' groups; any other value builds the 29-column purpose layout. Text is cleared over the
    ''' current size before resizing, and Rows = 2 keeps only the two heading rows, so counts from
    ''' an earlier run do not carry over.
    ''' </summary>
    Private Sub setup_grdanalysis(ByVal iWhich As Integer)
        With Me.grdAnalysis
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearText()
            If iWhich = 0 Then
                .Cols = 20
                .Rows = 2
                .Cell(0, 0).Text = "Year Level"
                .Cell(0, 1).Text = "European"
                .Cell(0, 4).Text = "Maori"
                .Cell(0, 7).Text = "Pasifika"
                .Cell(0, 10).Text = "Asian"
                .Cell(0, 13).Text = "Other"
                .Cell(0, 16).Text = "Totals"
                .Cell(1, 1).Text = "Male"
                .Cell(1, 2).Text = "Female"
                .Cell(1, 3).Text = "Total"
                .Cell(1, 4).Text = "Male"
                .Cell(1, 5).Text = "Female"
                .Cell(1, 6).Text = "Total"
                .Cell(1, 7).Text = "Male"
                .Cell(1, 8).Text = "Female"
                .Cell(1, 9).Text = "Total"
                .Cell(1, 10).Text = "Male"
                .Cell(1, 11).Text = "Female"
                .Cell(1, 12).Text = "Total"
                .Cell(1, 13).Text = "Male"
                .Cell(1, 14).Text = "Female"
                .Cell(1, 15).Text = "Total"
                .Cell(1, 16).Text = "Male"
                .Cell(1, 17).Text = "Female"
                .Cell(1, 18).Text = "Total"
                .Cell(1, 19).Text = "Non-student"
            Else
                ' These header columns (1, 4, ..., 22, then 25 and 28) are the same indexes the
                ' purpose report computes when counting and copies when rendering; moving one
                ' breaks both.
                .Cols = 29
                .Rows = 2
                .Cell(0, 0).Text = "Purpose"
                .Cell(0, 1).Text = "7"
                .Cell(0, 4).Text = "8"
                .Cell(0, 7).Text = "9"
                .Cell(0, 10).Text = "10"
                .Cell(0, 13).Text = "11"
                .Cell(0, 16).Text = "12"
                .Cell(0, 19).Text = "13"
                .Cell(0, 22).Text = "14"
                .Cell(0, 25).Text = "Total"
                .Cell(1, 1).Text = "M"
                .Cell(1, 2).Text = "F"
                .Cell(1, 3).Text = "T"
                .Cell(1, 4).Text = "M"
                .Cell(1, 5).Text = "F"
                .Cell(1, 6).Text = "T"
                .Cell(1, 7).Text = "M"
                .Cell(1, 8).Text = "F"
                .Cell(1, 9).Text = "T"
                .Cell(1, 10).Text = "M"
                .Cell(1, 11).Text = "F"
                .Cell(1, 12).Text = "T"
                .Cell(1, 13).Text = "M"
                .Cell(1, 14).Text = "F"
                .Cell(1, 15).Text = "T"
                .Cell(1, 16).Text = "M"
                .Cell(1, 17).Text = "F"
                .Cell(1, 18).Text = "T"
                .Cell(1, 19).Text = "M"
                .Cell(1, 20).Text = "F"
                .Cell(1, 21).Text = "T"
                .Cell(1, 22).Text = "M"
                .Cell(1, 23).Text = "F"
                .Cell(1, 24).Text = "T"
                .Cell(1, 25).Text = "M"
                .Cell(1, 26).Text = "F"
                .Cell(1, 27).Text = "T"
                .Cell(1, 28).Text = "Non-student"
            End If
        End With
    End Sub

    Private Sub cmdPredesignedlists_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPredesignedlists.Click
        Call clear_buttons()
        Me.cmdPredesignedlists.ForeColor = Color.White
        Me.cmdPredesignedlists.BackColor = Color.FromArgb(255, 0, 105, 255)
        Me.TabControl1.SelectedIndex = 3
    End Sub

    Private Sub cmdPrintLists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintLists.Click
        ' The order of items in lstLists must match these indexes. No selection (-1) or any index
        ' above 3 does nothing.
        If Me.lstLists.SelectedIndex = 0 Then
            Call print_passwords()
        ElseIf Me.lstLists.SelectedIndex = 1 Then
            Call print_LitNum()
        ElseIf Me.lstLists.SelectedIndex = 2 Then
            Call print_destinations()
        ElseIf Me.lstLists.SelectedIndex = 3 Then
            Call print_appointments()
        End If
    End Sub

End Class
