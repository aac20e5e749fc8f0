' Builds and prints a landscape report counting one advisor's or all advisors' appointments in a
' chosen date range by student year level, ethnic group and gender. Every appointment row is read
' and then filtered in code by date and student ID, with back-to-back repeats skipped. A second
' query per appointment fetches the student's year level, gender and ethnicity. The counts are
' kept as cell text in grdAnalysis, where rows 2 to 9 hold Years 7 to 14 and row 10 the totals.
' That grid is then copied cell by cell into a render table beneath a header table of group names
' and sent to cpd1.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports C1.C1PrintDocument

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

#Region " Code inserted by prefs_Appointment_stuff.frmFIPrefs"

    Private Sub Print_appointments_analysis_gender()
        'Analysis of appointments grouped by gender and ethnicity
        Dim i As Integer
        Dim iCol As Integer
        Dim sYear As String
        Dim sGender As String
        Dim sDate As String
        Dim sEthnicity As String
        Dim iColumn As Integer
        Dim iYear As Integer
        Dim iGender As Integer
        ' dtp1 gives the start of the range and dtp2 the end; both ends are inclusive in the
        ' filter below.
        Dim dStart As Date = dtp1.Value
        Dim dEnd As Date = dtp2.Value
        Dim lStartdate, lEnddate, lApptDate As Long
        Dim table As DataTable
        Dim datarow As DataRow
        Dim incount As Integer


        TabControl1.SelectedIndex = 1
        ' check dates
        If DateDiff("d", dStart, dEnd) < 0 Then
            ' An end date before the start date stops the report before anything is counted or
            ' printed.
            MsgBox("Invalid choice (Dates the wrong way round)" & vbCr & "Please reselect")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ' no heading block on a new page: this report has its own
        iPurpose = 0
        setup_grdanalysis(0)
        ' Row labels go in column 0: i - 5 puts Year 7 in row 2 and Year 14 in row 9, and row 10
        ' collects totals across all years.
        grdAnalysis.Rows = 11
        For i = 7 To 14
            If i < 10 Then
                grdAnalysis.Cell(i - 5, 0).Text = "Year " & i.ToString
            Else
                grdAnalysis.Cell(i - 5, 0).Text = "Year" & i.ToString
            End If
        Next
        grdAnalysis.Cell(10, 0).Text = "Totals"
        ' Dates become yyyyMMdd integers, whose numeric order matches calendar order, so range
        ' checks are plain integer comparisons.
        lStartdate = CLng(Val(Format(dStart, "yyyyMMdd")))
        lEnddate = CLng(Val(Format(dEnd, "yyyyMMdd")))

        Dim DA As New WDABase
        DA.OpenConnection()
        incount = 0
        'now find all the appointments in the specified date range
        Try
            If (cmbUsers.Text = "All advisors") Then
                ' All appointments are fetched whatever their date; the date filter is applied per
                ' row below. Sorting by date, student and ID puts repeated bookings next to each
                ' other, which the duplicate check relies on.
                DA.SQL = "Select * from [Appointments] order by [Appointment_Date], [Student], [Student_ID]"
            Else
                ' The advisor name passes through twinapostrophes before it goes inside the quoted
                ' SQL literal.
                DA.SQL = "Select * from [Appointments] where [User] = '" & twinapostrophes(cmbUsers.Text) & "' order by [Appointment_Date], [Student], [Student_ID]"
            End If
            DA.InitialiseCommand()
            DA.InitialiseDataAdapter()
            table = New DataTable
            DA.FillDataTable(table)

            ' Holds the date, column 3 and column 4 of the last in-range row, so only a repeat
            ' directly after its twin is skipped.
            Dim sLast As String = ""

            If table.Rows.Count > 0 Then
                For i = 0 To table.Rows.Count - 1 'ie every appointment between the approriate dates
                    datarow = table.Rows(i)
                    sDate = CType(datarow(1), String)

                    ' A 10-character date is taken as day/month/year text and reordered into
                    ' yyyyMMdd; any other length goes to Val unchanged.
                    If Len(sDate) = 10 Then
                        sDate = sRight(sDate, 4) & Mid$(sDate, 4, 2) & sLeft(sDate, 2)
                    End If
                    lApptDate = CLng(Val(sDate))


                    ' must be in range

                    If ((lApptDate >= lStartdate) And (lApptDate <= lEnddate) And (datarow(4) <> -999)) Then
                        ' Rows reaching this point lie in range and do not have -999 in column 4.
                        If (datarow(1) & datarow(3) & datarow(4)) <> sLast Then
                            ' we have something that is within the time range
                            ' Do we want to ignore duplicate appointments? test on student name
                            sLast = datarow(1) & datarow(3) & datarow(4)
                            ' Negative values in column 4 are counted only in column 19 of the
                            ' totals row, with no year, gender or ethnicity breakdown.
                            If Val("" & datarow(4)) < 0 Then  ' then treat as "too hard"
                                iColumn = 19 '"Too hard basket"
                                iYear = 10 '"Totals" row
                                grdAnalysis.Cell(iYear, iColumn).Text = (Val(grdAnalysis.Cell(iYear, iColumn).Text) + 1).ToString
                            Else    ' treat the student pertinent to the appointment
                                ' Get student details
                                Dim DAS As WDABase
                                ' A separate connection is opened for each counted appointment and
                                ' disposed once that student's lookup is done.
                                DAS = New WDABase
                                DAS.OpenConnection()
                                ' Column 4 is placed into the query unquoted, as a numeric student
                                ' ID.
                                DAS.SQL = "Select [Yearlevel], [Gender], [Ethnicity] from [Students] where [ID] = " & datarow(4)
                                DAS.InitialiseCommand()
                                DAS.InitialiseDataAdapter()
                                Dim tableApp As DataTable
                                tableApp = New DataTable

                                DAS.FillDataTable(tableApp)
                                ' When no student matches the ID, the appointment is not counted
                                ' anywhere.
                                If tableApp.Rows.Count > 0 Then
                                    sYear = "" & tableApp.Rows(0)(0) ' yearlevel
                                    sGender = "" & tableApp.Rows(0)(1) 'gender 
                                    sEthnicity = get_ethnicity("" & tableApp.Rows(0)(2))
                                    ' Year level minus 5 gives the grid row. A blank year gives
                                    ' Val 0, so the row is -5 and the appointment goes to column
                                    ' 19 of the totals row.
                                    iYear = CInt(Val(sYear) - 5)
                                    If iYear < 2 Or iYear > 9 Then
                                        ' No year, or one outside 7 to 14: a non-student, in the totals row.
                                        grdAnalysis.Cell(10, 19).Text = (Val(grdAnalysis.Cell(10, 19).Text) + 1).ToString
                                    Else
                                        'sEthnicity
                                        Select Case sEthnicity
                                            ' Each group owns three columns: male, female, then
                                            ' group total. European uses 1 to 3, Maori 4 to 6,
                                            ' Pasifika 7 to 9, Asian 10 to 12 and anything else 13
                                            ' to 15.
                                            Case "European"
                                                iColumn = 1
                                            Case "Maori"
                                                iColumn = 4
                                            Case "Pasifika"
                                                iColumn = 7
                                            Case "Asian"
                                                iColumn = 10
                                            Case Else
                                                iColumn = 13
                                        End Select
                                        'gender
                                        Select Case sGender
                                            ' Only "M" or "Male" count as male; any other gender
                                            ' text, blank included, lands in the female column.
                                            Case "M", "Male"
                                                iGender = 0 '"Male"
                                            Case Else
                                                iGender = 1 ' female 
                                        End Select
                                        ' Only appointments placed in a year row raise incount. A
                                        ' range holding only column-19 entries is therefore still
                                        ' reported as empty.
                                        incount = incount + 1
                                        ' Example: a Year 9 Maori student coded F gives row 4,
                                        ' iColumn 4 and iGender 1. The cells raised are (4,5),
                                        ' (4,6), (4,17) and (4,18), then the same columns in row
                                        ' 10. Columns 16 and 17 are male and female across all
                                        ' groups, and 18 is the row total.
                                        grdAnalysis.Cell(iYear, iColumn + iGender).Text = (Val(grdAnalysis.Cell(iYear, iColumn + iGender).Text) + 1).ToString
                                        grdAnalysis.Cell(iYear, iColumn + 2).Text = (Val(grdAnalysis.Cell(iYear, iColumn + 2).Text) + 1).ToString
                                        grdAnalysis.Cell(iYear, 16 + iGender).Text = (Val(grdAnalysis.Cell(iYear, 16 + iGender).Text) + 1).ToString
                                        'column eighteen  -> totals
                                        grdAnalysis.Cell(iYear, 18).Text = (Val(grdAnalysis.Cell(iYear, 18).Text) + 1).ToString
                                        ' totals accross all years
                                        grdAnalysis.Cell(10, iColumn + iGender).Text = (Val(grdAnalysis.Cell(10, iColumn + iGender).Text) + 1).ToString
                                        grdAnalysis.Cell(10, iColumn + 2).Text = (Val(grdAnalysis.Cell(10, iColumn + 2).Text) + 1).ToString
                                        grdAnalysis.Cell(10, 16 + iGender).Text = (Val(grdAnalysis.Cell(10, 16 + iGender).Text) + 1).ToString
                                        grdAnalysis.Cell(10, 18).Text = (Val(grdAnalysis.Cell(10, 18).Text) + 1).ToString
                                    End If
                                End If
                                DAS.Dispose()
                            End If
                        End If
                    End If

                Next i
            End If

        Catch ex As OleDbException

            ' The database error is rethrown as a general Exception carrying its message and inner
            ' exception, so the printing steps below do not run.
            Throw New System.Exception(ex.Message, ex.InnerException)

        Finally
            ' The main connection is disposed whether or not the query or counting failed.
            DA.Dispose()
        End Try

        If incount = 0 Then
            ' With nothing counted, an empty document is started and ended on cpd1, the cursor is
            ' restored and nothing is printed.
            MsgBox("No appointments were found within the requested period")
            cpd1.StartDoc()
            System.Windows.Forms.Application.DoEvents()
            cpd1.EndDoc()
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If


        ' When the site name starts with the demonstration prefix, printing is refused after the
        ' grid has already been filled.
        If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
            MsgBox("You may not print from the demonstration version" & vbCr & "Contact Selbetor Software for further information")
        Else
            'set out the clinic pageheader for this report
            cpd1.PageSettings.Landscape = True
            cpd1.PageSettings.Margins.Left = 40
            cpd1.PageSettings.Margins.Right = 40
            cpd1.PageSettings.Margins.Top = 40
            cpd1.PageSettings.Margins.Bottom = 40

            cpd1.PageHeader.Height = 0.5
            cpd1.PageFooter.Height = 0.5
            cpd1.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
            cpd1.PageHeader.RenderText.Text = sSitename & "        Appointments Analysis by Gender/Ethnicity"
            cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Left
            cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center
            cpd1.PageFooter.RenderText.Text = "Between " & Format(dStart, "dd/MM/yyyy") & " and " & Format(dEnd, "dd/MM/yyyy") & " for " & cmbUsers.Text

            ' The header table's widths line up with the grid table. Column 0 is 1.4cm, and each
            ' 4.2cm column spans three 1.4cm grid columns, so each group name sits above its male,
            ' female and total columns. "Totals" sits over 16 to 18, and the 1.6cm last column
            ' sits over column 19.
            Dim rtab1 As New RenderTable(cpd1)  ' main table
            rtab1.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
            rtab1.Columns.AddSome(8)
            rtab1.Body.Rows.AddSome(1)
            rtab1.Body.Rows(0).HeightStr = "0.6cm"
            rtab1.Columns(0).WidthStr = "1.4cm"
            For i = 1 To 6
                rtab1.Columns(i).WidthStr = "4.2cm"
                rtab1.StyleTableCell.BackColor = Color.PaleGoldenrod
            Next
            rtab1.Columns(7).WidthStr = "1.6cm"
            rtab1.Body.Cell(0, 1).RenderText.Text = "European"
            rtab1.Body.Cell(0, 2).RenderText.Text = "Maori"
            rtab1.Body.Cell(0, 3).RenderText.Text = "Pasifika"
            rtab1.Body.Cell(0, 4).RenderText.Text = "Asian"
            rtab1.Body.Cell(0, 5).RenderText.Text = "Other"
            rtab1.Body.Cell(0, 6).RenderText.Text = "Totals"
            rtab1.Body.Cell(0, 7).RenderText.Text = "Other"

            Dim rtabX As New RenderTable(cpd1)  ' for the appts grid
            ' Ten rows by twenty columns, matching grid rows 1 to 10 and columns 0 to 19.
            rtabX.Body.Rows.AddSome(10)
            rtabX.Columns.AddSome(20)
            rtabX.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
            For i = 1 To 9
                rtabX.Body.Rows(i).HeightStr = "0.6cm"
            Next
            For i = 0 To 18
                rtabX.Columns(i).WidthStr = "1.4cm"
            Next
            rtabX.Columns(19).WidthStr = "1.6cm"

            For i = 0 To 9
                rtabX.Body.Cell(i, 0).Style.BackColor = Color.PaleGoldenrod
            Next

            For i = 0 To 9
                For iCol = 0 To 19
                    ' Grid row i + 1 goes into table row i, so grid row 0 is not printed.
                    rtabX.Body.Cell(i, iCol).RenderText.Text = grdAnalysis.Cell(i + 1, iCol).Text
                Next
            Next

            ' Any document still being generated is closed so StartDoc begins a fresh one.
            If cpd1.IsGenerating Then
                cpd1.EndDoc()
            End If
            cpd1.StartDoc()
            cpd1.RenderBlockText("Analysis of appointments with " & cmbUsers.Text & " between " & Format(dStart, "dd/MM/yyyy") & " and " & Format(dEnd, "dd/MM/yyyy"))
            cpd1.RenderBlockText(" ")
            cpd1.RenderBlock(rtab1)
            cpd1.RenderBlock(rtabX)
            cpd1.RenderBlockText(" " & vbCrLf)
            cpd1.EndDoc()

        End If
        ' The cursor is restored on both the printed and the demonstration paths.
        Me.Cursor = Cursors.Arrow


    End Sub


#End Region

End Class
