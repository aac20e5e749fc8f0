Imports C1.C1PrintDocument
''' <summary>The rules the reports rest on.</summary>
Public Class RendererTests
    <Fact>
    Public Sub New_page_started_is_raised_at_start_and_each_new_page()
        Dim oDoc As New C1PrintDocument
        Dim iPages As Integer = 0
        AddHandler oDoc.NewPageStarted, Sub(s, e) iPages += 1
        oDoc.StartDoc()
        oDoc.RenderBlockText("one")
        oDoc.NewPage()
        oDoc.RenderBlockText("two")
        oDoc.EndDoc()
        Assert.Equal(2, iPages)
        Assert.Equal("one|", page_text(oDoc, 0))
        Assert.Equal("two|", page_text(oDoc, 1))
    End Sub

    <Fact>
    Public Sub A_table_rendered_cleared_and_rendered_again_keeps_both()
        Dim oDoc As New C1PrintDocument
        Dim oTable As New RenderTable(oDoc)
        oTable.Columns.AddSome(1)
        oTable.Body.Rows.AddSome(2)
        oDoc.StartDoc()
        oTable.Body.Cell(0, 0).RenderText.Text = "a"
        oTable.Body.Cell(1, 0).RenderText.Text = "b"
        oDoc.RenderBlock(oTable)
        oTable.Body.Rows.Clear()
        oTable.Body.Rows.AddSome(1)
        oTable.Body.Cell(0, 0).RenderText.Text = "c"
        oDoc.RenderBlock(oTable)
        oDoc.EndDoc()
        Assert.Equal("a|b|c|", page_text(oDoc, 0))
    End Sub
End Class
