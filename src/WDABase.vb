' Runs the program's reads and writes against a Jet database over OLE DB, for the Students,
' Appointments, Employers and Documents tables. A caller sets SQL and calls InitialiseCommand,
' then fills a DataTable or DataSet through an adapter, or opens the connection, runs
' ExecuteNonQuery and closes it. The save methods read values from shared arrays (sDetails,
' sAppDetails, sEdetails, sDocDetails) and build an INSERT or UPDATE from a comma-separated field
' list, binding values to '?' placeholders in the same order. After an insert, a second WDABase
' looks up the new row's ID and hands it back through the ByRef record argument.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
''' <summary>
''' Each instance holds one connection, one current command and one adapter, so it works on one
''' statement at a time. The save methods create a separate instance for their follow-up ID lookups,
''' which leaves their own Command and connection untouched.
''' </summary>
Public Class WDABase
    Implements IDisposable

    ''' <summary>
    ''' Statement text that InitialiseCommand reads when it builds a command. Changing SQL after
    ''' Command already exists has no effect until Command is set back to Nothing, which FillDataSet
    ''' and FillDataTable do in their Finally blocks.
    ''' </summary>
    Public SQL As String
    ''' <summary>
    ''' Built when the instance is created, from dbname as it stands at that moment. Each WDABase
    ''' therefore has its own connection, and later changes to dbname do not reach instances that
    ''' already exist.
    ''' </summary>
    Public Connection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=YOUR_DB_PASSWORD;")
    ''' <summary>
    ''' Created by InitialiseCommand only while it is Nothing. The fill methods dispose it and clear
    ''' it afterwards. The execute paths in the save, delete and update methods leave it set, so on
    ''' the same instance a later InitialiseCommand keeps the earlier statement and its parameters.
    ''' </summary>
    Public Command As OleDbCommand
    ''' <summary>
    ''' Recreated by every call to InitialiseDataAdapter, and cleared again after each fill.
    ''' </summary>
    Public DataAdapter As OleDbDataAdapter
    Public DataReader As OleDbDataReader

    Private disposedValue As Boolean = False

#Region " IDisposable Support "
    ''' <summary>
    ''' Public entry point for disposal. It releases the held ADO.NET objects through Dispose(True),
    ''' then tells the runtime that no finalizer work is needed for this object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Private Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Managed objects are released only when disposing is True, which is the case on the call
        ' from the public Dispose.
        If Not Me.disposedValue Then
            If disposing Then
                ' Objects are released in dependency order: reader, adapter, command, and the
                ' connection they all use last. Each field is set to Nothing afterwards, so a
                ' second Dispose call finds nothing left to release.
                If Not (DataReader Is Nothing) Then
                    DataReader.Close()
                    DataReader = Nothing
                End If

                If Not (DataAdapter Is Nothing) Then
                    DataAdapter.Dispose()
                    DataAdapter = Nothing
                End If

                If Not (Command Is Nothing) Then
                    Command.Dispose()
                    Command = Nothing
                End If

                If Not (Connection Is Nothing) Then
                    ' The connection is closed before it is disposed. OleDbConnection.Close does
                    ' nothing on a connection that is already closed, so this also works after
                    ' CloseConnection has run.
                    Connection.Close()
                    Connection.Dispose()
                    Connection = Nothing
                End If


            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Opens the instance's connection. It must be matched by CloseConnection before it is opened
    ''' again, because OleDbConnection.Open throws InvalidOperationException on a connection that is
    ''' already open.
    ''' </summary>
    Public Sub OpenConnection()
        Try
            Connection.Open()
        Catch e As OleDbException
            ' The rethrown Exception keeps the message and the caught exception's InnerException,
            ' but not the caught exception itself. Callers therefore see the plain Exception type
            ' rather than OleDbException.
            Throw New Exception(e.Message, e.InnerException)
        Catch e As System.InvalidOperationException
            ' This path covers Open being called on a connection that is already open, among other
            ' invalid states. It is rethrown the same way as the OleDb error above.
            Throw New Exception(e.Message, e.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Every error from Close is ignored. That lets the method be called from Catch and Finally
    ''' blocks without replacing the exception already in flight.
    ''' </summary>
    Public Sub CloseConnection()
        Try
            Connection.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds Command from SQL and Connection only when no command exists yet. SQL must be set
    ''' first: if it is Nothing, ToUpper throws a NullReferenceException, which the OleDbException
    ''' handler does not catch.
    ''' </summary>
    Public Sub InitialiseCommand()
        If Command Is Nothing Then
            Try
                Command = New OleDbCommand(SQL, Connection)
                ' The statement type is decided from the first word, and the trailing space is
                ' part of each test. Example: "Select * FROM [Students]" upper-cases to "SELECT *
                ' FROM ..." and becomes Text. A bare name such as "spGetAll" matches none of the
                ' four prefixes and becomes StoredProcedure.
                If Not SQL.ToUpper.StartsWith("SELECT ") And Not SQL.ToUpper.StartsWith("INSERT ") And Not SQL.ToUpper.StartsWith("UPDATE ") And Not SQL.ToUpper.StartsWith("DELETE ") Then
                    Command.CommandType = CommandType.StoredProcedure
                Else
                    Command.CommandType = System.Data.CommandType.Text
                End If
            Catch e As OleDbException
                Throw New Exception(e.Message, e.InnerException)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Command must already exist. OLE DB binds parameters by position, so Name is only a label,
    ''' and the call order must match the order of the '?' marks or procedure arguments. Size sets
    ''' the parameter's declared size.
    ''' </summary>
    Public Sub AddParameter(ByVal Name As String, ByVal Type As OleDbType, ByVal Size As Integer, ByVal Value As Object)
        Try
            Command.Parameters.Add(Name, Type, Size).Value = Value
        Catch e As OleDbException
            Throw New Exception(e.Message, e.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a fresh adapter on every call and uses the current Command as its select command. If
    ''' this is called before InitialiseCommand, SelectCommand is Nothing.
    ''' </summary>
    Public Sub InitialiseDataAdapter()
        Try
            DataAdapter = New OleDbDataAdapter
            DataAdapter.SelectCommand = Command
        Catch e As OleDbException
            Throw New Exception(e.Message, e.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the command and adapter from SQL, then loads the rows into oDataSet under TableName.
    ''' If the connection is closed, DataAdapter.Fill opens it and closes it again; if it is open,
    ''' Fill leaves it open.
    ''' </summary>
    Public Sub FillDataSet(ByRef oDataSet As DataSet, ByVal TableName As String)
        Try
            InitialiseCommand()
            InitialiseDataAdapter()
            DataAdapter.Fill(oDataSet, TableName)
        Catch e As OleDbException
            Throw New Exception(e.Message, e.InnerException)
        Finally
            ' Disposing and clearing Command and DataAdapter lets the next InitialiseCommand build
            ' a new command from whatever SQL holds by then, instead of reusing this one.
            Command.Dispose()
            Command = Nothing
            DataAdapter.Dispose()
            DataAdapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Works like FillDataSet but loads a single DataTable. Callers that open the connection first
    ''' must close it themselves, because Fill leaves an open connection open.
    ''' </summary>
    Public Sub FillDataTable(ByRef oDataTable As DataTable)
        Try
            InitialiseCommand()
            InitialiseDataAdapter()
            ' Parameters added to Command before this call stay attached, because
            ' InitialiseCommand keeps an existing command. This is how the ID lookups in the save
            ' methods pass their values.
            DataAdapter.Fill(oDataTable)
        Catch e As OleDbException
            Throw New Exception(e.Message, e.InnerException)
        Finally
            Command.Dispose()
            Command = Nothing
            DataAdapter.Dispose()
            DataAdapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Expects Command to be prepared already, through InitialiseCommand and any AddParameter
    ''' calls. It returns the count that ExecuteNonQuery reports, and the Finally block closes the
    ''' connection after the count has been taken, on success or error.
    ''' </summary>
    Public Function ExecuteStoredProcedure() As Integer
        Try
            Me.OpenConnection()
            Return Command.ExecuteNonQuery

        Catch e As OleDbException
            Throw New Exception(e.Message, e.InnerException)

        Finally
            Call Me.CloseConnection()

        End Try
    End Function

    ''' <summary>
    ''' Removes one student row by ID. Errors are reported with a message box instead of being
    ''' thrown, so the caller cannot tell whether the row was deleted.
    ''' </summary>
    Public Sub delete_student(ByVal lRec As Long)

        ' lRec is a Long, so its text contains only digits and an optional minus sign. Jet accepts
        ' the "DELETE *" form.
        SQL = "DELETE * FROM [Students] WHERE [ID] = " & lRec.ToString

        InitialiseCommand()

        Try
            OpenConnection()
            Command.ExecuteNonQuery()
            CloseConnection()

        Catch
            ' The connection is closed before the message is shown, so a failed delete leaves
            ' nothing open.
            CloseConnection()
            MsgBox("For some reason it was not possible to delete this student")

        End Try

    End Sub

    ''' <summary>
    ''' Returns one column of one student row as text, where iField is the zero-based column
    ''' position in the SELECT * result. The result is an empty string when no row has that ID, and
    ''' an index past the last column throws.
    ''' </summary>
    Public Function retrieve_student_data(ByVal lRec As Long, ByVal iField As Integer) As String
        Dim s As String = ""

        SQL = "Select * FROM [Students] WHERE [ID] = " & lRec.ToString

        ' The connection is opened before the fill, so Fill leaves it open and the explicit close
        ' at the end is needed.
        OpenConnection()

        Dim oDataTable As New DataTable
        FillDataTable(oDataTable)

        If oDataTable.Rows.Count > 0 Then
            ' ToString on a DBNull value gives an empty string, so a null column also comes back
            ' as "".
            s &= "" & oDataTable.Rows(0).Item(iField).ToString
        End If

        CloseConnection()

        Return s

    End Function

    ''' <summary>
    ''' Writes one text column of one student row. sField is placed in the statement as a column
    ''' name, so it must carry the brackets the table needs; sText is passed as a parameter.
    ''' </summary>
    Public Sub save_student_text_data(ByVal lRec As Long, ByVal sField As String, ByVal sText As String)

        Dim sFields As String

        sFields = sField & " = ?"

        ' Example: sField "[Email]" and lRec 42 give "UPDATE [Students] SET [Email] = ? WHERE [ID]
        ' = 42", with the single '?' filled by sText.
        SQL = "UPDATE [Students] SET " & sFields & " WHERE [ID] = " & lRec

        InitialiseCommand()
        ' Concatenating with "" turns a Nothing sText into an empty string, so a value is always
        ' bound.
        Command.Parameters.AddWithValue(sField, "" & sText)
        OpenConnection()

        Command.ExecuteNonQuery()

        CloseConnection()

    End Sub
    ''' <summary>
    ''' Inserts a new student when lRecid is -999 and updates an existing one otherwise. Values come
    ''' from sDetails by fixed slot, and sFieldsin names the columns to write, such as "[Family
    ''' name],[First names],[Class]". Logon and password values are generated when the "Entry
    ''' allocate" default is "True". After an insert, lRecid and sDetails(0) receive the new ID.
    ''' </summary>
    Public Sub save_student(ByRef lRecid As Long, ByVal sFieldsin As String)

        Dim c As Integer
        Dim save_new As Boolean
        Dim i As Integer
        Dim xfer_pos As Integer
        Dim q As String
        Dim sTemp As String
        Dim stofield As String
        Dim sStoFields As String
        Dim sParameters As String
        Dim sUserName As String
        Dim sPassword As String
        Dim bIsPass As Boolean
        Dim bCreatePassword As Boolean
        Dim sVal As String
        Dim oValues As New List(Of Object)
        Dim iParam As Integer

        ' Logon and password generation depends on this default being exactly the text "True". Any
        ' other value, including an empty one, turns it off.
        If "" & get_default("Entry allocate") = "True" Then
            bCreatePassword = True
        Else
            bCreatePassword = False
        End If

        Dim sPinDigits As String = "" & get_default("Pin digits")

        ' c holds the PIN length. When generation is on and "Pin digits" is empty, the length is
        ' 4. Otherwise Val parses the setting: "6" gives 6, and an empty setting with generation
        ' off gives 0.
        If bCreatePassword = True And sPinDigits = "" Then
            c = 4
        Else
            c = Val("" & get_default("Pin digits"))
        End If

        ' -999 marks a record that is not yet in the table. save_document uses the same marker,
        ' and save_appointment uses 0 instead.
        If lRecid = -999 Then

            save_new = True

            sStoFields = sFieldsin

            sUserName = ""
            sTemp = ""

            If bCreatePassword = True Then

                ' The two columns are appended only when this exact pair of names is missing. A
                ' list that already contains ",[Logon],[Password]" is left as it is, so the
                ' columns are not doubled.
                If InStr(sFieldsin, "[Logon],[Password]") = 0 Then
                    sFieldsin = sFieldsin & ",[Logon],[Password]"
                End If

                sStoFields = sFieldsin

                ' The logon is the family name in sDetails(2) without spaces, hyphens and
                ' apostrophes. For example, "O'Brien-Lee Smith" becomes "OBrienLeeSmith".
                For i = 1 To Len(sDetails(2))
                    If Mid(sDetails(2), i, 1) <> " " And Mid(sDetails(2), i, 1) <> "-" And Mid(sDetails(2), i, 1) <> "'" Then
                        sUserName = sUserName & Mid(sDetails(2), i, 1)
                    End If
                Next

                ' When the "1234" default is "True", the PIN is the first c characters of
                ' "12345678"; for example, c = 4 gives "1234". Otherwise get_pin supplies it.
                If "" & get_default("1234") = "True" Then
                    sTemp = sLeft("12345678", c)
                Else
                    sTemp = get_pin()
                End If

                sPassword = ""
                ' After this call, sPassword holds the value stored in slot 24, from which the
                ' [Logon]/[Password] cases below take their parameter values.
                Call encode_password(sTemp, sPassword, bIsPass)

                ' The logon is padded to 30 characters, cut to 30 and trimmed, which caps it at 30
                ' characters. Slots 23 and 24 are what the field loop reads for [Logon] and
                ' [Password].
                sDetails(23) = Trim(sLeft(sUserName & Space(30), 30))
                sDetails(24) = sPassword

            End If

            ' Each comma adds one "?," and moves one column name into sParameters. Example:
            ' "[A],[B],[C]" has two commas, which gives "(?,?," and then "(?,?,?)" after the
            ' closing mark, with sParameters "[A],[B],[C]".
            sVal = "("
            sParameters = ""
            xfer_pos = InStr(sStoFields, ",")
            Do While xfer_pos > 0
                sVal &= "?,"
                sParameters = sParameters & sLeft(sStoFields, xfer_pos - 1) & ","
                sStoFields = sRight(sStoFields, Len(sStoFields) - xfer_pos)
                xfer_pos = InStr(sStoFields, ",")
            Loop
            sVal &= "?)"

            ' The text left after the last comma is the final column name, and it matches the
            ' final '?'.
            sParameters = sParameters & sStoFields

            SQL = "INSERT INTO [Students] (" & sParameters & ") VALUES " & sVal

            InitialiseCommand()

            c = 0
            ' The trailing comma lets the last field be found by the same InStr test as the
            ' others.
            sFieldsin = sFieldsin & ","

            xfer_pos = InStr(sFieldsin, ",")

            ' Values are added in the same order as the column list, because OLE DB binds them by
            ' position. A column name with no Case below still gets its '?' but no value, so every
            ' listed field must appear among these cases for the insert to run.
            Do While xfer_pos > 0

                stofield = sLeft(sFieldsin, xfer_pos - 1)
                sFieldsin = sRight(sFieldsin, Len(sFieldsin) - xfer_pos)

                Select Case stofield
                    Case "[Family name]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(2), 50))
                        c = c + 1
                    Case "[First names]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(5), 50))
                        c = c + 1
                    Case "[Preferred name]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(4), 30))
                        c = c + 1
                    Case "[SMS Number]"
                        ' The SMS number goes in untrimmed here. The update branch cuts it to 10
                        ' characters.
                        Command.Parameters.AddWithValue(stofield, "" & sDetails(1))
                        c = c + 1
                    Case "[NSID]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(14), 10))
                        c = c + 1
                    Case "[Yearlevel]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(9), 2))
                        c = c + 1
                    Case "[Class]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(6), 8))
                        c = c + 1
                    Case "[Group]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(201), 8))
                        c = c + 1
                    Case "[Gender]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(10), 10))
                        c = c + 1
                    Case "[Date of Birth]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(13), 10))
                        c = c + 1
                    Case "[Ethnicity]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(11), 50))
                        c = c + 1
                    Case "[Home phone]"
                        ' Phones are padded, cut to 30 characters and trimmed, like the logon, but
                        ' double quotes are kept because choppit is not used here.
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(15) & Space(30), 30)))
                    Case "[Cell phone]"
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(16) & Space(30), 30)))
                    Case "[Email]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(17), 50))
                    Case "[Address1]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(18), 50))
                    Case "[Address2]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(19), 50))
                    Case "[Address3]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(20), 50))
                    Case "[Address4]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(21), 50))
                    Case "[Postcode]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(22), 4))
                    Case "[Logon]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(23), 30))
                    Case "[Password]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(24), 10))
                    Case "[General_Notes]"
                        ' Notes are stored at full length, without trimming or quote removal.
                        Command.Parameters.AddWithValue(stofield, "" & sDetails(51))
                    Case "[Mailto]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(25), 60))
                        c = c + 1
                    Case "[CG1Name]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(167), 50))
                        c = c + 1
                    Case "[CG1Add1]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(168), 50))
                        c = c + 1
                    Case "[CG1Add2]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(169), 50))
                        c = c + 1
                    Case "[CG1Add3]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(170), 50))
                        c = c + 1
                    Case "[CG1Add4]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(171), 50))
                        c = c + 1
                    Case "[CG1Hphone]"
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(26) & Space(30), 30)))
                        c = c + 1
                    Case "[CG1Wphone]"
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(27) & Space(30), 30)))
                        c = c + 1
                    Case "[CG1Cphone]"
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(28) & Space(30), 30)))
                        c = c + 1
                    Case "[CG1Email]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(29), 50))
                        c = c + 1
                    Case "[CG2Name]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(172), 50))
                        c = c + 1
                    Case "[CG2Add1]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(173), 50))
                        c = c + 1
                    Case "[CG2Add2]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(174), 50))
                        c = c + 1
                    Case "[CG2Add3]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(175), 50))
                        c = c + 1
                    Case "[CG2Add4]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(176), 50))
                        c = c + 1
                    Case "[CG2Hphone]"
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(30) & Space(30), 30)))
                        c = c + 1
                    Case "[CG2Wphone]"
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(31) & Space(30), 30)))
                        c = c + 1
                    Case "[CG2Cphone]"
                        Command.Parameters.AddWithValue(stofield, "" & Trim(sLeft(sDetails(32) & Space(30), 30)))
                        c = c + 1
                    Case "[CG2Email]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(33), 50))
                        c = c + 1
                    Case "[NZQA]"
                        Command.Parameters.AddWithValue(stofield, "" & sDetails(49))
                        c = c + 1
                    Case "[Medical]"
                        Command.Parameters.AddWithValue(stofield, "" & sDetails(48))
                        c = c + 1
                    Case "[CG1Relat]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(187), 30))
                        c = c + 1
                    Case "[CG2Relat]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(188), 30))
                        c = c + 1
                    Case "[Doctor]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(189), 30))
                        c = c + 1
                    Case "[Docphone]"
                        Command.Parameters.AddWithValue(stofield, "" & choppit(sDetails(190), 20))
                        c = c + 1
                    Case "[Changed]"
                        ' A new row is always marked with 1 in [Changed] when that column is
                        ' listed.
                        Command.Parameters.AddWithValue("[Changed]", 1)
                        c = c + 1
                End Select

                xfer_pos = InStr(sFieldsin, ",")
            Loop
        Else

            ' Update branch: the SET list q and the value list oValues grow together, one '?' for
            ' each value, and the WHERE value is added last.
            q = ""
            sUserName = ""
            save_new = False

            If bCreatePassword = True Then
                ' A logon is generated only when slot 23 is empty, so an existing logon is never
                ' overwritten.
                If "" & sDetails(23) = "" Then
                    ' Here the test is only for "[Logon]". When that is missing, both columns are
                    ' appended together.
                    If InStr(sFieldsin, "[Logon]") = 0 Then
                        sFieldsin = sFieldsin & ",[Logon],[Password]"
                    End If

                    For i = 1 To Len(sDetails(2))
                        If Mid(sDetails(2), i, 1) <> " " And Mid(sDetails(2), i, 1) <> "-" And Mid(sDetails(2), i, 1) <> "'" Then
                            sUserName = sUserName & Mid(sDetails(2), i, 1)
                        End If
                    Next

                    sDetails(23) = Trim(sLeft(sUserName & Space(30), 30))
                End If

                ' A password is generated only when slot 24 is empty. It always comes from
                ' get_pin, whatever the "1234" setting.
                If "" & sDetails(24) = "" Then
                    sTemp = get_pin()
                    sPassword = ""
                    Call encode_password(sTemp, sPassword, bIsPass)
                    sDetails(24) = sPassword
                End If
            End If


            sFieldsin = sFieldsin & ","

            xfer_pos = InStr(sFieldsin, ",")

            Do While xfer_pos > 0

                stofield = sLeft(sFieldsin, xfer_pos - 1)
                sFieldsin = sRight(sFieldsin, Len(sFieldsin) - xfer_pos)

                ' Unlike the insert loop, a name with no Case here adds neither a placeholder nor
                ' a value, so unknown names are skipped without upsetting the parameter order.
                Select Case stofield

                    Case "[Family name]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(2), 50))
                    Case "[First names]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(5), 50))
                    Case "[Preferred name]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(4), 30))
                    Case "[SMS Number]"
                        q = q & stofield & " = ?,"
                        ' On update the SMS number is cut to 10 characters with choppit, which
                        ' also removes double quotes.
                        oValues.Add(choppit(sDetails(1), 10))
                    Case "[NSID]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(14), 10))
                    Case "[Yearlevel]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(9), 2))
                    Case "[Class]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(6), 8))
                    Case "[Group]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(201), 8))
                    Case "[Gender]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(10), 10))
                    Case "[Date of Birth]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(13), 10))
                    Case "[Ethnicity]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(11), 50))
                    Case "[Home phone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(15), 30))
                    Case "[Cell phone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(16), 30))
                    Case "[Email]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(17), 50))
                    Case "[Address1]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(18), 50))
                    Case "[Address2]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(19), 50))
                    Case "[Address3]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(20), 50))
                    Case "[Address4]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(21), 50))
                    Case "[Postcode]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(22), 4))
                    Case "[Logon]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(23), 30))
                    Case "[Password]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(24), 10))
                    Case "[General_Notes]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(51))
                        ' Shows a notice when the notes are empty and the site name equals one
                        ' particular value. The empty notes are still written.
                        If ("" & sDetails(51) = "" And sSitename = "Zalvavio High School") Then
                            MsgBox("Recording NO general notes")
                        End If
                    Case "[Interests7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(61))
                    Case "[Skills7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(62))
                    Case "[Favsubjects7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(63))
                    Case "[Bestsubjects7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(64))
                    Case "[Qualities7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(65))
                    Case "[Values7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(66))
                    Case "[Achievements7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(67))
                    Case "[Goals7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(68))
                    Case "[Ideas7]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(69))
                    Case "[Interests8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(70))
                    Case "[Skills8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(71))
                    Case "[Favsubjects8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(72))
                    Case "[Bestsubjects8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(73))
                    Case "[Qualities8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(74))
                    Case "[Values8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(75))
                    Case "[Achievements8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(76))
                    Case "[Goals8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(77))
                    Case "[Ideas8]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(78))
                    Case "[Interests9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(79))
                    Case "[Skills9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(80))
                    Case "[Favsubjects9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(81))
                    Case "[Bestsubjects9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(82))
                    Case "[Qualities9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(83))
                    Case "[Values9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(84))
                    Case "[Achievements9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(85))
                    Case "[Goals9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(86))
                    Case "[Ideas9]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(87))
                    Case "[Interests10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(88))
                    Case "[Skills10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(89))
                    Case "[Favsubjects10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(90))
                    Case "[Bestsubjects10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(91))
                    Case "[Qualities10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(92))
                    Case "[Values10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(93))
                    Case "[Achievements10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(94))
                    Case "[Goals10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(95))
                    Case "[Ideas10]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(96))
                    Case "[Interests11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(97))
                    Case "[Skills11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(98))
                    Case "[Favsubjects11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(99))
                    Case "[Bestsubjects11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(100))
                    Case "[Qualities11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(101))
                    Case "[Values11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(102))
                    Case "[Achievements11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(103))
                    Case "[Goals11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(104))
                    Case "[Ideas11]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(105))
                    Case "[Interests12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(106))
                    Case "[Skills12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(107))
                    Case "[Favsubjects12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(108))
                    Case "[Bestsubjects12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(109))
                    Case "[Qualities12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(110))
                    Case "[Values12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(111))
                    Case "[Achievements12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(112))
                    Case "[Goals12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(113))
                    Case "[Ideas12]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(114))
                    Case "[Interests13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(115))
                    Case "[Skills13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(116))
                    Case "[Favsubjects13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(117))
                    Case "[Bestsubjects13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(118))
                    Case "[Qualities13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(119))
                    Case "[Values13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(120))
                    Case "[Achievements13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(121))
                    Case "[Goals13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(122))
                    Case "[Ideas13]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(123))
                    Case "[Interests14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(191))
                    Case "[Skills14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(192))
                    Case "[Favsubjects14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(193))
                    Case "[Bestsubjects14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(194))
                    Case "[Qualities14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(195))
                    Case "[Values14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(196))
                    Case "[Achievements14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(197))
                    Case "[Goals14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(198))
                    Case "[Ideas14]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(199))
                    Case "[Events]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(52))
                    Case "[Star]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(53))
                    Case "[Gateway]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(54))
                    Case "[Others]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(55))
                    Case "[Sensitive]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(56))
                    Case "[Yr8opts]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(161))
                    Case "[Yr9opts]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(162))
                    Case "[Yr10opts]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(163))
                    Case "[Yr11opts]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(164))
                    Case "[Yr12opts]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(165))
                    Case "[Yr13opts]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(166))
                    Case "[Yr14opts]"
                        q = q & stofield & " = ?,"
                        ' Slot numbers do not run in order across year groups: year 14 options
                        ' read slot 160, and the year 14 interests block reads slots 191 to 199.
                        ' Changes here must follow the slot layout that fills sDetails.
                        oValues.Add("" & sDetails(160))
                    Case "[Mailto]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(25), 60))
                    Case "[CG1Name]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(167), 50))
                    Case "[CG1Add1]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(168), 50))
                    Case "[CG1Add2]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(169), 50))
                    Case "[CG1Add3]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(170), 50))
                    Case "[CG1Add4]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(171), 50))
                    Case "[CG1Hphone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(26), 30))
                    Case "[CG1Wphone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(27), 30))
                    Case "[CG1Cphone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(28), 30))
                    Case "[CG1Email]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(29), 50))
                    Case "[CG2Name]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(172), 50))
                    Case "[CG2Add1]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(173), 50))
                    Case "[CG2Add2]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(174), 50))
                    Case "[CG2Add3]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(175), 50))
                    Case "[CG2Add4]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(176), 50))
                    Case "[CG2Hphone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(30), 30))
                    Case "[CG2Wphone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(31), 30))
                    Case "[CG2Cphone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(32), 30))
                    Case "[CG2Email]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(33), 50))
                    Case "[CGComments]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(177))
                    Case "[Date left]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(178), 10))
                    Case "[Destination]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(179), 100))
                    Case "[Achievements]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(180))
                    Case "[Employments]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(181))
                    Case "[Contact details]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(182))
                    Case "[Dest7]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(41), 40))
                    Case "[Dest8]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(42), 40))
                    Case "[Dest9]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(43), 40))
                    Case "[Dest10]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(44), 40))
                    Case "[Dest11]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(45), 40))
                    Case "[Dest12]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(46), 40))
                    Case "[Dest13]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(47), 40))
                    Case "[Dest14]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(200), 40))
                    Case "[NZQA]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(49))
                    Case "[Medical]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(48))
                    Case "[Changed data]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(183))
                    Case "[Experiences]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(184))
                    Case "[Photograph]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(185))
                    Case "[NCEACalc]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(186))
                    Case "[CG1Relat]"
                        q = q & stofield & " = ?,"
                        ' On update, the caregiver relationship values are written untrimmed,
                        ' while the insert cuts them to 30 characters.
                        oValues.Add("" & sDetails(187))
                    Case "[CG2Relat]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sDetails(188))
                    Case "[Doctor]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(189), 30))
                    Case "[Docphone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sDetails(190), 20))
                    Case "[StudentRight]"
                        q = q & stofield & " = ?,"
                        ' Only the first character of slot 202 is kept.
                        oValues.Add(choppit(sDetails(202), 1))
                End Select
                xfer_pos = InStr(sFieldsin, ",")
            Loop

            ' add the 'changed'
            q = q & "[Changed] = 1,"

            ' [Changed] is always appended with a comma, so this test always holds, and the SET
            ' list always has at least one assignment.
            If sRight(q, 1) = "," Then
                q = sLeft(q, Len(q) - 1)
            End If

            ' A positive lRecid selects the row by ID. Any other value that reaches here, 0 or a
            ' negative number other than -999, selects it by NSID instead.
            If lRecid > 0 Then
                SQL = "UPDATE [Students] SET " & q & " WHERE [ID] = ?"
            Else
                SQL = "UPDATE [Students] SET " & q & " WHERE [NSID] = ?"
            End If
            InitialiseCommand()
            ' The "@p" names are labels only. What matters is that the values are added in the
            ' same order as the '?' marks in q.
            For iParam = 0 To oValues.Count - 1
                Command.Parameters.AddWithValue("@p" & iParam, oValues(iParam))
            Next
            ' This value must be added after all SET values because its "?" sits in the WHERE
            ' clause at the end of the statement. The row is chosen by its ID lRecid, or, when
            ' lRecid is 0 (the imports), by NSID from sDetails(14).
            Command.Parameters.AddWithValue("[NSID]", IIf(lRecid > 0, lRecid, "" & sDetails(14)))

        End If

        ' There is no error handling here. If the open or execute fails, the exception reaches the
        ' caller, and a failed execute skips CloseConnection.
        OpenConnection()

        Command.ExecuteNonQuery()

        CloseConnection()

        ' The new ID is found by SMS Number. If several students share it, the newest row is
        ' taken; if none match, lRecid keeps -999.
        If save_new = True Then

            Dim oDr As WDABase
            Dim oDatatable As DataTable

            ' A separate instance runs the lookup, so this instance's Command, which still holds
            ' the write statement, is not disturbed.
            oDr = New WDABase

            oDr.OpenConnection()

            oDr.SQL = "Select [ID] from [Students] where [SMS Number] = ? order by [ID] desc"

            oDr.InitialiseCommand()
            oDr.Command.Parameters.AddWithValue("[SMS Number]", "" & sDetails(1))
            oDr.InitialiseDataAdapter()

            oDatatable = New DataTable

            ' FillDataTable keeps the command and its parameter but builds a new adapter,
            ' replacing the one made just above. The connection opened earlier stays open after
            ' the fill until CloseConnection below.
            oDr.FillDataTable(oDatatable)

            If oDatatable.Rows.Count > 0 Then
                ' Val returns a Double, and Option Strict Off lets it be converted to the Long
                ' lRecid without a cast. For example, ID 1532 comes back as 1532.
                lRecid = Val(oDatatable.Rows(0).Item(0))
                ' Slot 0 gets the same ID, so later saves from the same data update this row.
                sDetails(0) = lRecid.ToString
            End If

            oDr.CloseConnection()

            oDr.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Inserts an appointment when lRecid is 0 and updates it otherwise, with values from
    ''' sAppDetails. sFieldsin chooses which columns an update writes, and an empty list means the
    ''' default set below.
    ''' </summary>
    Public Sub save_appointment(ByRef lRecid As Long, ByVal sFieldsin As String)

        Dim save_new As Boolean
        Dim xfer_pos As Integer
        Dim sTemp As String
        Dim stofield As String
        Dim oValues As New List(Of Object)
        Dim iParam As Integer

        If lRecid = 0 Then

            save_new = True
            ' Seven placeholders for seven parameters. Before_complete and After_complete are
            ' written as the literal True on every new appointment.
            SQL = "INSERT INTO [Appointments] ([Student],[Student_ID],[Appointment_date],[Appointment_time],[Date_made],[Before_complete],[After_complete],[User],[Class]) VALUES (?,?,?,?,?,True,True,?,?)"
            InitialiseCommand()
            Command.Parameters.AddWithValue("[Student]", choppit(sAppDetails(3), 60))
            ' The student ID is bound as a number through Val, so empty or non-numeric text
            ' becomes 0.
            Command.Parameters.AddWithValue("[Student_ID]", Val("" & sAppDetails(4)))
            Command.Parameters.AddWithValue("[Appointment_date]", choppit(sAppDetails(1), 10))
            Command.Parameters.AddWithValue("[Appointment_time]", choppit(sAppDetails(2), 8))
            Command.Parameters.AddWithValue("[Date_made]", choppit(sAppDetails(5), 10))
            Command.Parameters.AddWithValue("[User]", "" & sAppuser)
            Command.Parameters.AddWithValue("[Class]", choppit(sAppDetails(15), 8))
        Else
            If sFieldsin = "" Then
                ' Default columns when none are given. [After_date] is not among them, so it is
                ' written only when the caller lists it.
                sFieldsin = "[Student],[Appointment_date],[Appointment_time],[Student_ID],[Date_made],[Purpose],[Notified],[Before],[Before_complete],[Details],[After],[After_complete],[Class]"
            End If

            sTemp = ""

            save_new = False

            sFieldsin = sFieldsin & ","

            xfer_pos = InStr(sFieldsin, ",")

            Do While xfer_pos > 0

                stofield = sLeft(sFieldsin, xfer_pos - 1)
                sFieldsin = sRight(sFieldsin, Len(sFieldsin) - xfer_pos)

                Select Case stofield
                    Case "[Student]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(3), 60))
                    Case "[Appointment_date]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(1), 10))
                    Case "[Appointment_time]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(2), 8))
                    Case "[Student_ID]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add("" & sAppDetails(4))
                    Case "[Date_made]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(5), 10))
                    Case "[Purpose]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(6), 40))
                    Case "[Notified]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(7), 20))
                    Case "[Before]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add("" & sAppDetails(8))
                    Case "[Before_complete]"
                        ' The two completion flags are put into the statement as literal True or
                        ' False and add no value to oValues. That keeps the list aligned with the
                        ' '?' marks. Only the exact text "True" gives True.
                        If sAppDetails(9) = "True" Then
                            sTemp = sTemp & stofield & " = True,"
                        Else
                            sTemp = sTemp & stofield & " = False,"
                        End If
                    Case "[Details]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add("" & sAppDetails(10))
                    Case "[After]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add("" & sAppDetails(11))
                    Case "[After_date]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(12), 10))
                    Case "[After_complete]"
                        If sAppDetails(13) = "True" Then
                            sTemp = sTemp & stofield & " = True,"
                        Else
                            sTemp = sTemp & stofield & " = False,"
                        End If
                    Case "[Class]"
                        sTemp = sTemp & stofield & " = ?,"
                        oValues.Add(choppit(sAppDetails(15), 8))

                End Select
                xfer_pos = InStr(sFieldsin, ",")
            Loop
            ' Drops the final comma so the SET list ends on its last assignment.
            If sRight(sTemp, 1) = "," Then
                sTemp = sLeft(sTemp, Len(sTemp) - 1)
            End If

            ' lRecid is joined into the text as a number. Only the SET values go through
            ' parameters.
            SQL = "UPDATE [Appointments] SET " & sTemp & " WHERE [ID] = " & lRecid
            InitialiseCommand()
            For iParam = 0 To oValues.Count - 1
                Command.Parameters.AddWithValue("@p" & iParam, oValues(iParam))
            Next
        End If

        OpenConnection()

        Command.ExecuteNonQuery()

        CloseConnection()

        ' After an insert, the new ID is found by student, date and time. With no ORDER BY, the
        ' first matching row is used when several match, and lRecid stays 0 when none do.
        If save_new = True Then
            Dim oDr As WDABase
            Dim oDatatable As DataTable

            oDr = New WDABase

            oDr.OpenConnection()

            oDr.SQL = "Select [ID] from [Appointments] where [Student_ID] = ? and [Appointment_date] = ? and [Appointment_time] = ?"

            oDr.InitialiseCommand()
            ' The three values are bound in the order of the three '?' marks in the lookup
            ' statement.
            oDr.Command.Parameters.AddWithValue("[Student_ID]", Val("" & sAppDetails(4)))
            oDr.Command.Parameters.AddWithValue("[Appointment_date]", "" & sAppDetails(1))
            oDr.Command.Parameters.AddWithValue("[Appointment_time]", "" & sAppDetails(2))
            oDr.InitialiseDataAdapter()

            oDatatable = New DataTable

            oDr.FillDataTable(oDatatable)

            If oDatatable.Rows.Count > 0 Then
                lRecid = Val(oDatatable.Rows(0).Item(0))
            End If

            oDr.CloseConnection()

            oDr.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Removes one appointment row by ID. Here command creation is also inside the Try, so any
    ''' failure ends in the close and the message rather than an exception.
    ''' </summary>
    Public Sub delete_appointment(ByVal lRec As Long)

        SQL = "DELETE * FROM [Appointments] WHERE [ID] = " & lRec.ToString


        Try
            InitialiseCommand()
            OpenConnection()
            Command.ExecuteNonQuery()
            CloseConnection()

        Catch
            CloseConnection()
            MsgBox("An error occured in trying to delete this appointment")

        End Try

    End Sub

    ''' <summary>
    ''' Prepares text for a column of length iLen. It pads with spaces, cuts to iLen, trims both
    ''' ends, then removes every double quote. Example: choppit("Smithson", 5) gives "Smith";
    ''' choppit(" A""B ", 50) trims to A"B and then gives "AB". Quotes are removed after the cut, so
    ''' the result can be shorter than iLen. A Nothing stext gives "".
    ''' </summary>
    Public Function choppit(ByVal stext As String, ByVal iLen As Integer) As String

        Dim spos As Integer
        ' Padding with iLen spaces first means the text is always at least iLen long before it is
        ' cut.
        Dim sReturn As String = Trim(sLeft(stext & Space(iLen), iLen))

        spos = InStr(sReturn, Chr(34))

        ' Each pass removes the first remaining double quote, and the loop ends when InStr finds
        ' none.
        Do While spos > 0
            sReturn = sLeft(sReturn, spos - 1) & sRight(sReturn, Len(sReturn) - spos)
            spos = InStr(sReturn, Chr(34))
        Loop

        choppit = sReturn

    End Function

    ''' <summary>
    ''' Inserts an employer when lRecid is -999 and updates it otherwise, with values from
    ''' sEdetails. An insert writes only the name, and the other columns are filled by later update
    ''' calls.
    ''' </summary>
    Public Sub save_employer(ByRef lRecid As Long, ByVal sFieldsin As String)

        Dim save_new As Boolean
        Dim xfer_pos As Integer
        Dim q As String
        Dim stofield As String
        Dim oValues As New List(Of Object)
        Dim iParam As Integer

        If lRecid = -999 Then
            save_new = True

            SQL = "INSERT INTO [Employers] ([Employer]) VALUES (?)"
            InitialiseCommand()
            Command.Parameters.AddWithValue("[Employer]", choppit(sEdetails(1), 50))
        Else
            q = ""
            save_new = False

            sFieldsin = sFieldsin & ","

            xfer_pos = InStr(sFieldsin, ",")

            ' Same pattern as the student update: each known column adds "name = ?," and one value
            ' in the same order, and unknown names are skipped.
            Do While xfer_pos > 0

                stofield = sLeft(sFieldsin, xfer_pos - 1)
                sFieldsin = sRight(sFieldsin, Len(sFieldsin) - xfer_pos)

                Select Case stofield
                    Case "[Employer]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(1), 50))
                    Case "[Contact]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(2), 50))
                    Case "[Address1]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(3), 50))
                    Case "[Address2]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(4), 50))
                    Case "[Address3]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(5), 50))
                    Case "[Address4]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(6), 50))
                    Case "[Phone]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(7), 30))
                    Case "[Cell]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(8), 30))
                    Case "[Email]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(9), 50))
                    Case "[Note]"
                        q = q & stofield & " = ?,"
                        oValues.Add("" & sEdetails(10))
                    Case "[Address21]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(11), 50))
                    Case "[Address22]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(12), 50))
                    Case "[Address23]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(13), 50))
                    Case "[Address24]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(14), 50))
                    Case "[Website]"
                        q = q & stofield & " = ?,"
                        oValues.Add(choppit(sEdetails(15), 80))
                End Select
                xfer_pos = InStr(sFieldsin, ",")
            Loop

            If sRight(q, 1) = "," Then
                q = sLeft(q, Len(q) - 1)
            End If

            ' lRecid is placed in the statement as a number, and only the SET values are bound as
            ' parameters.
            SQL = "UPDATE [Employers] SET " & q & " WHERE [ID] = " & lRecid

            InitialiseCommand()
            For iParam = 0 To oValues.Count - 1
                Command.Parameters.AddWithValue("@p" & iParam, oValues(iParam))
            Next
        End If

        OpenConnection()

        Command.ExecuteNonQuery()

        CloseConnection()

        ' The new employer's ID is looked up by name, without ORDER BY. If several employers share
        ' the name, the first row returned is used.
        If save_new = True Then

            Dim oDr As WDABase
            oDr = New WDABase

            oDr.OpenConnection()

            oDr.SQL = "Select [ID] from [Employers] where [Employer] = ?"

            oDr.InitialiseCommand()
            oDr.Command.Parameters.AddWithValue("[Employer]", "" & sEdetails(1))
            oDr.InitialiseDataAdapter()

            Dim oDatatable As New DataTable

            oDr.FillDataTable(oDatatable)

            If oDatatable.Rows.Count > 0 Then
                lRecid = Val("" & oDatatable.Rows(0).Item(0))
            End If

            oDr.CloseConnection()

            oDr.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Removes one employer row by ID. There is no error handling: failures reach the caller, and
    ''' an execute error skips the close.
    ''' </summary>
    Public Sub delete_employer(ByVal lRec As Long)
        SQL = "DELETE * FROM [Employers] WHERE [ID] = " & lRec.ToString
        InitialiseCommand()

        OpenConnection()
        Command.ExecuteNonQuery()
        CloseConnection()
    End Sub

    ''' <summary>
    ''' Inserts a document when lIRec is -999 and updates it otherwise, with values from
    ''' sDocDetails. On update, the row is chosen by sDocDetails(0), not by lIRec, which only
    ''' decides between insert and update.
    ''' </summary>
    Public Sub save_document(ByRef lIRec As Long, ByVal sFieldsin As String)

        Dim c As Integer
        Dim save_new As Boolean
        Dim xfer_pos As Integer
        Dim stofield As String
        Dim q As String = ""
        Dim sFields As String
        Dim sVal As String
        Dim oValues As New List(Of Object)
        Dim iParam As Integer

        If lIRec = -999 Then

            save_new = True

            sFields = sFieldsin

            ' An empty field list means all seven standard columns, with seven matching
            ' placeholders.
            If sFields = "" Then
                q = "[Title],[Type],[Contents],[Logo],[Position],[Size],[Format]"
                sVal = "(?,?,?,?,?,?,?)"
            Else

                ' Splits the list as the student insert does. Example: "[Title],[Contents]" gives
                ' q "[Title],[Contents]" and "(?,?)".
                sVal = "("
                q = ""
                xfer_pos = InStr(sFields, ",")
                Do While xfer_pos > 0

                    sVal &= "?,"
                    q = q & sLeft(sFields, xfer_pos - 1) & ","
                    sFields = sRight(sFields, Len(sFields) - xfer_pos)
                    xfer_pos = InStr(sFields, ",")
                Loop

                sVal &= "?)"
                q = q & sFields
            End If

            SQL = "INSERT INTO [Documents] (" & q & ") VALUES " & sVal

            InitialiseCommand()

            c = 0

            ' q now holds the column list. It gets a trailing comma and is consumed here to add
            ' the parameter values in column order.
            q = q & ","

            xfer_pos = InStr(q, ",")

            Do While xfer_pos > 0

                stofield = sLeft(q, xfer_pos - 1)
                q = sRight(q, Len(q) - xfer_pos)

                Select Case stofield
                    Case "[ID]"
                        ' [ID] and [Format] are bound as numbers through Val, and the other
                        ' columns as text.
                        Command.Parameters.AddWithValue(stofield, Val("" & sDocDetails(0)))
                    Case "[Title]"
                        Command.Parameters.AddWithValue(stofield, choppit("" & sDocDetails(1), 50))
                    Case "[Type]"
                        Command.Parameters.AddWithValue(stofield, choppit("" & sDocDetails(2), 12))
                    Case "[Contents]"
                        Command.Parameters.AddWithValue(stofield, "" & sDocDetails(3))
                    Case "[Logo]"
                        Command.Parameters.AddWithValue(stofield, choppit("" & sDocDetails(4), 60))
                    Case "[Position]"
                        Command.Parameters.AddWithValue(stofield, choppit("" & sDocDetails(5), 5))
                    Case "[Size]"
                        Command.Parameters.AddWithValue(stofield, choppit("" & sDocDetails(6), 5))
                    Case "[Format]"
                        Command.Parameters.AddWithValue(stofield, Val("" & sDocDetails(7)))
                End Select

                xfer_pos = InStr(q, ",")
            Loop


        Else
            ' Update branch: sFields gathers "column = ?," pairs, and oValues gathers the values
            ' in the same order.
            sFields = ""
            q = ""
            save_new = False

            q = sFieldsin & ","

            xfer_pos = InStr(q, ",")

            Do While xfer_pos > 0
                stofield = sLeft(q, xfer_pos - 1)
                q = sRight(q, Len(q) - xfer_pos)

                Select Case stofield
                    Case "[ID]"
                        sFields = sFields & stofield & " = ?,"
                        oValues.Add(Val("" & sDocDetails(0)))
                    Case "[Title]"
                        sFields = sFields & stofield & " = ?,"
                        oValues.Add(choppit(sDocDetails(1), 50))
                    Case "[Type]"
                        sFields = sFields & stofield & " = ?,"
                        ' On update, [Type] and [Logo] are written at full length, while the
                        ' insert cuts them to 12 and 60 characters.
                        oValues.Add("" & sDocDetails(2))
                    Case "[Contents]"
                        sFields = sFields & stofield & " = ?,"
                        oValues.Add("" & sDocDetails(3))
                    Case "[Logo]"
                        sFields = sFields & stofield & " = ?,"
                        oValues.Add("" & sDocDetails(4))
                    Case "[Position]"
                        sFields = sFields & stofield & " = ?,"
                        oValues.Add(choppit(sDocDetails(5), 5))
                    Case "[Size]"
                        sFields = sFields & stofield & " = ?,"
                        oValues.Add(choppit(sDocDetails(6), 5))
                    Case "[Format]"
                        sFields = sFields & stofield & " = ?,"
                        oValues.Add(Val("" & sDocDetails(7)))
                End Select

                xfer_pos = InStr(q, ",")
            Loop

            If sRight(sFields, 1) = "," Then
                sFields = sLeft(sFields, Len(sFields) - 1)
            End If


            ' The WHERE placeholder comes last, so its value must be added after all the SET
            ' values.
            SQL = "UPDATE [Documents] SET " & sFields & " WHERE [ID] = ?"

            InitialiseCommand()
            For iParam = 0 To oValues.Count - 1
                Command.Parameters.AddWithValue("@p" & iParam, oValues(iParam))
            Next
            ' The row is chosen by the numeric value of sDocDetails(0).
            Command.Parameters.AddWithValue("[ID]", Val("" & sDocDetails(0)))
        End If

        OpenConnection()

        Command.ExecuteNonQuery()

        CloseConnection()

        If save_new = True Then

            Dim oDr As WDABase
            oDr = New WDABase

            oDr.OpenConnection()

            ' Jet's & turns a Null title into an empty string, so a document with no title can
            ' still match "". Ordering by ID descending picks the newest row with that title.
            oDr.SQL = "Select [ID] from [Documents] where '' & [Title] = ? order by ID DESC"

            oDr.InitialiseCommand()
            oDr.Command.Parameters.AddWithValue("[Title]", "" & sDocDetails(1))
            oDr.InitialiseDataAdapter()

            Dim oDt As New DataTable

            oDr.FillDataTable(oDt)

            If oDt.Rows.Count > 0 Then
                lIRec = Val(oDt.Rows(0).Item(0))
                ' Slot 0 gets the new ID, so the next save of this document goes down the update
                ' branch by ID.
                sDocDetails(0) = lIRec.ToString
            End If

            oDr.CloseConnection()

            oDr.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Runs any statement text as given. Text that does not begin with SELECT, INSERT, UPDATE or
    ''' DELETE and a space runs as a stored procedure. A second call on the same instance reuses the
    ''' first Command, because it is not cleared afterwards.
    ''' </summary>
    Public Sub update(ByVal sSql As String)
        SQL = sSql
        InitialiseCommand()
        OpenConnection()
        Command.ExecuteNonQuery()
        CloseConnection()
    End Sub


End Class
