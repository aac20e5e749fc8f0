''' <summary>The rules of the grid stand-in that the forms rest on.</summary>
Public Class GridTests
    <Fact>
    Public Sub Sort_orders_the_rows_below_row_0_and_keeps_row_0()
        Dim grd As New FlexCell.Grid
        grd.Rows = 4
        grd.Cols = 2
        grd.Cell(0, 1).Text = "Name"
        grd.Cell(1, 0).Text = "1"
        grd.Cell(1, 1).Text = "Smith"
        grd.Cell(2, 0).Text = "2"
        grd.Cell(2, 1).Text = "Brown"
        grd.Cell(3, 0).Text = "3"
        grd.Cell(3, 1).Text = "Jones"
        grd.Column(1).Sort(FlexCell.SortEnum.Ascending)
        Assert.Equal("Name|Brown|Jones|Smith", grd.Cell(0, 1).Text & "|" & grd.Cell(1, 1).Text & "|" & grd.Cell(2, 1).Text & "|" & grd.Cell(3, 1).Text)
        Assert.Equal("2|3|1", grd.Cell(1, 0).Text & "|" & grd.Cell(2, 0).Text & "|" & grd.Cell(3, 0).Text)
    End Sub

    <Fact>
    Public Sub RemoveItem_takes_out_one_row_and_moves_the_rest_up()
        Dim grd As New FlexCell.Grid
        grd.Rows = 4
        grd.Cell(2, 1).Text = "Two"
        grd.Cell(3, 1).Text = "Three"
        grd.RemoveItem(2)
        Assert.Equal(3, grd.Rows)
        Assert.Equal("Three", grd.Cell(2, 1).Text)
    End Sub

    <Fact>
    Public Sub Resizing_rows_and_cols_keeps_the_other_cells()
        Dim grd As New FlexCell.Grid
        grd.Rows = 3
        grd.Cols = 3
        grd.Cell(0, 2).Text = "Head"
        grd.Cell(2, 2).Text = "Kept"
        grd.Cell(2, 1).Text = "Kept too"
        grd.Rows = 8
        grd.Cols = 6
        Assert.Equal("Head|Kept", grd.Cell(0, 2).Text & "|" & grd.Cell(2, 2).Text)
        grd.Rows = 3
        grd.Cols = 2
        Assert.Equal("Kept too", grd.Cell(2, 1).Text)
        Assert.Equal(2, grd.Cols)
    End Sub

    <Fact>
    Public Sub Extended_last_col_fills_the_grid_but_keeps_at_least_its_width()
        Dim frm As New Windows.Forms.Form
        Dim grd As New FlexCell.Grid
        grd.Width = 200
        frm.Controls.Add(grd)
        frm.Show()
        grd.Cols = 3
        grd.ExtendLastCol = True
        grd.Column(0).Width = 0
        grd.Column(1).Width = 150
        grd.Column(2).Width = 120
        Assert.Equal(120, grd.Column(2).Width)
        grd.Column(1).Width = 20
        Assert.True(grd.Column(2).Width > 120)
        frm.Close()
    End Sub
End Class
