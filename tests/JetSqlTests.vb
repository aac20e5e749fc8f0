''' <summary>The Jet SQL that the program sends, run through WDABase on the database stand-in.</summary>
Public Class JetSqlTests
    <Fact>
    Public Sub Jet_functions_operators_and_counts_work()
        new_database()
        Dim wda As New WDABase
        ' The values are written straight into the statement, so the command needs no parameters,
        ' and inserting one row makes ExecuteNonQuery return 1.
        wda.SQL = "INSERT INTO [Links] ([LinkID],[Sublink],[Description],[Link],[Submitted]) VALUES (0,'Unis','auckland university of technology','http://a',True)"
        wda.OpenConnection()
        wda.InitialiseCommand()
        Assert.Equal(1, wda.Command.ExecuteNonQuery())
        wda.Dispose()
        ' The asserts below expect update_AUT to have rewritten this row's Description and
        ' Sublink.
        update_AUT()
        ' val reads only the leading digits, so '12abc' gives 12; the where clause picks out the
        ' row inserted above.
        Dim dt As DataTable = rows("Select [Description] & ' - ' & [Sublink], ucase(left([Description], 4)), val('12abc'), format('25/12/2026', 'yyyy') from [Links] where [Submitted] = True and [Link] = 'http://a'")
        Assert.Equal("Auckland University of Technology - Universities", dt.Rows(0)(0))
        Assert.Equal("AUCK", dt.Rows(0)(1))
        Assert.Equal(12, CInt(dt.Rows(0)(2)))
        Assert.Equal("2026", dt.Rows(0)(3))
        wda = New WDABase
        ' The ? takes the value of the parameter added below by its position, not by its name.
        wda.SQL = "DELETE * FROM [Links] WHERE [Submitted] = ? and [Link] = 'http://a'"
        wda.OpenConnection()
        wda.InitialiseCommand()
        wda.Command.Parameters.AddWithValue("a", True)
        Assert.Equal(1, wda.Command.ExecuteNonQuery())
        wda.Dispose()
        wda = New WDABase
        wda.SQL = "Select * from [Links]"
        wda.OpenConnection()
        wda.InitialiseCommand()
        ' A SELECT run as a non-query changes no rows and returns -1.
        Assert.Equal(-1, wda.Command.ExecuteNonQuery())
        wda.Dispose()
    End Sub

End Class
