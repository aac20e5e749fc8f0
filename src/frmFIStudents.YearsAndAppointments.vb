' Edits a student's year 13 and year 14 profile details, rebuilds the all-years summary grid and
' the appointments grid, and handles clicks on the student list. Each edit handler writes its
' value into a fixed sDetails slot and then calls WDABase.save_student with the student number and
' a bracketed field list. display_all_years reads those same slots back to fill the grid. Text
' boxes and the appointment details cell share sDatain: a GotFocus or MouseDown step stores the
' starting text, and the later step compares against it, so the starting text must be stored
' first. Appointment rows keep their record Id in a zero-width column, and edits to a details cell
' use that Id to save.
Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

#Region "Edit details"


    ''' <summary>
    ''' Edits the year 13 favourite subjects by copying the list into the shared selection dialog,
    ''' showing it modally, and copying its list back. The result is then joined into one string for
    ''' slot 117 and saved.
    ''' </summary>
    Private Sub lstFavsubs13_Click(sender As System.Object, e As System.EventArgs) Handles lstFavsubs13.Click
        Dim i As Integer
        Dim sData As String
        Dim Wda As WDABase

        ' The source label and the dialog list are set before ShowDialog. The code after
        ' ShowDialog runs only once the dialog closes, and it reads back whatever ListBox1 holds
        ' at that point.
        frmFISelection.sSource = "Favourite subjects"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstFavsubs13.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstFavsubs13.Items.Item(i))
        Next i
        frmFISelection.ShowDialog()
        ' Clearing first makes the dialog's list replace the old items instead of adding to them.
        ' If the dialog leaves its list empty, the box ends up empty too.
        lstFavsubs13.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstFavsubs13.Items.Add(frmFISelection.ListBox1.Items.Item(i))
        Next i
        ' The items are copied out before the dialog is closed and disposed, so nothing is read
        ' from it after disposal.
        frmFISelection.Close()
        frmFISelection.Dispose()
        ' Only a student with a non-blank family name is stored. Otherwise the list box shows the
        ' new items, but sDetails and the database keep the old value.
        If Not (Trim(txtFamilyname.Text) = "") Then
            sData = ""
            For i = 0 To lstFavsubs13.Items.Count - 1
                ' Each item is followed by a bar, so "Maths" and "Art" give "Maths|Art|", and an
                ' empty list gives an empty string.
                sData = sData & lstFavsubs13.Items.Item(i) & "|"
            Next i
            ' Slot 117 is the one display_all_years shows as year 13 favourite subjects.
            sDetails(117) = sData
            'save record
            Wda = New WDABase
            ' The slot is filled before save_student is called with the record number and the
            ' field names to write.
            Wda.save_student(lStudentrec, "[Family name],[Favsubjects13]")
            Wda.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This is the same round trip as the year 13 favourite subjects handler, but the joined string
    ''' goes into slot 193, which the all-years grid shows as year 14.
    ''' </summary>
    Private Sub lstFavsubs14_Click(sender As System.Object, e As System.EventArgs) Handles lstFavsubs14.Click
        Dim i As Integer
        Dim sData As String
        Dim Wda As WDABase

        frmFISelection.sSource = "Favourite subjects"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstFavsubs14.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstFavsubs14.Items.Item(i))
        Next i
        frmFISelection.ShowDialog()
        lstFavsubs14.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstFavsubs14.Items.Add(frmFISelection.ListBox1.Items.Item(i))
        Next i
        frmFISelection.Close()
        frmFISelection.Dispose()
        If Not (Trim(txtFamilyname.Text) = "") Then
            sData = ""
            For i = 0 To lstFavsubs14.Items.Count - 1
                sData = sData & lstFavsubs14.Items.Item(i) & "|"
            Next i
            sDetails(193) = sData
            Wda = New WDABase
            Wda.save_student(lStudentrec, "[Family name],[Favsubjects14]")
            Wda.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This is the same dialog round trip for year 13 best subjects, stored in slot 118.
    ''' </summary>
    Private Sub lstBestsubs13_Click(sender As System.Object, e As System.EventArgs) Handles lstBestsubs13.Click
        Dim i As Integer
        Dim sData As String
        Dim Wda As WDABase

        frmFISelection.sSource = "Best subjects"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstBestsubs13.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstBestsubs13.Items.Item(i))
        Next i
        frmFISelection.ShowDialog()
        lstBestsubs13.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstBestsubs13.Items.Add(frmFISelection.ListBox1.Items.Item(i))
        Next i
        frmFISelection.Close()
        frmFISelection.Dispose()
        If Not (Trim(txtFamilyname.Text) = "") Then
            sData = ""
            For i = 0 To lstBestsubs13.Items.Count - 1
                sData = sData & lstBestsubs13.Items.Item(i) & "|"
            Next i
            sDetails(118) = sData
            Wda = New WDABase
            Wda.save_student(lStudentrec, "[Family name],[Bestsubjects13]")
            Wda.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This is the same dialog round trip for year 14 best subjects, stored in slot 194.
    ''' </summary>
    Private Sub lstBestsubs14_Click(sender As System.Object, e As System.EventArgs) Handles lstBestsubs14.Click
        Dim i As Integer
        Dim sData As String
        Dim Wda As WDABase

        frmFISelection.sSource = "Best subjects"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstBestsubs14.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstBestsubs14.Items.Item(i))
        Next i
        frmFISelection.ShowDialog()
        lstBestsubs14.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstBestsubs14.Items.Add(frmFISelection.ListBox1.Items.Item(i))
        Next i
        frmFISelection.Close()
        frmFISelection.Dispose()
        If Not (Trim(txtFamilyname.Text) = "") Then
            sData = ""
            For i = 0 To lstBestsubs14.Items.Count - 1
                sData = sData & lstBestsubs14.Items.Item(i) & "|"
            Next i
            sDetails(194) = sData
            Wda = New WDABase
            Wda.save_student(lStudentrec, "[Family name],[Bestsubjects14]")
            Wda.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The starting text goes into sDatain so that LostFocus can tell whether anything changed.
    ''' Every text field and the appointment grid share this one variable, so it holds only the most
    ''' recent starting value.
    ''' </summary>
    Private Sub txtQualities13_GotFocus(sender As Object, e As System.EventArgs) Handles txtQualities13.GotFocus
        sDatain = txtQualities13.Text
    End Sub

    ''' <summary>
    ''' A save happens only when the text differs from the value stored on focus and the family name
    ''' is not blank. The text goes into slot 119, which is shown as year 13 qualities.
    ''' </summary>
    Private Sub txtQualities13_LostFocus(sender As Object, e As System.EventArgs) Handles txtQualities13.LostFocus
        Dim Wda As WDABase
        If Not (txtQualities13.Text = sDatain) Then
            If Not (Trim(txtFamilyname.Text) = "") Then
                sDetails(119) = txtQualities13.Text
                'save record
                Wda = New WDABase
                Wda.save_student(lStudentrec, "[Family name],[Qualities13]")
                Wda.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This records the starting text of the year 14 qualities box for the comparison made on
    ''' losing focus.
    ''' </summary>
    Private Sub txtQualities14_GotFocus(sender As Object, e As System.EventArgs) Handles txtQualities14.GotFocus
        sDatain = txtQualities14.Text
    End Sub

    ''' <summary>
    ''' This follows the same change-then-save rule as year 13 qualities, writing slot 195.
    ''' </summary>
    Private Sub txtQualities14_LostFocus(sender As Object, e As System.EventArgs) Handles txtQualities14.LostFocus
        Dim Wda As WDABase
        If Not (txtQualities14.Text = sDatain) Then
            If Not (Trim(txtFamilyname.Text) = "") Then
                sDetails(195) = txtQualities14.Text
                'save record
                Wda = New WDABase
                Wda.save_student(lStudentrec, "[Family name],[Qualities14]")
                Wda.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is the same dialog round trip for year 13 values, stored in slot 120. lstValues13 and
    ''' lstvalues13 differ only in case, and Visual Basic treats them as one name.
    ''' </summary>
    Private Sub lstValues13_Click(sender As System.Object, e As System.EventArgs) Handles lstValues13.Click
        Dim i As Integer
        Dim sData As String
        Dim Wda As WDABase

        frmFISelection.sSource = "Values"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstvalues13.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstvalues13.Items.Item(i))
        Next i
        frmFISelection.ShowDialog()
        lstvalues13.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstvalues13.Items.Add(frmFISelection.ListBox1.Items.Item(i))
        Next i
        frmFISelection.Close()
        frmFISelection.Dispose()
        If Not (Trim(txtFamilyname.Text) = "") Then
            sData = ""
            For i = 0 To lstvalues13.Items.Count - 1
                sData = sData & lstvalues13.Items.Item(i) & "|"
            Next i
            sDetails(120) = sData
            Wda = New WDABase
            Wda.save_student(lStudentrec, "[Family name],[Values13]")
            Wda.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This is the same dialog round trip for year 14 values, stored in slot 196.
    ''' </summary>
    Private Sub lstValues14_Click(sender As System.Object, e As System.EventArgs) Handles lstValues14.Click
        Dim i As Integer
        Dim sData As String
        Dim Wda As WDABase

        frmFISelection.sSource = "Values"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstValues14.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstValues14.Items.Item(i))
        Next i
        frmFISelection.ShowDialog()
        lstValues14.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstValues14.Items.Add(frmFISelection.ListBox1.Items.Item(i))
        Next i
        frmFISelection.Close()
        frmFISelection.Dispose()
        If Not (Trim(txtFamilyname.Text) = "") Then
            sData = ""
            For i = 0 To lstValues14.Items.Count - 1
                sData = sData & lstValues14.Items.Item(i) & "|"
            Next i
            sDetails(196) = sData
            Wda = New WDABase
            Wda.save_student(lStudentrec, "[Family name],[Values14]")
            Wda.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This is the same dialog round trip for year 14 skills, stored in slot 192, which the grid
    ''' shows on the year 14 skills row.
    ''' </summary>
    Private Sub lstSkills14_Click(sender As System.Object, e As System.EventArgs) Handles lstSkills14.Click
        Dim i As Integer
        Dim sData As String
        Dim Wda As WDABase

        frmFISelection.sSource = "Skills"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstSkills14.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstSkills14.Items.Item(i))
        Next i
        frmFISelection.ShowDialog()
        lstSkills14.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstSkills14.Items.Add(frmFISelection.ListBox1.Items.Item(i))
        Next i
        frmFISelection.Close()
        frmFISelection.Dispose()
        If Not (Trim(txtFamilyname.Text) = "") Then
            sData = ""
            For i = 0 To lstSkills14.Items.Count - 1
                sData = sData & lstSkills14.Items.Item(i) & "|"
            Next i
            sDetails(192) = sData
            Wda = New WDABase
            Wda.save_student(lStudentrec, "[Family name],[Skills14]")
            Wda.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This records the starting text of the year 13 ideas box in the shared sDatain.
    ''' </summary>
    Private Sub txtIdeas13_GotFocus(sender As Object, e As System.EventArgs) Handles txtIdeas13.GotFocus
        sDatain = txtIdeas13.Text
    End Sub

    ''' <summary>
    ''' This saves year 13 ideas into slot 123, but only when the text changed and the family name
    ''' is not blank.
    ''' </summary>
    Private Sub txtIdeas13_LostFocus(sender As Object, e As System.EventArgs) Handles txtIdeas13.LostFocus
        Dim Wda As WDABase
        If Not (txtIdeas13.Text = sDatain) Then
            If Not (Trim(txtFamilyname.Text) = "") Then
                sDetails(123) = txtIdeas13.Text
                'save record
                Wda = New WDABase
                Wda.save_student(lStudentrec, "[Family name],[Ideas13]")
                Wda.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This records the starting text of the year 14 ideas box in the shared sDatain.
    ''' </summary>
    Private Sub txtIdeas14_GotFocus(sender As Object, e As System.EventArgs) Handles txtIdeas14.GotFocus
        sDatain = txtIdeas14.Text
    End Sub

    ''' <summary>
    ''' This saves year 14 ideas into slot 199 under the same change and family-name rules.
    ''' </summary>
    Private Sub txtIdeas14_LostFocus(sender As Object, e As System.EventArgs) Handles txtIdeas14.LostFocus
        Dim Wda As WDABase
        If Not (txtIdeas14.Text = sDatain) Then
            If Not (Trim(txtFamilyname.Text) = "") Then
                sDetails(199) = txtIdeas14.Text
                'save record
                Wda = New WDABase
                Wda.save_student(lStudentrec, "[Family name],[Ideas14]")
                Wda.Dispose()
            End If
        End If
    End Sub


#End Region


#Region "Common logic"

    ''' <summary>
    ''' Puts every navigation button back to the shared back colour lButtonColour and text colour
    ''' lbuttonfore. Both groups of assignments cover the same set of buttons, so no button keeps an
    ''' older highlight in either colour.
    ''' </summary>
    Private Sub clear_buttons()
        'reset button colours

        cmdYear7.BackColor = lButtonColour
        cmdYear8.BackColor = lButtonColour
        cmdYear9.BackColor = lButtonColour
        cmdYear10.BackColor = lButtonColour
        cmdYear11.BackColor = lButtonColour
        cmdYear12.BackColor = lButtonColour
        cmdYear13.BackColor = lButtonColour
        cmdYear14.BackColor = lButtonColour
        cmdNotes.BackColor = lButtonColour
        cmdWork.BackColor = lButtonColour
        cmdEvents.BackColor = lButtonColour
        cmdSensitive.BackColor = lButtonColour
        cmdSubjects.BackColor = lButtonColour
        cmdStandards.BackColor = lButtonColour
        cmdCaregivers.BackColor = lButtonColour
        cmdAllyears.BackColor = lButtonColour
        cmdAppointments.BackColor = lButtonColour
        cmdDestination.BackColor = lButtonColour
        cmdPhotos.BackColor = lButtonColour
        'reset font colours
        cmdYear7.ForeColor = lbuttonfore
        cmdYear8.ForeColor = lbuttonfore
        cmdYear9.ForeColor = lbuttonfore
        cmdYear10.ForeColor = lbuttonfore
        cmdYear11.ForeColor = lbuttonfore
        cmdYear12.ForeColor = lbuttonfore
        cmdYear13.ForeColor = lbuttonfore
        cmdYear14.ForeColor = lbuttonfore
        cmdNotes.ForeColor = lbuttonfore
        cmdSensitive.ForeColor = lbuttonfore
        cmdSubjects.ForeColor = lbuttonfore
        cmdStandards.ForeColor = lbuttonfore
        cmdCaregivers.ForeColor = lbuttonfore
        cmdAllyears.ForeColor = lbuttonfore
        cmdAppointments.ForeColor = lbuttonfore
        cmdWork.ForeColor = lbuttonfore
        cmdEvents.ForeColor = lbuttonfore
        cmdDestination.ForeColor = lbuttonfore
        cmdPhotos.ForeColor = lbuttonfore
    End Sub


#End Region

#Region "All years tab"

    ''' <summary>
    ''' Rebuilds the all-years grid from sDetails, one topic at a time and years 7 to 14 within each
    ''' topic. Only non-empty slots add rows. After the grid is filled, three further display
    ''' routines are called.
    ''' </summary>
    Private Sub display_all_years()
        Dim bStartwork As Boolean

        With vsfAll
            ' The whole grid is cleared before the headers are written, so no text from a previous
            ' student remains.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Column(0).Width = 100
            .Column(1).Width = 40
            .Cell(0, 0).Text = "Topic"
            .Cell(0, 1).Text = "Year"
            .Cell(0, 2).Text = "Detail"
            .Column(1).Alignment = AlignmentEnum.CenterCenter
            ' Setting Rows to 1 keeps only the header row, and displayall adds one row for each
            ' non-empty slot after it.
            .Rows = 1
            ' The flag is reset before each topic, so the topic name is written only on that
            ' topic's first non-empty row and the later year rows leave column 0 blank.
            bStartwork = False
            ' For years 7 to 13 the slot numbers rise by 9 each year from a base set by the topic.
            ' Interests goes 61, 70, 79 and on to 115 for year 13.
            displayAll("Interests", "7", sDetails(61), bStartwork)
            displayAll("Interests", "8", sDetails(70), bStartwork)
            displayAll("Interests", "9", sDetails(79), bStartwork)
            displayAll("Interests", "10", sDetails(88), bStartwork)
            displayAll("Interests", "11", sDetails(97), bStartwork)
            displayAll("Interests", "12", sDetails(106), bStartwork)
            displayAll("Interests", "13", sDetails(115), bStartwork)
            ' Year 14 uses a separate block. Interests 14 is slot 191, and the other topics follow
            ' on from it, up to 199 for Ideas.
            displayAll("Interests", "14", sDetails(191), bStartwork)
            bStartwork = False
            displayAll("Skills", "7", sDetails(62), bStartwork)
            displayAll("Skills", "8", sDetails(71), bStartwork)
            displayAll("Skills", "9", sDetails(80), bStartwork)
            displayAll("Skills", "10", sDetails(89), bStartwork)
            displayAll("Skills", "11", sDetails(98), bStartwork)
            displayAll("Skills", "12", sDetails(107), bStartwork)
            displayAll("Skills", "13", sDetails(116), bStartwork)
            displayAll("Skills", "14", sDetails(192), bStartwork)
            bStartwork = False
            displayAll("Favourite subjects", "7", sDetails(63), bStartwork)
            displayAll("Favourite subjects", "8", sDetails(72), bStartwork)
            displayAll("Favourite subjects", "9", sDetails(81), bStartwork)
            displayAll("Favourite subjects", "10", sDetails(90), bStartwork)
            displayAll("Favourite subjects", "11", sDetails(99), bStartwork)
            displayAll("Favourite subjects", "12", sDetails(108), bStartwork)
            displayAll("Favourite subjects", "13", sDetails(117), bStartwork)
            displayAll("Favourite subjects", "14", sDetails(193), bStartwork)
            bStartwork = False
            displayAll("Best subjects", "7", sDetails(64), bStartwork)
            displayAll("Best subjects", "8", sDetails(73), bStartwork)
            displayAll("Best subjects", "9", sDetails(82), bStartwork)
            displayAll("Best subjects", "10", sDetails(91), bStartwork)
            displayAll("Best subjects", "11", sDetails(100), bStartwork)
            displayAll("Best subjects", "12", sDetails(109), bStartwork)
            displayAll("Best subjects", "13", sDetails(118), bStartwork)
            displayAll("Best subjects", "14", sDetails(194), bStartwork)
            bStartwork = False
            displayAll("Qualities", "7", sDetails(65), bStartwork)
            displayAll("Qualities", "8", sDetails(74), bStartwork)
            displayAll("Qualities", "9", sDetails(83), bStartwork)
            displayAll("Qualities", "10", sDetails(92), bStartwork)
            displayAll("Qualities", "11", sDetails(101), bStartwork)
            displayAll("Qualities", "12", sDetails(110), bStartwork)
            displayAll("Qualities", "13", sDetails(119), bStartwork)
            displayAll("Qualities", "14", sDetails(195), bStartwork)
            bStartwork = False
            displayAll("Values", "7", sDetails(66), bStartwork)
            displayAll("Values", "8", sDetails(75), bStartwork)
            displayAll("Values", "9", sDetails(84), bStartwork)
            displayAll("Values", "10", sDetails(93), bStartwork)
            displayAll("Values", "11", sDetails(102), bStartwork)
            displayAll("Values", "12", sDetails(111), bStartwork)
            displayAll("Values", "13", sDetails(120), bStartwork)
            displayAll("Values", "14", sDetails(196), bStartwork)
            bStartwork = False
            bStartwork = False
            bStartwork = False
            displayAll("Ideas", "7", sDetails(69), bStartwork)
            displayAll("Ideas", "8", sDetails(78), bStartwork)
            displayAll("Ideas", "9", sDetails(87), bStartwork)
            displayAll("Ideas", "10", sDetails(96), bStartwork)
            displayAll("Ideas", "11", sDetails(105), bStartwork)
            displayAll("Ideas", "12", sDetails(114), bStartwork)
            displayAll("Ideas", "13", sDetails(123), bStartwork)
            displayAll("Ideas", "14", sDetails(199), bStartwork)
        End With
        ' These run only after every topic row has been added to vsfAll.
        display_achievements()


        display_goals()
        display_sub_achievements()

    End Sub

    ''' <summary>
    ''' Adds one row to vsfAll for a single topic and year, writing the topic name only on that
    ''' topic's first row. sTemp is ByVal, so trimming it and replacing its bars does not change the
    ''' sDetails slot. bstarted is ByRef, so setting it here is seen by the caller on its next call.
    ''' </summary>
    Private Sub displayall(sTopic As String, sYear As String, ByVal sTemp As String, ByRef bstarted As Boolean)
        Dim sTemp2 As String

        sTemp = Trim(sTemp)
        ' Text that is empty or only spaces adds no row and leaves the flag unset. The next
        ' non-empty year for the topic then gets the topic name instead.
        If Not (sTemp = "") Then
            With vsfAll

                .Rows = .Rows + 1
                If Not (bstarted) Then
                    bstarted = True
                    .Cell(.Rows - 1, 0).Text = sTopic
                End If

                .Cell(.Rows - 1, 1).Text = sYear
                ' Each pass joins InStr-1 leading characters, a line break, and Len-InStr trailing
                ' characters. Those two counts total Len-1. For "Maths|Art|", the first pass uses
                ' 5 and 4 to give "Maths", a break and "Art|". The second pass turns the final bar
                ' into a trailing break.
                Do While InStr(sTemp, "|") > 0

                    sTemp2 = sLeft(sTemp, InStr(sTemp, "|") - 1) & vbCrLf & sRight(sTemp, Len(sTemp) - InStr(sTemp, "|"))

                    sTemp = sTemp2

                Loop

                .Cell(.Rows - 1, 2).Text = sTemp
                ' Grow-only sizing with wrapped text lets AutoFit make the row tall enough for
                ' each line created from the bars.
                .AutoSizeMode = AutoSizeMode.GrowOnly

                .Cell(.Rows - 1, 2).WrapText = True

                .Row(.Rows - 1).AutoFit()

            End With
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Nothing happens when the address box is empty. Otherwise the browser control is sent to a
    ''' mailto address built from the box text.
    ''' </summary>
    Private Sub cmdEmail_Click(sender As System.Object, e As System.EventArgs) Handles cmdEmail.Click
        If Not (txtEmail.Text = "") Then
            wb1.Navigate("mailto:" & txtEmail.Text)
        End If
    End Sub


#Region "Appointment tab"

    ''' <summary>
    ''' Resets the appointments grid and fills it with the current student's appointments from the
    ''' database, one row each, with the details column wrapped. Any error is reported in a message
    ''' box.
    ''' </summary>
    Private Sub display_appointments()
        Dim i As Integer
        Dim WDA As WDABase
        Dim oDs As DataTable
        Dim oRow As DataRow

        ' The grid height follows the tab page, less 16.
        vsfApps.Height = TabPage9.Height - 16
        setup_vsfapps()
        WDA = New WDABase
        Try
            'connect to db


            WDA.OpenConnection()

            ' The student number is joined into the SQL text. Sorting on the date formatted as
            ' yyyyMMdd puts the year first, so text order matches calendar order.
            WDA.SQL = "Select * from [Appointments] where [Student_ID] = " & lStudentrec & " Order by Format([Appointment_date],'yyyyMMdd')"
            WDA.InitialiseCommand()
            WDA.InitialiseDataAdapter()
            oDs = New DataTable
            WDA.FillDataTable(oDs)
            'go through recordset

            If oDs.Rows.Count > 0 Then

                ' Rows are added after the header left by setup_vsfapps, in query order.
                For i = 0 To oDs.Rows.Count - 1
                    oRow = oDs.Rows(i)
                    vsfApps.Rows = vsfApps.Rows + 1
                    ' Prefixing with an empty string turns a database null into empty text. Column
                    ' 10 holds the details, the same index that vsfApps_MouseDown writes into
                    ' sAppDetails.
                    vsfApps.Cell(vsfApps.Rows - 1, 0).Text = "" & oRow(0)
                    vsfApps.Cell(vsfApps.Rows - 1, 1).Text = "" & oRow(1)
                    vsfApps.Cell(vsfApps.Rows - 1, 2).Text = "" & oRow(2)
                    vsfApps.Cell(vsfApps.Rows - 1, 3).Text = "" & oRow(10)
                    vsfApps.Cell(vsfApps.Rows - 1, 3).WrapText = True
                    vsfApps.Row(vsfApps.Rows - 1).AutoFit()
                Next i


            End If
            ' The data object is disposed on both paths. After an error the grid keeps the header
            ' and any rows already added, and a message says the list is not whole.
            WDA.Dispose()
        Catch
            ' On failure the data object is still disposed before the message is shown.
            WDA.Dispose()
            MsgBox("Failed to read all of the appointments")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the grid and sets four columns, leaving only the header row. Column 0 has zero width,
    ''' so the record Id stays hidden but can still be read when a details cell is edited.
    ''' </summary>
    Private Sub setup_vsfapps()
        With vsfApps
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 4
            .Column(0).Width = 0
            .Column(1).Width = 80
            .Column(2).Width = 80
            .Column(3).Width = 220
            .Row(0).Height = 40
            .Cell(0, 0).Text = "Id"
            .Cell(0, 1).Text = "Date"
            .Cell(0, 2).Text = "Time"
            .Cell(0, 3).Text = "Details"
            .Column(0).Alignment = AlignmentEnum.LeftCenter
            .Column(1).Alignment = AlignmentEnum.CenterCenter
            .Column(2).Alignment = AlignmentEnum.CenterCenter
            .Column(3).Alignment = AlignmentEnum.LeftCenter
            .Rows = 1
        End With

    End Sub

    ''' <summary>
    ''' Opens the text dialog for a details cell and saves the edited text for that appointment's
    ''' Id.
    ''' </summary>
    Private Sub vsfApps_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles vsfApps.MouseDown
        Dim irow As Integer
        Dim iCol As Integer
        Dim WDA As WDABase

        irow = vsfApps.MouseRow

        iCol = vsfApps.MouseCol
        ' The header row, columns other than details, and rows without an Id are ignored, so only
        ' real appointment rows reach the save.
        If (irow > 0 AndAlso iCol = 3 AndAlso Not (vsfApps.Cell(irow, 0).Text = "")) Then 'details col
            sDatain = vsfApps.Cell(irow, iCol).Text
            frmFIText.txtText.Text = vsfApps.Cell(irow, iCol).Text
            frmFIText.ShowDialog()
            ' An empty reply or unchanged text skips the save, so this dialog cannot clear an
            ' appointment's details.
            If Not ((frmFIText.stexttogo = "") Or (frmFIText.stexttogo = sDatain)) Then
                vsfApps.Cell(irow, iCol).Text = frmFIText.stexttogo
                sAppDetails(10) = frmFIText.stexttogo
                'save record
                WDA = New WDABase
                ' Val converts the hidden Id text to the number passed to save_appointment, along
                ' with the one field to write.
                WDA.save_appointment(Val(vsfApps.Cell(irow, 0).Text), "[Details]")
                WDA.Dispose()
            End If
            frmFIText.Close()
            frmFIText.Dispose()
        End If


    End Sub

#End Region

#Region "Students tab"


    ''' <summary>
    ''' Records the clicked row as the current student, and sets bCol1 only for a data-row click in
    ''' column 1, before handing the row to action_this_student.
    ''' </summary>
    Private Sub vsfStudents_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles vsfStudents.MouseClick
        Dim ir As Integer
        Dim ic As Integer

        ir = vsfStudents.MouseRow
        ic = vsfStudents.MouseCol
        iStudentrow = ir
        bCol1 = False
        ' A click on the header row leaves bCol1 false and selects no student, though iStudentrow
        ' is still set to that row.
        If ir > 0 Then
            If ic = 1 Then
                bCol1 = True
            End If
            action_this_student(ir)
        End If

        ' The label is refreshed on every click, including header clicks, using the selected tab's
        ' text and sStudentname.
        lblYeartop.Text = TabControl1.SelectedTab.Text & " : " & sStudentname
    End Sub 'vsfStudents_MouseClick

#End Region

End Class
