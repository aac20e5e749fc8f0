Imports System.Collections.Generic
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
''' <summary>The Students form's jobs, run as the user's clicks and typing run them.</summary>
Public Class StudentsTests
    Implements IDisposable
    ''' <summary>
    ''' Tests compare this list, in order, with the exact messages they expect.
    ''' </summary>
    Private ReadOnly sSeen As New List(Of String) 'the messages of the boxes answered
    ''' <summary>
    ''' A test sets this to Yes before a delete that asks for confirmation.
    ''' </summary>
    Private oAnswer As DialogResult = DialogResult.OK
    Private bClear As Boolean = True 'the changed-data notice answered with Clear, else with Exit
    ''' <summary>
    ''' A Forms timer ticks on the UI thread, so answer runs inside a modal box's message loop while
    ''' the calling code waits in that box.
    ''' </summary>
    Private ReadOnly tmr As New Timer With {.Interval = 100}

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets a fresh database, every right
    ''' and a running timer.
    ''' </summary>
    Public Sub New()
        new_database()
        sSitename = "Hillside College"
        ' A string of a hundred "1" characters grants every right the tests use; the PIN test
        ' later clears one of them.
        sRights = StrDup(100, "1")
        bFIStudent = False
        AddHandler tmr.Tick, AddressOf answer
        tmr.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
        ' bFIStudent is a shared global, so it is reset for the tests that follow.
        bFIStudent = False
    End Sub

    ''' <summary>Answers each modal box: a message box with oAnswer (its text kept in sSeen), the
    ''' changed-data notice with its Clear or Exit button, the email box by sending to a counsellor.</summary>
    Private Sub answer(ByVal sender As Object, ByVal e As EventArgs)
        ' The newest forms are visited first, and going downwards keeps the remaining indexes
        ' valid.
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim frm As Form = Application.OpenForms(i)
            If Not frm.Modal Then Continue For
            If TypeOf frm Is frmFIChangeddata Then
                With CType(frm, frmFIChangeddata)
                    ' Button1 clears the changed data and Button2 leaves it; the Changed_data test
                    ' checks both through the stored column.
                    If bClear Then .Button1.PerformClick() Else .Button2.PerformClick()
                End With
            ElseIf TypeOf frm Is frmFISendemail Then
                Dim frmSend As frmFISendemail = CType(frm, frmFISendemail)
                ' The send box is filled only while its address is empty, so later ticks during
                ' the send do not press Send again; BeginInvoke runs the click after this tick
                ' returns.
                If frmSend.cmbMailto.Text = "" Then
                    frmSend.cmbMailto.Text = "counsellor@example.nz"
                    frm.BeginInvoke(Sub() frmSend.cmdSend.PerformClick())
                End If
            Else
                ' A message box is recognised by a private msgbox_text field read through
                ' reflection; a modal form without that field still gets oAnswer but adds nothing
                ' to sSeen.
                Dim oField As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' Joining with "" turns a Nothing field value into an empty string.
                If oField IsNot Nothing Then sSeen.Add("" & oField.GetValue(frm))
                frm.DialogResult = oAnswer
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts one Students row and returns its ID; for example ("Class","11C","Email",x) adds two
    ''' fields and two markers after the three fixed ones.
    ''' </summary>
    Private Function add_student(ByVal sFamily As String, ByVal sFirst As String, ByVal sYear As String, ByVal ParamArray sColumns() As String) As Long
        'sColumns: column name, value, column name, value …
        Dim sFields As String = "[Family name],[First names],[Yearlevel]"
        Dim sMarks As String = "?,?,?"
        ' Names at even indexes go straight into the SQL text, while the values at odd indexes
        ' become parameters below.
        For i As Integer = 0 To UBound(sColumns) Step 2
            sFields &= ",[" & sColumns(i) & "]"
            sMarks &= ",?"
        Next
        Dim wda As New WDABase
        wda.SQL = "INSERT INTO [Students] (" & sFields & ") VALUES (" & sMarks & ")"
        wda.InitialiseCommand()
        ' The ? markers are filled by position, so every parameter can be named "p" as long as the
        ' order matches the field list.
        For Each sValue As String In New String() {sFamily, sFirst, sYear}
            wda.Command.Parameters.AddWithValue("p", sValue)
        Next
        For i As Integer = 1 To UBound(sColumns) Step 2
            wda.Command.Parameters.AddWithValue("p", sColumns(i))
        Next
        wda.OpenConnection()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
        ' In a fresh database where rows are inserted one at a time, the highest ID belongs to the
        ' row just added.
        Return rows("Select max([ID]) from [Students]").Rows(0)(0)
    End Function

    Private Function students() As frmFIStudents
        Dim frm As New frmFIStudents
        frm.Show()
        Return frm
    End Function

    ''' <summary>Types into a box and leaves it, as the user does.</summary>
    Private Sub type_in(ByVal ctl As Control, ByVal sText As String)
        ' Focusing the box, setting its text and then moving focus to Button7 runs the handlers
        ' that fire when a user types and tabs out.
        ctl.Focus()
        ctl.Text = sText
        ' The box must sit on a frmFIStudents, or the cast fails.
        CType(ctl.FindForm(), frmFIStudents).Button7.Focus()
    End Sub

    ''' <summary>A mouse click on a cell of a grid, through the grid's own mouse events.</summary>
    Private Sub click_cell(ByVal grd As FlexCell.Grid, ByVal iRow As Integer, ByVal iCol As Integer)
        ' The DataGridView inside the FlexCell grid is taken to be its first child control.
        Dim dgv As DataGridView = CType(grd.Controls(0), DataGridView)
        Dim rCell As Rectangle = dgv.GetCellDisplayRectangle(iCol, iRow, False)
        ' The mouse points at the centre of the displayed cell, so the cell must be in view; a
        ' cell scrolled out of view gives an empty rectangle.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rCell.X + rCell.Width \ 2, rCell.Y + rCell.Height \ 2, 0)
        ' Invoking the protected mouse handlers through reflection runs the grid's own selection
        ' logic and the form's handlers without a real mouse.
        For Each sEvent As String In New String() {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(DataGridView).GetMethod(sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, New Object() {e})
        Next
    End Sub

    ''' <summary>The colour drawn in the middle of a grid cell.</summary>
    Private Function cell_colour(ByVal grd As FlexCell.Grid, ByVal iRow As Integer, ByVal iCol As Integer) As Color
        Dim dgv As DataGridView = CType(grd.Controls(0), DataGridView)
        Dim rCell As Rectangle = dgv.GetCellDisplayRectangle(iCol, iRow, False)
        ' The whole grid is drawn to a bitmap and its centre pixel read, so the result is the
        ' colour actually painted, whatever set it.
        Dim bmp As New Bitmap(dgv.Width, dgv.Height)
        dgv.DrawToBitmap(bmp, New Rectangle(0, 0, dgv.Width, dgv.Height))
        Return bmp.GetPixel(rCell.X + rCell.Width \ 2, rCell.Y + rCell.Height \ 2)
    End Function

    ''' <summary>A mail sink on 127.0.0.77 port 25, the Defaults Provider of the tests: it takes
    ''' iMessages messages and hands back what it was sent.</summary>
    Private Function mail_sink(ByVal iMessages As Integer) As Func(Of String)
        save_default("Provider", "127.0.0.77")
        save_default("School email address", "careers@hillside.school.nz")
        ' The listener starts before this function returns, so a connection made as soon as a send
        ' button is clicked is queued instead of refused.
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Parse("127.0.0.77"), 25)
        oListener.Start()
        Dim sMail As String = ""
        ' The sink runs on its own task so the test thread stays free to click the form's send
        ' buttons; only the task writes to sMail.
        Dim oTask = Threading.Tasks.Task.Run(
            Sub()
                For i As Integer = 1 To iMessages
                    ' Each message arrives on its own connection, and after iMessages connections
                    ' the listener stops.
                    Using oClient = oListener.AcceptTcpClient(), oReader As New IO.StreamReader(oClient.GetStream()), oWriter As New IO.StreamWriter(oClient.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                        oWriter.WriteLine("220 sink")
                        Dim bData As Boolean = False
                        Dim sLine As String = oReader.ReadLine()
                        ' A minimal SMTP exchange: each command line is kept and answered 250,
                        ' DATA gets 354 and switches to the body until a lone dot, and QUIT or a
                        ' closed stream ends the connection.
                        Do Until sLine Is Nothing OrElse sLine.StartsWith("QUIT")
                            If bData Then
                                ' Body lines are kept as well, so the test can search for the
                                ' notes text.
                                If sLine = "." Then bData = False : oWriter.WriteLine("250 ok") Else sMail &= sLine & vbLf
                            Else
                                sMail &= sLine & vbLf
                                bData = sLine.StartsWith("DATA")
                                oWriter.WriteLine(If(bData, "354 go", "250 ok"))
                            End If
                            sLine = oReader.ReadLine()
                        Loop
                        oWriter.WriteLine("221 bye")
                    End Using
                Next
                oListener.Stop()
            End Sub)
        ' The returned function waits up to five seconds for the task and then returns whatever
        ' text has arrived, which is incomplete if fewer messages came.
        Return Function()
                   oTask.Wait(5000)
                   Return sMail
               End Function
    End Function

    <Fact>
    Public Sub List_shows_the_students_and_a_click_shows_one_with_its_year()
        add_student("Brown", "Anna", "10")
        add_student("Clark", "Ben", "11", "Class", "11C", "Email", "ben@example.nz")
        add_student("Davis", "Cara", "12")
        Dim frm = students()
        ' The row count includes the header row, so three students give 4.
        Assert.Equal(4, frm.vsfStudents.Rows)
        Assert.Equal("Brown Clark Davis", frm.vsfStudents.Cell(1, 2).Text & " " & frm.vsfStudents.Cell(2, 2).Text & " " & frm.vsfStudents.Cell(3, 2).Text)
        ' Clicking the second student's family name loads that record into the boxes and moves to
        ' the page for the student's year.
        click_cell(frm.vsfStudents, 2, 2)
        Assert.Equal("Clark", frm.txtFamilyname.Text)
        Assert.Equal("11C", frm.txtClass.Text)
        Assert.Equal("ben@example.nz", frm.txtEmail.Text)
        ' The year 11 button is marked with white text, and the tabs move to index 4.
        Assert.Equal(Color.White, frm.cmdYear11.ForeColor)
        Assert.Equal(4, frm.TabControl1.SelectedIndex)
        Assert.True(frm.cmdDelete.Visible)
    End Sub

    <Fact>
    Public Sub Add_keeps_the_typed_student_and_refuses_a_postcode_without_family_name()
        Dim frm = students()
        frm.cmdAdd.PerformClick()
        type_in(frm.txtPostcode, "3210")
        ' Typing before any family name is given brings up the message and empties the box, and no
        ' row is written.
        Assert.Equal({"No Family Name specified"}, sSeen)
        Assert.Equal("", frm.txtPostcode.Text)
        Assert.Equal(0, rows("Select * from [Students]").Rows.Count)

        type_in(frm.txtFamilyname, "Evans")
        type_in(frm.txtFirstnames, "Ella Jane")
        type_in(frm.txtYear, "10")
        type_in(frm.txtClass, "10E")
        type_in(frm.cmbGender, "Female")
        type_in(frm.txtDateofbirth, "14/03/2010")
        type_in(frm.txtAddress1, "12 Kauri Street")
        type_in(frm.txtPostcode, "3210")
        frm.Close()
        'one record, inserted by the first box and updated by the others
        Assert.Equal(1, rows("Select * from [Students]").Rows.Count)

        frm = students()
        ' The list shows first names in column 3.
        Assert.Equal("Ella Jane", frm.vsfStudents.Cell(1, 3).Text)
        click_cell(frm.vsfStudents, 1, 2)
        Assert.Equal("Evans|Ella Jane|10|10E|Female|14/03/2010|12 Kauri Street|3210",
                     String.Join("|", {frm.txtFamilyname.Text, frm.txtFirstnames.Text, frm.txtYear.Text, frm.txtClass.Text, frm.cmbGender.Text,
                           frm.txtDateofbirth.Text, frm.txtAddress1.Text, frm.txtPostcode.Text}))
    End Sub

    <Fact>
    Public Sub Emptied_family_name_comes_back_and_the_next_box_keeps_its_text()
        add_student("Brown", "Anna", "10")
        Dim frm = students()
        click_cell(frm.vsfStudents, 1, 2)
        ' Focus is moved by hand here, so the message can be seen to appear once the family name
        ' box is left, before the first names box is left.
        frm.txtFamilyname.Focus()
        frm.txtFamilyname.Text = ""
        frm.txtFirstnames.Focus()
        Assert.Equal({"No Family Name specified"}, sSeen)
        frm.Button7.Focus()
        ' The emptied family name is restored from the record, and the first names keep their text
        ' both on screen and in the row.
        Assert.Equal("Brown|Anna", frm.txtFamilyname.Text & "|" & frm.txtFirstnames.Text)
        Assert.Equal("Brown|Anna", String.Join("|", rows("Select [Family name],[First names] from [Students]").Rows(0).ItemArray))
    End Sub

    <Fact>
    Public Sub Edits_and_a_confirmed_delete_show_after_reopening()
        add_student("Brown", "Anna", "10", "Home phone", "07 111 1111")
        add_student("Davis", "Cara", "12")
        Dim frm = students()
        click_cell(frm.vsfStudents, 1, 2)
        type_in(frm.txtHomephone, "07 222 3333")
        ' The caregiver page is opened before typing in its boxes, and then choosing another
        ' student must not lose these edits.
        frm.cmdCaregivers.PerformClick()
        type_in(frm.txtCG1Name, "Mary Brown")
        type_in(frm.txtCG1Email, "mary@example.nz")
        ' Selecting the second student makes it the one that cmdDelete removes.
        click_cell(frm.vsfStudents, 2, 2)
        ' Yes answers the confirmation, whose wording with the student's names is checked exactly.
        oAnswer = DialogResult.Yes
        frm.cmdDelete.PerformClick()
        Assert.Equal({"Are you SURE that you wish to delete Cara Davis from the database?"}, sSeen)
        frm.Close()

        frm = students()
        Assert.Equal(2, frm.vsfStudents.Rows)
        click_cell(frm.vsfStudents, 1, 2)
        Assert.Equal("07 222 3333|Mary Brown|mary@example.nz", frm.txtHomephone.Text & "|" & frm.txtCG1Name.Text & "|" & frm.txtCG1Email.Text)
    End Sub

    <Fact>
    Public Sub Pin_is_stored_encoded_and_shown_only_with_the_right()
        add_student("Brown", "Anna", "10")
        Dim frm = students()
        click_cell(frm.vsfStudents, 1, 2)
        type_in(frm.txtPassword, "4821")
        Dim sCode As String = ""
        ' The PIN is encoded here too and compared with the stored column, so the form must store
        ' the code and not the typed digits.
        encode_password("4821", sCode, False)
        Assert.NotEqual("4821", sCode)
        Assert.Equal(sCode, rows("Select [Password] from [Students]").Rows(0)(0))

        frm.cmdShowpassword.PerformClick()
        ' Between the clicks the 80th character of sRights becomes 0, and sSeen ends with a single
        ' message, so only one of the two clicks showed the PIN.
        sRights = StrDup(79, "1") & "0" & StrDup(20, "1")
        frm.cmdShowpassword.PerformClick()
        Assert.Equal({"Password = 4821"}, sSeen)
    End Sub

    <Fact>
    Public Sub General_notes_are_saved_and_date_stamped()
        add_student("Brown", "Anna", "10")
        Dim frm = students()
        click_cell(frm.vsfStudents, 1, 2)
        frm.cmdNotes.PerformClick()
        frm.rtbGeneralNotes.Focus()
        frm.rtbGeneralNotes.Text = "Talked about nursing."
        'the click takes the focus from the notes first
        frm.Button3.Focus()
        ' Moving focus off the notes saves them as typed, before any button is clicked.
        Assert.Equal("Talked about nursing.", rows("Select [General_Notes] from [Students]").Rows(0)(0))
        ' Button3 adds Chr(13) and today's date as dd/MM/yyyy, and the notes are saved again when
        ' focus moves on.
        frm.Button3.PerformClick()
        frm.Button7.Focus()
        Assert.Equal("Talked about nursing." & Chr(13) & Format(Today, "dd/MM/yyyy"), rows("Select [General_Notes] from [Students]").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub Session_notes_are_printed_and_saved_to_the_general_notes()
        add_student("Brown", "Anna", "10", "General_Notes", "Earlier note")
        Dim frm = students()
        click_cell(frm.vsfStudents, 1, 2)
        frm.Button7.PerformClick()
        frm.rtbNotes.Text &= "Bring your CV."
        ' Stopping the timer keeps answer from closing the print preview before print_and_capture
        ' reads its document; it is restarted for the boxes that follow.
        tmr.Stop()
        Dim oDoc = print_and_capture(Sub() frm.Button8.PerformClick())
        tmr.Start()
        ' page_text ends each item with "|", so the bar marks where the printed text ends.
        Assert.Contains("These notes are from an interview with Anna Brown|", page_text(oDoc, 0))
        Assert.Contains(Format(Today, "dd MMM yyyy") & Chr(13) & "Bring your CV.|", page_text(oDoc, 0))

        frm.Button7.PerformClick()
        frm.rtbNotes.Text &= "Agreed on work experience."
        ' Button9 appends today's date as dd MMM yyyy and the session notes to the earlier general
        ' notes, each on its own line, and reports Saved.
        frm.Button9.PerformClick()
        Assert.Equal({"Saved"}, sSeen)
        Assert.Equal("Earlier note" & Chr(13) & Format(Today, "dd MMM yyyy") & Chr(13) & "Agreed on work experience.",
                     rows("Select [General_Notes] from [Students]").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub Session_notes_are_emailed_to_the_student_and_to_someone_else()
        add_student("Brown", "Anna", "10", "Email", "anna@example.nz")
        Dim frm = students()
        click_cell(frm.vsfStudents, 1, 2)
        ' The sink must be listening before any send, and it expects two messages, one from each
        ' email button.
        Dim sMail = mail_sink(2)
        frm.Button7.PerformClick()
        frm.rtbNotes.Text &= "Bring your CV."
        ' Button10 mails the notes to the student's stored email address.
        frm.Button10.PerformClick()
        frm.Button7.PerformClick()
        frm.rtbNotes.Text &= "Interested in the army."
        ' cmdEmailelse opens the send box, which answer fills with a counsellor address before
        ' sending.
        frm.cmdEmailelse.PerformClick()
        ' Waiting on the sink makes sure both connections have finished before the text is
        ' searched.
        Dim sSent As String = sMail()
        Assert.Equal({"Email sent", "Email sent"}, sSeen)
        Assert.Contains("RCPT TO:<anna@example.nz>", sSent)
        Assert.Contains("Bring your CV.", sSent)
        Assert.Contains("RCPT TO:<counsellor@example.nz>", sSent)
        Assert.Contains("concerning Anna Brown", sSent)
        Assert.Contains("Interested in the army.", sSent)
    End Sub

    <Fact>
    Public Sub Changed_data_shows_in_the_list_and_only_Clear_clears_it()
        add_student("Brown", "Anna", "10", "Changed data", "New email anna@example.nz")
        add_student("Clark", "Ben", "11", "Changed data", "New phone 555 1234")
        Dim frm = students()
        ' A student with changed data is shown with a pure red cell in column 1.
        Assert.Equal(Color.FromArgb(255, 0, 0), cell_colour(frm.vsfStudents, 2, 1))
        ' Clicking that cell opens the changed-data notice; answered with Clear, it empties the
        ' column and removes the red.
        click_cell(frm.vsfStudents, 2, 1)
        Assert.Equal("", rows("Select [Changed data] from [Students] where [Family name] = 'Clark'").Rows(0)(0))
        Assert.NotEqual(Color.FromArgb(255, 0, 0), cell_colour(frm.vsfStudents, 2, 1))
        ' Answered with Exit, the notice leaves both the data and the red cell as they were.
        bClear = False
        click_cell(frm.vsfStudents, 1, 1)
        Assert.Equal("New email anna@example.nz", rows("Select [Changed data] from [Students] where [Family name] = 'Brown'").Rows(0)(0))
        Assert.Equal(Color.FromArgb(255, 0, 0), cell_colour(frm.vsfStudents, 1, 1))
    End Sub

    <Fact>
    Public Sub Student_opens_only_own_record_without_delete()
        add_student("Brown", "Anna", "10")
        Dim sCode As String = ""
        encode_password("4821", sCode, False)
        ' The logon and encoded password let the student sign in, and sign_in sets bFIStudent
        ' before the form opens.
        add_student("Clark", "Ben", "11", "Logon", "ben", "Password", sCode)
        Assert.True(sign_in("ben", "4821"))
        Dim frm = students()
        ' The list holds only the header and the student's own row, that record is loaded at once,
        ' and the add and delete buttons are hidden.
        Assert.Equal(2, frm.vsfStudents.Rows)
        Assert.Equal("Clark", frm.txtFamilyname.Text)
        Assert.False(frm.cmdDelete.Visible)
        Assert.False(frm.cmdAdd.Visible)
    End Sub

    <Fact>
    Public Sub Check_date_gives_day_month_year_or_blank()
        ' Surrounding spaces are dropped and day and month are padded to two digits; empty or
        ' unreadable text gives "".
        Assert.Equal("05/03/2024", check_date(" 5/3/2024 "))
        Assert.Equal("", check_date(""))
        Assert.Equal("", check_date("next week"))
    End Sub

    <Fact>
    Public Sub Get_ethnicity_groups_the_names_typed_in_the_record()
        ' "Cook Island Maori" goes to Pasifika rather than Maori, lower case still matches, and
        ' any unknown name gives Other.
        Assert.Equal("Pasifika", get_ethnicity("Cook Island Maori"))
        Assert.Equal("Maori", get_ethnicity("NZ Maori"))
        Assert.Equal("European", get_ethnicity("nz european"))
        Assert.Equal("Asian", get_ethnicity("Chinese"))
        Assert.Equal("Other", get_ethnicity("Martian"))
    End Sub
End Class
