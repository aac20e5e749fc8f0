' Builds and prints a landscape report that counts student event attendances for each year level
' and event, split by ethnicity group and gender. The years picked in lstYears2 first seed
' grdAnalysis through fill_years with one row per year and configured event, keyed by the year
' number in front of the event name. Student records are then read from the Students table, and
' each student's Events text is parsed so that the matching grid rows have their counters raised.
' The grid is then sorted and copied into a C1 print table with a totals row, one page for each
' selected year and one more for "All" when more than one year was picked. fill_years2 seeds five
' fixed assessment rows in the same key format.
Option Explicit On 
Imports System.data.OleDb
Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses the form's iPurpose, bStarted, sYear, sHeadmessage and sSitename rather than locals, so
    ''' their values are shared with the rest of the class.
    ''' </summary>
    Private Sub print_Events()
        Dim iCount As Integer
        Dim sName As String
        Dim iRow As Integer
        Dim iCol As Integer
        Dim iGridRow As Integer
        ' One running total per grid column, indices 0 to 18; index 0 is the label column and is
        ' never summed.
        Dim iTotal(18) As Integer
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

        iPurpose = 6
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        x = 0
        ' sYears becomes a "|"-delimited list that opens and closes with "|", e.g. Year 7 plus
        ' Year 10 gives "|7|10|", so an InStr test for "|" & year & "|" cannot let "1" match "10".
        sYears = "|"
        Me.cpd1.PageSettings.Landscape = True
        Me.cpd1.PageSettings.Margins.Left = 40
        Me.cpd1.PageSettings.Margins.Right = 40
        Me.cpd1.PageSettings.Margins.Top = 40
        Me.cpd1.PageSettings.Margins.Bottom = 40

        Me.cpd1.PageHeader.Height = 0.5
        Me.cpd1.PageFooter.Height = 0.5
        Me.cpd1.PageHeader.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
        Me.cpd1.PageHeader.RenderText.Text = sSitename & "        Events attended"
        Me.cpd1.PageFooter.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
        Me.cpd1.PageFooter.RenderText.Style.TextAlignVert = C1.C1PrintDocument.AlignVertEnum.Center
        Me.cpd1.PageFooter.RenderText.Text = "Date of printing : " & Format$(Date.Today, "dd/MM/yyyy")

        ' Later loops start at grid row 2 and leave rows 0 and 1 alone.
        setup_grdanalysis(0)
        bStarted = False
        iCol = 0

        Me.TabControl1.SelectedIndex = 1
        ' Each recognised entry adds its number to sYears, counts one more year in x and appends
        ' that year's event rows; any other text adds nothing.
        For iCount = 0 To Me.lstYears2.SelectedItems.Count - 1
            sLine = Me.lstYears2.SelectedItems(iCount).ToString
            Select Case sLine
                Case "Year 7"
                    sYears &= "7" & "|"
                    x += 1
                    Call fill_years("7")
                Case "Year 8"
                    sYears &= "8" & "|"
                    x += 1
                    Call fill_years("8")
                Case "Year 9"
                    sYears &= "9" & "|"
                    x += 1
                    Call fill_years("9")
                Case "Year 10"
                    sYears &= "10" & "|"
                    x += 1
                    Call fill_years("10")
                Case "Year 11"
                    sYears &= "11" & "|"
                    x += 1
                    Call fill_years("11")
                Case "Year 12"
                    sYears &= "12" & "|"
                    x += 1
                    Call fill_years("12")
                Case "Year 13"
                    sYears &= "13" & "|"
                    x += 1
                    Call fill_years("13")
                Case "Year 14"
                    sYears &= "14" & "|"
                    x += 1
                    Call fill_years("14")
            End Select
        Next
        ' "All" becomes an extra print pass only when two or more years were chosen, and it goes
        ' last so the combined table prints after the single years.
        If x > 1 Then
            sYears &= "All" & "|"
        End If

        With grdAnalysis
            GenConnection = New WDABase
            GenConnection.OpenConnection()

            Try
                sTitle = "Analysis of student attendances at events "

                GenConnection.SQL = "Select [Yearlevel], [Gender], [Ethnicity], [Events] from [Students] order by [Family name]"
                GenConnection.InitialiseCommand()
                GenConnection.InitialiseDataAdapter()

                dtStudents = New DataTable
                GenConnection.FillDataTable(dtStudents)

                If dtStudents.Rows.Count > 0 Then

                    For iCount = 0 To dtStudents.Rows.Count - 1
                        oStudent = dtStudents.Rows(iCount).ItemArray
                        iCol = 0
                        iRow = 0
                        sName = ""
                        ' Students whose Yearlevel is not among the selected years are skipped
                        ' entirely.
                        If InStr(sYears, "|" & oStudent(0).ToString & "|") > 0 Then
                            sYear = ""
                            sLine = ""
                            sLine = "" & oStudent(3)
                            ' The first letter of the ethnicity picks group 0 to 4 for E, M, P, A
                            ' and O; any other letter stays in group 0 because iCol was reset to 0
                            ' above.
                            sText = get_ethnicity("" & oStudent(2))
                            sText = sLeft(sText, 1)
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
                            ' The added space stops an empty gender from giving an empty string,
                            ' and anything not starting with "M" counts in the second gender slot.
                            If sLeft("" & oStudent(1) & " ", 1) = "M" Then
                                iRow = 0
                            Else
                                iRow = 1
                            End If

                            ' Events holds "~"-terminated entries, and text after the last "~" is
                            ' never read. An entry counts only if its first field equals the
                            ' student's year and its third field is followed by "|". For example,
                            ' "9|x|Camp|..." for a Year 9 student gives the key "9Camp".
                            iPos = InStr(sLine, "~")
                            Do While iPos > 0

                                sName = sLeft(sLine, iPos - 1)
                                sLine = sRight(sLine, Len(sLine) - iPos)

                                iPos = InStr(sName, "|")
                                If iPos > 0 Then
                                    If "" & oStudent(0) = sLeft(sName, iPos - 1) Then
                                        sYear = "" & oStudent(0)
                                        sName = sRight(sName, Len(sName) - iPos)
                                        iPos = InStr(sName, "|")
                                        If iPos > 0 Then
                                            sName = sRight(sName, Len(sName) - iPos)
                                            iPos = InStr(sName, "|")
                                            If iPos > 0 Then
                                                sText = sYear & sLeft(sName, iPos - 1)
                                                iGridRow = 0
                                                ' x is reused here as a row index, since the year
                                                ' count has already been used. Only rows 2 onward
                                                ' are searched, the first match wins, and an entry
                                                ' with no matching row is ignored.
                                                For x = 2 To .Rows - 1
                                                    If .Cell(x, 0).Text = sText Then
                                                        iGridRow = x
                                                        Exit For
                                                    End If
                                                Next
                                                If iGridRow > 0 Then
                                                    ' Columns 1 to 15 form five triples, one per
                                                    ' ethnicity group: two gender slots, then the
                                                    ' group's combined count. Columns 16 and 17 are
                                                    ' gender totals and 18 is the overall count. For
                                                    ' example, group M with a non-"M" gender raises
                                                    ' columns 5, 6, 17 and 18 by one each. Val reads a
                                                    ' blank cell as 0.
                                                    n = 3 * iCol + iRow + 1
                                                    grdAnalysis.Cell(iGridRow, n).Text = (Val("" & grdAnalysis.Cell(iGridRow, n).Text) + 1).ToString '(1) total number of events

                                                    n = 3 * iCol + 3
                                                    grdAnalysis.Cell(iGridRow, n).Text = (Val("" & grdAnalysis.Cell(iGridRow, n).Text) + 1).ToString '(1) number students attending some events

                                                    n = 15 + iRow + 1
                                                    grdAnalysis.Cell(iGridRow, n).Text = (Val("" & grdAnalysis.Cell(iGridRow, n).Text) + 1).ToString '(1) number of boys/girls events

                                                    n = 18
                                                    grdAnalysis.Cell(iGridRow, n).Text = (Val("" & grdAnalysis.Cell(iGridRow, n).Text) + 1).ToString '(1) number of students attending events

                                                End If

                                            End If
                                        End If
                                    End If
                                End If

                                iPos = InStr(sLine, "~")

                            Loop


                        End If
                    Next


                End If

                GenConnection.Dispose()
                ' Sorting column 0 orders rows by their year-prefixed keys as text before they are
                ' printed.
                grdAnalysis.Column(0).Sort(FlexCell.SortEnum.Ascending)

                ' For the demonstration site name the grid is still filled, but nothing is
                ' printed.
                If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
                    MsgBox("You may not print from the demonstration version" & vbCr & "Contact Selbetor Software for further information")
                Else
                    If Not sYear = "|" Then
                        ' Dropping the leading "|" lets each pass take the text before the next
                        ' "|", so "|7|10|All|" yields 7, then 10, then All.
                        sLine = sRight(sYears, Len(sYears) - 1)
                        iPos = InStr(sLine, "|")
                        Do While iPos > 0

                            sYear = sLeft(sLine, iPos - 1)
                            sLine = sRight(sLine, Len(sLine) - iPos)
                            sHeadmessage = sTitle & " for Year " & sYear
                            ' The first pass starts the document and later passes start a new
                            ' page, so each year gets its own page.
                            If bStarted = False Then
                                Me.cpd1.StartDoc()
                                bStarted = True
                            Else
                                Me.cpd1.NewPage()
                            End If
                            ' Totals are reset on every pass, so each Totals row covers only its
                            ' own table.
                            iTotal = New Integer() {0, 0, 0, 0, 0, _
                                                0, 0, 0, 0, 0, _
                                                0, 0, 0, 0, 0, _
                                                0, 0, 0, 0}

                            rowtable = New C1.C1PrintDocument.RenderTable(Me.cpd1)
                            rowtable.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Regular)
                            ' The 19 columns match grid columns 0 to 18: one wide label column and
                            ' 18 narrow count columns.
                            rowtable.Columns.AddSome(19)
                            rowtable.Columns(0).WidthStr = "5.6cm"
                            For iCol = 1 To 18
                                rowtable.Columns(iCol).WidthStr = "1.15cm"
                                rowtable.StyleTableCell.BackColor = Color.White
                            Next
                            rowtable.StyleTableCell.BackColor = Color.White
                            rowtable.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)

                            ' The loop runs one past the last grid row, and that extra pass (iRow
                            ' = .Rows) emits the totals row.
                            For iRow = 2 To .Rows
                                If iRow < .Rows Then
                                    ' A row belongs to this pass when its key starts with the year
                                    ' text; the "All" pass takes every row.
                                    If sLeft(.Cell(iRow, 0).Text, Len(sYear)) = sYear Or sYear = "All" Then
                                        rowtable.Body.Rows.AddSome(1)
                                        For iCol = 0 To 18
                                            If iRow < .Rows Then
                                                ' A blank grid cell leaves the table cell blank and
                                                ' adds nothing to the totals.
                                                If Not grdAnalysis.Cell(iRow, iCol).Text = "" Then


                                                    ' The year prefix is stripped from the label. In the
                                                    ' "All" pass one character is removed for years 7 to
                                                    ' 9 and two otherwise, so "10Camp" prints as "Camp".
                                                    If iCol = 0 Then
                                                        sName = grdAnalysis.Cell(iRow, iCol).Text

                                                        If Not sYear = "All" Then
                                                            sName = sRight(sName, Len(sName) - Len(sYear))
                                                        Else
                                                            If sLeft(sName, 1) = "7" Or sLeft(sName, 1) = "8" Or sLeft(sName, 1) = "9" Then
                                                                sName = sRight(sName, Len(sName) - 1)

                                                            Else
                                                                sName = sRight(sName, Len(sName) - 2)

                                                            End If
                                                        End If

                                                        rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, iCol).RenderText.Text = sName
                                                    Else
                                                        rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, iCol).RenderText.Text = grdAnalysis.Cell(iRow, iCol).Text
                                                        iTotal(iCol) += Val(grdAnalysis.Cell(iRow, iCol).Text)
                                                    End If


                                                End If
                                            End If
                                        Next
                                    End If
                                Else
                                    rowtable.Body.Rows.AddSome(1)
                                    For iCol = 0 To 18
                                        If iCol = 0 Then
                                            rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, iCol).RenderText.Text = "Totals"
                                        Else
                                            ' A zero total prints blank, in the same way as blank
                                            ' count cells.
                                            If iTotal(iCol) > 0 Then
                                                rowtable.Body.Cell(rowtable.Body.Rows.Count - 1, iCol).RenderText.Text = "" & iTotal(iCol).ToString
                                            End If
                                        End If
                                    Next

                                End If
                            Next

                            Me.cpd1.RenderBlock(rowtable)
                            Me.cpd1.RenderBlockText(" " & vbCrLf)
                            ' Looks for the next year token; the loop ends when none are left.
                            iPos = InStr(sLine, "|")


                            rowtable.Body.Rows.Clear()
                            rowtable.Dispose()
                        Loop
                        If bStarted = True Then
                            Me.cpd1.EndDoc()
                        End If
                    End If
                End If

                ' Errors raised while closing are swallowed so they cannot replace the outcome of
                ' the work above.
                Try
                    GenConnection.CloseConnection()
                Catch

                End Try
            Catch myException As OleDbException
                ' OleDb errors are rethrown as a plain Exception carrying the message and that
                ' exception's InnerException.
                Throw New Exception(myException.Message, myException.InnerException)
            Finally
                ' The connection is disposed whether or not an error occurred.
                GenConnection.Dispose()
            End Try

        End With

        ' Reached only when no exception leaves the Try, so an error skips restoring the cursor
        ' here.
        System.Windows.Forms.Cursor.Current = Cursors.Arrow

    End Sub
    ''' <summary>
    ''' Appends one grid row per "|"-terminated name in the "Events" default, keyed as year plus
    ''' name. For example, "8" with "Camp|Sports|" gives "8Camp" and "8Sports". An empty setting, or
    ''' text after the last "|", adds no rows. print_Events matches student entries against these
    ''' keys.
    ''' </summary>
    Private Sub fill_years(ByVal sYear As String)
        Dim iPos As Integer
        Dim sLine As String
        Dim sText As String

        sLine = get_default("Events")
        If Not sLine = "" Then
            iPos = InStr(sLine, "|")
            Do While iPos > 0
                Me.grdAnalysis.Rows += 1
                sText = sYear & sLeft(sLine, iPos - 1)
                Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 0).Text = sText

                sLine = sRight(sLine, Len(sLine) - iPos)
                iPos = InStr(sLine, "|")
            Loop

        End If

    End Sub
    ''' <summary>
    ''' Adds five rows at once and labels them relative to the new row count, so they fill the last
    ''' five rows in the order shown, each prefixed with sYear just like the fill_years keys.
    ''' </summary>
    Private Sub fill_years2(ByVal sYear As String)
        Me.grdAnalysis.Rows += 5
        Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 5, 0).Text = sYear & "Level 1 Numeracy"
        Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 4, 0).Text = sYear & "Level 1 Literacy"
        Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 3, 0).Text = sYear & "UE Numeracy"
        Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 2, 0).Text = sYear & "Level 2 Reading"
        Me.grdAnalysis.Cell(Me.grdAnalysis.Rows - 1, 0).Text = sYear & "Level 2 Writing"

    End Sub

End Class
