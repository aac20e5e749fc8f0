' Shows the signed-in user's current week and can copy that week's non-student appointments
' forward to every later week of the current year. Load fills sDaydates with the week's seven
' dates and slUsername with the user, and the repeat button reads both, so Load must have run
' first. For each day, the repeat button reads the entries whose Student_ID evaluates below zero.
' It then writes each one again seven days later, and again, until the date passes into a later
' year. Any slot where that user already has an appointment at the same date and time is skipped.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Print
Imports System.Data.OleDb
Partial Public Class frmFISchedule
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Indexes 1 to 7 hold Monday to Sunday of the current week as dd/MM/yyyy strings; index 0 is
	''' never set.
	''' </summary>
	Dim sDaydates() As String
	''' <summary>
	''' User whose appointments are read and copied; set once in Load.
	''' </summary>
	Dim slUsername As String
	
	Private Sub cmdRepeat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepeat.Click
		
		Dim bfinished As Boolean
		Dim bExists As Boolean
		Dim iResponse As Integer
		Dim i As Integer
		Dim J As Integer
		Dim iPaste As Integer
		Dim sDate As String
		Dim sPrevdate As String
		Dim sYear As String
		Dim sUsedYear As String
		
		Dim WTemp As WDABase
        Dim WDA As WDABase
		
		iResponse = MsgBox("Do you wish to have all of the non-student entries shown recorded for every subsequent week this year?" & Chr(13) & "These will replace any non-student entries from next week on.", MsgBoxStyle.YesNo)
		' Any answer but Yes does nothing.
		If iResponse = MsgBoxResult.Yes Then
			
			sPrevdate = ""
			
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			' The year of today, not of the shown week, bounds the copying; four-digit year
			' strings compare the same way as the numbers they hold.
			sUsedYear = Format(Today, "yyyy")
			
			For i = 1 To 7
				
				' sDate restarts empty for each day, so the first step of the loop below is taken
				' from that day's own date.
				sDate = ""
				
				'Establish the next earliest record of the required type
				'after the ones currently found
                WTemp = New WDABase
                With WTemp
                    Try
                        WTemp.OpenConnection()
                        ' val('' & [Student_ID]) turns a missing Student_ID into zero, so only
                        ' rows with a negative ID are picked up; an empty result skips the day.
                        WTemp.SQL = "Select * from [Appointments] where [Appointment_date] = '" & modFI.twinapostrophes(sDaydates(i)) & "' and val('' & [Student_ID])<0 and [User] = '" & modFI.twinapostrophes(slUsername) & "'"
                        WTemp.InitialiseCommand()
                        WTemp.InitialiseDataAdapter()
                        Dim dtTemp As DataTable = New DataTable
                        WTemp.FillDataTable(dtTemp)

                        If dtTemp.Rows.Count > 0 Then
                            bExists = False

                            ' Each pass moves one week on and copies every row found, so a
                            ' Wednesday entry goes to each later Wednesday; the first computed
                            ' date whose year string is greater sets bExists and ends the loop
                            ' without copying.
                            While bExists = False
                                If sDate = "" Then
                                    sDate = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Day, 7, CDate(sDaydates(i)))
                                Else
                                    sDate = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Day, 7, CDate(sDate))
                                End If

                                sDate = Format(CDate(sDate), "dd/MM/yyyy")
                                sYear = Format(CDate(sDate), "yyyy")
                                If sYear > sUsedYear Then
                                    bExists = True
                                Else
                                    For J = 0 To dtTemp.Rows.Count - 1
                                        'Set up the record I want
                                        ReDim sAppDetails(17)
                                        sAppDetails(1) = sDate
                                        For iPaste = 2 To 8
                                            If (iPaste = 5) Then ' today
                                                sAppDetails(iPaste) = Format(Today, "dd/MM/yyyy")
                                            Else
                                                sAppDetails(iPaste) = "" & dtTemp.Rows(J).Item(iPaste)
                                            End If
                                        Next iPaste
                                        bfinished = False

                                        'See if the record already exists

                                        Dim WBase As WDABase
                                        WBase = New WDABase
                                        ' Any error in this check is caught and dropped, leaving
                                        ' bfinished False, so the entry is then saved.
                                        Try
                                            WBase.OpenConnection()
                                            ' A slot counts as taken when this user has any
                                            ' appointment at that date and time, whether for a
                                            ' student or not.
                                            WBase.SQL = "Select [Appointment_date] from [Appointments] where [Appointment_date] = '" & sDate & "' and [Appointment_time] =  '" & modFI.twinapostrophes(sAppDetails(2)) & "' and [User] = '" & modFI.twinapostrophes(slUsername) & "'"
                                            WBase.InitialiseCommand()
                                            WBase.InitialiseDataAdapter()
                                            Dim dtBase As DataTable = New DataTable
                                            WBase.FillDataTable(dtBase)

                                            If dtBase.Rows.Count > 0 Then
                                                bfinished = True
                                            End If
                                            dtBase.Dispose()
                                        Catch
                                        Finally
                                            WBase.Dispose()
                                        End Try

                                        'Save the record of it doesn't already exist
                                        If Not bfinished Then
                                            ' Both calls get a fresh WDABase, disposed straight
                                            ' after, and the same lNew; the second also names the
                                            ' [Purpose], [Notified] and [Before] columns.
                                            Dim lNew As Long = 0
                                            WDA = New WDABase
                                            WDA.save_appointment(lNew, "")
                                            WDA.Dispose()
                                            WDA = New WDABase
                                            WDA.save_appointment(lNew, "[Purpose],[Notified],[Before]")
                                            WDA.Dispose()
                                        End If

                                    Next J
                                End If
                            End While

                        End If
                    Catch odbcExc As OleDbException
                        ' The cursor reset below is skipped by this throw, so it is done here.
                        Me.Cursor = System.Windows.Forms.Cursors.Arrow
                        ' Rethrows as a plain Exception carrying only the message and inner
                        ' exception; WTemp is still disposed by Finally.
                        Throw New System.Exception(odbcExc.Message, odbcExc.InnerException)
                    Finally
                        WTemp.Dispose()
                    End Try
                End With
                                              
			Next 
			Me.Cursor = System.Windows.Forms.Cursors.Arrow
			
			MsgBox("All done")
			
		End If
	End Sub
	
	
    Private Sub frmFISchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'the current week, Monday to Sunday, for the signed-in advisor
        Dim dMonday As Date = DateAdd(DateInterval.Day, 1 - Weekday(Today, FirstDayOfWeek.Monday), Today)
        ' Weekday with Monday first gives 1 for Monday to 7 for Sunday, so dMonday is today moved
        ' back by that value less one: on a Thursday, 4 gives a step of -3.
        ReDim sDaydates(7)
        For i As Integer = 1 To 7
            sDaydates(i) = Format(DateAdd(DateInterval.Day, i - 1, dMonday), "dd/MM/yyyy")
        Next
        slUsername = sAppuser
        lblWeek.Text = sDaydates(1) & " - " & sDaydates(7) & "   " & slUsername
    End Sub

    Private Sub txtStudent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStudent.TextChanged

	End Sub
End Class
