' A dialog for editing a list of entries that is held as one pipe-delimited string in sList and
' persisted under the key sPurpose. setup fills the list box from sList, and Load does not call
' it, so setup must run after sList is set for stored entries to appear. Adding with Enter,
' removing with a right-click and moving with the up and down buttons each rewrite the whole
' string through save_the_entries. Closing offers to keep any text still in the box.
Imports VB = Microsoft.VisualBasic
Public Class frmFIPopup

    Public sList, sPurpose As String

    Private bSaved As Boolean

    Private Sub frmFIPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtItem.Text = ""
        txtItem.Focus()
        bSaved = False
        ' sPurpose names the list both in this caption and as the key that save_the_entries stores
        ' under.
        Label1.Text = "List of " & sPurpose & " entries"
    End Sub

    ''' <summary>
    ''' Only text followed by a "|" becomes an item, so "a|b|" gives the items a and b, while a
    ''' trailing "c" with no "|" is dropped. An empty sList leaves the box empty.
    ''' </summary>
    Sub setup()
        Dim i As Integer
        Dim s As String
        With lstItems
            .Items.Clear()
            s = sList
            i = InStr(s, "|")
            Do While i > 0
                .Items.Add(sLeft(s, i - 1))
                s = sRight(s, Len(s) - i)
                i = InStr(s, "|")
            Loop
        End With

    End Sub

    Private Sub txtItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The item is kept before save_entry clears the box, because the audit line needs it.
            Dim sItem As String = txtItem.Text
            save_entry()
            If bFIStudent Then add_to_audit(VB.Format(Today, "dd/MM/yyyy"), VB.Format(Now, "HH:mm"), sUsername, lStudentpassed.ToString, "Added new event " & sItem)
        End If
    End Sub

    ''' <summary>
    ''' Adds the typed text as it stands, stores it at once, then clears the box and returns focus
    ''' so the next entry can be typed straight away.
    ''' </summary>
    Private Sub save_entry()
        lstItems.Items.Add(txtItem.Text)
        save_the_entries()
        txtItem.Text = ""
        txtItem.Focus()
        bSaved = False
    End Sub

    ''' <summary>
    ''' Rebuilds the string from scratch with a "|" after every item, the form setup reads back.
    ''' Updating sList as well lets the caller see the current list.
    ''' </summary>
    Private Sub save_the_entries()
        Dim s As String
        Dim i As Integer
        s = ""
        For i = 0 To lstItems.Items.Count - 1
            s = s & lstItems.Items.Item(i) & "|"
        Next
        save_default(sPurpose, s)
        sList = s
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim response As Integer
        ' Text still in the box has not been added yet, so the user is asked before it is lost.
        If (txtItem.Text <> "") And Not bSaved Then
            response = MsgBox("Save the new item : " & txtItem.Text & "?", MsgBoxStyle.YesNo)
            If response = MsgBoxResult.Yes Then
                lstItems.Items.Add(txtItem.Text)
                save_the_entries()
            End If
        End If
        ' Ending the dialog hides it without disposing it, so the caller can still read sList
        ' afterwards (under Mono a Hide would leave the calling form disabled).
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub lstItems_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstItems.MouseDown
        Dim response As Integer
        ' Acts on whatever item is currently selected, and stores the shortened list at once.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lstItems.SelectedIndex > -1 Then
                response = MsgBox("Remove " & lstItems.SelectedItem & "?", MsgBoxStyle.YesNo)
                If response = MsgBoxResult.Yes Then
                    lstItems.Items.RemoveAt(lstItems.SelectedIndex)
                    save_the_entries()
                End If
            End If
        End If
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Dim s As String
        Dim i As Integer

        ' With no selection, SelectedItem compares equal to an empty string in Visual Basic, so
        ' the warning shows. At the top item, nothing happens.
        If lstItems.SelectedItem <> "" Then
            If lstItems.SelectedIndex > 0 Then
                s = lstItems.SelectedItem
                i = lstItems.SelectedIndex
                lstItems.Items.RemoveAt(i)
                ' Remove and reinsert one place higher, so index 2 becomes 1. Reselecting it lets
                ' repeated clicks keep moving the same item.
                lstItems.Items.Insert(i - 1, s)
                lstItems.SelectedIndex = i - 1
                save_the_entries()
            End If
        Else
            MsgBox("Please select an item before attempting to move it up or down the list")
        End If
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Dim s As String
        Dim i As Integer
        If lstItems.SelectedItem <> "" Then
            ' At the last item the move is skipped, because inserting at Count would go past the
            ' end.
            If lstItems.SelectedIndex < lstItems.Items.Count - 1 Then
                s = lstItems.SelectedItem
                i = lstItems.SelectedIndex
                lstItems.Items.RemoveAt(i)
                lstItems.Items.Insert(i + 1, s)
                lstItems.SelectedIndex = i + 1
                save_the_entries()
            End If
        Else
            MsgBox("Please select an item before attempting to move it up or down the list")
        End If
    End Sub

    Private Sub txtItem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItem.TextChanged

    End Sub
End Class
