Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
''' <summary>The Students form's year pages, plans, subjects, destination, appointments, other
''' pages and standards, through the form's own handlers: the tests raise the events that a user's
''' typing and clicking raise, and answer the dialogs the code opens.</summary>
Public Class YearPagesTests
    ''' <summary>
    ''' Today's date as dd/MM/yyyy, for the dates the form stamps on new goals and achievements.
    ''' </summary>
    Private ReadOnly sToday As String = Format(Today, "dd/MM/yyyy")

    ''' <summary>A student "Tane" of year sYear, SMS number "10" &amp; year; sColumns: column, value, …</summary>
    Private Function add_student(ByVal sYear As String, ByVal ParamArray sColumns() As String) As Long
        ' The fixed names and SMS number come first, and pairs from sColumns are added after them.
        Dim sFields As String = "[Family name],[First names],[Yearlevel],[SMS Number]"
        Dim oValues As New List(Of String) From {"Tane", "Mere", sYear, "10" & sYear}
        For i As Integer = 0 To UBound(sColumns) Step 2
            sFields &= ",[" & sColumns(i) & "]"
            oValues.Add(sColumns(i + 1))
        Next
        Dim wda As New WDABase
        ' One marker is built per value: four values give New String(","c,3) = ",,,", which
        ' becomes ",?,?,?" after the leading "?".
        wda.SQL = "INSERT INTO [Students] (" & sFields & ") VALUES (?" & New String(","c, oValues.Count - 1).Replace(",", ",?") & ")"
        wda.InitialiseCommand()
        For Each sValue As String In oValues
            wda.Command.Parameters.AddWithValue("p", sValue)
        Next
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
        ' Only this test inserts into its fresh database, so the largest ID is the row just added.
        Return rows("Select max([ID]) from [Students]").Rows(0)(0)
    End Function

    ''' <summary>
    ''' Each reopening closes the old form and then loads the record into a new one; bFIStudent is
    ''' set false because a test may have set it in between.
    ''' </summary>
    Private Function open(ByVal lRec As Long, Optional ByVal frmOld As frmFIStudents = Nothing) As frmFIStudents
        If frmOld IsNot Nothing Then frmOld.Close()
        bFIStudent = False
        Dim frm As New frmFIStudents
        ' The form is never shown and open_student fills its controls directly, which is why these
        ' tests raise events instead of moving focus.
        frm.open_student(lRec)
        Return frm
    End Function

    Private Function field(ByVal lRec As Long, ByVal sColumn As String) As String
        ' Joining with "" turns a DBNull column into "", so an unset field compares equal to an
        ' empty string.
        Return "" & rows("Select [" & sColumn & "] from [Students] where [ID] = " & lRec).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Items is read late bound, so this works for ListBoxes and ComboBoxes alike, with each item
    ''' followed by "|".
    ''' </summary>
    Private Function items(ByVal lst As Object) As String
        Dim sText As String = ""
        For Each o As Object In lst.Items
            sText &= o.ToString & "|"
        Next
        Return sText
    End Function

    ''' <summary>Runs answer on the next modal dialog of type T that the code opens.</summary>
    Private Function on_dialog(Of T As Form)(ByVal answer As Action(Of T)) As Timer
        ' The timer stops itself before answering, so only one dialog is answered; Using disposes
        ' it even if no dialog came.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     If TypeOf frm Is T AndAlso frm.Modal AndAlso frm.Visible Then
                                         tmr.Stop()
                                         answer(CType(frm, T))
                                         Exit Sub
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>A click on a year list, with sItems chosen in frmFISelection.</summary>
    Private Sub choose(ByVal lst As ListBox, ByVal ParamArray sItems() As String)
        ' The selection list is replaced with sItems and accepted as if the user had picked them,
        ' so an empty sItems accepts an empty choice.
        Using on_dialog(Of frmFISelection)(Sub(f)
                                               f.ListBox1.Items.Clear()
                                               f.ListBox1.Items.AddRange(sItems)
                                               f.DialogResult = DialogResult.OK
                                           End Sub)
            ' The click on the year list is what opens frmFISelection.
            raise(lst, "OnClick")
        End Using
    End Sub

    ''' <summary>Runs what opens frmFIText and answers it with sText and OK.</summary>
    Private Sub edit_text(ByVal sText As String, ByVal oOpen As Action)
        ' frmFIText is answered by setting its text and clicking OK, as a user would.
        Using on_dialog(Of frmFIText)(Sub(f)
                                          f.txtText.Text = sText
                                          f.cmdOK.PerformClick()
                                      End Sub)
            oOpen()
        End Using
    End Sub

    ''' <summary>A press with the mouse on a cell of the grid.</summary>
    Private Sub click_cell(ByVal grd As FlexCell.Grid, ByVal iRow As Integer, ByVal iCol As Integer)
        ' Only the mouse press is sent and nothing is scrolled, so the cell must already be in
        ' view.
        Dim dgv As DataGridView = grd.Controls(0)
        Dim rct As Drawing.Rectangle = dgv.GetCellDisplayRectangle(iCol, iRow, True)
        GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New MouseEventArgs(MouseButtons.Left, 1, rct.X + 2, rct.Y + 2, 0)})
    End Sub

    <Fact>
    Public Sub Year_9_page_choices_qualities_goals_and_achievement_are_saved_and_shown_again()
        new_database()
        Dim lRec As Long = add_student("9")
        Dim frm = open(lRec)
        frm.cmdYear9.PerformClick()
        Assert.Same(frm.TabPage3, frm.TabControl1.SelectedTab)
        ' Each list is chosen through the selection dialog and saved, and Interests9 keeps the
        ' chosen items, each ending with a bar.
        choose(frm.lstInterests9, "Rugby", "Painting")
        choose(frm.lstSkills9, "Leading", "Cooking")
        choose(frm.lstFavsubs9, "Maths", "Art")
        choose(frm.lstBestsubs9, "Maths", "Science")
        ' An empty choice leaves the values list and its column empty.
        choose(frm.lstValues9)
        ' A student adds a category and an entry to the list; the audit lines keep the 24-hour time.
        Dim frmSel As New frmFISelection With {.sSource = "Skills"}
        frmSel.Show()
        ' The minute is read before and after the additions, so the check also passes when the
        ' clock turns over between them.
        Dim sBefore As String = Format(Now, "HH:mm")
        bFIStudent = True
        frmSel.txtcategory.Text = "Trades"
        raise(frmSel.txtcategory, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' The new category must be selected in ListBox2 before an entry can be added under it.
        frmSel.ListBox2.SelectedItem = "Trades"
        frmSel.txtEntry.Text = "Welding"
        raise(frmSel.txtEntry, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        bFIStudent = False
        frmSel.Close()
        Dim dtAudit As DataTable = rows("Select [Entry_time],[Change] from [Audit_Trail] order by [ID]")
        Assert.Equal("Added new category Trades under Skills|Added Welding to Trades under Skills", dtAudit.Rows(0)(1) & "|" & dtAudit.Rows(1)(1))
        Assert.Contains(dtAudit.Rows(1)(0).ToString, {sBefore, Format(Now, "HH:mm")})
        type_in(frm.txtQualities9, "Kind")
        type_in(frm.txtIdeas9, "Builder")
        ' Cells are set directly and then OnLeave is raised, the event on which the grid's rows
        ' are written.
        frm.grdGoals9.Cell(1, 2).Text = "Make the team"
        frm.grdGoals9.Cell(2, 2).Text = "Pass maths"
        ' On reopening, column 1 of each new goal holds today's date, and the date typed as
        ' 1/6/2027 comes back as 01/06/2027.
        frm.grdGoals9.Cell(2, 3).Text = "1/6/2027"
        raise(frm.grdGoals9, "OnLeave")
        ' While the box has text the button reads Add; after the achievement is added with today's
        ' date, the button reads Edit list.
        frm.cmbAch9.Text = "Swimming badge"
        Assert.Equal("Add", frm.cmdAch9.Text)
        frm.cmdAch9.PerformClick()

        ' Reopening checks what was written to the record, not what the old form still holds.
        frm = open(lRec, frm)
        Assert.Equal("Rugby|Painting|Leading|Cooking|Maths|Art|Maths|Science|", items(frm.lstInterests9) & items(frm.lstSkills9) & items(frm.lstFavsubs9) & items(frm.lstBestsubs9))
        Assert.Equal("Rugby|Painting|", field(lRec, "Interests9"))
        Assert.Equal("", field(lRec, "Values9"))
        Assert.Equal(0, frm.lstValues9.Items.Count)
        Assert.Equal("Kind|Builder", frm.txtQualities9.Text & "|" & frm.txtIdeas9.Text)
        Assert.Equal(sToday & "|Make the team|" & sToday & "|Pass maths|01/06/2027", frm.grdGoals9.Cell(1, 1).Text & "|" & frm.grdGoals9.Cell(1, 2).Text & "|" & _
            frm.grdGoals9.Cell(2, 1).Text & "|" & frm.grdGoals9.Cell(2, 2).Text & "|" & frm.grdGoals9.Cell(2, 3).Text)
        Assert.Equal(sToday & " Swimming badge|", items(frm.cmbAch9))
        Assert.Equal("Edit list", frm.cmdAch9.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Year_13_student_fills_the_pages_of_years_12_to_14()
        new_database()
        Dim lRec As Long = add_student("13")
        Dim frm = open(lRec)
        ' Each year button selects its own tab, and the year 14 page is headed with the student's
        ' first and family names.
        frm.cmdYear12.PerformClick()
        choose(frm.lstFavsubs12, "Biology", "Chemistry")
        type_in(frm.txtIdeas12, "Nursing")
        frm.cmdYear13.PerformClick()
        Assert.Same(frm.TabPage7, frm.TabControl1.SelectedTab)
        choose(frm.lstInterests13, "Music", "Netball")
        frm.cmdYear14.PerformClick()
        Assert.Same(frm.TabPage15, frm.TabControl1.SelectedTab)
        Assert.Equal("Year 14 information for Mere Tane", frm.lblYeartop.Text)
        choose(frm.lstInterests14, "Travel", "Work")
        ' txtDest13 is typed into while the year 14 page is shown, and the record keeps it all the
        ' same.
        type_in(frm.txtDest13, "Nursing degree")

        frm = open(lRec, frm)
        Assert.Equal("Biology|Chemistry|Music|Netball|Travel|Work|", items(frm.lstFavsubs12) & items(frm.lstInterests13) & items(frm.lstInterests14))
        Assert.Equal("Nursing|Nursing degree", frm.txtIdeas12.Text & "|" & frm.txtDest13.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Page_buttons_show_their_pages()
        new_database()
        Dim frm = open(add_student("11"))
        ' Each pair is a page button and the tab it must select; the button also turns white.
        For Each oPage In New Object()() {New Object() {frm.cmdWork, frm.TabPage16}, New Object() {frm.cmdEvents, frm.TabPage19}, _
            New Object() {frm.cmdSensitive, frm.TabPage20}, New Object() {frm.cmdDestination, frm.TabPage21}, New Object() {frm.cmdPhotos, frm.TabPage22}, _
            New Object() {frm.cmdYear7, frm.TabPage1}, New Object() {frm.cmdYear10, frm.TabPage4}, New Object() {frm.cmdYear11, frm.TabPage5}}
            CType(oPage(0), Button).PerformClick()
            Assert.Same(oPage(1), frm.TabControl1.SelectedTab)
            Assert.Equal(Drawing.Color.White, CType(oPage(0), Button).ForeColor)
        Next
        frm.Close()
    End Sub

    <Fact>
    Public Sub Achievement_list_is_edited_through_the_text_box()
        new_database()
        ' Each achievement record splits its date and text with a bar and is closed by Chr(241),
        ' so the last record, which has no closing mark, is not listed.
        Dim lRec As Long = add_student("10", "Achievements10", "01/02/2024|Badge" & Chr(241) & "02/02/2024|Cup" & Chr(241) & "03/03/2024|no closing mark")
        Dim frm = open(lRec)
        Assert.Equal("01/02/2024 Badge|02/02/2024 Cup|", items(frm.cmbAch10))
        ' The text box takes one achievement per line: the empty line is dropped, a line without a
        ' date gets today's date, and the whole column is rewritten.
        edit_text("05/05/2025 Badge" & vbCrLf & vbCrLf & "House captain", Sub() frm.cmdAch10.PerformClick())
        Assert.Equal("05/05/2025|Badge" & Chr(241) & sToday & "|House captain" & Chr(241), field(lRec, "Achievements10"))
        Assert.Equal("05/05/2025 Badge|" & sToday & " House captain|", items(frm.cmbAch10))
        frm.Close()
    End Sub

    <Fact>
    Public Sub All_years_lists_every_year_and_saves_achievements_and_employments()
        new_database()
        ' Columns of several kinds and years are filled so that the all-years grid shows one row
        ' for each kind and year.
        Dim lRec As Long = add_student("13", "Interests7", "Art|Music|Dr", "Skills13", "Cooking|", _
            "Achievements9", "01/02/2024|Badge" & Chr(241), "Goals10", "01/02/2024|Goal A|||" & Chr(241))
        Dim frm = open(lRec)
        frm.cmdAllyears.PerformClick()
        Dim sAll As String = ""
        For i As Integer = 1 To frm.vsfAll.Rows - 1
            sAll &= frm.vsfAll.Cell(i, 0).Text & "," & frm.vsfAll.Cell(i, 1).Text & "," & frm.vsfAll.Cell(i, 2).Text.Replace(vbCrLf, "/") & ";"
        Next
        ' Each item or record takes its own line, written here as /; the unclosed Dr is shown in
        ' this grid, and the goal's three empty fields show as the spaces after Goal A.
        Assert.Equal("Interests,7,Art/Music/Dr;Skills,13,Cooking/;Achievements,9,01/02/2024 Badge/;Goals,10,01/02/2024 Goal A   /;", sAll)
        frm.grdAchievements.Cell(1, 1).Text = "13"
        frm.grdAchievements.Cell(1, 2).Text = "School"
        frm.grdAchievements.Cell(1, 3).Text = "Prefect"
        ' The row with no year is not saved, so the column keeps only the first row, closed by
        ' Chr(241).
        frm.grdAchievements.Cell(2, 2).Text = "no year, not saved"
        raise(frm.grdAchievements, "OnLeave")
        frm.grdEmployments.Cell(1, 1).Text = "12"
        frm.grdEmployments.Cell(1, 2).Text = "Vet clinic"
        raise(frm.grdEmployments, "OnLeave")
        Assert.Equal("13|School|Prefect" & Chr(241), field(lRec, "Achievements"))

        frm = open(lRec, frm)
        Assert.Equal("Prefect|Vet clinic", frm.grdAchievements.Cell(1, 3).Text & "|" & frm.grdEmployments.Cell(1, 2).Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Options_are_typed_imported_from_MUSAC_and_copied_on()
        Dim sFolder As String = new_database()
        Dim lRec As Long = add_student("9", "Docphone", "555 0199")
        Dim sCurrent As String = dbname
        ' dbname points at a new cm.mdb only while its Cells1 table is made, and Finally puts both
        ' globals back for later tests.
        sCMPath = Path.Combine(sFolder, "musac")
        Try
            Directory.CreateDirectory(sCMPath)
            dbname = sCMPath & "\cm.mdb"
            File.Create(dbname).Close()
            ' The import reads Maths and English from this one Cells1 row.
            For Each sSql As String In {"CREATE TABLE [Cells1] ([Row] int, [Col] int, [Data] nvarchar(100))", "INSERT INTO [Cells1] VALUES (109, 809, 'Maths|English')"}
                With New WDABase
                    .update(sSql)
                    .Dispose()
                End With
            Next
            dbname = sCurrent
            Dim frm = open(lRec)
            frm.cmdSubjects.PerformClick()
            Assert.True(frm.cmdImp9opts.Visible)
            frm.cmdImp9opts.PerformClick()
            ' Each imported option is stored as year|subject and closed by ~.
            Assert.Equal("9|Maths~9|English~", field(lRec, "Yr9opts"))
            Assert.Equal("9 English", frm.grd9opts.Cell(2, 1).Text & " " & frm.grd9opts.Cell(2, 2).Text)
            frm.grd10opts.Cell(1, 2).Text = "English"
            frm.grd10opts.Cell(2, 2).Text = "Science"
            raise(frm.grd10opts, "OnLeave")
            ' Copying on adds year 9 options not already in year 10 after the typed ones, so Maths
            ' is added and English is not repeated.
            frm.cmdCopyx102.PerformClick()
            Assert.Equal("10|English~10|Science~10|Maths~", field(lRec, "Yr10opts"))
            frm.grd14opts.Cell(1, 2).Text = "Gap course"
            raise(frm.grd14opts, "OnLeave")

            frm = open(lRec, frm)
            Assert.Equal("10 Maths", frm.grd10opts.Cell(3, 1).Text & " " & frm.grd10opts.Cell(3, 2).Text)
            ' Docphone, set at insert, is still there after the options grids have been saved.
            Assert.Equal("14 Gap course|555 0199", frm.grd14opts.Cell(1, 1).Text & " " & frm.grd14opts.Cell(1, 2).Text & "|" & frm.txtDocphone.Text)
            Assert.Equal("555 0199", field(lRec, "Docphone"))
            frm.Close()
        Finally
            dbname = sCurrent
            sCMPath = ""
        End Try
    End Sub

    <Fact>
    Public Sub Destination_after_leaving_with_a_new_list_entry_and_a_checked_date()
        new_database()
        ' The Destinations default is the bar-closed list that fills cmbDestination.
        save_default("Destinations", "Unknown|")
        Dim lRec As Long = add_student("13")
        Dim frm = open(lRec)
        frm.cmdDestination.PerformClick()
        ' The student adds the entry, so an audit line names it, at the time on the 24-hour clock.
        Dim sBefore As String = Format(Now, "HH:mm")
        ' The student flags are set only while Enter adds the entry, so the audit line carries the
        ' student's ID; Button1 is pressed afterwards.
        Using on_dialog(Of frmFIPopup)(Sub(f)
                                           f.txtItem.Text = "Polytechnic"
                                           bFIStudent = True
                                           lStudentpassed = lRec
                                           raise(f.txtItem, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                           bFIStudent = False
                                           f.Button1.PerformClick()
                                       End Sub)
            frm.cmdAdddestinations.PerformClick()
        End Using
        Dim dtAudit As DataTable = rows("Select [Entry_time],[Student_ID],[Change] from [Audit_Trail]")
        Assert.Contains(dtAudit.Rows(0)(0).ToString, {sBefore, Format(Now, "HH:mm")})
        Assert.Equal(lRec & "|Added new event Polytechnic", dtAudit.Rows(0)(1) & "|" & dtAudit.Rows(0)(2))
        ' Once the popup has closed, the main form must be enabled again.
        Assert.True(frm.Enabled)
        Assert.Equal("Unknown|Polytechnic|", items(frm.cmbDestination))
        Dim sLong As String = "Bachelor of Nursing at the Eastern Institute of Technology, Napier"
        ' Typing a destination that is not in the list asks a question; answering Yes adds it to
        ' the saved default list.
        Using answer_dialogs(DialogResult.Yes)
            type_in(frm.cmbDestination, sLong)
        End Using
        Assert.Equal("Unknown|Polytechnic|" & sLong & "|", get_default("Destinations"))
        ' 31/02 is not a real date, so the box is emptied, while a valid date is kept.
        type_in(frm.txtDateleft, "31/02/2026")
        Assert.Equal("", frm.txtDateleft.Text)
        type_in(frm.txtDateleft, "20/12/2026")
        type_in(frm.rtbContact, "5 Kowhai St, Napier")

        frm = open(lRec, frm)
        Assert.Equal(sLong & "|20/12/2026|5 Kowhai St, Napier", frm.cmbDestination.Text & "|" & frm.txtDateleft.Text & "|" & frm.rtbContact.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Appointments_are_listed_by_date_and_details_edited()
        new_database()
        Dim lRec As Long = add_student("12")
        ' Appointments are inserted out of order and listed oldest first, so the sort is by date;
        ' as text, 12/03/2024 would come before 20/01/2024.
        For Each sApp As String In {"12/03/2024|First talk", "05/11/2023|Options", "20/01/2024|CV help"}
            Dim wda As New WDABase
            wda.update("INSERT INTO [Appointments] ([Appointment_date],[Appointment_time],[Student_ID],[Details]) VALUES ('" & sApp.Split("|"c)(0) & "','10:00'," & lRec & ",'" & sApp.Split("|"c)(1) & "')")
            wda.Dispose()
        Next
        Dim frm = open(lRec)
        frm.cmdAppointments.PerformClick()
        Assert.Equal("05/11/2023|20/01/2024|12/03/2024", frm.vsfApps.Cell(1, 1).Text & "|" & frm.vsfApps.Cell(2, 1).Text & "|" & frm.vsfApps.Cell(3, 1).Text)
        ' Clicking the details cell of row 3 opens frmFIText, and only that appointment's details
        ' change while its date and time stay the same.
        edit_text("First talk: wants nursing", Sub() click_cell(frm.vsfApps, 3, 3))
        ' Column 0 of the grid holds the appointment ID.
        Dim dt As DataTable = rows("Select [Appointment_date],[Appointment_time],[Details] from [Appointments] where [ID] = " & frm.vsfApps.Cell(3, 0).Text)
        Assert.Equal("12/03/2024|10:00|First talk: wants nursing", String.Join("|", dt.Rows(0).ItemArray))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Events_notes_Star_and_Gateway_are_saved_and_shown_again()
        new_database()
        Dim lRec As Long = add_student("13")
        Dim frm = open(lRec)
        frm.grdEvents.Cell(1, 2).Text = "03/05/2026"
        frm.grdEvents.Cell(1, 3).Text = "Careers expo"
        ' Events are stored as the student's year followed by the row's cells, each event closed
        ' by ~.
        raise(frm.grdEvents, "OnLeave")
        frm.cmdSensitive.PerformClick()
        type_in(frm.rtbSensitive, "Parents separated")
        ' cmdViewothers opens frmFIText, and the text given is stored in the Others column.
        edit_text("Counsellor sees her", Sub() frm.cmdViewothers.PerformClick())
        frm.cmdWork.PerformClick()
        frm.grdStar.Cell(1, 2).Text = "Intro to nursing"
        raise(frm.grdStar, "OnLeave")
        frm.grdGateway.Cell(1, 2).Text = "Hospital"
        raise(frm.grdGateway, "OnLeave")
        frm.grdGWCourses.Cell(1, 2).Text = "First aid"
        frm.grdGWCourses.Cell(1, 4).Text = "US 6400"
        ' Gateway holds the placements and the courses joined by ~, each record closed by
        ' Chr(241); the courses are saved by cmdGateway.
        frm.cmdGateway.PerformClick()
        Assert.Equal("13|03/05/2026|Careers expo|~", field(lRec, "Events"))
        Assert.Equal("13|Intro to nursing||" & Chr(241), field(lRec, "Star"))
        Assert.Equal("13|Hospital||" & Chr(241) & "~13|First aid||US 6400" & Chr(241), field(lRec, "Gateway"))

        frm = open(lRec, frm)
        Assert.Equal("Careers expo|Parents separated|Intro to nursing|Hospital|First aid", frm.grdEvents.Cell(1, 3).Text & "|" & frm.rtbSensitive.Text & "|" & _
            frm.grdStar.Cell(1, 2).Text & "|" & frm.grdGateway.Cell(1, 2).Text & "|" & frm.grdGWCourses.Cell(1, 2).Text)
        Assert.Equal("Counsellor sees her", field(lRec, "Others"))
        frm.Close()
    End Sub

    ''' <summary>A data folder with the standards file of ReportsTests (it is read once in a run):
    ''' 90853 counts for literacy, 91026 for numeracy.</summary>
    Private Sub standards_file()
        ' standards.txt is written into the new data folder, with one line per standard and fields
        ' split by "*".
        File.WriteAllText(Path.Combine(new_database(), "standards.txt"), "90853*a*b*c*1**Y*I*" & vbCrLf & "91026*a*b*c*0**Y*N*I*" & vbCrLf)
    End Sub

    <Fact>
    Public Sub Standards_of_levels_1_and_2_show_their_summary_and_literacy_and_print()
        standards_file()
        ' Each NZQA record holds year, code, level, credits, grade, credits gained and further
        ' fields, and is closed by ~.
        Dim lRec As Long = add_student("12", "NZQA", "2022|90853 v2|1|4|A|4|I|English|Read~2023|90853|1|6|M|6|E|English|Write~2022|91026|1|5|E|5|E|Maths|Number~" & _
            "2023|91026|1|5|A|5|E|Maths|Number~2024|90722|2|4|A|4|I|English|Both~2024|91098|2|4|M|4|E|English|Analyse~2024|91101|2|6|N|0|I|English|Write~")
        Dim frm = open(lRec)
        frm.cmdStandards.PerformClick()
        ' The code is shown without its version suffix, so "90853 v2" appears as "90853 ".
        Assert.Equal("2022|90853 |1|4|A", frm.grdUnits.Cell(1, 2).Text & "|" & frm.grdUnits.Cell(1, 3).Text & "|" & frm.grdUnits.Cell(1, 4).Text & "|" & frm.grdUnits.Cell(1, 5).Text & "|" & frm.grdUnits.Cell(1, 6).Text)
        Dim sSummary As String = ""
        For i As Integer = 1 To 6
            sSummary &= frm.grdSummary.Cell(1, i).Text & "|"
        Next
        ' Each level takes three cells: level 1 gives 4 standards, 4+6+5+5=20 credits and 20
        ' gained; level 2 gives 3, 4+4+6=14 and 8, because the N standard gains 0.
        Assert.Equal("4|20|20|3|14|8|", sSummary)
        ' Each literacy and numeracy cell reads Passed or No, and standards.txt decides which
        ' codes count.
        Assert.Equal("Passed|Passed|Passed|No|No", frm.grdLitNum.Cell(0, 1).Text & "|" & frm.grdLitNum.Cell(0, 3).Text & "|" & _
            frm.grdLitNum.Cell(1, 1).Text & "|" & frm.grdLitNum.Cell(1, 3).Text & "|" & frm.grdLitNum.Cell(2, 1).Text)
        ' The preview is read through print_and_capture, and each standard prints as one table row
        ' of its fields.
        Dim oDoc = print_and_capture(Sub() frm.cmdPrintStandards.PerformClick())
        Dim sText As String = page_text(oDoc, 0)
        Assert.Contains("Student : Mere Tane", sText)
        Assert.Contains("2024|91101|2|6|N|0|I|English|Write|", sText)
        Assert.Contains("Level 2 Writing|No|", sText)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Summary_totals_levels_1_to_5_of_standards_with_a_year()
        standards_file()
        Dim lRec As Long = add_student("13", "NZQA", "2024|91500|3|4|E|4|I|Maths|A~2024|91501|3|5|N|0|I|Maths|B~2024|31000|5|10|A|10|I|Ag|C~2024|91500 v2|3|4|E|4|I|Maths|A~" & _
            "2024|32000|6|8|A|8|I|Ag|D~2024|33000|4|3|X|0|I|Ag|E~")
        ' 91500 v2 is 91500 again, so it is counted once.
        Dim frm = open(lRec)
        frm.cmdStandards.PerformClick()
        Dim sSummary As String = ""
        For i As Integer = 1 To 15
            sSummary &= frm.grdSummary.Cell(1, i).Text & "|"
        Next
        ' Level 3 gives 2 standards, 4+5=9 credits and 4 gained, with 91500 v2 not counted again;
        ' the level 4 record graded X leaves its cells empty; level 5 gives 1|10|10; level 6 has
        ' no cells.
        Assert.Equal("|||||" & "|2|9|4|" & "|||" & "1|10|10|", sSummary)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Goals_and_achievements_are_records_closed_by_Chr241_and_lists_items_closed_by_a_bar()
        new_database()
        Dim lRec As Long = add_student("9", "Interests9", "Art|Music|Dr", "Goals9", "01/02/2024|Goal A|01/12/2024||Good" & Chr(241) & "tail|not closed", _
            "Achievements11", "01/02/2024|Badge|extra" & Chr(241))
        Dim frm = open(lRec)
        ' An item without a closing bar is dropped, so Dr is not listed.
        Assert.Equal("Art|Music|", items(frm.lstInterests9))
        ' A goal's fields fill its row in order, and text after the last Chr(241) with no closing
        ' mark is no record, so row 2 stays empty.
        Assert.Equal("01/02/2024|Goal A|01/12/2024||Good|", frm.grdGoals9.Cell(1, 1).Text & "|" & frm.grdGoals9.Cell(1, 2).Text & "|" & frm.grdGoals9.Cell(1, 3).Text & "|" & _
            frm.grdGoals9.Cell(1, 4).Text & "|" & frm.grdGoals9.Cell(1, 5).Text & "|" & frm.grdGoals9.Cell(2, 2).Text)
        ' Fields after the date and text are joined into the item with spaces.
        Assert.Equal("01/02/2024 Badge extra|", items(frm.cmbAch11))
        ' A row without goal text is not saved, so Goals9 keeps the one goal record.
        frm.grdGoals9.Cell(3, 1).Text = "no goal, not saved"
        raise(frm.grdGoals9, "OnLeave")
        Assert.Equal("01/02/2024|Goal A|01/12/2024||Good" & Chr(241), field(lRec, "Goals9"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Literacy_and_numeracy_follow_their_credit_rules()
        standards_file()
        ' The request number picks the rule; the answer is Passed or No, or for request 1 a
        ' bar-joined list of totals.
        Dim calc = Function(sPassed As String, iRequest As Integer) modFI.calculate_literacy_and_numeracy(sPassed, iRequest)
        ' Level 1 literacy and numeracy need 10 credits achieved (A, M or E), UE numeracy 15; a code
        ' with more after a space is the code before it.
        Assert.Equal("No", calc("1|90853|1|9|A~", 189))
        ' 90853 v2 counts as 90853, so 4 plus 6 makes 10.
        Assert.Equal("Passed", calc("1|90853 v2|1|4|A~2|90853|1|6|M~", 189))
        ' N credits are not counted: 4 achieved plus 6 graded N leaves 4, short of 10.
        Assert.Equal("No", calc("1|90853|1|4|A~2|90853|1|6|N~", 189))
        ' Fourteen credits of 91026 pass request 186 but not 187, which fifteen pass.
        Assert.Equal("Passed|No", calc("1|91026|1|14|E~", 186) & "|" & calc("1|91026|1|14|E~", 187))
        Assert.Equal("Passed", calc("1|91026|1|15|E~", 187))
        ' Request 1 gives ten totals; with this input they are 6 and 4, the credits of 91026 and
        ' 90853, then zeros.
        Assert.Equal("6|4|0|0|0|0|0|0|0|0|", calc("1|91026|1|6|A~1|90853|1|4|A~", 1))
        ' Level 2 reading (197) and writing (198) need 4 credits each: reading from 90724 and the
        ' like, writing from 90720 and the like; 90721 and the like count for either, once.
        Assert.Equal("Passed|Passed", calc("1|90724|2|4|A~1|90720|2|4|A~", 197) & "|" & calc("1|90724|2|4|A~1|90720|2|4|A~", 198))
        ' Six credits of a standard that counts for either rule go to reading and leave none for
        ' writing, since they count only once.
        Assert.Equal("Passed|No", calc("1|90721|2|6|A~", 197) & "|" & calc("1|90721|2|6|A~", 198))
        ' Eight credits cover both rules, four each.
        Assert.Equal("Passed|Passed", calc("1|90721|2|8|A~", 197) & "|" & calc("1|90721|2|8|A~", 198))
        ' Two writing credits plus two that count for either pass writing but leave reading with
        ' none.
        Assert.Equal("No|Passed", calc("1|90720|2|2|A~1|90721|2|2|A~", 197) & "|" & calc("1|90720|2|2|A~1|90721|2|2|A~", 198))
    End Sub
End Class
