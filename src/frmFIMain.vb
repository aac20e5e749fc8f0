Imports System.IO
''' <summary>
''' The main window: its menu opens the forms, and "Select year" switches to an archive database.
''' </summary>
Public Class frmFIMain
    Inherits System.Windows.Forms.Form
    Friend MenuStrip1 As New MenuStrip
    Friend Panel1 As New Panel
    Friend WithEvents mnuYear As New ToolStripMenuItem("Select year")

    Public Sub New()
        ' sUsername is read once here, so it must be set before this form is created.
        Me.Text = "Careers - " & sUsername
        Me.ClientSize = New Size(1000, 700)
        Panel1.Dock = DockStyle.Top
        Panel1.Height = 40
        MenuStrip1.Items.Add(New ToolStripMenuItem("Exit", Nothing, Sub() Me.Close()))
        MenuStrip1.Items.Add(mnuYear)
        MenuStrip1.Items.Add(New ToolStripMenuItem("Students", Nothing, Sub() frmFIStudents.Show()))
        MenuStrip1.Items.Add(New ToolStripMenuItem("Diary", Nothing, Sub() frmFISchedule.Show()))
        MenuStrip1.Items.Add(New ToolStripMenuItem("Reports", Nothing, Sub() frmFIPrints.Show()))
        MenuStrip1.Items.Add(New ToolStripMenuItem("Employers", Nothing, Sub() frmFIEmployers.Show()))
        MenuStrip1.Items.Add(New ToolStripMenuItem("Search", Nothing, Sub()
                                                                          frmFISearch.ShowDialog()
                                                                          ' The search dialog is modal. A student is opened
                                                                          ' only when it leaves lRecid above zero after it
                                                                          ' closes.
                                                                          If frmFISearch.lRecid > 0 Then frmFIStudents.open_student(frmFISearch.lRecid)
                                                                      End Sub))
        MenuStrip1.Items.Add(New ToolStripMenuItem("Calendar", Nothing, Sub() frmFICalendar.Show()))
        Me.Controls.Add(Panel1)
        Me.Controls.Add(MenuStrip1)
        Me.MainMenuStrip = MenuStrip1
        ' This builds the Select year list once at construction. test_archives is public, so it
        ' can be called again to rebuild the list.
        test_archives()
    End Sub

    Public Sub test_archives()
        'list the archive databases that transfer_leavers writes into the data folder
        mnuYear.DropDownItems.Clear()
        mnuYear.DropDownItems.Add("Current", Nothing, Sub() select_database(sDbasepath & "\" & sDbfile))
        ' Only files matching fiarchive*.mdb in sDbasepath are listed. GetFiles throws if that
        ' folder does not exist.
        For Each sFile As String In Directory.GetFiles(sDbasepath, "fiarchive*.mdb")
            Dim sName As String = Path.GetFileName(sFile)
            ' "fiarchive" is nine characters long, so characters 10 to 13 are the year. For
            ' example, fiarchive2019.mdb gives "2019". sName is declared inside the loop, so each
            ' entry's handler keeps its own file name.
            mnuYear.DropDownItems.Add(Mid(sName, 10, 4), Nothing, Sub() select_database(sDbasepath & "\" & sName))
        Next
    End Sub

    Private Sub select_database(ByVal sFile As String)
        ' Setting dbname switches the database. frmFIStudents is closed if it exists, and the
        ' title shows the chosen file name.
        dbname = sFile
        If frmFIStudents IsNot Nothing Then frmFIStudents.Close()
        Me.Text = "Careers - " & sUsername & " - " & Path.GetFileName(sFile)
    End Sub
End Class
