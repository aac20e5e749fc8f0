Imports C1.C1PrintDocument

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every menu button goes back to the default back and fore colours.
    ''' </summary>
    Private Sub clear_buttons()
        'reset button colours
        cmdPredesignedlists.BackColor = lButtonColour
        ' Each menu button's handler calls this first and then colours its own button white on
        ' blue, so only the page just chosen stands out.
        cmdPredesignedanalyses.BackColor = lButtonColour
        cmdGenerateanalysis.BackColor = lButtonColour
        cmdDocdesign.BackColor = lButtonColour
        cmdDocPrinting.BackColor = lButtonColour
        cmdExport.BackColor = lButtonColour
        'reset font colours
        cmdPredesignedlists.ForeColor = lbuttonfore
        cmdPredesignedanalyses.ForeColor = lbuttonfore
        cmdGenerateanalysis.ForeColor = lbuttonfore
        cmdDocdesign.ForeColor = lbuttonfore
        cmdDocPrinting.ForeColor = lbuttonfore
        cmdExport.ForeColor = lbuttonfore
    End Sub

    ''' <summary>
    ''' Builds the literacy and numeracy analysis: one landscape table per selected year, plus an
    ''' "All" table when more than one year is chosen. Each year has the five rows of fill_years2,
    ''' and a student counts in a row when calculate_literacy_and_numeracy gives "Passed" for it.
    ''' The columns are those of print_Events.
    ''' </summary>
    Private Sub print_Litnum_analysis()
        Dim iCount As Integer
        Dim sName As String
        Dim iRow As Integer
        Dim iCol As Integer
        Dim iGridRow As Integer
        ' iTotal is indexed like the table's columns: 1 to 18 hold the column totals for one
        ' printed table, and index 0 stays unused because column 0 is the row name.
        Dim iTotal(18) As Integer
        Dim sYear As String
        Dim sYears As String
        Dim sLine As String
        Dim iPos As Integer
        Dim rowtable As C1.C1PrintDocument.RenderTable
        Dim n As Integer
        Dim x As Integer
        Dim sText As String
        Dim sTitle As String
        Dim GenConnection As WDABase
        Dim dtStudents As DataTable
        Dim oStudent() As Object
        ' The requests that answer fill_years2's five rows, in the same order.
        Dim sRows() As String = {"Level 1 Numeracy", "Level 1 Literacy", "UE Numeracy", "Level 2 Reading", "Level 2 Writing"}
        ' sRows(x) and iRequests(x) go together. For example, x = 2 pairs "UE Numeracy" with 187,
        ' which load_list_fields heads "UE Numeracy passed". Likewise 186 is Level 1 Numeracy, 189
        ' Level 1 Literacy, and 197 and 198 the Level 2 reading and writing passes.
        Dim iRequests() As Integer = {186, 189, 187, 197, 198}

        ' Without the file every answer would be "No", with a message for each one.
        If Dir(sDbasepath & "/standards.txt") = "" Then
            MsgBox("Unable to find the file of standards" & vbCr & "Unable to determin literacy and numeracy")
            Exit Sub
        End If

        ' iPurpose is form-level state set before each kind of print. Here it is 6; document
        ' printing sets 0, the literacy list 2 and the passwords list 3.
        iPurpose = 6
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        x = 0
        sYears = "|"
        ' Landscape fits the 19 table columns: 5.6cm for the name plus 18 times 1.15cm is 26.3cm.
        Me.cpd1.PageSettings.Landscape = True
        Me.cpd1.PageSettings.Margins.Left = 40
        Me.cpd1.PageSettings.Margins.Right = 40
        Me.cpd1.PageSettings.Margins.Top = 40
        Me.cpd1.PageSettings.Margins.Bottom = 40

        Me.cpd1.PageHeader.Height = 0.5
        Me.cpd1.PageFooter.Height = 0.5
        Me.cpd1.PageHeader.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
        Me.cpd1.PageHeader.RenderText.Text = sSitename & "        Literacy / Numeracy analysis"
        Me.cpd1.PageFooter.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
        Me.cpd1.PageFooter.RenderText.Style.TextAlignVert = C1.C1PrintDocument.AlignVertEnum.Center
        Me.cpd1.PageFooter.RenderText.Text = "Date of printing : " & Format$(Date.Today, "dd/MM/yyyy")

        ' The analysis grid is set up afresh before fill_years2 adds the rows of each chosen year.
        ' bStarted then records whether StartDoc has run, so the first table starts the document
        ' and each later one begins a new page.
        setup_grdanalysis(0)
        bStarted = False

        Me.TabControl1.SelectedIndex = 1
        ' Only items starting "Year " count. x counts them so that the "All" table is added only
        ' for two or more years. For example, choosing Year 9 and Year 10 leaves sYears as
        ' "|9|10|All|".
        For iCount = 0 To Me.lstYears2.SelectedItems.Count - 1
            sLine = Me.lstYears2.SelectedItems(iCount).ToString
            ' "Year 7" to "Year 14" give 7 to 14.
            If sLeft(sLine, 5) = "Year " Then
                sYears &= Mid(sLine, 6) & "|"
                x += 1
                Call fill_years2(Mid(sLine, 6))
            End If
        Next
        If x > 1 Then
            sYears &= "All" & "|"
        End If

        With grdAnalysis
            GenConnection = New WDABase
            GenConnection.OpenConnection()

            Try
                sTitle = "Analysis of student literacy and numeracy "

                ' Every student is read, and the year filter is applied in code against sYears.
                ' The four columns arrive as oStudent(0) to (3): year, gender, ethnicity and the
                ' [NZQA] record string.
                GenConnection.SQL = "Select [Yearlevel], [Gender], [Ethnicity], [NZQA] from [Students] order by [Family name]"
                GenConnection.InitialiseCommand()
                GenConnection.InitialiseDataAdapter()

                dtStudents = New DataTable
                GenConnection.FillDataTable(dtStudents)

                For iCount = 0 To dtStudents.Rows.Count - 1
                    oStudent = dtStudents.Rows(iCount).ItemArray
                    ' The year is matched whole between bars, so a year-10 student matches "|10|"
                    ' in "|9|10|All|" and cannot match a "|1|".
                    If InStr(sYears, "|" & oStudent(0).ToString & "|") > 0 Then
                        iCol = 0
                        ' The first letter of get_ethnicity's answer picks a block of three grid
                        ' columns. Any other letter, or an empty answer, leaves iCol at the 0 set
                        ' just above.
                        sText = sLeft(get_ethnicity("" & oStudent(2)), 1)
                        Select Case sText
                            Case "E"
                                iCol = 0
                            Case "M"
                                iCol = 1
                            Case "P"
                                iCol = 2
                            Case "A"
                                iCol = 3
                            Case "O"
                                iCol = 4
                        End Select
                        ' The added space keeps an empty gender from giving an empty first letter.
                        ' Anything not starting with "M" is counted in row 1.
                        If sLeft("" & oStudent(1) & " ", 1) = "M" Then
                            iRow = 0
                        Else
                            iRow = 1
                        End If
                        sLine = "" & oStudent(3)
                        ' x is reused here, since its count of years was already used. For each
                        ' request that answers "Passed", the grid row is found whose column 0
                        ' reads the year followed by the row name, for example "10Level 1
                        ' Literacy". A student with no such row is not counted for that request.
                        For x = 0 To 4
                            If calculate_literacy_and_numeracy(sLine, iRequests(x)) = "Passed" Then
                                sText = oStudent(0).ToString & sRows(x)
                                iGridRow = 0
                                For n = 2 To .Rows - 1
                                    If .Cell(n, 0).Text = sText Then
                                        iGridRow = n
                                        Exit For
                                    End If
                                Next
                                If iGridRow > 0 Then
                                    ' Male or female of the ethnic group, its total, boys or girls,
                                    ' and the overall total, as in print_Events.
                                    n = 3 * iCol + iRow + 1
                                    ' With iCol 1 and iRow 1, the four cells raised are columns 5,
                                    ' 6, 17 and 18. With iCol 0 and iRow 0 they are 1, 3, 16 and
                                    ' 18. An empty cell counts as 0 through Val.
                                    .Cell(iGridRow, n).Text = (Val(.Cell(iGridRow, n).Text) + 1).ToString
                                    n = 3 * iCol + 3
                                    .Cell(iGridRow, n).Text = (Val(.Cell(iGridRow, n).Text) + 1).ToString
                                    n = 15 + iRow + 1
                                    .Cell(iGridRow, n).Text = (Val(.Cell(iGridRow, n).Text) + 1).ToString
                                    n = 18
                                    .Cell(iGridRow, n).Text = (Val(.Cell(iGridRow, n).Text) + 1).ToString
                                End If
                            End If
                        Next x
                    End If
                Next

                ' The connection is released before printing. Sorting column 0 as text keeps the
                ' rows of one year together, which the prefix test below relies on.
                GenConnection.Dispose()
                .Column(0).Sort(FlexCell.SortEnum.Ascending)

                ' The counting still runs when the site name starts with the demonstration name;
                ' only the printing is refused.
                If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
                    MsgBox("You may not print from the demonstration version" & vbCr & "Contact Selbetor Software for further information")
                Else
                    ' The leading bar is dropped and then one year is cut off before each bar. For
                    ' example, "|9|10|All|" gives 9, then 10, then All, each printed as its own
                    ' table.
                    sLine = sRight(sYears, Len(sYears) - 1)
                    iPos = InStr(sLine, "|")
                    Do While iPos > 0
                        sYear = sLeft(sLine, iPos - 1)
                        sLine = sRight(sLine, Len(sLine) - iPos)
                        sHeadmessage = sTitle & " for Year " & sYear
                        If bStarted = False Then
                            Me.cpd1.StartDoc()
                            bStarted = True
                        Else
                            Me.cpd1.NewPage()
                        End If
                        ' The totals start again at zero for each table, so "All" sums every
                        ' chosen year rather than adding to the last one.
                        ReDim iTotal(18)

                        rowtable = New C1.C1PrintDocument.RenderTable(Me.cpd1)
                        rowtable.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
                        rowtable.Columns.AddSome(19)
                        rowtable.Columns(0).WidthStr = "5.6cm"
                        For iCol = 1 To 18
                            rowtable.Columns(iCol).WidthStr = "1.15cm"
                        Next
                        rowtable.StyleTableCell.BackColor = Color.White

                        ' One step past the last grid row writes the Totals row.
                        For iRow = 2 To .Rows
                            If iRow < .Rows Then
                                ' A row belongs to the table when its name starts with the year.
                                ' "All" takes every row the grid holds, which are only the rows of
                                ' the years chosen.
                                If sLeft(.Cell(iRow, 0).Text, Len(sYear)) = sYear Or sYear = "All" Then
                                    rowtable.Body.Rows.AddSome(1)
                                    For iCol = 0 To 18
                                        If Not .Cell(iRow, iCol).Text = "" Then
                                            If iCol = 0 Then
                                                ' The year before the row name is dropped: one digit
                                                ' for years 7 to 9, two for the others.
                                                sName = .Cell(iRow, iCol).Text
                                                If sLeft(sName, 1) = "7" Or sLeft(sName, 1) = "8" Or sLeft(sName, 1) = "9" Then
                                                    sName = sRight(sName, Len(sName) - 1)
                                                Else
                                                    sName = sRight(sName, Len(sName) - 2)
                                                End If
                                                rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, iCol).RenderText.Text = sName
                                            Else
                                                rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, iCol).RenderText.Text = .Cell(iRow, iCol).Text
                                                iTotal(iCol) += Val(.Cell(iRow, iCol).Text)
                                            End If
                                        End If
                                    Next
                                End If
                            Else
                                rowtable.Body.Rows.AddSome(1)
                                rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, 0).RenderText.Text = "Totals"
                                For iCol = 1 To 18
                                    ' Columns whose total is 0 are left blank in the Totals row,
                                    ' as empty grid cells are in the body rows.
                                    If iTotal(iCol) > 0 Then
                                        rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, iCol).RenderText.Text = iTotal(iCol).ToString
                                    End If
                                Next
                            End If
                        Next

                        Me.cpd1.RenderBlock(rowtable)
                        ' A blank line follows each table before the next page or the end of the
                        ' document.
                        Me.cpd1.RenderBlockText(" " & vbCrLf)
                        iPos = InStr(sLine, "|")
                        rowtable.Dispose()
                    Loop
                    If bStarted = True Then
                        Me.cpd1.EndDoc()
                    End If
                End If
            Catch myException As System.Data.OleDb.OleDbException
                ' Only OleDb errors are caught, and they are thrown again as a plain Exception
                ' carrying the same message and inner exception. Other errors pass through
                ' unchanged.
                Throw New Exception(myException.Message, myException.InnerException)
            End Try
        End With

        ' The wait cursor set at the start is put back once the tables are rendered or refused.
        System.Windows.Forms.Cursor.Current = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Lists the students of the chosen years (or groups) with their entry codes and decoded
    ''' passwords, one section per class, year or group, as print_destinations does.
    ''' </summary>
    Private Sub print_passwords()
        Dim iL As Integer
        Dim l As Integer
        Dim iCount As Integer
        Dim sListoflevels As String = ""
        Dim sClass As String = ""
        Dim sLevelsRequired As String
        Dim s_yeargroup As String
        Dim ypt As Integer
        Dim da As WDABase
        Dim datatab As DataTable
        Dim datrow As DataRow
        Dim tblpass As RenderTable

        ' A value of 3 marks the passwords list, as 2 marks the literacy list and 6 the analysis.
        iPurpose = 3
        Me.TabControl1.SelectedIndex = 1
        bStarted = False
        ' list_levels fills sListoflevels and sClass by reference and returns the starting list of
        ' sections. In class and group formats that list is "|" until list_takes adds each section
        ' it meets.
        sLevelsRequired = list_levels(sListoflevels, sClass)

        ' 0 name, 1 family name, 2 the section, 3 class, 4 entry code, 5 password, 6 sort key
        With grdAnalysis
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 7
            .Rows = 1
        End With
        ' l counts the students taken. Grid row 0 is left empty, and rows 1 to l hold the
        ' students.
        l = 0

        da = New WDABase
        da.OpenConnection()
        Try
            da.SQL = "Select [Family name], [First names], [Yearlevel], [Class], [Group], [Logon], [Password] from [Students]"
            da.InitialiseCommand()
            da.InitialiseDataAdapter()
            datatab = New DataTable
            da.FillDataTable(datatab)
            For iL = 0 To datatab.Rows.Count - 1
                datrow = datatab.Rows(iL)
                ' list_takes may lengthen sLevelsRequired here, so the sections to print are only
                ' known after this loop.
                If list_takes(datrow, sListoflevels, sClass, sLevelsRequired) Then
                    l = l + 1
                    grdAnalysis.Rows = l + 1
                    grdAnalysis.Cell(l, 0).Text = "" & datrow(0).ToString & ", " & datrow(1).ToString
                    grdAnalysis.Cell(l, 1).Text = "" & datrow(0).ToString
                    grdAnalysis.Cell(l, 2).Text = list_section(datrow)
                    grdAnalysis.Cell(l, 3).Text = "" & datrow(3).ToString
                    grdAnalysis.Cell(l, 4).Text = "" & datrow(5).ToString
                    grdAnalysis.Cell(l, 5).Text = decode_password("" & datrow(6).ToString)
                    ' The sort key puts the section first and the name second, so the sort groups
                    ' each section's students together in name order.
                    grdAnalysis.Cell(l, 6).Text = grdAnalysis.Cell(l, 2).Text & "|" & grdAnalysis.Cell(l, 0).Text
                End If
            Next iL
            da.Dispose()
            grdAnalysis.Column(6).Sort(FlexCell.SortEnum.Ascending)

            If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
                MsgBox("You may not print from the demonstration version" & Chr(13) & "Contact Selbetor Software for further information", MsgBoxStyle.OkOnly)
            Else
                ' Portrait fits the four columns: 5.2 + 4.2 + 4.2 + 3 is 16.6cm.
                Me.cpd1.PageSettings.Landscape = False
                Me.cpd1.PageSettings.Margins.Left = 40
                Me.cpd1.PageSettings.Margins.Right = 40
                Me.cpd1.PageSettings.Margins.Top = 40
                Me.cpd1.PageSettings.Margins.Bottom = 40
                Me.cpd1.PageHeader.Height = 0.5
                Me.cpd1.PageFooter.Height = 0.5
                Me.cpd1.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageHeader.RenderText.Text = sSitename & "        Entry codes and passwords"
                Me.cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center
                Me.cpd1.PageFooter.RenderText.Text = "Date of printing : " & Format$(Date.Today, "dd/MM/yyyy")

                tblpass = New RenderTable(cpd1)
                tblpass.Body.StyleTableCell.Font = New Font("Tahoma", 9, FontStyle.Regular)
                tblpass.Columns.AddSome(4)
                ' The widths of print_PasswordHeadings.
                tblpass.Columns(0).WidthStr = "5.2cm"
                tblpass.Columns(1).WidthStr = "4.2cm"
                tblpass.Columns(2).WidthStr = "4.2cm"
                tblpass.Columns(3).WidthStr = "3cm"

                ' When no student was taken in class or group format, sLevelsRequired is still "|"
                ' and becomes empty here. The loop then never runs, no document is started, and
                ' EndDoc is skipped.
                sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - 1)
                ypt = InStr(sLevelsRequired, "|")
                Do While ypt > 0
                    s_yeargroup = sLeft(sLevelsRequired, ypt - 1)
                    sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - ypt)
                    sHeadmessage = list_heading("Student entry codes and passwords", s_yeargroup)
                    If bStarted = False Then
                        cpd1.StartDoc()
                        bStarted = True
                    Else
                        cpd1.NewPage()
                    End If
                    iCount = 0
                    For iL = 1 To l
                        ' In the "All" format every taken row is printed in the one section;
                        ' otherwise only the rows whose section column equals this section are
                        ' printed.
                        If Me.optFormat3.Checked Or grdAnalysis.Cell(iL, 2).Text = s_yeargroup Then
                            tblpass.Body.Rows.AddSome(1)
                            tblpass.Body.Cell(tblpass.Body.Rows.Count - 1, 0).RenderText.Text = grdAnalysis.Cell(iL, 0).Text
                            tblpass.Body.Cell(tblpass.Body.Rows.Count - 1, 1).RenderText.Text = grdAnalysis.Cell(iL, 3).Text
                            tblpass.Body.Cell(tblpass.Body.Rows.Count - 1, 2).RenderText.Text = grdAnalysis.Cell(iL, 4).Text
                            tblpass.Body.Cell(tblpass.Body.Rows.Count - 1, 3).RenderText.Text = grdAnalysis.Cell(iL, 5).Text
                            iCount = iCount + 1
                        End If
                    Next iL
                    cpd1.RenderBlock(tblpass)
                    ' The count under each table is the number of rows printed for that section.
                    cpd1.RenderBlockText(vbCr & "Students : " & iCount.ToString & vbCr)
                    ' One RenderTable is reused for every section, so its rows are cleared after
                    ' each is rendered.
                    tblpass.Body.Rows.Clear()
                    ypt = InStr(sLevelsRequired, "|")
                Loop
                If bStarted = True Then
                    cpd1.EndDoc()
                End If
                tblpass.Dispose()
            End If
            da.CloseConnection()
        Catch myerror As System.Data.OleDb.OleDbException
            ' As in the analysis, OleDb errors are thrown again with their message and inner
            ' exception.
            Throw New System.Exception(myerror.Message, myerror.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the students of the chosen years (or groups) with their literacy and numeracy credits
    ''' and passes, the columns of print_LitNumHeadings, one section per class, year or group.
    ''' </summary>
    Private Sub print_LitNum()
        Dim iL As Integer
        Dim j As Integer
        Dim l As Integer
        Dim iCount As Integer
        Dim sListoflevels As String = ""
        Dim sClass As String = ""
        Dim sLevelsRequired As String
        Dim s_yeargroup As String
        Dim ypt As Integer
        Dim da As WDABase
        Dim datatab As DataTable
        Dim datrow As DataRow
        Dim tbllit As RenderTable

        ' Without the standards file every answer would be "No", with a message for each one, so
        ' the list is not built.
        If Dir(sDbasepath & "/standards.txt") = "" Then
            MsgBox("Unable to find the file of standards" & vbCr & "Unable to determin literacy and numeracy")
            Exit Sub
        End If

        ' A value of 2 marks the literacy and numeracy list for the printing code that reads
        ' iPurpose.
        iPurpose = 2
        Me.TabControl1.SelectedIndex = 1
        bStarted = False
        sLevelsRequired = list_levels(sListoflevels, sClass)

        ' 0 name, 1 family name, 2 the section, 3 class, 4 to 17 the answers to 185 to 198, 18 sort key
        With grdAnalysis
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 19
            .Rows = 1
        End With
        l = 0

        da = New WDABase
        da.OpenConnection()
        Try
            ' [NZQA] arrives as datrow(5) and is the record string that
            ' calculate_literacy_and_numeracy reads for each request.
            da.SQL = "Select [Family name], [First names], [Yearlevel], [Class], [Group], [NZQA] from [Students]"
            da.InitialiseCommand()
            da.InitialiseDataAdapter()
            datatab = New DataTable
            da.FillDataTable(datatab)
            For iL = 0 To datatab.Rows.Count - 1
                datrow = datatab.Rows(iL)
                If list_takes(datrow, sListoflevels, sClass, sLevelsRequired) Then
                    l = l + 1
                    grdAnalysis.Rows = l + 1
                    grdAnalysis.Cell(l, 0).Text = "" & datrow(0).ToString & ", " & datrow(1).ToString
                    grdAnalysis.Cell(l, 1).Text = "" & datrow(0).ToString
                    grdAnalysis.Cell(l, 2).Text = list_section(datrow)
                    grdAnalysis.Cell(l, 3).Text = "" & datrow(3).ToString
                    For j = 185 To 198
                        ' Request j goes into grid column j - 181: 185 lands in column 4 and 198
                        ' in column 17, matching the layout noted above.
                        grdAnalysis.Cell(l, j - 181).Text = calculate_literacy_and_numeracy("" & datrow(5).ToString, j)
                    Next j
                    ' The sort key sits in the last column, so it is sorted on but never printed.
                    grdAnalysis.Cell(l, 18).Text = grdAnalysis.Cell(l, 2).Text & "|" & grdAnalysis.Cell(l, 0).Text
                End If
            Next iL
            da.Dispose()
            grdAnalysis.Column(18).Sort(FlexCell.SortEnum.Ascending)

            If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
                MsgBox("You may not print from the demonstration version" & Chr(13) & "Contact Selbetor Software for further information", MsgBoxStyle.OkOnly)
            Else
                Me.cpd1.PageSettings.Landscape = True
                Me.cpd1.PageSettings.Margins.Left = 40
                Me.cpd1.PageSettings.Margins.Right = 40
                Me.cpd1.PageSettings.Margins.Top = 40
                Me.cpd1.PageSettings.Margins.Bottom = 40
                Me.cpd1.PageHeader.Height = 0.5
                Me.cpd1.PageFooter.Height = 0.5
                Me.cpd1.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageHeader.RenderText.Text = sSitename & "        Literacy / Numeracy details"
                Me.cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center
                Me.cpd1.PageFooter.RenderText.Text = "Date of printing : " & Format$(Date.Today, "dd/MM/yyyy")

                tbllit = New RenderTable(cpd1)
                tbllit.Body.StyleTableCell.Font = New Font("Tahoma", 9, FontStyle.Regular)
                ' Sixteen printed columns take grid columns 0 and 3 to 17: name, class, then the
                ' 14 answers. With 3.2 + 1.2 + 14 times 1.6 the table is 26.8cm wide, hence
                ' landscape.
                tbllit.Columns.AddSome(16)
                ' The widths of print_LitNumHeadings.
                tbllit.Columns(0).WidthStr = "3.2cm"
                tbllit.Columns(1).WidthStr = "1.2cm"
                For j = 2 To 15
                    tbllit.Columns(j).WidthStr = "1.6cm"
                Next j

                ' The sections are walked as in print_passwords: leading bar dropped, then one
                ' section cut off before each bar.
                sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - 1)
                ypt = InStr(sLevelsRequired, "|")
                Do While ypt > 0
                    s_yeargroup = sLeft(sLevelsRequired, ypt - 1)
                    sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - ypt)
                    sHeadmessage = list_heading("Literacy and numeracy", s_yeargroup)
                    If bStarted = False Then
                        cpd1.StartDoc()
                        bStarted = True
                    Else
                        cpd1.NewPage()
                    End If
                    iCount = 0
                    For iL = 1 To l
                        If Me.optFormat3.Checked Or grdAnalysis.Cell(iL, 2).Text = s_yeargroup Then
                            tbllit.Body.Rows.AddSome(1)
                            tbllit.Body.Cell(tbllit.Body.Rows.Count - 1, 0).RenderText.Text = grdAnalysis.Cell(iL, 0).Text
                            For j = 1 To 15
                                tbllit.Body.Cell(tbllit.Body.Rows.Count - 1, j).RenderText.Text = grdAnalysis.Cell(iL, j + 2).Text
                            Next j
                            iCount = iCount + 1
                        End If
                    Next iL
                    cpd1.RenderBlock(tbllit)
                    cpd1.RenderBlockText(vbCr & "Students : " & iCount.ToString & vbCr)
                    tbllit.Body.Rows.Clear()
                    ypt = InStr(sLevelsRequired, "|")
                Loop
                If bStarted = True Then
                    cpd1.EndDoc()
                End If
                tbllit.Dispose()
            End If
            da.CloseConnection()
        Catch myerror As System.Data.OleDb.OleDbException
            Throw New System.Exception(myerror.Message, myerror.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' For the lists: fills sListoflevels ("|9|10|") from the years chosen in lstYears, or sClass
    ''' ("|A|B|") with the groups chosen there in group format, and returns the sections to print:
    ''' "|All|" for all together, the chosen years by year, else "|", which gains each class or
    ''' group as list_takes meets it.
    ''' </summary>
    Private Function list_levels(ByRef sListoflevels As String, ByRef sClass As String) As String
        Dim iL As Integer
        Dim sQuery As String
        ' Both lists start as a lone bar, so every value added can be found later as "|value|".
        sListoflevels = "|"
        sClass = "|"
        For iL = 0 To Me.lstYears.SelectedItems.Count - 1
            sQuery = Me.lstYears.SelectedItems(iL).ToString
            ' In group format lstYears holds group names (see optFormat4_CheckedChanged), so each
            ' selected item goes into sClass whole. Otherwise only "Year n" items give a year.
            If Me.optFormat4.Checked Then
                sClass = sClass & sQuery & "|"
            ElseIf sLeft(sQuery, 5) = "Year " Then
                sListoflevels = sListoflevels & Mid(sQuery, 6) & "|"
            End If
        Next iL
        ' In group format every year 7 to 14 passes, so only the group chooses the students.
        If Me.optFormat4.Checked Then sListoflevels = "|7|8|9|10|11|12|13|14|"
        ' For example, the year format with Year 9 and Year 10 chosen returns "|9|10|". The class
        ' and group formats return "|", which list_takes then fills.
        If Me.optFormat3.Checked Then
            list_levels = "|All|"
        ElseIf Me.optFormat2.Checked Then
            list_levels = sListoflevels
        Else
            list_levels = "|"
        End If
    End Function

    ''' <summary>
    ''' True when the student row ([Family name], [First names], [Yearlevel], [Class], [Group] …)
    ''' is in a chosen year, and group; a new class or group is added to sLevelsRequired.
    ''' </summary>
    Private Function list_takes(ByVal datrow As DataRow, ByVal sListoflevels As String, ByVal sClass As String, ByRef sLevelsRequired As String) As Boolean
        list_takes = False
        ' The year is matched whole between bars, for example "|10|" in "|9|10|".
        If InStr(sListoflevels, "|" & datrow(2).ToString & "|") > 0 Then
            ' The group test applies only in group format; in the other formats the year alone
            ' decides.
            If Not Me.optFormat4.Checked Or InStr(sClass, "|" & datrow(4).ToString & "|") > 0 Then
                list_takes = True
                ' Only the class and group formats grow the section list, since the year and "All"
                ' formats have theirs from list_levels. The InStr test adds each section once, in
                ' the order the rows are met.
                If (Me.optFormat1.Checked Or Me.optFormat4.Checked) And InStr(sLevelsRequired, "|" & list_section(datrow) & "|") = 0 Then
                    sLevelsRequired = sLevelsRequired & list_section(datrow) & "|"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The section a student row is printed in: class, year, group, or "All".
    ''' </summary>
    Private Function list_section(ByVal datrow As DataRow) As String
        ' The positions follow the column order of the list queries: 2 year, 3 class, 4 group.
        If Me.optFormat1.Checked Then
            list_section = "" & datrow(3).ToString
        ElseIf Me.optFormat2.Checked Then
            list_section = "" & datrow(2).ToString
        ElseIf Me.optFormat4.Checked Then
            list_section = "" & datrow(4).ToString
        Else
            list_section = "All"
        End If
    End Function

    Private Function list_heading(ByVal sTitle As String, ByVal s_yeargroup As String) As String
        ' For example, the year format gives "Literacy and numeracy for year 10". The "All" format
        ' keeps the bare title.
        If Me.optFormat1.Checked Then
            list_heading = sTitle & " for class : " & s_yeargroup
        ElseIf Me.optFormat4.Checked Then
            list_heading = sTitle & " for group : " & s_yeargroup
        ElseIf Me.optFormat2.Checked Then
            list_heading = sTitle & " for year " & s_yeargroup
        Else
            list_heading = sTitle
        End If
    End Function

    ''' <summary>
    ''' Literacy and numeracy of the standards in grdHold (one student's, as print_nzqa leaves
    ''' them) into grdLitnum, laid out as the Students form's grdLitNum.
    ''' </summary>
    Private Sub calculate_literacy_and_numeracy2()
        Dim i As Integer
        Dim sPassed As String = ""
        ' The rows go back into the form of the [NZQA] records: year|code|level|credits|result~
        For i = 1 To grdHold.Rows - 1
            If grdHold.Cell(i, 2).Text <> "" Then
                ' Only the code is trimmed, so calculate_literacy_and_numeracy can match it
                ' against its standards.
                sPassed = sPassed & grdHold.Cell(i, 2).Text & "|" & Trim(grdHold.Cell(i, 3).Text) & "|" & grdHold.Cell(i, 4).Text & "|" & grdHold.Cell(i, 5).Text & "|" & grdHold.Cell(i, 6).Text & "~"
            End If
        Next i
        With grdLitnum
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            ' Five answers fill a 3 by 4 grid of label and result pairs, so the last two cells of
            ' row 2 stay empty.
            .Rows = 3
            .Cols = 4
            .Cell(0, 0).Text = "Level 1 Literacy"
            .Cell(0, 1).Text = calculate_literacy_and_numeracy(sPassed, 189)
            .Cell(0, 2).Text = "Level 1 Numeracy"
            .Cell(0, 3).Text = calculate_literacy_and_numeracy(sPassed, 186)
            .Cell(1, 0).Text = "Level 2 Reading"
            .Cell(1, 1).Text = calculate_literacy_and_numeracy(sPassed, 197)
            .Cell(1, 2).Text = "Level 2 Writing"
            .Cell(1, 3).Text = calculate_literacy_and_numeracy(sPassed, 198)
            .Cell(2, 0).Text = "UE Numeracy"
            .Cell(2, 1).Text = calculate_literacy_and_numeracy(sPassed, 187)
        End With
    End Sub

    ''' <summary>
    ''' Fills lst with the distinct values of the Students column sField, "Blank" standing for an
    ''' empty one, as generate_UDList and print_year read them.
    ''' </summary>
    Private Sub fill_grouplist(ByVal lst As ListBox, ByVal sField As String)
        Dim i As Integer
        Dim sWork As String
        Dim dt As New DataTable
        Dim wda As New WDABase
        lst.Items.Clear()
        wda.OpenConnection()
        ' sField goes into the SQL as a column name, so it must be a [Students] column. The
        ' callers here pass "Group", "Yearlevel" and "Class".
        wda.SQL = "Select distinct [" & sField & "] from [Students] order by [" & sField & "]"
        wda.InitialiseCommand()
        wda.InitialiseDataAdapter()
        wda.FillDataTable(dt)
        For i = 0 To dt.Rows.Count - 1
            sWork = "" & dt.Rows(i).Item(0).ToString
            ' An empty value is listed as "Blank"; export_details turns "Blank" back into an empty
            ' string before its query.
            If sWork = "" Then sWork = "Blank"
            ' A null and an empty string can both come back as distinct values, and both become
            ' "Blank", so the second one is skipped.
            If Not lst.Items.Contains(sWork) Then lst.Items.Add(sWork)
        Next i
        dt.Dispose()
        ' The table and the data object are released once the list is filled.
        wda.Dispose()
    End Sub

    ''' <summary>
    ''' These handlers also run when their option is unchecked; only the option being checked acts,
    ''' so lstClass ends up holding the values for the new choice.
    ''' </summary>
    Private Sub optAllstudents_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAllstudents.CheckedChanged
        If optAllstudents.Checked Then lstClass.Items.Clear()
    End Sub

    Private Sub optBy_year_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBy_year.CheckedChanged
        If optBy_year.Checked Then fill_grouplist(lstClass, "Yearlevel")
    End Sub

    Private Sub optBy_class_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBy_class.CheckedChanged
        If optBy_class.Checked Then fill_grouplist(lstClass, "Class")
    End Sub

    Private Sub optBy_group_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBy_group.CheckedChanged
        If optBy_group.Checked Then fill_grouplist(lstClass, "Group")
    End Sub

    ''' <summary>
    ''' lstPrintGroup feeds export_details, where optByClass also decides whether the chosen items
    ''' are compared with [Class] or [Yearlevel].
    ''' </summary>
    Private Sub optYearlevels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optYearlevels.CheckedChanged
        If optYearlevels.Checked Then fill_grouplist(lstPrintGroup, "Yearlevel")
    End Sub

    Private Sub optByClass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optByClass.CheckedChanged
        If optByClass.Checked Then fill_grouplist(lstPrintGroup, "Class")
    End Sub

End Class
