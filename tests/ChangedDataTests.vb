''' <summary>
''' Exercises the changed-data notice form. The helper opens the form and fills the name label and a
''' two-line change text with bSetting raised, then lowers it. The tests expect three things:
''' printing previews the site name as the page header and both lines in the body; a site name
''' containing "Demonstration" captures no document; and text typed after the fill, with bSetting
''' lowered, is put back to sDatain.
''' </summary>
Public Class ChangedDataTests
    Private Function notice() As frmFIChangeddata
        Dim frm As New frmFIChangeddata
        frm.Show()
        frm.bSetting = True
        frm.lblWho.Text = "Ann Smith"
        frm.txtChanges.Text = "New phone 555" & vbCrLf & "New email a@b.nz"
        frm.bSetting = False
        Return frm
    End Function

    <Fact>
    Public Sub Print_previews_the_school_and_both_lines()
        sSitename = "Selbetor High School"
        Dim frm = notice()
        Dim oDoc = print_and_capture(Sub() frm.Button3.PerformClick())
        Assert.Equal("Selbetor High School", oDoc.PageHeader.RenderText.Text)
        Dim sText As String = page_text(oDoc, 0)
        Assert.Contains("made by Ann Smith", sText)
        Assert.Contains("New phone 555" & vbCrLf & "New email a@b.nz", sText)
    End Sub

    <Fact>
    Public Sub Demonstration_site_may_not_print()
        sSitename = "Selbetor Demonstration School"
        Dim frm = notice()
        Assert.Null(print_and_capture(Sub() frm.Button3.PerformClick()))
    End Sub

    <Fact>
    Public Sub Typing_into_the_notice_is_undone()
        Dim frm = notice()
        frm.sDatain = "New phone 555"
        Dim tmr = answer_dialogs(System.Windows.Forms.DialogResult.OK)
        frm.txtChanges.Text = "typed"
        tmr.Dispose()
        Assert.Equal("New phone 555", frm.txtChanges.Text)
    End Sub
End Class
