' Draws the column headings for printed reports as C1PrintDocument render tables and handles
' several buttons on the form. The cpd1 NewPageStarted handler picks one heading routine from
' iPurpose, so each new page opens with the heading that matches the report; iPurpose has to be
' set before rendering starts. print_UDTotals renders a totals row whose widths come from grdList.
' load_documents uses setup_grdDocs to reset grdDocs, then fills it and lstDocs from the Documents
' table.
Option Strict Off 
Option Explicit On
Imports C1.C1PrintDocument

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stacks two tables so that each group heading sits over three sub-columns: the first table is
    ''' 5.6cm plus 6 × 3.45cm = 26.3cm wide, and the second is 5.6cm plus 18 × 1.15cm = 26.3cm, so 3
    ''' × 1.15cm matches each 3.45cm group.
    ''' </summary>
    Private Sub print_AnalysisHeadings()

        Dim i As Integer
        ' The two carriage returns leave a gap between the heading message and the table.
        cpd1.RenderBlockText(sHeadmessage & vbCr & vbCr)
        Dim tb1 As New RenderTable(cpd1)
        tb1.Body.StyleTableCell.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Bold)
        tb1.Columns.AddSome(7)
        tb1.Body.Rows.AddSome(1)
        tb1.Body.Rows(0).HeightStr = "0.6cm"
        tb1.Columns(0).WidthStr = "5.6cm"
        For i = 1 To 6
            tb1.Columns(i).WidthStr = "3.45cm"
            ' The background colour is set on the table's cell style as a whole, not only on
            ' column i.
            tb1.StyleTableCell.BackColor = Color.PaleGoldenrod
        Next i

        ' Cell (0, 0) is left blank so the 5.6cm first column lines up above the "Year" column of
        ' the next table.
        tb1.Body.Cell(0, 1).RenderText.Text = "European"
        tb1.Body.Cell(0, 2).RenderText.Text = "Maori"
        tb1.Body.Cell(0, 3).RenderText.Text = "Pasifika"
        tb1.Body.Cell(0, 4).RenderText.Text = "Asian"
        tb1.Body.Cell(0, 5).RenderText.Text = "Other"
        tb1.Body.Cell(0, 6).RenderText.Text = "Totals"
        cpd1.RenderBlock(tb1)


        ' The first table has already been rendered, so tb1 can be reused for the sub-heading row.
        tb1 = New RenderTable(cpd1)
        tb1.Body.Rows.AddSome(1)
        tb1.Columns.AddSome(19)
        tb1.Body.StyleTableCell.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Bold)
        tb1.Columns(0).WidthStr = "5.6cm"
        For i = 1 To 18
            tb1.Columns(i).WidthStr = "1.15cm"
            tb1.StyleTableCell.BackColor = Color.PaleGoldenrod
        Next i


        ' Male, Fem and Total repeat in the same group order as above: columns 1–3 sit under
        ' European, 4–6 under Maori, and so on, with 16–18 under Totals.
        tb1.Body.Cell(0, 0).RenderText.Text = "Year"
        tb1.Body.Cell(0, 1).RenderText.Text = "Male"
        tb1.Body.Cell(0, 2).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 3).RenderText.Text = "Total"

        tb1.Body.Cell(0, 4).RenderText.Text = "Male"
        tb1.Body.Cell(0, 5).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 6).RenderText.Text = "Total"

        tb1.Body.Cell(0, 7).RenderText.Text = "Male"
        tb1.Body.Cell(0, 8).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 9).RenderText.Text = "Total"

        tb1.Body.Cell(0, 10).RenderText.Text = "Male"
        tb1.Body.Cell(0, 11).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 12).RenderText.Text = "Total"

        tb1.Body.Cell(0, 13).RenderText.Text = "Male"
        tb1.Body.Cell(0, 14).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 15).RenderText.Text = "Total"

        tb1.Body.Cell(0, 16).RenderText.Text = "Male"
        tb1.Body.Cell(0, 17).RenderText.Text = "Fem"
        tb1.Body.Cell(0, 18).RenderText.Text = "Total"

        cpd1.RenderBlock(tb1)
    End Sub
    ''' <summary>
    ''' The seven column widths add up to 26.2cm; the heading message is rendered just before the
    ''' table.
    ''' </summary>
    Private Sub print_AppointmentHeadings()
        Dim tb1 As New RenderTable(cpd1)
        tb1.StyleTableCell.BackColor = Color.White
        tb1.Body.StyleTableCell.Font = New Font("Tahoma", 9, System.Drawing.FontStyle.Bold)
        tb1.Columns.AddSome(7)
        tb1.Body.Rows.AddSome(1)
        tb1.StyleTableCell.BackColor = Color.PaleGoldenrod

        tb1.Columns(0).WidthStr = "4.7cm"
        tb1.Columns(1).WidthStr = "3.7cm"
        tb1.Columns(2).WidthStr = "1.2cm"
        tb1.Columns(3).WidthStr = "2.6cm"
        tb1.Columns(4).WidthStr = "2.0cm"
        tb1.Columns(5).WidthStr = "3.0cm"
        tb1.Columns(6).WidthStr = "9.0cm"

        tb1.Body.Cell(0, 0).RenderText.Text = "Student"
        tb1.Body.Cell(0, 1).RenderText.Text = "Staff"
        tb1.Body.Cell(0, 2).RenderText.Text = "Class"
        tb1.Body.Cell(0, 3).RenderText.Text = "Date"
        tb1.Body.Cell(0, 4).RenderText.Text = "Time"

        tb1.Body.Cell(0, 5).RenderText.Text = "Purpose"
        tb1.Body.Cell(0, 6).RenderText.Text = "Details"
        ' Lets pending window messages run before the heading is rendered.
        Application.DoEvents()
        cpd1.RenderBlockText(sHeadmessage & vbCr & vbCr)
        cpd1.RenderBlock(tb1)
    End Sub
    ''' <summary>
    ''' The table gets one column fewer than grdList, which skips the grid's column 0. Each width is
    ''' the text in grdList row 5, one column to the right, with "cm" added. For example, if cell
    ''' (5, 1) holds "3.2", column 0 becomes "3.2cm". sTotals needs at least iCols entries.
    ''' </summary>
    Private Sub print_UDTotals()
        Dim iCol As Integer
        Dim iCols As Integer
        Dim tb3 As New RenderTable(cpd1)
        Dim iStartrow As Integer

        iCols = grdList.Cols - 1
        iStartrow = 5
        tb3.Body.StyleTableCell.Font = New Font("Tahoma", 10, System.Drawing.FontStyle.Bold)
        tb3.Columns.AddSome(iCols)
        tb3.Body.Rows.AddSome(1)
        tb3.Body.Rows(0).HeightStr = "0.6cm"

        For iCol = 0 To iCols - 1
            tb3.Columns(iCol).WidthStr = grdList.Cell(iStartrow, iCol + 1).Text & "cm"
            tb3.StyleTableCell.BackColor = Color.PaleGreen
            ' Only positive totals are written, so a zero total prints as a blank cell rather than
            ' "0".
            If sTotals(iCol) > 0 Then
                tb3.Body.Cell(0, iCol).RenderText.Text = "" & sTotals(iCol).ToString
            End If
        Next iCol
        Application.DoEvents()
        cpd1.RenderBlock(tb3)
    End Sub
    ''' <summary>
    ''' Runs as each new page starts, so the heading repeats on every page. Any iPurpose outside 1–6
    ''' adds no heading.
    ''' </summary>
    Private Sub cpd1_NewPageStarted(ByVal sender As C1.C1PrintDocument.C1PrintDocument, ByVal e As C1.C1PrintDocument.NewPageStartedEventArgs) Handles cpd1.NewPageStarted
        If iPurpose = 1 Then
            print_UDHeadings()
        ElseIf iPurpose = 2 Then
            print_LitNumHeadings()
        ElseIf iPurpose = 3 Then
            print_PasswordHeadings()
        ElseIf iPurpose = 4 Then
            print_DestinationHeadings()
        ElseIf iPurpose = 5 Then
            print_AppointmentHeadings()
        ElseIf iPurpose = 6 Then
            print_AnalysisHeadings()
        End If
    End Sub

    ''' <summary>
    ''' The file name starts as ".csv", so the check turns away both an empty name and that
    ''' untouched default, and no export runs in either case. sExportfilename is set before
    ''' generate_UDList(1) is called.
    ''' </summary>
    Private Sub cmd2csv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd2csv.Click
        sfg1.FileName = ".csv"
        sfg1.Filter = "csv|*.csv"
        sfg1.ShowDialog()
        If Not (sfg1.FileName = "") And Not (sfg1.FileName = ".csv") Then
            sExportfilename = sfg1.FileName
            generate_UDList(1)
        End If

    End Sub
    ''' <summary>
    ''' clear_buttons runs first, then this button is highlighted and tab index 4 is selected.
    ''' </summary>
    Private Sub cmdPredesignedanalyses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPredesignedanalyses.Click
        clear_buttons()
        cmdPredesignedanalyses.ForeColor = Color.White
        cmdPredesignedanalyses.BackColor = Color.FromArgb(255, 0, 105, 255)
        TabControl1.SelectedIndex = 4
    End Sub
    ''' <summary>
    ''' List positions 0–3 map to the four analyses. No selection (-1) or any other index prints
    ''' nothing.
    ''' </summary>
    Private Sub cmdPrintAnalyses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintAnalyses.Click
        If lstAnalyses.SelectedIndex = 0 Then
            print_Interests()
        ElseIf lstAnalyses.SelectedIndex = 1 Then
            print_Events()
        ElseIf lstAnalyses.SelectedIndex = 2 Then
            print_Litnum_analysis()
        ElseIf lstAnalyses.SelectedIndex = 3 Then
            ' For the appointments analysis, the optGender option chooses between the gender and
            ' the purpose breakdown.
            If optGender.Checked Then
                Print_appointments_analysis_gender()
            Else
                Print_appointments_analysis_purpose()
            End If
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        setup_grdanalysis(0)
    End Sub
    ''' <summary>
    ''' bLoading stays True only while the button, tab, label and splitter change. It is cleared
    ''' before the document, font and field lists load.
    ''' </summary>
    Private Sub cmdDocdesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDocdesign.Click
        clear_buttons()
        bLoading = True
        cmdDocdesign.ForeColor = Color.White
        cmdDocdesign.BackColor = Color.FromArgb(255, 0, 105, 255)

        TabControl1.SelectedIndex = 6
        Label1.Text = "Document Design"
        SplitContainer2.SplitterDistance = 193
        bLoading = False
        load_documents()
        load_fonts()
        load_student_fields()
        clear_doc()

        txtTitle.Enabled = False

    End Sub
    ''' <summary>
    ''' Rebuilds grdDocs from the heading row down. Each Documents record, in Title order, adds one
    ''' grid row holding fields 0–7, and its title (field 1) is also added to lstDocs. List index i
    ''' therefore matches grid row i + 1.
    ''' </summary>
    Private Sub load_documents()
        setup_grdDocs()
        lstDocs.Items.Clear()
        Dim dt As DataTable
        Dim i As Integer

        Dim db As New WDABase
        db.OpenConnection()
        db.SQL = "Select * from [Documents] Order by [Title]"
        db.InitialiseCommand()
        db.InitialiseDataAdapter()
        dt = New DataTable
        db.FillDataTable(dt)
        ' With no records the grid keeps only its hidden heading row and the list stays empty.
        If dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                grdDocs.Rows = grdDocs.Rows + 1
                ' Concatenating with "" turns each field into text, and a database null becomes an
                ' empty string.
                grdDocs.Cell(grdDocs.Rows - 1, 0).Text = "" & dt.Rows(i).Item(0).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 1).Text = "" & dt.Rows(i).Item(1).ToString
                lstDocs.Items.Add("" & dt.Rows(i).Item(1).ToString)
                grdDocs.Cell(grdDocs.Rows - 1, 2).Text = "" & dt.Rows(i).Item(2).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 3).Text = "" & dt.Rows(i).Item(3).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 4).Text = "" & dt.Rows(i).Item(4).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 5).Text = "" & dt.Rows(i).Item(5).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 6).Text = "" & dt.Rows(i).Item(6).ToString
                grdDocs.Cell(grdDocs.Rows - 1, 7).Text = "" & dt.Rows(i).Item(7).ToString
            Next i
        End If
        ' The table and the database object are released once the grid is filled.
        dt.Dispose()
        db.Dispose()
    End Sub

    ''' <summary>
    ''' Clears every existing cell before cutting the grid to a single row of eight columns. Only
    ''' the title column shows: the other seven are kept at zero width, and the heading row has zero
    ''' height.
    ''' </summary>
    Private Sub setup_grdDocs()
        With grdDocs
            With .Range(0, 0, grdDocs.Rows - 1, grdDocs.Cols - 1)
                .ClearAll()
            End With

            .Rows = 1
            .Cols = 8

            .Column(0).Width = 0 'id
            .Column(1).Width = 200 'title
            .Column(2).Width = 0 'owner
            .Column(3).Width = 0 'issues
            .Column(4).Width = 0 'strengths
            .Column(5).Width = 0 'interests
            .Column(6).Width = 0 'design
            .Column(7).Width = 0 'lists
            ' The visible title column stretches to fill the rest of the grid's width.
            .ExtendLastCol = True
            .Row(0).Height = 0


        End With
    End Sub
End Class
