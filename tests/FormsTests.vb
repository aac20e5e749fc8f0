Imports System.Reflection
Imports System.Windows.Forms
''' <summary>
''' The jobs of the Employers, Search and Calendar forms, through the forms' own handlers: the
''' tests raise the events that a user's typing and clicking raise.
''' </summary>
Public Class FormsTests
    <Fact>
    Public Sub Employers_are_added_edited_deleted_and_listed_again()
        new_database()
        Dim frm As New frmFIEmployers
        frm.Show()
        type_in(frm.txtEmployer, "Acme Builders")
        type_in(frm.txtContact, "Jo Brown")
        type_in(frm.txtPhone, "09 555 0101")
        type_in(frm.txtEmail, "jo@acme.nz")
        ' The handler is raised directly, the same as a user's click.
        raise(frm.cmdAdd, "OnClick")
        type_in(frm.txtEmployer, "Bay Motors")
        type_in(frm.txtContact, "Sam Lee")
        ' Selects the first data row, so the typing that follows edits that employer.
        click_cell(frm.grdEmployers, 1, 1)
        type_in(frm.txtPhone, "09 555 9999")
        ' Renamed, the employer sorts after Bay Motors; the next edit lands on its own row.
        type_in(frm.txtEmployer, "Zeta Builders")
        type_in(frm.txtEmail, "jo@zeta.nz")
        ' Column 13 holds the email. Bay Motors has a blank email while the renamed employer holds
        ' the new one, so the email edit reached only the row that was just renamed.
        Assert.Equal("Bay Motors||Zeta Builders|jo@zeta.nz", frm.grdEmployers.Cell(1, 1).Text & "|" & frm.grdEmployers.Cell(1, 13).Text & "|" & frm.grdEmployers.Cell(2, 1).Text & "|" & frm.grdEmployers.Cell(2, 13).Text)
        click_cell(frm.grdEmployers, 1, 1)
        ' The answers are queued before the delete because its dialogs block until answered: Yes
        ' to confirm, then OK.
        answer("Yes")
        raise(frm.cmdDelete, "OnClick")
        answer("OK")
        ' After the delete nothing is selected, so text typed into Contact is not kept.
        type_in(frm.txtContact, "Nobody")
        Assert.Equal("", frm.txtContact.Text)
        raise(frm.Button1, "OnClick")

        ' A new form reloads from the database, so the one data row (plus header) proves the
        ' deletion and all earlier edits were saved.
        frm = New frmFIEmployers
        frm.Show()
        Assert.Equal(2, frm.grdEmployers.Rows)
        click_cell(frm.grdEmployers, 1, 1)
        Assert.Equal("Zeta Builders|Jo Brown|09 555 9999|jo@zeta.nz", frm.txtEmployer.Text & "|" & frm.txtContact.Text & "|" & frm.txtPhone.Text & "|" & frm.txtEmail.Text)
        Assert.Equal(1, rows("Select * from [Employers]").Rows.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Search_lists_numbered_students_and_picks_by_number_and_by_click()
        new_database()
        ' Two family names start with "Smi" and one does not.
        For Each sRow As String In {"'Smith','Ann','12AB'", "'Smithers','Robert','11CD'", "'Jones','Kim','10EF'"}
            Dim wda As New WDABase
            wda.update("INSERT INTO [Students] ([Family name],[First names],[Class]) VALUES (" & sRow & ")")
            wda.Dispose()
        Next
        Dim frm As New frmFISearch
        frm.Show()
        frm.txtlook.Text = "smi"
        ' A header row plus the two matches; the later "SMI" search shows case does not matter.
        Assert.Equal(3, frm.vsfFound.Rows)
        Assert.Equal("1 Smith, Ann", frm.vsfFound.Cell(1, 1).Text)
        Assert.Equal("2 Smithers, Robert", frm.vsfFound.Cell(2, 1).Text)
        ' OnKeyPress is protected, so reflection raises it; the key "2" picks the row numbered 2
        ' and hides the form.
        frm.GetType().GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {New KeyPressEventArgs("2"c)})
        Assert.False(frm.Visible)
        Assert.Equal("Smithers, Robert|11CD", frm.sStudentname & "|" & frm.sClass)
        ' lRecid must be the database ID of the chosen student, not the grid row.
        Assert.Equal(CLng(rows("Select [ID] from [Students] where [First names] = 'Robert'").Rows(0)(0)), frm.lRecid)

        ' The hidden form is shown again for a second search by mouse.
        frm.Show()
        frm.txtlook.Text = "SMI"
        click_cell(frm.vsfFound, 1, 1)
        Assert.False(frm.Visible)
        Assert.Equal("Smith, Ann|12AB", frm.sStudentname & "|" & frm.sClass)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Calendar_lists_future_events_and_sends_a_booking_request()
        new_database()
        sign_in("admin", "admin")
        Dim sSoon As String = Format(Today.AddDays(30), "dd/MM/yyyy")
        ' The Calendar default holds events separated by "~", with fields separated by "|": date,
        ' event, place, a Yes/No flag and the contact. One event lies in the past.
        save_default("Calendar", sSoon & "|Careers expo|Town hall|Yes|Mr Brown|~" & _
            Format(Today.AddDays(-30), "dd/MM/yyyy") & "|Old open day|Gym|Yes|Ms Past|~" & _
            Format(Today.AddDays(60), "dd/MM/yyyy") & "|Polytech visit|Bus|No|No requests via student module|~")
        Dim frm As New frmFICalendar
        frm.Show()
        ' Header plus the two future events; the past one is left out, and the rest keep date
        ' order.
        Assert.Equal(3, frm.grdcalendar.Rows)
        Assert.Equal("Careers expo|Polytech visit", frm.grdcalendar.Cell(1, 2).Text & "|" & frm.grdcalendar.Cell(2, 2).Text)
        ' Queued before the click, because the request opens a dialog answered Send, then a box
        ' answered OK.
        answer("Send", "OK")
        ' A click in column 5 of the first event sends the booking request.
        click_cell(frm.grdcalendar, 1, 5)
        Dim dt As DataTable = rows("Select * from [Messages]")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(sUsername, dt.Rows(0)("Sender"))
        ' The message is addressed to the event's contact and names the signed-in user, the event
        ' and its date.
        Assert.Equal("To Mr Brown : Please make a booking for " & sUsername & " to attend the event Careers expo on " & sSoon, dt.Rows(0)("Message"))
        frm.Close()
    End Sub

    ''' <summary>A press and a click with the mouse on a cell of the grid.</summary>
    ''' <summary>Clicks the buttons named, one by one, on the dialogs that the code opens next.</summary>
    Private Sub answer(ByVal ParamArray sButtons() As String)
        ' i indexes the next button text to press and is shared across ticks.
        Dim i As Integer = 0
        Dim tmr As New Timer With {.Interval = 100}
        ' Each tick presses at most one button: the first visible form's direct child Button whose
        ' text matches the next expected answer. The timer stops once the last answer is pressed.
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     For Each ctl As Control In frm.Controls
                                         If frm.Visible And TypeOf ctl Is Button And ctl.Text = sButtons(i) Then
                                             i = i + 1
                                             If i = sButtons.Length Then tmr.Stop()
                                             ' BeginInvoke defers the click until the tick handler
                                             ' returns, so the dialog's message loop handles it.
                                             ctl.BeginInvoke(New MethodInvoker(AddressOf CType(ctl, Button).PerformClick))
                                             Exit Sub
                                         End If
                                     Next
                                 Next
                             End Sub
        tmr.Start()
    End Sub
End Class
