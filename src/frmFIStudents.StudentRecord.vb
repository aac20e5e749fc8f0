Option Strict Off
Option Explicit On
Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True while the page is filled by code, so chkRights_CheckedChanged saves nothing.
    ''' </summary>
    Private bLoading As Boolean

#Region "Opening"

    ''' <summary>
    ''' On opening, the form is laid out, the student page is emptied and the students are listed.
    ''' The listing comes after clear_student, so the grid is filled once sDetails, lStudentrec and
    ''' the year pages have been reset.
    ''' </summary>
    Private Sub frmFIStudents_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Raised before any control is set, so a checkbox change made during the setup below is
        ' not written back to a student.
        bLoading = True
        ' Staff may clear a student's changed-data notice; a student may not clear their own.
        bDeldata = Not bFIStudent
        load_destinations_combo()
        ' Panel4's height and Button7's caption are set again on each opening, whatever the
        ' designer gave them.
        Panel4.Height = 24
        Button7.Text = "Session Notes"
        ' lstUpdate starts hidden each time the form opens.
        lstUpdate.Visible = False
        ' The per-student buttons show once a student is chosen (action_this_student).
        cmdDelete.Visible = False
        cmdExport4CV.Visible = False
        cmdBack.Visible = False
        cmdNext.Visible = False
        ' Adding a student is for staff only, so a signed-in student sees no Add button.
        cmdAdd.Visible = Not bFIStudent
        ' Import shows only for staff, and only when a path to cm.mdb is set or bKamar is on. The
        ' brackets make either source enough.
        cmdImport.Visible = (sCMPath <> "" Or bKamar) And Not bFIStudent
        ' clear_student sets lStudentrec to 0 and ends by lowering bLoading itself, so the flag is
        ' already down from here on.
        clear_student()
        ' Mode 0 lists every student for staff, and only the signed-in student's own record
        ' (lStudentpassed) for a student.
        load_existing_students(0)
        bLoading = False
        ' A signed-in student has only their own record, which opens at once.
        If bFIStudent And vsfStudents.Rows > 1 Then
            ' Row 1 is the first data row, because row 0 holds the headers. iStudentrow is set
            ' before action_this_student, so both agree on the chosen row.
            iStudentrow = 1
            action_this_student(1)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the split container 80 pixels shorter than the form. For example, a form 700 high
    ''' gives a container 620 high.
    ''' </summary>
    Private Sub frmFIStudents_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resize comes while InitializeComponent sets the size too, before the controls exist.
        If SplitContainer1 Is Nothing Then Exit Sub
        ' The list and the pages keep to the form's height, as cmdAllyears_Click sets it.
        SplitContainer1.Height = Me.Height - 80
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        ' Kamar always runs the full import (import_process sets mode 2 itself). From MUSAC, Yes adds
        ' only the students not yet here; No updates every student and offers to archive leavers.
        If bKamar Then
            iUpdate = 2
        ElseIf MsgBox("Add only the students who are new in MUSAC?" & Chr(13) & "(No updates every student)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            iUpdate = 1
        Else
            iUpdate = 2
        End If
        import_process()
    End Sub

    ''' <summary>
    ''' Lists the students in vsfStudents: column 0 the record number, 1 the changed-data notice,
    ''' 2 family name, 3 preferred (else first) name, 4 year, 5 class; 6 is used by the MUSAC
    ''' import. iMode 0 lists every student (a signed-in student gets only their own record); 1
    ''' lists those the last import did not update, whose [Changed] it left at 0.
    ''' </summary>
    Private Sub load_existing_students(ByVal iMode As Integer)
        Dim wda As New WDABase
        Dim dt As New DataTable
        Dim i As Integer

        ' Mode 1 is tested first, so a signed-in student asking for mode 1 gets the not-updated
        ' list rather than only their own record.
        If iMode = 1 Then
            ' [Changed] = 0 picks the rows the last import left untouched. transfer_leavers later
            ' moves exactly the rows this query lists.
            wda.SQL = "Select [ID],[Family name],[First names],[Preferred name],[Yearlevel],[Class],[Changed data] from [Students] where [Changed] = 0 order by [Family name],[First names]"
            wda.InitialiseCommand()
        ElseIf bFIStudent Then
            ' The single ? takes the one parameter added below, the signed-in student's record
            ' number.
            wda.SQL = "Select [ID],[Family name],[First names],[Preferred name],[Yearlevel],[Class],[Changed data] from [Students] where [ID] = ?"
            wda.InitialiseCommand()
            wda.Command.Parameters.AddWithValue("[ID]", lStudentpassed)
        Else
            wda.SQL = "Select [ID],[Family name],[First names],[Preferred name],[Yearlevel],[Class],[Changed data] from [Students] order by [Family name],[First names]"
            wda.InitialiseCommand()
        End If
        ' All rows are read into dt before the grid is rebuilt.
        wda.FillDataTable(dt)
        wda.Dispose()

        With vsfStudents
            ' The whole range is cleared, headers included, so no notice image or text from the
            ' previous listing survives. The column layout is then set again.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 7
            ' Column 0 holds the record number, which open_student and txtFamilyname_LostFocus
            ' read back with Val. It gets no width, so it stays hidden. Column 6 is hidden the
            ' same way.
            .Column(0).Width = 0
            .Column(1).Width = 18
            .Column(2).Width = 110
            .Column(3).Width = 90
            .Column(4).Width = 30
            .Column(5).Width = 50
            .Column(6).Width = 0
            .Cell(0, 2).Text = "Family name"
            .Cell(0, 3).Text = "Name"
            .Cell(0, 4).Text = "Yr"
            .Cell(0, 5).Text = "Class"
            ' The grid gets one row per student plus header row 0, so an empty table leaves only
            ' the header. Table row i lands in grid row i + 1.
            .Rows = dt.Rows.Count + 1
            For i = 0 To dt.Rows.Count - 1
                ' Prefixing "" makes a null database field read as an empty string, because VB
                ' concatenation treats DBNull as empty. Every field read here and in
                ' display_student relies on this.
                .Cell(i + 1, 0).Text = "" & dt.Rows(i)(0).ToString
                .Cell(i + 1, 2).Text = "" & dt.Rows(i)(1)
                ' Column 3 shows the preferred name when there is one, else the first names. For
                ' example, first names "A B" with preferred name "C" shows "C".
                If "" & dt.Rows(i)(3) <> "" Then
                    .Cell(i + 1, 3).Text = "" & dt.Rows(i)(3)
                Else
                    .Cell(i + 1, 3).Text = "" & dt.Rows(i)(2)
                End If
                .Cell(i + 1, 4).Text = "" & dt.Rows(i)(4)
                .Cell(i + 1, 5).Text = "" & dt.Rows(i)(5)
                ' The notice that check_changed_data opens, and clears with SetImage("").
                If "" & dt.Rows(i)(6) <> "" Then
                    .Cell(i + 1, 1).SetImage("Changed")
                End If
            Next i
        End With
    End Sub

#End Region

#Region "Student details"

    ''' <summary>
    ''' Empties every box, list and grid of the student page and sDetails, and sets lStudentrec to
    ''' 0, so the next save adds a new student. Setting Text in code raises no LostFocus, so
    ''' nothing is saved.
    ''' </summary>
    Private Sub clear_student()
        ' bLoading is raised so that unchecking chkRights below is not saved. It is lowered at the
        ' end even if the caller had already raised it.
        bLoading = True
        ' 203 slots, 0 to 202, the same size display_student uses. Every index the page reads must
        ' stay within 202.
        ReDim sDetails(202)
        ' lStudentrec 0 marks a new student. The LostFocus savers turn it into -999 before their
        ' first call to save_student.
        lStudentrec = 0
        sStudentname = ""
        ' Reset so that the last student's standards rule does not carry over to the next one.
        iStudent_MUSAC_update = 0

        ' Every box is emptied, the caregiver and doctor boxes included, so a new student starts
        ' with none of the previous student's details.
        txtFamilyname.Text = ""
        txtFirstnames.Text = ""
        txtPreferredname.Text = ""
        txtYear.Text = ""
        txtClass.Text = ""
        txtGroup.Text = ""
        cmbGender.Text = ""
        cmbEthnicity.Text = ""
        txtDateofbirth.Text = ""
        txtNSID.Text = ""
        txtSMSnumber.Text = ""
        txtHomephone.Text = ""
        txtCellphone.Text = ""
        txtEmail.Text = ""
        txtAddress1.Text = ""
        txtAddress2.Text = ""
        txtAddress3.Text = ""
        txtAddress4.Text = ""
        txtPostcode.Text = ""
        txtPassword.Text = ""
        lblPassword.Text = ""
        ' Unchecked while bLoading is up, so chkRights_CheckedChanged saves nothing.
        chkRights.Checked = False
        txtChangeddata.Text = ""
        txtMailto.Text = ""
        txtCG1Name.Text = ""
        txtCG1Relationship.Text = ""
        txtCG1Add1.Text = ""
        txtCG1Add2.Text = ""
        txtCG1Add3.Text = ""
        txtCG1Add4.Text = ""
        txtCG1Hphone.Text = ""
        txtCG1Wphone.Text = ""
        txtCG1Cphone.Text = ""
        txtCG1Email.Text = ""
        txtCG2Name.Text = ""
        txtCG2Relationship.Text = ""
        txtCG2Add1.Text = ""
        txtCG2Add2.Text = ""
        txtCG2Add3.Text = ""
        txtCG2Add4.Text = ""
        txtCG2Hphone.Text = ""
        txtCG2Wphone.Text = ""
        txtCG2Cphone.Text = ""
        txtCG2Email.Text = ""
        txtDoctor.Text = ""
        txtDocphone.Text = ""
        rtbGeneralNotes.Text = ""
        rtbContact.Text = ""
        cmbDestination.Text = ""
        txtDateleft.Text = ""
        ' The year heading loses the last student's name, which display_year had written into it.
        lblYeartop.Text = ""

        ' The year pages, the grids and the lists are refilled from the now empty sDetails.
        display_years()
        ' These run after sDetails has been renewed, so the pages are built from empty slots. Here
        ' the setup_ methods are called for achievements, employments and appointments, where
        ' display_student calls the display_ methods for the same three.
        display_cg_comments()
        setup_sub_achievements()
        setup_employments()
        setup_vsfapps()
        display_other_pages()
        ' Only the header row of the all-years grid remains.
        vsfAll.Rows = 1
        bLoading = False
    End Sub

    ''' <summary>
    ''' Reads student lStudentrec into sDetails, in the slots save_student writes from, and shows it.
    ''' </summary>
    Private Sub display_student()
        Dim wda As New WDABase
        Dim dt As New DataTable
        Dim oRow As DataRow
        Dim iYear As Integer
        Dim i As Integer
        Dim sTopics() As String = {"Interests", "Skills", "Favsubjects", "Bestsubjects", "Qualities", "Values", "Achievements", "Goals", "Ideas"}

        ' The row is read by lStudentrec, so the caller must set it first. Select * returns every
        ' column that the named reads below need.
        wda.SQL = "Select * from [Students] where [ID] = ?"
        wda.InitialiseCommand()
        wda.Command.Parameters.AddWithValue("[ID]", lStudentrec)
        wda.FillDataTable(dt)
        wda.Dispose()
        ' With no matching row the method leaves at once. sDetails, the page and sStudentname keep
        ' whatever they held.
        If dt.Rows.Count = 0 Then Exit Sub
        oRow = dt.Rows(0)

        ' The array is renewed so that no slot keeps a value from the last student. Slots not read
        ' below stay empty.
        ReDim sDetails(202)
        ' ToString turns the numeric [ID] into text. The other reads use "" & so that null fields
        ' become empty.
        sDetails(0) = "" & oRow("ID").ToString
        ' Slot 1 holds [SMS Number]. import_options uses it as the cm.mdb row to look up and as
        ' the key for its update.
        sDetails(1) = "" & oRow("SMS Number")
        sDetails(2) = "" & oRow("Family name")
        sDetails(4) = "" & oRow("Preferred name")
        sDetails(5) = "" & oRow("First names")
        sDetails(6) = "" & oRow("Class")
        sDetails(9) = "" & oRow("Yearlevel")
        sDetails(10) = "" & oRow("Gender")
        sDetails(11) = "" & oRow("Ethnicity")
        sDetails(13) = "" & oRow("Date of Birth")
        sDetails(14) = "" & oRow("NSID")
        sDetails(15) = "" & oRow("Home phone")
        sDetails(16) = "" & oRow("Cell phone")
        sDetails(17) = "" & oRow("Email")
        sDetails(18) = "" & oRow("Address1")
        sDetails(19) = "" & oRow("Address2")
        sDetails(20) = "" & oRow("Address3")
        sDetails(21) = "" & oRow("Address4")
        sDetails(22) = "" & oRow("Postcode")
        sDetails(23) = "" & oRow("Logon")
        sDetails(24) = "" & oRow("Password")
        sDetails(25) = "" & oRow("Mailto")
        sDetails(26) = "" & oRow("CG1Hphone")
        sDetails(27) = "" & oRow("CG1Wphone")
        sDetails(28) = "" & oRow("CG1Cphone")
        sDetails(29) = "" & oRow("CG1Email")
        sDetails(30) = "" & oRow("CG2Hphone")
        sDetails(31) = "" & oRow("CG2Wphone")
        sDetails(32) = "" & oRow("CG2Cphone")
        sDetails(33) = "" & oRow("CG2Email")
        ' Slots 41 to 47 hold the plans for years 7 to 13 ([Dest7] to [Dest13]). Year 14's plan is
        ' read into slot 200 further down.
        sDetails(41) = "" & oRow("Dest7")
        sDetails(42) = "" & oRow("Dest8")
        sDetails(43) = "" & oRow("Dest9")
        sDetails(44) = "" & oRow("Dest10")
        sDetails(45) = "" & oRow("Dest11")
        sDetails(46) = "" & oRow("Dest12")
        sDetails(47) = "" & oRow("Dest13")
        ' Slot 48 and slots 52 to 56 are read into sDetails, but this method puts none of them
        ' into a box.
        sDetails(48) = "" & oRow("Medical")
        ' Slot 49 holds the results string that calculate_literacy_and_numeracy passes to modFI
        ' for every cell it fills.
        sDetails(49) = "" & oRow("NZQA")
        sDetails(51) = "" & oRow("General_Notes")
        sDetails(52) = "" & oRow("Events")
        sDetails(53) = "" & oRow("Star")
        sDetails(54) = "" & oRow("Gateway")
        sDetails(55) = "" & oRow("Others")
        sDetails(56) = "" & oRow("Sensitive")
        ' Topic t (0 Interests to 8 Ideas) of year 7 to 13 is slot 61 + 9 * (year - 7) + t; year 14
        ' is 191 + t.
        For iYear = 7 To 13
            ' For example, year 10, topic 7 (Goals) reads column "Goals10" into slot 61 + 27 + 7 =
            ' 95. That is the slot display_goals reads for year 10.
            For i = 0 To 8
                sDetails(61 + 9 * (iYear - 7) + i) = "" & oRow(sTopics(i) & iYear.ToString)
            Next i
        Next iYear
        ' Year 14 does not continue the 7 to 13 run, which would start at 124. Its nine topics sit
        ' at 191 to 199, for example "Achievements14" at 197.
        For i = 0 To 8
            sDetails(191 + i) = "" & oRow(sTopics(i) & "14")
        Next i
        ' Options for years 8 to 13 fill slots 161 to 166, which is 153 + year, the same formula
        ' import_options writes with. Year 14's options sit outside that run, at slot 160.
        sDetails(161) = "" & oRow("Yr8opts")
        sDetails(162) = "" & oRow("Yr9opts")
        sDetails(163) = "" & oRow("Yr10opts")
        sDetails(164) = "" & oRow("Yr11opts")
        sDetails(165) = "" & oRow("Yr12opts")
        sDetails(166) = "" & oRow("Yr13opts")
        sDetails(160) = "" & oRow("Yr14opts")
        ' Caregiver names and address lines take slots 167 to 176, five for each caregiver. Their
        ' phones and emails sit at 26 to 33. retrieve_caregiver fills the same two runs.
        sDetails(167) = "" & oRow("CG1Name")
        sDetails(168) = "" & oRow("CG1Add1")
        sDetails(169) = "" & oRow("CG1Add2")
        sDetails(170) = "" & oRow("CG1Add3")
        sDetails(171) = "" & oRow("CG1Add4")
        sDetails(172) = "" & oRow("CG2Name")
        sDetails(173) = "" & oRow("CG2Add1")
        sDetails(174) = "" & oRow("CG2Add2")
        sDetails(175) = "" & oRow("CG2Add3")
        sDetails(176) = "" & oRow("CG2Add4")
        ' Slot 177 is the Chr(241)-closed comment list that display_cg_comments reads and
        ' grdCGComments_Leave writes.
        sDetails(177) = "" & oRow("CGComments")
        sDetails(178) = "" & oRow("Date left")
        sDetails(179) = "" & oRow("Destination")
        sDetails(180) = "" & oRow("Achievements")
        sDetails(181) = "" & oRow("Employments")
        sDetails(182) = "" & oRow("Contact details")
        ' Slot 183 is the changed-data text. When it is not empty, load_existing_students shows
        ' the notice image for the student in column 1.
        sDetails(183) = "" & oRow("Changed data")
        sDetails(184) = "" & oRow("Experiences")
        sDetails(185) = "" & oRow("Photograph")
        sDetails(186) = "" & oRow("NCEACalc")
        sDetails(187) = "" & oRow("CG1Relat")
        sDetails(188) = "" & oRow("CG2Relat")
        sDetails(189) = "" & oRow("Doctor")
        sDetails(190) = "" & oRow("Docphone")
        sDetails(200) = "" & oRow("Dest14")
        sDetails(201) = "" & oRow("Group")
        ' Slot 202 is the highest index, matching the ReDim size. A value of "1" here checks
        ' chkRights below.
        sDetails(202) = "" & oRow("StudentRight")

        ' Raised only while the boxes are set, so the chkRights change below does not save.
        bLoading = True
        txtFamilyname.Text = sDetails(2)
        txtFirstnames.Text = sDetails(5)
        txtPreferredname.Text = sDetails(4)
        txtYear.Text = sDetails(9)
        txtClass.Text = sDetails(6)
        txtGroup.Text = sDetails(201)
        cmbGender.Text = sDetails(10)
        cmbEthnicity.Text = sDetails(11)
        txtDateofbirth.Text = sDetails(13)
        txtNSID.Text = sDetails(14)
        txtSMSnumber.Text = sDetails(1)
        txtHomephone.Text = sDetails(15)
        txtCellphone.Text = sDetails(16)
        txtEmail.Text = sDetails(17)
        txtAddress1.Text = sDetails(18)
        txtAddress2.Text = sDetails(19)
        txtAddress3.Text = sDetails(20)
        txtAddress4.Text = sDetails(21)
        txtPostcode.Text = sDetails(22)
        ' The PIN is kept encoded; the box holds it decoded, the label encoded as
        ' txtPassword_LostFocus leaves them.
        If sDetails(24) <> "" Then
            ' A stored PIN is shown decoded. An empty one is never passed to decode_password.
            txtPassword.Text = decode_password(sDetails(24))
        Else
            txtPassword.Text = ""
        End If
        ' The label keeps the stored, encoded form beside the decoded box.
        lblPassword.Text = sDetails(24)
        ' Any value other than "1", including an empty one, leaves the box unchecked.
        chkRights.Checked = (sDetails(202) = "1")
        txtChangeddata.Text = sDetails(183)
        txtMailto.Text = sDetails(25)
        txtCG1Name.Text = sDetails(167)
        txtCG1Relationship.Text = sDetails(187)
        txtCG1Add1.Text = sDetails(168)
        txtCG1Add2.Text = sDetails(169)
        txtCG1Add3.Text = sDetails(170)
        txtCG1Add4.Text = sDetails(171)
        txtCG1Hphone.Text = sDetails(26)
        txtCG1Wphone.Text = sDetails(27)
        txtCG1Cphone.Text = sDetails(28)
        txtCG1Email.Text = sDetails(29)
        txtCG2Name.Text = sDetails(172)
        txtCG2Relationship.Text = sDetails(188)
        txtCG2Add1.Text = sDetails(173)
        txtCG2Add2.Text = sDetails(174)
        txtCG2Add3.Text = sDetails(175)
        txtCG2Add4.Text = sDetails(176)
        txtCG2Hphone.Text = sDetails(30)
        txtCG2Wphone.Text = sDetails(31)
        txtCG2Cphone.Text = sDetails(32)
        txtCG2Email.Text = sDetails(33)
        txtDoctor.Text = sDetails(189)
        txtDocphone.Text = sDetails(190)
        rtbGeneralNotes.Text = sDetails(51)
        rtbContact.Text = sDetails(182)
        cmbDestination.Text = sDetails(179)
        txtDateleft.Text = sDetails(178)
        bLoading = False

        ' The display name uses the trimmed preferred name, else the trimmed first names, then a
        ' space and the family name as stored. For example, preferred "P" and family "F" give "P
        ' F". display_year writes it into the year heading.
        If Trim(sDetails(4)) <> "" Then
            sStudentname = Trim(sDetails(4)) & " " & sDetails(2)
        Else
            sStudentname = Trim(sDetails(5)) & " " & sDetails(2)
        End If
        ' Whether this student's year may update their own standards (cmdStandards_Click).
        iStudent_MUSAC_update = Val(get_default("Student MUSAC update " & sDetails(9)))

        ' The pages are refilled only after sDetails is complete, since each of these calls reads
        ' its slots from it.
        display_years()
        display_cg_comments()
        display_sub_achievements()
        display_employments()
        display_appointments()
        display_other_pages()
    End Sub

#End Region

#Region "Year pages"

    ''' <summary>
    ''' Fills the controls of every year page, and each year's plan on the destination page, from
    ''' sDetails, so a list or box edited on any page starts from the student's own entries.
    ''' </summary>
    Private Sub display_years()
        ' Each year's first slot is 61 + 9 * (year - 7), giving 61, 70, 79, 88, 97, 106 and 115.
        ' Year 14 starts at 191. This matches display_student's layout.
        display_year_page(61, lstInterests7, lstSkills7, lstFavsubs7, lstBestsubs7, txtQualities7, lstValues7, cmbAch7, grdGoals7, txtIdeas7)
        display_year_page(70, lstInterests8, lstSkills8, lstFavsubs8, lstBestsubs8, txtQualities8, lstValues8, cmbAch8, grdGoals8, txtIdeas8)
        display_year_page(79, lstInterests9, lstSkills9, lstFavsubs9, lstBestsubs9, txtQualities9, lstValues9, cmbAch9, grdGoals9, txtIdeas9)
        display_year_page(88, lstInterests10, lstSkills10, lstFavsubs10, lstBestsubs10, txtQualities10, lstValues10, cmbAch10, grdGoals10, txtIdeas10)
        ' Years 11 to 14 pass Nothing for the goals grid, so display_year_page skips fill_goals
        ' for them. Their goal slots (104, 113, 122, 198) are still read by display_goals.
        display_year_page(97, lstInterests11, lstSkills11, lstFavsubs11, lstBestsubs11, txtQualities11, lstValues11, cmbAch11, Nothing, txtIdeas11)
        display_year_page(106, lstInterests12, lstSkills12, lstFavsubs12, lstBestsubs12, txtQualities12, lstValues12, cmbAch12, Nothing, txtIdeas12)
        display_year_page(115, lstInterests13, lstSkills13, lstFavsubs13, lstBestsubs13, txtQualities13, lstvalues13, cmbAch13, Nothing, txtIdeas13)
        display_year_page(191, lstInterests14, lstSkills14, lstFavsubs14, lstBestsubs14, txtQualities14, lstValues14, cmbAch14, Nothing, txtIdeas14)
        ' Each year's plan box is filled from the slots into which display_student read [Dest7] to
        ' [Dest14].
        txtDest7.Text = sDetails(41)
        txtDest8.Text = sDetails(42)
        txtDest9.Text = sDetails(43)
        txtDest10.Text = sDetails(44)
        txtDest11.Text = sDetails(45)
        txtdest12.Text = sDetails(46)
        txtDest13.Text = sDetails(47)
        txtDest14.Text = sDetails(200)
    End Sub

    ''' <summary>
    ''' One year page. iSlot is the year's Interests slot; Skills, Favourite subjects, Best
    ''' subjects, Qualities, Values, Achievements, Goals and Ideas follow it, as in sStudentfields.
    ''' </summary>
    Private Sub display_year_page(ByVal iSlot As Integer, ByVal lstInterests As ListBox, ByVal lstSkills As ListBox, ByVal lstFavsubs As ListBox, _
        ByVal lstBestsubs As ListBox, ByVal txtQualities As TextBox, ByVal lstValues As ListBox, ByVal cmbAch As ComboBox, _
        ByVal grdGoals As FlexCell.Grid, ByVal txtIdeas As TextBox)
        ' Offsets 0 to 8 follow the topic order of display_student's sTopics array: Interests,
        ' Skills, Favsubjects, Bestsubjects, Qualities, Values, Achievements, Goals, Ideas.
        fill_list(lstInterests, sDetails(iSlot))
        fill_list(lstSkills, sDetails(iSlot + 1))
        fill_list(lstFavsubs, sDetails(iSlot + 2))
        fill_list(lstBestsubs, sDetails(iSlot + 3))
        ' Qualities and Ideas are free text and go into their boxes as stored. The other list
        ' topics are split into items.
        txtQualities.Text = sDetails(iSlot + 4)
        fill_list(lstValues, sDetails(iSlot + 5))
        fill_achievements(cmbAch, sDetails(iSlot + 6))
        ' grdGoals is Nothing for years 11 to 14, and then the year's goal slot is not put on the
        ' year page.
        If Not grdGoals Is Nothing Then fill_goals(grdGoals, sDetails(iSlot + 7))
        txtIdeas.Text = sDetails(iSlot + 8)
    End Sub

    ''' <summary>
    ''' One item for each entry of a list saved with a trailing "|" each, e.g. "Art|Music|".
    ''' </summary>
    Private Sub fill_list(ByVal lstList As ListBox, ByVal sData As String)
        Dim i As Integer
        ' The list is emptied first, so an empty sData leaves it empty.
        lstList.Items.Clear()
        ' For example, "Art|Music|" finds the bar at 4 and adds "Art", leaving "Music|". It then
        ' adds "Music", leaves "" and stops. Text after the last bar, with no bar of its own, is
        ' never added.
        i = InStr(sData, "|")
        Do While i > 0
            ' A bar at position 1 means an empty entry, which is skipped, so "|Art|" adds only
            ' "Art".
            If i > 1 Then lstList.Items.Add(sLeft(sData, i - 1))
            sData = sRight(sData, Len(sData) - i)
            i = InStr(sData, "|")
        Loop
    End Sub

    ''' <summary>
    ''' A year's achievements, records "date|achievement" each closed by Chr(241), one item each.
    ''' </summary>
    Private Sub fill_achievements(ByVal cmbList As ComboBox, ByVal sData As String)
        Dim i As Integer
        cmbList.Items.Clear()
        ' The text is emptied too, so no entry chosen or typed for the last student stays shown.
        cmbList.Text = ""
        ' Each record is the text before the next Chr(241), with its bars turned into spaces and
        ' its ends trimmed. For example, "date|Won race" followed by Chr(241) gives the item "date
        ' Won race".
        i = InStr(sData, Chr(241))
        Do While i > 0
            cmbList.Items.Add(Trim(Replace(sLeft(sData, i - 1), "|", " ")))
            sData = sRight(sData, Len(sData) - i)
            i = InStr(sData, Chr(241))
        Loop
    End Sub

    ''' <summary>
    ''' Lays out a goals grid and fills it from records "date|goal|target date|date achieved|comment"
    ''' each closed by Chr(241), the form grdGoals7_Leave saves, then 15 blank rows for new goals.
    ''' </summary>
    Private Sub fill_goals(ByVal grdGoals As FlexCell.Grid, ByVal sData As String)
        With grdGoals
            ' The whole grid, headers included, is cleared before the six columns are set again,
            ' so nothing from the last student stays.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 6
            ' Column 0 is hidden. Columns 1 to 5 take the date, goal, target date, date achieved
            ' and comment, the five parts of each record.
            .Column(0).Width = 0
            .Column(1).Width = 75
            .Column(2).Width = 220
            .Column(3).Width = 75
            .Column(4).Width = 75
            .Column(5).Width = 20
            .Cell(0, 1).Text = "Date"
            .Cell(0, 2).Text = "Goal"
            .Cell(0, 3).Text = "Target date"
            .Cell(0, 4).Text = "Date achieved"
            .Cell(0, 5).Text = "Comment"
            .Column(1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Column(3).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Column(4).Alignment = FlexCell.AlignmentEnum.CenterCenter
            ' ExtendLastCol lets the comment column take the remaining width, so its width of 20
            ' is only a starting size.
            .ExtendLastCol = True
        End With
        ' add_records splits sData on Chr(241) into rows, reading each record in the layout given
        ' in the summary above.
        add_records(grdGoals, sData, Chr(241))
    End Sub

    ''' <summary>
    ''' Shows the page of year iYear (7 to 13, pages 0 to 6 of TabControl1) with its button lit.
    ''' </summary>
    Private Sub display_year(ByVal iYear As Integer, ByVal cmdYear As Button)
        ' The other year buttons are reset first, so only the chosen one stays lit.
        clear_buttons()
        cmdYear.BackColor = Color.FromArgb(255, 0, 105, 255)
        cmdYear.ForeColor = Color.White
        ' Pages 0 to 6 are years 7 to 13, so year 10 selects page 3. Only years 7 to 13 map onto
        ' these pages.
        TabControl1.SelectedIndex = iYear - 7
        ' sStudentname comes from display_student. After clear_student it is empty, so the heading
        ' then ends with no name.
        lblYeartop.Text = "Year " & iYear.ToString & " information for " & sStudentname
    End Sub

    ''' <summary>
    ''' One wrapper per year, each passing its own button to display_year.
    ''' </summary>
    Private Sub display7()
        display_year(7, cmdYear7)
    End Sub

    Private Sub display8()
        display_year(8, cmdYear8)
    End Sub

    Private Sub display9()
        display_year(9, cmdYear9)
    End Sub

    Private Sub display10()
        display_year(10, cmdYear10)
    End Sub

    Private Sub display11()
        display_year(11, cmdYear11)
    End Sub

    Private Sub display12()
        display_year(12, cmdYear12)
    End Sub

    Private Sub display13()
        display_year(13, cmdYear13)
    End Sub

#End Region

#Region "All years tab"

    ''' <summary>
    ''' Adds each year's goals to vsfAll, one line a goal with its dates and comment.
    ''' </summary>
    Private Sub display_goals()
        ' bStartwork starts False, and the same variable is passed to all eight displayAll calls,
        ' in year order 7 to 14.
        Dim bStartwork As Boolean = False
        ' Year 7 goals are slot 68 (61 + 7). Bars inside a record first become spaces, then each
        ' Chr(241) becomes a bar, so "d|Goal" plus Chr(241) reaches displayAll as "d Goal|".
        ' Swapping the two Replace calls would turn the new bars into spaces as well.
        displayAll("Goals", "7", Replace(Replace(sDetails(68), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Goals", "8", Replace(Replace(sDetails(77), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Goals", "9", Replace(Replace(sDetails(86), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Goals", "10", Replace(Replace(sDetails(95), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Goals", "11", Replace(Replace(sDetails(104), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Goals", "12", Replace(Replace(sDetails(113), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Goals", "13", Replace(Replace(sDetails(122), "|", " "), Chr(241), "|"), bStartwork)
        ' Year 14 goals are slot 198 (191 + 7), outside the 7 to 13 run.
        displayAll("Goals", "14", Replace(Replace(sDetails(198), "|", " "), Chr(241), "|"), bStartwork)
    End Sub

    ''' <summary>
    ''' Adds each year's achievements to vsfAll, one line an achievement with its date.
    ''' </summary>
    Private Sub display_achievements()
        ' Same pattern as display_goals with topic offset 6, reading slots 67, 76, 85, 94, 103,
        ' 112, 121 and 197.
        Dim bStartwork As Boolean = False
        displayAll("Achievements", "7", Replace(Replace(sDetails(67), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Achievements", "8", Replace(Replace(sDetails(76), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Achievements", "9", Replace(Replace(sDetails(85), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Achievements", "10", Replace(Replace(sDetails(94), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Achievements", "11", Replace(Replace(sDetails(103), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Achievements", "12", Replace(Replace(sDetails(112), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Achievements", "13", Replace(Replace(sDetails(121), "|", " "), Chr(241), "|"), bStartwork)
        displayAll("Achievements", "14", Replace(Replace(sDetails(197), "|", " "), Chr(241), "|"), bStartwork)
    End Sub

#End Region

#Region "Standards tab"

    ''' <summary>
    ''' Totals grdUnits by level into row 1 of grdSummary: standards, credits taken and credits
    ''' gained for each of levels 1 to 5, for the year chosen in cmbDisplay or for all years.
    ''' </summary>
    Private Sub update_summary()
        Dim i As Integer
        Dim iLevel As Integer
        With grdSummary
            ' Row 1 is emptied from column 1 on. Val of an empty cell is 0, so each total then
            ' starts from zero.
            .Range(1, 1, 1, .Cols - 1).ClearText()
            For i = 1 To grdUnits.Rows - 1
                ' Val turns a level such as "2" into 2, and non-numeric text into 0, which the
                ' range test below rejects.
                iLevel = Val(grdUnits.Cell(i, 4).Text)
                ' Rows with no year in column 2, such as blank rows, and rows with a level outside
                ' 1 to 5 are not counted.
                If grdUnits.Cell(i, 2).Text <> "" And iLevel >= 1 And iLevel <= 5 Then
                    ' The combo's text is compared as text with column 2, so the year must be
                    ' spelled the same way in both.
                    If cmbDisplay.Text = "All years" Or cmbDisplay.Text = grdUnits.Cell(i, 2).Text Then
                        ' Each level owns summary columns 3 * level - 2 to 3 * level: level 1 uses
                        ' 1 to 3, level 2 uses 4 to 6, level 5 uses 13 to 15. A level-2 row with 4
                        ' in column 5 and 4 in column 7 adds 1 to column 4, and 4 each to columns
                        ' 5 and 6.
                        .Cell(1, 3 * iLevel - 2).Text = Val(.Cell(1, 3 * iLevel - 2).Text) + 1
                        ' Column 5 gives the credits taken and column 7 the credits gained. An
                        ' empty cell adds 0.
                        .Cell(1, 3 * iLevel - 1).Text = Val(.Cell(1, 3 * iLevel - 1).Text) + Val(grdUnits.Cell(i, 5).Text)
                        .Cell(1, 3 * iLevel).Text = Val(.Cell(1, 3 * iLevel).Text) + Val(grdUnits.Cell(i, 7).Text)
                    End If
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Shows in grdLitNum whether the student's NZQA results (sDetails(49)) meet Level 1 literacy
    ''' and numeracy, Level 2 reading and writing and UE numeracy, by the rules the reports use
    ''' (modFI.calculate_literacy_and_numeracy). display_standards passes 1.
    ''' </summary>
    Private Sub calculate_literacy_and_numeracy(ByVal iWhich As Integer)
        ' Cell (0, 1) is always filled, since this call comes before the test for the standards
        ' file.
        grdLitNum.Cell(0, 1).Text = modFI.calculate_literacy_and_numeracy(sDetails(49), 189)
        ' Without the file of standards the first call has said so; the others would say it again.
        If Dir(sDbasepath & "/standards.txt") = "" Then Exit Sub
        ' Reached only when standards.txt is in the data folder, because Dir returns an empty
        ' string for a missing file. Each cell uses the same results string with its own code.
        grdLitNum.Cell(0, 3).Text = modFI.calculate_literacy_and_numeracy(sDetails(49), 186)
        grdLitNum.Cell(1, 1).Text = modFI.calculate_literacy_and_numeracy(sDetails(49), 197)
        grdLitNum.Cell(1, 3).Text = modFI.calculate_literacy_and_numeracy(sDetails(49), 198)
        grdLitNum.Cell(2, 1).Text = modFI.calculate_literacy_and_numeracy(sDetails(49), 187)
    End Sub

#End Region

#Region "MUSAC"

    ''' <summary>
    ''' The Data of field lCol of MUSAC row sRow in MUSAC's table Cells followed by iTable (the
    ''' import reads names from Cells1 and the class from Cells0), through MUSACConnection, which
    ''' the caller makes; "" when MUSAC holds none.
    ''' </summary>
    Private Function retrievexMUSAC(ByVal lCol As Long, ByVal iTable As Integer, ByVal sRow As String) As String
        Dim sOput As String = ""
        ' The table name is built from iTable, so iTable 1 reads [Cells1]. Row and column go in as
        ' parameters, in the order of the two ? marks, which OLE DB matches by position.
        Dim oCommand As New System.Data.OleDb.OleDbCommand("Select [Data] from [Cells" & iTable.ToString & "] where [Row] = ? and [Col] = ?", MUSACConnection)
        ' Val turns the row text into a number, so an empty sRow looks up row 0.
        oCommand.Parameters.AddWithValue("[Row]", Val(sRow))
        oCommand.Parameters.AddWithValue("[Col]", lCol)
        Dim oAdapter As New System.Data.OleDb.OleDbDataAdapter(oCommand)
        Dim dt As New DataTable
        Try
            ' Fill opens MUSACConnection if it is closed and closes it again afterwards, so the
            ' caller may pass it either open or closed.
            oAdapter.Fill(dt)
        Catch mExcept As System.Data.OleDb.OleDbException
            ' The OleDbException is rethrown as a plain Exception that carries its message and its
            ' own inner exception. The OleDbException itself is not kept.
            Throw New Exception(mExcept.Message, mExcept.InnerException)
        End Try
        If dt.Rows.Count > 0 Then
            ' Only the first matching row is read, trimmed. With no row the result stays "".
            sOput = Trim("" & dt.Rows(0).Item(0).ToString)
        End If
        ' The adapter and command are disposed here. The connection belongs to the caller and is
        ' left as Fill left it.
        oAdapter.Dispose()
        oCommand.Dispose()
        Return sOput
    End Function

    ''' <summary>
    ''' Caregiver iWhich (1 or 2) of MUSAC row sRow into sDetails: name, address lines 1 to 4,
    ''' home, work and cell phone and email (slots 167 to 171 and 26 to 29 for caregiver 1, 172 to
    ''' 176 and 30 to 33 for caregiver 2). MUSAC keeps caregiver 1 in text fields 501 to 509 and
    ''' caregiver 2 in 601 to 609, in that order.
    ''' </summary>
    Private Sub retrieve_caregiver(ByVal iWhich As Integer, ByVal sRow As String)
        ' Caregiver 1 reads fields 500 + n into name slot 167 and phone slot 26. Caregiver 2 reads
        ' fields 600 + n into slots 172 and 30.
        Dim lBase As Long = 400 + 100 * iWhich
        Dim iName As Integer = 167 + 5 * (iWhich - 1)
        Dim iPhone As Integer = 26 + 4 * (iWhich - 1)
        Dim i As Integer
        ' Field base + 1 is the name, for example field 601 for caregiver 2.
        sDetails(iName) = retrievexMUSAC(lBase + 1, 1, sRow)
        For i = 1 To 4
            ' Address lines come from fields base + 2 to base + 5 (502 to 505 for caregiver 1)
            ' into the four slots after the name.
            sDetails(iName + i) = retrievexMUSAC(lBase + 1 + i, 1, sRow)
        Next i
        For i = 0 To 3
            ' Home, work and cell phone and the email come from fields base + 6 to base + 9 (606
            ' to 609 for caregiver 2), for example into slots 30 to 33.
            sDetails(iPhone + i) = retrievexMUSAC(lBase + 6 + i, 1, sRow)
        Next i
    End Sub

    ''' <summary>
    ''' The doctor's name and phone of MUSAC row sRow into sDetails(189) and (190), from text fields
    ''' 701 and 702.
    ''' </summary>
    Private Sub retrieve_doctor(ByVal sRow As String)
        ' Both values come from [Cells1] for the given row, through the caller's MUSACConnection.
        sDetails(189) = retrievexMUSAC(701, 1, sRow)
        sDetails(190) = retrievexMUSAC(702, 1, sRow)
    End Sub

    ''' <summary>
    ''' Copies from MUSAC the subject options of the student in sDetails (MUSAC row sDetails(1)) for
    ''' year iYear (8 to 13) into [Yr8opts] to [Yr13opts] (sDetails(161) to (166)), one option
    ''' "year|subject" closed by "~" each. MUSAC keeps a year's options in text field 800 + year,
    ''' the subjects split by "|". Nothing is done without MUSAC or for another year.
    ''' </summary>
    Private Sub import_options(ByVal iYear As Integer)
        Dim sOptions As String
        Dim sSubject As String
        Dim sTemp As String = ""
        Dim i As Integer
        ' Leaves without any change when no cm.mdb path is set, when the year is outside 8 to 13,
        ' or when the student has no SMS number to look up.
        If sCMPath = "" Or iYear < 8 Or iYear > 13 Or sDetails(1) = "" Then Exit Sub
        ' This method opens its own connection to cm.mdb under sCMPath, held in variables declared
        ' outside it that are replaced on each call.
        sMainfile2 = sCMPath & "\cm.mdb"
        MUSACConnection2 = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sMainfile2 & ";Jet OLEDB:Database Password=YOUR_MUSAC_DB_PASSWORD")
        sSQL2 = "Select [Data] from [Cells1] where [Row] = ? and [Col] = ?"
        MUSACCommand2 = New System.Data.OleDb.OleDbCommand(sSQL2, MUSACConnection2)
        MUSACCommand2.Parameters.AddWithValue("[Row]", Val(sDetails(1)))
        ' Field 800 + year holds the year's options, for example field 810 for year 10.
        MUSACCommand2.Parameters.AddWithValue("[Col]", 800 + iYear)
        MUSACDataAdapter2 = New System.Data.OleDb.OleDbDataAdapter(MUSACCommand2)
        Dim dt As New DataTable
        MUSACDataAdapter2.Fill(dt)
        sOptions = ""
        ' A bar is added after the stored text so the last subject is split off too:
        ' "English|Maths" becomes "English|Maths|". With no row, sOptions stays "" and the year's
        ' options are set to empty below.
        If dt.Rows.Count > 0 Then sOptions = "" & dt.Rows(0).Item(0).ToString & "|"
        MUSACDataAdapter2.Dispose()
        MUSACCommand2.Dispose()
        ' The cm.mdb connection is closed and disposed before the students database is written.
        MUSACConnection2.Close()
        MUSACConnection2.Dispose()

        i = InStr(sOptions, "|")
        Do While i > 0
            ' Subjects are trimmed and empty ones dropped. For year 10, the example above gives
            ' "10|English~10|Maths~".
            sSubject = Trim(sLeft(sOptions, i - 1))
            sOptions = sRight(sOptions, Len(sOptions) - i)
            If sSubject <> "" Then
                sTemp = sTemp & iYear.ToString & "|" & sSubject & "~"
            End If
            i = InStr(sOptions, "|")
        Loop
        ' 153 + year maps years 8 to 13 onto slots 161 to 166, where display_student reads them.
        sDetails(153 + iYear) = sTemp

        Dim wda As New WDABase
        ' The column name is built from the year, for example [Yr10opts]. The row is found by [SMS
        ' Number], not [ID], so every student row with that SMS number receives the same options.
        wda.SQL = "UPDATE [Students] SET [Yr" & iYear.ToString & "opts] = ? WHERE [SMS Number] = ?"
        wda.InitialiseCommand()
        wda.Command.Parameters.AddWithValue("[Yr" & iYear.ToString & "opts]", sTemp)
        wda.Command.Parameters.AddWithValue("[SMS Number]", sDetails(1))
        ' The connection is open only around the single ExecuteNonQuery.
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.CloseConnection()
        wda.Dispose()
    End Sub

    ''' <summary>
    ''' Moves the students listed in vsfStudents (those the import did not find) into the archive
    ''' database sFile (fiarchive&lt;year&gt;.mdb) in the data folder, which frmFIMain offers under
    ''' "Select year". A new archive starts as a copy of this database emptied of students and
    ''' appointments. Each student's row is written there and deleted here.
    ''' </summary>
    Private Sub transfer_leavers(ByVal sFile As String)
        ' sFile is a file name within the data folder sDbasepath.
        Dim sArchive As String = sDbasepath & "\" & sFile
        ' dbname is saved here so it can be put back after each switch to the archive.
        Dim sCurrent As String = dbname
        Dim iRow As Integer
        Dim i As Integer
        Dim lRec As Long
        Dim sFields As String
        Dim sValues As String

        ' The wait cursor stays until every listed student has been handled.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Dir returns an empty string when the archive does not exist, and only then is it made.
        ' An existing archive keeps its students, and new leavers are added to it.
        If Dir(sArchive) = "" Then
            ' The copy carries every table of the current database. The two deletes below then
            ' empty [Students] and [Appointments] in the copy only.
            FileCopy(dbname, sArchive)
            ' WDABase connects to dbname, so it is pointed at the archive while the archive is
            ' written, as test_structure does.
            dbname = sArchive
            Dim wda As New WDABase
            ' Each delete uses its own WDABase, created while dbname names the archive.
            wda.update("DELETE * FROM [Students]")
            wda.Dispose()
            Dim wda1 As New WDABase
            wda1.update("DELETE * FROM [Appointments]")
            wda1.Dispose()
            ' dbname is put back before any student is read, since the reads below must come from
            ' the current database.
            dbname = sCurrent
        End If

        ' Rows are taken from vsfStudents as it stands, so the caller must have listed the leavers
        ' there first. Row 0 is the header.
        For iRow = 1 To vsfStudents.Rows - 1
            ' Column 0 holds the record number. Val of an empty cell gives 0.
            lRec = Val(vsfStudents.Cell(iRow, 0).Text)
            Dim wdaRead As New WDABase
            Dim dt As New DataTable
            wdaRead.SQL = "Select * from [Students] where [ID] = ?"
            wdaRead.InitialiseCommand()
            wdaRead.Command.Parameters.AddWithValue("[ID]", lRec)
            wdaRead.FillDataTable(dt)
            wdaRead.Dispose()
            ' A listed student who is no longer in the database is skipped.
            If dt.Rows.Count > 0 Then
                ' Every column but [ID], which the archive gives anew.
                sFields = ""
                sValues = ""
                ' Starting at 1 leaves out column 0 of Select *. For example, columns ID, A and B
                ' give "[A],[B]," and "?,?," before the last comma is cut.
                For i = 1 To dt.Columns.Count - 1
                    sFields = sFields & "[" & dt.Columns(i).ColumnName & "],"
                    sValues = sValues & "?,"
                Next i
                ' dbname names the archive only while wdaWrite is created, and is put back at
                ' once, so the delete_student call further down is made with the current database
                ' named.
                dbname = sArchive
                Dim wdaWrite As New WDABase
                dbname = sCurrent
                ' sLeft with one less than the length drops the trailing comma from both lists.
                wdaWrite.SQL = "INSERT INTO [Students] (" & sLeft(sFields, Len(sFields) - 1) & ") VALUES (" & sLeft(sValues, Len(sValues) - 1) & ")"
                wdaWrite.InitialiseCommand()
                For i = 1 To dt.Columns.Count - 1
                    ' Values are added in the same column order as the field list, matching the ?
                    ' marks one for one.
                    wdaWrite.Command.Parameters.AddWithValue("[" & dt.Columns(i).ColumnName & "]", dt.Rows(0).Item(i))
                Next i
                wdaWrite.OpenConnection()
                wdaWrite.Command.ExecuteNonQuery()
                wdaWrite.CloseConnection()
                wdaWrite.Dispose()

                Dim wdaDelete As New WDABase
                ' The student is deleted here only after the archive insert has run.
                wdaDelete.delete_student(lRec)
                wdaDelete.Dispose()
            End If
        Next iRow
        ' The list is not reloaded here, so it still shows the moved students until the caller
        ' refreshes it.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
    End Sub

#End Region

#Region "Detail savers"
    Private Sub txtFamilyname_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFamilyname.GotFocus
        ' sdatain holds the name as it was on entry, so LostFocus can tell whether it changed.
        sdatain = txtFamilyname.Text
    End Sub

    ''' <summary>
    ''' Saves the family name, which every other detail needs first: for a new student this adds
    ''' the record. A new or changed name reloads the list and finds the student's row again. A
    ''' shown student's family name may not be emptied.
    ''' </summary>
    Private Sub txtFamilyname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFamilyname.LostFocus
        Dim i As Integer
        ' Only a name with more than spaces is saved, and the box's text is stored untrimmed.
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(2) = txtFamilyname.Text
            Dim db As New WDABase
            ' A new student (0) goes to save_student as -999. Every saver below does the same
            ' before its save.
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            ' Each saver passes save_student its box's column together with [SMS Number]. Here
            ' that column is [Family name].
            db.save_student(lStudentrec, "[Family name],[SMS Number]")
            db.Dispose()
            ' The list is reloaded only when the name changed, since the grid is sorted by family
            ' name and shows it.
            If txtFamilyname.Text <> sdatain Then
                load_existing_students(0)
                ' The student's row is found again by lStudentrec as it stands after the save. If
                ' no row matches, iStudentrow keeps its old value.
                For i = 1 To vsfStudents.Rows - 1
                    If Val(vsfStudents.Cell(i, 0).Text) = lStudentrec Then
                        iStudentrow = i
                        Exit For
                    End If
                Next
            End If
        ElseIf lStudentrec > 0 Then
            txtFamilyname.Text = sDetails(2)
            MsgBox("No Family Name specified")
        End If
    End Sub

    ''' <summary>
    ''' This saver and the next few keep no entry value, so they save on every LostFocus, changed or
    ''' not.
    ''' </summary>
    Private Sub txtFirstnames_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstnames.LostFocus
        ' The family name box is tested, not this one. Without a family name nothing is saved and
        ' this box is emptied.
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(5) = txtFirstnames.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[First names],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtFirstnames.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Slot 4, saved to [Preferred name]. The student list and sStudentname use it ahead of the
    ''' first names.
    ''' </summary>
    Private Sub txtPreferredname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPreferredname.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(4) = txtPreferredname.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[Preferred name],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtPreferredname.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Slot 9, saved to [Yearlevel]. The year also selects which "Student MUSAC update" default
    ''' display_student reads next time.
    ''' </summary>
    Private Sub txtYear_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYear.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(9) = txtYear.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[Yearlevel],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtYear.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Slot 6, saved to [Class] and shown in column 5 of the list. The list is not reloaded here.
    ''' </summary>
    Private Sub txtClass_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClass.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(6) = txtClass.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[Class],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtClass.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' check_date rewrites the typed date before it is stored, so the box, slot 13 and the database
    ''' all hold the checked form.
    ''' </summary>
    Private Sub txtDateofbirth_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDateofbirth.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            txtDateofbirth.Text = check_date(txtDateofbirth.Text)
            sDetails(13) = txtDateofbirth.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[Date of Birth],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtDateofbirth.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Slot 14, saved to [NSID] on each LostFocus while a family name is set.
    ''' </summary>
    Private Sub txtNSID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNSID.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(14) = txtNSID.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[NSID],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtNSID.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Slot 1 is the row import_options looks up in cm.mdb. This save lists only [SMS Number].
    ''' </summary>
    Private Sub txtSMSnumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMSnumber.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(1) = txtSMSnumber.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtSMSnumber.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Slot 15, saved to [Home phone] on each LostFocus while a family name is set.
    ''' </summary>
    Private Sub txtHomephone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHomephone.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(15) = txtHomephone.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[Home phone],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtHomephone.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Slot 17, saved to [Email] on each LostFocus while a family name is set.
    ''' </summary>
    Private Sub txtEmail_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.LostFocus
        If Trim(Me.txtFamilyname.Text) <> "" Then
            sDetails(17) = txtEmail.Text
            Dim db As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999 'to be on the safe side
            db.save_student(lStudentrec, "[Email],[SMS Number]")
            db.Dispose()
        Else
            MsgBox("No Family Name specified")
            txtEmail.Text = ""
        End If
    End Sub

    Private Sub txtGroup_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGroup.GotFocus
        ' The group box keeps its entry value, so its LostFocus saves only a change.
        sdatain = txtGroup.Text
    End Sub

    Private Sub txtGroup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGroup.KeyDown
        ' Enter or Down moves to the next control in tab order and Up to the previous one,
        ' wrapping round. Suppressing the key stops it reaching the box.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            Me.SelectNextControl(txtGroup, True, True, True, True)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            Me.SelectNextControl(txtGroup, False, True, True, True)
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtGroup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGroup.LostFocus
        ' A changed group is saved while a family name is set. An unchanged group with a family
        ' name does nothing.
        If txtGroup.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(201) = txtGroup.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            ' Slot 201, saved to [Group].
            WDAB.save_student(lStudentrec, "[SMS Number],[Group]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtGroup.Text = ""
        End If
    End Sub

#End Region

#Region "Caregivers"

    Private Sub txtMailto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMailto.GotFocus
        ' Entry value for the change test in txtMailto_LostFocus. sdatain is one field shared by
        ' every box, so each box sets it on entry.
        sdatain = txtMailto.Text
    End Sub

    ''' <summary>
    ''' Enter or Down moves to the next caregiver box, Up to the one before; moving focus runs the
    ''' box's LostFocus save, as in frmFIEmployers.
    ''' </summary>
    Private Sub txtMailto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMailto.KeyDown
        ' Mail-to is the first box of the caregiver chain, so it handles only Enter and Down.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Name.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' A changed value is saved while a family name is set; without one the box is emptied, as
    ''' the other detail boxes do.
    ''' </summary>
    Private Sub txtMailto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMailto.LostFocus
        If txtMailto.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Slot 25, which display_student fills from [Mailto].
            sDetails(25) = txtMailto.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[Mailto]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtMailto.Text = ""
        End If
    End Sub

    Private Sub txtCG1Name_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Name.GotFocus
        ' Every caregiver box records its text on entry, so that its LostFocus saves only a
        ' changed value.
        sdatain = txtCG1Name.Text
    End Sub

    Private Sub txtCG1Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Name.KeyDown
        ' Enter or Down goes to the relationship box and Up back to mail-to. The chain runs
        ' through caregiver 1 and then caregiver 2 in page order.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Relationship.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtMailto.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Name_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Name.LostFocus
        If txtCG1Name.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Slot 167, saved to [CG1Name].
            sDetails(167) = txtCG1Name.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Name]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Name.Text = ""
        End If
    End Sub

    Private Sub txtCG1Relationship_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Relationship.GotFocus
        sdatain = txtCG1Relationship.Text
    End Sub

    Private Sub txtCG1Relationship_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Relationship.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Add1.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Name.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Relationship_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Relationship.LostFocus
        If txtCG1Relationship.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Slot 187, saved to [CG1Relat].
            sDetails(187) = txtCG1Relationship.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Relat]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Relationship.Text = ""
        End If
    End Sub

    Private Sub txtCG1Add1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add1.GotFocus
        sdatain = txtCG1Add1.Text
    End Sub

    Private Sub txtCG1Add1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Add1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Add2.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Relationship.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Add1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add1.LostFocus
        If txtCG1Add1.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(168) = txtCG1Add1.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Add1]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Add1.Text = ""
        End If
    End Sub

    Private Sub txtCG1Add2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add2.GotFocus
        sdatain = txtCG1Add2.Text
    End Sub

    Private Sub txtCG1Add2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Add2.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Add3.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Add1.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Add2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add2.LostFocus
        If txtCG1Add2.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(169) = txtCG1Add2.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Add2]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Add2.Text = ""
        End If
    End Sub

    Private Sub txtCG1Add3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add3.GotFocus
        sdatain = txtCG1Add3.Text
    End Sub

    Private Sub txtCG1Add3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Add3.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Add4.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Add2.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Add3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add3.LostFocus
        If txtCG1Add3.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(170) = txtCG1Add3.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Add3]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Add3.Text = ""
        End If
    End Sub

    Private Sub txtCG1Add4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add4.GotFocus
        sdatain = txtCG1Add4.Text
    End Sub

    Private Sub txtCG1Add4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Add4.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Hphone.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Add3.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Add4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Add4.LostFocus
        If txtCG1Add4.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(171) = txtCG1Add4.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Add4]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Add4.Text = ""
        End If
    End Sub

    Private Sub txtCG1Hphone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Hphone.GotFocus
        sdatain = txtCG1Hphone.Text
    End Sub

    Private Sub txtCG1Hphone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Hphone.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Wphone.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Add4.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Hphone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Hphone.LostFocus
        If txtCG1Hphone.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Caregiver 1's home, work and cell phones and email are slots 26 to 29. This is the
            ' home phone.
            sDetails(26) = txtCG1Hphone.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Hphone]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Hphone.Text = ""
        End If
    End Sub

    Private Sub txtCG1Wphone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Wphone.GotFocus
        sdatain = txtCG1Wphone.Text
    End Sub

    Private Sub txtCG1Wphone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Wphone.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Cphone.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Hphone.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Wphone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Wphone.LostFocus
        If txtCG1Wphone.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Work phone, slot 27.
            sDetails(27) = txtCG1Wphone.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Wphone]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Wphone.Text = ""
        End If
    End Sub

    Private Sub txtCG1Cphone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Cphone.GotFocus
        sdatain = txtCG1Cphone.Text
    End Sub

    Private Sub txtCG1Cphone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Cphone.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG1Email.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Wphone.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Cphone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Cphone.LostFocus
        If txtCG1Cphone.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Cell phone, slot 28.
            sDetails(28) = txtCG1Cphone.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Cphone]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Cphone.Text = ""
        End If
    End Sub

    Private Sub txtCG1Email_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Email.GotFocus
        sdatain = txtCG1Email.Text
    End Sub

    Private Sub txtCG1Email_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG1Email.KeyDown
        ' Down from caregiver 1's email crosses to caregiver 2's name.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Name.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Cphone.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG1Email_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG1Email.LostFocus
        If txtCG1Email.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Email, slot 29.
            sDetails(29) = txtCG1Email.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG1Email]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG1Email.Text = ""
        End If
    End Sub

    Private Sub txtCG2Name_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Name.GotFocus
        sdatain = txtCG2Name.Text
    End Sub

    Private Sub txtCG2Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Name.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Relationship.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG1Email.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Name_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Name.LostFocus
        If txtCG2Name.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(172) = txtCG2Name.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Name]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Name.Text = ""
        End If
    End Sub

    Private Sub txtCG2Relationship_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Relationship.GotFocus
        sdatain = txtCG2Relationship.Text
    End Sub

    Private Sub txtCG2Relationship_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Relationship.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Add1.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Name.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Relationship_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Relationship.LostFocus
        If txtCG2Relationship.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(188) = txtCG2Relationship.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Relat]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Relationship.Text = ""
        End If
    End Sub

    Private Sub txtCG2Add1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add1.GotFocus
        sdatain = txtCG2Add1.Text
    End Sub

    Private Sub txtCG2Add1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Add1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Add2.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Relationship.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Add1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add1.LostFocus
        If txtCG2Add1.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(173) = txtCG2Add1.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Add1]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Add1.Text = ""
        End If
    End Sub

    Private Sub txtCG2Add2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add2.GotFocus
        sdatain = txtCG2Add2.Text
    End Sub

    Private Sub txtCG2Add2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Add2.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Add3.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Add1.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Add2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add2.LostFocus
        If txtCG2Add2.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(174) = txtCG2Add2.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Add2]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Add2.Text = ""
        End If
    End Sub

    Private Sub txtCG2Add3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add3.GotFocus
        sdatain = txtCG2Add3.Text
    End Sub

    Private Sub txtCG2Add3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Add3.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Add4.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Add2.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Add3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add3.LostFocus
        If txtCG2Add3.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(175) = txtCG2Add3.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Add3]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Add3.Text = ""
        End If
    End Sub

    Private Sub txtCG2Add4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add4.GotFocus
        sdatain = txtCG2Add4.Text
    End Sub

    Private Sub txtCG2Add4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Add4.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Hphone.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Add3.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Add4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Add4.LostFocus
        If txtCG2Add4.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(176) = txtCG2Add4.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Add4]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Add4.Text = ""
        End If
    End Sub

    Private Sub txtCG2Hphone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Hphone.GotFocus
        sdatain = txtCG2Hphone.Text
    End Sub

    Private Sub txtCG2Hphone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Hphone.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Wphone.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Add4.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Hphone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Hphone.LostFocus
        If txtCG2Hphone.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(30) = txtCG2Hphone.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Hphone]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Hphone.Text = ""
        End If
    End Sub

    Private Sub txtCG2Wphone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Wphone.GotFocus
        sdatain = txtCG2Wphone.Text
    End Sub

    Private Sub txtCG2Wphone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Wphone.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Cphone.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Hphone.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Wphone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Wphone.LostFocus
        If txtCG2Wphone.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(31) = txtCG2Wphone.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Wphone]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Wphone.Text = ""
        End If
    End Sub

    Private Sub txtCG2Cphone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Cphone.GotFocus
        sdatain = txtCG2Cphone.Text
    End Sub

    Private Sub txtCG2Cphone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Cphone.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCG2Email.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCG2Wphone.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Cphone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Cphone.LostFocus
        If txtCG2Cphone.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(32) = txtCG2Cphone.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Cphone]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Cphone.Text = ""
        End If
    End Sub

    Private Sub txtCG2Email_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Email.GotFocus
        sdatain = txtCG2Email.Text
    End Sub

    Private Sub txtCG2Email_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCG2Email.KeyDown
        ' The last box of the chain handles only Up.
        If e.KeyCode = Keys.Up Then
            txtCG2Cphone.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCG2Email_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCG2Email.LostFocus
        If txtCG2Email.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(33) = txtCG2Email.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[CG2Email]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtCG2Email.Text = ""
        End If
    End Sub

    Private Sub txtDoctor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDoctor.GotFocus
        sdatain = txtDoctor.Text
    End Sub

    Private Sub txtDoctor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDoctor.LostFocus
        If txtDoctor.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Slot 189, saved to [Doctor]. retrieve_doctor fills the same slot from cm.mdb. The
            ' doctor boxes have no key handling.
            sDetails(189) = txtDoctor.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[Doctor]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtDoctor.Text = ""
        End If
    End Sub

    Private Sub txtDocphone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocphone.GotFocus
        sdatain = txtDocphone.Text
    End Sub

    Private Sub txtDocphone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocphone.LostFocus
        If txtDocphone.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            ' Slot 190, saved to [Docphone].
            sDetails(190) = txtDocphone.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[Docphone]")
            WDAB.Dispose()
        ElseIf Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            txtDocphone.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills grdCGComments from sDetails(177): records "date|comment" each closed by Chr(241),
    ''' then 15 blank rows for new comments.
    ''' </summary>
    Private Sub display_cg_comments()
        Dim iFirst As Integer
        Dim iCount As Integer
        Dim sTemp As String
        Dim sStudentDetails As String = sDetails(177)
        With grdCGComments
            ' The grid is cleared and laid out again, so no comment from the last student stays.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 3
            .Column(0).Width = 0
            .Column(1).Width = 80
            .Column(2).Width = 20
            .Cell(0, 1).Text = "Date"
            .Cell(0, 2).Text = "Comment"
            .Column(1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Column(2).Alignment = FlexCell.AlignmentEnum.LeftCenter
            .ExtendLastCol = True
            ' Only the header remains before the records are added, one row each.
            .Rows = 1
            iFirst = InStr(sStudentDetails, Chr(241))
            Do While iFirst > 0
                .Rows += 1
                ' A bar is appended so that a record without one still splits: "abc" becomes date
                ' "abc" with an empty comment.
                sTemp = sLeft(sStudentDetails, iFirst - 1) & "|"
                sStudentDetails = sRight(sStudentDetails, Len(sStudentDetails) - iFirst)
                iCount = InStr(sTemp, "|")
                ' The date is the text before the first bar. The comment is the rest minus the
                ' appended bar, so a comment with its own bars keeps them: "d|x|y" gives date "d"
                ' and comment "x|y".
                .Cell(.Rows - 1, 1).Text = sLeft(sTemp, iCount - 1)
                sTemp = sRight(sTemp, Len(sTemp) - iCount)
                .Cell(.Rows - 1, 2).Text = sLeft(sTemp, Len(sTemp) - 1)
                iFirst = InStr(sStudentDetails, Chr(241))
            Loop
            ' Fifteen empty rows follow for new comments. grdCGComments_Leave picks them up once
            ' they have text.
            .Rows += 15
        End With
    End Sub

    ''' <summary>
    ''' Saves the caregiver comments as the goal grids save: rows with a comment, an empty date
    ''' taking today's, each "date|comment" closed by Chr(241).
    ''' </summary>
    Private Sub grdCGComments_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCGComments.Leave
        Dim iCount As Integer
        Dim sTemp As String = ""
        With grdCGComments
            ' Rows are read top to bottom, so the saved order is the grid's order. Rows with no
            ' comment are dropped even if they have a date.
            For iCount = 1 To .Rows - 1
                If .Cell(iCount, 2).Text <> "" Then
                    ' An empty date takes today's date as day/month/year. check_date then
                    ' normalises whatever date is there.
                    If .Cell(iCount, 1).Text = "" Then .Cell(iCount, 1).Text = Format(Today, "dd/MM/yyyy")
                    .Cell(iCount, 1).Text = check_date(.Cell(iCount, 1).Text)
                    sTemp = sTemp & .Cell(iCount, 1).Text & "|" & .Cell(iCount, 2).Text & Chr(241)
                End If
            Next iCount
        End With
        ' Nothing is written when the rebuilt text equals slot 177, for example when the grid is
        ' left without an edit.
        If sDetails(177) <> sTemp Then
            sDetails(177) = sTemp
            Dim WDAB As New WDABase
            ' The column list is [Family name] with [CGComments], and lStudentrec is passed as it
            ' stands.
            WDAB.save_student(lStudentrec, "[Family name],[CGComments]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes to caregiver 1 through the mail client, as cmdEmail_Click does for the student.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty address does nothing. Otherwise the mailto: address is handed to wb1.
        If Not (txtCG1Email.Text = "") Then
            wb1.Navigate("mailto:" & txtCG1Email.Text)
        End If
    End Sub

    ''' <summary>
    ''' Writes to caregiver 2 through the mail client.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Same as Button1_Click, using caregiver 2's address.
        If Not (txtCG2Email.Text = "") Then
            wb1.Navigate("mailto:" & txtCG2Email.Text)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Shows the form with the student chosen in frmFISearch.
    ''' </summary>
    Friend Sub open_student(ByVal lRec As Long)
        Dim i As Integer
        ' The form is shown first, so on its first showing Load has listed the students before the
        ' row is searched.
        Me.Show()
        ' The student is found by record number in hidden column 0. If no row matches, nothing is
        ' chosen and the form stays as it opened.
        For i = 1 To vsfStudents.Rows - 1
            If Val(vsfStudents.Cell(i, 0).Text) = lRec Then
                iStudentrow = i
                ' iStudentrow is set to the found row before action_this_student runs for it, as
                ' frmFIStudents_Load does.
                action_this_student(i)
                Exit For
            End If
        Next
    End Sub

End Class
