Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.IO
''' <summary>
''' The start: finds the data folder and database, makes the database from schema.sql when it is
''' missing, brings it up to date, signs the person in and shows the main window.
''' Command line: fi.exe [data folder] [kamar]. The data folder defaults to "data" beside fi.exe.
''' </summary>
Module modStart
    Public Const sDbfile As String = "fi.mdb"

    <STAThread()> _
    Public Sub Main(ByVal sArgs() As String)
        Application.EnableVisualStyles()
        sApppath = Application.StartupPath
        sDbasepath = sApppath & "\data"
        For Each sArg As String In sArgs
            If LCase(sArg) = "kamar" Then
                bKamar = True
            Else
                sDbasepath = sArg
            End If
        Next
        open_database()
        If frmFILogon.ShowDialog() <> DialogResult.OK Then Exit Sub
        read_settings()
        Application.Run(frmFIMain)
    End Sub

    Public Sub open_database()
        'make the data folder and the database when missing, then bring it up to date
        If Not Directory.Exists(sDbasepath) Then Directory.CreateDirectory(sDbasepath)
        dbname = sDbasepath & "\" & sDbfile
        If Not File.Exists(dbname) Then create_database(dbname)
        test_structure(dbname)
    End Sub

    Public Sub create_database(ByVal sFile As String)
        'a new database holds the base tables of schema.sql; test_structure adds the rest
        File.Create(sFile).Close()
        Dim cnnConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile & ";Jet OLEDB:database Password=YOUR_DB_PASSWORD;")
        cnnConnection.Open()
        Dim sSchema As String = New StreamReader(GetType(WDABase).Assembly.GetManifestResourceStream("schema.sql")).ReadToEnd()
        For Each sTemp As String In sSchema.Split(New String() {";" & vbLf, ";" & vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim sLines As String = ""
            For Each sLine As String In sTemp.Split(vbLf)
                If Not sLine.Trim.StartsWith("--") Then sLines &= sLine & " "
            Next
            If sLines.Trim.TrimEnd(";"c) <> "" Then
                Dim cmdCommand As New OleDbCommand(sLines.Trim.TrimEnd(";"c), cnnConnection)
                cmdCommand.ExecuteNonQuery()
                cmdCommand.Dispose()
            End If
        Next
        cnnConnection.Close()
        cnnConnection.Dispose()
    End Sub

    Public Function sign_in(ByVal sName As String, ByVal sPass As String) As Boolean
        'staff sign in from Users; students with their own logon and password
        Dim wda As New WDABase
        Dim dt As New DataTable
        wda.SQL = "Select * from [Users] where [Logon] = ?"
        wda.InitialiseCommand()
        wda.Command.Parameters.AddWithValue("[Logon]", sName)
        wda.FillDataTable(dt)
        wda.Dispose()
        For Each dr As DataRow In dt.Rows
            If decode_password("" & dr("Password")) = sPass Then
                sLogon = sName
                sUsername = "" & dr("Name")
                sAppuser = sUsername
                sRights = "" & dr("Rights")
                bFIStudent = False
                Return True
            End If
        Next
        Dim wda1 As New WDABase
        dt = New DataTable
        wda1.SQL = "Select * from [Students] where [Logon] = ?"
        wda1.InitialiseCommand()
        wda1.Command.Parameters.AddWithValue("[Logon]", sName)
        wda1.FillDataTable(dt)
        wda1.Dispose()
        For Each dr As DataRow In dt.Rows
            If sPass <> "" AndAlso decode_password("" & dr("Password")) = sPass Then
                sLogon = sName
                sUsername = dr("First names") & " " & dr("Family name")
                sAppuser = sUsername
                sRights = ""
                bFIStudent = True
                lStudentpassed = dr("ID")
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub read_settings()
        'the globals that the forms read
        sSitename = get_default("Site name")
        iDigits = Val(get_default("Pin digits"))
        sGatewayPath = get_default("GatewayPath")
        sCMPath = get_default("CMPath")
        sStarPath = get_default("StarPath")
        retrieve_colours()
        lButtonColour = lchosenbackcolour
        lbuttonfore = lchosenforecolour
    End Sub
End Module
