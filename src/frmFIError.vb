''' <summary>
''' Shows an error raised in a routine (modFI.show_Error).
''' </summary>
Public Class frmFIError
    Inherits System.Windows.Forms.Form
    Friend lblModule As New Label
    Friend lblError As New Label

    Public Sub New()
        Me.Text = "Error"
        Me.ClientSize = New Size(400, 150)
        lblModule.SetBounds(12, 12, 376, 22)
        lblError.SetBounds(12, 40, 376, 100)
        Me.Controls.AddRange(New Control() {lblModule, lblError})
    End Sub
End Class
