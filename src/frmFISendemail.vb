Imports System.Net.Mail
''' <summary>
''' Sends an email to any address through the school's SMTP server, as Button10_Click of
''' frmFIStudents sends session notes to the student. The caller fills txtSubject and txtMessage;
''' cmbMailto offers the shown student's and caregivers' addresses (sDetails(17), (29) and (33)),
''' and any other may be typed.
''' </summary>
Public Class frmFISendemail
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The controls are created here, so they already exist when the constructor sets their bounds
    ''' and adds them to the form.
    ''' </summary>
    Friend WithEvents cmbMailto As New ComboBox
    Friend WithEvents txtSubject As New TextBox
    Friend WithEvents txtMessage As New TextBox
    Friend WithEvents cmdSend As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "Send an email"
        Me.ClientSize = New Size(500, 360)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Dim lblMailto As New Label With {.Text = "To", .Location = New Point(12, 15), .Size = New Size(60, 20)}
        Dim lblSubject As New Label With {.Text = "Subject", .Location = New Point(12, 45), .Size = New Size(60, 20)}
        cmbMailto.SetBounds(75, 12, 413, 22)
        txtSubject.SetBounds(75, 42, 413, 22)
        txtMessage.Multiline = True
        ' With AcceptsReturn set, Enter starts a new line in the message.
        txtMessage.AcceptsReturn = True
        txtMessage.ScrollBars = ScrollBars.Vertical
        txtMessage.SetBounds(12, 74, 476, 240)
        cmdSend.Text = "Send"
        cmdSend.SetBounds(308, 324, 85, 26)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(403, 324, 85, 26)
        ' Esc clicks cmdCancel, and its Cancel result closes the dialog when it was opened with
        ' ShowDialog.
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblMailto, lblSubject, cmbMailto, txtSubject, txtMessage, cmdSend, cmdCancel})
    End Sub

    ''' <summary>
    ''' The list is made afresh each time the box is shown, since the caller keeps the one box.
    ''' </summary>
    Private Sub frmFISendemail_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Only showing the form rebuilds the list, and hiding it leaves the list as it is.
        If Me.Visible Then
            cmbMailto.Items.Clear()
            ' Blank addresses are skipped, so the list holds from none to three entries. Repeats
            ' are kept, so an address found in two fields is listed twice.
            If sDetails(17) <> "" Then cmbMailto.Items.Add(sDetails(17))
            If sDetails(29) <> "" Then cmbMailto.Items.Add(sDetails(29))
            If sDetails(33) <> "" Then cmbMailto.Items.Add(sDetails(33))
        End If
    End Sub

    Private Sub cmdSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSend.Click
        ' The checks run in order: demonstration site, recipient, provider, then school address.
        ' The first one that fails shows its message and stops the send.
        If sLeft(sSitename, 22) = "Selbetor Demonstration" Then
            MsgBox("You may not send emails from the demonstration version" & Chr(13) & _
                   "Contact Selbetor Software for further information")
            Exit Sub
        End If
        ' Trim makes an address of only spaces count as empty.
        If Trim(cmbMailto.Text) = "" Then
            MsgBox("Please give the address to send to")
            Exit Sub
        End If
        Dim sProv As String = get_default("Provider")
        If sProv = "" Then
            MsgBox("You have not yet specified your school's email provider" & Chr(13) & _
                   "This can be done via Configuration / Sending emails")
            Exit Sub
        End If
        Dim sAddress As String = get_default("School email address")
        If sAddress = "" Then
            MsgBox("You have not yet specified your school's email address" & Chr(13) & _
                   "This can be done via Configuration / Sending emails")
            Exit Sub
        End If

        ' Port 25 is fixed, and no credentials or encryption are set here.
        Dim smtp As New SmtpClient(sProv, 25)
        Dim email As MailMessage
        Dim bFailed As Boolean = False
        Try
            ' Building the message inside the Try means a malformed address raises an error that
            ' goes to the same failure message.
            email = New MailMessage(sAddress, Trim(cmbMailto.Text))
            email.Subject = txtSubject.Text
            email.Body = txtMessage.Text
            ' From is set again so the school address carries sSitename as its display name.
            email.From = New MailAddress(sAddress, sSitename)
            smtp.Send(email)
        Catch
            MsgBox("For some reason the email failed to be sent")
            bFailed = True
        End Try
        If bFailed = False Then
            MsgBox("Email sent")
            ' Setting DialogResult closes the modal form only on success. After a failure it stays
            ' open so the user can edit and try again.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
