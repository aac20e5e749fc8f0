' Builds two printed reports, student destinations and student appointments, from the Students and
' Appointments tables, driven by the form's option buttons and the lstYears selection. Each method
' first fills grdAnalysis with one row per matching record plus a sort-key column, sorts the grid,
' then walks a pipe-delimited list of section names and renders one C1PrintDocument table per
' section, with a count line after it. Both methods set the form-level fields iPurpose, bStarted
' and sHeadmessage and reshape the same shared grid. The document is opened with StartDoc only
' when the first section is reached, so a run with no sections never starts or ends a document. A
' site name beginning with the demonstration prefix stops printing after the grid has been filled.
Imports C1.C1PrintDocument

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

#Region "Prints"

    ''' <summary>
    ''' Produces the destinations report. The grid is used as a working table: column 0 holds
    ''' "Family, First", 1 the family name, 2 the class or group, 3 the destination text, 4 the year
    ''' level (year format only) and 5 the sort key.
    ''' </summary>
    Private Sub print_destinations()

        ' Records the report kind in form state; the appointments report sets 5.
        iPurpose = 4
        Dim bFound As Boolean

        Dim iL As Integer

        Dim sListoflevels As String
        Dim sLevelsRequired As String
        Dim sClass As String

        Dim sQuery As String

        Dim da As WDABase
        Dim datatab As DataTable
        Dim datrow As DataRow
        Dim tbldest As RenderTable
        Dim l As Integer
        Dim iCount As Integer

        tbldest = New RenderTable(cpd1)

        Me.TabControl1.SelectedIndex = 1
        sListoflevels = "|"
        sLevelsRequired = ""
        sClass = "|"
        bStarted = False
        ' In the group format the list items are group names, collected as "|A|B|", and every year
        ' level from 7 to 14 is allowed. Otherwise the items are "Year n" labels turned into a
        ' level list: selecting Year 8 and Year 10 gives "|8|10|", and any other label adds
        ' nothing.
        If Me.optFormat4.Checked = True Then
            For iL = 0 To Me.lstYears.SelectedItems.Count - 1
                sQuery = Me.lstYears.SelectedItems(iL).ToString
                sClass = sClass & sQuery & "|"
            Next iL
            sListoflevels = "|7|8|9|10|11|12|13|14|"
        Else
            For iL = 0 To Me.lstYears.SelectedItems.Count - 1
                sQuery = Me.lstYears.SelectedItems(iL).ToString
                If sQuery = "Year 7" Then
                    sListoflevels = sListoflevels & "7|"
                ElseIf sQuery = "Year 8" Then
                    sListoflevels = sListoflevels & "8|"
                ElseIf sQuery = "Year 9" Then
                    sListoflevels = sListoflevels & "9|"
                ElseIf sQuery = "Year 10" Then
                    sListoflevels = sListoflevels & "10|"
                ElseIf sQuery = "Year 11" Then
                    sListoflevels = sListoflevels & "11|"
                ElseIf sQuery = "Year 12" Then
                    sListoflevels = sListoflevels & "12|"
                ElseIf sQuery = "Year 13" Then
                    sListoflevels = sListoflevels & "13|"
                ElseIf sQuery = "Year 14" Then
                    sListoflevels = sListoflevels & "14|"
                End If
            Next iL
        End If

        ' Seeds the section list. The all-students format gets one placeholder entry and the year
        ' format takes the chosen levels. The class and group formats start from "|" and collect
        ' each distinct class or group while rows are read, so their sections follow the order in
        ' which values first appear in the table, not the sorted order.
        If Me.optFormat3.Checked = True Then
            sLevelsRequired = "All|"
        ElseIf Me.optFormat2.Checked = True Then
            sLevelsRequired = sListoflevels
        Else
            sLevelsRequired = "|"
        End If

        ' The grid is cleared and cut back to a header row before every run, so values from an
        ' earlier report cannot carry into this one; six columns cover five data columns plus the
        ' sort key.
        Dim grd As FlexCell.Grid = Me.grdAnalysis
        With grd
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 6
            .Rows = 1
        End With
        l = 0

        da = New WDABase
        da.OpenConnection()

        Try

            da.SQL = "Select [Family name], [First names], [Yearlevel], [Class], [Group]," _
                & " [Dest7], [Dest8], [Dest9], [Dest10], [Dest11], [Dest12], [Dest13], [Dest14], [Destination]" _
                & " from [Students]"


            da.InitialiseCommand()
            da.InitialiseDataAdapter()
            datatab = New DataTable
            da.FillDataTable(datatab)
            If datatab.Rows.Count > 0 Then
                grd.Rows = datatab.Rows.Count + 1
                For iL = 0 To datatab.Rows.Count - 1
                    datrow = datatab.Rows(iL)
                    ' A row qualifies when its year level is in the level list and, in the group
                    ' format only, its group is among the selected groups. With no years selected
                    ' in another format, the level list is just "|", so no row qualifies.
                    If (Me.optFormat4.Checked = True And InStr(sClass, "|" & datrow(4) & "|") > 0 _
                        Or Me.optFormat4.Checked = False) _
                        AndAlso InStr(sListoflevels, "|" & datrow(2).ToString & "|") > 0 Then
                        l = l + 1
                        Me.grdAnalysis.Cell(l, 0).Text = "" & datrow(0).ToString & ", " _
                            & datrow(1).ToString
                        Me.grdAnalysis.Cell(l, 1).Text = "" & datrow(0).ToString
                        ' Column 5 is the sort key: the section value followed by the name text in
                        ' column 0, so class "10B" gives "10B" plus the name. After sorting, each
                        ' section's students come out in name order.
                        If Me.optFormat1.Checked = True Then
                            If InStr(sLevelsRequired, "|" & datrow(3).ToString & "|") = 0 Then
                                sLevelsRequired = sLevelsRequired & datrow(3).ToString & "|"
                            End If
                            Me.grdAnalysis.Cell(l, 5).Text = "" & datrow(3).ToString & Me.grdAnalysis.Cell(l, 0).Text
                            Me.grdAnalysis.Cell(l, 2).Text = "" & datrow(3).ToString
                        ElseIf Me.optFormat4.Checked = True Then
                            If InStr(sLevelsRequired, "|" & datrow(4).ToString & "|") = 0 Then
                                sLevelsRequired = sLevelsRequired & datrow(4).ToString & "|"
                            End If
                            Me.grdAnalysis.Cell(l, 5).Text = "" & datrow(4).ToString & Me.grdAnalysis.Cell(l, 0).Text
                            Me.grdAnalysis.Cell(l, 2).Text = "" & datrow(4).ToString
                        ElseIf Me.optFormat2.Checked = True Then
                            Me.grdAnalysis.Cell(l, 5).Text = "" & datrow(2).ToString & Me.grdAnalysis.Cell(l, 0).Text
                            Me.grdAnalysis.Cell(l, 2).Text = "" & datrow(3).ToString
                            ' column 2 shows the class: the year, which the section is of, goes in 4
                            Me.grdAnalysis.Cell(l, 4).Text = "" & datrow(2).ToString
                        Else
                            ' The all-students format leaves the key empty because it sorts on the
                            ' family name in column 1 instead.
                            Me.grdAnalysis.Cell(l, 5).Text = ""
                            Me.grdAnalysis.Cell(l, 2).Text = "" & datrow(3).ToString
                        End If
                        ' With the first destination option, the destination comes from the Dest
                        ' field for the student's current year level, at field index year minus 2:
                        ' year 7 reads index 5 and year 14 reads index 12. Otherwise the single
                        ' Destination field at index 13 is used. The row filter admits only levels
                        ' 7 to 14, so one case always matches.
                        If Me.optDest1.Checked = True Then
                            Select Case "" & datrow(2)
                                Case "7"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(5).ToString
                                Case "8"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(6).ToString
                                Case "9"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(7).ToString
                                Case "10"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(8).ToString
                                Case "11"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(9).ToString
                                Case "12"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(10).ToString
                                Case "13"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(11).ToString
                                Case "14"
                                    Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(12).ToString
                            End Select
                        Else
                            Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(13).ToString
                        End If
                    End If
                Next iL
                ' Only the l rows filled are sorted and printed.
                grd.Rows = l + 1
            End If
            da.Dispose()

            ' The all-students format orders by family name; every other format orders by the
            ' section-plus-name key.
            If Me.optFormat3.Checked = True Then
                Me.grdAnalysis.Column(1).Sort(FlexCell.SortEnum.Ascending)
            Else
                Me.grdAnalysis.Column(5).Sort(FlexCell.SortEnum.Ascending)
            End If

            ' Compares the first 22 characters of the site name; on a match the grid stays filled
            ' but nothing is sent to the print document.
            If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
                MsgBox("You may not print from the demonstration version" & Chr(13) & "Contact Selbetor Software for further information", MsgBoxStyle.OkOnly)
            Else
                ' Portrait page with 40-unit margins and a three-column bold table: name, class or
                ' group, and destination.
                Me.cpd1.PageSettings.Landscape = False
                Me.cpd1.PageSettings.Margins.Left = 40
                Me.cpd1.PageSettings.Margins.Right = 40
                Me.cpd1.PageSettings.Margins.Top = 40
                Me.cpd1.PageSettings.Margins.Bottom = 40

                tbldest.Body.StyleTableCell.Font = New Font("Tahoma", 9, FontStyle.Bold)

                If tbldest.Columns.Count < 3 Then tbldest.Columns.AddSome(3)
                Me.cpd1.PageHeader.Height = 0.5
                Me.cpd1.PageFooter.Height = 0.5
                Me.cpd1.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageHeader.RenderText.Text = sSitename & "        Student destinations"
                Me.cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center

                Dim s_yeargroup As String
                Dim ypt As Integer

                ' List of year groups

                If sLevelsRequired <> "|" Then

                    'Header 

                    sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - 1)
                    ' The leading "|" was just dropped, so each pass takes the text before the
                    ' next "|" as the section name and then cuts it off. For example, "|10A|10B|"
                    ' becomes "10A|10B|", giving "10A" and then "10B" before InStr returns 0. The
                    ' all-students entry "All|" becomes "ll|" and yields a single pass whose name
                    ' is never compared.
                    ypt = InStr(sLevelsRequired, "|")
                    Do While ypt > 0
                        s_yeargroup = sLeft(sLevelsRequired, ypt - 1)
                        sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - ypt)
                        If Me.optFormat1.Checked = True Then
                            sHeadmessage = "Student destinations for class : " & s_yeargroup
                        ElseIf Me.optFormat4.Checked = True Then
                            sHeadmessage = "Student destinations for group : " & s_yeargroup
                        ElseIf Me.optFormat2.Checked = True Then
                            sHeadmessage = "Student destinations for year " & s_yeargroup
                        Else
                            sHeadmessage = "Student destinations"
                        End If

                        ' StartDoc runs for the first section and NewPage for each later one, so
                        ' every section starts on its own page of one document. bStarted later
                        ' decides whether EndDoc is needed.
                        If bStarted = False Then
                            cpd1.StartDoc()
                            bStarted = True
                        Else
                            cpd1.NewPage()
                        End If

                        iCount = 0

                        For iL = 1 To l

                            bFound = False

                            ' Each section rescans all l filled grid rows. Class and group
                            ' sections match on column 2, year sections on column 4, and the
                            ' all-students section takes every row. Because the grid is already
                            ' sorted, matched rows come out in sort-key order.
                            If Me.optFormat1.Checked = True Or Me.optFormat4.Checked = True Then
                                If Me.grdAnalysis.Cell(iL, 2).Text = s_yeargroup Then bFound = True
                            ElseIf Me.optFormat2.Checked = True Then
                                If Me.grdAnalysis.Cell(iL, 4).Text = s_yeargroup Then bFound = True
                            Else
                                bFound = True
                            End If

                            If bFound = True Then

                                tbldest.StyleTableCell.BackColor = System.Drawing.Color.White
                                With tbldest
                                    .Body.Rows.AddSome(1)


                                    ' The three column widths total 15.6 cm on the portrait page.
                                    .Columns(0).WidthStr = "5.2cm"
                                    .Columns(1).WidthStr = "4.2cm"
                                    .Columns(2).WidthStr = "6.2cm"

                                    .Body.Cell(.Body.Rows.Count - 1, 0).RenderText.Text = Me.grdAnalysis.Cell(iL, 0).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 1).RenderText.Text = Me.grdAnalysis.Cell(iL, 2).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 2).RenderText.Text = Me.grdAnalysis.Cell(iL, 3).Text

                                    iCount = iCount + 1

                                End With

                            End If

                        Next iL

                        ' Renders the section's table followed by a line giving the number of rows
                        ' it held.
                        cpd1.RenderBlock(tbldest)

                        cpd1.RenderBlockText(vbCr & "Students : " & iCount.ToString & vbCr)


                        ' Recomputing the position on the shortened list ends the loop once no "|"
                        ' remains. The rows are then cleared so the same table object starts empty
                        ' for the next section.
                        ypt = InStr(sLevelsRequired, "|")
                        tbldest.Body.Rows.Clear()

                    Loop

                    If bStarted = True Then
                        cpd1.EndDoc()
                    End If

                End If

            End If

            da.CloseConnection()


        Catch myerror As System.Data.OleDb.OleDbException
            ' OLE DB errors are rethrown as a plain Exception that carries the OLE DB message and
            ' that exception's inner exception; Finally still disposes the data object.
            Throw New System.Exception(myerror.Message, myerror.InnerException)

        Finally
            da.Dispose()
        End Try

        grd = Nothing

        ' The render table is emptied and disposed whether or not a document was produced.
        tbldest.Body.Rows.Clear()
        tbldest.Dispose()

    End Sub

    ''' <summary>
    ''' Produces the appointments report for a date range. The grid columns are: 0 student, 1 user,
    ''' 2 class, group or year, 3 date, 4 time, 5 purpose, 6 details, 7 sort key. Each appointment
    ''' inside the range triggers its own lookup in Students for year level and group.
    ''' </summary>
    Private Sub print_appointments()

        Dim bFound As Boolean
        Dim dStart As Date
        Dim dFinish As Date

        Dim l2 As Long
        Dim l3 As Long

        dStart = Me.dtp3.Value
        dFinish = Me.dtp4.Value


        ' The range check runs before any form state or the grid is touched, so a reversed range
        ' leaves the previous grid as it was. Equal start and finish days give 0 and pass.
        If DateDiff("d", dStart, dFinish) < 0 Then

            MsgBox("Invalid choice (Dates the wrong way round)" & Chr(13) _
                    & "Please reselect")
            Exit Sub
        End If

        ' Both bounds become yyyymmdd numbers so dates compare as integers; the format drops any
        ' time part from the pickers.
        l2 = Val(Format(dStart, "yyyyMMdd"))
        l3 = Val(Format(dFinish, "yyyyMMdd"))

        iPurpose = 5

        Dim iL As Integer
        Dim k As Long

        Dim sListoflevels As String
        Dim sLevelsRequired As String
        Dim sClass As String


        Dim date_per As String

        Dim l As Integer
        Dim iCount As Integer

        Dim sYearlevel As String


        Dim sQuery As String

        Dim da As WDABase
        Dim datatab As DataTable
        Dim datrow As DataRow

        Dim da3 As WDABase
        Dim datatab3 As DataTable

        Dim tblapp As RenderTable
        tblapp = New RenderTable(cpd1)

        Dim s_yeargroup As String
        Dim ypt As Integer
        Dim sGroup As String

        Me.TabControl1.SelectedIndex = 1
        sListoflevels = "|"
        sLevelsRequired = ""
        sClass = "|"
        bStarted = False

        ' Parses the selection the same way as the destinations report: group names for the group
        ' format, year labels mapped to "|n|" entries otherwise.
        If Me.optFormat4.Checked = True Then
            For iL = 0 To Me.lstYears.SelectedItems.Count - 1
                sQuery = Me.lstYears.SelectedItems(iL).ToString
                sClass = sClass & sQuery & "|"
            Next iL
            sListoflevels = "|7|8|9|10|11|12|13|14|"
        Else
            For iL = 0 To Me.lstYears.SelectedItems.Count - 1

                sQuery = Me.lstYears.SelectedItems(iL).ToString

                If sQuery = "Year 7" Then
                    sListoflevels = sListoflevels & "7|"
                ElseIf sQuery = "Year 8" Then
                    sListoflevels = sListoflevels & "8|"
                ElseIf sQuery = "Year 9" Then
                    sListoflevels = sListoflevels & "9|"
                ElseIf sQuery = "Year 10" Then
                    sListoflevels = sListoflevels & "10|"
                ElseIf sQuery = "Year 11" Then
                    sListoflevels = sListoflevels & "11|"
                ElseIf sQuery = "Year 12" Then
                    sListoflevels = sListoflevels & "12|"
                ElseIf sQuery = "Year 13" Then
                    sListoflevels = sListoflevels & "13|"
                ElseIf sQuery = "Year 14" Then
                    sListoflevels = sListoflevels & "14|"
                End If
            Next iL
        End If

        ' Section seeding follows the same rules as the destinations report, with class and group
        ' values gathered while appointments are read.
        If Me.optFormat3.Checked = True Then
            sLevelsRequired = "All|"
        ElseIf Me.optFormat2.Checked = True Then
            sLevelsRequired = sListoflevels
        Else
            sLevelsRequired = "|"
        End If

        ' Eight columns: seven printed fields plus the sort key.
        Dim grd As FlexCell.Grid = Me.grdAnalysis
        With grd
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 8
            .Rows = 1
        End With
        l = 0

        da = New WDABase
        da.OpenConnection()

        Try

            da.SQL = "Select [Appointment_date], [Appointment_time], [Student], [Student_ID], [Purpose], [Details], [User], [Class]" _
                    & " from [Appointments]"


            da.InitialiseCommand()
            da.InitialiseDataAdapter()
            datatab = New DataTable
            da.FillDataTable(datatab)
            If datatab.Rows.Count > 0 Then
                grd.Rows = datatab.Rows.Count + 1
                For iL = 0 To datatab.Rows.Count - 1
                    datrow = datatab.Rows(iL)
                    ' Appointment dates are read as text. A 10-character value is treated as day,
                    ' month and year in dd?mm?yyyy layout and reordered to yyyymmdd: the last four
                    ' characters, then characters 4 and 5, then the first two. Text of any other
                    ' length goes to Val unchanged.
                    date_per = "" & datrow(0)
                    If Len(date_per) = 10 Then
                        date_per = sRight(date_per, 4) & Mid(date_per, 4, 2) & sLeft(date_per, 2)
                    End If

                    ' Val reads the leading number of the text, which gives the integer compared
                    ' against the range.
                    k = Val(date_per)
                    ' Keeps appointments inside the inclusive range unless their Purpose field
                    ' evaluates to -999.
                    If k >= l2 And k <= l3 And Val("" & datrow(4)) <> -999 Then
                        sYearlevel = ""
                        sGroup = ""
                        ' Opens, uses and disposes a separate connection for each kept
                        ' appointment, so da3 is set only if at least one appointment fell in the
                        ' range.
                        da3 = New WDABase
                        da3.OpenConnection()
                        ' Student_ID passes through Val and CLng before it is placed in the
                        ' filter, so non-numeric text becomes 0. When no student row is found, the
                        ' year level and group both stay empty.
                        da3.SQL = "Select [Yearlevel],[Group] from [Students] where [ID] = " & CLng(Val("" & datrow(3)))
                        da3.InitialiseCommand()
                        da3.InitialiseDataAdapter()
                        datatab3 = New DataTable
                        da3.FillDataTable(datatab3)
                        If datatab3.Rows.Count > 0 Then
                            sYearlevel = "" & datatab3.Rows(0)(0)
                            sGroup = "" & datatab3.Rows(0)(1)
                        End If
                        datatab3.Dispose()
                        da3.CloseConnection()
                        da3.Dispose()
                        ' Uses the same filter as the destinations report, but with the looked-up
                        ' values. An appointment whose student was not found tests for "||", which
                        ' never occurs in a level list, so it is dropped.
                        If (Me.optFormat4.Checked = True And InStr(sClass, "|" & sGroup & "|") > 0 _
                                Or Me.optFormat4.Checked = False) _
                                AndAlso InStr(sListoflevels, "|" & sYearlevel & "|") > 0 Then
                            l = l + 1
                            Me.grdAnalysis.Cell(l, 0).Text = "" & datrow(2).ToString
                            Me.grdAnalysis.Cell(l, 1).Text = "" & datrow(6).ToString
                            ' Column 2 holds the section value. For the class and all-students
                            ' formats it is the class stored on the appointment; for the group
                            ' format, the group from Students; for the year format, the year
                            ' level.
                            If Me.optFormat1.Checked = True Then
                                If InStr(sLevelsRequired, "|" & datrow(7).ToString & "|") = 0 Then
                                    sLevelsRequired = sLevelsRequired & datrow(7).ToString & "|"
                                End If
                                Me.grdAnalysis.Cell(l, 2).Text = "" & datrow(7).ToString
                            ElseIf Me.optFormat4.Checked = True Then
                                If InStr(sLevelsRequired, "|" & sGroup & "|") = 0 Then
                                    sLevelsRequired = sLevelsRequired & sGroup & "|"
                                End If
                                Me.grdAnalysis.Cell(l, 2).Text = "" & sGroup
                            ElseIf Me.optFormat2.Checked = True Then
                                Me.grdAnalysis.Cell(l, 2).Text = sYearlevel
                            Else
                                Me.grdAnalysis.Cell(l, 2).Text = "" & datrow(7).ToString
                            End If

                            Me.grdAnalysis.Cell(l, 3).Text = "" & datrow(0).ToString
                            Me.grdAnalysis.Cell(l, 4).Text = "" & datrow(1).ToString
                            Me.grdAnalysis.Cell(l, 5).Text = "" & datrow(4).ToString
                            Me.grdAnalysis.Cell(l, 6).Text = "" & datrow(5).ToString
                            ' With the first appointments option the key orders by user, then
                            ' date, then student; otherwise by student, then date, then user. When
                            ' the stored date had 10 characters, date_per is yyyymmdd text, so
                            ' those keys sort in date order within one user or student.
                            If Me.optApptments1.Checked = True Then
                                Me.grdAnalysis.Cell(l, 7).Text = "" & datrow(6).ToString & date_per & datrow(2).ToString
                            Else
                                Me.grdAnalysis.Cell(l, 7).Text = "" & datrow(2).ToString & date_per & datrow(6).ToString
                            End If
                        End If
                    End If
                Next iL
                ' Only the l rows filled are sorted and printed.
                grd.Rows = l + 1
            End If
            da.Dispose()

            ' Unlike the destinations report, every format sorts on the key column.
            Me.grdAnalysis.Column(7).Sort(FlexCell.SortEnum.Ascending)

            If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
                MsgBox("You may not print from the demonstration version" & Chr(13) & "Contact Selbetor Software for further information", MsgBoxStyle.OkOnly)
            Else
                ' Landscape page with the same margins and font, and a seven-column table.
                Me.cpd1.PageSettings.Landscape = True
                Me.cpd1.PageSettings.Margins.Left = 40
                Me.cpd1.PageSettings.Margins.Right = 40
                Me.cpd1.PageSettings.Margins.Top = 40
                Me.cpd1.PageSettings.Margins.Bottom = 40

                tblapp.Body.StyleTableCell.Font = New Font("Tahoma", 9, FontStyle.Bold)

                If tblapp.Columns.Count < 7 Then tblapp.Columns.AddSome(7)
                Me.cpd1.PageHeader.Height = 0.5
                Me.cpd1.PageFooter.Height = 0.5
                Me.cpd1.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageHeader.RenderText.Text = sSitename & "        Student appointments"
                Me.cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
                Me.cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center


                ' List of year groups

                If sLevelsRequired <> "|" Then

                    'Header 

                    sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - 1)
                    ' Walks the section list exactly as the destinations report does, one page per
                    ' section.
                    ypt = InStr(sLevelsRequired, "|")
                    Do While ypt > 0
                        s_yeargroup = sLeft(sLevelsRequired, ypt - 1)
                        sLevelsRequired = sRight(sLevelsRequired, Len(sLevelsRequired) - ypt)
                        If Me.optFormat1.Checked = True Then
                            sHeadmessage = "Student appointments for class : " & s_yeargroup
                        ElseIf Me.optFormat4.Checked = True Then
                            sHeadmessage = "Student appointments for group : " & s_yeargroup
                        ElseIf Me.optFormat2.Checked = True Then
                            sHeadmessage = "Student appointments for year " & s_yeargroup
                        Else
                            sHeadmessage = "Student appointments"
                        End If

                        If bStarted = False Then
                            cpd1.StartDoc()
                            bStarted = True
                        Else
                            cpd1.NewPage()
                        End If

                        iCount = 0

                        For iL = 1 To l

                            bFound = False

                            ' Column 2 holds the section value in every format here, so class,
                            ' group and year sections all compare against it.
                            If Me.optFormat1.Checked = True Or Me.optFormat4.Checked = True Then
                                If Me.grdAnalysis.Cell(iL, 2).Text = s_yeargroup Then bFound = True
                            ElseIf Me.optFormat2.Checked = True Then
                                If Me.grdAnalysis.Cell(iL, 2).Text = s_yeargroup Then bFound = True
                            Else
                                bFound = True
                            End If

                            If bFound = True Then

                                tblapp.StyleTableCell.BackColor = System.Drawing.Color.White
                                With tblapp
                                    .Body.Rows.AddSome(1)


                                    ' The seven column widths total 26.2 cm across the landscape
                                    ' page.
                                    .Columns(0).WidthStr = "4.7cm"
                                    .Columns(1).WidthStr = "3.7cm"
                                    .Columns(2).WidthStr = "1.2cm"
                                    .Columns(3).WidthStr = "2.6cm"
                                    .Columns(4).WidthStr = "2.0cm"
                                    .Columns(5).WidthStr = "3.0cm"
                                    .Columns(6).WidthStr = "9.0cm"

                                    .Body.Cell(.Body.Rows.Count - 1, 0).RenderText.Text = Me.grdAnalysis.Cell(iL, 0).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 1).RenderText.Text = Me.grdAnalysis.Cell(iL, 1).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 2).RenderText.Text = Me.grdAnalysis.Cell(iL, 2).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 3).RenderText.Text = Me.grdAnalysis.Cell(iL, 3).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 4).RenderText.Text = Me.grdAnalysis.Cell(iL, 4).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 5).RenderText.Text = Me.grdAnalysis.Cell(iL, 5).Text
                                    .Body.Cell(.Body.Rows.Count - 1, 6).RenderText.Text = Me.grdAnalysis.Cell(iL, 6).Text
                                    iCount = iCount + 1

                                End With

                            End If

                        Next iL

                        cpd1.RenderBlock(tblapp)

                        ' The count is the number of appointment rows in the section, so a student
                        ' with several appointments is counted once per appointment.
                        cpd1.RenderBlockText(vbCr & "Students : " & iCount.ToString & vbCr)


                        ypt = InStr(sLevelsRequired, "|")
                        tblapp.Body.Rows.Clear()

                    Loop

                    If bStarted = True Then
                        cpd1.EndDoc()
                    End If
                End If


            End If



            da.CloseConnection()

        Catch myerror As System.Data.OleDb.OleDbException

            ' Rethrows OLE DB errors the same way as the destinations report; Finally disposes da
            ' and, if any lookup ran, da3.
            Throw New System.Exception(myerror.Message, myerror.InnerException)

        Finally
            da.Dispose()
            If da3 IsNot Nothing Then da3.Dispose()
        End Try

        grd = Nothing

        ' Empties and disposes the render table after the document is finished or skipped.
        tblapp.Body.Rows.Clear()
        tblapp.Dispose()

    End Sub

#End Region

End Class
