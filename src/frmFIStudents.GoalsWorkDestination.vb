' Keeps a student's goals, achievements, employments, destination, leaving date, contact details,
' values and per-year destination notes in step with the shared sDetails array, and prints session
' notes. Grid Leave handlers turn each grid into one string, with fields split by "|" and each
' record ended by Chr(241). When that string differs from its sDetails slot, the handler stores it
' and calls WDABase.save_student with the current lStudentrec. The display routines parse the same
' format back into the grids. Text controls save through sdatain, which GotFocus fills and
' LostFocus compares, so a write happens only after an edit.
Imports System.Drawing.Printing
Imports C1.C1PrintDocument
Imports C1.Win.C1PrintPreview
Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text of the focused control as it was on GotFocus. It is shared by txtDateleft, rtbContact
    ''' and every txtDest box, which works because only one control holds focus at a time; each
    ''' LostFocus handler compares against it to skip unchanged saves.
    ''' </summary>
    Private sdatain As String

    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtFirstnames As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents rtbNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbContact As System.Windows.Forms.RichTextBox
    Friend WithEvents grdEmployments As FlexCell.Grid
    Friend WithEvents grdAchievements As FlexCell.Grid
    Friend WithEvents cmbDestination As System.Windows.Forms.ComboBox
    Friend WithEvents txtDateleft As System.Windows.Forms.TextBox
    Friend WithEvents lstValues11 As System.Windows.Forms.ListBox
    Friend WithEvents grdGoals7 As FlexCell.Grid
    Friend WithEvents grdGoals8 As FlexCell.Grid
    Friend WithEvents grdGoals10 As FlexCell.Grid
    Friend WithEvents grdGoals9 As FlexCell.Grid
    Friend WithEvents txtDest7 As System.Windows.Forms.TextBox
    Friend WithEvents txtDest8 As System.Windows.Forms.TextBox
    Friend WithEvents txtDest10 As System.Windows.Forms.TextBox
    Friend WithEvents txtDest11 As System.Windows.Forms.TextBox
    Friend WithEvents txtdest12 As System.Windows.Forms.TextBox
    Friend WithEvents txtDest13 As System.Windows.Forms.TextBox
    Friend WithEvents txtDest9 As System.Windows.Forms.TextBox
    Friend WithEvents txtDest14 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Builds the goals string from every row whose column 2 is filled, normalising the three date
    ''' columns on the way. For example, cells D1, Task, D3, D4, Note give "D1|Task|D3|D4|Note"
    ''' followed by Chr(241).
    ''' </summary>
    Private Sub grdGoals10_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGoals10.Leave
        Dim iCount As Integer
        Dim sTemp As String = ""
        With grdGoals10
            ' Row 0 is the header, so data starts at row 1. A row with an empty column 2 is left
            ' out of the string entirely, even if its other cells hold text.
            For iCount = 1 To .Rows - 1
                If .Cell(iCount, 2).Text <> "" Then
                    ' A goal with no column 1 value takes today's date in dd/MM/yyyy form before
                    ' check_date runs on it.
                    If .Cell(iCount, 1).Text = "" Then .Cell(iCount, 1).Text = Format(Today, "dd/MM/yyyy")
                    ' The check_date result is written back into the cell, so the grid shows the
                    ' same value that is stored.
                    .Cell(iCount, 1).Text = check_date(.Cell(iCount, 1).Text)
                    .Cell(iCount, 3).Text = check_date(.Cell(iCount, 3).Text)
                    .Cell(iCount, 4).Text = check_date(.Cell(iCount, 4).Text)
                    sTemp = sTemp & .Cell(iCount, 1).Text & "|" & .Cell(iCount, 2).Text & "|" & .Cell(iCount, 3).Text & "|" & .Cell(iCount, 4).Text & "|" & .Cell(iCount, 5).Text & Chr(241)
                End If
            Next iCount
        End With
        ' If the grid still matches the cached slot, no database call is made; a WDABase is
        ' created and disposed only when a save is needed.
        If sDetails(95) <> sTemp Then
            sDetails(95) = sTemp
            Dim WDAB As New WDABase
            ' The bracketed list names the fields passed to save_student together with the current
            ' record number.
            WDAB.save_student(lStudentrec, "[Family name],[Goals10]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same routine as grdGoals10_Leave, but it reads and writes sDetails(86) and passes the Goals9
    ''' field.
    ''' </summary>
    Private Sub grdGoals9_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGoals9.Leave
        Dim iCount As Integer
        Dim sTemp As String = ""
        With grdGoals9
            For iCount = 1 To .Rows - 1
                If .Cell(iCount, 2).Text <> "" Then
                    If .Cell(iCount, 1).Text = "" Then .Cell(iCount, 1).Text = Format(Today, "dd/MM/yyyy")
                    .Cell(iCount, 1).Text = check_date(.Cell(iCount, 1).Text)
                    .Cell(iCount, 3).Text = check_date(.Cell(iCount, 3).Text)
                    .Cell(iCount, 4).Text = check_date(.Cell(iCount, 4).Text)
                    sTemp = sTemp & .Cell(iCount, 1).Text & "|" & .Cell(iCount, 2).Text & "|" & .Cell(iCount, 3).Text & "|" & .Cell(iCount, 4).Text & "|" & .Cell(iCount, 5).Text & Chr(241)
                End If
            Next iCount
        End With
        If sDetails(86) <> sTemp Then
            sDetails(86) = sTemp
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Goals9]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same routine as grdGoals10_Leave, but it uses sDetails(77) and the Goals8 field.
    ''' </summary>
    Private Sub grdGoals8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGoals8.Leave
        Dim iCount As Integer
        Dim sTemp As String = ""
        With grdGoals8
            For iCount = 1 To .Rows - 1
                If .Cell(iCount, 2).Text <> "" Then
                    If .Cell(iCount, 1).Text = "" Then .Cell(iCount, 1).Text = Format(Today, "dd/MM/yyyy")
                    .Cell(iCount, 1).Text = check_date(.Cell(iCount, 1).Text)
                    .Cell(iCount, 3).Text = check_date(.Cell(iCount, 3).Text)
                    .Cell(iCount, 4).Text = check_date(.Cell(iCount, 4).Text)
                    sTemp = sTemp & .Cell(iCount, 1).Text & "|" & .Cell(iCount, 2).Text & "|" & .Cell(iCount, 3).Text & "|" & .Cell(iCount, 4).Text & "|" & .Cell(iCount, 5).Text & Chr(241)
                End If
            Next iCount
        End With
        If sDetails(77) <> sTemp Then
            sDetails(77) = sTemp
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Goals8]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same routine as grdGoals10_Leave, but it uses sDetails(68) and the Goals7 field.
    ''' </summary>
    Private Sub grdGoals7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGoals7.Leave
        Dim iCount As Integer
        Dim sTemp As String = ""
        With grdGoals7
            For iCount = 1 To .Rows - 1
                If .Cell(iCount, 2).Text <> "" Then
                    If .Cell(iCount, 1).Text = "" Then .Cell(iCount, 1).Text = Format(Today, "dd/MM/yyyy")
                    .Cell(iCount, 1).Text = check_date(.Cell(iCount, 1).Text)
                    .Cell(iCount, 3).Text = check_date(.Cell(iCount, 3).Text)
                    .Cell(iCount, 4).Text = check_date(.Cell(iCount, 4).Text)
                    sTemp = sTemp & .Cell(iCount, 1).Text & "|" & .Cell(iCount, 2).Text & "|" & .Cell(iCount, 3).Text & "|" & .Cell(iCount, 4).Text & "|" & .Cell(iCount, 5).Text & Chr(241)
                End If
            Next iCount
        End With
        If sDetails(68) <> sTemp Then
            sDetails(68) = sTemp
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Goals7]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Starts a new entry: clear_student resets the form, then focus moves to the family name box,
    ''' which several handlers here require to be filled before they save.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        clear_student()
        txtFamilyname.Focus()
    End Sub

    ''' <summary>
    ''' Resets grdAchievements to a header-only, four-column layout with column 0 hidden at width 0;
    ''' display_sub_achievements calls it before loading rows.
    ''' </summary>
    Private Sub setup_sub_achievements()
        With grdAchievements
            ' The whole current range is cleared before Cols changes, so text from a previously
            ' shown student does not stay in cells that survive the resize.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 4
            .Column(0).Width = 0
            .Column(1).Width = 80
            .Column(2).Width = 250
            .Column(3).Width = 20

            .Cell(0, 0).Text = ""
            .Cell(0, 1).Text = "Year"
            .Cell(0, 2).Text = "Source"
            .Cell(0, 3).Text = "Detail"
            .Column(1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Column(2).Alignment = FlexCell.AlignmentEnum.LeftCenter
            .Column(3).Alignment = FlexCell.AlignmentEnum.LeftCenter
            .ExtendLastCol = True
            .DisplayFocusRect = False

            ' Only the header row is kept; callers add data rows and the blank entry rows
            ' afterwards.
            .Rows = 1
        End With
    End Sub

    ''' <summary>
    ''' Same layout as setup_sub_achievements, except that column 2 is headed Employer;
    ''' display_employments calls it before loading rows.
    ''' </summary>
    Private Sub setup_employments()
        With grdEmployments
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 4
            .Column(0).Width = 0
            .Column(1).Width = 80
            .Column(2).Width = 250
            .Column(3).Width = 20

            .Cell(0, 0).Text = ""
            .Cell(0, 1).Text = "Year"
            .Cell(0, 2).Text = "Employer"
            .Cell(0, 3).Text = "Detail"
            .Column(1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Column(2).Alignment = FlexCell.AlignmentEnum.LeftCenter
            .Column(3).Alignment = FlexCell.AlignmentEnum.LeftCenter
            .ExtendLastCol = True
            .DisplayFocusRect = False

            .Rows = 1
        End With
    End Sub

    ''' <summary>
    ''' Fills grdAchievements from sDetails(180), one grid row per Chr(241)-ended record. For
    ''' example, "Y1|Src|Det" &amp; Chr(241) &amp; "Y2|Src2|Det2" &amp; Chr(241) gives two data rows
    ''' below the header. Text after the last Chr(241) is never read.
    ''' </summary>
    Private Sub display_sub_achievements()
        Dim iCol As Integer
        Dim iCount As Integer
        Dim sTemp As String
        Dim iFirst As Integer
        Dim sStudentDetails As String

        setup_sub_achievements()
        grdAchievements.Rows = 1
        sStudentDetails = sDetails(180)
        If sStudentDetails <> "" Then
            ' InStr returns 0 when no separator remains, which ends the outer loop.
            iFirst = InStr(sStudentDetails, Chr(241))
            Do While iFirst > 0
                iCol = 0
                grdAchievements.Rows += 1
                ' A trailing "|" is added so the last field is ended like the others and the inner
                ' loop picks it up.
                sTemp = sLeft(sStudentDetails, iFirst - 1) & "|"
                ' Removes the record just taken, plus its Chr(241), from the remaining text.
                sStudentDetails = sRight(sStudentDetails, Len(sStudentDetails) - iFirst)
                iCount = InStr(sTemp, "|")
                Do While iCount > 0
                    iCol += 1
                    ' Fields go to columns 1, 2, 3 in order.
                    grdAchievements.Cell(grdAchievements.Rows - 1, iCol).Text = sLeft(sTemp, iCount - 1)
                    sTemp = sRight(sTemp, Len(sTemp) - iCount)
                    iCount = InStr(sTemp, "|")
                Loop
                iFirst = InStr(sStudentDetails, Chr(241))
            Loop
        End If

        ' Adds 15 empty rows below the loaded records so the user has space to type new entries.
        grdAchievements.Rows += 15
    End Sub

    ''' <summary>
    ''' Same parse as display_sub_achievements, but it reads sDetails(181) into grdEmployments; it
    ''' is the reverse of grdEmployments_Leave.
    ''' </summary>
    Private Sub display_employments()
        Dim iCol As Integer
        Dim iCount As Integer
        Dim sTemp As String
        Dim iFirst As Integer
        Dim sStudentDetails As String

        setup_employments()
        grdEmployments.Rows = 1
        sStudentDetails = sDetails(181)
        If sStudentDetails <> "" Then
            iFirst = InStr(sStudentDetails, Chr(241))
            Do While iFirst > 0
                iCol = 0
                grdEmployments.Rows += 1
                sTemp = sLeft(sStudentDetails, iFirst - 1) & "|"
                sStudentDetails = sRight(sStudentDetails, Len(sStudentDetails) - iFirst)
                iCount = InStr(sTemp, "|")
                Do While iCount > 0
                    iCol += 1
                    grdEmployments.Cell(grdEmployments.Rows - 1, iCol).Text = sLeft(sTemp, iCount - 1)
                    sTemp = sRight(sTemp, Len(sTemp) - iCount)
                    iCount = InStr(sTemp, "|")
                Loop
                iFirst = InStr(sStudentDetails, Chr(241))
            Loop
        End If

        grdEmployments.Rows += 15
    End Sub

    ''' <summary>
    ''' Writes the grid back in the same format that display_sub_achievements reads: three fields
    ''' per record, each record ended by Chr(241). A row is kept only when its Year column is
    ''' filled, and no date check is applied, unlike the goal grids.
    ''' </summary>
    Private Sub grdAchievements_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAchievements.Leave
        Dim iCount As Integer
        Dim sTemp As String = ""
        With grdAchievements
            For iCount = 1 To .Rows - 1
                If .Cell(iCount, 1).Text <> "" Then
                    sTemp = sTemp & .Cell(iCount, 1).Text & "|" & .Cell(iCount, 2).Text & "|" & .Cell(iCount, 3).Text & Chr(241)
                End If
            Next iCount
        End With
        ' Rows that are all blank, including the 15 padding rows, add nothing to the string, so
        ' adding blank rows alone never triggers a save.
        If sDetails(180) <> sTemp Then
            sDetails(180) = sTemp
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Achievements]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of grdAchievements_Leave for employments, stored in sDetails(181) and the Employments
    ''' field.
    ''' </summary>
    Private Sub grdEmployments_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdEmployments.Leave
        Dim iCount As Integer
        Dim sTemp As String = ""
        With grdEmployments
            For iCount = 1 To .Rows - 1
                If .Cell(iCount, 1).Text <> "" Then
                    sTemp = sTemp & .Cell(iCount, 1).Text & "|" & .Cell(iCount, 2).Text & "|" & .Cell(iCount, 3).Text & Chr(241)
                End If
            Next iCount
        End With
        If sDetails(181) <> sTemp Then
            sDetails(181) = sTemp
            Dim WDAB As New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Employments]")
            WDAB.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Records the leaving date before editing so LostFocus can tell whether it changed.
    ''' </summary>
    Private Sub txtDateleft_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDateleft.GotFocus
        sdatain = txtDateleft.Text
    End Sub

    ''' <summary>
    ''' Saves the leaving date only after an edit. The text is first normalised by check_date, then
    ''' cached in sDetails(178) and written.
    ''' </summary>
    Private Sub txtDateleft_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDateleft.LostFocus
        If sdatain <> txtDateleft.Text Then
            txtDateleft.Text = check_date(txtDateleft.Text)
            sDetails(178) = txtDateleft.Text
            Dim WDAB As New WDABase
            ' A zero record number is replaced by -999 before save_student is called; the
            ' destination and Dest handlers below do the same.
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[SMS Number],[Date left]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Saves the destination only when a family name is present; otherwise it shows a message and
    ''' blanks the combo. Any text not already in the list triggers an offer to add it to the stored
    ''' Destinations default.
    ''' </summary>
    Private Sub cmbDestination_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDestination.LostFocus
        Dim i As Integer
        Dim iAnswer As Integer
        Dim bFound As Boolean
        Dim sList As String
        If Trim(txtFamilyname.Text) <> "" Then
            Dim sTemp As String = cmbDestination.Text
            If sTemp <> "" Then
                ' Matching uses exact string equality against each item, so a value that differs
                ' only in letter case counts as a new entry.
                For i = 0 To cmbDestination.Items.Count - 1
                    If sTemp = cmbDestination.Items(i).ToString Then
                        bFound = True
                        Exit For
                    End If
                Next i
                If bFound = False Then
                    iAnswer = MsgBox(sTemp & " is a new entry to the list of destinations" & vbCr & _
                    "Do you wish to add it to the list?", MsgBoxStyle.YesNo)
                    If iAnswer = vbYes Then
                        sList = get_default("Destinations")
                        ' An empty stored list is seeded with "Unknown|" first, so adding
                        ' "College" to it produces "Unknown|College|".
                        If sList = "" Then sList = "Unknown|"
                        sList = sList & sTemp & "|"
                        save_default("Destinations", sList)
                        ' Reloads the combo so the new entry appears at once.
                        load_destinations_combo()
                    Else
                        ' Declining the new entry blanks sTemp, so nothing is saved and the combo
                        ' is cleared below.
                        sTemp = ""
                    End If
                End If
            End If
            ' An empty destination is never written; the combo is simply cleared, so sDetails(179)
            ' keeps its earlier value.
            If sTemp <> "" Then
                sDetails(179) = sTemp
                Dim WDAB As New WDABase
                If lStudentrec = 0 Then lStudentrec = -999
                WDAB.save_student(lStudentrec, "[SMS Number],[Destination]")
                WDAB.Dispose()
            Else
                cmbDestination.Text = ""
            End If
        Else
            MsgBox("No Family Name specified")
            cmbDestination.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Records the contact text before editing for comparison in LostFocus.
    ''' </summary>
    Private Sub rtbcontact_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbContact.GotFocus
        sdatain = rtbContact.Text
    End Sub

    ''' <summary>
    ''' On change, sDetails(182) takes the new text before the family-name check. When no name is
    ''' present, the box is cleared but the cached slot still holds the typed text.
    ''' </summary>
    Private Sub rtbContact_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbContact.LostFocus
        If sdatain <> rtbContact.Text Then
            sDetails(182) = rtbContact.Text
            If Trim(txtFamilyname.Text) <> "" Then
                Dim WDAB As New WDABase
                WDAB.save_student(lStudentrec, "[SMS Number],[Contact details]")
                WDAB.Dispose()
            Else
                MsgBox("No Family Name specified")
                rtbContact.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens frmFIPopup to edit the whole destination list. Purpose and list must be set before
    ''' setup and ShowDialog, and the combo is reloaded after the modal dialog returns so any edits
    ''' appear.
    ''' </summary>
    Private Sub cmdAdddestinations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdddestinations.Click
        frmFIPopup.sPurpose = "Destinations"
        frmFIPopup.sList = get_default("Destinations")
        frmFIPopup.setup()
        frmFIPopup.ShowDialog()
        load_destinations_combo()
    End Sub

    ''' <summary>
    ''' Rebuilds the combo items from the "|"-ended Destinations default. For example,
    ''' "Unknown|Work|" gives two items. An empty default gives the single item "Unknown", and text
    ''' after the last "|" is ignored.
    ''' </summary>
    Private Sub load_destinations_combo()
        Dim i As Integer
        Dim sList As String

        sList = get_default("Destinations")
        cmbDestination.Items.Clear()
        If sList = "" Then
            sList = "Unknown|"
        End If
        i = InStr(sList, "|")
        Do While i > 0
            cmbDestination.Items.Add(sLeft(sList, i - 1))
            sList = sRight(sList, Len(sList) - i)
            i = InStr(sList, "|")
        Loop
    End Sub


    ''' <summary>
    ''' Copies the current values into frmFISelection, shows it modally, then copies its list back
    ''' before closing and disposing that form. The list is saved only when a family name is
    ''' present; items A and B are stored as "A|B|" in sDetails(102).
    ''' </summary>
    Private Sub lstValues11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstValues11.Click
        Dim sList As String
        Dim i As Integer
        Dim WDAB As WDABase
        frmFISelection.sSource = "Values"
        frmFISelection.ListBox1.Items.Clear()
        For i = 0 To lstValues11.Items.Count - 1
            frmFISelection.ListBox1.Items.Add(lstValues11.Items(i))
        Next i
        frmFISelection.ShowDialog()
        ' The on-screen list is replaced even when no family name is set, in which case the change
        ' is shown but not saved.
        lstValues11.Items.Clear()
        For i = 0 To frmFISelection.ListBox1.Items.Count - 1
            lstValues11.Items.Add(frmFISelection.ListBox1.Items(i))
        Next i
        frmFISelection.Close()
        frmFISelection.Dispose()
        If Trim(txtFamilyname.Text) <> "" Then
            sList = ""
            For i = 0 To lstValues11.Items.Count - 1
                sList = sList & lstValues11.Items(i) & "|"
            Next i
            sDetails(102) = sList
            WDAB = New WDABase
            WDAB.save_student(lStudentrec, "[Family name],[Values11]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Each txtDest GotFocus handler below records its box's text in sdatain for the matching
    ''' LostFocus comparison.
    ''' </summary>
    Private Sub txtDest7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest7.GotFocus
        sdatain = txtDest7.Text
    End Sub

    Private Sub txtDest8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest8.GotFocus
        sdatain = txtDest8.Text
    End Sub

    Private Sub txtDest9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest9.GotFocus
        sdatain = txtDest9.Text
    End Sub

    Private Sub txtDest10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest10.GotFocus
        sdatain = txtDest10.Text
    End Sub

    Private Sub txtDest11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest11.GotFocus
        sdatain = txtDest11.Text
    End Sub

    Private Sub txtDest12_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdest12.GotFocus
        sdatain = txtdest12.Text
    End Sub

    Private Sub txtDest13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest13.GotFocus
        sdatain = txtDest13.Text
    End Sub

    Private Sub txtDest14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest14.GotFocus
        sdatain = txtDest14.Text
    End Sub

    ''' <summary>
    ''' Each txtDest LostFocus handler writes its box to its own sDetails slot (41 to 47 for Dest7
    ''' to Dest13, 200 for Dest14) and saves only that Dest field. No family name check is made
    ''' here.
    ''' </summary>
    Private Sub txtDest7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest7.LostFocus
        If sdatain <> txtDest7.Text Then
            sDetails(41) = txtDest7.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest7]")
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtDest8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest8.LostFocus
        If sdatain <> txtDest8.Text Then
            sDetails(42) = txtDest8.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest8]")
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtDest9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest9.LostFocus
        If sdatain <> txtDest9.Text Then
            sDetails(43) = txtDest9.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest9]")
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtDest10_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest10.LostFocus
        If sdatain <> txtDest10.Text Then
            sDetails(44) = txtDest10.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest10]")
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtDest11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest11.LostFocus
        If sdatain <> txtDest11.Text Then
            sDetails(45) = txtDest11.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest11]")
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtDest12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdest12.LostFocus
        If sdatain <> txtdest12.Text Then
            sDetails(46) = txtdest12.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest12]")
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtDest13_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest13.LostFocus
        If sdatain <> txtDest13.Text Then
            sDetails(47) = txtDest13.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest13]")
            WDAB.Dispose()
        End If
    End Sub

    Private Sub txtDest14_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDest14.LostFocus
        If sdatain <> txtDest14.Text Then
            sDetails(200) = txtDest14.Text
            Dim WDAB As New WDABase
            If lStudentrec = 0 Then lStudentrec = -999
            WDAB.save_student(lStudentrec, "[Dest14]")
            WDAB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Prints the interview notes from rtbNotes with a site header and a print-date footer, unless
    ''' the site is the demonstration one.
    ''' </summary>
    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        ' The demonstration site is recognised by the first 22 characters of sSitename; for it,
        ' printing is refused with a message.
        If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
            MsgBox("You may not print from the demonstration version" & vbCr & _
            "Contact Selbetor Software for further information")
        Else
            ' The document is set to inches; header and footer heights are given in that default
            ' unit.
            Dim C1PDCF As New C1PrintDocument

            C1PDCF.DefaultUnit = UnitTypeEnum.Inch
            C1PDCF.PageHeader.Height = 20
            C1PDCF.PageFooter.Height = 20
            C1PDCF.PageHeader.RenderText.Style.TextAlignHorz = AlignHorzEnum.Near
            C1PDCF.PageHeader.RenderText.Text = sSitename & "        Session Note"
            C1PDCF.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Near
            C1PDCF.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Far
            C1PDCF.PageFooter.RenderText.Text = "Date of printing : " & Format(Today, "dd/MM/yyyy")

            ' All content must be rendered between StartDoc and EndDoc; Print is called only after
            ' EndDoc, once the document is complete.
            C1PDCF.StartDoc()

            ' The first block names the student using the first names and family name boxes; the
            ' two single-space blocks that follow leave a gap before the notes.
            Dim sTemp As String = "These notes are from an interview with " & txtFirstnames.Text & " " & txtFamilyname.Text
            C1PDCF.RenderBlockText(sTemp)
            C1PDCF.RenderBlockText(" ")
            C1PDCF.RenderBlockText(" ")

            sTemp = rtbNotes.Text
            C1PDCF.RenderBlockText(sTemp)
            C1PDCF.RenderBlockText(" ")

            C1PDCF.EndDoc()

            C1PDCF.Print(True)
        End If

        ' Runs in both branches, so the panel height and the Button7 caption are reset whether
        ' printing happened or was refused.
        Panel4.Height = 24
        Button7.Text = "Session Notes"

    End Sub
End Class
