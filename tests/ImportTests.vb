Imports System.IO
Imports System.Reflection
''' <summary>The MUSAC and Kamar imports of the Students form, the leavers' archive and the rules
''' the imports rest on.</summary>
Public Class ImportTests
    ''' <summary>
    ''' Inserts a student with positional "?" parameters. The values bind in the order added,
    ''' matching the VALUES list, so the parameter names do not matter.
    ''' </summary>
    Private Sub add_student(ByVal sFamily As String, ByVal sSMS As String, ByVal sNSID As String, ByVal sPhone As String)
        Dim wda As New WDABase
        wda.SQL = "INSERT INTO [Students] ([Family name],[First names],[SMS Number],[NSID],[Yearlevel],[Home phone],[Email]) VALUES (?,'A',?,?,'11',?,'old@home.nz')"
        ' The command is built from SQL before parameters are added, and the connection is opened
        ' before executing.
        wda.InitialiseCommand()
        For Each sValue As String In New String() {sFamily, sSMS, sNSID, sPhone}
            wda.Command.Parameters.AddWithValue("p", sValue)
        Next
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
    End Sub

    ''' <summary>MUSAC's cm.mdb in sCMPath, made through WDABase with dbname switched, from
    ''' students "row|family|first|year|NSID|phone", where the imports read them: Cells1 fields 1
    ''' to 3 the names (the list needs all three), 7 address, 710 home phone, 720 email, 501
    ''' caregiver 1, 701 doctor; Cells0 16 year; Cells4 17 class; Cells5 120001 NSID.</summary>
    Private Sub make_musac(ByVal ParamArray sStudents() As String)
        ' WDABase connects to whatever dbname holds, so the current name is kept here and restored
        ' at the end; every WDABase in between works on cm.mdb.
        Dim sCurrent As String = dbname
        sCMPath = Path.Combine(sDbasepath, "musac")
        Directory.CreateDirectory(sCMPath)
        dbname = sCMPath & "\cm.mdb"
        ' Creates the file and closes the handle at once, so the database layer can open it.
        File.Create(dbname).Close()
        ' A WDABase builds its command once, so each statement gets its own.
        For i As Integer = 0 To 5
            With New WDABase
                ' Six Cells tables, each holding (Row, Col, Data) triples.
                .update("CREATE TABLE [Cells" & i & "] ([Row] int, [Col] int, [Data] nvarchar(100))")
                .Dispose()
            End With
        Next
        For Each sStudent As String In sStudents
            Dim s() As String = sStudent.Split("|"c)
            ' Every cell of a student uses the row number s(0) as its Row. The class is the year
            ' plus "B", so year 10 becomes "10B", and the address is the row number plus " Kauri
            ' St".
            For Each sCell As String In New String() {"1|1|" & s(1), "1|2|" & s(2), "1|3|", "0|16|" & s(3), "4|17|" & s(3) & "B", "5|120001|" & s(4), _
                "1|710|" & s(5), "1|720|" & LCase(s(2)) & "@home.nz", "1|7|" & s(0) & " Kauri St", "1|501|Carer " & s(1), "1|701|Dr " & s(1)}
                Dim c() As String = sCell.Split("|"c)
                Dim wda As New WDABase
                wda.SQL = "INSERT INTO [Cells" & c(0) & "] ([Row],[Col],[Data]) VALUES (?,?,?)"
                wda.InitialiseCommand()
                ' Val turns the text into numbers for the int columns.
                wda.Command.Parameters.AddWithValue("[Row]", Val(s(0)))
                wda.Command.Parameters.AddWithValue("[Col]", Val(c(1)))
                wda.Command.Parameters.AddWithValue("[Data]", c(2))
                wda.OpenConnection()
                wda.Command.ExecuteNonQuery()
                wda.Dispose()
            Next
        Next
        dbname = sCurrent
    End Sub

    Private Function students_form() As frmFIStudents
        ' Cleared before the form is created, so the form opens on the normal student list.
        bFIStudent = False
        Dim frm As New frmFIStudents
        frm.Show()
        Return frm
    End Function

    ''' <summary>Import students clicked, each box answered oAnswer; with bFromKamar from Kamar.</summary>
    Private Function import(ByVal oAnswer As System.Windows.Forms.DialogResult, Optional ByVal bFromKamar As Boolean = False) As frmFIStudents
        ' Reset in Finally, so later tests run in MUSAC mode even if the import throws.
        bKamar = bFromKamar
        Try
            Dim frm As frmFIStudents = students_form()
            ' Every box opened during the click gets oAnswer, and the timer is disposed after the
            ' click returns.
            Dim tmr = answer_dialogs(oAnswer)
            frm.cmdImport.PerformClick()
            tmr.Dispose()
            Return frm
        Finally
            bKamar = False
        End Try
    End Function

    ''' <summary>Kamar's selbetor.csv in the data folder: a header, then one S line a student
    ''' "SMS|NSID|family|first|class|year|ethnicity".</summary>
    Private Sub make_selbetor(ByVal ParamArray sStudents() As String)
        ' Each row is one student, with the address quoted because it contains a comma, and the
        ' home phone built as "07 300 " plus the SMS number.
        Dim sText As String = "Type,ID,NSID,Status,Last,First,Preferred,Legal,Names,Form,Tutor,House,Level,Gender,Ethnicity,Iwi,DOB,SchoolEmail,CG1,CG2,Mobile,Fax,Phone,Email,Street,Suburb,Town,Region,Postcode" & vbCrLf
        For Each sStudent As String In sStudents
            Dim s() As String = sStudent.Split("|"c)
            sText &= "S," & s(0) & "," & s(1) & ",C," & s(2) & "," & s(3) & ",,," & s(3) & "," & s(4) & ",T,," & s(5) & ",F," & s(6) & _
                ",,05/06/2010,,Carer " & s(2) & ",,,,07 300 " & s(0) & ",,""9 Rata Rd, Unit 2"",Nawton,Hamilton,Waikato,3200" & vbCrLf
        Next
        File.WriteAllText(Path.Combine(sDbasepath, "selbetor.csv"), sText)
    End Sub

    <Fact>
    Public Sub Musac_mode_1_adds_the_new_students_with_their_details_and_leaves_the_one_here()
        new_database()
        add_student("Baker", "1002", "1002002", "07 111 0000")
        make_musac("1001|Smith|Jane|10|1001001|07 100 1001", "1002|Baker|Ann|11|1002002|07 100 1002", "1003|Ngata|Tama|12|1003003|07 100 1003")
        Dim frm As frmFIStudents = import(System.Windows.Forms.DialogResult.Yes)
        Dim dt As DataTable = rows("Select [Family name],[Class],[Home phone],[Email],[Address1],[CG1Name],[Doctor] from [Students] order by [Family name]")
        Assert.Equal("Baker||07 111 0000|old@home.nz|||", String.Join("|", dt.Rows(0).ItemArray))
        Assert.Equal("Ngata|12B|07 100 1003|tama@home.nz|1003 Kauri St|Carer Ngata|Dr Ngata", String.Join("|", dt.Rows(1).ItemArray))
        Assert.Equal("Smith|10B|07 100 1001|jane@home.nz|1001 Kauri St|Carer Smith|Dr Smith", String.Join("|", dt.Rows(2).ItemArray))
        ' Header plus the three students.
        Assert.Equal(4, frm.vsfStudents.Rows)
    End Sub

    <Fact>
    Public Sub Musac_mode_2_updates_everyone_and_moves_the_leaver_to_the_archive_shown_under_Select_year()
        new_database()
        add_student("Baker", "1002", "1002002", "07 111 0000")
        add_student("Leaving", "1009", "1009009", "07 999 0000")
        make_musac("1002|Baker|Ann|11|1002002|07 100 1002")
        Dim frm As frmFIStudents = students_form()
        ' No to "only the new students", then Transfer to the 2025 archive.
        Dim sOffered As String = ""
        ' Answers every modal box No, which picks the full update. On the leavers form it reads
        ' the offered list, types the archive year and clicks Transfer.
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each oForm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                                     If TypeOf oForm Is frmFILeavers Then
                                         sOffered = CType(oForm, frmFILeavers).lblLeavers.Text
                                         CType(oForm, frmFILeavers).txtYear.Text = "2025"
                                         CType(oForm, frmFILeavers).cmdTransfer.PerformClick()
                                         Exit Sub
                                     ElseIf oForm.Modal Then
                                         oForm.DialogResult = System.Windows.Forms.DialogResult.No
                                         Exit Sub
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        frm.cmdImport.PerformClick()
        tmr.Dispose()
        ' Only "Leaving" is missing from the import, so one leaver is offered.
        Assert.StartsWith("Students not found in the import: 1", sOffered)
        Dim dt As DataTable = rows("Select [Family name],[Home phone] from [Students]")
        ' The leaver has left this database, and Baker carries the imported phone.
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("07 100 1002", dt.Rows(0)("Home phone"))

        ' The second item under the year menu is the archive just made; clicking it switches
        ' dbname to that archive file.
        Dim oYear As System.Windows.Forms.ToolStripItem = fi.My.MyProject.Forms.frmFIMain.mnuYear.DropDownItems(1)
        Assert.Equal("2025", oYear.Text)
        oYear.PerformClick()
        Assert.Equal(sDbasepath & "\fiarchive2025.mdb", dbname)
        Dim frmArchive As frmFIStudents = students_form()
        ' The archive list shows a header and the leaver's row.
        Assert.Equal(2, frmArchive.vsfStudents.Rows)
        Assert.Equal("Leaving", frmArchive.vsfStudents.Cell(1, 2).Text)
    End Sub

    <Fact>
    Public Sub Single_Musac_update_refreshes_the_chosen_student()
        new_database()
        add_student("Smith", "1001", "1001001", "07 111 0000")
        make_musac("1001|Smith|Jane|10|1001001|07 100 1001")
        Dim frm As frmFIStudents = students_form()
        ' As a click on the student's row in the list.
        GetType(frmFIStudents).GetMethod("action_this_student", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {1})
        frm.cmdMUSACUpdate.PerformClick()
        Dim dt As DataTable = rows("Select [Class],[Home phone],[Email],[Address1],[CG1Name] from [Students]")
        Assert.Equal("10B|07 100 1001|jane@home.nz|1001 Kauri St|Carer Smith", String.Join("|", dt.Rows(0).ItemArray))
        ' The refreshed values also reach the form's boxes, not only the database.
        Assert.Equal("07 100 1001", frm.txtHomephone.Text)
        Assert.Equal("jane@home.nz", frm.txtEmail.Text)
    End Sub

    <Fact>
    Public Sub Kamar_import_adds_the_new_students_and_updates_the_one_here()
        new_database()
        ' Cleared so that no MUSAC path is set for the Kamar import.
        sCMPath = ""
        add_student("Baker", "1002", "1002002", "07 111 0000")
        make_selbetor("1002|1002002|Baker|Ann|11KB|11|211", "2001|2001001|Brown|Ruby|9RB|9|111", "2002|2002002|Te Rangi|Mere|13TR|13|311")
        ' A line without a type after an S line: its fields in the program's own order, no NSID.
        File.AppendAllText(Path.Combine(sDbasepath, "selbetor.csv"), "3001,Ngata,,,Tama,12NT,,,12,M,311,,01/02/2008" & vbCrLf)
        ' Cancel answers any box the import opens, so no leavers are moved.
        import(System.Windows.Forms.DialogResult.Cancel, True)
        Dim dt As DataTable = rows("Select [Family name],[Class],[Ethnicity],[Home phone],[Address1],[CG1Name],[Changed] from [Students] order by [Family name]")
        Assert.Equal(4, dt.Rows.Count)
        ' Code 311 becomes Pasifika; the short line leaves phone, address and caregiver blank, and
        ' [Changed] is set to 1 like the rest.
        Assert.Equal("Ngata|12NT|Pasifika||||1", String.Join("|", dt.Rows(2).ItemArray))
        ' Removed so the remaining rows can be checked by index in name order.
        dt.Rows.RemoveAt(2)
        ' The quoted address "9 Rata Rd, Unit 2" arrives as "9 Rata Rd  Unit 2": the comma becomes
        ' a space. Code 211 becomes Maori.
        Assert.Equal("Baker|11KB|Maori|07 300 1002|9 Rata Rd  Unit 2|Carer Baker|1", String.Join("|", dt.Rows(0).ItemArray))
        Assert.Equal("Brown|9RB|European|07 300 2001|9 Rata Rd  Unit 2|Carer Brown|1", String.Join("|", dt.Rows(1).ItemArray))
        Assert.Equal("Te Rangi|13TR|Pasifika|07 300 2002|9 Rata Rd  Unit 2|Carer Te Rangi|1", String.Join("|", dt.Rows(2).ItemArray))
    End Sub

    <Fact>
    Public Sub Kamar_without_its_file_says_so_and_offers_no_leavers()
        new_database()
        add_student("Baker", "1002", "1002002", "07 111 0000")
        ' No selbetor.csv exists; one message box is the only thing answered, and no leavers form
        ' opens.
        import(System.Windows.Forms.DialogResult.Cancel, True)
        Assert.Equal("MessageBoxForm|", sAnswered)
    End Sub

    <Fact>
    Public Sub Kamar_finds_a_student_by_the_NSID_as_written()
        ' The same text updates the student; the same number written otherwise is another student.
        new_database()
        sCMPath = ""
        ' The NSID is compared as text, so the leading zero matters.
        add_student("Baker", "1002", "0100200200", "07 111 0000")
        ' The second student differs only in the missing leading zero and is inserted as a new
        ' row.
        make_selbetor("1002|0100200200|Baker|Ann|11KB|11|211", "2001|100200200|Brown|Ruby|9RB|9|111")
        import(System.Windows.Forms.DialogResult.Cancel, True)
        Dim dt As DataTable = rows("Select [NSID],[Class] from [Students] order by [ID]")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("0100200200|11KB", String.Join("|", dt.Rows(0).ItemArray))
        Assert.Equal("100200200|9RB", String.Join("|", dt.Rows(1).ItemArray))
    End Sub

    <Fact>
    Public Sub sTidy_drops_the_quotes_and_blanks_a_comma_inside_them()
        ' Only commas inside quotes are blanked, and the quotes themselves are dropped. Unquoted
        ' text passes through unchanged.
        Assert.Equal("S,9 Rata Rd  Unit 2,Nawton,", sTidy("S,""9 Rata Rd, Unit 2"",Nawton,"))
        Assert.Equal("S,9 Rata Rd  Unit 2  Block B,Nawton,", sTidy("S,""9 Rata Rd, Unit 2, Block B"",Nawton,"))
        Assert.Equal("Rata,Nawton,", sTidy("""Rata"",Nawton,"))
        Assert.Equal("S,1,2,", sTidy("S,1,2,"))
    End Sub

    <Fact>
    Public Sub retrievexMUSAC_gives_the_cell_trimmed_and_empty_for_a_missing_cell()
        new_database()
        ' The family name carries a trailing space so the trimming can be seen.
        make_musac("1001|Smith |Jane|10|1001001|07 100 1001")
        Dim frm As New frmFIStudents
        ' The OleDbConnection type is taken from the assembly that holds WDABase and pointed at
        ' the cm.mdb written above.
        MUSACConnection = Activator.CreateInstance(GetType(WDABase).Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Data Source=" & sCMPath & "\cm.mdb")
        Dim oRetrieve As MethodInfo = GetType(frmFIStudents).GetMethod("retrievexMUSAC", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Arguments follow make_musac's layout: column 1 of table Cells1 for row 1001 holds the
        ' family name.
        Assert.Equal("Smith", oRetrieve.Invoke(frm, New Object() {1L, 1, "1001"}))
        ' Column 601 was never written, so the result is an empty string; the next line shows the
        ' same for a row that does not exist.
        Assert.Equal("", oRetrieve.Invoke(frm, New Object() {601L, 1, "1001"}))
        Assert.Equal("", oRetrieve.Invoke(frm, New Object() {1L, 1, "1002"}))
    End Sub

    <Fact>
    Public Sub get_ethnicity_groups_the_codes_the_imports_pass()
        ' One code for each group, plus the empty code, which maps to an empty group.
        Assert.Equal("European", get_ethnicity("111"))
        Assert.Equal("Maori", get_ethnicity("211"))
        Assert.Equal("Pasifika", get_ethnicity("311"))
        Assert.Equal("Asian", get_ethnicity("421"))
        Assert.Equal("Other", get_ethnicity("611"))
        Assert.Equal("", get_ethnicity(""))
    End Sub
End Class
