#Region " Imports "

Imports System.Data.OleDb


#End Region

Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Panel1_Resize sizes the grid to the panel width less this picture box.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' While an import runs, the button is hidden and txtlook is widened into its space; both are
    ''' restored at the end of import_process.
    ''' </summary>
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents lstUpdate As System.Windows.Forms.ListBox
    Friend WithEvents txtlook As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Rows here are staged from the MUSAC query; column 5 holds a temporary sort key, and row 0 is
    ''' the header kept by the clear at the start of import_process.
    ''' </summary>
    Friend WithEvents vsfStudents As FlexCell.Grid

    ''' <summary>
    ''' Set True only just before the MUSAC save loop and cleared at the very end of import_process.
    ''' </summary>
    Dim bUpdating As Boolean
    ''' <summary>
    ''' In the code shown, 2 stages every MUSAC row and triggers the leavers step, 1 stages only
    ''' rows whose SMS number is not yet stored, and 0 follows a missing CSV file; the Kamar branch
    ''' always forces 2.
    ''' </summary>
    Dim iUpdate As Integer

#Region " Update from Kamar "

    ''' <summary>
    ''' Runs one import pass. When bKamar is set it reads selbetor.csv, otherwise it reads the MUSAC
    ''' database, and both paths end by reloading the grid. Every student's Changed flag is reset to
    ''' 0 before any record is read, and every saved field list ends with [Changed].
    ''' </summary>
    Private Sub import_process()

        Dim sLine As String
        Dim iFile As Integer
        Dim sNSID As String
        Dim bExists As Boolean
        Dim bAdult As Boolean
        Dim sResult As String
        Dim sType As String
        Dim iCount As Integer
        Dim iPos2 As Integer
        Dim iField As Integer

        Dim sFields As String
        Dim sValues As String
        Dim sID As String
        Dim bBad As Boolean
        Dim dLeave As Date
        Dim c As Integer
        Dim sLeaver As String

        Dim ssingle As String
        Dim sresultmult As String


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Clears every cell and then cuts the grid back to its header row, so no rows from an
        ' earlier pass reach the filter or save loops.
        vsfStudents.Range(0, 0, vsfStudents.Rows - 1, vsfStudents.Cols - 1).ClearAll()
        vsfStudents.Rows = 1
        lstUpdate.Items.Clear()
        lstUpdate.ClearSelected()

        ' The progress list is shown only for a full update or a Kamar import; it is hidden again
        ' after either branch finishes.
        If iUpdate = 2 Or bKamar Then
            lstUpdate.Visible = True
        Else
            lstUpdate.Visible = False
        End If

        Dim oTest As New WDABase
        oTest.OpenConnection()
        With oTest
            .SQL = "Update [Students] set [Changed] = 0"
            .InitialiseCommand()
            .Command.ExecuteNonQuery()
        End With
        oTest.Dispose()

        If bKamar Then
            iUpdate = 2
            ' Dir returns an empty string when the file is absent, so a missing export shows the
            ' message below instead of a file error.
            If Dir(sDbasepath & "\selbetor.csv") <> "" Then
                iFile = FreeFile()
                FileOpen(iFile, sDbasepath & "\selbetor.csv", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                'Header row
                sLine = LineInput(iFile) & ","
                Do Until EOF(iFile)
                    ' The trailing comma closes the last field so the InStr loop below also reads
                    ' it; "a,b" becomes "a,b," and yields two fields.
                    sLine = LineInput(iFile) & ","
                    ' Two spaces are padded on first, so even an empty or one-character line still
                    ' gives a two-character type code.
                    sType = sLeft(sLine & "  ", 2)
                    ' H, S, R, M and F lines are flagged adult; only "S," among them is parsed
                    ' below, so H, R, M and F lines are skipped with no save and no list entry.
                    If sType = "H," Or sType = "S," Or sType = "R," Or sType = "M," Or sType = "F," Then
                        bAdult = True
                    Else
                        bAdult = False
                    End If
                    sDetails = Nothing
                    ' Each record gets a new array of slots 0 to 202 and no NSID, so no value
                    ' carries over from the previous line.
                    ReDim sDetails(202)
                    sID = ""

                    iField = 0
                    sLine = sTidy(sLine)
                    ssingle = ""
                    sresultmult = ""
                    iPos2 = InStr(sLine, ",")

                    If bAdult = False Or (bAdult = True And sType = "S,") Then
                        Do While iPos2 > 0
                            ' For lines that are not adult, the field number is the slot number
                            ' with three jumps: field 14 goes to slot 25, field 26 to slot 167 and
                            ' field 168 to slot 172. Field 13 therefore stays in slot 13.
                            iField = iField + 1
                            iCount = iField
                            If bAdult = False Then
                                If iField = 14 Then
                                    iCount = 25
                                ElseIf iField = 26 Then
                                    iCount = 167
                                ElseIf iField = 168 Then
                                    iCount = 172
                                End If
                            Else
                                ' For "S," lines each CSV field is remapped; a result of 0
                                ' discards the field. Fields past 35 match no Case and keep their
                                ' own number as the slot.
                                Select Case iCount
                                    Case 1
                                        iCount = 0
                                    Case 2
                                        iCount = 1
                                    Case 3
                                        iCount = 14
                                        ' The NSID as saved in slot 14, matched against [NSID].
                                        sID = Trim(sLeft(sLine, iPos2 - 1))
                                    Case 4
                                        iCount = 0
                                    Case 5
                                        iCount = 2
                                    Case 6
                                        ' Field 6 is kept apart as well as written to slot 4,
                                        ' because field 7 overwrites slot 4 next; field 8 and
                                        ' field 9 do the same for slot 5.
                                        ssingle = sLeft(sLine, iPos2 - 1)
                                        iCount = 4
                                    Case 7
                                        iCount = 4
                                    Case 8
                                        sresultmult = sLeft(sLine, iPos2 - 1)
                                        iCount = 5
                                    Case 9
                                        iCount = 5
                                    Case 10
                                        iCount = 6
                                    Case 11
                                        iCount = 201
                                    Case 12
                                        iCount = 0
                                    Case 13
                                        iCount = 9
                                    Case 14
                                        iCount = 10
                                    Case 15
                                        iCount = 11
                                    Case 16
                                        iCount = 12
                                    Case 17
                                        iCount = 13
                                    Case 18
                                        iCount = 25
                                    Case 19
                                        iCount = 167
                                    Case 20
                                        iCount = 172
                                    Case 21
                                        iCount = 0
                                    Case 22
                                        iCount = 0
                                    Case 23
                                        iCount = 15
                                    Case 24
                                        iCount = 17
                                    Case 25
                                        iCount = 18
                                    Case 26
                                        iCount = 19
                                    Case 27
                                        iCount = 20
                                    Case 28
                                        iCount = 21
                                    Case 29
                                        iCount = 22
                                    Case 30
                                        iCount = 0
                                    Case 31
                                        iCount = 0
                                    Case 32
                                        iCount = 0
                                    Case 33
                                        iCount = 0
                                    Case 34
                                        iCount = 0
                                    Case 35
                                        iCount = 0
                                End Select
                            End If
                            ' Slot 0 is never written, so mapping to 0 drops the field; for
                            ' example, adult field 1 is dropped and field 2 lands in slot 1.
                            If iCount > 0 Then
                                sDetails(iCount) = sLeft(sLine, iPos2 - 1)
                            End If
                            ' Removes the field just taken and its comma, so the next InStr finds
                            ' the following separator; the loop ends once the added trailing comma
                            ' has been consumed.
                            sLine = sRight(sLine, Len(sLine) - iPos2)
                            iPos2 = InStr(sLine, ",")
                        Loop

                        ' Slot 13 is normalised: any text IsDate accepts is rewritten as
                        ' dd/MM/yyyy, and anything else is blanked rather than saved as is.
                        If IsDate(sDetails(13)) Then
                            dLeave = "" & sDetails(13)
                            sDetails(13) = Format(dLeave, "dd/MM/yyyy")
                        Else
                            sDetails(13) = ""
                        End If

                        ' Only the first comma in slot 17 becomes a period. Surrounding double
                        ' quotes are stripped only in that case; a value without a comma keeps its
                        ' quotes.
                        If InStr(sDetails(17), ",") > 0 Then
                            Mid(sDetails(17), InStr(sDetails(17), ","), 1) = "."
                            If sLeft(sDetails(17), 1) = """" Then
                                sDetails(17) = sRight(sDetails(17), Len(sDetails(17)) - 1)
                            End If
                            If sRight(sDetails(17), 1) = """" Then
                                sDetails(17) = sLeft(sDetails(17), Len(sDetails(17)) - 1)
                            End If
                        End If
                        ' Fallbacks for empty slots: slot 4 takes field 6, then field 8; slot 5
                        ' takes field 8, then slot 4. An adult with only field 6 set thus gets
                        ' that value in both slots.
                        If sDetails(4) = "" Then sDetails(4) = ssingle
                        If sDetails(4) = "" Then sDetails(4) = sresultmult
                        If sDetails(5) = "" Then sDetails(5) = sresultmult
                        If sDetails(5) = "" Then sDetails(5) = sDetails(4)

                        sDetails(11) = get_ethnicity(sDetails(11))

                        ' The lookup below matches on sID, which only adult field 3 sets; for
                        ' other lines sID stays as it was reset at the start of the line.
                        sNSID = sDetails(1)
                        bExists = False
                        Try
                            'Check is adult exists
                            Dim oAdultTest As New WDABase
                            With oAdultTest
                                .OpenConnection()
                                ' An apostrophe in the value is doubled so it stays inside the SQL
                                ' literal.
                                .SQL = "Select [SMS Number],[Logon],[Password] from [Students] where [NSID] = '" & Replace(sID, "'", "''") & "'"
                                .InitialiseCommand()
                                .InitialiseDataAdapter()
                                Dim oAdults As New DataTable
                                .FillDataTable(oAdults)
                                ' For a stored student, its Logon and Password are copied into
                                ' slots 23 and 24 before the save.
                                If oAdults.Rows.Count > 0 Then
                                    bExists = True
                                    ' Columns are read by position, so Item(1) and Item(2) follow
                                    ' the order of the select list: Logon, then Password.
                                    sDetails(23) = "" & oAdults.Rows(0).Item(1)
                                    sDetails(24) = "" & oAdults.Rows(0).Item(2)
                                End If
                            End With
                            oAdultTest.Dispose()
                        Catch mExcept As OleDbException
                            Throw New Exception(mExcept.Message, mExcept.InnerException)
                        End Try

                        If Not bAdult Then
                            ' The lines that are not adult save 14 columns. The adult list adds 8
                            ' more: NSID, phone, email, the four address lines and postcode.
                            sFields = "[Family name],[First names],[Preferred name],[SMS Number],[Yearlevel],[Class],[Group],[Gender],[Date of Birth],[Ethnicity],[Mailto],[CG1Name],[CG2Name],[Changed]"
                        Else
                            sFields = "[Family name],[First names],[Preferred name],[SMS Number],[Yearlevel],[Class],[Group],[Gender],[Date of Birth],[Ethnicity],[Mailto],[CG1Name],[CG2Name],[NSID],[Home phone],[Email],[Address1],[Address2],[Address3],[Address4],[Postcode],[Changed]"
                        End If

                        ' The lookup result chooses the first argument to save_student: -999 when
                        ' no row matched, 0 when one did.
                        If Not bExists Then
                            With New WDABase
                                .save_student(-999, sFields)
                                .Dispose()
                            End With
                            lstUpdate.Items.Add("Added " & sDetails(2) & ", " & sDetails(4))
                        Else
                            With New WDABase
                                .save_student(0, sFields)
                                .Dispose()
                            End With
                            lstUpdate.Items.Add("Updated " & sDetails(2) & ", " & sDetails(4))
                        End If

                        ' Once the list holds more than 20 entries, the last item is scrolled to
                        ' the top so the newest line stays visible.
                        If lstUpdate.Items.Count > 20 Then
                            lstUpdate.TopIndex = lstUpdate.Items.Count - 1
                        End If
                        lstUpdate.Refresh()
                        ' DoEvents repaints the form between records; it is called again after
                        ' import_options.
                        System.Windows.Forms.Application.DoEvents()
                        ' Val reads the leading number of slot 9, so "10B" gives 10 and
                        ' non-numeric text gives 0.
                        import_options(Val(sDetails(9)))
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Loop
                FileClose(iFile)
                lstUpdate.Visible = False
            Else
                MsgBox("The selbetor.csv file from Kamar cannot be found in the current directory.")
                ' No file was read, so there is no leavers step.
                iUpdate = 0
            End If
        Else
            'Begining of Musac
            cmdImport.Visible = False
            ' The progress box is widened over the hidden button's space; it is narrowed back at
            ' the end of the sub.
            txtlook.Left = 12
            txtlook.Width = 255
            sMainfile = sCMPath & "\cm.mdb"
            MUSACConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sMainfile & ";Jet OLEDB:Database Password=YOUR_MUSAC_DB_PASSWORD")
            ' Three self-joins of Cells1 on Row, plus Cells0, give one result row per Row. The
            ' columns are Row, Cells1 column 1, column 2, column 3 and Cells0 column 16, sorted by
            ' the column 1 data.
            sMUSACSQL = "SELECT Cells1.Row, Cells1.Data, Cells1_1.Data, Cells1_2.Data, Cells0.Data FROM ((Cells1 INNER JOIN Cells1 AS Cells1_1 ON Cells1.Row = Cells1_1.Row) INNER JOIN Cells1 AS Cells1_2 ON Cells1.Row = Cells1_2.Row) INNER JOIN Cells0 ON Cells1.Row = Cells0.Row WHERE (((Cells1.Col)=1) AND ((Cells1_1.Col)=2) AND ((Cells1_2.Col)=3) AND ((Cells0.Col)=16)) ORDER BY Cells1.Data"
            Try
                MUSACCommand = New OleDbCommand(sMUSACSQL, MUSACConnection)
                MUSACCommand.CommandType = CommandType.Text
            Catch mExcept As OleDbException
                Throw New Exception(mExcept.Message, mExcept.InnerException)
            End Try
            Try
                MUSACDataAdapter = New OleDbDataAdapter
                MUSACDataAdapter.SelectCommand = MUSACCommand
            Catch mExcept As OleDbException
                Throw New Exception(mExcept.Message, mExcept.InnerException)
            End Try
            Dim MUSACDataTable As New DataTable
            MUSACDataAdapter.Fill(MUSACDataTable)
            'Subsequent code goes about checking if the ID number exists or is it to be 
            'added to the database, etc
            For iCount = 0 To MUSACDataTable.Rows.Count - 1
                bExists = False
                ' Only a partial update (iUpdate = 1) checks each row against stored SMS numbers;
                ' iUpdate = 2 skips the check and stages every row.
                If iUpdate = 1 Then
                    txtlook.Text = "Checking : " & MUSACDataTable.Rows(iCount).Item(1) & ", " & "" & MUSACDataTable.Rows(iCount).Item(2)
                    txtlook.Refresh()
                    Try
                        sNSID = "" & MUSACDataTable.Rows(iCount).Item(0).ToString
                        Dim oAdultTest As New WDABase
                        With oAdultTest
                            .OpenConnection()
                            .SQL = "Select [SMS Number] from [Students] where [SMS Number] = '" & Replace(sNSID, "'", "''") & "'"
                            .InitialiseCommand()
                            .InitialiseDataAdapter()
                            Dim oAdults As New DataTable
                            .FillDataTable(oAdults)
                            If oAdults.Rows.Count > 0 Then
                                bExists = True
                            End If
                        End With
                        oAdultTest.Dispose()
                    Catch mExcept As OleDbException
                        Throw New Exception(mExcept.Message, mExcept.InnerException)
                    End Try
                End If
                If iUpdate = 2 Or (iUpdate = 1 And Not bExists) Then
                    vsfStudents.Rows = vsfStudents.Rows + 1
                    ' Grid columns are filled from result positions: 0 gets Row, 2 and 3 get the
                    ' first two data columns, 4 gets the class, and 6 gets the third data column.
                    ' Column 5 joins positions 1 and 2 as a sort key.
                    vsfStudents.Cell(vsfStudents.Rows - 1, 0).Text = "" & MUSACDataTable.Rows(iCount).Item(0).ToString
                    vsfStudents.Cell(vsfStudents.Rows - 1, 2).Text = "" & MUSACDataTable.Rows(iCount).Item(1)
                    vsfStudents.Cell(vsfStudents.Rows - 1, 3).Text = "" & MUSACDataTable.Rows(iCount).Item(2)
                    vsfStudents.Cell(vsfStudents.Rows - 1, 4).Text = "" & MUSACDataTable.Rows(iCount).Item(4) 'Class
                    vsfStudents.Cell(vsfStudents.Rows - 1, 5).Text = "" & MUSACDataTable.Rows(iCount).Item(1) & MUSACDataTable.Rows(iCount).Item(2)
                    vsfStudents.Cell(vsfStudents.Rows - 1, 6).Text = "" & MUSACDataTable.Rows(iCount).Item(3)
                    vsfStudents.Refresh()
                End If
            Next
            'Remove kids who aren't in classes 7 to 15 from import grid
            vsfStudents.Column(5).Sort(FlexCell.SortEnum.Ascending)
            ' Walking from the last row up keeps RemoveItem from shifting rows that are still to
            ' be checked. Val gives 6 for "6A" (removed), 10 for "10B" (kept) and 0 for a blank
            ' class (removed).
            For iCount = vsfStudents.Rows - 1 To 1 Step -1
                If Val(vsfStudents.Cell(iCount, 4).Text) < 7 Or Val(vsfStudents.Cell(iCount, 4).Text) > 15 Then
                    vsfStudents.RemoveItem(iCount)
                Else
                    ' Once sorted, the key in column 5 is no longer needed and is blanked on each
                    ' kept row.
                    vsfStudents.Cell(iCount, 5).Text = ""
                End If
            Next

            MUSACDataAdapter.Dispose()
            MUSACCommand.Dispose()
            vsfStudents.Enabled = False
            cmdImport.Visible = False
            txtlook.Left = 12
            txtlook.Width = 255
            lstUpdate.Visible = True
            bUpdating = True
            ' Each kept grid row gets a fresh sDetails. It is then filled from the grid and from
            ' retrievexMUSAC, and retrieve_caregiver and retrieve_doctor are called for it before
            ' the existence check and the save.
            For iCount = 1 To vsfStudents.Rows - 1
                sDetails = Nothing
                ReDim sDetails(202)
                sNSID = vsfStudents.Cell(iCount, 0).Text
                sDetails(1) = vsfStudents.Cell(iCount, 0).Text 'SMS number
                sDetails(2) = vsfStudents.Cell(iCount, 2).Text 'Preferred first name
                sDetails(5) = vsfStudents.Cell(iCount, 3).Text 'Preferred surname
                sDetails(4) = vsfStudents.Cell(iCount, 6).Text 'Preferred name
                sDetails(9) = vsfStudents.Cell(iCount, 4).Text 'Class
                sDetails(15) = retrievexMUSAC(710, 1, sNSID) 'Home phone Student
                sDetails(16) = retrievexMUSAC(711, 1, sNSID) 'Work phone Student
                sDetails(17) = retrievexMUSAC(720, 1, sNSID) 'Email Student
                sDetails(18) = retrievexMUSAC(7, 1, sNSID) 'Address1 Student
                sDetails(19) = retrievexMUSAC(8, 1, sNSID) 'Address2 Student
                sDetails(20) = retrievexMUSAC(9, 1, sNSID) 'Address3 Student
                sDetails(21) = retrievexMUSAC(10, 1, sNSID) 'Address4 Student (state)
                sDetails(22) = retrievexMUSAC(767, 0, sNSID) 'Postcode Student

                ' This value is read only to compare with "Leaver" below; it is not stored in
                ' sDetails.
                sLeaver = retrievexMUSAC(29, 4, sNSID) 'Lastyr Student
                sDetails(6) = retrievexMUSAC(17, 4, sNSID) 'Gender
                sDetails(201) = retrievexMUSAC(18, 4, sNSID) 'yearlevel Student
                sDetails(10) = retrievexMUSAC(22, 4, sNSID) 'D.o.B. Student
                sDetails(11) = retrievexMUSAC(244, 4, sNSID) 'Ethnicity student
                sDetails(13) = retrievexMUSAC(23, 2, sNSID) 'Enrolment date
                sDetails(14) = retrievexMUSAC(120001, 5, sNSID) 'custodial order picture
                sDetails(25) = retrievexMUSAC(4, 1, sNSID) 'Student email at school

                retrieve_caregiver(1, sNSID) 'Primary caregiver
                retrieve_caregiver(2, sNSID) 'Secondary caregiver
                retrieve_doctor(sNSID) 'Doctor

                txtlook.Text = "Checking : " & sDetails(2) & ", " & sDetails(5)
                txtlook.Refresh()

                sNSID = sDetails(1)
                bExists = False
                Try
                    Dim oAdultTest As New WDABase
                    With oAdultTest
                        .OpenConnection()
                        ' The match is on [SMS Number], not on [NSID] as in the Kamar branch; a
                        ' stored Logon and Password are again carried into slots 23 and 24.
                        .SQL = "Select [SMS Number],[Logon],[Password] from [Students] where [SMS Number] = '" & Replace(sNSID, "'", "''") & "'"
                        .InitialiseCommand()
                        .InitialiseDataAdapter()
                        Dim oAdults As New DataTable
                        .FillDataTable(oAdults)
                        If oAdults.Rows.Count > 0 Then
                            bExists = True
                            sDetails(23) = "" & oAdults.Rows(0).Item(1)
                            sDetails(24) = "" & oAdults.Rows(0).Item(2)
                        End If
                    End With
                    oAdultTest.Dispose()
                Catch mExcept As OleDbException
                    Throw New Exception(mExcept.Message, mExcept.InnerException)
                End Try

                ' A MUSAC logon and password are used only when no stored logon was found. The
                ' logon is padded with ten spaces, cut to ten characters and trimmed, so a
                ' 12-character value keeps its first 10.
                If sDetails(23) = "" Then
                    sDetails(23) = retrievexMUSAC(903, 1, sNSID)
                    sDetails(23) = Trim(sLeft(sDetails(23) & Space(10), 10))
                    sDetails(24) = retrievexMUSAC(904, 1, sNSID)
                    If sDetails(24) <> "" Then
                        ' sFields is borrowed here as scratch; the field list is assigned to it
                        ' only afterwards, in the branch for current students.
                        sFields = sDetails(24)
                        ' The Mid$ statement writes into an existing string without changing its
                        ' length, so sValues first gets a copy of equal length to overwrite.
                        sValues = sFields
                        For c = 1 To Len(sFields)
                            ' Each character code is XORed with 255, flipping its low eight bits;
                            ' for example, 65 becomes 190. encode_password then puts its result in
                            ' sFields, which becomes slot 24.
                            Mid$(sValues, c, 1) = Chr(Asc(Mid$(sFields, c, 1)) Xor 255)
                        Next
                        sFields = ""
                        Call encode_password(sValues, sFields, bBad)
                        sDetails(24) = sFields
                    End If
                End If

                ' Students whose value is "Leaver" are only listed as excluded; they are never
                ' saved and get no import_options calls.
                If sLeaver <> "Leaver" Then
                    'code to deal with current students
                    sFields = "[Family name],[First names],[Preferred name],[SMS Number],[Yearlevel],[Class],[Group],[Gender],[Date of Birth],[Ethnicity],[NSID],[Mailto],[CG1Name],[CG1Add1],[CG1Add2],[CG1Add3],[CG1Add4],[CG1Hphone],[CG1Wphone],[CG1Cphone],[CG1Email],[CG2Name],[CG2Add1],[CG2Add2],[CG2Add3],[CG2Add4],[CG2Hphone],[CG2Wphone],[CG2Cphone],[CG2Email],[Home phone],[Cell phone],[Email],[Address1],[Address2],[Address3],[Address4],[Postcode],[Logon],[Password],[Doctor],[Docphone],[Changed]"

                    If Not bExists Then
                        With New WDABase
                            .save_student(-999, sFields)
                            .Dispose()
                        End With
                        lstUpdate.Items.Add("Added " & sDetails(2) & ", " & sDetails(4))
                        lstUpdate.Refresh()
                    Else
                        With New WDABase
                            .save_student(0, sFields)
                            .Dispose()
                        End With
                        lstUpdate.Items.Add("Updated " & sDetails(2) & ", " & sDetails(4))
                        lstUpdate.Refresh()
                    End If

                    If lstUpdate.Items.Count > 20 Then
                        lstUpdate.TopIndex = lstUpdate.Items.Count - 1
                    End If
                    lstUpdate.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    ' import_options runs for values 8 to 13 for every saved MUSAC student,
                    ' whatever its own class.
                    import_options(8)
                    import_options(9)
                    import_options(10)
                    import_options(11)
                    import_options(12)
                    import_options(13)
                Else
                    'code to deal with leavers
                    lstUpdate.Items.Add("Excluded Leaver " & sDetails(2) & ", " & sDetails(4))
                    lstUpdate.Refresh()
                    If lstUpdate.Items.Count > 20 Then
                        lstUpdate.TopIndex = lstUpdate.Items.Count - 1
                    End If
                End If
            Next
            ' The connection built at the start of this branch is closed only after the save loop,
            ' since retrievexMUSAC is called inside it.
            MUSACConnection.Close()
            MUSACConnection.Dispose()
        End If
        lstUpdate.Visible = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        txtlook.Left = 12
        txtlook.Width = 255

        ' The Kamar branch always reaches this step because it set iUpdate to 2. The MUSAC branch
        ' reaches it only when iUpdate was already 2.
        If iUpdate = 2 Then
            load_existing_students(1)
            If vsfStudents.Rows > 1 Then
                ' The number of rows after the header is passed to the dialog before it is shown.
                frmFILeavers.lLeavers = vsfStudents.Rows - 1
                frmFILeavers.ShowDialog()
                ' An empty sFile means nothing was chosen, so the dialog is simply closed and
                ' disposed.
                If frmFILeavers.sFile <> "" Then
                    sResult = frmFILeavers.sFile
                    frmFILeavers.Close()
                    frmFILeavers.Dispose()
                    Me.Refresh()
                    ' The year used in the message is the four characters starting at position 10
                    ' of the returned name.
                    sYear = Mid(sResult, 10, 4)
                    transfer_leavers(sResult)
                    MsgBox("The unrecognised students have been transferred to the " & sYear & " archive" & vbCr & "This database may be accessed via the 'Select year' menu item at the top of the screen.")
                    frmFIMain.test_archives()
                Else
                    frmFILeavers.Close()
                    frmFILeavers.Dispose()
                End If
            End If
        End If

        ' The grid is reloaded with argument 0 whether or not the leavers step ran, and the
        ' controls return to their idle layout.
        load_existing_students(0)
        cmdImport.Visible = True
        txtlook.Left = 193
        txtlook.Width = 74
        txtlook.Text = ""
        bUpdating = False
        vsfStudents.Enabled = True

    End Sub

#End Region

    ''' <summary>
    ''' Sizes the progress list to the grid's exact bounds so that, when shown, it covers the grid.
    ''' </summary>
    Private Sub Panel1_Resize(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Panel1.Resize

        vsfStudents.Left = 0
        vsfStudents.Width = Panel1.Width - PictureBox1.Width
        ' The grid height leaves the button's height plus 160 pixels free at the bottom of the
        ' panel.
        vsfStudents.Height = Panel1.Height - cmdImport.Height - 160
        lstUpdate.Left = 0
        lstUpdate.Width = vsfStudents.Width
        lstUpdate.Top = vsfStudents.Top
        lstUpdate.Height = vsfStudents.Height

    End Sub

End Class
