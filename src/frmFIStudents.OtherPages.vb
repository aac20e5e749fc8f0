Option Strict Off
Option Explicit On
Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

#Region "Page buttons"

    ''' <summary>
    ''' Only years 7 and 9 to 13 go through their own display routines; year 14 and every other page
    ''' below are shown through show_page instead.
    ''' </summary>
    Private Sub cmdYear7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear7.Click
        display7()
    End Sub

    Private Sub cmdYear9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear9.Click
        display9()
    End Sub

    Private Sub cmdYear10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear10.Click
        display10()
    End Sub

    Private Sub cmdYear11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear11.Click
        display11()
    End Sub

    Private Sub cmdYear12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear12.Click
        display12()
    End Sub

    Private Sub cmdYear13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear13.Click
        display13()
    End Sub

    ''' <summary>
    ''' Year 14's page is TabPage15 (index 13), not index iYear - 7 as display_year takes.
    ''' </summary>
    Private Sub cmdYear14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear14.Click
        ' Every heading prefix passed to show_page ends in a space, because show_page joins it
        ' straight to sStudentname with nothing between.
        show_page(cmdYear14, TabPage15, "Year 14 information for ")
    End Sub

    Private Sub cmdWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWork.Click
        show_page(cmdWork, TabPage16, "Work experience for ")
    End Sub

    Private Sub cmdEvents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEvents.Click
        show_page(cmdEvents, TabPage19, "Events attended by ")
    End Sub

    Private Sub cmdSensitive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSensitive.Click
        show_page(cmdSensitive, TabPage20, "Sensitive information for ")
    End Sub

    Private Sub cmdDestination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDestination.Click
        show_page(cmdDestination, TabPage21, "Destination of ")
    End Sub

    Private Sub cmdPhotos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPhotos.Click
        show_page(cmdPhotos, TabPage22, "Photograph of ")
    End Sub

    ''' <summary>
    ''' Shows a page with its button lit, as the notes and caregivers buttons do.
    ''' </summary>
    Private Sub show_page(ByVal cmdPage As Button, ByVal page As TabPage, ByVal sHeading As String)
        ' clear_buttons runs before this button's colours are set, so nothing it does to the
        ' buttons can undo the highlight set on the next two lines.
        clear_buttons()
        cmdPage.BackColor = Color.FromArgb(255, 0, 105, 255)
        cmdPage.ForeColor = Color.White
        TabControl1.SelectedTab = page
        ' The heading uses sStudentname as it stands when the button is clicked.
        lblYeartop.Text = sHeading & sStudentname
    End Sub

    ''' <summary>
    ''' Fills the subjects, events, work, sensitive and photograph pages from sDetails, for
    ''' display_student and clear_student.
    ''' </summary>
    Private Sub display_other_pages()
        ' Each grid reads its own year's slot through options_slot, so grd9opts shows
        ' sDetails(162) and grd14opts shows sDetails(160).
        display_options(grd9opts, 9)
        display_options(grd10opts, 10)
        display_options(grd11opts, 11)
        display_options(grd12opts, 12)
        display_options(grd13opts, 13)
        display_options(grd14opts, 14)
        ' Events records are closed by "~" but the Star and Gateway records by Chr(241).
        ' fill_records takes the terminator as a parameter, and the matching save must pass the
        ' same one (grdEvents_Leave passes "~", save_star and save_gateway pass Chr(241)).
        fill_records(grdEvents, New String() {"Year", "Date", "Event", "Comment"}, sDetails(52), "~")
        fill_records(grdStar, New String() {"Year", "Course", "Provider", "Standards"}, sDetails(53), Chr(241))
        ' [Gateway] holds the placements, then "~" and the Gateway courses.
        Dim iCourses As Integer = InStr(sDetails(54) & "~", "~")
        fill_records(grdGateway, New String() {"Year", "Employer", "Placement", "Standards"}, sLeft(sDetails(54), iCourses - 1), Chr(241))
        fill_records(grdGWCourses, New String() {"Year", "Course", "Provider", "Standards"}, Mid(sDetails(54), iCourses + 1), Chr(241))
        ' rtbSensitive_GotFocus later snapshots this text into sdatain, which is how a later edit
        ' is detected.
        rtbSensitive.Text = sDetails(56)
        ' show_photograph clears the picture and label before loading, so a student with no
        ' photograph does not keep the previous student's image.
        show_photograph()
    End Sub

#End Region

#Region "Year lists and boxes"

    ''' <summary>
    ''' The year lists without a handler of their own in the other files; each works as
    ''' lstInterests7_Click does, on its year's slot (see display_year_page) and column.
    ''' </summary>
    Private Sub lstSkills8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSkills8.Click
        ' The slot numbers here follow blocks of 9 per year. Interests sit at 70 + 9 × (year − 8);
        ' Skills, Favourite subjects, Best subjects, Qualities, Values and Achievements sit at +1
        ' to +6, and Ideas at +8. For example, year 9 Interests is 79 and year 10 Values is 93.
        ' The slot and the column name passed together must name the same field.
        choose_year_list(lstSkills8, "Skills", 71, "[Skills8]")
    End Sub

    Private Sub lstFavsubs8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFavsubs8.Click
        choose_year_list(lstFavsubs8, "Favourite subjects", 72, "[Favsubjects8]")
    End Sub

    Private Sub lstBestsubs8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBestsubs8.Click
        choose_year_list(lstBestsubs8, "Best subjects", 73, "[Bestsubjects8]")
    End Sub

    Private Sub lstValues8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstValues8.Click
        choose_year_list(lstValues8, "Values", 75, "[Values8]")
    End Sub

    Private Sub lstInterests9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInterests9.Click
        choose_year_list(lstInterests9, "Interests", 79, "[Interests9]")
    End Sub

    Private Sub lstSkills9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSkills9.Click
        choose_year_list(lstSkills9, "Skills", 80, "[Skills9]")
    End Sub

    Private Sub lstFavsubs9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFavsubs9.Click
        choose_year_list(lstFavsubs9, "Favourite subjects", 81, "[Favsubjects9]")
    End Sub

    Private Sub lstBestsubs9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBestsubs9.Click
        choose_year_list(lstBestsubs9, "Best subjects", 82, "[Bestsubjects9]")
    End Sub

    Private Sub lstValues9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstValues9.Click
        choose_year_list(lstValues9, "Values", 84, "[Values9]")
    End Sub

    Private Sub lstInterests10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInterests10.Click
        choose_year_list(lstInterests10, "Interests", 88, "[Interests10]")
    End Sub

    Private Sub lstSkills10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSkills10.Click
        choose_year_list(lstSkills10, "Skills", 89, "[Skills10]")
    End Sub

    Private Sub lstFavsubs10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFavsubs10.Click
        choose_year_list(lstFavsubs10, "Favourite subjects", 90, "[Favsubjects10]")
    End Sub

    Private Sub lstBestsubs10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBestsubs10.Click
        choose_year_list(lstBestsubs10, "Best subjects", 91, "[Bestsubjects10]")
    End Sub

    Private Sub lstValues10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstValues10.Click
        choose_year_list(lstValues10, "Values", 93, "[Values10]")
    End Sub

    Private Sub lstInterests11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInterests11.Click
        choose_year_list(lstInterests11, "Interests", 97, "[Interests11]")
    End Sub

    Private Sub lstSkills11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSkills11.Click
        choose_year_list(lstSkills11, "Skills", 98, "[Skills11]")
    End Sub

    Private Sub lstFavsubs11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFavsubs11.Click
        choose_year_list(lstFavsubs11, "Favourite subjects", 99, "[Favsubjects11]")
    End Sub

    Private Sub lstBestsubs11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBestsubs11.Click
        choose_year_list(lstBestsubs11, "Best subjects", 100, "[Bestsubjects11]")
    End Sub

    Private Sub lstInterests12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInterests12.Click
        choose_year_list(lstInterests12, "Interests", 106, "[Interests12]")
    End Sub

    Private Sub lstSkills12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSkills12.Click
        choose_year_list(lstSkills12, "Skills", 107, "[Skills12]")
    End Sub

    Private Sub lstFavsubs12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFavsubs12.Click
        choose_year_list(lstFavsubs12, "Favourite subjects", 108, "[Favsubjects12]")
    End Sub

    Private Sub lstBestsubs12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBestsubs12.Click
        choose_year_list(lstBestsubs12, "Best subjects", 109, "[Bestsubjects12]")
    End Sub

    Private Sub lstValues12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstValues12.Click
        choose_year_list(lstValues12, "Values", 111, "[Values12]")
    End Sub

    Private Sub lstInterests13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInterests13.Click
        choose_year_list(lstInterests13, "Interests", 115, "[Interests13]")
    End Sub

    Private Sub lstSkills13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSkills13.Click
        choose_year_list(lstSkills13, "Skills", 116, "[Skills13]")
    End Sub

    Private Sub lstInterests14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInterests14.Click
        ' Year 14 falls outside the 9-slot pattern (70 + 9 × 6 would be 124), so its Interests
        ' slot 191 is given directly.
        choose_year_list(lstInterests14, "Interests", 191, "[Interests14]")
    End Sub

    ''' <summary>
    ''' The selection dialog starts from the list and hands back the edited list, which replaces
    ''' it; with a family name the list is saved in slot iSlot as "a|b|" ("" for none).
    ''' </summary>
    Private Sub choose_year_list(ByVal lstList As ListBox, ByVal sSource As String, ByVal iSlot As Integer, ByVal sField As String)
        Dim i As Integer
        Dim sData As String
        ' Each caller passes its own label ("Skills", "Values", ...), and it is set on the dialog
        ' before ShowDialog so it is in place when the dialog opens.
        frmFISelection.sSource = sSource
        ' The dialog's list is cleared and refilled so it starts with exactly this year list's
        ' items and nothing from an earlier use.
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstList.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstList.Items(i))
        Next i
        ' ShowDialog blocks until the dialog closes. No DialogResult is checked, so whatever
        ' ListBox1 holds at that point replaces the year list.
        frmFISelection.ShowDialog()
        lstList.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstList.Items.Add(frmFISelection.ListBox1.Items(i))
        Next i
        ' The items are copied out above before Close and Dispose release the dialog.
        frmFISelection.Close()
        frmFISelection.Dispose()
        ' With no family name, the rebuilt list stays on screen, but sDetails and the database are
        ' left unchanged.
        If Trim(txtFamilyname.Text) <> "" Then
            sData = ""
            For i = 0 To lstList.Items.Count - 1
                ' Every item is followed by "|", so the items "Art" and "Music" become
                ' "Art|Music|" and an empty list gives "".
                sData = sData & lstList.Items(i) & "|"
            Next i
            sDetails(iSlot) = sData
            Dim WDAB As New WDABase
            ' Each save in this file passes "[Family name]," followed by the one column whose slot
            ' was just written into sDetails.
            WDAB.save_student(lStudentrec, "[Family name]," & sField)
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtQualitiesIdeas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQualities8.GotFocus, txtIdeas8.GotFocus, _
        txtQualities9.GotFocus, txtIdeas9.GotFocus, txtQualities10.GotFocus, txtIdeas10.GotFocus, txtQualities11.GotFocus, txtIdeas11.GotFocus, _
        txtQualities12.GotFocus, txtIdeas12.GotFocus
        ' sdatain is a single shared field holding the focused box's text at focus time.
        ' rtbSensitive uses it too. Each LostFocus comparison is therefore only meaningful against
        ' the GotFocus of the same control.
        sdatain = CType(sender, TextBox).Text
    End Sub

    Private Sub txtQualities8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQualities8.LostFocus
        ' Qualities and Ideas follow the year block: year 8 Qualities is 70 + 4 = 74 and Ideas is
        ' 70 + 8 = 78.
        save_year_text(txtQualities8, 74, "[Qualities8]")
    End Sub

    Private Sub txtIdeas8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIdeas8.LostFocus
        save_year_text(txtIdeas8, 78, "[Ideas8]")
    End Sub

    Private Sub txtQualities9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQualities9.LostFocus
        save_year_text(txtQualities9, 83, "[Qualities9]")
    End Sub

    Private Sub txtIdeas9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIdeas9.LostFocus
        save_year_text(txtIdeas9, 87, "[Ideas9]")
    End Sub

    Private Sub txtQualities10_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQualities10.LostFocus
        save_year_text(txtQualities10, 92, "[Qualities10]")
    End Sub

    Private Sub txtIdeas10_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIdeas10.LostFocus
        save_year_text(txtIdeas10, 96, "[Ideas10]")
    End Sub

    Private Sub txtQualities11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQualities11.LostFocus
        save_year_text(txtQualities11, 101, "[Qualities11]")
    End Sub

    Private Sub txtIdeas11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIdeas11.LostFocus
        save_year_text(txtIdeas11, 105, "[Ideas11]")
    End Sub

    Private Sub txtQualities12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQualities12.LostFocus
        save_year_text(txtQualities12, 110, "[Qualities12]")
    End Sub

    Private Sub txtIdeas12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIdeas12.LostFocus
        save_year_text(txtIdeas12, 114, "[Ideas12]")
    End Sub

    ''' <summary>
    ''' As txtQualities7_LostFocus: a text changed since GotFocus is saved while a family name is
    ''' set.
    ''' </summary>
    Private Sub save_year_text(ByVal txtBox As TextBox, ByVal iSlot As Integer, ByVal sField As String)
        ' An unchanged text causes no save. A changed text with no family name stays on screen but
        ' is never copied into sDetails, unlike rtbSensitive_LostFocus, which clears the box.
        If txtBox.Text <> sdatain And Trim(txtFamilyname.Text) <> "" Then
            sDetails(iSlot) = txtBox.Text
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name]," & sField)
            WDAB.Dispose()
        End If
    End Sub

#End Region

#Region "Achievements"

    ''' <summary>
    ''' An achievement typed in a year's list that is not one of its items turns the list's button
    ''' to "Add"; otherwise the button edits the list.
    ''' </summary>
    Private Sub cmbAch7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch7.TextChanged
        ' The caption set by achievement_typed is the only thing edit_achievements checks to
        ' choose between adding and editing, so the two must use the same "Add" string.
        achievement_typed(cmbAch7, cmdAch7)
    End Sub

    Private Sub cmbAch8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch8.TextChanged
        achievement_typed(cmbAch8, cmdAch8)
    End Sub

    Private Sub cmbAch9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch9.TextChanged
        achievement_typed(cmbAch9, cmdAch9)
    End Sub

    Private Sub cmbAch10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch10.TextChanged
        achievement_typed(cmbAch10, cmdAch10)
    End Sub

    Private Sub cmbAch11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch11.TextChanged
        achievement_typed(cmbAch11, cmdAch11)
    End Sub

    Private Sub cmbAch12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch12.TextChanged
        achievement_typed(cmbAch12, cmdAch12)
    End Sub

    Private Sub cmbAch13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch13.TextChanged
        achievement_typed(cmbAch13, cmdAch13)
    End Sub

    Private Sub cmbAch14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAch14.TextChanged
        achievement_typed(cmbAch14, cmdAch14)
    End Sub

    Private Sub achievement_typed(ByVal cmbAch As ComboBox, ByVal cmdAch As Button)
        ' FindStringExact returns -1 when no item matches, and its match ignores case. Text that
        ' is blank after Trim keeps "Edit list", so clicking then opens the list editor rather
        ' than adding an empty achievement.
        If Trim(cmbAch.Text) <> "" And cmbAch.FindStringExact(cmbAch.Text) < 0 Then
            cmdAch.Text = "Add"
        Else
            cmdAch.Text = "Edit list"
        End If
    End Sub

    Private Sub cmdAch7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch7.Click
        ' Achievement slots sit at +6 in each year's block: year 7 is 61 + 6 = 67, and year 14 is
        ' 191 + 6 = 197.
        edit_achievements(cmbAch7, cmdAch7, 67, "[Achievements7]")
    End Sub

    Private Sub cmdAch8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch8.Click
        edit_achievements(cmbAch8, cmdAch8, 76, "[Achievements8]")
    End Sub

    Private Sub cmdAch9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch9.Click
        edit_achievements(cmbAch9, cmdAch9, 85, "[Achievements9]")
    End Sub

    Private Sub cmdAch10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch10.Click
        edit_achievements(cmbAch10, cmdAch10, 94, "[Achievements10]")
    End Sub

    Private Sub cmdAch11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch11.Click
        edit_achievements(cmbAch11, cmdAch11, 103, "[Achievements11]")
    End Sub

    Private Sub cmdAch12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch12.Click
        edit_achievements(cmbAch12, cmdAch12, 112, "[Achievements12]")
    End Sub

    Private Sub cmdAch13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch13.Click
        edit_achievements(cmbAch13, cmdAch13, 121, "[Achievements13]")
    End Sub

    Private Sub cmdAch14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAch14.Click
        edit_achievements(cmbAch14, cmdAch14, 197, "[Achievements14]")
    End Sub

    ''' <summary>
    ''' "Add" adds the typed achievement with today's date. "Edit list" edits the list in
    ''' frmFIText, one achievement a line as the list shows it ("dd/MM/yyyy text"); a line not
    ''' starting with a date takes today's, and Cancel or an emptied text changes nothing, as in
    ''' vsfApps_MouseDown. Records are "date|achievement" closed by Chr(241), as fill_achievements
    ''' reads them.
    ''' </summary>
    Private Sub edit_achievements(ByVal cmbAch As ComboBox, ByVal cmdAch As Button, ByVal iSlot As Integer, ByVal sField As String)
        Dim sData As String = ""
        Dim sLine As String
        Dim sDate As String
        Dim i As Integer
        ' This check comes before both branches, so neither branch can change sDetails or show the
        ' editor without a family name.
        If Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            Exit Sub
        End If
        If cmdAch.Text = "Add" Then
            ' "Add" appends one record to the slot's existing text. With an empty slot and "Prize"
            ' typed, the slot becomes today's date in dd/MM/yyyy, then "|Prize", then Chr(241).
            sData = sDetails(iSlot) & Format(Today, "dd/MM/yyyy") & "|" & Trim(cmbAch.Text) & Chr(241)
        Else
            frmFIText.txtText.Text = ""
            For i = 0 To cmbAch.Items.Count - 1
                ' Each combo item becomes one line of the editor text, in the form
                ' fill_achievements gave it.
                frmFIText.txtText.Text = frmFIText.txtText.Text & cmbAch.Items(i) & vbCrLf
            Next i
            frmFIText.ShowDialog()
            Dim sText As String = frmFIText.stexttogo
            frmFIText.Close()
            frmFIText.Dispose()
            If sText = "" Then Exit Sub
            ' Removing CR before splitting on LF accepts both CRLF and bare LF line ends. A text
            ' made only of blank lines passes the empty check above, yields no records, and so
            ' clears the slot.
            For Each sLine In Split(Replace(sText, vbCr, ""), vbLf)
                sLine = Trim(sLine)
                If sLine <> "" Then
                    ' Appending a space lets InStr find a split even in a one-word line. For
                    ' "Prize", i is 6, so the whole word is tried as a date and the line then
                    ' falls to today's date with "Prize" as its text.
                    i = InStr(sLine & " ", " ")
                    ' Only whether check_date returns "" is used here; a non-empty result becomes
                    ' the record's date as returned.
                    sDate = check_date(sLeft(sLine, i - 1))
                    If sDate <> "" Then
                        ' Everything after the first space becomes the achievement. A line holding
                        ' only a date still makes a record, with empty text.
                        sLine = Trim(Mid(sLine, i + 1))
                    Else
                        sDate = Format(Today, "dd/MM/yyyy")
                    End If
                    sData = sData & sDate & "|" & sLine & Chr(241)
                End If
            Next
        End If
        ' In both branches sData replaces the whole slot, so after an edit the stored achievements
        ' are exactly the edited lines, in line order.
        sDetails(iSlot) = sData
        Dim WDAB As New WDABase
        WDAB.save_student(lStudentrec, "[Family name]," & sField)
        WDAB.Dispose()
        ' The combo is refilled from the data just saved, so it shows what was stored rather than
        ' what was typed.
        fill_achievements(cmbAch, sData)
    End Sub

#End Region

#Region "Subject options"

    Private Sub grd9opts_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd9opts.Leave
        ' Leave fires as focus moves out of the grid. save_options then writes only when the
        ' grid's records differ from the slot and a family name is set.
        save_options(grd9opts, 9)
    End Sub

    Private Sub grd10opts_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd10opts.Leave
        save_options(grd10opts, 10)
    End Sub

    Private Sub grd11opts_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd11opts.Leave
        save_options(grd11opts, 11)
    End Sub

    Private Sub grd12opts_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd12opts.Leave
        save_options(grd12opts, 12)
    End Sub

    Private Sub grd13opts_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd13opts.Leave
        save_options(grd13opts, 13)
    End Sub

    Private Sub grd14opts_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd14opts.Leave
        save_options(grd14opts, 14)
    End Sub

    ''' <summary>
    ''' The import buttons bring a year's options in from MUSAC (import_options) and show them.
    ''' </summary>
    Private Sub cmdImp9opts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImp9opts.Click
        ' display_options rereads the year's slot, so the grid shows whatever import_options left
        ' in sDetails.
        import_options(9)
        display_options(grd9opts, 9)
    End Sub

    Private Sub cmdImp10opts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImp10opts.Click
        import_options(10)
        display_options(grd10opts, 10)
    End Sub

    Private Sub cmdImp11opts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImp11opts.Click
        import_options(11)
        display_options(grd11opts, 11)
    End Sub

    Private Sub cmdImp12opts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImp12opts.Click
        import_options(12)
        display_options(grd12opts, 12)
    End Sub

    Private Sub cmdImp13opts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImp13opts.Click
        import_options(13)
        display_options(grd13opts, 13)
    End Sub

    Private Sub cmdImp14opts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImp14opts.Click
        import_options(14)
        display_options(grd14opts, 14)
    End Sub

    ''' <summary>
    ''' Copy button 10k sits over the k-th options grid (year 8 + k) and adds to it the options of
    ''' the year before.
    ''' </summary>
    Private Sub cmdCopyx102_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyx102.Click
        ' Each copy button passes the year it fills; copy_options takes the year before from iYear
        ' − 1, so this button copies year 9 into year 10.
        copy_options(grd10opts, 10)
    End Sub

    Private Sub cmdCopyx103_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyx103.Click
        copy_options(grd11opts, 11)
    End Sub

    Private Sub cmdCopyx104_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyx104.Click
        copy_options(grd12opts, 12)
    End Sub

    Private Sub cmdCopyx105_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyx105.Click
        copy_options(grd13opts, 13)
    End Sub

    Private Sub cmdCopyx106_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyx106.Click
        copy_options(grd14opts, 14)
    End Sub

    ''' <summary>
    ''' Year iYear's options, "year|subject" closed by "~" each, are in [Yr8opts] to [Yr13opts]
    ''' (slots 161 to 166, as import_options fills them) and [Yr14opts] (slot 160).
    ''' </summary>
    Private Function options_slot(ByVal iYear As Integer) As Integer
        ' Years 8 to 13 map to 153 + iYear (year 9 gives 162, year 13 gives 166). Year 14 goes to
        ' 160 rather than 167.
        If iYear = 14 Then Return 160
        Return 153 + iYear
    End Function

    Private Sub display_options(ByVal grd As FlexCell.Grid, ByVal iYear As Integer)
        ' Options records are closed by "~" and hold two fields, year and subject.
        fill_records(grd, New String() {"Year", "Subject"}, sDetails(options_slot(iYear)), "~")
    End Sub

    ''' <summary>
    ''' A typed subject with no year is an option of the grid's year.
    ''' </summary>
    Private Sub save_options(ByVal grd As FlexCell.Grid, ByVal iYear As Integer)
        ' Key column 2 is Subject, so rows with no subject are dropped, and a row with a subject
        ' but no year takes iYear. "Maths" typed in the year 11 grid is saved as "11|Maths~".
        save_records(grid_records(grd, "~", 2, iYear.ToString), options_slot(iYear), "[Yr" & iYear.ToString & "opts]")
    End Sub

    ''' <summary>
    ''' Adds to year iYear's options each subject of the year before that it does not hold yet.
    ''' </summary>
    Private Sub copy_options(ByVal grd As FlexCell.Grid, ByVal iYear As Integer)
        ' The copy buttons start at year 10, so iYear − 1 here runs from 9 to 13 (slots 162 to
        ' 166).
        Dim sFrom As String = sDetails(options_slot(iYear - 1))
        Dim sData As String = sDetails(options_slot(iYear))
        Dim sSubject As String
        ' Each pass takes the record before the first "~", strips it through its first "|" to
        ' leave the subject, and then drops that record and its "~" from sFrom.
        Dim i As Integer = InStr(sFrom, "~")
        Do While i > 0
            sSubject = sLeft(sFrom, i - 1)
            ' A record with no "|" makes InStr return 0, so Mid starts at 1 and the whole record
            ' is used as the subject.
            sSubject = Mid(sSubject, InStr(sSubject, "|") + 1)
            ' The test looks for "|subject~" anywhere in the target. "9|Art~" is therefore skipped
            ' when year 10 already holds "10|Art~", and otherwise it is added as "10|Art~". Under
            ' the default binary compare, "art" and "Art" count as different subjects.
            If InStr(sData, "|" & sSubject & "~") = 0 Then sData = sData & iYear.ToString & "|" & sSubject & "~"
            sFrom = sRight(sFrom, Len(sFrom) - i)
            i = InStr(sFrom, "~")
        Loop
        ' save_records writes only with a family name set. The grid is then redrawn from sDetails,
        ' so without one it goes back to the old options.
        save_records(sData, options_slot(iYear), "[Yr" & iYear.ToString & "opts]")
        display_options(grd, iYear)
    End Sub

#End Region

#Region "Events, work, sensitive and photograph"

    Private Sub grdEvents_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdEvents.Leave
        ' Events key on column 3 (Event), and a row with no year takes txtYear.Text.
        save_records(grid_records(grdEvents, "~", 3, txtYear.Text), 52, "[Events]")
    End Sub

    Private Sub grdStar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdStar.LostFocus
        ' Both LostFocus and the Update button save here. save_records skips the write when the
        ' records match the slot, so the second path causes no repeat save.
        save_star()
    End Sub

    ''' <summary>
    ''' Update saves the grid beside it at once.
    ''' </summary>
    Private Sub cmdStar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStar.Click
        save_star()
    End Sub

    Private Sub save_star()
        save_records(grid_records(grdStar, Chr(241), 2, txtYear.Text), 53, "[Star]")
    End Sub

    Private Sub grdGateway_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGateway.Leave
        save_gateway()
    End Sub

    Private Sub grdGWCourses_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGWCourses.Leave
        save_gateway()
    End Sub

    Private Sub cmdGateway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGateway.Click
        save_gateway()
    End Sub

    ''' <summary>
    ''' The placements, then "~" and the Gateway courses when there are any.
    ''' </summary>
    Private Sub save_gateway()
        ' Both Gateway grids key on column 2 and close their records with Chr(241), so "~" can
        ' serve as the separator between the two parts.
        Dim sData As String = grid_records(grdGateway, Chr(241), 2, txtYear.Text)
        Dim sCourses As String = grid_records(grdGWCourses, Chr(241), 2, txtYear.Text)
        ' With no courses, no "~" is added. display_other_pages then finds its split at the end
        ' and puts everything into placements.
        If sCourses <> "" Then sData = sData & "~" & sCourses
        save_records(sData, 54, "[Gateway]")
    End Sub

    Private Sub rtbSensitive_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbSensitive.GotFocus
        sdatain = rtbSensitive.Text
    End Sub

    Private Sub rtbSensitive_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbSensitive.LostFocus
        ' sdatain holds the text snapshotted by rtbSensitive_GotFocus, so only a real edit leads
        ' on to a save or a clear.
        If sdatain <> rtbSensitive.Text Then
            If Trim(txtFamilyname.Text) <> "" Then
                sDetails(56) = rtbSensitive.Text
                Dim WDAB As New WDABase
                WDAB.save_student(lStudentrec, "[Family name],[Sensitive]")
                WDAB.Dispose()
            Else
                MsgBox("No Family Name specified")
                ' Without a family name, a changed text is wiped from the box rather than left
                ' unsaved on screen.
                rtbSensitive.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' The notes kept by others ([Others]) open in frmFIText; an edit is saved, and Cancel or an
    ''' emptied text changes nothing, as in vsfApps_MouseDown.
    ''' </summary>
    Private Sub cmdViewothers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewothers.Click
        If Trim(txtFamilyname.Text) = "" Then
            MsgBox("Please select a student first")
            Exit Sub
        End If
        ' The editor starts from the stored slot 55 text.
        frmFIText.txtText.Text = sDetails(55)
        frmFIText.ShowDialog()
        ' stexttogo is read here, before Close and Dispose below. Text identical to the stored
        ' notes is also skipped, so opening and closing without edits causes no save.
        If Not ((frmFIText.stexttogo = "") Or (frmFIText.stexttogo = sDetails(55))) Then
            sDetails(55) = frmFIText.stexttogo
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Others]")
            WDAB.Dispose()
        End If
        frmFIText.Close()
        frmFIText.Dispose()
    End Sub

    ''' <summary>
    ''' Choosing a picture file saves its path in [Photograph] and shows it.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If Trim(txtFamilyname.Text) = "" Then
            MsgBox("No Family Name specified")
            Exit Sub
        End If
        If ofd1.ShowDialog() = DialogResult.OK Then
            ' Only the file path is stored, not the image. show_photograph reloads from the path
            ' each time, so a file moved later shows "No photograph".
            sDetails(185) = ofd1.FileName
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Photograph]")
            WDAB.Dispose()
            show_photograph()
        End If
    End Sub

    Private Sub show_photograph()
        PictureBox3.Image = Nothing
        lblPhotograph.Text = "No photograph"
        ' AndAlso keeps Dir from being called on an empty path. Dir returns "" when no file
        ' matches, which leaves the "No photograph" state set above.
        If sDetails(185) <> "" AndAlso Dir(sDetails(185)) <> "" Then
            ' A file that exists but cannot be loaded is reported in the label instead of raising
            ' an error.
            Try
                PictureBox3.Load(sDetails(185))
                lblPhotograph.Text = sDetails(185)
            Catch
                lblPhotograph.Text = "Unable to show " & sDetails(185)
            End Try
        End If
    End Sub

#End Region

#Region "Grids of records"

    ''' <summary>
    ''' Lays out grd with the headings sHeads (columns 1 on) and fills it from sData, records of
    ''' "|"-separated fields each closed by sEnd, then 15 blank rows for new ones.
    ''' </summary>
    Private Sub fill_records(ByVal grd As FlexCell.Grid, ByVal sHeads() As String, ByVal sData As String, ByVal sEnd As String)
        Dim iCol As Integer
        With grd
            ' The old contents are wiped across the grid's current size, before Cols is changed to
            ' the new layout.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            ' Column 0 is kept as a zero-width hidden column, so headings start in column 1: four
            ' headings give Cols = 5.
            .Cols = sHeads.Length + 1
            .Column(0).Width = 0
            ' Column 1 holds the year and is narrow. Every later column is 120 wide, and
            ' ExtendLastCol stretches the last one.
            .Column(1).Width = 40
            For iCol = 1 To sHeads.Length
                .Cell(0, iCol).Text = sHeads(iCol - 1)
                If iCol > 1 Then .Column(iCol).Width = 120
            Next iCol
            .ExtendLastCol = True
        End With
        add_records(grd, sData, sEnd)
    End Sub

    ''' <summary>
    ''' Fills the laid-out grd from sData, records of "|"-separated fields each closed by sEnd, one
    ''' row each from row 1, then 15 blank rows for new ones.
    ''' </summary>
    Private Sub add_records(ByVal grd As FlexCell.Grid, ByVal sData As String, ByVal sEnd As String)
        Dim iFirst As Integer
        Dim iCount As Integer
        Dim iCol As Integer
        Dim sTemp As String
        With grd
            ' Setting Rows to 1 keeps only the heading row before the records are added.
            .Rows = 1
            iFirst = InStr(sData, sEnd)
            Do While iFirst > 0
                .Rows += 1
                ' A "|" is appended so the last field ends in a separator like the others. For
                ' "9|Maths~" with sEnd "~", iFirst is 7, sTemp is "9|Maths|", and the fields "9"
                ' and "Maths" go to columns 1 and 2.
                sTemp = sLeft(sData, iFirst - 1) & "|"
                sData = sRight(sData, Len(sData) - iFirst)
                iCol = 0
                iCount = InStr(sTemp, "|")
                ' Fields beyond the grid's last column are dropped, and a record with fewer fields
                ' leaves its later cells blank. Text after the last sEnd is never read.
                Do While iCount > 0 And iCol < .Cols - 1
                    iCol += 1
                    .Cell(.Rows - 1, iCol).Text = sLeft(sTemp, iCount - 1)
                    sTemp = sRight(sTemp, Len(sTemp) - iCount)
                    iCount = InStr(sTemp, "|")
                Loop
                iFirst = InStr(sData, sEnd)
            Loop
            ' The 15 blank rows are for typing new records. grid_records skips them while their
            ' key column stays empty.
            .Rows += 15
        End With
    End Sub

    ''' <summary>
    ''' The rows of grd whose column iKey is filled, as fill_records reads them; an empty year
    ''' (column 1) takes sYear.
    ''' </summary>
    Private Function grid_records(ByVal grd As FlexCell.Grid, ByVal sEnd As String, ByVal iKey As Integer, ByVal sYear As String) As String
        Dim iRow As Integer
        Dim iCol As Integer
        Dim sTemp As String = ""
        With grd
            For iRow = 1 To .Rows - 1
                ' Only rows whose key column has text are written, so clearing a record's key cell
                ' deletes that record on the next save.
                If .Cell(iRow, iKey).Text <> "" Then
                    ' The default year is written into the cell itself, so it also appears on
                    ' screen.
                    If .Cell(iRow, 1).Text = "" Then .Cell(iRow, 1).Text = sYear
                    ' Columns 1 to Cols − 2 each get a "|" and the last column gets sEnd. A
                    ' three-column row therefore becomes "a|b|c" followed by sEnd, the form
                    ' add_records parses. Hidden column 0 is never included.
                    For iCol = 1 To .Cols - 2
                        sTemp = sTemp & .Cell(iRow, iCol).Text & "|"
                    Next iCol
                    sTemp = sTemp & .Cell(iRow, .Cols - 1).Text & sEnd
                End If
            Next iRow
        End With
        ' A grid with no keyed rows gives "".
        Return sTemp
    End Function

    ''' <summary>
    ''' Saves a grid's records when they differ from slot iSlot, while a family name is set.
    ''' </summary>
    Private Sub save_records(ByVal sData As String, ByVal iSlot As Integer, ByVal sField As String)
        ' The whole record text is compared, so an unchanged grid causes no save. Without a family
        ' name, sDetails keeps its old value whatever the grid shows, and nothing is reported.
        If sDetails(iSlot) <> sData And Trim(txtFamilyname.Text) <> "" Then
            sDetails(iSlot) = sData
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name]," & sField)
            WDAB.Dispose()
        End If
    End Sub

#End Region

End Class
