''' <summary>
''' The form lets a user browse stored categories and their entries, and build a personal selection
''' in ListBox1. On load, sSource chooses the heading, and the categories are read into ListBox2
''' from a pipe-delimited setting. Clicking a category loads its entries into ListBox3 from the
''' setting keyed by the source and the category. Typing in txtcategory or txtEntry adds items,
''' which save_categories and save_entries write back in the same format. When bFIStudent is set,
''' right-click deletion of categories and entries is blocked and additions are audited.
''' </summary>
Public Class frmFISelection
    Public sSource As String
    Public sList As String
    Private iCando As Integer
    Private sHead As String

    Private Sub frmFISelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sData As String
        Dim iPos As Integer
        ' Any value of sSource other than these five leaves Label1 unchanged and sHead unset, so
        ' audit messages would then name no heading.
        If sSource = "Interests" Then
            Label1.Text = "Selection of interests"
            sHead = "Interests"
        ElseIf sSource = "Skills" Then
            Label1.Text = "Selection of skills"
            sHead = "Skills"
        ElseIf sSource = "Favourite subjects" Then
            Label1.Text = "Selection of favourite subjects"
            sHead = "Favourite subjects"
        ElseIf sSource = "Best subjects" Then
            Label1.Text = "Selection of best subjects"
            sHead = "Best subjects"
        ElseIf sSource = "Values" Then
            Label1.Text = "Selection of values"
            sHead = "Values"
        End If
        ListBox2.Items.Clear()
        ' The setting holds items that each end in "|". For "Art|Music|", InStr first finds 4 and
        ' "Art" is added, then 6 in the remaining "Music|", and the loop stops at 0. Text after
        ' the last pipe is never added.
        sData = Trim(modFI.get_default(sSource))
        If sData <> "" Then
            iPos = InStr(sData, "|")
            Do While iPos > 0
                ListBox2.Items.Add(sLeft(sData, iPos - 1))
                sData = sRight(sData, Len(sData) - iPos)

                iPos = InStr(sData, "|")
            Loop
        End If
        ListBox3.Items.Clear()
        If bFIStudent = True Then
            sStudentyear = frmFIStudents.txtYear.Text
            ' set limits for student updating if current year is not set
            iCando = Val(modFI.get_default("Student choices update " & sStudentyear))
            If iCando = 0 Then
                txtcategory.Visible = False
                txtEntry.Visible = False
                Label6.Visible = False
                Label7.Visible = False
            Else
                Label9.Visible = True
            End If
        End If
    End Sub

    Private Sub ListBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.Click
        Dim iPos As Integer
        Dim sData As String
        ListBox3.Items.Clear()
        ' A SelectedItem of Nothing compares equal to "" in Visual Basic, so a click that selects
        ' nothing just leaves ListBox3 empty.
        If ListBox2.SelectedItem <> "" Then
            ' Entries for a category are stored under the source, a space and the category name,
            ' for example "Skills Teamwork". save_entries and ListBox2_MouseDown use the same key.
            sData = modFI.get_default(sSource & " " & ListBox2.SelectedItem)
            If sData <> "" Then
                iPos = InStr(sData, "|")
                Do While iPos > 0
                    ListBox3.Items.Add(sLeft(sData, iPos - 1))
                    sData = sRight(sData, Len(sData) - iPos)

                    iPos = InStr(sData, "|")
                Loop
            End If
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hide keeps the form instance and ListBox1's contents alive, where Close would dispose of
        ' them.
        Hide()
    End Sub

    Private Sub ListBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox3.MouseDown
        Dim i As Integer
        Dim iRemove As Integer
        Dim bCheck As Boolean
        ' The clicked row comes from the pointer's height. With TopIndex 3, ItemHeight 13 and Y
        ' 30, Int(2.3) gives row 5. A click below the last item gives an index past the end and
        ' does nothing.
        i = ListBox3.TopIndex + Int(e.Y / ListBox3.ItemHeight)
        If i <= ListBox3.Items.Count - 1 Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If bFIStudent = True Then
                    Exit Sub
                End If
                iRemove = MsgBox("Do you wish to remove " & ListBox3.Items(i) & " from the list?", MsgBoxStyle.YesNo)
                If iRemove = vbYes Then
                    ListBox3.Items.RemoveAt(i)
                    ' The entries are saved under whichever category is currently selected in
                    ' ListBox2, which is the category that filled ListBox3.
                    save_entries()
                End If
            Else
                ' A left click toggles the entry selected by that click: it is added to ListBox1
                ' if absent, or removed after confirmation if already there. The counter i is
                ' reused, so the clicked row no longer matters here.
                bCheck = False
                For i = 0 To ListBox1.Items.Count - 1
                    If ListBox1.Items(i) = ListBox3.SelectedItem Then
                        bCheck = True
                        Exit For
                    End If
                Next
                If bCheck = False Then
                    ListBox1.Items.Add(ListBox3.SelectedItem)
                Else
                    iRemove = MsgBox("You've already selected " & ListBox3.SelectedItem & Chr(13) & "Do you wish to remove it from your list?", MsgBoxStyle.YesNo)
                    If iRemove = vbYes Then
                        For i = 0 To ListBox1.Items.Count - 1
                            If ListBox1.Items(i) = ListBox3.SelectedItem Then
                                ListBox1.Items.RemoveAt(i)
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub txtcategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtcategory.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim bCheck As Boolean
            Dim i As Integer
            bCheck = False
            If txtcategory.Text <> "" Then
                For i = 0 To ListBox2.Items.Count - 1
                    If ListBox2.Items(i) = txtcategory.Text Then
                        bCheck = True
                        Exit For
                    End If
                Next
                ' Matching is exact and case-sensitive. A duplicate is silently dropped and the
                ' box is still cleared.
                If bCheck = False Then
                    Dim sCategory As String = txtcategory.Text
                    ListBox2.Items.Add(txtcategory.Text)
                    txtcategory.Text = ""
                    save_categories()
                    If bFIStudent = True Then
                        ' Student additions are logged with the date, the time, the user and the
                        ' student, and the message names the heading taken from sHead.
                        modFI.add_to_audit(Format(Today, "dd/MM/yyyy"), Format(Now, "HH:mm"), sUsername, lStudentpassed.ToString, "Added new category " & sCategory & " under " & sHead)
                    End If
                End If
                txtcategory.Text = ""
                txtcategory.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The whole category list is rewritten with a pipe after every item, the format Load parses.
    ''' An empty list saves an empty string.
    ''' </summary>
    Private Sub save_categories()
        Dim sData As String
        Dim i As Integer
        sData = ""
        For i = 0 To ListBox2.Items.Count - 1
            sData = sData & ListBox2.Items(i) & "|"
        Next
        save_default(sSource, sData)
    End Sub

    Private Sub txtEntry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEntry.KeyDown
        Dim bCheck As Boolean
        Dim i As Integer
        ' The category check comes before the Enter test, so any keystroke typed with no category
        ' selected shows this message.
        If ListBox2.SelectedItem = "" Then
            MsgBox("You must first select a category")
            Exit Sub
        End If
        If e.KeyCode = Keys.Enter Then
            bCheck = False
            If txtEntry.Text <> "" Then
                For i = 0 To ListBox3.Items.Count - 1
                    If ListBox3.Items(i) = txtEntry.Text Then
                        bCheck = True
                        Exit For
                    End If
                Next
                ' The new entry joins ListBox3 and the whole list for the selected category is
                ' saved at once.
                If bCheck = False Then
                    Dim sEntry As String = txtEntry.Text
                    ListBox3.Items.Add(txtEntry.Text)
                    txtEntry.Text = ""
                    save_entries()
                    If bFIStudent = True Then
                        modFI.add_to_audit(Format(Today, "dd/MM/yyyy"), Format(Now, "HH:mm"), sUsername, lStudentpassed.ToString, "Added " & sEntry & " to " & ListBox2.SelectedItem & " under " & sHead)
                    End If
                End If
                txtEntry.Text = ""
                txtEntry.Focus()
            End If
        End If
    End Sub

    Private Sub save_entries()
        Dim sData As String
        Dim i As Integer
        sData = ""
        For i = 0 To ListBox3.Items.Count - 1
            sData = sData & ListBox3.Items(i) & "|"
        Next
        save_default(sSource & " " & ListBox2.SelectedItem, sData)
    End Sub

    Private Sub ListBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox2.MouseDown
        Dim i As Integer
        i = ListBox2.TopIndex + Int(e.Y / ListBox2.ItemHeight)
        If i <= ListBox2.Items.Count - 1 Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If bFIStudent = True Then
                    Exit Sub
                End If
                Dim iState As Integer = MsgBox("Do you wish to remove " & ListBox2.Items(i) & " from the list of categories?", MsgBoxStyle.YesNo)
                If iState = vbYes Then
                    Dim oRemoved As Object = ListBox2.Items(i)
                    ListBox2.Items.RemoveAt(i)
                    save_categories()
                    ' The removed category's entries are overwritten with a single space rather
                    ' than deleted. A space holds no pipe, so the category shows no entries if it
                    ' is added again.
                    save_default(sSource & " " & oRemoved, " ")
                End If
            End If
        End If
    End Sub

    Private Sub ListBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDown
        Dim i As Integer
        i = ListBox1.TopIndex + Int(e.Y / ListBox1.ItemHeight)
        If i <= ListBox1.Items.Count - 1 Then
            ' Removal from ListBox1 is allowed for students too. Nothing here saves ListBox1, so
            ' the change lasts only in the form.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim iState As Integer = MsgBox("Do you wish to remove " & ListBox1.Items(i) & " from the list?", MsgBoxStyle.YesNo)
                If iState = vbYes Then
                    ListBox1.Items.RemoveAt(i)
                End If
            End If
        End If
    End Sub


    Private Sub txtcategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtcategory.TextChanged

    End Sub

    Private Sub txtEntry_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.TextChanged

    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

    End Sub
End Class
