Imports System.IO
Imports System.Reflection
Imports System.Linq
''' <summary>The lists, user designed lists, documents and details export of the Reports form,
''' run as the user's clicks run them.</summary>
Public Class ListsTests
    ''' <summary>
    ''' Inserts one student and returns its ID. The five fixed columns come first. sColumns then
    ''' holds name and value pairs, with names at even indices and values at odd ones. For example,
    ''' two extra pairs give seven column names and seven ? marks. The values are bound in that same
    ''' order because the marks are filled by position.
    ''' </summary>
    Private Function add_student(ByVal sFamily As String, ByVal sFirst As String, ByVal sYear As String, ByVal sClass As String, ByVal sGroup As String, ByVal ParamArray sColumns() As String) As Long
        'sColumns: column name, value, column name, value …
        Dim sFields As String = "[Family name],[First names],[Yearlevel],[Class],[Group]"
        Dim sMarks As String = "?,?,?,?,?"
        For i As Integer = 0 To UBound(sColumns) Step 2
            sFields &= ",[" & sColumns(i) & "]"
            sMarks &= ",?"
        Next
        Dim wda As New WDABase
        wda.SQL = "INSERT INTO [Students] (" & sFields & ") VALUES (" & sMarks & ")"
        wda.InitialiseCommand()
        For Each sValue As String In New String() {sFamily, sFirst, sYear, sClass, sGroup}
            wda.Command.Parameters.AddWithValue("p", sValue)
        Next
        ' Odd indices hold the values, bound in the same order as their names were appended above.
        For i As Integer = 1 To UBound(sColumns) Step 2
            wda.Command.Parameters.AddWithValue("p", sColumns(i))
        Next
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
        ' The highest ID is taken to be the row just inserted, since the tests insert one row at a
        ' time.
        Return rows("Select max([ID]) from [Students]").Rows(0)(0)
    End Function

    ''' <summary>
    ''' Runs any statement, filling its ? marks in order from oValues; with no values it runs the
    ''' statement as it stands.
    ''' </summary>
    Private Sub run(ByVal sSql As String, ByVal ParamArray oValues() As Object)
        Dim wda As New WDABase
        wda.SQL = sSql
        wda.InitialiseCommand()
        For Each oValue As Object In oValues
            wda.Command.Parameters.AddWithValue("p", oValue)
        Next
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
    End Sub

    ''' <summary>
    ''' Returns what encode_password leaves in sCode, which is the stored form of the password; the
    ''' entry codes list is expected to print the plain password back from it.
    ''' </summary>
    Private Function code(ByVal sPassword As String) As String
        Dim sCode As String = ""
        encode_password(sPassword, sCode, False)
        Return sCode
    End Function

    ''' <summary>Five students of years 9 to 11 in classes and the groups Kauri and Rimu, with
    ''' destinations, NZQA results and appointments.</summary>
    Private Function school() As String
        ' new_database gives the folder of a fresh database, and the standards file is written
        ' into that folder.
        Dim sFolder As String = new_database()
        ' The standards file of ReportsTests: it is read once in a run.
        File.WriteAllText(Path.Combine(sFolder, "standards.txt"), "90853*a*b*c*1**Y*I*" & vbCrLf & "91026*a*b*c*0**Y*N*I*" & vbCrLf)
        ' Each student gets a logon, a stored password and a destination for its own year level.
        ' Some also get a final Destination, interests, an achievement, year 10 options, an
        ' address or NZQA records, written in the pipe and tilde separated form that the lists and
        ' the export read.
        Dim lNgata As Long = add_student("Ngata", "Aroha", "10", "10A", "Kauri", "Logon", "aroha", "Password", code("kiwi12"), "Dest10", "Apprenticeship",
            "Destination", "Polytechnic", "Interests10", "Sport|Music|", "Achievements10", "03/03/2024|Sports captain" & Chr(241), "Yr10opts", "10|Maths~",
            "NZQA", "2024|90853|1|10|A|10|I|Eng|Literacy~2024|91026|1|10|M|10|I|Maths|Numeracy~")
        Dim lBrown As Long = add_student("Brown", "Tom", "10", "10B", "Rimu", "Logon", "tbrown", "Password", code("tui34"), "Dest10", "Work",
            "Destination", "University", "Address1", "12 Main St, Hillside", "NZQA", "2024|90853|1|8|A|8|I|Eng|Literacy~")
        ' This is the only year 9 student, so a year 9 page of any list holds just this one row.
        Dim lLi As Long = add_student("Li", "Wei", "9", "9A", "Kauri", "Logon", "wli", "Password", code("kea56"), "Dest9", "School")
        Dim lDuke As Long = add_student("Duke", "Sam", "11", "11A", "Rimu", "Logon", "sduke", "Password", code("moa78"), "Dest11", "Army", "Destination", "NZ Army")
        Dim lPatel As Long = add_student("Patel", "Ravi", "10", "10A", "Rimu", "Logon", "rpatel", "Password", code("pukeko"), "Dest10", "Retail")
        ' Dates are dd/MM/yyyy text. The 05/10/2024 appointment of the one year 11 student falls
        ' before the range that the appointments list uses.
        Dim sAppointment As String = "INSERT INTO [Appointments] ([Appointment_date],[Appointment_time],[Student],[Student_ID],[Purpose],[Details],[User],[Class]) VALUES (?,?,?,?,?,?,?,?)"
        run(sAppointment, "02/11/2024", "10:00", "Ngata, Aroha", lNgata, "Course advice", "NCEA", "Administrator", "10A")
        run(sAppointment, "10/11/2024", "11:00", "Brown, Tom", lBrown, "Initial interview", "First talk", "Jane Smith", "10B")
        run(sAppointment, "01/12/2024", "14:00", "Ngata, Aroha", lNgata, "Careers", "Apprenticeships", "Jane Smith", "10A")
        run(sAppointment, "03/12/2024", "13:00", "Patel, Ravi", lPatel, "Course advice", "Retail", "Administrator", "10A")
        run(sAppointment, "05/10/2024", "10:00", "Duke, Sam", lDuke, "Course advice", "Army", "Administrator", "11A")
        Return sFolder
    End Function

    Private Function reports() As frmFIPrints
        ' The site name starts each page header that the tests check.
        sSitename = "Hillside College"
        Dim frm As New frmFIPrints
        ' The form is shown because PerformClick raises Click only on a button that can be
        ' selected, and a hidden form's buttons cannot be.
        frm.Show()
        Return frm
    End Function

    ''' <summary>The Lists page with the list and the years chosen.</summary>
    Private Function lists(ByVal iList As Integer, ByVal ParamArray sYears() As String) As frmFIPrints
        Dim frm = reports()
        ' The predesigned lists page is opened first. As the tests use it, list 0 is entry codes,
        ' 1 is literacy and numeracy, 2 is destinations and 3 is appointments.
        frm.cmdPredesignedlists.PerformClick()
        frm.lstLists.SelectedIndex = iList
        For Each sYear As String In sYears
            ' Years are chosen by their text, such as "Year 10"; with the group format the same
            ' box holds group names instead.
            frm.lstYears.SelectedItems.Add(sYear)
        Next
        Return frm
    End Function

    ''' <summary>Clicks the grid's row whose column 1 reads sText, as the mouse does.</summary>
    Private Sub click_row(ByVal grd As FlexCell.Grid, ByVal sText As String)
        ' Row 0 is the heading row, so the search starts at row 1.
        For r As Integer = 1 To grd.Rows - 1
            If grd.Cell(r, 1).Text = sText Then
                click_cell(grd, r, 1)
                Exit Sub
            End If
        Next
        ' A text that is not in the grid fails the test here instead of letting it pass with
        ' nothing clicked.
        Throw New ArgumentException(sText)
    End Sub

    ''' <summary>What the form does once its save dialog names sFile: the export routine writes
    ''' there, with No to any question. The dialog itself is left out: under Xvfb it can miss a
    ''' test's answer and wait for ever.</summary>
    Private Sub export_to(ByVal frm As frmFIPrints, ByVal sFile As String, ByVal sRoutine As String, ByVal ParamArray oArgs() As Object)
        ' Sets the private field that the save dialog would fill, so the export routine finds a
        ' file name without the dialog.
        GetType(frmFIPrints).GetField("sExportfilename", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, sFile)
        ' The answering object is disposed only after the routine returns, so every question asked
        ' during the export gets its answer.
        Dim tmr = answer_dialogs(System.Windows.Forms.DialogResult.No)
        ' oArgs must match the private routine's parameters: generate_UDList is given one value
        ' and export_details none.
        GetType(frmFIPrints).GetMethod(sRoutine, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, oArgs)
        tmr.Dispose()
    End Sub

    <Fact>
    Public Sub Entry_codes_list_a_class_or_a_group_a_page_with_decoded_passwords()
        school()
        ' Years 9 and 10 cover the classes 10A, 10B and 9A, one page each. That gives three pages,
        ' with 9A last.
        Dim frm = lists(0, "Year 9", "Year 10")
        frm.cmdPrintLists.PerformClick()
        Assert.Equal(3, frm.cpd1.Pages.Count)
        Assert.Equal("Hillside College        Entry codes and passwords", frm.cpd1.PageHeader.RenderText.Text)
        Assert.Contains("for class : 10A", page_text(frm.cpd1, 0))
        ' Within a class the students are ordered by family name, each password is printed in
        ' plain form, and a count line closes the class.
        Assert.Contains("|Ngata, Aroha|10A|aroha|kiwi12|Patel, Ravi|10A|rpatel|pukeko|" & vbCr & "Students : 2", page_text(frm.cpd1, 0))
        Assert.Contains("|Li, Wei|9A|wli|kea56|", page_text(frm.cpd1, 2))
        ' By group the list box offers the groups.
        frm.cmdPredesignedlists.PerformClick()
        frm.optFormat4.Checked = True
        ' The group format lists each group once, in order.
        Assert.Equal(New Object() {"Kauri", "Rimu"}, frm.lstYears.Items.Cast(Of Object).ToArray)
        frm.lstYears.SelectedItems.Add("Rimu")
        frm.cmdPrintLists.PerformClick()
        Assert.Equal(1, frm.cpd1.Pages.Count)
        ' Group Rimu spans three classes and two years, yet it prints as one list on one page,
        ' sorted by family name.
        Assert.Contains("for group : Rimu" & vbCr & vbCr & "|Student|Class|Entry code|Password|Brown, Tom|10B|tbrown|tui34|Duke, Sam|11A|sduke|moa78|Patel, Ravi|10A|rpatel|pukeko|", page_text(frm.cpd1, 0))
    End Sub

    <Fact>
    Public Sub Literacy_and_numeracy_list_by_year_gives_credits_and_passes()
        school()
        ' optFormat2 gives one page per chosen year: year 10 on page 0 and year 11 on page 1.
        Dim frm = lists(1, "Year 10", "Year 11")
        frm.optFormat2.Checked = True
        frm.cmdPrintLists.PerformClick()
        Assert.Equal(2, frm.cpd1.Pages.Count)
        Assert.Contains("Literacy and numeracy for year 10", page_text(frm.cpd1, 0))
        ' Numeracy credits, L1 and UE numeracy, L1 literacy credits and pass.
        Assert.Contains("|Ngata, Aroha|10A|10|Passed|No|10|Passed|", page_text(frm.cpd1, 0))
        ' This student has 8 literacy credits against the 10 of the row above, and gets No instead
        ' of Passed; with no numeracy record, the numeracy credits are 0.
        Assert.Contains("|Brown, Tom|10B|0|No|No|8|No|", page_text(frm.cpd1, 0))
        Assert.Contains("|Duke, Sam|11A|0|No|No|0|No|", page_text(frm.cpd1, 1))
    End Sub

    <Fact>
    Public Sub Destinations_list_by_year_gives_this_years_or_the_final_destination()
        school()
        Dim frm = lists(2, "Year 10", "Year 11")
        frm.optFormat2.Checked = True
        frm.cmdPrintLists.PerformClick()
        Assert.Equal("Hillside College        Student destinations", frm.cpd1.PageHeader.RenderText.Text)
        Assert.Contains("Student destinations for year 10", page_text(frm.cpd1, 0))
        ' Each student shows the destination column of its own year, here Dest10. The year's
        ' students are ordered by family name and followed by a count line.
        Assert.Contains("|Brown, Tom|10B|Work|Ngata, Aroha|10A|Apprenticeship|Patel, Ravi|10A|Retail|" & vbCr & "Students : 3", page_text(frm.cpd1, 0))
        Assert.Contains("|Duke, Sam|11A|Army|", page_text(frm.cpd1, 1))
        frm.cmdPredesignedlists.PerformClick()
        ' optDest2 switches to the final Destination column, and a student without one gets an
        ' empty cell. optFormat3 puts both years on the first page in a single name order.
        frm.optDest2.Checked = True
        frm.optFormat3.Checked = True
        frm.cmdPrintLists.PerformClick()
        Assert.Contains("|Brown, Tom|10B|University|Duke, Sam|11A|NZ Army|Ngata, Aroha|10A|Polytechnic|Patel, Ravi|10A||", page_text(frm.cpd1, 0))
    End Sub

    <Fact>
    Public Sub Appointments_list_by_staff_or_by_student_over_the_dates()
        school()
        ' A student with no year level is in no year's list.
        run("INSERT INTO [Appointments] ([Appointment_date],[Student],[Student_ID],[User],[Class]) VALUES (?,?,?,?,?)",
            "05/11/2024", "Nobody, Nora", add_student("Nobody", "Nora", Nothing, "10A", "Rimu"), "Administrator", "10A")
        Dim frm = lists(3, "Year 10", "Year 11")
        ' VB date literals are month first, so the range runs from 1 November to 3 December 2024.
        frm.dtp3.Value = #11/1/2024#
        frm.dtp4.Value = #12/3/2024#
        frm.cmdPrintLists.PerformClick()
        ' Only the 10A and 10B students have appointments in range, which gives two pages; the
        ' year 11 appointment in October falls outside it.
        Assert.Equal(2, frm.cpd1.Pages.Count)
        ' Rows are ordered by staff name and then by date, and an appointment on the end day, 3
        ' December, is included.
        Assert.Contains("Student appointments for class : 10A" & vbCr & vbCr & "|Student|Staff|Class|Date|Time|Purpose|Details|" &
                        "Ngata, Aroha|Administrator|10A|02/11/2024|10:00|Course advice|NCEA|" &
                        "Patel, Ravi|Administrator|10A|03/12/2024|13:00|Course advice|Retail|" &
                        "Ngata, Aroha|Jane Smith|10A|01/12/2024|14:00|Careers|Apprenticeships|", page_text(frm.cpd1, 0))
        Assert.Contains("|Brown, Tom|Jane Smith|10B|10/11/2024|", page_text(frm.cpd1, 1))
        Assert.DoesNotContain("Nobody", page_text(frm.cpd1, 0))
        frm.cmdPredesignedlists.PerformClick()
        ' optApptments2 orders the rows by student, keeping each student's appointments together.
        frm.optApptments2.Checked = True
        frm.optFormat3.Checked = True
        frm.cmdPrintLists.PerformClick()
        Assert.Matches("Brown, Tom.*Ngata, Aroha\|Administrator.*Ngata, Aroha\|Jane Smith.*Patel, Ravi", page_text(frm.cpd1, 0))
    End Sub

    ''' <summary>The list page with the columns chosen from the fields.</summary>
    Private Function designed_list(ByVal ParamArray sFields() As String) As frmFIPrints
        ' cmdGenerateanalysis opens the designed list page, and each field row clicked becomes a
        ' list column, in the order clicked.
        Dim frm = reports()
        frm.cmdGenerateanalysis.PerformClick()
        For Each sField As String In sFields
            click_row(frm.grdFields, sField)
        Next
        Return frm
    End Function

    <Fact>
    Public Sub Designed_list_prints_chosen_columns_and_headings_with_totals_portrait_or_landscape()
        school()
        Dim frm = designed_list("Family name", "Class", "Level 1 Literacy credits")
        ' In grdList, column c is the c-th chosen field; as the printed output shows, row 1 holds
        ' its heading and row 3 its total setting.
        frm.grdList.Cell(1, 1).Text = "Surname"
        frm.grdList.Cell(3, 1).Text = "Total"
        frm.grdList.Cell(3, 3).Text = "Total"
        frm.txtListtitle.Text = "Credits"
        ' The list is printed by family name. The Total under the names counts the five rows, and
        ' the one under the credits adds 8 and 10 into 18. The Class column gets no total.
        frm.cmdGenerate.PerformClick()
        Assert.Equal("Hillside College      Credits", frm.cpd1.PageHeader.RenderText.Text)
        Assert.Equal("Surname|Class|Level 1 Literacy credits|Brown|10B|8|Duke|11A|0|Li|9A|0|Ngata|10A|10|Patel|10A|0|5||18|", page_text(frm.cpd1, 0))
        ' Row 5 of column 1 holds the width the column was given, read here as a number.
        Dim dFirst As Double = Val(frm.grdList.Cell(5, 1).Text)
        ' The tests go back to the design page before each print, as a user does.
        frm.cmdGenerateanalysis.PerformClick()
        frm.optLandscape.Checked = True
        frm.cmdGenerate.PerformClick()
        Assert.True(frm.cpd1.PageSettings.Landscape)
        Dim dLandscape As Double = Val(frm.grdList.Cell(5, 1).Text)
        frm.cmdGenerateanalysis.PerformClick()
        frm.optPortrait.Checked = True
        frm.cmdGenerate.PerformClick()
        Assert.False(frm.cpd1.PageSettings.Landscape)
        ' The columns share the page printed on: 1169 against 827 less the margins.
        Assert.InRange(dLandscape / Val(frm.grdList.Cell(5, 1).Text), 1.4, 1.5)
        ' The form's first list has the printed margins too.
        Assert.Equal(dFirst, Val(frm.grdList.Cell(5, 1).Text))
    End Sub

    <Fact>
    Public Sub Designed_list_takes_the_chosen_years_classes_or_groups()
        school()
        ' Year 1, class 0A and group Kaur are within 11, 10A and Kauri, but not chosen.
        add_student("Tiny", "Tim", "1", "0A", "Kaur")
        ' Class 12C and group Totara hold only this student, so choosing 12C picks just this row.
        add_student("Nobody", "Nora", Nothing, "12C", "Totara")
        Dim frm = designed_list("Family name")
        ' Each choice holds a radio button, the item to pick, and the family names expected in
        ' name order.
        For Each oChoice In New Object() {New Object() {frm.optBy_year, "11", "Duke|"},
                                          New Object() {frm.optBy_class, "10A", "Ngata|Patel|"},
                                          New Object() {frm.optBy_group, "Kauri", "Li|Ngata|"}}
            ' The design page is opened again before each choice, because printing leaves it.
            frm.cmdGenerateanalysis.PerformClick()
            CType(oChoice(0), System.Windows.Forms.RadioButton).Checked = True
            frm.lstClass.SelectedItems.Add(oChoice(1))
            frm.cmdGenerate.PerformClick()
            Assert.Equal("Family name|" & oChoice(2), page_text(frm.cpd1, 0))
        Next
        ' A page a class, with a student of no year level.
        frm.cmdGenerateanalysis.PerformClick()
        frm.optBy_class.Checked = True
        ' A student with no year level is still listed when a class is the choice.
        frm.optSeparate.Checked = True
        frm.lstClass.SelectedItems.Add("12C")
        frm.cmdGenerate.PerformClick()
        Assert.Contains("|Nobody|", page_text(frm.cpd1, 0))
    End Sub

    <Fact>
    Public Sub Designed_list_to_CSV_writes_a_line_a_student_without_the_values_commas()
        Dim sFolder As String = school()
        Dim sFile As String = Path.Combine(sFolder, "list.csv")
        Dim frm = designed_list("Family name", "Address1")
        frm.optBy_class.Checked = True
        frm.lstClass.SelectedItems.Add("10B")
        frm.lstClass.SelectedItems.Add("11A")
        ' The 1 is the single value that generate_UDList takes, and the file is written without
        ' any dialog.
        export_to(frm, sFile, "generate_UDList", 1)
        ' Each student gets one line, with columns joined by commas. The comma inside the address
        ' becomes a space, leaving two spaces, and a missing address leaves an empty field.
        Assert.Equal("Brown,12 Main St  Hillside" & vbCrLf & "Duke," & vbCrLf, File.ReadAllText(sFile))
    End Sub

    <Fact>
    Public Sub Document_designed_with_two_placeholders_is_saved_and_opens_again_as_saved()
        school()
        Dim frm = reports()
        frm.cmdDocdesign.PerformClick()
        ' A field clicked before there is a document is refused, and stays the grid's current cell.
        Dim tmr = answer_dialogs(System.Windows.Forms.DialogResult.OK)
        click_row(frm.grdData, "Class")
        tmr.Dispose()
        ' Field clicks insert into a document only once a new document exists.
        frm.cmdNewdoc.PerformClick()
        frm.txtTitle.Text = "Careers letter"
        ' Setting SelectedText with nothing selected types at the caret, as a user's typing does.
        frm.rtbDoc.SelectedText = "Dear "
        ' A clicked field inserts its placeholder followed by a space, which is why the expected
        ' text has a space before each comma and after each placeholder.
        click_row(frm.grdData, "First names")
        frm.rtbDoc.SelectedText = ", at age "
        click_row(frm.grdData, "Age")
        frm.rtbDoc.SelectedText = "you may apply."
        ' Focus moves to the option first, as a mouse click would move it. By the time the option
        ' is checked, the document row is expected to be saved with Format 1, meaning landscape.
        frm.optLandscape2.Focus()
        frm.optLandscape2.Checked = True
        Dim sText As String = "Dear {Spec.col(102)} , at age {Spec.col(299)} you may apply."
        ' No save button is clicked: the row is expected to exist from the edits alone.
        Dim dt As DataTable = rows("Select [Title],[Contents],[Format] from [Documents]")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Careers letter", dt.Rows(0)(0))
        Assert.Equal(1, CInt(dt.Rows(0)(2)))
        ' A new form reads the document back from the database, not from the closed form.
        frm.Close()
        frm = reports()
        frm.cmdDocdesign.PerformClick()
        click_row(frm.grdDocs, "Careers letter")
        Assert.Equal("Careers letter", frm.txtTitle.Text)
        ' TrimEnd drops any line end trailing the rich text.
        Assert.Equal(sText, frm.rtbDoc.Text.TrimEnd)
        Assert.True(frm.optLandscape2.Checked)
        ' A click below the documents leaves this one open, and a new title is its own.
        Dim dgv As System.Windows.Forms.DataGridView = frm.grdDocs.Controls(0)
        ' The mouse goes down at x 5, three pixels above the grid's bottom edge, which is below
        ' the one document row, so no document gets selected.
        GetType(System.Windows.Forms.DataGridView).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 5, dgv.Height - 3, 0)})
        raise(dgv, "OnClick")
        type_in(frm.txtTitle, "Careers letter 2")
        ' The title typed in renames the row of the open document.
        Assert.Equal("Careers letter 2", rows("Select [Title] from [Documents]").Rows(0)(0))
        Assert.Equal(sText, frm.rtbDoc.Text.TrimEnd)
    End Sub

    <Fact>
    Public Sub Document_printed_for_two_chosen_students_holds_each_ones_values()
        school()
        ' The placeholders are escaped as \{ and \} so the rich text keeps them as literal braces.
        ' As the printed text shows, 102 gives the first name and 107 the class.
        run("INSERT INTO [Documents] ([Title],[Type],[Contents],[Format]) VALUES (?,?,?,?)", "Letter", "Student",
            "{\rtf1\ansi\deff0{\fonttbl{\f0\fnil Arial;}}\pard\f0\fs20 Dear \{Spec.col(102)\} of \{Spec.col(107)\}\par" & vbLf & "}", 1)
        run("INSERT INTO [Documents] ([Title],[Type],[Contents],[Format]) VALUES (?,?,?,?)", "Note", "Student", "{\rtf1 Hi \{Spec.col(102)\}\par" & vbLf & "}", 0)
        Dim frm = reports()
        frm.cmdDocPrinting.PerformClick()
        ' With CheckBox4 checked, the student list holds the three year 10 students, ordered by
        ' family name.
        frm.CheckBox4.Checked = True
        Assert.Equal(New Object() {"Brown, Tom", "Ngata, Aroha", "Patel, Ravi"}, frm.lstStudents.Items.Cast(Of Object).ToArray)
        frm.lstStudents.SelectedIndices.Add(0)
        frm.lstStudents.SelectedIndices.Add(1)
        ' cmdSelect moves the first two students into the chosen set.
        frm.cmdSelect.PerformClick()
        frm.lstDocs.SelectedIndex = 0
        ' The first document has Format 1 and prints landscape, with each chosen student's copy on
        ' the same page, separated by a line feed.
        frm.cmdProcPrint.PerformClick()
        Assert.True(frm.cpd1.PageSettings.Landscape)
        ' TrimEnd strips the trailing pipes and line feeds that page_text adds.
        Assert.Equal("Dear Tom of 10B" & vbLf & "Dear Aroha of 10A", page_text(frm.cpd1, 0).TrimEnd("|"c, vbLf(0)))
        ' A document with no font table
        frm.TabControl1.SelectedIndex = 7
        ' This document has Format 0, and the two students chosen for the first print stay chosen.
        frm.lstDocs.SelectedIndex = 1
        frm.cmdProcPrint.PerformClick()
        Assert.Equal("Hi Tom" & vbLf & "Hi Aroha", page_text(frm.cpd1, 0).TrimEnd("|"c, vbLf(0)))
    End Sub

    <Fact>
    Public Sub Details_export_of_year_10_holds_details_standards_summary_and_literacy()
        Dim sFolder As String = school()
        ' The same standard twice, its code with a space after: counted once, at its best result.
        run("UPDATE [Students] SET [NZQA] = ? WHERE [Family name] = 'Patel'", "2024|90853 Eng|1|10|N|0|~2024|90853 Eng|1|10|A|10|~")
        Dim sFile As String = Path.Combine(sFolder, "details.txt")
        Dim frm = reports()
        frm.cmdExport.PerformClick()
        frm.optYearlevels.Checked = True
        ' Only year level 10 is chosen, so the year 11 student is left out.
        frm.lstPrintGroup.SelectedItems.Add("10")
        ' export_details takes no arguments.
        export_to(frm, sFile, "export_details")
        Dim sText As String = File.ReadAllText(sFile)
        Assert.Contains("Student : Aroha Ngata" & vbCrLf & "Year level : 10" & vbCrLf & "Class : 10A" & vbCrLf & "Group : Kauri" & vbCrLf, sText)
        ' The year's interests have their pipes turned into spaces, and each achievement's date
        ' and text print on separate lines.
        Assert.Contains("Year 10" & vbCrLf & "Interests : Sport Music " & vbCrLf & "Achievements : " & vbCrLf & "   Date 03/03/2024" & vbCrLf & "   Achievement Sports captain" & vbCrLf, sText)
        Assert.Contains("Subjects : " & vbCrLf & "   Subject : Maths" & vbCrLf, sText)
        Assert.Contains("2024" & vbCrLf & "  Standard: 90853  Level: 1  Credits: 10  Result: A  Creds gained: 10" & vbCrLf, sText)
        ' A student with two standards of 10 credits each shows 20 credits taken and 20 gained.
        Assert.Contains("Level 1 :  Standards taken: 2   Credits taken: 20   Credits gained: 20", sText)
        Assert.Contains("Level 1 Literacy : Passed" & vbCrLf & vbCrLf & "Level 1 Numeracy : Passed", sText)
        Assert.Contains("Student : Tom Brown", sText)
        Assert.Contains("Student : Ravi Patel", sText)
        ' This is the updated record: one standard, with 10 credits taken and 10 gained from the A
        ' result rather than the N.
        Assert.Contains("Level 1 :  Standards taken: 1   Credits taken: 10   Credits gained: 10", sText)
        Assert.DoesNotContain("Duke", sText)
    End Sub

    <Fact>
    Public Sub Spec_gives_a_name_a_pipe_list_with_slashes_and_the_age_in_whole_years()
        new_database()
        Dim lID As Long = add_student("Ngata", "Aroha", "10", "10A", "Kauri", "Interests10", "Sport|Music|",
                                      "Date of Birth", Format(Today.AddYears(-15).AddDays(1), "dd/MM/yyyy"))
        Dim oSpec As New Spec
        ' setID points the Spec at one student. Each sOput number names one output, as the asserts
        ' show: 101 is the family name, 158 the year 10 interests and 299 the age.
        oSpec.setID(lID)
        Assert.Equal("Ngata", oSpec.sOput(101))
        ' The pipes between interests become slashes, and the trailing pipe is dropped.
        Assert.Equal("Sport/Music", oSpec.sOput(158))
        ' The day before the 15th birthday, and on it.
        Assert.Equal("14", oSpec.sOput(299))
        ' Only one student exists, so this update changes just its birth date. The same Spec, with
        ' no second setID, is expected to give the new age.
        run("UPDATE [Students] SET [Date of Birth] = ?", Format(Today.AddYears(-15), "dd/MM/yyyy"))
        Assert.Equal("15", oSpec.sOput(299))
    End Sub
End Class
