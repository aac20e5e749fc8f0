Imports System.IO
''' <summary>
''' Every test starts from a new empty data folder made by new_database, but globals such as
''' bFIStudent and sUsername are shared between tests and keep their values.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_on_empty_folder_makes_database_signs_in_and_opens_again()
        ' new_database points sDbasepath at a new temporary folder and runs open_database; the
        ' asserts show that this creates fi.mdb with an admin logon whose password is admin.
        Dim sFolder As String = new_database()
        Assert.True(File.Exists(Path.Combine(sFolder, "fi.mdb")))
        Assert.True(sign_in("admin", "admin"))
        Assert.False(bFIStudent)
        read_settings()
        Dim frm As New frmFIMain
        Assert.NotNull(frm.MenuStrip1)
        frm.Dispose()
        ' The Structests count taken after the first start is the baseline, and opening again must
        ' not add steps.
        Dim iSteps As Integer = rows("Select * from [Structests]").Rows.Count
        open_database()
        Assert.Equal(iSteps, rows("Select * from [Structests]").Rows.Count)
        ' The Employers table is there and empty, and its step has no marker
        With New WDABase
            ' Deleting the create_employers row leaves the Employers table in place with no step
            ' record, yet the next open_database must bring the count back to the baseline.
            .update("DELETE * FROM [Structests] WHERE [Title] = 'create_employers'")
            .Dispose()
        End With
        open_database()
        Assert.Equal(iSteps, rows("Select * from [Structests]").Rows.Count)
    End Sub

    <Fact>
    Public Sub Sign_in_refuses_wrong_password_and_unknown_logon()
        new_database()
        Assert.False(sign_in("admin", "wrong"))
        Assert.False(sign_in("nobody", "admin"))
        Assert.False(sign_in("", ""))
    End Sub

    <Fact>
    Public Sub Student_signs_in_with_own_decoded_password()
        new_database()
        Dim sCode As String = ""
        Dim bBad As Boolean
        ' jones's password box was left empty, so the empty text is stored encoded.
        For Each sStudent() As String In {New String() {"smith", "4321"}, New String() {"jones", ""}}
            ' encode_password returns the code through sCode and sets bBad, so each insert takes
            ' the code made in its own loop pass.
            encode_password(sStudent(1), sCode, bBad)
            Dim wda As New WDABase
            wda.SQL = "INSERT INTO [Students] ([Family name],[First names],[Logon],[Password]) VALUES ('Smith','Ann',?,?)"
            wda.InitialiseCommand()
            wda.Command.Parameters.AddWithValue("a", sStudent(0))
            wda.Command.Parameters.AddWithValue("b", sCode)
            wda.OpenConnection()
            wda.Command.ExecuteNonQuery()
            wda.Dispose()
        Next
        ' An empty typed password is refused even though the stored code matches it.
        Assert.False(sign_in("jones", ""))
        Assert.False(sign_in("smith", "1234"))
        Assert.True(sign_in("smith", "4321"))
        ' A student sign-in sets bFIStudent, puts first names before family name in sUsername and
        ' leaves a positive record ID in lStudentpassed.
        Assert.True(bFIStudent)
        Assert.Equal("Ann Smith", sUsername)
        Assert.True(lStudentpassed > 0)
    End Sub

    <Fact>
    Public Sub Password_encoding_round_trips()
        Dim sCode As String = ""
        Dim bBad As Boolean
        encode_password("ab 12", sCode, bBad)
        Assert.False(bBad)
        ' The code differs from the text, yet decode_password gives the text back with its space.
        Assert.NotEqual("ab 12", sCode)
        Assert.Equal("ab 12", decode_password(sCode))
    End Sub
End Class
