' Sets up the print-selection form: fills the analysis and list choices, defaults both date
' pickers to today, and loads advisor names from the Users table into a combo headed by "All
' advisors". Resizing pins the form to the main window's area below its panel and menu. Changing
' either date warns when the range is reversed. A separate routine builds a sample C1 preview
' document with text and a 3x3 table.
Imports C1.C1PrintDocument

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    Dim d() As String

    Private Sub frmFIPrints_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Panel6.Height = 23
        TabControl1.SelectedIndex = 0
        GroupBox5.Left = 26 : GroupBox5.Top = 200
        With lstAnalyses
            .Items.Clear()
            .Items.Add("Student interests / skills etc")
            .Items.Add("Student events attended")
            .Items.Add("Student Literacy / Numeracy")
            .Items.Add("Staff/student appointments")
        End With
        ' Both pickers start on the same day, so the initial range is valid (difference 0).
        dtp1.Value = Date.Today
        dtp2.Value = Date.Today
        With lstLists
            .Items.Clear()
            .Items.Add("List of student entry codes/passwords")
            .Items.Add("List of Literacy/Numeracy details")
            .Items.Add("List of Destinations")
            .Items.Add("List of staff/student appointments")
        End With
        load_users()
    End Sub

    Private Sub c1pp1_Load(sender As Object, e As System.EventArgs)
        'this sub loads everything into cpp-1
        cpp1.C1PreviewNavigationBar.Visible = False
        Dim tbl As New RenderTable(cpd1)
        ' cpdactive stays True only between StartDoc and EndDoc while content is rendered.
        With cpd1 : .StartDoc()
            cpdactive = True
            .RenderInlineText("Hi it seems to work" & vbCrLf)
            .RenderInlineText("Here is some more", New Font("Times New Roman", 16, FontStyle.Bold), Color.Chocolate)
            tbl.Columns.AddSome(3)
            ' Three single-row additions give body rows 0-2, so with three columns Cell(1, 1) is
            ' the zero-based centre cell.
            tbl.Body.Rows.AddSome(1)
            tbl.Body.Rows.AddSome(1)
            tbl.Body.Rows.AddSome(1)
            tbl.Body.Cell(1, 1).StyleTableCell.BackColor = Color.AliceBlue
            tbl.Body.Rows(0).HeightStr = "6cm"
            tbl.Columns(0).WidthStr = "6cm"
            tbl.Columns(1).WidthStr = "6cm"
            tbl.Body.Rows(1).HeightStr = "6cm"
            tbl.Columns(2).WidthStr = "6cm"
            tbl.Body.Rows(2).HeightStr = "6cm"
            tbl.Body.Cell(1, 1).RenderText.Text = "Yellow"
            cpd1.RenderBlock(tbl)
            .EndDoc()
            cpdactive = False
        End With
    End Sub
    Private Sub frmFIPrints_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Left = 0 : Me.Top = 0
        Me.Width = frmFIMain.Width - 10
        ' Example: main height 800, Panel1 100, menu 24 gives 800-100-24-40 = 636.
        Me.Height = frmFIMain.Height - frmFIMain.Panel1.Height - frmFIMain.MenuStrip1.Height - 40
        SplitContainer1.SplitterDistance = 136
        Panel13.Height = 33  'otherwise, nasty scroll bar appears---disappears.
    End Sub

    Private Sub load_users()
        Dim i As Integer
        cmbUsers.Items.Clear()
        cmbUsers.Items.Add("All advisors")
        Dim OK As Boolean
        Dim wda As New WDABase
        wda.OpenConnection()
        wda.SQL = "Select * from [Users]"
        wda.InitialiseCommand()
        wda.InitialiseDataAdapter()
        Dim dt As New DataTable
        wda.FillDataTable(dt)
        ' An empty table leaves only "All advisors" in the list.
        If dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                ' The fifth column (index 4) of each row becomes the displayed entry.
                cmbUsers.Items.Add(dt.Rows(i).Item(4))
            Next
        End If
        wda.CloseConnection()
        wda.Dispose()
        cmbUsers.Text = "All advisors"
    End Sub

    Private Sub dtp2_ValueChanged(sender As Object, e As EventArgs) Handles dtp2.ValueChanged
        Dim d1 As Date = dtp1.Value
        Dim d2 As Date = dtp2.Value
        ' DateDiff counts days from d1 to d2; start 10th and end 8th gives -2 and a warning, but
        ' the chosen date is not reset.
        If DateDiff("d", d1, d2) < 0 Then
            MsgBox("Invalid choice (Dates the wrong way round)" & vbCr & "Please reselect")
        End If
    End Sub

    Private Sub dtp1_ValueChanged(sender As Object, e As EventArgs) Handles dtp1.ValueChanged
        Dim d1 As Date = dtp1.Value
        Dim d2 As Date = dtp2.Value
        ' Checked again here so changing either picker triggers the same warning.
        If DateDiff("d", d1, d2) < 0 Then
            MsgBox("Invalid choice (Dates the wrong way round)" & vbCr & "Please reselect")
        End If
    End Sub
End Class
