''' <summary>
''' Edits a piece of text. The caller puts the text in txtText and shows the box: OK leaves the
''' edited text in stexttogo, Cancel leaves stexttogo empty, which the caller takes as no change.
''' </summary>
Public Class frmFIText
    Inherits System.Windows.Forms.Form
    Public stexttogo As String = ""
    Friend WithEvents txtText As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "Details"
        Me.ClientSize = New Size(460, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        txtText.Multiline = True
        txtText.AcceptsReturn = True
        txtText.ScrollBars = ScrollBars.Vertical
        txtText.SetBounds(12, 12, 436, 238)
        cmdOK.Text = "OK"
        cmdOK.SetBounds(268, 262, 85, 26)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(363, 262, 85, 26)
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {txtText, cmdOK, cmdCancel})
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        stexttogo = txtText.Text
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        stexttogo = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
