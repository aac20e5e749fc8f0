''' <summary>
''' Shows upcoming calendar events in a grid and lets the user ask for a booking for one of them. On
''' load the grid is reset to a single bold header row. The "Calendar" default string is then parsed
''' into one row per entry, with entries split on "~" and fields on "|", and entries dated before
''' today are dropped. Clicking a filled cell in column 5 passes that row's date, event and column-5
''' text to frmFIBooking and shows it modally.
''' </summary>
Public Class frmFICalendar

    Private Sub frmFICalendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        setup_grdCalendar()
        load_calendar()

    End Sub
    Private Sub setup_grdCalendar()

        With grdcalendar

            ' The clear uses the old Rows and Cols, before they are reset below, so nothing from
            ' an earlier layout is left over.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()

            .Cols = 6
            ' Zero width hides column 0, so the visible data sits in columns 1 to 5.
            .Column(0).Width = 0
            .Column(1).Width = 100
            .Column(2).Width = 250
            .Column(3).Width = 250
            .Column(4).Width = 150
            .Column(5).Width = 200

            ' Only the header remains, and load_calendar adds rows as it keeps entries.
            .Rows = 1

            .Cell(0, 1).FontBold = True
            .Cell(0, 2).FontBold = True
            .Cell(0, 3).FontBold = True
            .Cell(0, 4).FontBold = True
            .Cell(0, 5).FontBold = True

            .Cell(0, 1).Text = "Date"
            .Cell(0, 2).Text = "Event"
            .Cell(0, 3).Text = "Note"
            ' The CR LF splits the header over two lines; WrapText and the AutoFit of row 0 let
            ' both lines show.
            .Cell(0, 4).Text = "Booking" & Chr(13) & Chr(10) & "Required"
            .Cell(0, 4).WrapText = True
            .Cell(0, 5).Text = "Click to ..."

            .Row(0).AutoFit()


        End With

    End Sub
    Private Sub load_calendar()

        Dim i As Integer = 0
        Dim sCal As String = modFI.get_default("Calendar")
        Dim sTemp As String
        Dim sDate As String
        Dim ix As Integer
        Dim bThisOK As Boolean

        ' An entry is read only if it ends with "~", so any text after the last "~" is ignored.
        ' For example, "01/05/2030|Fair|Hall|Yes|Mr A|~" gives one row.
        ix = InStr(sCal, "~")
        Do While ix > 0
            sTemp = sLeft(sCal, ix - 1)
            sCal = sRight(sCal, Len(sCal) - ix)
            ' An entry with no "|" adds no row.
            ix = InStr(sTemp, "|")
            If ix > 0 Then
                sDate = sLeft(sTemp, ix - 1)
                bThisOK = True
                ' An entry is dropped only if its first field parses as a date earlier than today.
                ' A first field that is not a date is kept and shown as text.
                If IsDate(sDate) Then
                    If DateDiff("d", Today, CDate(sDate)) < 0 Then
                        bThisOK = False
                    End If
                End If
                If bThisOK Then
                    i = i + 1
                    ' Rows grows by one for each kept entry, so row i holds the i-th kept entry
                    ' under the header in row 0.
                    grdcalendar.Rows = i + 1
                    grdcalendar.Cell(i, 1).Text = sLeft(sTemp, ix - 1)
                    sTemp = sRight(sTemp, Len(sTemp) - ix)
                End If
                If bThisOK Then
                    ix = InStr(sTemp, "|")
                    If ix > 0 Then
                        grdcalendar.Cell(i, 2).Text = sLeft(sTemp, ix - 1)
                        sTemp = sRight(sTemp, Len(sTemp) - ix)
                    End If
                    ix = InStr(sTemp, "|")
                    If ix > 0 Then
                        grdcalendar.Cell(i, 3).Text = sLeft(sTemp, ix - 1)
                        sTemp = sRight(sTemp, Len(sTemp) - ix)
                    End If
                    ix = InStr(sTemp, "|")
                    If ix > 0 Then
                        grdcalendar.Cell(i, 4).Text = sLeft(sTemp, ix - 1)
                        sTemp = sRight(sTemp, Len(sTemp) - ix)
                    End If

                    ' The fifth field decides whether the row can be booked. If it is blank,
                    ' column 5 stays empty. If it holds the fixed "No requests via student module"
                    ' text, column 4 is overwritten with "No" and column 5 stays empty. Either way
                    ' the click handler ignores that row.
                    ix = InStr(sTemp, "|")
                    If ix > 0 Then
                        If sLeft(sTemp, ix - 1) <> "" Then
                            If sLeft(sTemp, ix - 1) <> "No requests via student module" Then
                                grdcalendar.Cell(i, 5).Text = sLeft(sTemp, ix - 1)
                                sTemp = sRight(sTemp, Len(sTemp) - ix)
                            Else
                                grdcalendar.Cell(i, 4).Text = "No"
                            End If
                        End If
                    End If
                End If

            End If
            ix = InStr(sCal, "~")
        Loop

    End Sub
    Private Sub grdcalendar_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles grdcalendar.Click

        Dim row, col As Integer

        row = grdcalendar.MouseRow
        col = grdcalendar.MouseCol

        ' Row 0 is the header, and only a non-empty column-5 cell opens a booking.
        If row > 0 And col = 5 Then
            If grdcalendar.Cell(row, col).Text <> "" Then
                ' All the passed fields are assigned before setup() and ShowDialog() run. The
                ' current user is both the student and the name in the message, and the year is
                ' left blank.
                frmFIBooking.sStudentpassed = sUsername
                frmFIBooking.smessagepassed = "Please make a booking for " & sUsername & " to attend the event " & grdcalendar.Cell(row, 2).Text
                frmFIBooking.sYearpassed = ""
                frmFIBooking.sTeacher = grdcalendar.Cell(row, col).Text
                frmFIBooking.sEvent = grdcalendar.Cell(row, 2).Text
                frmFIBooking.sEventdate = grdcalendar.Cell(row, 1).Text
                frmFIBooking.setup()
                frmFIBooking.ShowDialog()

            End If
        End If

    End Sub

    Private Sub grdcalendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdcalendar.Load

    End Sub


End Class
