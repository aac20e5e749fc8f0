Imports System.IO
Imports System.Collections.Generic
''' <summary>The analyses of the Reports form, run as the user's clicks run them.</summary>
Public Class ReportsTests
    ''' <summary>
    ''' Inserts one student with the given family name, first name A, year level, gender and
    ''' ethnicity. It then adds any name and value pairs from sColumns, bound by position, and
    ''' returns the highest ID as the new student's ID.
    ''' </summary>
    Private Function add_student(ByVal sName As String, ByVal sYear As String, ByVal sGender As String, ByVal sEthnicity As String, ByVal ParamArray sColumns() As String) As Long
        'sColumns: column name, value, column name, value …
        Dim sFields As String = "[Family name],[First names],[Yearlevel],[Gender],[Ethnicity]"
        Dim sMarks As String = "?,?,?,?,?"
        For i As Integer = 0 To UBound(sColumns) Step 2
            sFields &= ",[" & sColumns(i) & "]"
            sMarks &= ",?"
        Next
        Dim wda As New WDABase
        wda.SQL = "INSERT INTO [Students] (" & sFields & ") VALUES (" & sMarks & ")"
        wda.InitialiseCommand()
        For Each sValue As String In New String() {sName, "A", sYear, sGender, sEthnicity}
            wda.Command.Parameters.AddWithValue("p", sValue)
        Next
        For i As Integer = 1 To UBound(sColumns) Step 2
            wda.Command.Parameters.AddWithValue("p", sColumns(i))
        Next
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
        Return rows("Select max([ID]) from [Students]").Rows(0)(0)
    End Function

    ''' <summary>
    ''' Every appointment is at 10:00, with its Student text built from the ID. Student_ID links it
    ''' to a student, and one test uses an ID that has no student row.
    ''' </summary>
    Private Sub add_appointment(ByVal sDate As String, ByVal sUser As String, ByVal lStudent As Long, ByVal sPurpose As String)
        Dim wda As New WDABase
        wda.SQL = "INSERT INTO [Appointments] ([Appointment_date],[Appointment_time],[Student],[Student_ID],[Purpose],[User]) VALUES (?,?,?,?,?,?)"
        wda.InitialiseCommand()
        For Each oValue As Object In New Object() {sDate, "10:00", "Student " & lStudent, lStudent, sPurpose, sUser}
            wda.Command.Parameters.AddWithValue("p", oValue)
        Next
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
    End Sub

    ''' <summary>The form opened on its analyses page, with the analysis and years chosen.</summary>
    Private Function reports(ByVal iAnalysis As Integer, ByVal ParamArray sYears() As String) As frmFIPrints
        ' The site name starts the page header.
        sSitename = "Hillside College"
        Dim frm As New frmFIPrints
        frm.Show()
        frm.cmdPredesignedanalyses.PerformClick()
        ' As the tests use it, analysis 0 is student entries, 1 is events, 2 is literacy and
        ' numeracy and 3 is appointments.
        frm.lstAnalyses.SelectedIndex = iAnalysis
        For Each sYear As String In sYears
            frm.lstYears2.SelectedItems.Add(sYear)
        Next
        Return frm
    End Function

    ''' <summary>Cells 1 to 18 of an analysis row: for each entry "EM", "MF" … (ethnicity
    ''' European, Maori, Pasifika, Asian, Other; Male or Female) one count in its ethnicity's
    ''' column, that ethnicity's total, the gender's total and the overall total.</summary>
    Private Function tally(ByVal ParamArray sEntries() As String) As String
        ' Index 0 is unused, so cells run from 1 to 18. Ethnicity e, from 0 for European to 4 for
        ' Other, owns cells 3e+1 for male, 3e+2 for female and 3e+3 for its total. Cells 16 and 17
        ' are the male and female totals, and 18 is the overall total. For "MF", InStr gives 2, so
        ' e is 1, and cells 5, 6, 17 and 18 each gain 1.
        Dim iCells(18) As Integer
        For Each sEntry As String In sEntries
            Dim iEth As Integer = InStr("EMPAO", sLeft(sEntry, 1)) - 1
            ' Any last letter other than M counts as female, just as the form counts any gender
            ' other than M.
            Dim iGen As Integer = If(sRight(sEntry, 1) = "M", 0, 1)
            iCells(3 * iEth + iGen + 1) += 1
            iCells(3 * iEth + 3) += 1
            iCells(16 + iGen) += 1
            iCells(18) += 1
        Next
        Dim sSet As New List(Of String)
        For i As Integer = 1 To 18
            ' Cells with zero stay empty, since the printed table leaves them blank.
            If iCells(i) > 0 Then sSet.Add(i & "=" & iCells(i))
        Next
        Return cells(18, sSet.ToArray)
    End Function

    ''' <summary>Cells 1 to iCols, each followed by "|": "8=1" puts 1 in column 8, the others
    ''' are empty.</summary>
    Private Function cells(ByVal iCols As Integer, ByVal ParamArray sSet() As String) As String
        Dim sCells(iCols) As String
        For Each sOne As String In sSet
            ' Val reads the number before the = and stops there, so "8=1" puts "1" in cell 8; for
            ' example, cells(3, "2=5") gives "|5||".
            sCells(Val(sOne)) = Mid(sOne, InStr(sOne, "=") + 1)
        Next
        Dim sOut As String = ""
        For i As Integer = 1 To iCols
            sOut &= sCells(i) & "|"
        Next
        Return sOut
    End Function

    ''' <summary>Cells 1 to iCols of the row named sName in the tables of a page.</summary>
    Private Function row_of(ByVal oDoc As C1.C1PrintDocument.C1PrintDocument, ByVal iPage As Integer, ByVal sName As String, Optional ByVal iCols As Integer = 18) As String
        ' Searches the page's render objects for tables and returns the first row whose column 0
        ' matches exactly. It returns Nothing when no table has such a row, which the tests use to
        ' show that a row is absent.
        For Each oItem In oDoc.Pages(iPage)
            If TypeOf oItem Is C1.C1PrintDocument.RenderTable Then
                Dim oTable = CType(oItem, C1.C1PrintDocument.RenderTable)
                For r As Integer = 0 To oTable.Body.Rows.Count - 1
                    If oTable.Body.Cell(r, 0).RenderText.Text = sName Then
                        Dim sOut As String = ""
                        ' Each cell is followed by |, the same layout that cells and tally
                        ' produce, so rows can be compared as strings.
                        For c As Integer = 1 To iCols
                            sOut &= oTable.Body.Cell(r, c).RenderText.Text & "|"
                        Next
                        Return sOut
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

    Private Sub appointments_data()
        new_database()
        Dim wda As New WDABase
        ' The user added here gives the by-advisor choice a second advisor.
        wda.SQL = "INSERT INTO [Users] ([Logon],[Name]) VALUES ('jane','Jane Smith')"
        wda.InitialiseCommand()
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
        ' The purposes saved in the Defaults become the rows of the by-purpose analysis.
        save_default("Purposes", "Initial interview|Course advice|")
        ' The fifth student has neither a gender nor an ethnicity.
        Dim lIDs() As Long = {add_student("Ngata", "9", "F", "Maori"), add_student("Brown", "9", "M", "European"),
                              add_student("Li", "10", "M", "Asian"), add_student("Duke", "10", "F", "European"),
                              add_student("Kahu", "10", Nothing, Nothing)}
        ' Two appointments fall outside 10/02 to 20/03: this first one, and the second student's
        ' later one on 25/03.
        add_appointment("05/02/2024", "Administrator", lIDs(0), "Initial interview")
        add_appointment("12/02/2024", "Administrator", lIDs(1), "Course advice")
        add_appointment("20/02/2024", "Jane Smith", lIDs(2), "Initial interview")
        add_appointment("04/03/2024", "Jane Smith", lIDs(3), "Course advice")
        add_appointment("25/03/2024", "Jane Smith", lIDs(1), "Initial interview")
        add_appointment("01/03/2024", "Jane Smith", lIDs(4), "Course advice")
    End Sub

    <Fact>
    Public Sub Appointments_by_gender_and_ethnicity_count_the_range_for_all_or_one_advisor()
        appointments_data()
        Dim frm = reports(3)
        Dim tmr = answer_dialogs(System.Windows.Forms.DialogResult.OK)
        ' A start date after the end date prints no pages; the OK answers any dialog raised
        ' meanwhile.
        frm.dtp1.Value = #3/20/2024#
        frm.dtp2.Value = #2/10/2024#
        frm.cmdPrintAnalyses.PerformClick()
        Assert.Equal(0, frm.cpd1.Pages.Count)
        frm.cmdPredesignedanalyses.PerformClick()
        frm.dtp1.Value = #2/10/2024#
        frm.dtp2.Value = #3/20/2024#
        frm.cmdPrintAnalyses.PerformClick()
        ' In range are a year 9 EM on 12/02, and year 10 appointments for an AM on 20/02, the
        ' student with no gender or ethnicity on 01/03, and an EF on 04/03.
        Assert.Contains("All advisors between 10/02/2024 and 20/03/2024", page_text(frm.cpd1, 0))
        ' row_of reads 19 cells here; the tally fills 18, so the expected row ends with one more
        ' empty cell.
        Assert.Equal(tally("EM") & "|", row_of(frm.cpd1, 0, "Year 9", 19))
        ' Kahu, with no gender or ethnicity, counts as Other and F.
        Assert.Equal(tally("EF", "AM", "OF") & "|", row_of(frm.cpd1, 0, "Year10", 19))
        Assert.Equal(tally("EM", "EF", "AM", "OF") & "|", row_of(frm.cpd1, 0, "Totals", 19))
        frm.cmdPredesignedanalyses.PerformClick()
        ' The added user is item 2 of the advisor list.
        Assert.Equal("Jane Smith", frm.cmbUsers.Items(2))
        frm.cmbUsers.SelectedIndex = 2
        frm.cmdPrintAnalyses.PerformClick()
        tmr.Dispose()
        ' For that advisor alone, the year 9 appointment drops out and the three year 10 ones
        ' remain; the advisor's 25/03 appointment is out of range.
        Assert.Equal(tally("EF", "AM", "OF") & "|", row_of(frm.cpd1, 0, "Totals", 19))
    End Sub

    <Fact>
    Public Sub Appointments_by_purpose_count_each_Defaults_purpose_by_year_and_gender()
        appointments_data()
        Dim frm = reports(0, "Year 9")
        ' The entries analysis is printed first, to check that the appointments print below
        ' replaces its pages.
        frm.cmdPrintAnalyses.PerformClick()
        frm.cmdPredesignedanalyses.PerformClick()
        frm.lstAnalyses.SelectedIndex = 3
        frm.optPurpose.Checked = True
        frm.dtp1.Value = #2/1/2024#
        frm.dtp2.Value = #3/20/2024#
        frm.cmdPrintAnalyses.PerformClick()
        Assert.DoesNotContain("Analysis of student entries", page_text(frm.cpd1, 0))
        ' Years 7 to 14 in threes from column 1 (M, F, T), then the totals M, F, T from 25.
        Assert.Equal(cells(28, "8=1", "9=1", "10=1", "12=1", "25=1", "26=1", "27=2"), row_of(frm.cpd1, 0, "Initial interview", 28))
        ' Course advice: a year 9 M fills cells 7 and 9. A year 10 F and the year 10 student with
        ' no gender, counted as F, give 11=2 and 12=2.
        Assert.Equal(cells(28, "7=1", "9=1", "11=2", "12=2", "25=1", "26=2", "27=3"), row_of(frm.cpd1, 0, "Course advice", 28))
        Assert.Equal(cells(28, "7=1", "8=1", "9=2", "10=1", "11=2", "12=3", "25=2", "26=3", "27=5"), row_of(frm.cpd1, 0, "Totals", 28))
        ' A student not found, or with no year level, is a non-student, here and by gender.
        add_appointment("06/03/2024", "Administrator", 999, "Initial interview")
        add_appointment("07/03/2024", "Administrator", add_student("Nobody", Nothing, "F", "Maori"), "Course advice")
        frm.cmdPredesignedanalyses.PerformClick()
        frm.cmdPrintAnalyses.PerformClick()
        ' The unknown ID 999 adds to column 28 only, leaving the M, F and total columns unchanged.
        Assert.Equal(cells(28, "8=1", "9=1", "10=1", "12=1", "25=1", "26=1", "27=2", "28=1"), row_of(frm.cpd1, 0, "Initial interview", 28))
        ' Both added appointments land in column 28, and column 27 stays at 5.
        Assert.Equal(cells(28, "7=1", "8=1", "9=2", "10=1", "11=2", "12=3", "25=2", "26=3", "27=5", "28=2"), row_of(frm.cpd1, 0, "Totals", 28))
        frm.cmdPredesignedanalyses.PerformClick()
        frm.optGender.Checked = True
        frm.cmdPrintAnalyses.PerformClick()
        ' By gender, the five students of the earlier range make the tally, and the 19th cell
        ' holds 1.
        Assert.Equal(tally("MF", "EM", "AM", "EF", "OF") & "1|", row_of(frm.cpd1, 0, "Totals", 19))
    End Sub

    <Fact>
    Public Sub Date_range_takes_in_both_end_days_each_day_counted()
        new_database()
        Dim lID As Long = add_student("Brown", "9", "M", "European")
        ' The outer dates lie one day beyond each end and drop out, while both end days count,
        ' giving two entries.
        For Each sDate As String In New String() {"09/02/2024", "10/02/2024", "20/03/2024", "21/03/2024"}
            add_appointment(sDate, "Administrator", lID, "")
        Next
        Dim frm = reports(3)
        frm.dtp1.Value = #2/10/2024#
        frm.dtp2.Value = #3/20/2024#
        frm.cmdPrintAnalyses.PerformClick()
        Assert.Equal(tally("EM", "EM") & "|", row_of(frm.cpd1, 0, "Totals", 19))
    End Sub

    Private Sub entries_data()
        new_database()
        ' The year 9 student's Interests10 and the year 10 student's Interests9 lie outside their
        ' own years, so Cooking and Chess appear on no page.
        add_student("Ngata", "9", "F", "Maori", "Interests9", "Sport|Music|", "Skills9", "Writing|", "Favsubjects9", "English|", "Bestsubjects9", "Art|", "Values9", "Honesty|", "Interests10", "Cooking|")
        add_student("Brown", "9", "M", "European", "Interests9", "Sport|", "Skills9", "Writing|", "Favsubjects9", "English|", "Bestsubjects9", "Art|", "Values9", "Honesty|")
        add_student("Duke", "10", "F", "European", "Interests10", "Sport|Reading|")
        add_student("Li", "10", "M", "Asian", "Interests10", "Reading|", "Interests9", "Chess|")
    End Sub

    <Fact>
    Public Sub Interests_give_a_page_a_year_and_an_All_page_from_the_students_own_year()
        entries_data()
        Dim frm = reports(0, "Year 9", "Year 10")
        ' Two chosen years give one page each plus an All page, and the navigation bar has one
        ' item per page.
        frm.cmdPrintAnalyses.PerformClick()
        Assert.Equal(3, frm.cpd1.Pages.Count)
        Assert.Equal(3, frm.cpp1.C1PreviewNavigationBar.Items.Count)
        Assert.Equal("Hillside College        Analysis of student entries", frm.cpd1.PageHeader.RenderText.Text)
        Assert.StartsWith("Date of printing", frm.cpd1.PageFooter.RenderText.Text)
        Assert.Contains("interests for Year 9", page_text(frm.cpd1, 0))
        Assert.Equal(tally("MF", "EM"), row_of(frm.cpd1, 0, "Sport"))
        Assert.Equal(tally("MF"), row_of(frm.cpd1, 0, "Music"))
        ' Totals count entries, not students, so the F Maori student's Sport and Music count
        ' twice.
        Assert.Equal(tally("MF", "EM", "MF"), row_of(frm.cpd1, 0, "Totals"))
        Assert.Null(row_of(frm.cpd1, 0, "Chess"))
        Assert.Equal(tally("EF", "AM"), row_of(frm.cpd1, 1, "Reading"))
        Assert.Equal(tally("EF"), row_of(frm.cpd1, 1, "Sport"))
        Assert.Null(row_of(frm.cpd1, 1, "Cooking"))
        Assert.Contains("interests for Year All", page_text(frm.cpd1, 2))
        ' The All page adds the entries of the year pages together.
        Assert.Equal(tally("MF", "EM", "MF", "EF", "AM", "EF"), row_of(frm.cpd1, 2, "Totals"))
    End Sub

    <Fact>
    Public Sub Skills_subjects_and_values_read_their_own_columns()
        entries_data()
        Dim frm = reports(0, "Year 9")
        ' Each radio button picks one column, and the row asserted comes only from that column's
        ' value.
        For Each oChoice In New Object() {New Object() {frm.optSkills, "Writing"}, New Object() {frm.optFavsubs, "English"},
                                          New Object() {frm.optBestsubs, "Art"}, New Object() {frm.optValues, "Honesty"}}
            ' The analyses page is reopened before each choice, because printing leaves it.
            frm.cmdPredesignedanalyses.PerformClick()
            CType(oChoice(0), System.Windows.Forms.RadioButton).Checked = True
            frm.cmdPrintAnalyses.PerformClick()
            Assert.Equal(tally("MF", "EM"), row_of(frm.cpd1, 0, oChoice(1)))
        Next
    End Sub

    <Fact>
    Public Sub A_single_year_has_no_All_page()
        entries_data()
        Dim frm = reports(0, "Year 10")
        frm.cmdPrintAnalyses.PerformClick()
        Assert.Equal(1, frm.cpd1.Pages.Count)
    End Sub

    <Fact>
    Public Sub Events_count_the_Defaults_events_of_the_students_own_year()
        new_database()
        save_default("Events", "Careers Expo|Open Day|")
        ' Only events whose first field equals the student's own year are counted: the year 8 Open
        ' Day is skipped, and so is the year 10 student's year 9 Careers Expo.
        add_student("Ngata", "9", "F", "Maori", "Events", "9|x|Careers Expo|~9|x|Open Day|~8|x|Open Day|~")
        add_student("Brown", "9", "M", "European", "Events", "9|x|Careers Expo|~")
        add_student("Li", "10", "", "Asian", "Events", "10|x|Open Day|~9|x|Careers Expo|~")
        Dim frm = reports(1, "Year 9", "Year 10")
        frm.cmdPrintAnalyses.PerformClick()
        Assert.Equal(tally("MF", "EM"), row_of(frm.cpd1, 0, "Careers Expo"))
        Assert.Equal(tally("MF"), row_of(frm.cpd1, 0, "Open Day"))
        ' A gender other than M counts as female.
        Assert.Equal(tally("AF"), row_of(frm.cpd1, 1, "Open Day"))
        ' Every Defaults event gets a row even with no counts; row_of would otherwise return
        ' Nothing and this assert would fail.
        Assert.Equal(tally(), row_of(frm.cpd1, 1, "Careers Expo"))
    End Sub

    <Fact>
    Public Sub Literacy_and_numeracy_count_the_students_who_passed()
        Dim sFolder As String = new_database()
        ' Each test writes its own standards file into the fresh database folder.
        File.WriteAllText(Path.Combine(sFolder, "standards.txt"), "90853*a*b*c*1**Y*I*" & vbCrLf & "91026*a*b*c*0**Y*N*I*" & vbCrLf)
        Dim sLiteracy As String = "2024|90853|1|10|A|10|I|Eng|Literacy~"
        Dim sNumeracy As String = "2024|91026|1|10|M|10|I|Maths|Numeracy~"
        add_student("Ngata", "9", "F", "Maori", "NZQA", sLiteracy)
        add_student("Brown", "9", "M", "European", "NZQA", sLiteracy & sNumeracy)
        ' Eight credits, against the ten of the other records, so this numeracy record is not
        ' counted as a pass.
        add_student("Li", "9", "M", "Asian", "NZQA", "2024|91026|1|8|A|8|I|Maths|Numeracy~")
        Dim frm = reports(2, "Year 9")
        frm.cmdPrintAnalyses.PerformClick()
        Assert.Equal(tally("MF", "EM"), row_of(frm.cpd1, 0, "Level 1 Literacy"))
        Assert.Equal(tally("EM"), row_of(frm.cpd1, 0, "Level 1 Numeracy"))
        ' UE Numeracy still has a row, with no passes in it.
        Assert.Equal(tally(), row_of(frm.cpd1, 0, "UE Numeracy"))
    End Sub
End Class
