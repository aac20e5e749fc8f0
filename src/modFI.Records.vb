Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Security.Cryptography
Partial Module modFI
#Region "Subroutines"

    ''' <summary>
    ''' Builds the assignment list for an UPDATE on the appointment in row iWhich of sAppointments,
    ''' where column j of that row feeds one field (1 = Appointment_date through 15 = User). A
    ''' column is skipped when it holds an empty string, so a blank cell leaves that field unchanged
    ''' rather than clearing it. Each pair, including the last, ends in a comma, so the caller must
    ''' deal with the trailing comma before using the text in SQL.
    ''' </summary>
    Public Sub build_appointment_updates(ByVal iWhich As Integer, ByRef sUpdates As String)


        ' sUpdates is ByRef, so it is reset first; otherwise pairs would be appended to whatever
        ' the caller passed in.
        sUpdates = ""
        For j As Integer = 1 To 202
            Select Case j
                Case 1
                    ' Example: if only column 6 holds Say "hi", the loop yields [Purpose] = "Say
                    ' ""hi""", with the inner quotes doubled by quoted_value.
                    If sAppointments(iWhich, 1) <> "" Then
                        sUpdates = sUpdates & "[Appointment_date]" & " = " & quoted_value(sAppointments(iWhich, 1)) & ","

                    End If
                Case 2
                    If sAppointments(iWhich, 2) <> "" Then
                        sUpdates = sUpdates & "[Appointment_time]" & " = " & quoted_value(sAppointments(iWhich, 2)) & ","
                    End If
                Case 3
                    If sAppointments(iWhich, 3) <> "" Then
                        sUpdates = sUpdates & "[Student]" & " = " & quoted_value(sAppointments(iWhich, 3)) & ","
                    End If


                Case 4
                    If sAppointments(iWhich, 4) <> "" Then
                        ' Columns 4, 9, 13 and 14 are inserted as written, with no quotes. Their
                        ' contents go into the SQL as bare literals, so a cell of 42 gives
                        ' [Student_ID] = 42,.
                        sUpdates = sUpdates & "[Student_ID]" & " = " & sAppointments(iWhich, 4) & ","
                    End If


                Case 5
                    If sAppointments(iWhich, 5) <> "" Then
                        sUpdates = sUpdates & "[Date_made]" & " = " & quoted_value(sAppointments(iWhich, 5)) & ","
                    End If
                Case 6
                    If sAppointments(iWhich, 6) <> "" Then
                        sUpdates = sUpdates & "[Purpose]" & " = " & quoted_value(sAppointments(iWhich, 6)) & ","
                    End If

                Case 7
                    If sAppointments(iWhich, 7) <> "" Then
                        sUpdates = sUpdates & "[Notified]" & " = " & quoted_value(sAppointments(iWhich, 7)) & ","
                    End If
                Case 8
                    If sAppointments(iWhich, 8) <> "" Then
                        sUpdates = sUpdates & "[Before]" & " = " & quoted_value(sAppointments(iWhich, 8)) & ","
                    End If
                Case 9
                    If sAppointments(iWhich, 9) <> "" Then
                        sUpdates = sUpdates & "[Before_complete]" & " = " & sAppointments(iWhich, 9) & ","
                    End If

                Case 10
                    If sAppointments(iWhich, 10) <> "" Then

                        sUpdates = sUpdates & "[Details]" & " = " & quoted_value(sAppointments(iWhich, 10)) & ","
                    End If
                Case 11
                    If sAppointments(iWhich, 11) <> "" Then
                        sUpdates = sUpdates & "[After]" & " = " & quoted_value(sAppointments(iWhich, 11)) & ","
                    End If
                Case 12
                    If sAppointments(iWhich, 12) <> "" Then
                        sUpdates = sUpdates & "[After_date]" & " = " & quoted_value(sAppointments(iWhich, 12)) & ","
                    End If
                Case 13
                    If sAppointments(iWhich, 13) <> "" Then
                        sUpdates = sUpdates & "[After_complete]" & " = " & sAppointments(iWhich, 13) & ","
                    End If

                Case 14
                    If sAppointments(iWhich, 14) <> "" Then
                        sUpdates = sUpdates & "[Transfer]" & " = " & sAppointments(iWhich, 14) & ","
                    End If
                Case 15
                    If sAppointments(iWhich, 15) <> "" Then
                        sUpdates = sUpdates & "[User]" & " = " & quoted_value(sAppointments(iWhich, 15)) & ","
                    End If
            End Select
        Next j


    End Sub


    ''' <summary>
    ''' Wraps a value in double quotes and doubles any double quote inside it, so a value like a"b
    ''' becomes "a""b" and stays one string literal. CStr converts whatever is passed in before the
    ''' replacement.
    ''' </summary>
    Private Function quoted_value(ByVal v As Object) As String
        Return """" & Replace(CStr(v), """", """""") & """"
    End Function


    ''' <summary>
    ''' Fills sStudentfields with display or column names at fixed indices that other code looks up
    ''' by number. The indices are not contiguous: 34–40, 48, 50, 57–60, 124–160 and 183–189 are not
    ''' set here.
    ''' </summary>
    Public Sub load_student_fieldnames()
        sStudentfields(1) = "SMS Number"
        sStudentfields(2) = "Family name"
        sStudentfields(3) = "First names"
        sStudentfields(4) = "Preferred name"
        sStudentfields(5) = "Formal first names"
        sStudentfields(6) = "Class"
        sStudentfields(7) = "Group"
        sStudentfields(8) = "House"
        sStudentfields(9) = "Yearlevel"
        sStudentfields(10) = "Gender"
        sStudentfields(11) = "Ethnicity"
        sStudentfields(12) = "Eth2"
        sStudentfields(13) = "Date of Birth"
        sStudentfields(14) = "NSID"
        sStudentfields(15) = "Home phone"
        sStudentfields(16) = "Cell phone"
        sStudentfields(17) = "Email"
        sStudentfields(18) = "Address1"
        sStudentfields(19) = "Address2"
        sStudentfields(20) = "Address3"
        sStudentfields(21) = "Address4"
        sStudentfields(22) = "Postcode"
        sStudentfields(23) = "Logon"
        sStudentfields(24) = "Password"
        sStudentfields(25) = "Mailto"
        sStudentfields(26) = "CG1HPhone"
        sStudentfields(27) = "CG1WPhone"
        sStudentfields(28) = "CG1CPhone"
        sStudentfields(29) = "CG1Email"
        sStudentfields(30) = "CG2HPhone"
        sStudentfields(31) = "CG2WPhone"
        sStudentfields(32) = "CG2CPhone"
        sStudentfields(33) = "CG2Email"
        sStudentfields(41) = "Dest7"
        sStudentfields(42) = "Dest8"
        sStudentfields(43) = "Dest9"
        sStudentfields(44) = "Dest10"
        sStudentfields(45) = "Dest11"
        sStudentfields(46) = "Dest12"
        sStudentfields(47) = "Dest13"
        ' Dest14 is stored at index 200, away from Dest7–Dest13 at 41–47.
        sStudentfields(200) = "Dest14"
        sStudentfields(49) = "NZQA"
        sStudentfields(51) = "General_notes"
        sStudentfields(52) = "Events"
        sStudentfields(53) = "Star"
        sStudentfields(54) = "Gateway"
        sStudentfields(55) = "Others"
        sStudentfields(56) = "Sensitive"
        ' Indices 61–123 hold nine fields per year for years 7 to 13, in the same order each time:
        ' Interests, Skills, Favsubjects, Bestsubjects, Qualities, Values, Achievements, Goals,
        ' Ideas. For example, year 9 starts at 61 + 2*9 = 79.
        sStudentfields(61) = "Interests7"
        sStudentfields(62) = "Skills7"
        sStudentfields(63) = "Favsubjects7"
        sStudentfields(64) = "Bestsubjects7"
        sStudentfields(65) = "Qualities7"
        sStudentfields(66) = "Values7"
        sStudentfields(67) = "Achievements7"
        sStudentfields(68) = "Goals7"
        sStudentfields(69) = "Ideas7"
        sStudentfields(70) = "Interests8"
        sStudentfields(71) = "Skills8"
        sStudentfields(72) = "Favsubjects8"
        sStudentfields(73) = "Bestsubjects8"
        sStudentfields(74) = "Qualities8"
        sStudentfields(75) = "Values8"
        sStudentfields(76) = "Achievements8"
        sStudentfields(77) = "Goals8"
        sStudentfields(78) = "Ideas8"
        sStudentfields(79) = "Interests9"
        sStudentfields(80) = "Skills9"
        sStudentfields(81) = "Favsubjects9"
        sStudentfields(82) = "Bestsubjects9"
        sStudentfields(83) = "Qualities9"
        sStudentfields(84) = "Values9"
        sStudentfields(85) = "Achievements9"
        sStudentfields(86) = "Goals9"
        sStudentfields(87) = "Ideas9"
        sStudentfields(88) = "Interests10"
        sStudentfields(89) = "Skills10"
        sStudentfields(90) = "Favsubjects10"
        sStudentfields(91) = "Bestsubjects10"
        sStudentfields(92) = "Qualities10"
        sStudentfields(93) = "Values10"
        sStudentfields(94) = "Achievements10"
        sStudentfields(95) = "Goals10"
        sStudentfields(96) = "Ideas10"
        sStudentfields(97) = "Interests11"
        sStudentfields(98) = "Skills11"
        sStudentfields(99) = "Favsubjects11"
        sStudentfields(100) = "Bestsubjects11"
        sStudentfields(101) = "Qualities11"
        sStudentfields(102) = "Values11"
        sStudentfields(103) = "Achievements11"
        sStudentfields(104) = "Goals11"
        sStudentfields(105) = "Ideas11"
        sStudentfields(106) = "Interests12"
        sStudentfields(107) = "Skills12"
        sStudentfields(108) = "Favsubjects12"
        sStudentfields(109) = "Bestsubjects12"
        sStudentfields(110) = "Qualities12"
        sStudentfields(111) = "Values12"
        sStudentfields(112) = "Achievements12"
        sStudentfields(113) = "Goals12"
        sStudentfields(114) = "Ideas12"
        sStudentfields(115) = "Interests13"
        sStudentfields(116) = "Skills13"
        sStudentfields(117) = "Favsubjects13"
        sStudentfields(118) = "Bestsubjects13"
        sStudentfields(119) = "Qualities13"
        sStudentfields(120) = "Values13"
        sStudentfields(121) = "Achievements13"
        sStudentfields(122) = "Goals13"
        sStudentfields(123) = "Ideas13"
        ' The year-14 set of the same nine fields sits at 191–199, not after 123.
        sStudentfields(191) = "Interests14"
        sStudentfields(192) = "Skills14"
        sStudentfields(193) = "Favsubjects14"
        sStudentfields(194) = "Bestsubjects14"
        sStudentfields(195) = "Qualities14"
        sStudentfields(196) = "Values14"
        sStudentfields(197) = "Achievements14"
        sStudentfields(198) = "Goals14"
        sStudentfields(199) = "Ideas14"
        ' Options for years 8–13 are at 161–166, and year 14 is at 190.
        sStudentfields(161) = "Yr8opts"
        sStudentfields(162) = "Yr9opts"
        sStudentfields(163) = "Yr10opts"
        sStudentfields(164) = "Yr11opts"
        sStudentfields(165) = "Yr12opts"
        sStudentfields(166) = "Yr13opts"
        sStudentfields(190) = "Yr14opts"
        sStudentfields(167) = "CG1Name"
        sStudentfields(168) = "CG1Add1"
        sStudentfields(169) = "CG1Add2"
        sStudentfields(170) = "CG1Add3"
        sStudentfields(171) = "CG1Add4"
        sStudentfields(172) = "CG2Name"
        sStudentfields(173) = "CG2Add1"
        sStudentfields(174) = "CG2Add2"
        sStudentfields(175) = "CG2Add3"
        sStudentfields(176) = "CG2Add4"
        sStudentfields(177) = "CGComments "
        sStudentfields(178) = "Date left"
        sStudentfields(179) = "Destination"
        sStudentfields(180) = "Achievements"
        sStudentfields(181) = "Employments"
        sStudentfields(182) = "Contact details"
        ' "Group" is also stored at index 7, so a lookup by name finds two indices.
        sStudentfields(201) = "Group"
        sStudentfields(202) = "StudentRight"

    End Sub


    ''' <summary>
    ''' Writes one Audit_Trail row. Every value is passed through twinapostrophes and wrapped in
    ''' single quotes.
    ''' </summary>
    Public Sub add_to_audit(ByVal sDate As String, ByVal sTime As String, ByVal sPerson As String, ByVal sRecord As String, ByVal sComment As String)
        Dim wda As New WDABase
        Try
            wda.OpenConnection()
            wda.SQL = "INSERT INTO [Audit_Trail] ([Entry_date],[Entry_time],[Student],[Student_ID],[Change]) VALUES ('" & twinapostrophes(sDate) & "','" & twinapostrophes(sTime) & "','" & twinapostrophes(sPerson) & "','" & twinapostrophes(sRecord) & "','" & twinapostrophes(sComment) & "')"
            wda.InitialiseCommand()
            wda.Command.ExecuteNonQuery()
            wda.Dispose()

        Catch
            ' Any failure in opening, building or executing is swallowed after disposing the
            ' connection. The user sees a message box, and the caller gets no error.
            wda.Dispose()
            MsgBox("Failed to add record to the audit trail")
        End Try
    End Sub
    ''' <summary>
    ''' Turns a password into exactly ten encoded characters. Each padded character's code, plus
    ''' three times its position, has its low eight bits reversed in order and then inverted. If any
    ''' output character is a line feed, carriage return or null, encoded is set empty and bBad to
    ''' True. Otherwise encoded holds the result and bBad is False.
    ''' </summary>
    Public Sub encode_password(ByVal passin As String, ByRef encoded As String, ByRef bBad As Boolean)
        Dim k, j As Integer
        ' Ten underscores are appended before sLeft limits the text to ten, so short passwords are
        ' padded and long ones lose everything past the tenth character. Spaces then become
        ' underscores too, so "ab c" and "ab_c" encode the same.
        passin = sLeft(passin & "__________", 10)
        For j = 1 To 10
            If Mid(passin, j, 1) = " " Then
                Mid(passin, j, 1) = "_"
            End If
        Next j
        Dim g2, f2, e2, g3 As Integer

        Dim encoded2 As String = ""
        For j = 1 To 10
            ' Adding 3*j makes the same letter encode differently at each position. Bits above the
            ' eighth are dropped by the eight-pass loop below.
            g2 = Asc(Mid(passin, j, 1)) + 3 * j
            Dim b As String = ""
            ' Collects the low eight bits least significant first. For example, "a" at position 1
            ' gives 97 + 3 = 100, binary 01100100, so b = "00100110".
            For f2 = 1 To 8
                e2 = g2 \ 2
                g3 = g2 - 2 * e2
                b = b & RTrim(LTrim(Str(g3)))
                g2 = e2
            Next f2
            ' Prepending while walking backwards keeps b's order and flips each bit. "00100110"
            ' becomes "11011001".
            Dim c As String = ""
            For f2 = 8 To 1 Step -1
                k = CInt(Val(Mid(b, f2, 1)))
                k = 1 - k
                c = RTrim(LTrim(Str(k))) & c
            Next f2
            ' Reads c most significant first, so the first character of b becomes the top bit.
            ' "11011001" gives 217, which is 255 minus the bit-reversed 38.
            g3 = 0
            For f2 = 1 To 8
                e2 = CInt(Val(Mid(c, f2, 1)))
                g3 = 2 * g3 + e2
            Next f2
            encoded2 = encoded2 & Chr(g3)
        Next j

        bBad = False
        ' Cannot have a line feed, carriage return or null character in the string
        For f2 = 1 To 10
            ' Asc gives back the code passed to Chr above, so 0, 10 and 13 here mean the reversed
            ' low byte was 255, 245 or 242 before inversion.
            g2 = Asc(Mid(encoded2, f2, 1))
            If g2 = 10 Or g2 = 13 Or g2 = 0 Then
                encoded = ""
                bBad = True
                Exit Sub
            End If
        Next f2

        encoded = encoded2


    End Sub
    ''' <summary>
    ''' Generates a PIN string and retries until encode_password accepts it, since encode_password's
    ''' bBad is written straight into the loop flag bgo. Digits come from random_number, skipping
    ''' its first digit. Any digit 0 in the result is changed to 4.
    ''' </summary>
    Public Function get_pin() As String
        Dim scramble2 As String
        Dim bgo As Boolean = True
        Dim t As String
        Dim i As Integer
        Dim sVal As String = ""
        While bgo
            sVal = ""
            ' Advances the module-level counter m by 4567 on every attempt, and the value persists
            ' across calls.
            m = m + 4567
            ' For iDigits above 3, the PIN is all digits: iDigits characters taken from the random
            ' number starting at its second digit. A draw is retried if that digit is 0 or too few
            ' digits remain.
            If iDigits > 3 Then
                While Len(sVal) < iDigits
                    t = random_number().ToString
                    ' Requiring a non-zero second digit guarantees the first character of sVal is
                    ' 1–9. The letter lookups below use that digit as a Mid start position, which
                    ' must be at least 1.
                    If Mid(t, 2, 1) <> "0" Then
                        sVal = Mid(t, 2, iDigits)
                    End If
                End While

            Else
                ' Shorter PINs draw iDigits + 3 digits, and letters are then inserted among them.
                While Len(sVal) < iDigits + 3
                    t = random_number().ToString
                    If Mid(t, 2, 1) <> "0" Then
                        sVal = Mid(t, 2, iDigits + 3)
                    End If
                End While
                ' The first digit picks a letter from each table, inserted after the first
                ' character and then after the third. For example, with iDigits = 2 and digits
                ' 31542, both insertions use each table's 3rd letter, giving the pattern 3?1?542.
                sVal = sLeft(sVal, 1) & Mid("NETFGHKMLA", Val(sLeft(sVal, 1)), 1) & sRight(sVal, Len(sVal) - 1)
                sVal = sLeft(sVal, 3) & Mid("BQCXWZMKRV", Val(sLeft(sVal, 1)), 1) & sRight(sVal, Len(sVal) - 3)
                ' For iDigits 2 or 3, a third letter from the same first digit goes after the
                ' sixth character. In the example above, the result becomes 3?1?54?2, which is
                ' eight characters.
                If iDigits = 2 Or iDigits = 3 Then sVal = sLeft(sVal, 6) & Mid("EZMKPDXRTC", Val(sLeft(sVal, 1)), 1) & sRight(sVal, Len(sVal) - 6)
            End If

            ' Zeros are replaced only after the letters are chosen, so the lookups still see the
            ' original first digit, which is never 0.
            For i = 1 To Len(sVal)
                If Mid(sVal, i, 1) = "0" Then Mid(sVal, i, 1) = "4"
            Next i
            scramble2 = ""
            ' Only the bBad result matters here; the encoded text in scramble2 is discarded. A PIN
            ' whose encoding would contain a line feed, carriage return or null is thrown away and
            ' drawn again.
            encode_password(sVal, scramble2, bgo)

        End While
        get_pin = sVal
    End Function

    ''' <summary>
    ''' Returns a non-negative Integer from four cryptographic random bytes. Masking with
    ''' Integer.MaxValue clears the sign bit, so the result lies from 0 to 2147483647 and has at
    ''' most ten digits.
    ''' </summary>
    Private Function random_number() As Integer
        Dim bytes(3) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using
        ' BitConverter reads the bytes in machine byte order. The And removes the sign, so
        ' ToString never starts with a minus sign.
        Return BitConverter.ToInt32(bytes, 0) And Integer.MaxValue
    End Function

    ''' <summary>
    ''' Removes each pair of double quotes and turns any commas between them into spaces, so a
    ''' quoted field no longer splits on commas. For example, a,"b,c",d becomes a,b c,d.
    ''' </summary>
    Public Function sTidy(ByVal sTest As String) As String
        Dim i, j, k As Integer
        i = InStr(sTest, """")

        ' Each pass handles the first remaining quote and its partner, then searches again from
        ' the start, because the removals shift every later position.
        Do While i > 0
            If i > 0 Then
                j = InStr(i + 1, sTest, """")
                k = InStr(i + 1, sTest, ",")
                ' Only commas before the closing quote j are blanked. Commas after the pair are
                ' left for the caller to split on.
                Do While k > 0 And k < j
                    Mid(sTest, k, 1) = " "
                    k = InStr(k + 1, sTest, ",")
                Loop
                ' Removes the opening quote first. The next InStr then finds what was the closing
                ' quote, now at the front of the remaining quotes, and removes it.
                sTest = sLeft(sTest, i - 1) & sRight(sTest, Len(sTest) - i)
                i = InStr(sTest, """")
                sTest = sLeft(sTest, i - 1) & sRight(sTest, Len(sTest) - i)
            End If
            i = InStr(sTest, """")
        Loop
        sTidy = sTest
    End Function

    ''' <summary>
    ''' Makes sure an Employers table exists. The table is probed with a SELECT, and if it cannot be
    ''' read or returns no columns, it is created with an ID counter plus text, phone, note and
    ''' website columns. When a gateway path is configured, employers are then imported.
    ''' </summary>
    Private Sub create_employers()
        Dim open_table_flag As Boolean
        Dim wda As New WDABase
        'Add employers table
        open_table_flag = False
        ' The probe treats any failure, such as a missing table, as a signal to create the table,
        ' not as an error to report.
        Try
            wda.OpenConnection()
            wda.SQL = "Select * from [Employers]"
            wda.InitialiseCommand()
            wda.InitialiseDataAdapter()
            Dim dt As New System.Data.DataTable
            wda.FillDataTable(dt)
            ' A readable table with zero columns is handled the same as a missing one.
            If dt.Columns.Count = 0 Then open_table_flag = True

            wda.Dispose()
        Catch
            wda.Dispose()
            open_table_flag = True

        End Try
        If open_table_flag Then
            Dim sSql As String
            Dim myDb As OleDbConnection
            Dim myCmd As OleDbCommand
            sSql = "CREATE TABLE Employers"
            ' Table creation uses its own OleDb connection to the Jet file named by dbname rather
            ' than WDABase. Each ALTER runs as a separate command on that open connection.
            myDb = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=<database-password>;")
            myDb.Open()
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()

            ' Jet's COUNTER type makes ID an auto-incrementing number. Columns are added one
            ' statement at a time after the bare CREATE TABLE.
            sSql = "Alter Table [Employers] ADD COLUMN [ID] COUNTER"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()

            sSql = "Alter Table [Employers] ADD COLUMN [Employer] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Contact] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address1] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address2] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address3] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address4] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Phone] nvarchar(30)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Cell] nvarchar(30)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Email] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Note] Memo"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address21] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address22] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address23] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Address24] nvarchar(50)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            sSql = "Alter Table [Employers] ADD COLUMN [Website] nvarchar(80)"
            myCmd = New OleDbCommand(sSql, myDb)
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()

            myDb.Close()
            myDb.Dispose()
            ' Reads the configured gateway path into the shared sGatewayPath before deciding
            ' whether to import.
            sGatewayPath = get_default("GatewayPath")
            ' An empty setting or the literal "Not using Gateway" leaves the new table empty.
            If sGatewayPath = "" Or sGatewayPath = "Not using Gateway" Then Exit Sub
            Try
                ' Import failures are reported with a message box only. The created table is kept
                ' either way.
                import_employers()

            Catch
                MsgBox("Could not import employers from Gateway")
            End Try

        End If
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' Module-wide counter shared by all callers. get_pin adds 4567 to it on each attempt.
    ''' </summary>
    Private m As Long
#End Region

End Module
