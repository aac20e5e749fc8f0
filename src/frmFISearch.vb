' Picks one student from the Students table by family-name prefix, for a caller that shows the
' form and then reads lRecid, sStudentname and sClass. Each change to the search box reruns
' look_for_them, which rebuilds vsfFound with a hidden ID column, a name column and a class
' column, numbering the first nine results 1 to 9. A row is chosen by clicking it, by typing its
' number, or with Enter when exactly one row matched. Each of these routes fills the public fields
' and hides the form, while Button1 sets lRecid to 0. Two option buttons choose whether first
' names or preferred names are shown, and the choice is stored as a default.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Public Class frmFISearch

    ''' <summary>
    ''' Chosen student's ID, read by the caller once the form hides; Button1 sets it to 0.
    ''' </summary>
    Public lRecid As Long
    ''' <summary>
    ''' Name as shown in the grid with any leading number and its space removed.
    ''' </summary>
    Public sStudentname As String
    Public sClass As String
	''' <summary>
	''' Text preloaded into the search box by Load, then cleared.
	''' </summary>
	Public sKeyin As String
    Private iShown As Integer
    ''' <summary>
    ''' 0 shows First names, any other value Preferred name.
    ''' </summary>
    Private iNum As Integer
    ''' <summary>
    ''' True while Load sets the option buttons, so their CheckedChanged handlers neither save the
    ''' default nor search.
    ''' </summary>
    Dim bSetting As Boolean

    Private Sub frmFISearch_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = Chr(13) And vsfFound.Rows = 1 Then
            e.KeyChar = Chr(0)
            lRecid = Val(vsfFound.Cell(0, 0).Text)
            sStudentname = vsfFound.Cell(0, 1).Text
            sStudentname = modFI.sRight(sStudentname, Len(sStudentname) - InStr(sStudentname, " "))
            
            sClass = vsfFound.Cell(0, 2).Text
            Me.Hide()
        Else
            
            Dim i As Integer
            i = InStr("123456789", e.KeyChar)
            ' InStr gives 1 to 9 for those digit keys and 0 for any other key, including 0; result
            ' rows run 1 to Rows-1, so with three matches Rows is 4, keys 1 to 3 pick a row and 4
            ' to 9 are ignored.
            If i < vsfFound.Rows And i > 0 Then
                lRecid = Val(vsfFound.Cell(i, 0).Text)
                sStudentname = vsfFound.Cell(i, 1).Text
                ' Rows 1 to 9 always carry the number prefix, so stripping up to the first space
                ' is done unconditionally: "3 Family, Given" has its space at 2 and length 15,
                ' leaving the right 13 characters "Family, Given".
                sStudentname = modFI.sRight(sStudentname, Len(sStudentname) - InStr(sStudentname, " "))
                sClass = vsfFound.Cell(i, 2).Text
                Me.Hide()
            End If
        End If
        
    End Sub

    Private Sub frmFISearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        vsfFound.Column(0).Width = 0
        vsfFound.Range(0, 0, vsfFound.Rows - 1, vsfFound.Cols - 1).ClearAll()
        ' Two columns are set here, but look_for_them rebuilds the grid with three on the first
        ' search.
        vsfFound.Cols = 2
        vsfFound.Column(0).Width = 0
        vsfFound.ExtendLastCol = True
        ' Val of the stored default, so an empty or non-numeric value gives 0 and first names.
        iNum = Val(get_default("Which name"))
        bSetting = True
        If iNum = 0 Then
            optName1.Checked = True
        Else
            optName2.Checked = True
        End If
        bSetting = False

        If sKeyin <> "" Then
            ' Assigning the text raises TextChanged, so the grid is filled for the preloaded
            ' letters before the form is seen.
            txtlook.Text = sKeyin
            txtlook.SelectionLength = 0
            txtlook.SelectionStart = 2
           
            sKeyin = ""
        Else
            txtlook.Text = ""
        End If
        txtlook.Focus()
        
    End Sub


    Private Sub txtlook_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtlook.KeyPress
        ' Two rows means the empty row 0 plus exactly one match, so Enter takes row 1; the digit
        ' test strips the number prefix only when one is there.
        If vsfFound.Rows = 2 Then
            If e.KeyChar = Chr(13) Then
                lRecid = Val(vsfFound.Cell(1, 0).Text)
                sStudentname = vsfFound.Cell(1, 1).Text
                If InStr("0123456789", sLeft(sStudentname, 1)) > 0 Then
                    sStudentname = modFI.sRight(sStudentname, Len(sStudentname) - InStr(sStudentname, " "))
                End If
                
                sClass = vsfFound.Cell(1, 2).Text
                
                Me.Hide()
            End If
        End If

    End Sub


    Private Sub txtlook_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtlook.TextChanged
        look_for_them()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' sClass is left unchanged.
        lRecid = 0
        sStudentname = ""
        Me.Hide()
    End Sub

    Private Sub look_for_them()

        Dim sLook As String
        Dim iLen As Integer
        Dim i As Integer
        Dim iTemp As Integer
        sLook = UCase(txtlook.Text)
        ' iLen is the typed length, so left(ucase([Family name]), iLen) compares that many leading
        ' letters, a case-insensitive prefix match: typing "ab" finds family names beginning AB.
        iLen = Len(sLook)

        vsfFound.Range(0, 0, vsfFound.Rows - 1, vsfFound.Cols - 1).ClearAll()
        ' Row 0 stays as an empty row above the results, so result n sits in row n and the digit
        ' keys map straight to rows.
        vsfFound.Rows = 1
        vsfFound.Cols = 3
        vsfFound.Column(0).Width = 0
        vsfFound.Column(1).Width = 180
        vsfFound.Column(2).Width = 70
        vsfFound.ExtendLastCol = True

        iTemp = 0

        ' Empty text skips the query and leaves only the emptied row 0.
        If sLook <> "" Then
            Dim WDA As WDABase
            WDA = New WDABase
            Try
                WDA.OpenConnection()
                ' Result columns by position: 0 ID, 1 Family name, 2 First names, 3 Preferred
                ' name, 4 Class; the code below reads them by these indexes.
                WDA.SQL = "Select [ID], [Family name], [First names], [Preferred name],[Class] from [Students] where left(ucase([Family name])," & iLen & ") = '" & twinapostrophes(sLook) & "' ORDER BY [Family name], [First names]"
                WDA.InitialiseCommand()
                WDA.InitialiseDataAdapter()
                Dim dt As DataTable = New DataTable
                WDA.FillDataTable(dt)

                If dt.Rows.Count > 0 Then
                    For i = 0 To dt.Rows.Count - 1

                        vsfFound.Rows = vsfFound.Rows + 1
                        iTemp = iTemp + 1

                        vsfFound.Cell(vsfFound.Rows - 1, 0).Text = dt.Rows(i).Item(0).ToString

                        ' Only the first nine results get a number and a space in front, matching
                        ' the digit keys 1 to 9; from the tenth on, the name is bare.
                        If iTemp < 10 Then
                            If iNum = 0 Then
                                vsfFound.Cell(vsfFound.Rows - 1, 1).Text = iTemp.ToString & " " & dt.Rows(i).Item(1) & ", " & dt.Rows(i).Item(2)
                            Else
                                vsfFound.Cell(vsfFound.Rows - 1, 1).Text = iTemp.ToString & " " & dt.Rows(i).Item(1) & ", " & dt.Rows(i).Item(3)
                            End If
                        Else
                            If iNum = 0 Then
                                vsfFound.Cell(vsfFound.Rows - 1, 1).Text = dt.Rows(i).Item(1) & ", " & dt.Rows(i).Item(2)
                            Else
                                vsfFound.Cell(vsfFound.Rows - 1, 1).Text = dt.Rows(i).Item(1) & ", " & dt.Rows(i).Item(3)
                            End If
                        End If
                        vsfFound.Cell(vsfFound.Rows - 1, 2).Text = dt.Rows(i).Item(4).ToString

                    Next

                End If
            Catch odbcExc As OleDbException
                ' Rethrown as a plain Exception with the OleDb message and inner exception; WDA is
                ' disposed by Finally either way.
                Throw New System.Exception(odbcExc.Message, odbcExc.InnerException)
            Finally
                WDA.Dispose()
            End Try

        End If
    End Sub
    Private Sub vsfFound_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles vsfFound.Click
        Dim i As Integer
        i = vsfFound.MouseRow
        ' A negative MouseRow is ignored, and so is row 0, whose empty ID cell gives Val 0.
        If i > -1 Then
            If Val(vsfFound.Cell(i, 0).Text) > 0 Then
                lRecid = Val(vsfFound.Cell(i, 0).Text)
                sStudentname = vsfFound.Cell(i, 1).Text
                sClass = vsfFound.Cell(i, 2).Text
                If InStr("0123456789", sLeft(sStudentname, 1)) > 0 Then
                    sStudentname = modFI.sRight(sStudentname, Len(sStudentname) - InStr(sStudentname, " "))
                End If

                Me.Hide()
            End If
        End If

    End Sub

    Private Sub frmFISearch_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Under Mono, hiding a modal form ends ShowDialog but leaves the other forms disabled;
        ' ending it through DialogResult enables them again.
        If Not Me.Visible And Me.Modal Then Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Saves the choice, updates iNum and reruns the search so the shown names switch at once;
    ''' optName2 does the same with 1.
    ''' </summary>
    Private Sub optName1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optName1.CheckedChanged
        If Not bSetting Then
            save_default("Which name", 0)
            iNum = 0
            look_for_them()
        End If
    End Sub


    Private Sub optName2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optName2.CheckedChanged
        If Not bSetting Then
            save_default("Which name", 1)
            iNum = 1
            look_for_them()
        End If
    End Sub
End Class
