''' <summary>
''' Shows a read-only list of changes and the person who made them, and lets the user delete, cancel
''' or print it. The caller reads sDothis and DialogResult after the form hides itself. "Delete"
''' comes with OK, and an empty string with Cancel. The caller must keep bSetting True while loading
''' txtChanges and put the same text in sDatain. Otherwise the TextChanged handler treats the load
''' as an edit and restores sDatain.
''' </summary>
Public Class frmFIChangeddata
    Public sDothis As String
    Public sDatain As String
    Public bSetting As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        sDothis = "Delete"
        Me.DialogResult = DialogResult.OK
        ' The form is hidden rather than closed, so sDothis stays readable after ShowDialog
        ' returns.
        Me.Hide()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim rpt As New C1.C1PrintDocument.C1PrintDocument
        Dim s As String = ""
        ' Printing is refused when the first 22 characters of the site name match the
        ' demonstration name.
        If modFI.sLeft(modFI.sSitename, 22) = "Selbetor Demonstration" Then
            MsgBox("You may not print from the demonstration version" & Chr(13) & "Contact Selbetor Software for further information")
            Exit Sub
        End If
        rpt.DefaultUnit = C1.C1PrintDocument.UnitTypeEnum.Inch
        rpt.PageHeader.Height = 20
        rpt.PageFooter.Height = 20
        rpt.PageHeader.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
        rpt.PageHeader.RenderText.Text = modFI.sSitename
        rpt.PageFooter.RenderText.Style.TextAlignHorz = C1.C1PrintDocument.AlignHorzEnum.Left
        rpt.PageFooter.RenderText.Style.TextAlignVert = C1.C1PrintDocument.AlignVertEnum.Center
        ' The footer shows today's date as day/month/year.
        rpt.PageFooter.RenderText.Text = "Date of printing : " & Format(Today, "dd/MM/yyyy")
        rpt.StartDoc()
        s = "The following changes have been made by " & lblWho.Text
        rpt.RenderBlockText(s)
        rpt.RenderBlockText(" ")
        rpt.RenderBlockText(" ")
        s = txtChanges.Text
        rpt.RenderBlockText(s)
        rpt.RenderBlockText(" ")
        rpt.RenderBlockText(" ")
        rpt.EndDoc()
        rpt.Print(True)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        sDothis = ""
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()

    End Sub

    Private Sub txtChanges_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtChanges.TextChanged

        ' Any change made while bSetting is False is reverted to sDatain. The flag is raised
        ' during the restore so the handler's own assignment does not show the message again.
        If Not bSetting Then
            MsgBox("You may not alter this text")
            bSetting = True
            txtChanges.Text = sDatain
            bSetting = False
        End If
        ' This runs on every change and clears any selection.
        txtChanges.SelectionLength = 0
    End Sub
End Class
