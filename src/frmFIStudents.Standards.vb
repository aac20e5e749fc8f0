' Shows the NZQA standards recorded for a student on a tab page. The button handler switches to
' that tab and calls display_standards. display_standards resets the grids and year list through
' setup_grdUnits, parses the packed string in sDetails(49) into grdUnits, removes duplicate rows,
' then refreshes the summary and literacy/numeracy figures. The parser and
' grdunits_removeduplicates share the grdUnits column layout (2 year, 3 code, 6 result, 8 Int/Ext,
' 9 domain), so a change to one needs the same change in the other. The handler also decides
' whether the update button is shown and builds its caption.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FlexCell
Imports C1.C1PrintDocument
Imports System.Math

Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblYeartop As System.Windows.Forms.Label
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents cmdStandards As System.Windows.Forms.Button
    Friend WithEvents grdUnits As FlexCell.Grid
    Friend WithEvents cmdNZQAUpdate As System.Windows.Forms.Button
    Friend WithEvents Label127 As System.Windows.Forms.Label
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents grdSummary As FlexCell.Grid
    Friend WithEvents grdLitNum As FlexCell.Grid
    Friend WithEvents cmbDisplay As System.Windows.Forms.ComboBox

#Region "Standards"
    ''' <summary>
    ''' Student name used in the tab heading; it is only read in this code.
    ''' </summary>
    Dim sStudentname As String
    ''' <summary>
    ''' Only the value 1 is tested; with it, or for a student whose bFIStudent flag is False, the
    ''' update button can appear.
    ''' </summary>
    Dim iStudent_MUSAC_update As Integer

    ''' <summary>
    ''' Reloads the standards tab. It shows the update button only when a source is configured (the
    ''' Kamar flag, or a CM, Star or Gateway path) and the student passes the update test below.
    ''' </summary>
    Private Sub cmdStandards_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStandards.Click
        clear_buttons()
        cmdStandards.BackColor = Color.FromArgb(&HFF0069FF)
        cmdStandards.ForeColor = Color.White
        TabControl1.SelectedTab = TabPage14
        lblYeartop.Text = "NZQA Standards taken by " & sStudentname
        Label126.Refresh()
        Label127.Refresh()
        display_standards()

        If sCMPath <> "" Or sStarPath <> "" Or sGatewayPath <> "" Or bKamar Then
            If iStudent_MUSAC_update = 1 Or bFIStudent = False Then
                cmdNZQAUpdate.Visible = True
                Dim sCaption As String = ""
                ' The caption joins configured sources with ", ". For example, bKamar set, a Star
                ' path and no Gateway path give "Update from Kamar, Star". Kamar takes precedence
                ' over the CM path, so the two never appear together.
                If bKamar Then
                    sCaption &= "Update from Kamar"
                ElseIf sCMPath <> "" Then
                    sCaption &= "Update from MUSAC"
                End If
                If sStarPath <> "" Then
                    If sCaption <> "" Then
                        sCaption &= ", "
                    End If
                    sCaption &= "Star"
                End If
                If sGatewayPath <> "" Then
                    If sCaption <> "" Then
                        sCaption &= ", "
                    End If
                    sCaption &= "Gateway"
                End If
                cmdNZQAUpdate.Text = sCaption
            Else
                cmdNZQAUpdate.Visible = False
            End If
        Else
            cmdNZQAUpdate.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Records in sDetails(49) end in "~" and their fields are separated by "|". Field k of a
    ''' record goes to column k+1, so the first field lands in column 2. Fields after the ninth are
    ''' dropped by the n &lt; 11 test. Text after the last "~" is never read, so a record without a
    ''' trailing "~" is ignored.
    ''' </summary>
    Private Sub display_standards()
        setup_grdUnits()
        With grdUnits
            Dim sUnitfull As String = sDetails(49)
            If sUnitfull <> "" Then
                Dim index As Integer
                ' Only the header row remains before parsing; each record adds one row and fills
                ' row .Rows - 1.
                .Rows = 1
                index = InStr(sUnitfull, "~")
                Do While index > 0
                    .Rows = .Rows + 1
                    Dim n As Integer = 1
                    ' Appending "|" gives the last field a separator so the inner loop reads it
                    ' too.
                    Dim sTemp As String = sLeft(sUnitfull, index - 1) & "|"
                    sUnitfull = sRight(sUnitfull, Len(sUnitfull) - index)
                    index = InStr(sTemp, "|")
                    Dim internal_external As Boolean = False
                    Do While index > 0
                        n = n + 1
                        If n < 11 Then
                            .Cell(.Rows - 1, n).Text = sLeft(sTemp, index - 1)
                            If (sLeft(sTemp, index - 1) = "I" Or sLeft(sTemp, index - 1) = "E") Then
                                If Mid(sTemp, 3, 2) = "I|" Or Mid(sTemp, 3, 2) = "E|" Then
                                    sTemp = sRight(sTemp, Len(sTemp) - 2)
                                End If
                            End If
                            ' Column 3 is shortened. A value containing a space keeps everything
                            ' up to and including the first space, so "12345 abc" becomes "12345
                            ' ". Otherwise a value ending in E loses its last three characters, so
                            ' "12345XYE" becomes "12345". Prefixing a space makes an empty value
                            ' compare as a space rather than E.
                            If n = 3 Then
                                Dim s As String = sLeft(sTemp, index - 1)
                                If InStr(s, " ") > 0 Then
                                    .Cell(.Rows - 1, n).Text = sLeft(s, InStr(s, " "))

                                Else
                                    If sRight(" " & s, 1) = "E" Then
                                        s = sLeft(s, Len(s) - 3)
                                        .Cell(.Rows - 1, n).Text = s
                                    End If
                                End If
                            End If
                        End If
                        sTemp = sRight(sTemp, Len(sTemp) - index)
                        index = InStr(sTemp, "|")
                    Loop
                    If .Cell(.Rows - 1, 8).Text = "I" Or .Cell(.Rows - 1, 8).Text = "E" Then
                        internal_external = True
                    End If
                    ' An empty Domain with text other than I or E in Int/Ext moves that text to
                    ' Domain and clears Int/Ext.
                    If Not internal_external And .Cell(.Rows - 1, 8).Text <> "" And .Cell(.Rows - 1, 9).Text = "" Then
                        .Cell(.Rows - 1, 9).Text = .Cell(.Rows - 1, 8).Text
                        .Cell(.Rows - 1, 8).Text = ""
                    End If

                    ' Looks for the next record terminator in the remaining text.
                    index = InStr(sUnitfull, "~")
                Loop
            End If
            'removes duplicate standards
            grdunits_removeduplicates()
            ' The 50 empty rows are added after duplicate removal; adding them before would
            ' collapse them, since their empty keys all match.
            .Rows = .Rows + 50
        End With
        ' Both calculations run after the grid is final, so they see the de-duplicated rows.
        update_summary()
        calculate_literacy_and_numeracy(1)
    End Sub

    ''' <summary>
    ''' Works on column 6 (Result) as a marker. Rows are tagged "Del" and removed in later sweeps,
    ''' which keeps row indices stable during the pairwise comparison.
    ''' </summary>
    Private Sub grdunits_removeduplicates()
        'remove from grdUnits any duplicated standards
        If grdUnits.Rows > 1 Then
            Dim i As Integer
            With grdUnits
                Dim j As Integer
                For i = 1 To .Rows - 1
                    ' Rows whose result is "X" are dropped outright before any duplicates are
                    ' compared.
                    If .Cell(i, 6).Text = "X" Then
                        .Cell(i, 6).Text = "Del"
                    End If
                Next
                ' Deleting from the bottom up means a removal never shifts a row that is still to
                ' be checked.
                For i = .Rows - 1 To 1 Step -1
                    If .Cell(i, 6).Text = "Del" Then
                        .RemoveItem(i)
                    End If
                Next
                For i = 1 To .Rows - 1
                    ' Rows match when the trimmed Year & Code strings are equal, so the same code
                    ' in different years is kept.
                    Dim sSt As String = Trim(.Cell(i, 2).Text & .Cell(i, 3).Text)
                    For j = i + 1 To .Rows - 1
                        If Trim(.Cell(j, 2).Text & .Cell(j, 3).Text) = sSt Or .Cell(j, 6).Text = "X" Then
                            Dim sResi As String = "" & .Cell(i, 6).Text
                            Dim sResj As String = "" & .Cell(j, 6).Text
                            ' A pair is skipped if either row is already marked. Once row i is
                            ' marked, its result reads "Del", so it is not compared again.
                            If sResi = "Del" Or sResj = "Del" Then
                            ElseIf sResi = sResj Then
                                .Cell(i, 6).Text = "Del"
                            ElseIf sResi = "" And sResj <> "" Then
                                .Cell(i, 6).Text = "Del"
                            ElseIf sResi <> "" And sResj = "" Then
                                .Cell(j, 6).Text = "Del"
                            ElseIf InStr("NAME", sResi) > InStr("NAME", sResj) Then
                                .Cell(j, 6).Text = "Del"
                            ElseIf InStr("NAME", sResi) < InStr("NAME", sResj) Then
                                .Cell(i, 6).Text = "Del"
                            End If
                        End If
                    Next
                Next
                ' Final sweep deletes the rows marked during comparison.
                For i = .Rows - 1 To 1 Step -1
                    If .Cell(i, 6).Text = "Del" Then
                        .RemoveItem(i)
                    End If
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' Resets grdUnits to 11 columns and a single header row, with columns 0 and 1 hidden by zero
    ''' width. Gives grdSummary 16 columns: levels 1 to 5 use three columns each (standards, credits
    ''' taken, credits gained) in columns 1–15. Also writes the grdLitNum captions and refills
    ''' cmbDisplay.
    ''' </summary>
    Private Sub setup_grdUnits()
        With grdUnits
            ' Contents are cleared before the column count is set, so nothing from a previous
            ' student survives.
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 11
            .AllowUserSort = True
            .Column(0).Width = 0
            .Column(1).Width = 0 'standard id
            .Column(2).Width = 50
            .Column(3).Width = 60
            .Column(4).Width = 40
            .Column(5).Width = 40
            .Column(6).Width = 40
            .Column(7).Width = 50
            .Column(8).Width = 40
            .Column(9).Width = 80
            .Column(10).Width = 100
            .Column(2).Alignment = AlignmentEnum.CenterCenter
            .Column(3).Alignment = AlignmentEnum.CenterCenter
            .Column(4).Alignment = AlignmentEnum.CenterCenter
            .Column(5).Alignment = AlignmentEnum.CenterCenter
            .Column(6).Alignment = AlignmentEnum.CenterCenter
            .Column(7).Alignment = AlignmentEnum.CenterCenter
            .Column(8).Alignment = AlignmentEnum.CenterCenter
            .ExtendLastCol = True
            .Cell(0, 1).Text = "Code hidden"
            .Cell(0, 2).Text = "Year"
            .Cell(0, 3).Text = "Code"
            .Cell(0, 4).Text = "Level"
            .Cell(0, 5).Text = "Credits"
            .Cell(0, 6).Text = "Result"
            .Cell(0, 7).Text = "Credits" & vbCr & "gained"
            .Cell(0, 7).WrapText = True
            ' AutoFit follows each wrapped header so the two-line captions fit the row height.
            .Row(0).AutoFit()
            .Cell(0, 8).Text = "Int" & vbCr & "/Ext"
            .Cell(0, 8).WrapText = True
            .Row(0).AutoFit()
            .Cell(0, 9).Text = "Domain"
            .Cell(0, 10).Text = "Title"
            .Rows = 1
        End With
        With grdSummary
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 16
            .Column(0).Width = 0
            .Column(1).Width = 60
            .Column(2).Width = 50
            .Column(3).Width = 50
            .Column(4).Width = 60
            .Column(5).Width = 50
            .Column(6).Width = 50
            .Column(7).Width = 60
            .Column(8).Width = 50
            .Column(9).Width = 50
            .Column(10).Width = 60
            .Column(11).Width = 50
            .Column(12).Width = 50
            .Column(13).Width = 60
            .Column(14).Width = 50
            .Column(15).Width = 50

            .Column(1).Alignment = AlignmentEnum.CenterCenter
            .Column(2).Alignment = AlignmentEnum.CenterCenter
            .Column(3).Alignment = AlignmentEnum.CenterCenter
            .Column(4).Alignment = AlignmentEnum.CenterCenter
            .Column(5).Alignment = AlignmentEnum.CenterCenter
            .Column(6).Alignment = AlignmentEnum.CenterCenter
            .Column(7).Alignment = AlignmentEnum.CenterCenter
            .Column(8).Alignment = AlignmentEnum.CenterCenter
            .Column(9).Alignment = AlignmentEnum.CenterCenter
            .Column(10).Alignment = AlignmentEnum.CenterCenter
            .Column(11).Alignment = AlignmentEnum.CenterCenter
            .Column(12).Alignment = AlignmentEnum.CenterCenter
            .Column(13).Alignment = AlignmentEnum.CenterCenter
            .Column(14).Alignment = AlignmentEnum.CenterCenter
            .Column(15).Alignment = AlignmentEnum.CenterCenter

            .ExtendLastCol = True

            .Cell(0, 1).Text = "Level 1" & vbCr & "Standards"
            .Cell(0, 1).WrapText = True
            .Cell(0, 2).Text = "Level 1" & vbCr & "Credits" & vbCr & "Taken"
            .Cell(0, 2).WrapText = True
            .Cell(0, 3).Text = "Level 1" & vbCr & "Credits" & vbCr & "Gained"
            .Cell(0, 3).WrapText = True
            .Cell(0, 4).Text = "Level 2" & vbCr & "Standards"
            .Cell(0, 4).WrapText = True
            .Cell(0, 5).Text = "Level 2" & vbCr & "Credits" & vbCr & "Taken"
            .Cell(0, 5).WrapText = True

            .Cell(0, 6).Text = "Level 2" & vbCr & "Credits" & vbCr & "Gained"
            .Cell(0, 6).WrapText = True
            .Cell(0, 7).Text = "Level 3" & vbCr & "Standards"
            .Cell(0, 7).WrapText = True
            .Cell(0, 8).Text = "Level 3" & vbCr & "Credits" & vbCr & "Taken"
            .Cell(0, 8).WrapText = True

            .Cell(0, 9).Text = "Level 3" & vbCr & "Credits" & vbCr & "Gained"
            .Cell(0, 9).WrapText = True
            .Cell(0, 10).Text = "Level 4" & vbCr & "Standards"
            .Cell(0, 10).WrapText = True
            .Cell(0, 11).Text = "Level 4" & vbCr & "Credits" & vbCr & "Taken"
            .Cell(0, 11).WrapText = True

            .Cell(0, 12).Text = "Level 4" & vbCr & "Credits" & vbCr & "Gained"
            .Cell(0, 12).WrapText = True
            .Cell(0, 13).Text = "Level 5" & vbCr & "Standards"
            .Cell(0, 13).WrapText = True
            .Cell(0, 14).Text = "Level 5" & vbCr & "Credits" & vbCr & "Taken"
            .Cell(0, 14).WrapText = True

            .Cell(0, 15).Text = "Level 5" & vbCr & "Credits" & vbCr & "Gained"
            .Cell(0, 15).WrapText = True

            .Row(0).AutoFit()
            ' Header plus one data row for the per-level totals.
            .Rows = 2
        End With
        With grdLitNum
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            ' Only label cells are written: columns 0 and 2, plus "Recalculate" in row 2 column 3.
            ' Columns 1 and 3 are otherwise left empty by this code.
            .Cell(0, 0).Text = "Level 1 Literacy"
            .Cell(0, 2).Text = "Level 1 Numeracy"
            .Cell(1, 0).Text = "Level 2 Reading"
            .Cell(1, 2).Text = "Level 2 Writing"
            .Cell(2, 0).Text = "UE Numeracy"
            .Cell(2, 3).Text = "Recalculate"
            .Cell(2, 2).Text = "NCEA Entry calculator"
            .Column(0).Alignment = AlignmentEnum.CenterCenter
            .Column(1).Alignment = AlignmentEnum.CenterCenter
            .Column(2).Alignment = AlignmentEnum.CenterCenter
            .Column(3).Alignment = AlignmentEnum.CenterCenter
            .Column(0).Width = 200
            .Column(1).Width = 92
            .Column(2).Width = 200
            .Column(3).Width = 92

        End With
        With cmbDisplay
            .Items.Clear()
            .Items.Add("All years")
            Dim i As Integer
            ' The list is "All years" followed by the current year and the three before it, for
            ' example Y, Y-1, Y-2, Y-3. The selection returns to "All years" on every call.
            For i = 1 To 4
                .Items.Add(Year(Today) - (i - 1))
            Next
            .Text = "All years"
        End With
    End Sub

    ''' <summary>
    ''' Gives grdHold the same 11 columns and hidden columns 0 and 1 as grdUnits, but with column 8
    ''' wider. It sets no headings or alignment and does not reset the row count.
    ''' </summary>
    Private Sub setup_grdHold()
        With grdHold
            .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
            .Cols = 11
            .AllowUserSort = True
            .Column(0).Width = 0
            .Column(1).Width = 0 'standard id
            .Column(2).Width = 50
            .Column(3).Width = 60
            .Column(4).Width = 40
            .Column(5).Width = 40
            .Column(6).Width = 40
            .Column(7).Width = 50
            .Column(8).Width = 80
            .Column(9).Width = 80
            .Column(10).Width = 80
        End With
    End Sub
#End Region
End Class
