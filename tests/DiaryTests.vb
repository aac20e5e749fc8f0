''' <summary>
''' Checks the schedule form's Repeat command. Entries are saved into the current week through
''' WDABase: two with negative student numbers and one for a real student. Repeat is then clicked
''' twice with every dialog answered Yes. The assertions expect the non-student entries to be copied
''' into the later weeks of the year along with their purpose, the student's entry to stay single,
''' and no date to repeat after the second click.
''' </summary>
Public Class DiaryTests
    Private Sub add_entry(ByVal sDate As String, ByVal sTime As String, ByVal sWho As String, ByVal lStudent As Long)
        Array.Clear(sAppDetails, 0, sAppDetails.Length)
        sAppDetails(1) = sDate
        sAppDetails(2) = sTime
        sAppDetails(3) = sWho
        sAppDetails(4) = lStudent.ToString
        sAppDetails(6) = sWho & " purpose"
        Dim lRec As Long = 0
        ' The insert with an empty list stores the row; the second save with [Purpose] writes the
        ' purpose onto it.
        Dim wda As New WDABase
        wda.save_appointment(lRec, "")
        wda.Dispose()
        wda = New WDABase
        wda.save_appointment(lRec, "[Purpose]")
        wda.Dispose()
    End Sub

    <Fact>
    Public Sub Repeat_copies_non_student_entries_to_later_weeks_once()
        new_database()
        sAppuser = "Advisor"
        Dim frm As New frmFISchedule
        frm.Show()
        ' Monday of the current week: Weekday counts Monday as 1, so 1 minus it steps back to
        ' Monday.
        Dim dMonday As Date = DateAdd(DateInterval.Day, 1 - Weekday(Today, FirstDayOfWeek.Monday), Today)
        add_entry(Format(dMonday, "dd/MM/yyyy"), "09:00", "Meeting", -1)
        add_entry(Format(dMonday.AddDays(2), "dd/MM/yyyy"), "13:30", "Duty", -2)
        add_entry(Format(dMonday.AddDays(1), "dd/MM/yyyy"), "10:00", "Smith, Ann", 7)
        Dim iWeeks As Integer = 0
        ' Counts the later Mondays still inside this year. The assertion needs at least that many
        ' copies plus the original.
        Do While dMonday.AddDays(7 * (iWeeks + 1)).Year = Today.Year
            iWeeks += 1
        Loop
        Dim tmr = answer_dialogs(System.Windows.Forms.DialogResult.Yes)
        frm.cmdRepeat.PerformClick()
        frm.cmdRepeat.PerformClick()
        tmr.Dispose()
        frm.Close()
        Dim dt As DataTable = rows("Select * from [Appointments] where [Student] = 'Meeting'")
        Assert.True(dt.Rows.Count >= iWeeks + 1)
        Assert.Equal("Meeting purpose", dt.Rows(dt.Rows.Count - 1)("Purpose"))
        Assert.Equal(1, rows("Select * from [Appointments] where [Student_ID] = 7").Rows.Count)
        ' Distinct dates equal to rows shows the second Repeat click added no duplicate.
        Assert.Equal(rows("Select * from [Appointments] where [Student] = 'Meeting'").Rows.Count, rows("Select distinct [Appointment_date] from [Appointments] where [Student] = 'Meeting'").Rows.Count)
    End Sub
End Class
