' Handles the form's actions on the current student record. The update handler refreshes the
' student from the cm.mdb file. It reads values one by one over MUSACConnection into the shared
' sDetails array, saves them through WDABase, and redisplays the same record. Delete also depends
' on lStudentrec holding the current record, and it clears the form afterwards. The other handlers
' stamp the date into the general notes, pre-fill the email form with the session notes, and print
' a landscape report. That report is built from the units, summary and literacy grids as three
' C1PrintDocument tables, rendered between StartDoc and EndDoc.
Imports C1.C1PrintDocument
Imports System.Drawing.Printing
Partial Public Class frmFIStudents
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gates the date stamp in Button3_Click, which adds nothing while this is False.
    ''' </summary>
    Dim bCommenting As Boolean

    Friend WithEvents rtbGeneralNotes As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' Print document reused on every print; cmdPrintStandards_Click starts it with KillDoc so
    ''' earlier content does not carry over.
    ''' </summary>
    Friend WithEvents cpd1 As C1.C1PrintDocument.C1PrintDocument

    ''' <summary>
    ''' Re-reads the selected student from cm.mdb and saves the result; it needs a selected record
    ''' because the student number used as the lookup key is taken from sDetails(1).
    ''' </summary>
    Private Sub cmdMUSACUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMUSACUpdate.Click
        If lStudentrec = 0 Then
            MsgBox("No student selected")
            Exit Sub
        End If
        Dim sStudentno As String
        Dim sFields As String

        ' Column list passed to save_student; its names and order are what the save writes, so a
        ' new stored field must be added here as well.
        sFields = "[Family name],[First names],[Preferred name],[SMS Number],[Yearlevel],[Class],[Group],[Gender],[Date of Birth]," & _
        "[Ethnicity],[NSID],[Mailto],[CG1Name],[CG1Add1],[CG1Add2]" & _
        ",[CG1Add3],[CG1Add4],[CG1Hphone],[CG1Wphone],[CG1Cphone],[CG1Email],[CG2Name],[CG2Add1],[CG2Add2]" & _
        ",[CG2Add3],[CG2Add4],[CG2Hphone],[CG2Wphone],[CG2Cphone],[CG2Email],[Home phone],[Cell phone],[Email]," & _
        "[Address1],[Address2],[Address3],[Address4],[Postcode],[Logon],[Password],[Changed]"
        sMainfile = sCMPath & "\cm.mdb"
        ' The connection object is created here, and every retrievexMUSAC and retrieve_caregiver
        ' call below runs before it is closed, so those reads must stay between this line and the
        ' Close.
        MUSACConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sMainfile & ";" & "Jet OLEDB:Database Password=DB_PASSWORD")

        ' sDetails(1) is the key for every lookup below; each result overwrites one sDetails slot,
        ' and the slots filled here are the ones the save then writes.
        sStudentno = sDetails(1)
        sDetails(2) = retrievexMUSAC(1, 1, sStudentno)
        sDetails(5) = retrievexMUSAC(2, 1, sStudentno)
        sDetails(4) = retrievexMUSAC(3, 1, sStudentno)
        sDetails(9) = retrievexMUSAC(16, 0, sStudentno)

        sDetails(15) = retrievexMUSAC(710, 1, sStudentno)
        sDetails(16) = retrievexMUSAC(711, 1, sStudentno)
        sDetails(17) = retrievexMUSAC(720, 1, sStudentno)
        sDetails(18) = retrievexMUSAC(7, 1, sStudentno)
        sDetails(19) = retrievexMUSAC(8, 1, sStudentno)
        sDetails(20) = retrievexMUSAC(9, 1, sStudentno)
        sDetails(21) = retrievexMUSAC(10, 1, sStudentno)
        sDetails(22) = retrievexMUSAC(767, 0, sStudentno)
        sDetails(6) = retrievexMUSAC(17, 4, sStudentno)
        sDetails(201) = retrievexMUSAC(18, 4, sStudentno)

        sDetails(10) = retrievexMUSAC(22, 4, sStudentno)
        sDetails(11) = retrievexMUSAC(244, 4, sStudentno)
        sDetails(13) = retrievexMUSAC(23, 2, sStudentno)
        sDetails(14) = retrievexMUSAC(120001, 5, sStudentno)
        sDetails(25) = retrievexMUSAC(4, 1, sStudentno)

        ' Caregivers 1 and 2 are fetched by separate calls with the same student number.
        retrieve_caregiver(1, sStudentno)
        retrieve_caregiver(2, sStudentno)


        ' Closed and disposed only after the last read, so moving a retrieve call below this line
        ' would run it without this connection.
        MUSACConnection.Close()
        MUSACConnection.Dispose()


        Dim oData As WDABase
        Dim lStudentrec2 As Long
        oData = New WDABase
        ' Writes the refreshed sDetails values using the column list built above.
        oData.save_student(0, sFields)
        oData.Dispose()

        ' clear_student is wrapped in a save and restore of lStudentrec, so display_student
        ' reloads the same record rather than an empty form.
        lStudentrec2 = lStudentrec
        clear_student()
        lStudentrec = lStudentrec2
        display_student()
    End Sub

    Private Sub lstSkills7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSkills7.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Deletes the shown student after a Yes/No confirmation, then clears the form and drops the
    ''' student's row from the list grid.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        'This routine deletes a student rec if selected
        Dim iResult As Integer
        Dim oData As WDABase
        ' 0 and -999 both mean no saved record exists, so there is nothing to delete.
        If lStudentrec = 0 Or lStudentrec = -999 Then
            MsgBox("This student has not yet been added to the database")
            Exit Sub
        End If
        ' The name in the prompt comes from the text boxes, so it shows whatever is currently
        ' typed there.
        iResult = MsgBox("Are you SURE that you wish to delete " & _
        txtFirstnames.Text & " " & txtFamilyname.Text & " from the database?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo)
        If iResult = MsgBoxResult.Yes Then
            oData = New WDABase
            oData.delete_student(lStudentrec)
            oData.Dispose()
            clear_student()
            ' Only rows above 0 are removed; with iStudentrow at 0 the grid is left as it is.
            If iStudentrow > 0 Then
                vsfStudents.RemoveItem(iStudentrow)
            End If
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        'this appends the date to the general notes
        ' The click takes the focus from the notes box, whose LostFocus clears bCommenting: the
        ' focus goes back first, so the stamp lands there and is saved when the box is left.
        rtbGeneralNotes.Focus()
        ' When the notes already hold text, the date goes on a new line after a carriage return;
        ' when they are empty, it starts the notes followed by a space.
        If bCommenting Then
            If rtbGeneralNotes.Text <> "" Then
                rtbGeneralNotes.Text = rtbGeneralNotes.Text & Chr(13) & Format(Today, "dd/MM/yyyy")
            Else
                rtbGeneralNotes.Text = Format(Today, "dd/MM/yyyy") & " "
            End If
            ' Puts the caret at the end so typing continues after the stamp.
            rtbGeneralNotes.SelectionStart = rtbGeneralNotes.TextLength
        End If

    End Sub

    ''' <summary>
    ''' Pre-fills the email form with a subject naming the site and a body of the student's name,
    ''' two blank lines and the session notes, then shows it modally.
    ''' </summary>
    Private Sub cmdEmailelse_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmailelse.Click
        frmFISendemail.cmbMailto.Text = ""
        frmFISendemail.txtSubject.Text = "Careers notes from " & sSitename
        frmFISendemail.txtMessage.Text = "The following notes were made concerning " & txtFirstnames.Text & " " & txtFamilyname.Text & Chr(13) & _
        Chr(10) & Chr(13) & Chr(10) & rtbNotes.Text
        frmFISendemail.ShowDialog()

        ' Runs only after the email dialog closes, returning Panel4 to a height of 24 and
        ' resetting Button7's caption.
        Panel4.Height = 24
        Button7.Text = "Session Notes"
    End Sub

    Private Sub cmdPrintStandards_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrintStandards.Click
        ' Site names whose first 22 characters match the demonstration name are stopped here,
        ' before anything is rendered.
        If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
            MsgBox("You may not print from the demonstration version" & Chr(13) & "Contact Selbetor Software for further information")
            Exit Sub
        End If
        cpd1.KillDoc()

        cpd1.PageSettings.Landscape = True
        cpd1.PageSettings.Margins.Left = 40
        cpd1.PageSettings.Margins.Right = 40
        cpd1.PageSettings.Margins.Top = 40
        cpd1.PageSettings.Margins.Bottom = 40

        cpd1.PageHeader.Height = 0.5
        cpd1.PageFooter.Height = 0.5
        cpd1.PageHeader.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Near
        cpd1.PageHeader.RenderText.Text = sSitename & _
        "        NZQA standards"
        cpd1.PageFooter.RenderText.Style.TextAlignHorz = AlignHorzEnum.Near
        cpd1.PageFooter.RenderText.Style.TextAlignVert = AlignVertEnum.Center
        cpd1.PageFooter.RenderText.Text = "Date of printing : " & Format(Today, "dd/MM/yyyy")

        Dim r As C1.C1PrintDocument.RenderTable
        Dim rw As Integer
        Dim cl As Integer
        r = New C1.C1PrintDocument.RenderTable(cpd1)
        ' Nine columns; row 0 is the heading row, and each unit row is added beneath it.
        r.Columns.AddSome(9)
        r.Body.Rows.AddSome(1)
        r.Body.Rows(0).HeightStr = "1cm"
        r.Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
        r.Columns(0).WidthStr = "1.2cm"
        r.Columns(1).WidthStr = "2cm"
        r.Columns(2).WidthStr = "1.2cm"
        r.Columns(3).WidthStr = "1.3cm"
        r.Columns(4).WidthStr = "1.3cm"
        r.Columns(5).WidthStr = "1.3cm"
        r.Columns(6).WidthStr = "2.0cm"
        r.Columns(7).WidthStr = "3.8cm"
        r.Columns(8).WidthStr = "13.0cm"

        r.Body.Cell(0, 0).RenderText.Text = "Year"
        r.Body.Cell(0, 1).RenderText.Text = "Code"
        r.Body.Cell(0, 2).RenderText.Text = "Level"
        r.Body.Cell(0, 3).RenderText.Text = "Creds"
        r.Body.Cell(0, 4).RenderText.Text = "Result"
        r.Body.Cell(0, 5).RenderText.Text = "Creds" & Chr(13) & Chr(10) & "gained"
        r.Body.Cell(0, 6).RenderText.Text = "Int/Ext"
        r.Body.Cell(0, 7).RenderText.Text = "Domain"

        r.Body.Cell(0, 8).RenderText.Text = "Title"

        cpd1.StartDoc()
        cpd1.RenderInlineText("Student : " & Trim(txtFirstnames.Text) & " " & Trim(txtFamilyname.Text))
        cpd1.RenderBlockText(" ")
        ' Grid row 0 is skipped, and rows whose column 2 is empty are left out. Grid columns 2 to
        ' 10 go to table columns 0 to 8, so grid column 2 lands in the Year column.
        For rw = 1 To grdUnits.Rows - 1
            If grdUnits.Cell(rw, 2).Text <> "" Then
                r.Body.Rows.AddSome(1)
                For cl = 1 To 9
                    ' The target row is the one just added, found as Rows.Count - 1; after two
                    ' kept units it is row 2.
                    r.Body.Cell(r.Body.Rows.Count - 1, cl - 1).RenderText.Text = grdUnits.Cell(rw, cl + 1).Text
                Next
            End If
        Next
        cpd1.RenderBlock(r)
        cpd1.RenderBlockText(" " & Chr(13) & Chr(10))

        Dim rtotal As C1.C1PrintDocument.RenderTable

        rtotal = New C1.C1PrintDocument.RenderTable(cpd1)
        ' Fifteen centred columns in five groups of three, one group per level: standards, credits
        ' taken and credits gained.
        With rtotal
            .Columns.AddSome(15)
            .Body.Rows.AddSome(1)
            .Body.Rows(0).HeightStr = "1.5cm"
            .Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
            For cl = 0 To 14
                .Columns(cl).StyleTableCell.TextAlignHorz = AlignHorzEnum.Center
            Next

            .Columns(0).WidthStr = "1.8cm"
            .Columns(1).WidthStr = "1.7cm"
            .Columns(2).WidthStr = "1.7cm"
            .Columns(3).WidthStr = "1.8cm"
            .Columns(4).WidthStr = "1.7cm"
            .Columns(5).WidthStr = "1.7cm"
            .Columns(6).WidthStr = "1.8cm"
            .Columns(7).WidthStr = "1.7cm"
            .Columns(8).WidthStr = "1.7cm"
            .Columns(9).WidthStr = "1.8cm"
            .Columns(10).WidthStr = "1.7cm"
            .Columns(11).WidthStr = "1.7cm"
            .Columns(12).WidthStr = "1.8cm"
            .Columns(13).WidthStr = "1.7cm"
            .Columns(14).WidthStr = "1.7cm"

            .Body.Cell(0, 0).RenderText.Text = "Level 1 Standards"
            .Body.Cell(0, 1).RenderText.Text = "Level 1 Credits Taken"
            .Body.Cell(0, 2).RenderText.Text = "Level 1 Credits Gained"
            .Body.Cell(0, 3).RenderText.Text = "Level 2 Standards"
            .Body.Cell(0, 4).RenderText.Text = "Level 2 Credits Taken"
            .Body.Cell(0, 5).RenderText.Text = "Level 2 Credits Gained"
            .Body.Cell(0, 6).RenderText.Text = "Level 3 Standards"
            .Body.Cell(0, 7).RenderText.Text = "Level 3 Credits Taken"
            .Body.Cell(0, 8).RenderText.Text = "Level 3 Credits Gained"
            .Body.Cell(0, 9).RenderText.Text = "Level 4 Standards"
            .Body.Cell(0, 10).RenderText.Text = "Level 4 Credits Taken"
            .Body.Cell(0, 11).RenderText.Text = "Level 4 Credits Gained"
            .Body.Cell(0, 12).RenderText.Text = "Level 5 Standards"
            .Body.Cell(0, 13).RenderText.Text = "Level 5 Credits Taken"
            .Body.Cell(0, 14).RenderText.Text = "Level 5 Credits Gained"

            .Body.Rows.AddSome(1)
            ' Reads row 1 of grdSummary, shifting each column down by one: grid column 1 fills
            ' table column 0, and grid column 15 fills column 14.
            .Body.Cell(1, 0).RenderText.Text = grdSummary.Cell(1, 1).Text
            .Body.Cell(1, 1).RenderText.Text = grdSummary.Cell(1, 2).Text
            .Body.Cell(1, 2).RenderText.Text = grdSummary.Cell(1, 3).Text
            .Body.Cell(1, 3).RenderText.Text = grdSummary.Cell(1, 4).Text
            .Body.Cell(1, 4).RenderText.Text = grdSummary.Cell(1, 5).Text
            .Body.Cell(1, 5).RenderText.Text = grdSummary.Cell(1, 6).Text
            .Body.Cell(1, 6).RenderText.Text = grdSummary.Cell(1, 7).Text
            .Body.Cell(1, 7).RenderText.Text = grdSummary.Cell(1, 8).Text
            .Body.Cell(1, 8).RenderText.Text = grdSummary.Cell(1, 9).Text
            .Body.Cell(1, 9).RenderText.Text = grdSummary.Cell(1, 10).Text
            .Body.Cell(1, 10).RenderText.Text = grdSummary.Cell(1, 11).Text
            .Body.Cell(1, 11).RenderText.Text = grdSummary.Cell(1, 12).Text
            .Body.Cell(1, 12).RenderText.Text = grdSummary.Cell(1, 13).Text
            .Body.Cell(1, 13).RenderText.Text = grdSummary.Cell(1, 14).Text
            .Body.Cell(1, 14).RenderText.Text = grdSummary.Cell(1, 15).Text

        End With
        cpd1.RenderInlineText("Credits Summary")
        cpd1.RenderBlockText(" ")
        cpd1.RenderBlock(rtotal)

        Dim rlit As C1.C1PrintDocument.RenderTable

        rlit = New C1.C1PrintDocument.RenderTable(cpd1)
        ' A three by four table where columns 0 and 2 hold labels and columns 1 and 3 hold the
        ' value beside each label.
        With rlit
            .Columns.AddSome(4)
            .Body.Rows.AddSome(3)
            .Body.Rows(0).HeightStr = "0.7cm"
            .Body.Rows(1).HeightStr = "0.7cm"
            .Body.Rows(2).HeightStr = "0.7cm"

            .Body.StyleTableCell.Font = New Font("Tahoma", 8, FontStyle.Bold)
            For cl = 0 To 3
                .Columns(cl).StyleTableCell.TextAlignHorz = AlignHorzEnum.Center
            Next

            .Columns(0).WidthStr = "4cm"
            .Columns(1).WidthStr = "4cm"
            .Columns(2).WidthStr = "4cm"
            .Columns(3).WidthStr = "4cm"

            .Body.Cell(0, 0).RenderText.Text = "Level 1 Literacy"
            .Body.Cell(0, 2).RenderText.Text = "Level 1 Numeracy"
            .Body.Cell(1, 0).RenderText.Text = "Level 2 Reading"
            .Body.Cell(1, 2).RenderText.Text = "Level 2 Writing"
            .Body.Cell(2, 0).RenderText.Text = "UE Numeracy"
            ' Values keep the same row and column position as in grdLitNum. Row 2 has a label only
            ' in column 0, so its column 3 stays blank.
            .Body.Cell(0, 1).RenderText.Text = grdLitNum.Cell(0, 1).Text
            .Body.Cell(0, 3).RenderText.Text = grdLitNum.Cell(0, 3).Text
            .Body.Cell(1, 1).RenderText.Text = grdLitNum.Cell(1, 1).Text
            .Body.Cell(1, 3).RenderText.Text = grdLitNum.Cell(1, 3).Text
            .Body.Cell(2, 1).RenderText.Text = grdLitNum.Cell(2, 1).Text

        End With
        cpd1.RenderBlockText(" " & Chr(13) & Chr(10) & Chr(13) & Chr(10))
        cpd1.RenderInlineText("Literacy and Numeracy Summary")
        cpd1.RenderBlockText(" ")
        cpd1.RenderBlock(rlit)
        ' EndDoc closes the document that StartDoc opened, so all three tables must be rendered
        ' before this line and the print after it.
        cpd1.EndDoc()
        cpd1.Print(False)
    End Sub

End Class
