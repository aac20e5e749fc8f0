''' <summary>
''' A request to the person named on a calendar event to book the signed-in person onto it
''' (frmFICalendar). Sending stores the request in the Messages table.
''' </summary>
Public Class frmFIBooking
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The caller fills these six fields and then calls setup before showing the form. The labels
    ''' and the message text are built only in setup, so fields set later never appear.
    ''' </summary>
    Public sStudentpassed As String
    Public smessagepassed As String
    Public sYearpassed As String
    Public sTeacher As String
    Public sEvent As String
    Public sEventdate As String
    Friend lblTo As New Label
    Friend lblEvent As New Label
    Friend lblFrom As New Label
    Friend txtMessage As New TextBox
    Friend WithEvents cmdSend As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "Booking request"
        Me.ClientSize = New Size(420, 250)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        lblTo.SetBounds(12, 12, 396, 20)
        lblEvent.SetBounds(12, 36, 396, 20)
        lblFrom.SetBounds(12, 60, 396, 20)
        txtMessage.Multiline = True
        txtMessage.SetBounds(12, 86, 396, 110)
        cmdSend.Text = "Send"
        cmdSend.SetBounds(228, 210, 85, 26)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(323, 210, 85, 26)
        ' With this DialogResult, Cancel closes the dialog with no handler, and CancelButton lets
        ' Esc do the same.
        cmdCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblTo, lblEvent, lblFrom, txtMessage, cmdSend, cmdCancel})
    End Sub

    Public Sub setup()
        lblTo.Text = "To : " & sTeacher
        lblEvent.Text = "Event : " & sEvent & "  " & sEventdate
        lblFrom.Text = "From : " & sStudentpassed
        txtMessage.Text = smessagepassed & " on " & sEventdate
        ' The year is appended only when one was passed. For example, sYearpassed "11" adds "
        ' (Year 11)" after the date.
        If sYearpassed <> "" Then txtMessage.Text = txtMessage.Text & " (Year " & sYearpassed & ")"
    End Sub

    Private Sub cmdSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSend.Click
        'the Messages table has no column for the person asked, so the message begins with the name
        Dim wda As New WDABase
        wda.OpenConnection()
        ' The ? placeholders are filled in the order the parameters are added, so the four
        ' AddWithValue calls must stay in the column order given here.
        wda.SQL = "INSERT INTO [Messages] ([Message_date],[Sender],[Student_ID],[Message]) VALUES (?,?,?,?)"
        wda.InitialiseCommand()
        wda.Command.Parameters.AddWithValue("[Message_date]", Format(Today, "dd/MM/yyyy"))
        wda.Command.Parameters.AddWithValue("[Sender]", sStudentpassed)
        ' The student ID is stored only when bFIStudent is set, otherwise 0.
        wda.Command.Parameters.AddWithValue("[Student_ID]", IIf(bFIStudent, lStudentpassed, 0))
        wda.Command.Parameters.AddWithValue("[Message]", "To " & sTeacher & " : " & txtMessage.Text)
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
        MsgBox("Your request has been sent to " & sTeacher)
        ' Setting DialogResult closes the dialog and returns OK to the caller, after the row is
        ' written.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
