' Builds a user-defined student list as a C1 print document: one table row per student, with
' columns, headings and widths taken from the grid grdList. It can also write the same rows as
' comma-separated lines to an export file. generate_UDList sizes the columns and sets up the page,
' then either walks all students once or calls print_year for each selected group. Both paths call
' print_kid for each student, and print_kid looks up each cell value through sKidata. Running
' totals live in the form-level sTotals and bTotals and the export file number iFexport is shared,
' so the document and file must be open before print_kid runs. Separate methods render
' fixed-layout heading tables for other reports.
Imports C1.C1PrintDocument
Imports C1.Win.C1PrintPreview
Imports System.Drawing.Printing

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces the whole list; iFlag = 1 also exports to sExportfilename. Grid rows are used by
    ''' role: row 1 heading text, row 3 the "Total" marker, row 4 the field number, row 5 the width
    ''' in cm written here. Rows are filtered in memory for one continuous document, or by query per
    ''' group in print_year.
    ''' </summary>
    Private Sub generate_UDList(ByVal iFlag As Integer)
        Dim bStarted As Boolean, bRowOK As Boolean
        Dim dt As DataTable
        Dim i As Integer

        Dim lRecno As Long, lTotal As Long, lPagewidth As Long
        Dim cL3 As WDABase

        ' Selected entries are joined as "|A|B|", so looking up "|" & value & "|" matches whole
        ' entries only; for example "1" does not match inside "|10|11|".
        Dim sGroupstring As String = "|"
        Dim sGroup As String
        Dim z As Integer

        Dim iCwidth As Single
        If Not optAllstudents.Checked Then

            For i = 0 To lstClass.SelectedItems.Count - 1

                sGroupstring = sGroupstring & lstClass.SelectedItems(i) & "|"
            Next
        End If

        If iFlag = 1 Then
            ' The export file is opened before any row is printed because print_kid writes to
            ' iFexport as it renders each student.
            iFexport = FreeFile()
            FileOpen(iFexport, sExportfilename, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        End If

        '*** Calculate current page's printable width, in the orientation and margins printed ***
        cpd1.PageSettings.Landscape = optLandscape.Checked
        cpd1.PageSettings.Margins.Left = 40
        cpd1.PageSettings.Margins.Right = 40
        lPagewidth = (cpd1.PageSettings.PrintableArea.Width - cpd1.PageSettings.Margins.Left - cpd1.PageSettings.Margins.Right)

        lTotal = 0
        bTotals = False
        ' Grid column 0 is skipped and columns 1 to Cols-1 are the list columns. A single "Total"
        ' marker in row 3 is enough to turn on the totals line, and lTotal sums the widths to
        ' scale against the page.
        For i = 1 To grdList.Cols - 1
            If grdList.Cell(3, i).Text = "Total" Then
                bTotals = True
            End If
            lTotal = (lTotal + grdList.Column(i).Width)
        Next


        '** Generate col widths for A4 portrait

        iCwidth = lPagewidth / ((lTotal * 96) / 2.54)
        ' iCwidth scales every column by the same factor so that together they fill lPagewidth.
        ' Example: lPagewidth 747 and lTotal 20 give 747 / (20*96/2.54 ≈ 755.9) ≈ 0.988, so a
        ' column of width 5 is stored as "4.9" in row 5, which print_kid reads back as "4.9cm".
        For i = 1 To grdList.Cols - 1
            grdList.Cell(5, i).Text = Format(grdList.Column(i).Width * CDbl(iCwidth.ToString), "###0.0")
        Next i

        Me.TabControl1.SelectedIndex = 1

        iPurpose = 1
        ' KillDoc discards any previously generated document before the settings for the new one
        ' are applied.
        cpd1.KillDoc()
        ' The final orientation follows optPortrait, while the width calculation above used
        ' optLandscape.
        If optPortrait.Checked Then
            cpd1.PageSettings.Landscape = False
        Else
            cpd1.PageSettings.Landscape = True
        End If
        cpd1.PageSettings.Margins.Left = 40
        cpd1.PageSettings.Margins.Right = 40
        cpd1.PageSettings.Margins.Top = 40
        cpd1.PageSettings.Margins.Bottom = 40

        cpd1.PageHeader.Height = 0.5
        cpd1.PageFooter.Height = 0.5

        cpd1.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
        cpd1.PageHeader.RenderText.Text = modFI.sSitename & "      " & txtListtitle.Text
        cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
        cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center
        cpd1.PageFooter.RenderText.Text = "Date of printing : " & Format$(Date.Today, "dd/MM/yyyy")

        ' bStarted is passed ByRef to print_year so that only the first group starts the document
        ' and each later group begins on a new page.
        bStarted = False
        bRowOK = False

        ' A slot for each column of the list, at least the 11 cleared here and in print_year.
        ' print_kid adds the value for grid column i+1 into slot i.
        ReDim sTotals(Math.Max(10, grdList.Cols))
        For i = 0 To 10
            sTotals(i) = 0
        Next

        ' VB evaluates this as (Not separate) Or (separate And all students). The result is one
        ' continuous document unless separate pages are asked for with specific groups, in which
        ' case each selected group gets its own section through print_year.
        If Not optSeparate.Checked Or optSeparate.Checked And optAllstudents.Checked Then

            cpd1.StartDoc()
            bStarted = True
            cpdactive = True

            cL3 = New WDABase
            cL3.OpenConnection()
            ' All students are read once, ordered by name, and filtered in the loop below, so the
            ' output stays in family-name order whichever groups are selected.
            cL3.SQL = "Select [ID],[Family name],[First names],[Yearlevel],[Class],[Group] from [Students] order by [Family name], [First names]"

            cL3.InitialiseCommand()
            cL3.InitialiseDataAdapter()
            dt = New DataTable

            cL3.FillDataTable(dt)
            If dt.Rows.Count > 0 Then
                For i = 0 To dt.Rows.Count - 1
                    bRowOK = False

                    ' Val of "" & value turns a null ID into 0 instead of raising an error.
                    lRecno = Val("" & dt.Rows(i)(0))

                    If optAllstudents.Checked Then
                        bRowOK = True
                    Else
                        If optBy_year.Checked Then
                            ' Column ordinals 3, 4 and 5 follow the select list above (Yearlevel,
                            ' Class, Group). An empty value is matched as "Blank", the same label
                            ' print_year turns back into an empty-string query.
                            sGroup = "" & dt.Rows(i)(3)
                            If sGroup = "" Then
                                sGroup = "Blank"
                            End If
                            If InStr(sGroupstring, "|" & sGroup & "|") > 0 Then
                                bRowOK = True
                            End If
                        ElseIf optBy_class.Checked Then
                            sGroup = "" & dt.Rows(i)(4)
                            If sGroup = "" Then
                                sGroup = "Blank"
                            End If
                            If InStr(sGroupstring, "|" & sGroup & "|") > 0 Then
                                bRowOK = True
                            End If
                        ElseIf optBy_group.Checked Then
                            sGroup = "" & dt.Rows(i)(5)
                            If sGroup = "" Then
                                sGroup = "Blank"
                            End If
                            If InStr(sGroupstring, "|" & sGroup & "|") > 0 Then
                                bRowOK = True
                            End If
                        End If
                    End If

                    If bRowOK Then
                        ' print_kid re-reads the student's full row by ID, because this query
                        ' returns only the columns needed for filtering.
                        print_kid(lRecno, iFlag)
                    End If

                Next i
            End If
            dt.Dispose()
            cL3.CloseConnection()
            cL3.Dispose()

            'Print total line if required
            If bTotals Then
                ' This path prints one totals line for the whole document; in the separate path
                ' print_year prints one per group.
                print_UDTotals()
            End If

        Else

            ' Each selected list entry becomes its own section, in the order of
            ' lstClass.SelectedItems.
            For i = 0 To lstClass.SelectedItems.Count - 1
                print_year(lstClass.SelectedItems(i), bStarted, iFlag)
            Next
        End If

        cpd1.EndDoc()
        cpdactive = False
        Me.TabControl1.SelectedIndex = 1

        If iFlag = 1 Then
            ' The export file is closed before its existence is checked, so its contents are
            ' written out before it is opened elsewhere.
            FileClose(iFexport)

            System.Windows.Forms.Application.DoEvents()

            If My.Computer.FileSystem.FileExists(sExportfilename) Then

                z = MsgBox("View exported data in Excel? (Select 'Open' in the following window)", MsgBoxStyle.YesNo)
                If z = MsgBoxResult.Yes Then
                    ' explorer.exe opens the file with the program associated with its extension;
                    ' the doubled quotes keep a path with spaces as one argument.
                    Shell("explorer.exe """ & sExportfilename & """", AppWinStyle.MinimizedFocus)
                End If
            Else
                MsgBox("Export file (" & sExportfilename & ") not found")
            End If
        End If


    End Sub


    ''' <summary>
    ''' Renders one section for a single year, class or group value sGroup: a title line, every
    ''' matching student through print_kid, and a totals line when bTotals is set.
    ''' </summary>
    Private Sub print_year(ByVal sGroup As String, ByRef bStarted As Boolean, ByVal iFlag As Integer)
        Dim cFI As New WDABase
        Dim dt As DataTable
        Dim i As Integer, lKidrec As Long

        dt = New DataTable
        ' Totals restart for each section, so each group's totals line covers only its own
        ' students.
        For i = 0 To 10
            sTotals(i) = 0
        Next

        ' bStarted is ByRef: the first section starts the document and sets it, and every later
        ' section begins on a new page.
        If Not bStarted Then
            cpd1.StartDoc()
            bStarted = True
        Else
            cpd1.NewPage()
        End If
        If optBy_year.Checked Then
            cpd1.RenderBlockText("Students in Year " & sGroup & vbCr & vbCr)
        ElseIf optBy_class.Checked Then
            cpd1.RenderBlockText("Students in Class " & sGroup & vbCr & vbCr)
        ElseIf optBy_group.Checked Then
            cpd1.RenderBlockText("Students in Group " & sGroup & vbCr & vbCr)
        End If
        cFI.OpenConnection()
        If optBy_year.Checked Then
            ' "Blank" stands for an empty value, as in generate_UDList's filter, so it is matched
            ' as '' rather than as the literal word.
            If sGroup = "Blank" Then
                cFI.SQL = "Select [ID],[Family name],[First names],[Yearlevel],[Class],[Group] from [Students] where [Yearlevel] = '' order by [Family name], [First names]"
            Else
                ' Single quotes in the value are doubled so the SQL literal stays closed; for
                ' example A'B becomes 'A''B'.
                cFI.SQL = "Select [ID],[Family name],[First names],[Yearlevel],[Class],[Group] from [Students] where [Yearlevel] = '" & Replace(sGroup, "'", "''") & "' order by [Family name], [First names]"
            End If
        ElseIf optBy_class.Checked Then
            If sGroup = "Blank" Then
                cFI.SQL = "Select [ID],[Family name],[First names],[Yearlevel],[Class],[Group] from [Students] where [Class] = '' order by [Family name], [First names]"
            Else
                cFI.SQL = "Select [ID],[Family name],[First names],[Yearlevel],[Class],[Group] from [Students] where [Class] = '" & Replace(sGroup, "'", "''") & "' order by [Family name], [First names]"
            End If
        ElseIf optBy_group.Checked Then
            If sGroup = "Blank" Then
                cFI.SQL = "Select [ID],[Family name],[First names],[Yearlevel],[Class],[Group] from [Students] where [Group] = '' order by [Family name], [First names]"

            Else
                cFI.SQL = "Select [ID],[Family name],[First names],[Yearlevel],[Class],[Group] from [Students] where [Group] = '" & Replace(sGroup, "'", "''") & "' order by [Family name], [First names]"
            End If
        End If
        cFI.InitialiseCommand()
        cFI.InitialiseDataAdapter()

        cFI.FillDataTable(dt)

        If dt.Rows.Count > 0 Then


            For i = 0 To dt.Rows.Count - 1
                ' Students are rendered in query order, family name then first names.
                lKidrec = Val("" & dt.Rows(i)(0))

                print_kid(lKidrec, iFlag)
            Next
        End If

        'Print total line if required
        If bTotals Then
            print_UDTotals()
        End If

        dt.Dispose()
        cFI.CloseConnection()
        cFI.Dispose()

    End Sub

    ''' <summary>
    ''' Renders one student as a one-row table whose cells line up with the heading grid, adds to
    ''' sTotals, and when iFlag = 1 appends the same values as one comma-separated line to iFexport.
    ''' If the ID is not found, nothing is rendered or exported.
    ''' </summary>
    Private Sub print_kid(ByVal lKidrec As Long, ByVal iFlag As Integer)

        Dim dt As DataTable, i As Integer
        Dim cFI As New WDABase
        Dim c1frame3 As RenderTable

        Dim sWork As String, sTemp As String
        Dim lCol As Integer


        ' Grid column 0 is not a list column, so table column i takes its width, field number and
        ' total flag from grid column i + 1.
        lCol = grdList.Cols - 1

        'Read kid details
        cFI.OpenConnection()
        ' Select * is used because sKidata reads each value by column ordinal, which is the field
        ' number in grid row 4.
        cFI.SQL = "Select * from [Students] where [Id] = " & lKidrec
        cFI.InitialiseCommand()
        cFI.InitialiseDataAdapter()

        dt = New DataTable
        cFI.FillDataTable(dt)

        If dt.Rows.Count > 0 Then

            c1frame3 = New RenderTable(cpd1)

            c1frame3.Body.StyleTableCell.Font = New Font("Tahoma", 10, FontStyle.Regular)

            c1frame3.Columns.AddSome(lCol)
            c1frame3.Body.Rows.AddSome(1)

            sWork = ""
            For i = 0 To lCol - 1
                c1frame3.Columns.Item(i).WidthStr = "" & grdList.Cell(5, i + 1).Text & "cm"
                c1frame3.StyleTableCell.BackColor = Color.White

                sTemp = sKidata(Val(grdList.Cell(4, i + 1).Text), dt, lKidrec)
                c1frame3.Body.Cell(0, i).RenderText.Text = sTemp
                ' Field number 1 is counted, one per student, instead of summed, while a "Total"
                ' column adds the numeric value. For example, values "3" and "4" in a Total column
                ' give 7, and non-numeric text adds 0 through Val.
                If Val(grdList.Cell(4, i + 1).Text) = 1 Then
                    sTotals(i) = sTotals(i) + 1
                ElseIf grdList.Cell(3, i + 1).Text = "Total" Then
                    sTotals(i) = sTotals(i) + Val(sTemp)
                End If

                'Remove  any comma characters
                Do While InStr(sTemp, ",") > 0
                    ' A comma would split the export field, so each one is overwritten with a
                    ' space in place; the rendered cell keeps the original text because it was set
                    ' before this loop.
                    Mid(sTemp, InStr(sTemp, ","), 1) = " "
                Loop
                sWork = sWork & sTemp & ","
            Next
            ' The loop leaves a trailing comma, which is removed here; Print writes no line end of
            ' its own, so vbCrLf ends the row.
            sWork = sLeft(sWork, Len(sWork) - 1) & vbCrLf
            If iFlag = 1 Then
                Print(iFexport, sWork)
            End If

            ' The table is rendered whether or not exporting, so the printed row and the export
            ' line carry the same values.
            cpd1.RenderBlock(c1frame3)

        End If

        dt.Dispose()
        cFI.CloseConnection()
        cFI.Dispose()

    End Sub


    ''' <summary>
    ''' Returns the display value of column ifield from the student's row (row 0 of dt), with
    ''' special handling for certain field numbers; lKidrec is used only for the appointment count.
    ''' The result starts as an empty string, so a case that exits early returns "".
    ''' </summary>
    Private Function sKidata(ByVal ifield As Integer, ByVal dt As DataTable, ByVal lKidrec As Long) As Object
        'Return data, usually from student's row
        'Make sure the data type is appropriate (e.g. yes/no)

        Dim sWork As String
        Dim dtYY As DataTable
        Dim cYY As WDABase

        sKidata = ""

        Select Case ifield
            Case 12      ' Password - decode it

                ' The stored value is passed through decode_password, and its result is what
                ' appears in the list.
                sWork = "" & dt.Rows(0)(ifield)
                sKidata = decode_password(sWork)

            Case 31 To 139      ' Multi-choice questions - may need to convert | to CR
                sWork = "" & dt.Rows(0)(ifield)
                If sWork = "" Then Exit Select

                ' A trailing "|" is dropped first so it leaves no empty last line; for example
                ' "A|B|" becomes "A", CR, "B".
                If sRight(sWork, 1) = "|" Then
                    sWork = sLeft(sWork, Len(sWork) - 1)
                End If
                Do While InStr(sWork, "|") > 0
                    Mid(sWork, InStr(sWork, "|"), 1) = Chr(13)
                Loop
                sKidata = sWork

            Case 185 To 198     ' Numeracy and Literacy credit
                ' The value always comes from column 129, with ifield telling
                ' calculate_literacy_and_numeracy which figure to return, so columns 185 to 198 of
                ' the row itself are not read.
                sKidata = calculate_literacy_and_numeracy("" & dt.Rows(0)(129), ifield)

            Case 199
                sKidata = ""


            Case 301


                ' The current calendar year is compared with each appointment date formatted as
                ' yyyy, and the number of matching rows is returned as text; three appointments
                ' this year give "3".
                sWork = Format$(Date.Today, "yyyy")

                cYY = New WDABase
                cYY.OpenConnection()

                cYY.SQL = "Select [ID] from [Appointments] where format('' & [Appointment_date],'yyyy') = '" & sWork & "' and [Student_ID] = " & lKidrec.ToString

                cYY.InitialiseCommand()
                cYY.InitialiseDataAdapter()
                dtYY = New DataTable

                cYY.FillDataTable(dtYY)
                sKidata = dtYY.Rows.Count.ToString
                dtYY.Dispose()
                cYY.Dispose()

            Case 151     'Enabled status - reverse it.


                ' Only the exact text "1" gives "No"; null, empty or any other value gives "Yes".
                If "" & dt.Rows(0)(ifield) = "1" Then
                    sKidata = "No"
                Else
                    sKidata = "Yes"
                End If
                Exit Select
            Case Else


                ' Any other field number is shown as stored, with null turned into "".
                sKidata = "" & dt.Rows(0)(ifield)

        End Select


    End Function

    ''' <summary>
    ''' Renders the bold heading row for the user-defined list, taking each caption from grid row 1
    ''' and each width from row 5. It must run after generate_UDList has filled row 5 so that it
    ''' lines up with print_kid's rows.
    ''' </summary>
    Private Sub print_UDHeadings()
        Dim i As Integer
        Dim lCol As Integer


        lCol = grdList.Cols - 1
        Dim c1frame3 As New RenderTable(cpd1)

        'Set the Table style font
        c1frame3.Body.StyleTableCell.Font = New Font("Tahoma", 10, FontStyle.Bold)

        'Add columns
        c1frame3.Columns.AddSome(lCol)

        'Add rows
        c1frame3.Body.Rows.AddSome(1)

        'Set the header row height to be higher than default
        c1frame3.Body.Rows(0).HeightStr = "0.6cm"

        'Set values for the header row
        For i = 0 To lCol - 1
            c1frame3.Columns.Item(i).WidthStr = grdList.Cell(5, i + 1).Text & "cm"
            c1frame3.StyleTableCell.BackColor = Color.PaleGoldenrod
            c1frame3.Body.Cell(0, i).RenderText.Text = "" & grdList.Cell(1, i + 1).Text
        Next

        System.Windows.Forms.Application.DoEvents()
        'Then print it out
        cpd1.RenderBlock(c1frame3)

    End Sub

    ''' <summary>
    ''' Renders a fixed 16-column heading preceded by sHeadmessage. The widths total 3.2 + 1.2 + 14
    ''' × 1.6 = 26.8cm, and captions are split over lines with Chr(13).
    ''' </summary>
    Private Sub print_LitNumHeadings()


        Dim c1frame3 As New RenderTable(cpd1)

        'Set the Table style font
        c1frame3.Body.StyleTableCell.Font = New Font("Tahoma", 9, FontStyle.Bold)

        'Add columns
        c1frame3.Columns.AddSome(16)

        'Add rows
        c1frame3.Body.Rows.AddSome(1)

        c1frame3.Columns(0).WidthStr = "3.2cm"
        c1frame3.Columns(1).WidthStr = "1.2cm"
        c1frame3.Columns(2).WidthStr = "1.6cm"
        c1frame3.Columns(3).WidthStr = "1.6cm"
        c1frame3.Columns(4).WidthStr = "1.6cm"
        c1frame3.Columns(5).WidthStr = "1.6cm"
        c1frame3.Columns(6).WidthStr = "1.6cm"
        c1frame3.Columns(7).WidthStr = "1.6cm"
        c1frame3.Columns(8).WidthStr = "1.6cm"
        c1frame3.Columns(9).WidthStr = "1.6cm"
        c1frame3.Columns(10).WidthStr = "1.6cm"
        c1frame3.Columns(11).WidthStr = "1.6cm"
        c1frame3.Columns(12).WidthStr = "1.6cm"
        c1frame3.Columns(13).WidthStr = "1.6cm"
        c1frame3.Columns(14).WidthStr = "1.6cm"
        c1frame3.Columns(15).WidthStr = "1.6cm"

        c1frame3.StyleTableCell.BackColor = Color.PaleGoldenrod

        c1frame3.Body.Cell(0, 0).RenderText.Text = "Student"
        c1frame3.Body.Cell(0, 1).RenderText.Text = "Class"
        c1frame3.Body.Cell(0, 2).RenderText.Text = "Numrcy" + Chr(13) + "Credits"
        c1frame3.Body.Cell(0, 3).RenderText.Text = "Level 1" + Chr(13) + "Numrcy" + Chr(13) + "Passed?"
        c1frame3.Body.Cell(0, 4).RenderText.Text = "UE" + Chr(13) + "Numrcy" + Chr(13) + "Passed?"

        c1frame3.Body.Cell(0, 5).RenderText.Text = "Level 1" + Chr(13) + "Literacy" + Chr(13) + "Credits"
        c1frame3.Body.Cell(0, 6).RenderText.Text = "Level 1" + Chr(13) + "Literacy" + Chr(13) + "Passed?"
        c1frame3.Body.Cell(0, 7).RenderText.Text = "Level 2" + Chr(13) + "Literacy" + Chr(13) + "Credits"

        c1frame3.Body.Cell(0, 8).RenderText.Text = "Level 2" + Chr(13) + "Reading" + Chr(13) + "(Eng)" + Chr(13) + "Credits"
        c1frame3.Body.Cell(0, 9).RenderText.Text = "Level 2" + Chr(13) + "Writing" + Chr(13) + "(Eng)" + Chr(13) + "Credits"
        c1frame3.Body.Cell(0, 10).RenderText.Text = "Level 2" + Chr(13) + "Both" + Chr(13) + "(Eng)" + Chr(13) + "Credits"

        c1frame3.Body.Cell(0, 11).RenderText.Text = "Level 2" + Chr(13) + "Reading" + Chr(13) + "(Reo)" + Chr(13) + "Credits"
        c1frame3.Body.Cell(0, 12).RenderText.Text = "Level 2" + Chr(13) + "Writing" + Chr(13) + "(Reo)" + Chr(13) + "Credits"
        c1frame3.Body.Cell(0, 13).RenderText.Text = "Level 2" + Chr(13) + "Both" + Chr(13) + "(Reo)" + Chr(13) + "Credits"

        c1frame3.Body.Cell(0, 14).RenderText.Text = "Level 2" + Chr(13) + "Reading" + Chr(13) + "Passed?"
        c1frame3.Body.Cell(0, 15).RenderText.Text = "Level 2" + Chr(13) + "Writing" + Chr(13) + "Passed?"

        System.Windows.Forms.Application.DoEvents()
        cpd1.RenderBlockText(sHeadmessage & vbCr & vbCr)

        cpd1.RenderBlock(c1frame3)

    End Sub

    ''' <summary>
    ''' Renders a 4-column heading (Student, Class, Entry code, Password; 16.6cm in all) preceded by
    ''' sHeadmessage.
    ''' </summary>
    Private Sub print_PasswordHeadings()


        Dim c1frame3 As New RenderTable(cpd1)

        'Set the Table style font
        c1frame3.Body.StyleTableCell.Font = New Font("Tahoma", 9, FontStyle.Bold)

        'Add columns
        c1frame3.Columns.AddSome(4)

        'Add rows
        c1frame3.Body.Rows.AddSome(1)

        'Set the header row height to be higher than default
        c1frame3.StyleTableCell.BackColor = Color.PaleGoldenrod

        c1frame3.Body.Rows(0).HeightStr = "0.6cm"
        c1frame3.Columns(0).WidthStr = "5.2cm"
        c1frame3.Columns(1).WidthStr = "4.2cm"
        c1frame3.Columns(2).WidthStr = "4.2cm"
        c1frame3.Columns(3).WidthStr = "3cm"


        c1frame3.Body.Cell(0, 0).RenderText.Text = "Student"
        c1frame3.Body.Cell(0, 1).RenderText.Text = "Class"
        c1frame3.Body.Cell(0, 2).RenderText.Text = "Entry code"
        c1frame3.Body.Cell(0, 3).RenderText.Text = "Password"

        System.Windows.Forms.Application.DoEvents()
        cpd1.RenderBlockText(sHeadmessage & vbCr & vbCr)

        cpd1.RenderBlock(c1frame3)

    End Sub

    ''' <summary>
    ''' Renders a 3-column heading (Student, Class, Destination; 15.6cm in all) preceded by
    ''' sHeadmessage.
    ''' </summary>
    Private Sub print_DestinationHeadings()


        Dim c1frame3 As New RenderTable(cpd1)

        'Set the Table style font
        c1frame3.Body.StyleTableCell.Font = New Font("Tahoma", 9, FontStyle.Bold)

        'Add columns
        c1frame3.Columns.AddSome(3)

        'Add rows
        c1frame3.Body.Rows.AddSome(1)

        'Set the header row height to be higher than default
        c1frame3.StyleTableCell.BackColor = Color.PaleGoldenrod

        c1frame3.Body.Rows(0).HeightStr = "0.6cm"
        c1frame3.Columns(0).WidthStr = "5.2cm"
        c1frame3.Columns(1).WidthStr = "4.2cm"
        c1frame3.Columns(2).WidthStr = "6.2cm"


        c1frame3.Body.Cell(0, 0).RenderText.Text = "Student"
        c1frame3.Body.Cell(0, 1).RenderText.Text = "Class"
        c1frame3.Body.Cell(0, 2).RenderText.Text = "Destination"

        System.Windows.Forms.Application.DoEvents()
        cpd1.RenderBlockText(sHeadmessage & vbCr & vbCr)

        cpd1.RenderBlock(c1frame3)

    End Sub


End Class
