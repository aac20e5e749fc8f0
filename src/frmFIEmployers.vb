''' <summary>
''' Keeps the Employers table in step with a form of text boxes and a grid. display_employers loads
''' every employer, sorted by name, into the grid, with all sixteen fields held in hidden columns
''' and only the name visible. Clicking a grid row copies its cells into the text boxes and records
''' the record ID in lEmpid and the grid row in iEmprow. Each text box saves itself: GotFocus stores
''' its starting text in sDatain, and LostFocus, when the text changed and an employer name is
''' present, puts the value in sEdetails, calls save_employer with the ID and column name, and
''' updates the grid cell. Leaving the name field creates the record when lEmpid is 0 and reloads
''' the grid when the name changed. Enter and the arrow keys move focus through the fields in a
''' fixed order, and that focus change is what triggers each save.
''' </summary>
Public Class frmFIEmployers
    Dim lEmployerID As Long
    Dim setting As Boolean
    ''' <summary>
    ''' Current employer's record ID. It is 0 when the form is blank or a new entry has been
    ''' started, and -999 while txtEmployer_LostFocus saves a new employer. Otherwise it holds the
    ''' value parsed from grid column 0.
    ''' </summary>
    Dim lEmpid As Long
    ''' <summary>
    ''' Text the focused field held when it received focus; every LostFocus handler compares against
    ''' it to decide whether anything changed. One variable serves all fields, so the comparison
    ''' holds only if the losing field's LostFocus runs before the next field's GotFocus overwrites
    ''' it.
    ''' </summary>
    Dim sDatain As String
    ''' <summary>
    ''' Grid row of the current employer, used by the LostFocus handlers to update the grid in place
    ''' and by delete to remove the row; clear_employer does not reset it.
    ''' </summary>
    Dim iEmprow As Integer

    ''' <summary>
    ''' Blanks the form so that lEmpid is 0; the record itself is only created when focus leaves a
    ''' non-blank employer name.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        clear_employer()
        lEmployerID = 0
        txtEmployer.Focus()

    End Sub

    ''' <summary>
    ''' Setting Text here does not raise the fields' LostFocus events, so clearing never saves
    ''' anything. Resetting lEmpid to 0 is what makes the next employer name be saved as a new
    ''' record.
    ''' </summary>
    Private Sub clear_employer()

        setting = True

        txtEmployer.Text = ""
        txtContact.Text = ""
        txtPhysAddress1.Text = ""
        txtPhysAddress2.Text = ""
        txtPhysAddress3.Text = ""
        txtPhysAddress4.Text = ""
        txtPostAddress1.Text = ""
        txtPostAddress2.Text = ""
        txtPostAddress3.Text = ""
        txtPostAddress4.Text = ""
        txtPhone.Text = ""
        txtCell.Text = ""
        txtEmail.Text = ""
        txtWebsite.Text = ""
        txtNotes.Text = ""

        lEmpid = 0

        setting = False

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim lResponse As Integer
        ' A value of 0 (blank form) or -999 (a new record whose save left the marker in place)
        ' means there is no stored row to delete.
        If lEmpid = 0 Or lEmpid = -999 Then
            MsgBox("This employer has not yet been added to the database")
        Else
            ' MsgBox returns a MsgBoxResult, kept here as an Integer and compared with Yes; any
            ' other answer leaves the record untouched.
            lResponse = MsgBox("Are you SURE that you wish to delete " & txtEmployer.Text & " from the database?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo)
            If lResponse = MsgBoxResult.Yes Then
                Dim db As New WDABase
                db.delete_employer(lEmpid)
                db.Dispose()
                Call clear_employer()
                ' After the clear, iEmprow still holds the deleted employer's row; the test keeps
                ' row 0, the header, from ever being removed.
                If iEmprow > 0 Then
                    Me.grdEmployers.RemoveItem(iEmprow)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the grid to 16 columns, one per employer field, each hidden at width 0 except column
    ''' 1, so only the name shows while the other columns serve as storage that grdEmployers_Click
    ''' reads back. The row count is left for display_employers to set.
    ''' </summary>
    Private Sub setup_grdemployers()
        Dim i As Integer

        With grdEmployers
            ' Clears every cell, header row included, before the column count and headers are
            ' written again.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 16
            For i = 0 To 15
                .Column(i).Width = 0
            Next
            .Column(1).Width = 200
            .Cell(0, 0).Text = "RecordID"
            .Cell(0, 1).Text = "Employer"
            .DisplayFocusRect = True
        End With

    End Sub


    Private Sub grdEmployers_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles grdEmployers.Click
        Dim iRow As Integer
        Dim i As Integer

        ' MouseRow is the row under the pointer; row 0 is the header, so clicking it leaves the
        ' form blank with lEmpid 0.
        iRow = grdEmployers.MouseRow
        Call clear_employer()

        If iRow > 0 Then
            ' Assigning Text here raises no LostFocus, so loading a row never triggers a save.
            txtEmployer.Text = grdEmployers.Cell(iRow, 1).Text
            txtContact.Text = grdEmployers.Cell(iRow, 2).Text
            txtPhysAddress1.Text = grdEmployers.Cell(iRow, 3).Text
            txtPhysAddress2.Text = grdEmployers.Cell(iRow, 4).Text
            txtPhysAddress3.Text = grdEmployers.Cell(iRow, 5).Text
            txtPhysAddress4.Text = grdEmployers.Cell(iRow, 6).Text
            txtPostAddress1.Text = grdEmployers.Cell(iRow, 7).Text
            txtPostAddress2.Text = grdEmployers.Cell(iRow, 8).Text
            txtPostAddress3.Text = grdEmployers.Cell(iRow, 9).Text
            txtPostAddress4.Text = grdEmployers.Cell(iRow, 10).Text
            txtPhone.Text = grdEmployers.Cell(iRow, 11).Text
            txtCell.Text = grdEmployers.Cell(iRow, 12).Text
            txtEmail.Text = grdEmployers.Cell(iRow, 13).Text
            txtWebsite.Text = grdEmployers.Cell(iRow, 14).Text
            txtNotes.Text = grdEmployers.Cell(iRow, 15).Text
            ' Val reads the leading number of the RecordID cell, so an empty cell yields 0, which
            ' the other handlers treat as no stored record.
            lEmpid = Val(grdEmployers.Cell(iRow, 0).Text)
            iEmprow = iRow
            ' sEdetails is filled in grid-column order here, which differs from the slots the
            ' postal, phone, cell, email, website and note LostFocus handlers write, because those
            ' follow the table column order.
            For i = 0 To 15
                sEdetails(i) = grdEmployers.Cell(iRow, i).Text
            Next
        End If
    End Sub


    Private Sub clear_employers()

        txtEmployer.Text = ""
        txtContact.Text = ""
        txtPhysAddress1.Text = ""
        txtPhysAddress2.Text = ""
        txtPhysAddress3.Text = ""
        txtPhysAddress4.Text = ""
        txtPostAddress1.Text = ""
        txtPostAddress2.Text = ""
        txtPostAddress3.Text = ""
        txtPostAddress4.Text = ""
        txtPhone.Text = ""
        txtCell.Text = ""
        txtEmail.Text = ""
        txtWebsite.Text = ""
        txtNotes.Text = ""
        lEmpid = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from every row of [Employers] sorted by name. Data starts at grid row 1
    ''' because row 0 is the header, so three employers give Rows = 4 and occupy rows 1 to 3. On an
    ''' empty table Rows is not set, and the grid keeps its previous row count with the cells
    ''' cleared by setup_grdemployers.
    ''' </summary>
    Private Sub display_employers()
        Dim dt As DataTable
        Dim i As Integer

        Dim db As New WDABase

        Call setup_grdemployers()

        db.OpenConnection()

        With db
            .SQL = "Select * from [Employers] order by [Employer]"
            .InitialiseCommand()
            .InitialiseDataAdapter()
        End With

        dt = New DataTable
        db.FillDataTable(dt)
        If dt.Rows.Count > 0 Then
            grdEmployers.Rows = dt.Rows.Count + 1
            For i = 0 To dt.Rows.Count - 1
                ' Prefixing "" turns each field into a string, so a database null becomes an empty
                ' string.
                grdEmployers.Cell(i + 1, 0).Text = "" & dt.Rows(i)(0).ToString
                grdEmployers.Cell(i + 1, 1).Text = "" & dt.Rows(i)(1)
                grdEmployers.Cell(i + 1, 2).Text = "" & dt.Rows(i)(2)
                grdEmployers.Cell(i + 1, 3).Text = "" & dt.Rows(i)(3)
                grdEmployers.Cell(i + 1, 4).Text = "" & dt.Rows(i)(4)
                grdEmployers.Cell(i + 1, 5).Text = "" & dt.Rows(i)(5)
                grdEmployers.Cell(i + 1, 6).Text = "" & dt.Rows(i)(6)
                ' From here the grid order departs from the table order. Grid columns 7 to 10 take
                ' table columns 11 to 14, grid 11 to 13 take table 7 to 9, grid 14 takes table 15
                ' and grid 15 takes table 10. grdEmployers_Click and the LostFocus handlers rely
                ' on these grid positions.
                grdEmployers.Cell(i + 1, 7).Text = "" & dt.Rows(i)(11)
                grdEmployers.Cell(i + 1, 8).Text = "" & dt.Rows(i)(12)
                grdEmployers.Cell(i + 1, 9).Text = "" & dt.Rows(i)(13)
                grdEmployers.Cell(i + 1, 10).Text = "" & dt.Rows(i)(14)
                grdEmployers.Cell(i + 1, 11).Text = "" & dt.Rows(i)(7)
                grdEmployers.Cell(i + 1, 12).Text = "" & dt.Rows(i)(8)
                grdEmployers.Cell(i + 1, 13).Text = "" & dt.Rows(i)(9)
                grdEmployers.Cell(i + 1, 14).Text = "" & dt.Rows(i)(15)
                ' Table column 10 may hold RTF; when sLeft returns the RTF header, the text is
                ' loaded into the rtf1 control and its plain text is stored instead, so the grid
                ' and txtNotes show plain text.
                Dim sRich As String = "" & dt.Rows(i)(10)
                If sLeft(sRich, 5) = "{\rtf" Then
                    rtf1.Rtf = sRich
                    sRich = rtf1.Text
                End If
                grdEmployers.Cell(i + 1, 15).Text = sRich
            Next
        End If
        dt.Dispose()
        db.Dispose()

    End Sub


    Private Sub frmFIEmployers_Load(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        ' Clearing first leaves lEmpid at 0 before the grid is filled, so nothing counts as loaded
        ' until a row is clicked.
        Call clear_employer()
        Call display_employers()

        grdEmployers.Width = 188

    End Sub

    Private Sub txtEmployer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmployer.GotFocus
        ' Each field's GotFocus records its starting text here for the matching LostFocus
        ' comparison.
        sDatain = txtEmployer.Text
    End Sub

    Private Sub txtEmployer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEmployer.KeyDown
        ' Enter and Down move to the next field, and SuppressKeyPress keeps the key from reaching
        ' the text box. Moving focus raises this field's LostFocus, which performs the save; the
        ' name field has no Up target because it is first.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtContact.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other fields, the name is saved every time focus leaves it while non-blank,
    ''' changed or not. A blank name saves nothing and shows no message.
    ''' </summary>
    Private Sub txtEmployer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmployer.LostFocus
        Dim bNew As Boolean = False
        Dim i As Integer

        If Not Trim(txtEmployer.Text) = "" Then
            sEdetails(1) = txtEmployer.Text
            Dim db As New WDABase
            ' A value of 0 means no stored record, so the -999 marker is set before the save and
            ' bNew remembers that this pass creates one.
            If lEmpid = 0 Then
                lEmpid = -999
                bNew = True
            End If
            db.save_employer(lEmpid, "[Employer]")
            db.Dispose()
            ' The grid is sorted by name, so only a changed name can move the row and needs a full
            ' reload. For example, renaming the employer in row 1 to a name that sorts last moves
            ' it to the final row.
            If Not txtEmployer.Text = sDatain Then
                Call display_employers()
            End If
            ' After a creation or a reload the old iEmprow may no longer point at this employer,
            ' so the row is found again by lEmpid, which matches a grid row only if it holds the
            ' stored record ID by this point.
            If bNew Or Not txtEmployer.Text = sDatain Then
                ' Slot 0 carries the record ID as text, the same slot grdEmployers_Click fills
                ' from the RecordID column.
                sEdetails(0) = "" & lEmpid.ToString
                ' Finds the reloaded row by its record ID, starting at row 1 to skip the header.
                ' If nothing matches, iEmprow keeps its old value.
                For i = 1 To grdEmployers.Rows - 1
                    If grdEmployers.Cell(i, 0).Text = lEmpid.ToString Then
                        iEmprow = i
                        Exit For
                    End If
                Next
            End If

        End If

    End Sub

    Private Sub txtContact_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContact.GotFocus
        sDatain = txtContact.Text
    End Sub

    Private Sub txtContact_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtContact.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPhysAddress1.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtEmployer.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' This pattern is shared by every field below. The value is saved only when it differs from
    ''' sDatain and an employer name is present, and sEdetails receives it before save_employer is
    ''' called with just the ID and column name. The grid cell in row iEmprow is then updated, so no
    ''' reload is needed. With a blank name the field is emptied and a message is shown, even if its
    ''' text did not change.
    ''' </summary>
    Private Sub txtContact_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContact.LostFocus

        If Not txtContact.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(2) = txtContact.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Contact]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 2).Text = txtContact.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtContact.Text = ""
        End If

    End Sub


    Private Sub txtPhysAddress1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress1.GotFocus
        sDatain = txtPhysAddress1.Text
    End Sub

    Private Sub txtPhysAddress1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPhysAddress1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPhysAddress2.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtContact.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtPhysAddress1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress1.LostFocus

        If Not txtPhysAddress1.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(3) = txtPhysAddress1.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address1]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 3).Text = txtPhysAddress1.Text

        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPhysAddress1.Text = ""
        End If
   
    End Sub


    Private Sub txtPhysAddress2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress2.GotFocus
        sDatain = txtPhysAddress2.Text
    End Sub

    Private Sub txtPhysAddress2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPhysAddress2.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPhysAddress3.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPhysAddress1.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtPhysAddress2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress2.LostFocus

        If Not txtPhysAddress2.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(4) = txtPhysAddress2.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address2]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 4).Text = txtPhysAddress2.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPhysAddress2.Text = ""
        End If

    End Sub

    Private Sub txtPhysAddress3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress3.GotFocus
        sDatain = txtPhysAddress3.Text
    End Sub

    Private Sub txtPhysAddress3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPhysAddress3.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPhysAddress4.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPhysAddress2.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtPhysAddress3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress3.LostFocus

        If Not txtPhysAddress3.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(5) = txtPhysAddress3.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address3]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 5).Text = txtPhysAddress3.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPhysAddress3.Text = ""
        End If

    End Sub

    Private Sub txtPhysAddress4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress4.GotFocus
        sDatain = txtPhysAddress4.Text
    End Sub

    ''' <summary>
    ''' Focus runs name, contact, four physical lines, four postal lines, phone, cell, email,
    ''' website, notes; Up walks the same order backwards.
    ''' </summary>
    Private Sub txtPhysAddress4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPhysAddress4.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPostAddress1.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPhysAddress3.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtPhysAddress4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhysAddress4.LostFocus

        If Not txtPhysAddress4.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(6) = txtPhysAddress4.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address4]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 6).Text = txtPhysAddress4.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPhysAddress4.Text = ""
        End If

    End Sub

    Private Sub txtPostAddress1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress1.GotFocus
        sDatain = txtPostAddress1.Text
    End Sub

    Private Sub txtPostAddress1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPostAddress1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPostAddress2.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPhysAddress4.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' The sEdetails slot here (11) follows the table column order used in display_employers, while
    ''' the grid column (7) follows the grid order; the same split applies to the later postal lines
    ''' and the phone, cell, email, website and note handlers.
    ''' </summary>
    Private Sub txtPostAddress1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress1.LostFocus

        If Not txtPostAddress1.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(11) = txtPostAddress1.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address21]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 7).Text = txtPostAddress1.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPostAddress1.Text = ""
        End If

    End Sub

    Private Sub txtPostAddress2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress2.GotFocus
        sDatain = txtPostAddress2.Text
    End Sub

    Private Sub txtPostAddress2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPostAddress2.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPostAddress3.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPostAddress1.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtPostAddress2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress2.LostFocus

        If Not txtPostAddress2.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(12) = txtPostAddress2.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address22]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 8).Text = txtPostAddress2.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPostAddress2.Text = ""
        End If

    End Sub

    Private Sub txtPostAddress3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress3.GotFocus
        sDatain = txtPostAddress3.Text
    End Sub

    Private Sub txtPostAddress3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPostAddress3.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPostAddress4.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPostAddress2.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtPostAddress3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress3.LostFocus

        If Not txtPostAddress3.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(13) = txtPostAddress3.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address23]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 9).Text = txtPostAddress3.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPostAddress3.Text = ""
        End If

    End Sub

    Private Sub txtPostAddress4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress4.GotFocus
        sDatain = txtPostAddress4.Text
    End Sub

    Private Sub txtPostAddress4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPostAddress4.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtPhone.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPostAddress3.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtPostAddress4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostAddress4.LostFocus

        If Not txtPostAddress4.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(14) = txtPostAddress4.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Address24]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 10).Text = txtPostAddress4.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPostAddress4.Text = ""
        End If
        
    End Sub

    Private Sub txtPhone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhone.GotFocus
        sDatain = txtPhone.Text
    End Sub

    Private Sub txtPhone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPhone.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtCell.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPostAddress4.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' The phone uses sEdetails slot 7 and grid column 11, matching display_employers, which reads
    ''' table column 7 into grid column 11.
    ''' </summary>
    Private Sub txtPhone_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhone.LostFocus

        If Not txtPhone.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(7) = txtPhone.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Phone]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 11).Text = txtPhone.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtPhone.Text = ""
        End If

    End Sub


    Private Sub txtCell_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCell.GotFocus
        sDatain = txtCell.Text
    End Sub

    Private Sub txtCell_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCell.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtEmail.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtPhone.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCell_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCell.LostFocus

        If Not txtCell.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(8) = txtCell.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Cell]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 12).Text = txtCell.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtCell.Text = ""
        End If

    End Sub

    Private Sub txtEmail_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.GotFocus
        sDatain = txtEmail.Text
    End Sub

    Private Sub txtEmail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEmail.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtWebsite.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtCell.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtEmail_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.LostFocus

        If Not txtEmail.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(9) = txtEmail.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Email]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 13).Text = txtEmail.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtEmail.Text = ""
        End If

    End Sub


    Private Sub txtWebsite_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWebsite.GotFocus
        sDatain = txtWebsite.Text
    End Sub

    Private Sub txtWebsite_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWebsite.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            txtNotes.Focus()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            txtEmail.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' The website is table column 15 and sEdetails slot 15, but grid column 14.
    ''' </summary>
    Private Sub txtWebsite_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWebsite.LostFocus

        If Not txtWebsite.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(15) = txtWebsite.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Website]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 14).Text = txtWebsite.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtWebsite.Text = ""
        End If

    End Sub

    Private Sub txtNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.GotFocus
        sDatain = txtNotes.Text
    End Sub

    Private Sub txtNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNotes.KeyDown
        ' The notes field is last: Enter and Down are neither redirected nor suppressed, so the
        ' key reaches the text box.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then

        ElseIf e.KeyCode = Keys.Up Then
            txtWebsite.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Notes go to grid column 15, the column display_employers fills from table column 10 after
    ''' the RTF conversion.
    ''' </summary>
    Private Sub txtNotes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.LostFocus

        If Not txtNotes.Text = sDatain And Not Trim(txtEmployer.Text) = "" Then
            sEdetails(10) = txtNotes.Text
            Dim db As New WDABase
            db.save_employer(lEmpid, "[Note]")
            db.Dispose()
            grdEmployers.Cell(iEmprow, 15).Text = txtNotes.Text
        ElseIf Trim(txtEmployer.Text) = "" Then
            MsgBox("No Employer specified")
            txtNotes.Text = ""
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
        Dispose()
    End Sub

End Class
