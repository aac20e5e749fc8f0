' Lets the user design print documents in a rich-text editor. grdDocs lists the documents, one per
' row, and clicking a row loads its record number, title, RTF body, two numeric settings,
' orientation and audience into the form's controls. Clicking a field in grdData or an entry in
' grdTables inserts a {Spec.col(n)} or {Spec.table(n)} placeholder at the caret. Each edit to the
' body, title or orientation is first written into the selected grdDocs row, then copied into
' sDocDetails by load_docdetails, then saved through WDABase.save_document with a tag naming what
' changed. The shared fields iDocrow and lDocrec name the selected row and record, with -1 and
' -999 marking the state clear_doc leaves, while bLoading is raised whenever code sets controls so
' the change handlers skip their saves.
Imports System.Drawing.Text


Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    ' local variables

    Private Sub grdDocs_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles grdDocs.Click

        ' Rows from 1 up hold documents, since cmdNewdoc_Click scans and appends from row 1, so a
        ' frow of 0 or less loads nothing.
        Dim frow As Integer = grdDocs.MouseRow()
        If frow > 0 Then
            iDocrow = frow
            ' bLoading stays True until the end so that setting txtTitle.Text and the option
            ' buttons below does not make their handlers write the grid or save.
            bLoading = True
            txtTitle.Enabled = True
            ' Column 0 holds the record number; Val turns text such as "-999" from a new row into
            ' -999, and empty or non-numeric text into 0.
            lDocrec = Val(grdDocs.Cell(frow, 0).Text)
            txtTitle.Text = grdDocs.Cell(frow, 1).Text
            iType = 0
            ' Column 3 holds the body as RTF, which is why it goes to Rtf and not Text; column 4
            ' is not read here.
            rtbDoc.Rtf = grdDocs.Cell(frow, 3).Text
            ' Columns 5 and 6 hold two numbers, which a new row gets as 0 and 1 from
            ' cmdNewdoc_Click.
            hf = Val(grdDocs.Cell(frow, 5).Text)
            sf = Val(grdDocs.Cell(frow, 6).Text)
            ' An sf of 0, as from a blank or non-numeric cell, is replaced by 1, the same value a
            ' new row starts with.
            If sf = 0 Then sf = 1
            ' Column 7 is the orientation flag: 0 is portrait and any other value, such as the "1"
            ' written by optLandscape2_CheckedChanged, is landscape.
            If Val(grdDocs.Cell(frow, 7).Text) = 0 Then
                optPortrait2.Checked = True
            Else
                optLandscape2.Checked = True
            End If
            ' Only the exact text "Employer" selects optEmployer; anything else, including an
            ' empty cell, falls back to Student.
            If grdDocs.Cell(frow, 2).Text = "Employer" Then
                optEmployer.Checked = True
            Else
                optStudent.Checked = True
            End If
            bLoading = False
        End If
    End Sub
    ''' <summary>
    ''' Saves the row that cmdNewdoc_Click has just appended, passing an empty tag where later edits
    ''' pass "[Title]", "[Contents]" or "[Format]".
    ''' </summary>
    Private Sub save_new_doc()

        ' load_docdetails reads row iDocrow, so iDocrow must already point at the new row.
        load_docdetails()
        Dim wdaDoc As New WDABase
        wdaDoc.save_document(lDocrec, "")
        ' Each save in this form makes its own WDABase, calls save_document and disposes it at
        ' once; none is kept between calls.
        wdaDoc.Dispose()

    End Sub

    Private Sub rtbDoc_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbDoc.Leave
        ' iDocrow is -1 when no row is selected, as after clear_doc; the editor text is then
        ' written nowhere. Otherwise it is saved, with what was typed after the last placeholder.
        If iDocrow > -1 Then
            ' The RTF goes into column 3 first because load_docdetails builds sDocDetails from the
            ' grid row, not from the editor.
            grdDocs.Cell(iDocrow, 3).Text = rtbDoc.Rtf
            load_docdetails()
            Dim wdaDoc As New WDABase
            wdaDoc.save_document(lDocrec, "[Contents]")
            wdaDoc.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Fills the font name list from the fonts installed on the machine and the size list from a
    ''' fixed set, then sets both lists and the editor to Arial 10 regular; bSetting is True for the
    ''' whole run and False again at the end.
    ''' </summary>
    Private Sub load_fonts()
        bSetting = True
        Dim iFont As InstalledFontCollection
        Dim fam As FontFamily
        Dim myfont As System.Drawing.Font

        cmbFontname.Items.Clear()
        cmbFontsize.Items.Clear()

        iFont = New InstalledFontCollection
        For Each fam In iFont.Families()
            cmbFontname.Items.Add(fam.Name)
        Next fam

        ' The first installed family is selected before the sizes are added; the "Arial" and "10"
        ' texts below then replace the shown values.
        cmbFontname.SelectedIndex = 0
        ' Sizes are text items in points, eleven in all, from 8 to 40.
        cmbFontsize.Items.Add("8")
        cmbFontsize.Items.Add("9")
        cmbFontsize.Items.Add("10")
        cmbFontsize.Items.Add("11")
        cmbFontsize.Items.Add("12")
        cmbFontsize.Items.Add("14")
        cmbFontsize.Items.Add("18")
        cmbFontsize.Items.Add("20")
        cmbFontsize.Items.Add("26")
        cmbFontsize.Items.Add("32")
        cmbFontsize.Items.Add("40")
        cmbFontname.Text = "Arial"
        cmbFontsize.Text = "10"

        Dim style As System.Drawing.FontStyle = FontStyle.Regular

        style = FontStyle.Regular
        ' The editor's own font is set to match the combo boxes, so text typed before any font
        ' change comes out in Arial 10.
        myfont = New System.Drawing.Font("Arial", 10, style)
        rtbDoc.Font = myfont
        bSetting = False
    End Sub
    Private Sub load_docdetails()

        ' called whenever I want the sDocDetails array to reflect a grid
        If Not bLoading Then
            ' Nothing is copied while bLoading is True. Slot 0 takes lDocrec rather than grid
            ' column 0, and slots 1 to 7 copy columns 1 to 7 of row iDocrow, so sDocDetails must
            ' hold at least eight entries.
            sDocDetails(0) = lDocrec.ToString
            For x As Integer = 1 To 7
                ' Concatenating with "" turns a Nothing cell text into an empty string, so every
                ' slot holds a string.
                sDocDetails(x) = "" & grdDocs.Cell(iDocrow, x).Text()
            Next x
        End If
    End Sub
    ''' <summary>
    ''' Inserts the placeholder of the clicked field into the body and saves the whole document
    ''' straight away; nothing is inserted or saved while the title box is empty.
    ''' </summary>
    Private Sub grdData_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles grdData.Click
        If txtTitle.Text = "" Then
            MsgBox("Please provide a title first")
        Else
            ' In grdData column 0 is zero-width and holds the code, column 1 the label the user
            ' sees, and row 0 is hidden, so frow must be above 0.
            Dim frow As Integer = grdData.MouseRow()

            If frow > 0 Then
                ' Focus returns to the editor before the insert, so SelectedText replaces the
                ' editor's current selection or goes in at its caret.
                rtbDoc.Focus()
                ' The placeholder goes in at the caret at once, so the save below holds it. For
                ' code 101 this puts "{Spec.col(101)} " with a trailing space.
                rtbDoc.SelectedText = "{Spec.col(" & grdData.Cell(frow, 0).Text & ")} "
                ' As in rtbDoc_Leave, the RTF goes into column 3 before load_docdetails so that
                ' the save carries the new placeholder.
                grdDocs.Cell(iDocrow, 3).Text = rtbDoc.Rtf
                load_docdetails()
                Dim wdaDoc As New WDABase
                wdaDoc.save_document(lDocrec, "[Contents]")
                wdaDoc.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works like grdData_Click but for grdTables entries. A code can sit in both grids with
    ''' different labels, for example 101 is "Family name" in grdData and "Events attended" in
    ''' grdTables; the col and table forms of the placeholder keep them apart.
    ''' </summary>
    Private Sub grdTables_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles grdTables.Click
        If txtTitle.Text = "" Then
            MsgBox("Please provide a title first")
        Else

            Dim frow As Integer = grdTables.MouseRow()

            If frow > 0 Then
                rtbDoc.Focus()
                ' Same scheme as the field placeholders, but it uses Spec.table. For code 107 this
                ' puts "{Spec.table(107)} ".
                rtbDoc.SelectedText = "{Spec.table(" & grdTables.Cell(frow, 0).Text & ")} "
                ' This relies on iDocrow naming a document row, as grdDocs_Click or
                ' cmdNewdoc_Click set it.
                grdDocs.Cell(iDocrow, 3).Text = rtbDoc.Rtf
                load_docdetails()
                Dim wdaDoc As New WDABase
                wdaDoc.save_document(lDocrec, "[Contents]")
                wdaDoc.Dispose()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Only shows a message when the title box gets focus while empty and no load is in progress;
    ''' focus is not held back.
    ''' </summary>
    Private Sub txtTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.GotFocus
        If Not bLoading Then
            If txtTitle.Text = "" Then
                MsgBox("Please click 'Start a new document' before starting a new document")
            End If
        End If


    End Sub
    ''' <summary>
    ''' Mirrors each keystroke of the title into column 1 of the selected row so the list stays in
    ''' step, while saving is left to txtTitle_LostFocus; with iDocrow at -1 the text goes nowhere.
    ''' </summary>
    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        If Not bLoading Then
            If iDocrow > -1 Then
                grdDocs.Cell(iDocrow, 1).Text = txtTitle.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the title, tagged "[Title]", when the box loses focus; an empty title is not saved.
    ''' </summary>
    Private Sub txtTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.LostFocus
        If Not bLoading Then
            If txtTitle.Text <> "" Then

                ' Column 1 is written again here even though txtTitle_TextChanged keeps it in
                ' step, so the row is current when load_docdetails reads it.
                grdDocs.Cell(iDocrow, 1).Text = txtTitle.Text
                load_docdetails()
                Dim wdaDoc As New WDABase
                wdaDoc.save_document(lDocrec, "[Title]")
                wdaDoc.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a document row with default values, saves it at once and moves the user to the title
    ''' box. Only one row may carry the default title "Title" at a time: if any row from 1 up still
    ''' has it, the user is told to rename that one and nothing is added.
    ''' </summary>
    Private Sub cmdNewdoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNewdoc.Click
        txtTitle.Enabled = True
        For x As Integer = 1 To grdDocs.Rows - 1
            If grdDocs.Cell(x, 1).Text() = "Title" Then
                MsgBox("You must change the title of an exisitng document from 'Title' to something more meaningful before creating a new document.")
                Exit Sub
            End If
        Next x
        ' clear_doc sets iDocrow to -1 and lDocrec to -999, so the title assignment next writes
        ' into no existing row through txtTitle_TextChanged.
        clear_doc()
        txtTitle.Text = "Title"
        With grdDocs
            ' The new row is appended and becomes the selected row; for a grid of 4 rows, a header
            ' plus 3 documents, Rows becomes 5 and iDocrow 4.
            .Rows = .Rows + 1
            iDocrow = .Rows - 1
            ' The defaults match the reset state: record number -999 as in lDocrec, Student as
            ' audience, an empty body, 0 and 1 in columns 5 and 6, and 0 for the portrait
            ' orientation that clear_doc sets.
            .Cell(.Rows - 1, 0).Text = "-999"
            .Cell(.Rows - 1, 1).Text = "Title"
            .Cell(.Rows - 1, 2).Text = "Student"
            .Cell(.Rows - 1, 3).Text = ""
            .Cell(.Rows - 1, 4).Text = ""
            .Cell(.Rows - 1, 5).Text = "0"
            .Cell(.Rows - 1, 6).Text = "1"
            .Cell(.Rows - 1, 7).Text = "0"
        End With
        ' save_new_doc reads the row through load_docdetails with lDocrec still at -999 and saves
        ' with an empty tag.
        save_new_doc()
        ' Focusing the title box brings no empty-title message here, since the box already holds
        ' "Title".
        txtTitle.Focus()
        ' bLoading is raised around the audience change, as in grdDocs_Click, so the change is
        ' made as a load and not as an edit.
        bLoading = True
        optStudent.Checked = True
        bLoading = False
    End Sub
    ''' <summary>
    ''' Resets the editor to the no-document state: iDocrow -1 makes rtbDoc_Leave and
    ''' txtTitle_TextChanged write nothing, and lDocrec -999 is the number a new row starts with. It
    ''' all runs under bLoading so checking the portrait option triggers no "[Format]" save.
    ''' </summary>
    Private Sub clear_doc()
        bLoading = True
        iType = 0
        ' The placeholder lists are rebuilt from scratch on every reset.
        load_student_fields()
        iDocrow = -1
        lDocrec = -999
        optPortrait2.Checked = True
        rtbDoc.Text = ""
        bLoading = False

    End Sub

    ''' <summary>
    ''' Saves the orientation as "1" in column 7 when landscape becomes checked. Switching between
    ''' the two options fires both handlers, but only the one whose option is now checked writes, so
    ''' each switch makes one "[Format]" save.
    ''' </summary>
    Private Sub optLandscape2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optLandscape2.CheckedChanged
        If Not bLoading Then
            ' With an empty title only a message is shown; the option is not reset and nothing is
            ' saved.
            If txtTitle.Text = "" Then
                MsgBox("Please provide a title first")
            Else
                If optLandscape2.Checked Then
                    grdDocs.Cell(iDocrow, 7).Text = "1"
                    load_docdetails()
                    Dim wdaDoc As New WDABase
                    wdaDoc.save_document(lDocrec, "[Format]")
                    wdaDoc.Dispose()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same for portrait, writing "0", the value grdDocs_Click reads back as portrait.
    ''' </summary>
    Private Sub optPortrait2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPortrait2.CheckedChanged
        If Not bLoading Then
            If txtTitle.Text = "" Then
                MsgBox("Please provide a title first")
            Else
                If optPortrait2.Checked Then
                    grdDocs.Cell(iDocrow, 7).Text = "0"
                    load_docdetails()
                    Dim wdaDoc As New WDABase
                    wdaDoc.save_document(lDocrec, "[Format]")
                    wdaDoc.Dispose()
                End If
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Rebuilds the two placeholder lists, grdData with 121 student fields and grdTables with 39
    ''' entries. In each, column 0 has width 0 and holds the code out of sight while column 1 shows
    ''' the label, and the code is what the click handlers put inside the placeholder.
    ''' </summary>
    Private Sub load_student_fields()

        With grdData
            ' The whole old range is cleared before the grid is reshaped, so no text from the last
            ' build stays in reused cells.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 2
            .Column(0).Width = 0
            .ExtendLastCol = True
            ' Shrinking to one row, hiding row 0 and growing to 122 leaves rows 1 to 121 for
            ' fields; the hidden row 0 is why the click handlers accept only rows above 0.
            .Rows = 1
            .Row(0).Height = 0
            .Rows = 122
            ' Rows are in display order and codes are not: "Group" in row 8 has code 250 between
            ' 107 and 108. A row can move without changing the placeholder it inserts, since its
            ' code moves with it.
            .Cell(1, 1).Text = "Family name"
            .Cell(1, 0).Text = "101"
            .Cell(2, 1).Text = "First names"
            .Cell(2, 0).Text = "102"
            .Cell(3, 1).Text = "Preferred name"
            .Cell(3, 0).Text = "103"
            .Cell(4, 1).Text = "SMS Number"
            .Cell(4, 0).Text = "104"
            .Cell(5, 1).Text = "NSID"
            .Cell(5, 0).Text = "105"
            .Cell(6, 1).Text = "Yearlevel"
            .Cell(6, 0).Text = "106"
            .Cell(7, 1).Text = "Class"
            .Cell(7, 0).Text = "107"
            .Cell(8, 1).Text = "Group"
            .Cell(8, 0).Text = "250"
            .Cell(9, 1).Text = "Gender"
            .Cell(9, 0).Text = "108"
            .Cell(10, 1).Text = "Date of Birth"
            .Cell(10, 0).Text = "109"
            .Cell(11, 1).Text = "Age"
            .Cell(11, 0).Text = "299"
            .Cell(12, 1).Text = "Ethnicity"
            .Cell(12, 0).Text = "110"
            .Cell(13, 1).Text = "Logon"
            .Cell(13, 0).Text = "111"
            .Cell(14, 1).Text = "Password"
            .Cell(14, 0).Text = "112"
            .Cell(15, 1).Text = "Address1"
            .Cell(15, 0).Text = "113"
            .Cell(16, 1).Text = "Address2"
            .Cell(16, 0).Text = "114"
            .Cell(17, 1).Text = "Address3"
            .Cell(17, 0).Text = "115"
            .Cell(18, 1).Text = "Address4"
            .Cell(18, 0).Text = "116"
            .Cell(19, 1).Text = "Postcode"
            .Cell(19, 0).Text = "117"
            .Cell(20, 1).Text = "Home phone"
            .Cell(20, 0).Text = "118"
            .Cell(21, 1).Text = "Cell phone"
            .Cell(21, 0).Text = "119"
            .Cell(22, 1).Text = "Email"
            .Cell(22, 0).Text = "120"
            .Cell(23, 1).Text = "Caregiver Mailto"
            .Cell(23, 0).Text = "121"

            .Cell(24, 1).Text = "Caregiver1 Name"
            .Cell(24, 0).Text = "206"
            .Cell(25, 1).Text = "Caregiver1 Address1"
            .Cell(25, 0).Text = "207"
            .Cell(26, 1).Text = "Caregiver1 Address2"
            .Cell(26, 0).Text = "208"
            .Cell(27, 1).Text = "Caregiver1 Address3"
            .Cell(27, 0).Text = "209"
            .Cell(28, 1).Text = "Caregiver1 Address4"
            .Cell(28, 0).Text = "210"


            .Cell(29, 1).Text = "Caregiver1 Home Phone"
            .Cell(29, 0).Text = "122"
            .Cell(30, 1).Text = "Caregiver1 Work Phone"
            .Cell(30, 0).Text = "123"
            .Cell(31, 1).Text = "Caregiver1 Cell Phone"
            .Cell(31, 0).Text = "124"
            .Cell(32, 1).Text = "Caregiver1 Email"
            .Cell(32, 0).Text = "125"
            .Cell(33, 1).Text = "Caregiver1 Relationship"
            .Cell(33, 0).Text = "246"

            .Cell(34, 1).Text = "Caregiver2 Name"
            .Cell(34, 0).Text = "211"
            .Cell(35, 1).Text = "Caregiver2 Address1"
            .Cell(35, 0).Text = "212"
            .Cell(36, 1).Text = "Caregiver2 Address2"
            .Cell(36, 0).Text = "213"
            .Cell(37, 1).Text = "Caregiver2 Address3"
            .Cell(37, 0).Text = "214"
            .Cell(38, 1).Text = "Caregiver2 Address4"
            .Cell(38, 0).Text = "215"

            .Cell(39, 1).Text = "Caregiver2 Home Phone"
            .Cell(39, 0).Text = "126"
            .Cell(40, 1).Text = "Caregiver2 Work Phone"
            .Cell(40, 0).Text = "127"
            .Cell(41, 1).Text = "Caregiver2 Cell Phone"
            .Cell(41, 0).Text = "128"
            .Cell(42, 1).Text = "Caregiver2 Email"
            .Cell(42, 0).Text = "129"
            .Cell(43, 1).Text = "Caregiver2 Relationship"
            .Cell(43, 0).Text = "247"

            .Cell(44, 1).Text = "General Notes"
            .Cell(44, 0).Text = "130"

            .Cell(45, 1).Text = "Doctor"
            .Cell(45, 0).Text = "248"
            .Cell(46, 1).Text = "Doctor phone"
            .Cell(46, 0).Text = "249"

            .Cell(47, 1).Text = "Medical Notes"
            .Cell(47, 0).Text = "230"

            ' The "This Year" block uses codes 301 to 310 except 307 and 308, which sit in
            ' grdTables as Achievements and Goals This Year.
            .Cell(48, 1).Text = "Interests This Year"
            .Cell(48, 0).Text = "301"
            .Cell(49, 1).Text = "Skills This Year"
            .Cell(49, 0).Text = "302"
            .Cell(50, 1).Text = "Favourite subjects This Year"
            .Cell(50, 0).Text = "303"
            .Cell(51, 1).Text = "Best subjects This Year"
            .Cell(51, 0).Text = "304"
            .Cell(52, 1).Text = "Qualities This Year"
            .Cell(52, 0).Text = "305"
            .Cell(53, 1).Text = "Values This Year"
            .Cell(53, 0).Text = "306"
            .Cell(54, 1).Text = "Ideas This Year"
            .Cell(54, 0).Text = "309"
            .Cell(55, 1).Text = "Destination This Year"
            .Cell(55, 0).Text = "310"

            ' Each year block from 7 to 14 has eight rows; for year 7 the codes run 131 to 136,
            ' then 139 and Destination 222, with 137 and 138 in grdTables as Achievements and
            ' Goals 7, and the Destination codes go up by one per year to 229.
            .Cell(56, 1).Text = "Interests 7"
            .Cell(56, 0).Text = "131"
            .Cell(57, 1).Text = "Skills 7"
            .Cell(57, 0).Text = "132"
            .Cell(58, 1).Text = "Favourite subjects 7"
            .Cell(58, 0).Text = "133"
            .Cell(59, 1).Text = "Best subjects 7"
            .Cell(59, 0).Text = "134"
            .Cell(60, 1).Text = "Qualities 7"
            .Cell(60, 0).Text = "135"
            .Cell(61, 1).Text = "Values 7"
            .Cell(61, 0).Text = "136"
            .Cell(62, 1).Text = "Ideas 7"
            .Cell(62, 0).Text = "139"
            .Cell(63, 1).Text = "Destination 7"
            .Cell(63, 0).Text = "222"

            .Cell(64, 1).Text = "Interests 8"
            .Cell(64, 0).Text = "140"
            .Cell(65, 1).Text = "Skills 8"
            .Cell(65, 0).Text = "141"
            .Cell(66, 1).Text = "Favourite subjects 8"
            .Cell(66, 0).Text = "142"
            .Cell(67, 1).Text = "Best subjects 8"
            .Cell(67, 0).Text = "143"
            .Cell(68, 1).Text = "Qualities 8"
            .Cell(68, 0).Text = "144"
            .Cell(69, 1).Text = "Values 8"
            .Cell(69, 0).Text = "145"
            .Cell(70, 1).Text = "Ideas 8"
            .Cell(70, 0).Text = "148"
            .Cell(71, 1).Text = "Destination 8"
            .Cell(71, 0).Text = "223"

            .Cell(72, 1).Text = "Interests 9"
            .Cell(72, 0).Text = "149"
            .Cell(73, 1).Text = "Skills 9"
            .Cell(73, 0).Text = "150"
            .Cell(74, 1).Text = "Favourite subjects 9"
            .Cell(74, 0).Text = "151"
            .Cell(75, 1).Text = "Best subjects 9"
            .Cell(75, 0).Text = "152"
            .Cell(76, 1).Text = "Qualities 9"
            .Cell(76, 0).Text = "153"
            .Cell(77, 1).Text = "Values 9"
            .Cell(77, 0).Text = "154"
            .Cell(78, 1).Text = "Ideas 9"
            .Cell(78, 0).Text = "157"
            .Cell(79, 1).Text = "Destination 9"
            .Cell(79, 0).Text = "224"

            .Cell(80, 1).Text = "Interests 10"
            .Cell(80, 0).Text = "158"
            .Cell(81, 1).Text = "Skills 10"
            .Cell(81, 0).Text = "159"
            .Cell(82, 1).Text = "Favourite subjects 10"
            .Cell(82, 0).Text = "160"
            .Cell(83, 1).Text = "Best subjects 10"
            .Cell(83, 0).Text = "161"
            .Cell(84, 1).Text = "Qualities 10"
            .Cell(84, 0).Text = "162"
            .Cell(85, 1).Text = "Values 10"
            .Cell(85, 0).Text = "163"
            .Cell(86, 1).Text = "Ideas 10"
            .Cell(86, 0).Text = "166"
            .Cell(87, 1).Text = "Destination 10"
            .Cell(87, 0).Text = "225"

            .Cell(88, 1).Text = "Interests 11"
            .Cell(88, 0).Text = "167"
            .Cell(89, 1).Text = "Skills 11"
            .Cell(89, 0).Text = "168"
            .Cell(90, 1).Text = "Favourite subjects 11"
            .Cell(90, 0).Text = "169"
            .Cell(91, 1).Text = "Best subjects 11"
            .Cell(91, 0).Text = "170"
            .Cell(92, 1).Text = "Qualities 11"
            .Cell(92, 0).Text = "171"
            .Cell(93, 1).Text = "Values 11"
            .Cell(93, 0).Text = "172"
            .Cell(94, 1).Text = "Ideas 11"
            .Cell(94, 0).Text = "175"
            .Cell(95, 1).Text = "Destination 11"
            .Cell(95, 0).Text = "226"

            .Cell(96, 1).Text = "Interests 12"
            .Cell(96, 0).Text = "176"
            .Cell(97, 1).Text = "Skills 12"
            .Cell(97, 0).Text = "177"
            .Cell(98, 1).Text = "Favourite subjects 12"
            .Cell(98, 0).Text = "178"
            .Cell(99, 1).Text = "Best subjects 12"
            .Cell(99, 0).Text = "179"
            .Cell(100, 1).Text = "Qualities 12"
            .Cell(100, 0).Text = "180"
            .Cell(101, 1).Text = "Values 12"
            .Cell(101, 0).Text = "181"
            .Cell(102, 1).Text = "Ideas 12"
            .Cell(102, 0).Text = "184"
            .Cell(103, 1).Text = "Destination 12"
            .Cell(103, 0).Text = "227"

            .Cell(104, 1).Text = "Interests 13"
            .Cell(104, 0).Text = "185"
            .Cell(105, 1).Text = "Skills 13"
            .Cell(105, 0).Text = "186"
            .Cell(106, 1).Text = "Favourite subjects 13"
            .Cell(106, 0).Text = "187"
            .Cell(107, 1).Text = "Best subjects 13"
            .Cell(107, 0).Text = "188"
            .Cell(108, 1).Text = "Qualities 13"
            .Cell(108, 0).Text = "189"
            .Cell(109, 1).Text = "Values 13"
            .Cell(109, 0).Text = "190"
            .Cell(110, 1).Text = "Ideas 13"
            .Cell(110, 0).Text = "193"
            .Cell(111, 1).Text = "Destination 13"
            .Cell(111, 0).Text = "228"

            .Cell(112, 1).Text = "Interests 14"
            .Cell(112, 0).Text = "194"
            .Cell(113, 1).Text = "Skills 14"
            .Cell(113, 0).Text = "195"
            .Cell(114, 1).Text = "Favourite subjects 14"
            .Cell(114, 0).Text = "196"
            .Cell(115, 1).Text = "Best subjects 14"
            .Cell(115, 0).Text = "197"
            .Cell(116, 1).Text = "Qualities 14"
            .Cell(116, 0).Text = "198"
            .Cell(117, 1).Text = "Values 14"
            .Cell(117, 0).Text = "199"
            .Cell(118, 1).Text = "Ideas 14"
            .Cell(118, 0).Text = "202"
            .Cell(119, 1).Text = "Destination 14"
            .Cell(119, 0).Text = "229"

            .Cell(120, 1).Text = "Edit rights"
            .Cell(120, 0).Text = "251"

            ' Current date, code 92, is the last data row and also the first grdTables entry, so
            ' it can be inserted in either placeholder form.
            .Cell(121, 1).Text = "Current date"
            .Cell(121, 0).Text = "92"

        End With

        ' grdTables is rebuilt the same way, with Rows at 40 giving entries in rows 1 to 39.
        With grdTables
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 2
            .Column(0).Width = 0
            .ExtendLastCol = True
            .Rows = 1
            .Row(0).Height = 0
            .Rows = 40
            .Cell(1, 1).Text = "Current date"
            .Cell(1, 0).Text = "92"

            ' The logo and tick box codes fall from left to right: left is 95 and 99, centre 94
            ' and 98, right 93 and 97.
            .Cell(2, 1).Text = "Logo on the left"
            .Cell(2, 0).Text = "95"
            .Cell(3, 1).Text = "Logo in the centre"
            .Cell(3, 0).Text = "94"
            .Cell(4, 1).Text = "Logo on the right"
            .Cell(4, 0).Text = "93"

            .Cell(5, 1).Text = "Tick box left"
            .Cell(5, 0).Text = "99"
            .Cell(6, 1).Text = "Tick box centre"
            .Cell(6, 0).Text = "98"
            .Cell(7, 1).Text = "Tick box right"
            .Cell(7, 0).Text = "97"

            .Cell(8, 1).Text = "New page"
            .Cell(8, 0).Text = "96"

            ' Codes 101 to 113 here share numbers with student fields in grdData; only the table
            ' form of the placeholder sets them apart.
            .Cell(9, 1).Text = "Events attended"
            .Cell(9, 0).Text = "101"
            .Cell(10, 1).Text = "Star courses"
            .Cell(10, 0).Text = "102"
            .Cell(11, 1).Text = "Star standards"
            .Cell(11, 0).Text = "103"
            .Cell(12, 1).Text = "Gateway placements"
            .Cell(12, 0).Text = "104"
            .Cell(13, 1).Text = "Gateway standards"
            .Cell(13, 0).Text = "105"
            .Cell(14, 1).Text = "Work experience"
            .Cell(14, 0).Text = "106"

            .Cell(15, 1).Text = "Photograph (left)"
            .Cell(15, 0).Text = "107"
            .Cell(16, 1).Text = "Photograph (centre)"
            .Cell(16, 0).Text = "108"
            .Cell(17, 1).Text = "Photograph (right)"
            .Cell(17, 0).Text = "109"

            .Cell(18, 1).Text = "Standards summary (All years)"
            .Cell(18, 0).Text = "110"
            .Cell(19, 1).Text = "Standards summary (This year)"
            .Cell(19, 0).Text = "111"
            .Cell(20, 1).Text = "Litnum summary"
            .Cell(20, 0).Text = "112"

            .Cell(21, 1).Text = "NCEA Calculator"
            .Cell(21, 0).Text = "113"

            .Cell(22, 1).Text = "Achievements This Year"
            .Cell(22, 0).Text = "307"
            .Cell(23, 1).Text = "Goals This Year"
            .Cell(23, 0).Text = "308"

            .Cell(24, 1).Text = "Achievements 7"
            .Cell(24, 0).Text = "137"
            .Cell(25, 1).Text = "Goals 7"
            .Cell(25, 0).Text = "138"
            .Cell(26, 1).Text = "Achievements 8"
            .Cell(26, 0).Text = "146"
            .Cell(27, 1).Text = "Goals 8"
            .Cell(27, 0).Text = "147"
            .Cell(28, 1).Text = "Achievements 9"
            .Cell(28, 0).Text = "155"
            .Cell(29, 1).Text = "Goals 9"
            .Cell(29, 0).Text = "156"
            .Cell(30, 1).Text = "Achievements 10"
            .Cell(30, 0).Text = "164"
            .Cell(31, 1).Text = "Goals 10"
            .Cell(31, 0).Text = "165"
            .Cell(32, 1).Text = "Achievements 11"
            .Cell(32, 0).Text = "173"
            .Cell(33, 1).Text = "Goals 11"
            .Cell(33, 0).Text = "174"
            .Cell(34, 1).Text = "Achievements 12"
            .Cell(34, 0).Text = "182"
            .Cell(35, 1).Text = "Goals 12"
            .Cell(35, 0).Text = "183"
            .Cell(36, 1).Text = "Achievements 13"
            .Cell(36, 0).Text = "191"
            .Cell(37, 1).Text = "Goals 13"
            .Cell(37, 0).Text = "192"
            .Cell(38, 1).Text = "Achievements 14"
            .Cell(38, 0).Text = "200"
            .Cell(39, 1).Text = "Goals 14"
            .Cell(39, 0).Text = "201"

        End With

    End Sub

End Class
