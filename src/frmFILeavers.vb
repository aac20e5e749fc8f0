''' <summary>
''' Tells of the lLeavers students the import did not find and offers to move them to the archive
''' of the year they left. Transfer sets sFile to that archive's name, fiarchive&lt;year&gt;.mdb in
''' the data folder (the caller takes the year from its 10th character); Cancel leaves sFile "".
''' </summary>
Public Class frmFILeavers
    Inherits System.Windows.Forms.Form
    Public lLeavers As Long
    Public sFile As String = ""
    Friend WithEvents lblLeavers As New Label
    Friend WithEvents txtYear As New TextBox
    Friend WithEvents cmdTransfer As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "Leavers"
        Me.ClientSize = New Size(380, 150)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        lblLeavers.SetBounds(12, 12, 356, 60)
        Dim lblYear As New Label With {.Text = "Year they left", .Location = New Point(12, 82), .Size = New Size(110, 20)}
        txtYear.SetBounds(125, 79, 60, 22)
        txtYear.MaxLength = 4
        cmdTransfer.Text = "Transfer"
        cmdTransfer.SetBounds(188, 114, 85, 26)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(283, 114, 85, 26)
        Me.AcceptButton = cmdTransfer
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblLeavers, lblYear, txtYear, cmdTransfer, cmdCancel})
    End Sub

    Private Sub frmFILeavers_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        sFile = ""
        lblLeavers.Text = "Students not found in the import: " & lLeavers.ToString & vbCr & _
            "They may be moved out of the current students into the archive of the year they left."
        txtYear.Text = Year(Today).ToString
    End Sub

    Private Sub cmdTransfer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTransfer.Click
        If Len(Trim(txtYear.Text)) <> 4 Or Not IsNumeric(Trim(txtYear.Text)) Then
            MsgBox("Please give the year as four figures")
            Exit Sub
        End If
        sFile = "fiarchive" & Trim(txtYear.Text) & ".mdb"
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        sFile = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
