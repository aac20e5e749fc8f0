Imports System.Data.OleDb
Imports System.Drawing.Color
Imports System.IO
Imports Microsoft.Win32

Partial Module modFI 'this contains a whole heap of useful functions
    ''' <summary>
    ''' Public fields in a module are shared process-wide state that any form or routine can read or
    ''' overwrite without qualification, so a value set here by one caller is seen by every later
    ''' caller until it is changed again.
    ''' </summary>
    Public sSitename As String
    Public sApppath As String
    Public sDbasepath As String
    Public sYear As String
    ''' <summary>
    ''' Used by the routines below as the Jet Data Source for the connections they open directly;
    ''' test_structure temporarily points it at another file and puts the previous value back when
    ''' it finishes.
    ''' </summary>
    Public dbname As String
    Public sDefault_year As String
    Public bFirst_entry As Boolean
    Public sLogon As String
    Public sUsername As String
    Public lteacherID As Long
    Public fiopen As Integer 'if set to 1 show students, if 2 logon_restricted is shown
    Public bKamar As Boolean 'set to true if run with kamar option
    Public sCMPath As String
    Public sStarPath As String
    Public sGatewayPath As String
    Public lPalettecolour As Integer
    ''' <summary>
    ''' Filled by retrieve_colours from the per-logon defaults, with built-in fallbacks when nothing
    ''' is stored.
    ''' </summary>
    Public lchosenbackcolour As Color
    Public lchosenforecolour As Color
    Public sAppointments(,) As Object
    Public iAppointments As Integer
    Public sRights As String
    Public lButtonColour As Color
    Public lbuttonfore As Color
    Public bFIStudent As Boolean
    Public lMainsizex As Long
    Public lMainsizey As Long
    Public lStudentpassed As Long
    Public ValtxtYear As Integer
    Public iDigits As Integer
    Public bFromAppointments As Boolean
    Public sAppuser As String
    Public sMUSACSQL As String
    Public MUSACConnection As OleDbConnection
    Public MUSACCommand As System.Data.OleDb.OleDbCommand
    Public MUSACDataAdapter As System.Data.OleDb.OleDbDataAdapter
    Public sMainfile As String
    Public sSQL2 As String
    Public MUSACConnection2 As OleDbConnection
    Public MUSACCommand2 As System.Data.OleDb.OleDbCommand
    Public MUSACDataAdapter2 As System.Data.OleDb.OleDbDataAdapter
    Public sMainfile2 As String
    Public sAlarmadvance As String
    Public sStudentyear As String
    Public sRTFs() As String
    Public iRtfcount As Integer
    Public printbits As Long
    ''' <summary>
    ''' VB array declarations give the upper bound, so sDetails and sStudentfields each hold 203
    ''' slots numbered 0 to 202.
    ''' </summary>
    Public sDetails(202) As String 'used for quick and dirty passing of lots of variables
    Public sStudentfields(202) As String
    Public sEdetails(15) As String 'employers
    ''' <summary>
    ''' Equals the upper bound of sEdetails, so a loop from 0 to this value visits every employer
    ''' slot.
    ''' </summary>
    Public iEmployerfields As Integer = 15
    Public sAppDetails(16) As String 'appointments
    ''' <summary>
    ''' Equals the upper bound of sAppDetails, so a loop from 0 to this value visits every
    ''' appointment slot.
    ''' </summary>
    Public iAppointmentfields As Integer = 16
    Public sDocDetails(10) As String 'documents
    Public sExpDetails(11) As String 'experiences
    ''' <summary>
    ''' Returns the last iLen characters without raising on short input: a zero or negative length
    ''' gives "", and a string no longer than iLen comes back whole, e.g. sRight("Hello", 3) takes
    ''' Mid from position 5 - 3 + 1 = 3 and gives "llo". Len(Nothing) is 0, so a Nothing input with
    ''' a positive length is returned as Nothing.
    ''' </summary>
    Public Function sRight(ByVal sTemp As String, ByVal iLen As Integer) As String
        If iLen <= 0 Then
            sRight = ""
        Else
            If Len(sTemp) <= iLen Then
                sRight = sTemp
            Else
                sRight = Mid(sTemp, Len(sTemp) - iLen + 1, iLen)
            End If
        End If
    End Function
    ''' <summary>
    ''' Mirror of sRight for the start of the string: sLeft("Hello", 2) gives "He", sLeft("Hi", 5)
    ''' gives "Hi", and iLen &lt;= 0 gives "".
    ''' </summary>
    Public Function sLeft(ByVal sTemp As String, ByVal iLen As Integer) As String
        If iLen <= 0 Then
            sLeft = ""
        Else
            If Len(sTemp) <= iLen Then
                sLeft = sTemp
            Else
                sLeft = Mid(sTemp, 1, iLen)
            End If
        End If
    End Function
    ''' <summary>
    ''' Reverses a character-by-character encoding of at most 10 characters. Each non-space
    ''' character has its low 8 bits inverted and reversed in order, and 3 times its 1-based
    ''' position is then subtracted. For example 'A' (65, binary 01000001) in position 1 becomes
    ''' 01111101 = 125, and 125 - 3 = 122, which is 'z'.
    ''' </summary>
    Public Function decode_password(ByVal passin As String) As String
        Dim testval, smallval, bit, i, j, n, w As Integer
        Dim newnum As String 'password in modified form
        Dim builtpass As String 'character by character final form of password
        n = Len(passin)
        ' Only the first 10 characters are decoded; anything beyond them is ignored.
        If n > 10 Then n = 10
        Dim lenofpass As Integer
        Dim smallstr As String
        Dim nextbit As Integer
        builtpass = ""
        For lenofpass = 1 To n
            smallval = Asc(Mid(passin, lenofpass, 1))
            ' A space is copied straight through and its bits are not transformed, but lenofpass
            ' still advances, so the positional shift for later characters still counts the
            ' space's position.
            If smallval = 32 Then
                builtpass = builtpass & " " : GoTo forhere
            End If
            smallstr = ""
            bit = 1
            ' Builds an 8-character string one bit at a time, starting with the least significant
            ' bit and writing each bit inverted (1 - bit). The string therefore holds the byte's
            ' bits inverted and in reverse order, and only the low 8 bits of the character code
            ' take part.
            Do
                w = smallval \ 2
                nextbit = 1 - (smallval - (2 * w))
                ' Str puts a leading space before a non-negative number, so the trims leave just
                ' the single digit "0" or "1".
                smallstr = smallstr & RTrim(LTrim(Str(nextbit)))
                smallval = w
                bit += 1
            Loop Until bit > 8
            'the smallstr has now been converted into binary
            'turn back into ascii
            testval = 0
            ' Reads the bit string back with the first character weighted 128 and the last
            ' weighted 1, which completes the bit reversal begun in the loop above.
            For bit = 1 To 8
                testval = testval + Val(Mid(smallstr, bit, 1)) * (2 ^ (8 - bit))
            Next bit
            ' The subtraction undoes a shift that grows with position: position 1 takes off 3,
            ' position 2 takes off 6, and so on.
            builtpass = builtpass & Chr(testval - (3 * lenofpass))
forhere:
        Next lenofpass
        'replace the underscores with spaces
        For i = 1 To 10
            ' Underscores are turned into spaces only within the first 10 characters, which covers
            ' the whole decoded string because it is capped at 10. Trim then strips leading and
            ' trailing spaces, including any that came from underscores.
            If Mid(builtpass, i, 1) = "_" Then Mid(builtpass, i, 1) = " "
        Next
        decode_password = Trim(builtpass)
    End Function
    ''' <summary>
    ''' Runs a fixed list of schema and data patches against the file named by dname, each one at
    ''' most once. Every patch is guarded by check_done and, once it returns without an exception,
    ''' recorded by add_check under the same title. A patch that throws is never recorded, so it is
    ''' attempted again on the next call. The order matters, since later patches can rely on columns
    ''' and tables created by earlier ones.
    ''' </summary>
    Public Sub test_structure(ByVal dname As String)
        'use this to test db structure and fix any missing fields
        Dim currobase As String = dbname
        dbname = dname
        ' Must run first, because check_done and add_check read and write the Structests table
        ' this call creates when it is absent.
        test_for_structests_table()
        If Not check_done("add_chars_to_emails") Then
            add_chars_to_emails()
            add_check("add_chars_to_emails")
        End If
        If Not check_done("add_year14_fields") Then
            add_year14_fields()
            add_check("add_year14_fields")
        End If
        If Not check_done("Update_AUT") Then
            update_AUT()
            add_check("Update_AUT")
        End If
        If Not check_done("add_year_defaults") Then
            add_year_defaults()
            add_check("add_year_defaults")
        End If
        If Not check_done("resize_dest") Then
            resize_dest()
            add_check("resize_dest")
        End If
        If Not check_done("resize_logon") Then
            resize_logon()
            add_check("resize_logon")
        End If
        If Not check_done("create_employers") Then
            create_employers()
            add_check("create_employers")
        End If
        If Not check_done("create_experiences") Then
            create_experiences()
            add_check("create_experiences")
        End If
        If Not check_done("create_standards") Then
            create_standards()
            add_check("create_standards")
        End If
        If Not check_done("add_data_changed") Then
            add_data_changed()
            add_check("add_data_changed")
        End If
        If Not check_done("add_personal_qualities") Then
            add_personal_qualities()
            add_check("add_personal_qualities")
        End If
        If Not check_done("add_experiences") Then
            add_experiences()
            add_check("add_experiences")
        End If
        If Not check_done("create_messages") Then
            create_messages()
            add_check("create_messages")
        End If
        If Not check_done("add_new_links") Then
            add_new_links()
            add_check("add_new_links")
        End If
        If Not check_done("add_appointments_class") Then
            add_appointments_class()
            add_check("add_appointments_class")
        End If
        If Not check_done("add_UDLists") Then
            add_UDLists()
            add_check("add_UDLists")
        End If
        If Not check_done("add_photograph") Then
            add_photograph()
            add_check("add_photograph")
        End If
        If Not check_done("add_intext") Then
            add_intext()
            add_check("add_intext")
        End If
        If Not check_done("add_NCEA_link") Then
            add_NCEA_link()
            add_check("add_NCEA_link")
        End If
        If Not check_done("add_NCEA_Calc") Then
            add_NCEA_Calc()
            add_check("add_NCEA_Calc")
        End If
        If Not check_done("alter_agri_link") Then
            alter_agri_link()
            add_check("alter_agri_link")
        End If
        If Not check_done("create_documents") Then
            create_documents()
            add_check("create_documents")
        End If
        If Not check_done("add_caregiver_relationships") Then
            add_caregiver_relationships()
            add_check("add_caregiver_relationships")
        End If
        If Not check_done("add_password") Then
            add_password()
            add_check("add_password")
        End If
        If Not check_done("check_experiences") Then
            check_experiences()
            add_check("check_experiences")
        End If
        If Not check_done("add_group") Then
            add_group()
            add_check("add_group")
        End If
        ' Kept as the final patch, after every earlier patch has been applied and recorded.
        If Not check_done("add_sRight") Then 'leave this last
            add_sRight()
            add_check("add_sRight")
        End If
        ' Runs on every call, not only once, because it is not guarded by a check title.
        remove_blank_students()
        dbname = currobase
    End Sub
    ''' <summary>
    ''' Makes sure the Structests table that records applied patches exists. The probe asks for rows
    ''' with ID 999, the ID that add_check stores for every patch. If no such row is found or the
    ''' query fails, a CREATE TABLE is attempted, and any failure there is swallowed. An existing
    ''' but empty table therefore just produces a silently failed CREATE.
    ''' </summary>
    Public Sub test_for_structests_table()
        Dim bCreatetable As Boolean
        Dim wda As New WDABase
        bCreatetable = False
        Try
            wda.OpenConnection()
            wda.SQL = "Select * from [Structests] where [ID] = 999"
            wda.InitialiseCommand()
            wda.InitialiseDataAdapter()
            Dim dt As New DataTable
            wda.FillDataTable(dt)
            If dt.Rows.Count = 0 Then
                bCreatetable = True
            End If
            wda.Dispose()
        Catch
            wda.Dispose()
            bCreatetable = True
        End Try
        If bCreatetable Then
            Try
                Dim cmdCommand As OleDbCommand
                Dim cnnConnection As OleDbConnection
                Dim sTemp As String
                sTemp = "CREATE TABLE Structests (ID int NOT NULL,Title nvarchar(50))"
                cnnConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=DB_PASSWORD_PLACEHOLDER;")
                cnnConnection.Open()
                cmdCommand = New OleDbCommand(sTemp, cnnConnection)
                cmdCommand.ExecuteNonQuery()
                cmdCommand.Dispose()
                cnnConnection.Close()
                cnnConnection.Dispose()
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Widens the caregiver name, address and email columns to 50 characters and Class to 8, then
    ''' adds a Medical memo column. There is no error handling, so if any statement fails (for
    ''' example, Medical already exists) the exception reaches test_structure, the patch is not
    ''' recorded, and the connection opened here is left unclosed.
    ''' </summary>
    Public Sub add_chars_to_emails()
        Dim cmdCommand As OleDbCommand
        Dim cnnConnection As OleDbConnection
        Dim sTemp As String
        'this sub converts the emails in the studnets files to 50 chars
        cnnConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=DB_PASSWORD_PLACEHOLDER;")
        cnnConnection.Open()
        sTemp = "ALTER TABLE Students ALTER COLUMN CG1Email nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG2Email nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN Class nvarchar(8)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()
        'for people who run their own asp 
        sTemp = "ALTER TABLE Students ALTER COLUMN CG1Name nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG1Add1 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG1Add2 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG1Add3 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG1Add4 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG2Name nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG2Add1 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG2Add2 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG2Add3 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ALTER COLUMN CG2Add4 nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "ALTER TABLE Students ADD COLUMN Medical memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        cnnConnection.Close()
        cnnConnection.Dispose()

    End Sub
    Public Sub add_year14_fields()
        Dim cmdCommand As OleDbCommand
        Dim cnnConnection As OleDbConnection
        Dim sTemp As String
        'this routine adds the interests, skills, favsubs, bestsbs, qualities, values, achievements, goals, ideas, dest14, year14opts field to the student file
        cnnConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=DB_PASSWORD_PLACEHOLDER;")
        cnnConnection.Open()
        ' On Error is used as an existence test: if selecting Interests14 succeeds, the columns
        ' are already present and the routine exits early; if it fails, control jumps to L0 to add
        ' them.
        On Error GoTo L0
        sTemp = "Select [Interests14] from [Students]"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        ' ExecuteNonQuery is enough for the probe, because only whether the statement raises
        ' matters, not what it returns.
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()
        cnnConnection.Close()
        cnnConnection.Dispose()
        Exit Sub
L0:
        sTemp = "ALTER TABLE Students ALTER COLUMN CG1Email nvarchar(50)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Interests14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Skills14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Favsubjects14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Bestsubjects14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Qualities14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Values14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Achievements14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Goals14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Ideas14] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Dest14] nVarchar(40)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        sTemp = "Alter Table [Students] ADD COLUMN [Yr14opts] Memo"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()

        cnnConnection.Close()
        cnnConnection.Dispose()

    End Sub
    ''' <summary>
    ''' The two UPDATEs must run in this order. The first rewrites matching descriptions to mixed
    ''' case, and UCase of the new text still equals the upper-case string the second UPDATE tests
    ''' for. As a result, the second still finds the same rows and moves them into the Universities
    ''' sublink.
    ''' </summary>
    Public Sub update_AUT()
        'these convert all long AUT or AUCKLAND UNIVERSITY OF TECHNOLOGY links to AUT University
        Dim wda As New WDABase
        wda.SQL = "UPDATE [Links] Set [Description] = 'Auckland University of Technology' where ucase([Description]) = 'AUCKLAND UNIVERSITY OF TECHNOLOGY'"
        wda.OpenConnection()
        wda.InitialiseCommand()
        wda.Command.ExecuteNonQuery()
        wda.Dispose()
        Dim wda1 As New WDABase
        wda1.OpenConnection()
        wda1.SQL = "UPDATE [Links] Set [Sublink] = 'Universities' where ucase([Description]) = 'AUCKLAND UNIVERSITY OF TECHNOLOGY'"
        wda1.InitialiseCommand()
        wda1.Command.ExecuteNonQuery()
        wda1.Dispose()

        Dim wda2 As New WDABase
        wda2.OpenConnection()
        ' Inserts one new link row with LinkID 0 and Submitted True; the insert is unconditional
        ' within this routine, so only the Structests check stops it from being added again.
        wda2.SQL = "INSERT INTO [Links] ([LinkID],[Sublink],[Description],[Link],[Submitted]) VALUES (0,'Auckland Tertiary','Manukau Institue of Technology','http://www.mit.ac.nz',True)"
        wda2.InitialiseCommand()
        wda2.Command.ExecuteNonQuery()
        wda2.Dispose()

    End Sub
    ''' <summary>
    ''' Copies each base default into eight year-specific keys, one for each year from 7 to 14. For
    ''' example, the value of "Student personal" is saved as "Student personal 7" through "Student
    ''' personal 14". A base key with no stored value is copied as "", because get_default returns
    ''' "" when no row is found.
    ''' </summary>
    Public Sub add_year_defaults()
        'this creates the max 7 - max 14 entries fo each numeric dependent default
        Dim sOput As String
        Dim i As Integer
        sOput = get_default("Student personal")
        For i = 7 To 14
            save_default("Student personal " & i.ToString, sOput)
        Next
        sOput = get_default("Student logon")
        For i = 7 To 14
            save_default("Student logon " & i.ToString, sOput)
        Next
        sOput = get_default("Student destination")
        For i = 7 To 14
            save_default("Student destination " & i.ToString, sOput)
        Next
        sOput = get_default("Student caregivers")
        For i = 7 To 14
            save_default("Student caregivers " & i.ToString, sOput)
        Next
        sOput = get_default("Student general")
        For i = 7 To 14
            save_default("Student general " & i.ToString, sOput)
        Next
        sOput = get_default("Student events")
        For i = 7 To 14
            save_default("Student events " & i.ToString, sOput)
        Next
        sOput = get_default("Student nzqa")
        For i = 7 To 14
            save_default("Student nzqa " & i.ToString, sOput)
        Next
        sOput = get_default("Student pathways")
        For i = 7 To 14
            save_default("Student pathways " & i.ToString, sOput)
        Next
        sOput = get_default("Student subjects")
        For i = 7 To 14
            save_default("Student subjects " & i.ToString, sOput)
        Next
        sOput = get_default("Student years")
        For i = 7 To 14
            save_default("Student years " & i.ToString, sOput)
        Next
        sOput = get_default("Student access 2")
        For i = 7 To 14
            save_default("Student access 2 " & i.ToString, sOput)
        Next
        sOput = get_default("Student access 1")
        For i = 7 To 14
            save_default("Student access 1 " & i.ToString, sOput)
        Next
        sOput = get_default("Student events update")
        For i = 7 To 14
            save_default("Student events update " & i.ToString, sOput)
        Next
        sOput = get_default("Student pathway update")
        For i = 7 To 14
            save_default("Student pathway update " & i.ToString, sOput)
        Next
        sOput = get_default("Student subjects update")
        For i = 7 To 14
            save_default("Student subjects update " & i.ToString, sOput)
        Next
        sOput = get_default("Student choices update")
        For i = 7 To 14
            save_default("Student choices update " & i.ToString, sOput)
        Next
        sOput = get_default("Student MUSAC update")
        For i = 7 To 14
            save_default("Student MUSAC update " & i.ToString, sOput)
        Next
    End Sub
    Public Sub resize_dest()
        Dim cmdCommand As OleDbCommand
        Dim cnnConnection As OleDbConnection
        Dim sTemp As String
        'this sub converts the dest felid in the student file to 100 chars
        cnnConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=DB_PASSWORD_PLACEHOLDER;")
        cnnConnection.Open()
        sTemp = "ALTER TABLE Students ALTER COLUMN Destination nvarchar(100)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()
        cnnConnection.Close()
        cnnConnection.Dispose()
    End Sub
    Public Sub resize_logon()
        'resize the logon field in the student file to 30 chars
        Dim cmdCommand As OleDbCommand
        Dim cnnConnection As OleDbConnection
        Dim sTemp As String
        cnnConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=DB_PASSWORD_PLACEHOLDER;")
        cnnConnection.Open()
        sTemp = "ALTER TABLE Students ALTER COLUMN Logon nvarchar(30)"
        cmdCommand = New OleDbCommand(sTemp, cnnConnection)
        cmdCommand.ExecuteNonQuery()
        cmdCommand.Dispose()
        cnnConnection.Close()
        cnnConnection.Dispose()
    End Sub
    ''' <summary>
    ''' Returns True when a Structests row with this title exists. Any failure, including the table
    ''' not existing yet, is caught and treated as "not done". The title is placed inside the quotes
    ''' without twinapostrophes, so this relies on the fixed titles passed from test_structure.
    ''' </summary>
    Public Function check_done(ByVal sTest As String) As Boolean
        'check to see if a patch has been done
        Dim bReturn As Boolean = False 'set to true if patch has been done
        Dim wda As New WDABase
        Try
            wda.OpenConnection()
            wda.SQL = "Select * from [Structests] where [Title] = '" & sTest & "'"
            wda.InitialiseCommand()
            wda.InitialiseDataAdapter()
            Dim dt As New DataTable
            wda.FillDataTable(dt)
            If dt.Rows.Count > 0 Then
                bReturn = True
            End If
            wda.Dispose()
        Catch
            wda.Dispose()
            'if it does not exist return false
        End Try
        Return bReturn
    End Function
    ''' <summary>
    ''' Records a patch title with ID 999, skipping the insert when the title is already present, so
    ''' repeated calls never add a duplicate row. Because every recorded row has ID 999, it also
    ''' satisfies the probe in test_for_structests_table on later runs.
    ''' </summary>
    Public Sub add_check(ByVal sTest As String)
        'record that a patch has been done
        Dim wda As New WDABase
        wda.OpenConnection()
        wda.SQL = "Select * from [Structests] where [Title] = '" & sTest & "'"
        Dim dt As New DataTable
        wda.FillDataTable(dt)
        Dim iTemp As Integer = dt.Rows.Count
        wda.Dispose()
        If iTemp = 0 Then
            Try
                Dim wda1 As New WDABase
                wda1.OpenConnection()
                ' The ID is sent as the quoted text '999', while the column is an int; Jet
                ' converts the numeric text when storing it.
                wda1.SQL = "Insert Into [Structests] ([ID], [Title]) Values ('999' , '" & sTest & "')"
                wda1.InitialiseCommand()
                wda1.Command.ExecuteNonQuery()
                wda1.Dispose()
            Catch ExcDB As System.Data.OleDb.OleDbException
                Throw New Exception(ExcDB.Message, ExcDB.InnerException)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns the Value of the first Defaults row whose Description matches, or "" when there is
    ''' no match. Prefixing "" before dr(0) turns a DBNull value into "" instead of raising. OleDb
    ''' errors are rethrown as a plain Exception carrying the same message and inner exception.
    ''' </summary>
    Public Function get_default(ByVal sWhich As String) As String
        'this routine gets the default value for the given default
        Dim wda As New WDABase
        Dim sOput As String = ""
        Try
            wda.OpenConnection()
            wda.SQL = "Select [Value] from [Defaults] where [Description] = '" & twinapostrophes(sWhich) & "'"
            wda.InitialiseCommand()
            wda.InitialiseDataAdapter()
            Dim dt As New DataTable
            wda.FillDataTable(dt)
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                sOput = "" & dr(0)
            End If
            wda.Dispose()
        Catch ExcDB As System.Data.OleDb.OleDbException
            Throw New Exception(ExcDB.Message, ExcDB.InnerException)
        End Try
        Return sOput
    End Function
    ''' <summary>
    ''' Works as an upsert: the UPDATE's affected-row count tells whether the key existed, and only
    ''' a count of 0 leads to inserting a new Description/Value row. Both the key and the value are
    ''' quote-doubled before being embedded in the SQL.
    ''' </summary>
    Public Sub save_default(ByVal sWhich As String, ByVal sOput As String)
        'this routine saves the value for the given default
        Dim wda As New WDABase
        wda.OpenConnection()
        wda.SQL = "Update [Defaults] Set [Value] = '" & twinapostrophes(sOput) & "' where [Description] = '" & twinapostrophes(sWhich) & "'"
        wda.InitialiseCommand()
        Dim iTemp As Integer = wda.Command.ExecuteNonQuery()
        wda.Dispose()
        If iTemp = 0 Then
            Try
                Dim wda1 As New WDABase
                wda1.OpenConnection()
                wda1.SQL = "Insert Into [Defaults] ([Description], [Value]) Values ('" & twinapostrophes(sWhich) & "' , '" & twinapostrophes(sOput) & "')"
                wda1.InitialiseCommand()
                wda1.Command.ExecuteNonQuery()
                wda1.Dispose()
            Catch ExcDB As System.Data.OleDb.OleDbException
                Throw New Exception(ExcDB.Message, ExcDB.InnerException)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Deletes every row in the table whose field equals the given text. Only the value is
    ''' quote-doubled; the table and field names are placed inside brackets exactly as passed.
    ''' </summary>
    Public Sub Delete_row(ByVal sTablename As String, ByVal sFieldname As String, ByVal sFieldentry As String)
        'this routine deletes the given row from the given database table
        Dim wda As New WDABase
        wda.OpenConnection()
        wda.SQL = "Delete * from [" & sTablename & "] where [" & sFieldname & "] = '" & twinapostrophes(sFieldentry) & "'"
        wda.InitialiseCommand()
        Dim iTemp As Integer = wda.Command.ExecuteNonQuery()
        wda.Dispose()
        If iTemp = 0 Then
            Try
                Dim wda1 As New WDABase
                wda1.OpenConnection()
                wda1.SQL = "Delete * from [" & sTablename & "] where [" & sFieldname & "] = '" & twinapostrophes(sFieldentry) & "'"
                wda1.InitialiseCommand()
                wda1.Command.ExecuteNonQuery()
                wda1.Dispose()
            Catch ExcDB As System.Data.OleDb.OleDbException
                Throw New Exception(ExcDB.Message, ExcDB.InnerException)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sets a single field on rows where sTestfield equals sTestvalue, and inserts a new row
    ''' holding just those two columns when the UPDATE affected nothing. As a result, other columns
    ''' in the new row take their table defaults.
    ''' </summary>
    Public Sub save_field(ByVal sTablename As String, ByVal sTestfield As String, ByVal sTestvalue As String, ByVal sFieldname As String, ByVal sFieldentry As String)
        'this routine adds the given item to the table
        Dim wda As New WDABase
        wda.OpenConnection()
        wda.SQL = "Update [" & sTablename & "] set [" & sFieldname & "] = '" & twinapostrophes(sFieldentry) & "' where [" & sTestfield & "] = '" & twinapostrophes(sTestvalue) & "'"
        wda.InitialiseCommand()
        Dim iTemp As Integer = wda.Command.ExecuteNonQuery()
        wda.Dispose()
        If iTemp = 0 Then
            Try
                Dim wda1 As New WDABase
                wda1.OpenConnection()
                ' OleDb binds ? placeholders by position, not by name, so the two AddWithValue
                ' calls must stay in the same order as the column list; the names passed to them
                ' act only as labels.
                wda1.SQL = "Insert Into [" & sTablename & "] ([" & sTestfield & "], [" & sFieldname & "]) Values (?, ?)"
                wda1.InitialiseCommand()
                wda1.Command.Parameters.AddWithValue(sTestfield, sTestvalue)
                wda1.Command.Parameters.AddWithValue(sFieldname, sFieldentry)
                wda1.Command.ExecuteNonQuery()
                wda1.Dispose()
            Catch ExcDB As System.Data.OleDb.OleDbException
                Throw New Exception(ExcDB.Message, ExcDB.InnerException)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns the first value of sFieldtoget from rows matching the test, or "" when nothing
    ''' matches, with DBNull also becoming "". Matching on "ID" (case-sensitive) is handled as a
    ''' number: retrieve_field("Students", "Logon", "ID", "42") produces an unquoted "= 42", while
    ''' "abc" throws before any query runs. Every other test field is compared as quoted,
    ''' quote-doubled text.
    ''' </summary>
    Public Function retrieve_field(ByVal sTablename As String, ByVal sFieldtoget As String, ByVal sTestfield As String, ByVal sTestentry As String) As String
        'this function returns the given data from the given table
        Dim sOputt As String = ""
        Dim lID As Long
        If sTestfield = "ID" AndAlso Not Long.TryParse(sTestentry, lID) Then
            Throw New Exception("Invalid ID value: " & sTestentry)
        End If
        Dim wda As New WDABase
        Try
            wda.OpenConnection()
            If sTestfield = "ID" Then
                wda.SQL = "Select [" & sFieldtoget & "] from [" & sTablename & "] where [" & sTestfield & "] = " & lID.ToString()
            Else
                wda.SQL = "Select [" & sFieldtoget & "] from [" & sTablename & "] where [" & sTestfield & "] = '" & twinapostrophes(sTestentry) & "'"
            End If
            wda.InitialiseCommand()
            wda.InitialiseDataAdapter()
            Dim dt As New DataTable
            wda.FillDataTable(dt)
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                sOputt = "" & dr(0)
            End If
            wda.Dispose()
        Catch ExcDB As System.Data.OleDb.OleDbException
            Throw New Exception(ExcDB.Message, ExcDB.InnerException)
        End Try
        Return sOputt
    End Function
    ''' <summary>
    ''' Fills the routine name and message labels on the default instance of frmFIError and shows it
    ''' modelessly, so the caller continues running straight away and a later call overwrites the
    ''' same form's text.
    ''' </summary>
    Public Sub show_Error(ByVal sRoutine As String, ByVal sError As String)
        'this sub shows an error message
        frmFIError.lblModule.Text = sRoutine
        frmFIError.lblError.Text = sError
        frmFIError.Show()
    End Sub
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted Jet SQL literal, e.g. O'Brien
    ''' becomes O''Brien. It does not touch table or field names.
    ''' </summary>
    Public Function twinapostrophes(ByVal sText As String) As String
        'converts a single quote into 2 single quotes avoiding confusion in dbase
        twinapostrophes = Replace(sText, "'", "''")
    End Function
    ''' <summary>
    ''' Loads the back and fore colours stored for the current sLogon under the keys "Colourback
    ''' &lt;logon&gt;" and "Colourfore &lt;logon&gt;". Each key falls back to a fixed colour when
    ''' nothing is stored.
    ''' </summary>
    Public Sub retrieve_colours()
        Dim sPalette As String = get_default("Colourback " & sLogon)
        If sPalette <> "" Then
            ' Val turns the stored text into a number for Color.FromArgb. Text that is not numeric
            ' gives 0, and FromArgb(0) is fully transparent black, not the fallback colour.
            lchosenbackcolour = Color.FromArgb(Val(sPalette))
        Else
            lchosenbackcolour = Color.FromArgb(-1250856)
        End If
        sPalette = get_default("Colourfore " & sLogon)
        If sPalette <> "" Then
            lchosenforecolour = Color.FromArgb(Val(sPalette))
        Else
            lchosenforecolour = Color.FromArgb(-16777216) 'Black
        End If
    End Sub


End Module
