' Shows the student picked in the vsfStudents grid and sets up the views for that student's year.
' action_this_student reads the record number from column 0 into lStudentrec, clears and
' redisplays the student, then handles years 7 to 13. On tab 9 it calls check_import_button. On
' tabs below 7, or on tab 13, it calls the display routine for that year. When bCol1 is set,
' check_changed_data shows frmFIChangeddata modally, and on "Delete" it clears the stored changed
' data if bDeldata allows.
Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Record number of the student on screen; check_changed_data saves against it.
    ''' </summary>
    Public lStudentrec As Long
    ''' <summary>
    ''' Grid row whose column 1 image check_changed_data clears after a delete.
    ''' </summary>
    Private iStudentrow As Integer
    ''' <summary>
    ''' When bCol1 is True, action_this_student runs check_changed_data once and then resets it to
    ''' False.
    ''' </summary>
    Private bSetting, bCol1 As Boolean
    ''' <summary>
    ''' Controls the delete branch of check_changed_data; when it is False, the user gets a rights
    ''' message instead.
    ''' </summary>
    Private bDeldata As Boolean

    Friend WithEvents txtFamilyname As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents txtYear As System.Windows.Forms.TextBox
    Friend WithEvents txtPreferredname As System.Windows.Forms.TextBox
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdExport4CV As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents txtChangeddata As System.Windows.Forms.TextBox

    Private Sub action_this_student(ByVal iRow As Integer)
        clear_student()
        If bFIStudent = False Then cmdDelete.Visible = True
        cmdExport4CV.Visible = True
        cmdBack.Visible = True
        cmdNext.Visible = True

        ' Val ignores trailing text, so "123abc" gives 123, and a non-numeric cell gives 0.
        lStudentrec = CInt(Val(vsfStudents.Cell(iRow, 0).Text))
        display_student()
        Panel1.Width = PictureBox1.Width

        ' All import buttons are hidden first, so check_import_button can show only the one for
        ' the current year.
        cmdImp14opts.Visible = False
        cmdImp9opts.Visible = False
        cmdImp10opts.Visible = False
        cmdImp11opts.Visible = False
        cmdImp12opts.Visible = False
        cmdImp13opts.Visible = False

        ' The range check uses Val but Select Case compares the raw text, so "07" passes the range
        ' yet matches no case.
        If Val(txtYear.Text) > 6 And Val(txtYear.Text) < 14 Then
            If TabControl1.SelectedIndex = 9 Then
                check_import_button()
            ElseIf TabControl1.SelectedIndex < 7 Or TabControl1.SelectedIndex = 13 Then
                Select Case txtYear.Text
                    Case "7" : display7()
                    Case "8" : display8()
                    Case "9" : display9()
                    Case "10" : display10()
                    Case "11" : display11()
                    Case "12" : display12()
                    Case "13" : display13()
                End Select
            End If
            TabControl1.Refresh()
        End If

        If bCol1 = True Then
            check_changed_data()
            bCol1 = False
        End If
    End Sub

    Private Sub check_changed_data()
        ' Empty changed data skips the dialog entirely.
        If txtChangeddata.Text <> "" Then
            frmFIChangeddata.bSetting = True
            frmFIChangeddata.lblWho.Text = (txtPreferredname.Text & " " & txtFamilyname.Text)
            frmFIChangeddata.txtChanges.Text = txtChangeddata.Text
            frmFIChangeddata.sDatain = txtChangeddata.Text
            frmFIChangeddata.txtChanges.SelectionLength = 0
            frmFIChangeddata.bSetting = False
            ' ShowDialog blocks until the dialog closes, and only then is sDothis read.
            frmFIChangeddata.ShowDialog()
            If frmFIChangeddata.sDothis = "Delete" Then
                If bDeldata Then
                    ' The field is cleared before save_student is given the list that names
                    ' [Changed data].
                    sDetails(183) = ""
                    Dim dba As New WDABase
                    dba.save_student(lStudentrec, "[Family name],[Changed data]")
                    dba.Dispose()
                    vsfStudents.Cell(iStudentrow, 1).SetImage("")
                    bCol1 = False
                    txtChangeddata.Text = ""
                Else
                    MsgBox("Your rights do not allow you to delete this information")
                End If
            End If
        End If
    End Sub

    Private Sub check_import_button()
        Dim bImport As Boolean

        Select Case txtYear.Text
            Case "8" : cmdImp14opts.Visible = True
            Case "9" : cmdImp9opts.Visible = True
            Case "10" : cmdImp10opts.Visible = True
            Case "11" : cmdImp11opts.Visible = True
            Case "12" : cmdImp12opts.Visible = True
            Case "13" : cmdImp13opts.Visible = True
        End Select

        If sCMPath <> "" Then
            bImport = False
            ' All six entries must be non-empty and equal to sDetails(161); one blank or different
            ' value skips the whole import.
            If sDetails(161) <> "" And sDetails(162) <> "" And sDetails(163) <> "" And sDetails(164) <> "" And sDetails(165) <> "" And sDetails(166) <> "" Then
                If sDetails(161) = sDetails(162) AndAlso sDetails(161) = sDetails(163) AndAlso sDetails(161) = sDetails(164) AndAlso sDetails(161) = sDetails(165) AndAlso sDetails(161) = sDetails(166) Then bImport = True
            End If
            If bImport = True Then
                ' Import runs for each year from 8 to 13, whatever txtYear holds.
                import_options(8)
                import_options(9)
                import_options(10)
                import_options(11)
                import_options(12)
                import_options(13)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the year 8 view directly, without checking the student's year.
    ''' </summary>
    Private Sub cmdYear8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYear8.Click
        display8()
    End Sub
End Class
