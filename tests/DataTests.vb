''' <summary>The program's data routines against a new database.</summary>
Public Class DataTests
    <Fact>
    Public Sub Defaults_and_fields_are_saved_read_and_deleted()
        new_database()
        save_default("Site name", "First")
        ' A second save under the same description overwrites the first, leaving a single row
        ' (checked by the count below) holding "Second".
        save_default("Site name", "Second")
        Assert.Equal("Second", get_default("Site name"))
        Assert.Equal(1, rows("Select * from [Defaults] where [Description] = 'Site name'").Rows.Count)
        ' A missing description yields an empty string, not an exception.
        Assert.Equal("", get_default("No such default"))
        ' A row whose Value was never set reads back as an empty string, so callers never see a
        ' null.
        WDABase_update("INSERT INTO [Defaults] ([Description]) VALUES ('Empty one')")
        Assert.Equal("", get_default("Empty one"))

        ' save_field takes the table, the key column, the key, the column to write and the value;
        ' the first call inserts and the second updates the same row.
        save_field("Defaults", "Description", "Provider", "Value", "localhost")
        Assert.Equal("localhost", retrieve_field("Defaults", "Value", "Description", "Provider"))
        save_field("Defaults", "Description", "Provider", "Value", "mail.school")
        Assert.Equal("mail.school", retrieve_field("Defaults", "Value", "Description", "Provider"))
        Assert.Equal(1, rows("Select * from [Defaults] where [Description] = 'Provider'").Rows.Count)
        Delete_row("Defaults", "Description", "Provider")
        Assert.Equal("", retrieve_field("Defaults", "Value", "Description", "Provider"))
        ' The test expects an Exception when the key "x" is looked up in the [ID] column.
        Assert.Throws(Of Exception)(Function() retrieve_field("Defaults", "Value", "ID", "x"))
    End Sub

    <Fact>
    Public Sub Audit_line_is_added()
        new_database()
        add_to_audit("15/12/2026", "10:30", "Ann Smith", "7", "Changed phone")
        Dim dt As DataTable = rows("Select * from [Audit_Trail]")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Changed phone", dt.Rows(0)("Change"))
        Assert.Equal("15/12/2026", dt.Rows(0)("Entry_date"))
    End Sub

    <Fact>
    Public Sub Student_is_inserted_with_minus_999_then_updated_and_deleted()
        new_database()
        Array.Clear(sDetails, 0, sDetails.Length)
        sDetails(1) = "1001"
        sDetails(2) = "Smith"
        sDetails(5) = "Ann"
        sDetails(9) = "10"
        sDetails(14) = "NS1"
        ' -999 asks save_student for a new row; the assertion below expects the new record number
        ' written back through the ByRef argument.
        Dim lRec As Long = -999
        Dim wda As New WDABase
        ' The column list names the columns to write, here taken from sDetails slots 1, 2, 5, 9
        ' and 14 in that order.
        wda.save_student(lRec, "[SMS Number],[Family name],[First names],[Yearlevel],[NSID]")
        wda.Dispose()
        Assert.NotEqual(-999L, lRec)
        ' The update lists only [Home phone] (slot 15), and the Yearlevel check below shows
        ' unlisted columns keep their earlier values.
        sDetails(15) = "09 555 1234"
        wda = New WDABase
        wda.save_student(lRec, "[Home phone]")
        wda.Dispose()
        wda = New WDABase
        Assert.Equal("Smith", wda.retrieve_student_data(lRec, 1))
        wda.Dispose()
        Dim dt As DataTable = rows("Select * from [Students]")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("09 555 1234", dt.Rows(0)("Home phone"))
        Assert.Equal("10", dt.Rows(0)("Yearlevel"))
        wda = New WDABase
        wda.delete_student(lRec)
        wda.Dispose()
        Assert.Equal(0, rows("Select * from [Students]").Rows.Count)
    End Sub

    <Fact>
    Public Sub Appointment_is_inserted_with_0_updated_and_deleted()
        new_database()
        sAppuser = "Advisor"
        Array.Clear(sAppDetails, 0, sAppDetails.Length)
        sAppDetails(1) = "20/12/2026"
        sAppDetails(2) = "10:00"
        sAppDetails(3) = "Smith, Ann"
        sAppDetails(4) = "7"
        sAppDetails(5) = "15/12/2026"
        ' Appointments use 0, not -999, to ask for a new row.
        Dim lRec As Long = 0
        Dim wda As New WDABase
        ' The insert gets an empty column list but still stores the filled slots.
        wda.save_appointment(lRec, "")
        wda.Dispose()
        Assert.NotEqual(0L, lRec)
        sAppDetails(1) = "21/12/2026"
        sAppDetails(6) = "Careers"
        wda = New WDABase
        wda.save_appointment(lRec, "[Appointment_date],[Purpose]")
        wda.Dispose()
        Dim dt As DataTable = rows("Select * from [Appointments]")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("21/12/2026", dt.Rows(0)("Appointment_date"))
        Assert.Equal("Careers", dt.Rows(0)("Purpose"))
        ' [User] comes from sAppuser, not from sAppDetails or the column list.
        Assert.Equal("Advisor", dt.Rows(0)("User"))
        wda = New WDABase
        wda.delete_appointment(lRec)
        wda.Dispose()
        Assert.Equal(0, rows("Select * from [Appointments]").Rows.Count)
    End Sub

    <Fact>
    Public Sub Employer_and_document_are_inserted_updated_and_deleted()
        new_database()
        Array.Clear(sEdetails, 0, sEdetails.Length)
        sEdetails(1) = "Acme Ltd"
        ' Employers and documents follow the student rule: -999 inserts and the new number comes
        ' back in the variable.
        Dim lRec As Long = -999
        Dim wda As New WDABase
        wda.save_employer(lRec, "")
        wda.Dispose()
        Assert.NotEqual(-999L, lRec)
        sEdetails(2) = "Jo Bloggs"
        sEdetails(15) = "https://www.acme-building-and-construction.co.nz/careers"
        wda = New WDABase
        wda.save_employer(lRec, "[Contact],[Website]")
        wda.Dispose()
        Assert.Equal("Jo Bloggs", rows("Select * from [Employers]").Rows(0)("Contact"))
        Assert.Equal(sEdetails(15), rows("Select * from [Employers]").Rows(0)("Website"))
        wda = New WDABase
        wda.delete_employer(lRec)
        wda.Dispose()
        Assert.Equal(0, rows("Select * from [Employers]").Rows.Count)

        Array.Clear(sDocDetails, 0, sDocDetails.Length)
        sDocDetails(1) = "Letter"
        sDocDetails(3) = "Dear"
        Dim lDoc As Long = -999
        wda = New WDABase
        wda.save_document(lDoc, "")
        wda.Dispose()
        Assert.NotEqual(-999L, lDoc)
        sDocDetails(3) = "Dear parent"
        wda = New WDABase
        wda.save_document(lDoc, "[Contents]")
        wda.Dispose()
        Dim dt As DataTable = rows("Select * from [Documents]")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Dear parent", dt.Rows(0)("Contents"))
    End Sub

    <Fact>
    Public Sub Join_keeps_each_pieces_fonts()
        ' Both pieces define Arial and Times with swapped numbers. Join drops the first piece's
        ' closing brace and appends the second body renumbered to the first table. Times is \f1
        ' there, so the second's "\f0 C\f1 D" becomes "\f1 C\f0 D".
        Dim sFonts As String = "{\rtf1\ansi{\fonttbl{\f0\fnil Arial;}{\f1\fnil Times;}}\pard\f0 A\f1 B\par" & vbLf & "}"
        Assert.Equal(sFonts.TrimEnd("}"c) & "\pard\f1 C\f0 D\par" & vbLf & "}",
                     Join(sFonts, "{\rtf1\ansi{\fonttbl{\f0\fnil Times;}{\f1\fnil Arial;}}\pard\f0 C\f1 D\par" & vbLf & "}"))
    End Sub

    ''' <summary>
    ''' Runs one statement on its own WDABase and disposes it at once.
    ''' </summary>
    Private Sub WDABase_update(ByVal sSql As String)
        Dim wda As New WDABase
        wda.update(sSql)
        wda.Dispose()
    End Sub
End Class
