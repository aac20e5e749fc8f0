''' <summary>
''' Sign-in box: staff from Users, students with their own logon and password (modStart.sign_in).
''' </summary>
Public Class frmFILogon
    Inherits System.Windows.Forms.Form
    Friend WithEvents txtLogon As New TextBox
    Friend WithEvents txtPassword As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "Sign in"
        Me.ClientSize = New Size(300, 130)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Dim lblLogon As New Label With {.Text = "Logon", .Location = New Point(12, 15), .Size = New Size(85, 20)}
        Dim lblPassword As New Label With {.Text = "Password", .Location = New Point(12, 50), .Size = New Size(85, 20)}
        txtLogon.SetBounds(100, 12, 180, 22)
        txtPassword.SetBounds(100, 47, 180, 22)
        ' Typed characters show as asterisks.
        txtPassword.PasswordChar = "*"c
        cmdOK.Text = "OK"
        cmdOK.SetBounds(100, 90, 85, 26)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(195, 90, 85, 26)
        cmdCancel.DialogResult = DialogResult.Cancel
        ' Enter runs cmdOK_Click through AcceptButton. Esc closes the dialog with Cancel through
        ' CancelButton and cmdCancel's DialogResult.
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblLogon, lblPassword, txtLogon, txtPassword, cmdOK, cmdCancel})
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Only the logon is trimmed. The password goes to sign_in exactly as typed, so leading or
        ' trailing spaces count.
        If sign_in(Trim(txtLogon.Text), txtPassword.Text) Then
            Me.DialogResult = DialogResult.OK
        Else
            ' On failure the dialog stays open. The logon is kept, and the password is cleared and
            ' focused for another try.
            MsgBox("The logon or password is wrong")
            txtPassword.Text = ""
            txtPassword.Focus()
        End If
    End Sub
End Class
