Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Print Interests"
    ''' <summary>
    ''' Counts each selected year's entries for the chosen category into grdAnalysis, then prints
    ''' one landscape table per year. Grid rows 0 and 1 are headings and counted rows start at 2.
    ''' </summary>
    Private Sub print_Interests()
        'Purpose     : Prints Interests reports
        'Date        : apr '09, modified jan'13
        Dim iIntsamounts(18) As Integer                      'Year total amounts for each column

        Dim rtable As C1.C1PrintDocument.RenderTable            'Table to be printed
        Dim odba As WDABase                                     'Generic Data access object
        Dim odt As DataTable                                    'Generic Datatable to retrieve data from dba
        Dim row As DataRow                                      'Generic row
        Dim oerr As OleDb.OleDbException                        'Generic db exception
        Dim i, j, k, iGen, iEth, iMFtotal As Integer
        Dim iRow, iCol, iYearcolumn, iCount As Integer
        Dim sEthnicity, sYearwork, sSubject, sYounger, snext, sPrintbuffer, shead1 As String
        ' Holds the selected years, each wrapped in "|". Selecting Year 8 and Year 10 gives
        ' "|8|10|All|". The same string later drives the printing loop.
        sPrintbuffer = "|"          'Line buffer to assist in progressive printing
        iYearcolumn = 0

        iPurpose = 6

        Cursor.Current = Cursors.WaitCursor             'Set cursor to hourglass

        With cpd1
            .PageSettings.Landscape = True
            .PageSettings.Margins.Left = 40
            .PageSettings.Margins.Right = 40
            .PageSettings.Margins.Top = 40
            .PageSettings.Margins.Bottom = 40

            .PageHeader.Height = 0.5
            .PageFooter.Height = 0.5

            .PageHeader.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
            .PageHeader.RenderText.Text = sSitename & "        Analysis of student entries"
            .PageFooter.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
            .PageFooter.RenderText.Style.TextAlignVert = C1.C1PrintDocument.AlignVertEnum.Center
            .PageFooter.RenderText.Text = "Date of printing : " & Format$(Date.Today, "dd/MM/yyyy")
        End With

        bStarted = False                        'Flag to indicate a started document

        iGen = 0
        TabControl1.SelectedIndex = 1           'Display tabcontrol window containing grdAnalysis

        'Prepare year(s) string to be analysed from listbox
        For i = 0 To lstYears2.SelectedItems.Count - 1
            snext = lstYears2.SelectedItems(i).ToString
            If snext = "Year 7" Then
                sPrintbuffer = sPrintbuffer & "7|"
                iYearcolumn = iYearcolumn + 1
            ElseIf snext = "Year 8" Then
                sPrintbuffer = sPrintbuffer & "8|"
                iYearcolumn = iYearcolumn + 1
            ElseIf snext = "Year 9" Then
                sPrintbuffer = sPrintbuffer & "9|"
                iYearcolumn = iYearcolumn + 1
            ElseIf snext = "Year 10" Then
                sPrintbuffer = sPrintbuffer & "10|"
                iYearcolumn = iYearcolumn + 1
            ElseIf snext = "Year 11" Then
                sPrintbuffer = sPrintbuffer & "11|"
                iYearcolumn = iYearcolumn + 1
            ElseIf snext = "Year 12" Then
                sPrintbuffer = sPrintbuffer & "12|"
                iYearcolumn = iYearcolumn + 1
            ElseIf snext = "Year 13" Then
                sPrintbuffer = sPrintbuffer & "13|"
                iYearcolumn = iYearcolumn + 1
            ElseIf snext = "Year 14" Then
                sPrintbuffer = sPrintbuffer & "14|"
                iYearcolumn = iYearcolumn + 1
            End If
        Next i

        ' "All" is added only when more than one year is chosen. It prints an extra table that
        ' covers every counted row.
        If iYearcolumn > 1 Then sPrintbuffer = sPrintbuffer & "All|"

        'Now get data from database - firstly rearrange columns in grid
        setup_grdanalysis(0)                        'Kinds of interests
        With grdAnalysis
            ' Keeps only the two heading rows, so counts from an earlier run never carry over.
            .Rows = 2                               'Get rid of unused template grid rows
        End With

        'Get data for students
        iRow = 0

        odba = New WDABase
        With odba
            .OpenConnection()
            Try
                shead1 = "Analysis of student entries under "

                ' The column order matters: row(0) to row(2) are year, gender and ethnicity, and
                ' row(3) to row(10) are the entries for years 7 to 14.
                If Me.optInterests.Checked Then
                    .SQL = "Select [Yearlevel], [Gender], [Ethnicity], [Interests7], [Interests8], [Interests9], [Interests10], [Interests11], " & _
                         "[Interests12], [Interests13], [Interests14] from [Students] order by [Family name]"
                    shead1 = shead1 & "interests"
                ElseIf Me.optSkills.Checked Then
                    .SQL = "Select [Yearlevel], [Gender], [Ethnicity], [Skills7], [Skills8], [Skills9], [Skills10], [Skills11], " & _
                             "[Skills12], [Skills13], [Skills14] from [Students]"
                    shead1 = shead1 & "skills"
                ElseIf Me.optFavsubs.Checked Then
                    .SQL = "Select [Yearlevel], [Gender], [Ethnicity], [Favsubjects7], [Favsubjects8], [Favsubjects9], [Favsubjects10], [Favsubjects11], " & _
                             "[Favsubjects12], [Favsubjects13], [Favsubjects14] from [Students]"
                    shead1 = shead1 & "favourite subjects"
                ElseIf Me.optBestsubs.Checked Then
                    .SQL = "Select [Yearlevel], [Gender], [Ethnicity], [Bestsubjects7], [Bestsubjects8], [Bestsubjects9], [Bestsubjects10], [Bestsubjects11], " & _
                         "[Bestsubjects12], [Bestsubjects13], [Bestsubjects14] from [Students]"
                    shead1 = shead1 & "best subjects"
                ElseIf Me.optValues.Checked Then
                    .SQL = "Select [Yearlevel], [Gender], [Ethnicity], [Values7], [Values8], [Values9], [Values10], [Values11], " & _
                             "[Values12], [Values13], [Values14] from [Students]"
                    shead1 = shead1 & "values"

                End If
                .InitialiseCommand()
                .InitialiseDataAdapter()
                odt = New DataTable
                .FillDataTable(odt)
                If odt.Rows.Count > 0 Then
                    For i = 0 To odt.Rows.Count - 1
                        row = odt.Rows(i)
                        iMFtotal = 0        'reset m/f total counters
                        iEth = 0            'reset ethnic index
                        iRow = 0            'Initial grid row number
                        ' The "|" on both sides makes year "1" unable to match inside "11".
                        ' Students in unselected years are skipped entirely.
                        If InStr(sPrintbuffer, "|" & row(0).ToString & "|") > 0 Then
                            'proceed with this line only if student year is selected
                            sYear = "" : sSubject = ""
                            ' A year level of n reads row(n - 4). Any level outside 7 to 14 leaves
                            ' sSubject empty, so that student is not counted.
                            Select Case "" & row(0)
                                Case "7"
                                    sYear = "7"
                                    sSubject = "" & row(3)        'Get Subject names from data row
                                Case "8"
                                    sYear = "8"
                                    sSubject = "" & row(4)        'Get Subject names from data row
                                Case "9"
                                    sYear = "9"
                                    sSubject = "" & row(5)         'Get Subject names from data row
                                Case "10"
                                    sYear = "10"
                                    sSubject = "" & row(6)         'Get Subject names from data row
                                Case "11"
                                    sYear = "11"
                                    sSubject = "" & row(7)         'Get Subject names from data row
                                Case "12"
                                    sYear = "12"
                                    sSubject = "" & row(8)         'Get Subject names from data row
                                Case "13"
                                    sYear = "13"
                                    sSubject = "" & row(9)         'Get Subject names from data row
                                Case "14"
                                    sYear = "14"
                                    sSubject = "" & row(10)         'Get Subject names from data row
                            End Select
                            If Not sSubject = "" Then
                                'proceed only if the subject entry exists for this pupil
                                k = InStr(sSubject, "|")
                                ' Each entry must be followed by "|". "Art|Music|" gives Art and
                                ' Music, and text after the last "|" is not counted.
                                While k > 0
                                    'Process each subject name
                                    sYearwork = sYear & sLeft(sSubject, k - 1)      'get first article; prefix year number
                                    sSubject = sRight(sSubject, Len(sSubject) - k)  'remove the first article from string for next loop
                                    iRow = 0
                                    'Find matching subject row in grid, or add new row at end
                                    For iCount = 2 To grdAnalysis.Rows - 1
                                        If grdAnalysis.Cell(iCount, 0).Text = sYearwork Then
                                            iRow = iCount : Exit For
                                        End If
                                    Next iCount
                                    If iRow = 0 Then
                                        'Add new row
                                        grdAnalysis.Rows = grdAnalysis.Rows + 1
                                        iRow = grdAnalysis.Rows - 1
                                    End If
                                    grdAnalysis.Cell(iRow, 0).Text = sYearwork      'Insert year & subject name in column 0
                                    sEthnicity = sLeft(get_ethnicity("" & row(2)), 1)
                                    ' Only the first letter of the ethnicity is used. Any other
                                    ' letter leaves iEth at 0, so the entry counts under the first
                                    ' group.
                                    Select Case sEthnicity
                                        Case "E" : iEth = 0
                                        Case "M" : iEth = 1
                                        Case "P" : iEth = 2
                                        Case "A" : iEth = 3
                                        Case "O" : iEth = 4
                                    End Select
                                    'Following deals with number of Male/Female identified as having chosen this subject
                                    If sLeft(("" & row(1) & " "), 1) = "M" Then       'Male or F
                                        ' Only a gender starting with "M" lands here. A blank or
                                        ' any other gender goes to the female column, and the
                                        ' added space keeps sLeft from getting an empty string.
                                        iGen = 0
                                    Else
                                        iGen = 1
                                    End If
                                    ' Each ethnicity has three columns: male, female, then total.
                                    ' For a female whose ethnicity starts with "P", iEth = 2 and
                                    ' iGen = 1, so the count goes in column 8 and the total in
                                    ' column 9.
                                    iCol = (3 * iEth) + iGen + 1
                                    'Insert data (count of total pupils analysed into those grid cells
                                    grdAnalysis.Cell(iRow, iCol).Text = (Val("" & grdAnalysis.Cell(iRow, iCol).Text) + 1).ToString
                                    iCol = (3 * iEth) + 3
                                    grdAnalysis.Cell(iRow, iCol).Text = (Val("" & grdAnalysis.Cell(iRow, iCol).Text) + 1).ToString

                                    'Inc M/F based entry counter for all ethnicities
                                    iCol = 15 + iGen + 1
                                    ' Columns 16 and 17 are the male and female counts across all
                                    ' ethnicities.
                                    grdAnalysis.Cell(iRow, iCol).Text = (Val("" & grdAnalysis.Cell(iRow, iCol).Text) + 1).ToString
                                    'Inc total entry counter
                                    iCol = 18
                                    ' Column 18 is the grand total, so each entry adds exactly 1
                                    ' to it.
                                    grdAnalysis.Cell(iRow, iCol).Text = (Val("" & grdAnalysis.Cell(iRow, iCol).Text) + 1).ToString

                                    k = InStr(sSubject, "|")        'get ready for next article
                                End While
                            End If
                        End If
                    Next i
                End If

                'Finished with dba object 
                odba.Dispose()

                'Sort grid rows into year order, then subject name alphabetic order
                grdAnalysis.Column(0).Sort(FlexCell.SortEnum.Ascending)


                'Now start printing the grid

                'Picking out one year only for printing (looping through the grid for each year).
                If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
                    'No Demo to print anything
                    MsgBox("You may not print from the demonstration version" & vbCr & _
                    "Contact Selbetor Software for further information")
                Else
                    If sYear <> "|" Then
                        'start of year analysis while loop
                        sYounger = sPrintbuffer
                        ' Drops the leading "|" so each remaining year is ended by a "|".
                        ' "|8|10|All|" becomes "8|10|All|".
                        sYounger = sRight(sYounger, Len(sYounger) - 1)          'Remove first char

                        i = InStr(sYounger, "|")
                        While i > 0
                            'Process each year name
                            sYear = sLeft(sYounger, i - 1)          'get first article
                            sYounger = sRight(sYounger, Len(sYounger) - i)          'remove the first article from string for next loop
                            sHeadmessage = shead1 & " for Year " & sYear
                            ' The document is started only once. Every later year goes on a new
                            ' page of the same document, so each year gets its own page.
                            If bStarted = False Then cpd1.StartDoc()        'start new document, if necessary
                            If bStarted Then
                                cpd1.NewPage()      'start a new page on existing document
                            Else
                                bStarted = True
                            End If
                            ' Column totals are cleared for each year's table.
                            ReDim iIntsamounts(18)                          'Holds year totals data

                            'print analysis of interests/skills/values
                            rtable = New C1.C1PrintDocument.RenderTable(cpd1)
                            rtable.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Regular)
                            ' There are 19 columns to match grid columns 0 to 18: one wide name
                            ' column and 18 count columns.
                            rtable.Columns.AddSome(19)
                            rtable.Columns(0).WidthStr = "5.6cm"
                            For j = 1 To 18             'All other columns are set to 1.15 cm
                                rtable.Columns(j).WidthStr = "1.15cm"
                                rtable.StyleTableCell.BackColor = Color.White
                            Next j
                            rtable.StyleTableCell.BackColor = Color.White
                            rtable.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)

                            ' The loop runs one row past the last grid row on purpose. That extra
                            ' pass writes the totals row.
                            For iRow = 2 To Me.grdAnalysis.Rows
                                If iRow < Me.grdAnalysis.Rows Then
                                    ' Keeps only rows whose key starts with this year, or every
                                    ' row for "All".
                                    If sLeft(Me.grdAnalysis.Cell(iRow, 0).Text, Len(sYear)) = sYear Or sYear = "All" Then
                                        'First add new row into the table
                                        rtable.Body.Rows.AddSome(1)

                                        'Write interests etc here
                                        For j = 0 To 18     'loops through each column in the grid
                                            If iRow < Me.grdAnalysis.Rows Then
                                                If Not Me.grdAnalysis.Cell(iRow, j).Text = "" Then
                                                    If j = 0 Then     'Subject name
                                                        sEthnicity = Me.grdAnalysis.Cell(iRow, j).Text
                                                        'Remove redundant year number from subject name
                                                        If sYear <> "All" Then
                                                            ' Strips the year prefix for display, e.g. "10Art"
                                                            ' with year "10" becomes "Art".
                                                            sEthnicity = sRight(sEthnicity, Len(sEthnicity) - Len(sYear))
                                                        ElseIf sLeft(sEthnicity, 1) = "7" Or sLeft(sEthnicity, 1) = "8" Or sLeft(sEthnicity, 1) = "9" Then
                                                            ' For "All", the prefix length comes from the first
                                                            ' digit. Years 7 to 9 have one digit and the rest
                                                            ' have two, so "12Maths" becomes "Maths".
                                                            sEthnicity = sRight(sEthnicity, Len(sEthnicity) - 1)
                                                        Else
                                                            sEthnicity = sRight(sEthnicity, Len(sEthnicity) - 2)
                                                        End If
                                                        rtable.Body.Cell(rtable.Body.Rows.Count - 1, j).RenderText.Text = sEthnicity
                                                    Else
                                                        rtable.Body.Cell(rtable.Body.Rows.Count - 1, j).RenderText.Text = Me.grdAnalysis.Cell(iRow, j).Text
                                                        ' Only count columns add to the totals. Column 0
                                                        ' holds the entry name.
                                                        iIntsamounts(j) = iIntsamounts(j) + Val(Me.grdAnalysis.Cell(iRow, j).Text)
                                                    End If
                                                End If
                                            End If
                                        Next j
                                    End If
                                Else
                                    'Print row of year totals for each column (grade etc.)
                                    rtable.Body.Rows.AddSome(1)
                                    For j = 0 To 18         'loops through each column in the grid
                                        If j = 0 Then rtable.Body.Cell(rtable.Body.Rows.Count - 1, j).RenderText.Text = "Totals"
                                        ' Columns whose total is 0 are left blank in the totals
                                        ' row.
                                        If iIntsamounts(j) > 0 Then
                                            rtable.Body.Cell(rtable.Body.Rows.Count - 1, j).RenderText.Text = "" & iIntsamounts(j).ToString
                                        End If
                                    Next j
                                End If
                            Next iRow
                            ' Each year's table is followed by a blank line.
                            cpd1.RenderBlock(rtable)
                            cpd1.RenderBlockText(" " & vbCrLf)  'new line

                            i = InStr(sYounger, "|")        'get ready for next article

                            rtable.Body.Rows.Clear()  'Empty the table rows (but not headings
                            rtable.Body.Rows.Clear()  'Empty the table rows (but not headings
                            rtable.Dispose()
                        End While

                        ' Closes the document only if a page was started. When no year was
                        ' processed, nothing is ended.
                        If bStarted = True Then
                            cpd1.EndDoc()
                        End If
                    End If
                End If
                Try
                    odba.CloseConnection()
                Catch
                End Try
            Catch oerr
                Throw New Exception(oerr.Message, oerr.InnerException)
            Finally
                odba.Dispose()
            End Try
        End With

        Cursor.Current = Cursors.Arrow

    End Sub
#End Region


End Class
