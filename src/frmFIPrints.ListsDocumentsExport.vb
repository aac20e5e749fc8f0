Option Strict Off
Option Explicit On

Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    'Document printing: the IDs of the students shown in lstStudents, in the list's order, and
    'of the students chosen into lstIDs ("|12|15|")
    Dim lListedIDs() As Long
    Dim sChosenIDs As String = "|"

#Region "Lists"

    ''' <summary>
    ''' The lists by group choose groups in lstYears, so it holds the groups while "By group" is
    ''' chosen and the years otherwise.
    ''' </summary>
    Private Sub optFormat4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFormat4.CheckedChanged
        Dim i As Integer
        If optFormat4.Checked Then
            fill_grouplist(lstYears, "Group")
        Else
            lstYears.Items.Clear()
            For i = 7 To 14
                lstYears.Items.Add("Year " & i.ToString)
            Next i
        End If
    End Sub

#End Region

#Region "User designed lists"

    Private Sub cmdGenerateanalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerateanalysis.Click
        clear_buttons()
        cmdGenerateanalysis.ForeColor = Color.White
        cmdGenerateanalysis.BackColor = Color.FromArgb(255, 0, 105, 255)
        TabControl1.SelectedIndex = 5
        ' A list being designed is kept when the page is opened again.
        If grdList.Rows <> 6 Then
            load_list_fields()
            setup_grdList()
        End If
    End Sub

    Private Sub cmdGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerate.Click
        generate_UDList(0)
    End Sub

    ''' <summary>
    ''' grdFields lists the fields sKidata reads: column 0 holds the number it is asked with (the
    ''' column's position in the Students row, or one of the numbers it works out), column 1 the
    ''' name.
    ''' </summary>
    Private Sub load_list_fields()
        Dim i As Integer
        Dim dt As New DataTable
        Dim wda As New WDABase
        ' The headings of print_LitNumHeadings, for sKidata's 185 to 198.
        Dim sLitnum() As String = {"Numeracy credits", "Level 1 Numeracy passed", "UE Numeracy passed", "Level 1 Literacy credits", _
            "Level 1 Literacy passed", "Level 2 Literacy credits", "Level 2 Reading (Eng) credits", "Level 2 Writing (Eng) credits", _
            "Level 2 Both (Eng) credits", "Level 2 Reading (Reo) credits", "Level 2 Writing (Reo) credits", "Level 2 Both (Reo) credits", _
            "Level 2 Reading passed", "Level 2 Writing passed"}

        wda.OpenConnection()
        wda.SQL = "Select * from [Students] where [ID] = -1"
        wda.InitialiseCommand()
        wda.InitialiseDataAdapter()
        wda.FillDataTable(dt)
        wda.Dispose()
        With grdFields
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 2
            .Rows = 1
            .Column(0).Width = 0
            .ExtendLastCol = True
            .Row(0).Height = 0
            For i = 1 To dt.Columns.Count - 1
                .Rows = .Rows + 1
                .Cell(.Rows - 1, 0).Text = i.ToString
                .Cell(.Rows - 1, 1).Text = dt.Columns(i).ColumnName
            Next i
            For i = 185 To 198
                .Rows = .Rows + 1
                .Cell(.Rows - 1, 0).Text = i.ToString
                .Cell(.Rows - 1, 1).Text = sLitnum(i - 185)
            Next i
            .Rows = .Rows + 1
            .Cell(.Rows - 1, 0).Text = "301"
            .Cell(.Rows - 1, 1).Text = "Appointments this year"
        End With
        dt.Dispose()
    End Sub

    ''' <summary>
    ''' One grid column for each column of the list, as generate_UDList reads them: row 1 the
    ''' heading (the user may change it), row 2 the field, row 3 "Total" where the user wants the
    ''' column totalled, row 4 the field's number, row 5 the printed width in cm. The columns'
    ''' widths on screen give their shares of the page.
    ''' </summary>
    Private Sub setup_grdList()
        With grdList
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Rows = 6
            .Cols = 1
            .Cell(1, 0).Text = "Heading"
            .Cell(2, 0).Text = "Field"
            .Cell(3, 0).Text = "Total?"
            .Cell(4, 0).Text = "Number"
            .Cell(5, 0).Text = "Width (cm)"
        End With
    End Sub

    ''' <summary>
    ''' A field clicked in grdFields becomes the next column of the list, headed with its name.
    ''' </summary>
    Private Sub grdFields_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles grdFields.Click
        Dim frow As Integer = grdFields.MouseRow()
        If frow > 0 Then
            With grdList
                .Cols = .Cols + 1
                .Cell(1, .Cols - 1).Text = grdFields.Cell(frow, 1).Text
                .Cell(2, .Cols - 1).Text = grdFields.Cell(frow, 1).Text
                .Cell(4, .Cols - 1).Text = grdFields.Cell(frow, 0).Text
            End With
        End If
    End Sub

#End Region

#Region "Document printing"

    Private Sub cmdDocPrinting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDocPrinting.Click
        clear_buttons()
        cmdDocPrinting.ForeColor = Color.White
        cmdDocPrinting.BackColor = Color.FromArgb(255, 0, 105, 255)
        TabControl1.SelectedIndex = 7
        load_documents()
        lstIDs.Items.Clear()
        sChosenIDs = "|"
    End Sub

    ''' <summary>
    ''' lstStudents lists the students of the years ticked ("Yr 7" to "Yr 14").
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, _
            CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, _
            CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        Dim i As Integer
        Dim sYears As String = "|"
        Dim dt As New DataTable
        Dim wda As New WDABase
        For Each chk As CheckBox In New CheckBox() {CheckBox1, CheckBox2, CheckBox3, CheckBox4, CheckBox5, CheckBox6, CheckBox7, CheckBox8}
            If chk.Checked Then sYears = sYears & Mid(chk.Text, 4) & "|"
        Next
        lstStudents.Items.Clear()
        ReDim lListedIDs(0)
        wda.OpenConnection()
        wda.SQL = "Select [ID], [Family name], [First names], [Yearlevel] from [Students] order by [Family name], [First names]"
        wda.InitialiseCommand()
        wda.InitialiseDataAdapter()
        wda.FillDataTable(dt)
        wda.Dispose()
        For i = 0 To dt.Rows.Count - 1
            If InStr(sYears, "|" & dt.Rows(i).Item(3).ToString & "|") > 0 Then
                lstStudents.Items.Add(dt.Rows(i).Item(1).ToString & ", " & dt.Rows(i).Item(2).ToString)
                ReDim Preserve lListedIDs(lstStudents.Items.Count - 1)
                lListedIDs(lstStudents.Items.Count - 1) = Val(dt.Rows(i).Item(0).ToString)
            End If
        Next i
        dt.Dispose()
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        Dim i As Integer
        Dim iItem As Integer
        For i = 0 To lstStudents.SelectedIndices.Count - 1
            iItem = lstStudents.SelectedIndices(i)
            If InStr(sChosenIDs, "|" & lListedIDs(iItem).ToString & "|") = 0 Then
                sChosenIDs = sChosenIDs & lListedIDs(iItem).ToString & "|"
                lstIDs.Items.Add(lstStudents.Items(iItem))
            End If
        Next i
    End Sub

    ''' <summary>
    ''' The document chosen in lstDocs, merged for each chosen student and joined into one
    ''' document, which is shown on the preview.
    ''' </summary>
    Private Sub cmdProcPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcPrint.Click
        Dim iRow As Integer
        Dim i As Integer
        Dim sIDs As String
        Dim sMerged As String

        If lstDocs.SelectedIndex < 0 Or sChosenIDs = "|" Then
            MsgBox("Please choose a document and the students first")
            Exit Sub
        End If
        ' load_documents fills lstDocs and grdDocs in the same order: item i is grid row i + 1.
        iRow = lstDocs.SelectedIndex + 1
        sDocument = ""
        sIDs = sRight(sChosenIDs, Len(sChosenIDs) - 1)
        i = InStr(sIDs, "|")
        Do While i > 0
            sMerged = merge_document(grdDocs.Cell(iRow, 3).Text, Val(sLeft(sIDs, i - 1)))
            If sDocument = "" Then
                sDocument = sMerged
            Else
                sDocument = modFI.Join(sDocument, sMerged)
            End If
            sIDs = sRight(sIDs, Len(sIDs) - i)
            i = InStr(sIDs, "|")
        Loop
        rtb2.Rtf = sDocument

        iPurpose = 0
        cpd1.PageSettings.Landscape = (Val(grdDocs.Cell(iRow, 7).Text) <> 0)
        cpd1.PageHeader.RenderText.Text = ""
        cpd1.PageFooter.RenderText.Text = ""
        cpd1.StartDoc()
        cpd1.RenderBlockText(rtb2.Text)
        cpd1.EndDoc()
        TabControl1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' The design's "{Spec.col(n)}" and "{Spec.table(n)}" placeholders replaced by Spec's sOput(n)
    ''' for student lID. The editor keeps a typed brace as "\{" or "\}" in its RTF.
    ''' </summary>
    Private Function merge_document(ByVal sText As String, ByVal lID As Long) As String
        Dim i As Integer
        Dim j As Integer
        Dim sValue As String
        Dim oSpec As New Spec
        oSpec.setID(lID)
        sText = Replace(Replace(sText, "\{Spec.", "{Spec."), ")\}", ")}")
        i = InStr(sText, "{Spec.")
        Do While i > 0
            j = InStr(i, sText, ")}")
            If j = 0 Then Exit Do
            sValue = oSpec.sOput(Val(Mid(sText, InStr(i, sText, "(") + 1)))
            sText = sLeft(sText, i - 1) & sValue & sRight(sText, Len(sText) - j - 1)
            i = InStr(i + Len(sValue), sText, "{Spec.")
        Loop
        merge_document = sText
    End Function

#End Region

#Region "Export"

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        clear_buttons()
        cmdExport.ForeColor = Color.White
        cmdExport.BackColor = Color.FromArgb(255, 0, 105, 255)
        TabControl1.SelectedIndex = 8
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If lstPrintGroup.SelectedItems.Count = 0 Then
            MsgBox("Please choose the students first")
            Exit Sub
        End If
        ' As for the CSV export: an unchanged or empty name exports nothing.
        sfg1.FileName = ".txt"
        sfg1.Filter = "txt|*.txt"
        sfg1.ShowDialog()
        If Not (sfg1.FileName = "") And Not (sfg1.FileName = ".txt") Then
            sExportfilename = sfg1.FileName
            export_details()
        End If
    End Sub

    ''' <summary>
    ''' Writes to sExportfilename the details of the students of the years or classes chosen in
    ''' lstPrintGroup: their careers details for their own year or all years up to it, and their
    ''' NZQA standards by year with the level summary and literacy and numeracy (print_nzqa).
    ''' The Students row is read by position (schema.sql).
    ''' </summary>
    Private Sub export_details()
        Dim f1 As Integer
        Dim i As Integer
        Dim iL As Integer
        Dim y As Integer
        Dim iBase As Integer
        Dim iFirst As Integer
        Dim iLast As Integer
        Dim sGroup As String
        Dim dt As DataTable
        Dim r As DataRow
        Dim wda As WDABase

        f1 = FreeFile()
        FileOpen(f1, sExportfilename, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        For i = 0 To lstPrintGroup.SelectedItems.Count - 1
            ' fill_grouplist shows an empty year or class as "Blank".
            sGroup = lstPrintGroup.SelectedItems(i).ToString
            If sGroup = "Blank" Then sGroup = ""
            wda = New WDABase
            wda.OpenConnection()
            If optByClass.Checked Then
                wda.SQL = "Select * from [Students] where '' & [Class] = ? order by [Family name], [First names]"
            Else
                wda.SQL = "Select * from [Students] where '' & [Yearlevel] = ? order by [Family name], [First names]"
            End If
            wda.InitialiseCommand()
            wda.Command.Parameters.AddWithValue("p", sGroup)
            wda.InitialiseDataAdapter()
            dt = New DataTable
            wda.FillDataTable(dt)
            wda.Dispose()
            For iL = 0 To dt.Rows.Count - 1
                r = dt.Rows(iL)
                Print(f1, "Student : " & r(2).ToString & " " & r(1).ToString & vbCrLf)
                kidprint(f1, "Year level : ", "" & r(6).ToString)
                kidprint(f1, "Class : ", "" & r(7).ToString)
                kidprint(f1, "Group : ", "" & r(150).ToString)
                kidprint(f1, "Gender : ", "" & r(8).ToString)
                kidprint(f1, "Date of birth : ", "" & r(9).ToString)
                kidprint(f1, "Ethnicity : ", "" & r(10).ToString)
                kidprint(f1, "NSID : ", "" & r(5).ToString)
                If Not optNZQADetails.Checked Then
                    ' Years 7 to 13 have blocks of nine columns from 31, year 14 from 131:
                    ' interests, skills, favourite and best subjects, qualities, values,
                    ' achievements, goals and ideas.
                    iLast = Val("" & r(6).ToString)
                    iFirst = iLast
                    If optYearAll.Checked Then iFirst = 7
                    ' no year block without a year level of 7 to 14
                    If iLast < 7 Or iLast > 14 Then iFirst = iLast + 1
                    For y = iFirst To iLast
                        If y = 14 Then iBase = 131 Else iBase = 31 + 9 * (y - 7)
                        Print(f1, vbCrLf & "Year " & y.ToString & vbCrLf)
                        kidprint(f1, "Interests : ", "" & r(iBase).ToString)
                        kidprint(f1, "Skills : ", "" & r(iBase + 1).ToString)
                        kidprint(f1, "Favourite subjects : ", "" & r(iBase + 2).ToString)
                        kidprint(f1, "Best subjects : ", "" & r(iBase + 3).ToString)
                        kidprint(f1, "Qualities : ", "" & r(iBase + 4).ToString)
                        kidprint(f1, "Values : ", "" & r(iBase + 5).ToString)
                        kidprint(f1, "Achievements : ", splitter1("" & r(iBase + 6).ToString))
                        kidprint(f1, "Goals : ", splitter2("" & r(iBase + 7).ToString))
                        kidprint(f1, "Ideas : ", "" & r(iBase + 8).ToString)
                        ' Dest7 to Dest13 are 122 to 128, Dest14 140; Yr8opts to Yr13opts 100 to
                        ' 105, Yr14opts 141.
                        If y = 14 Then
                            kidprint(f1, "Destination : ", "" & r(140).ToString)
                            kidprint(f1, "Subjects : ", splitter3("" & r(141).ToString))
                        Else
                            kidprint(f1, "Destination : ", "" & r(115 + y).ToString)
                            If y > 7 Then kidprint(f1, "Subjects : ", splitter3("" & r(92 + y).ToString))
                        End If
                    Next y
                End If
                If Not optFIDetails.Checked Then
                    Print(f1, vbCrLf & "NZQA" & vbCrLf)
                    print_nzqa(f1, "" & r(129).ToString)
                End If
                Print(f1, vbCrLf)
            Next iL
            dt.Dispose()
        Next i
        FileClose(f1)
        Label36.Text = "Exported to " & sExportfilename
    End Sub

#End Region

End Class
