Partial Public Class frmFISchedule
    Friend WithEvents lblWeek As System.Windows.Forms.Label
    Friend WithEvents txtStudent As System.Windows.Forms.TextBox
    Friend WithEvents cmdRepeat As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblWeek = New System.Windows.Forms.Label
        Me.txtStudent = New System.Windows.Forms.TextBox
        Me.cmdRepeat = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblWeek.SetBounds(12, 12, 460, 20)
        Me.txtStudent.SetBounds(12, 40, 300, 22)
        Me.cmdRepeat.SetBounds(320, 39, 150, 26)
        Me.cmdRepeat.Text = "Repeat"
        Me.ClientSize = New System.Drawing.Size(484, 80)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblWeek, Me.txtStudent, Me.cmdRepeat})
        Me.Text = "Diary"
        Me.ResumeLayout(False)
    End Sub
End Class
