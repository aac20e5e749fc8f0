Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Partial Module modFI
    'the test_structure steps that bring a database made from schema.sql up to date
    'columns are read by position, so each step adds its columns after the earlier steps' ones

    Private Sub run_sql(ByVal ParamArray sStatements() As String)
        'runs the given Jet statements in order on the database
        Dim cmdCommand As OleDbCommand
        Dim cnnConnection As OleDbConnection
        cnnConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbname & ";Jet OLEDB:database Password=DB_PASSWORD_PLACEHOLDER;")
        cnnConnection.Open()
        For Each sTemp As String In sStatements
            cmdCommand = New OleDbCommand(sTemp, cnnConnection)
            cmdCommand.ExecuteNonQuery()
            cmdCommand.Dispose()
        Next
        cnnConnection.Close()
        cnnConnection.Dispose()
    End Sub

    Public Sub create_experiences()
        'work experience and Gateway placements: sExpDetails(0 to 11), read by position in Spec (700 codes)
        run_sql("CREATE TABLE [Experiences] ([ID] COUNTER, [Student_ID] int, [Employer_ID] int, [Type] nvarchar(20), " & _
            "[Start_date] nvarchar(10), [End_date] nvarchar(10), [Days] nvarchar(50), [Hours] nvarchar(50), " & _
            "[Supervisor] nvarchar(50), [Position] nvarchar(50), [Standards] Memo, [Notes] Memo)")
    End Sub

    Public Sub create_standards()
        'NZQA standards
        run_sql("CREATE TABLE [Standards] ([ID] COUNTER, [Standard] nvarchar(10), [Title] nvarchar(255), [Level] int, [Credits] int)")
    End Sub

    Public Sub add_data_changed()
        'what a student changed, shown by frmFIChangeddata (sDetails(183))
        run_sql("Alter Table [Students] ADD COLUMN [Changed data] Memo")
    End Sub

    Public Sub add_personal_qualities()
        'the Qualities7 to Qualities13 columns are in schema.sql and Qualities14 comes from add_year14_fields
    End Sub

    Public Sub add_experiences()
        'sDetails(184)
        run_sql("Alter Table [Students] ADD COLUMN [Experiences] Memo")
    End Sub

    Public Sub create_messages()
        'messages such as a student's request for a booking
        run_sql("CREATE TABLE [Messages] ([ID] COUNTER, [Message_date] nvarchar(10), [Sender] nvarchar(60), [Student_ID] int, [Message] Memo)")
    End Sub

    Public Sub add_new_links()
        run_sql("INSERT INTO [Links] ([LinkID],[Sublink],[Description],[Link],[Submitted]) VALUES (0,'Careers','Careers New Zealand','http://www.careers.govt.nz',True)", _
            "INSERT INTO [Links] ([LinkID],[Sublink],[Description],[Link],[Submitted]) VALUES (0,'Industry Training','Agriculture ITO','http://www.agito.ac.nz',True)")
    End Sub

    Public Sub add_appointments_class()
        'the student's class when the appointment was made (sAppDetails(15))
        run_sql("Alter Table [Appointments] ADD COLUMN [Class] nvarchar(8)")
    End Sub

    Public Sub add_UDLists()
        'the user defined lists of the reports form
        run_sql("CREATE TABLE [UDLists] ([ID] COUNTER, [Title] nvarchar(50), [Contents] Memo)")
    End Sub

    Public Sub add_photograph()
        'sDetails(185)
        run_sql("Alter Table [Students] ADD COLUMN [Photograph] nvarchar(255)")
    End Sub

    Public Sub add_intext()
        'internal or external assessment of a standard
        run_sql("Alter Table [Standards] ADD COLUMN [Intext] nvarchar(8)")
    End Sub

    Public Sub add_NCEA_link()
        run_sql("INSERT INTO [Links] ([LinkID],[Sublink],[Description],[Link],[Submitted]) VALUES (0,'NZQA','NCEA','http://www.nzqa.govt.nz/ncea',True)")
    End Sub

    Public Sub add_NCEA_Calc()
        'sDetails(186)
        run_sql("Alter Table [Students] ADD COLUMN [NCEACalc] Memo")
    End Sub

    Public Sub alter_agri_link()
        'the Agriculture ITO became the Primary ITO
        run_sql("UPDATE [Links] Set [Description] = 'Primary ITO', [Link] = 'http://www.primaryito.ac.nz' where ucase([Description]) = 'AGRICULTURE ITO'")
    End Sub

    Public Sub create_documents()
        'read by position: frmFIPrints.Headings load_documents, sDocDetails(0 to 7), WDABase.save_document
        run_sql("CREATE TABLE [Documents] ([ID] COUNTER, [Title] nvarchar(50), [Type] nvarchar(12), [Contents] Memo, " & _
            "[Logo] nvarchar(60), [Position] nvarchar(5), [Size] nvarchar(5), [Format] int)")
    End Sub

    Public Sub add_caregiver_relationships()
        'sDetails(187) to sDetails(190)
        run_sql("Alter Table [Students] ADD COLUMN [CG1Relat] nvarchar(30)", _
            "Alter Table [Students] ADD COLUMN [CG2Relat] nvarchar(30)", _
            "Alter Table [Students] ADD COLUMN [Doctor] nvarchar(30)", _
            "Alter Table [Students] ADD COLUMN [Docphone] nvarchar(20)")
    End Sub

    Public Sub add_password()
        'the Password columns of Students and Users are in schema.sql
    End Sub

    Public Sub check_experiences()
        'make the Experiences table if it is still missing
        Dim wda As New WDABase
        Try
            wda.OpenConnection()
            wda.SQL = "Select * from [Experiences] where [ID] = 0"
            Dim dt As New DataTable
            wda.FillDataTable(dt)
            wda.Dispose()
        Catch
            wda.Dispose()
            create_experiences()
        End Try
    End Sub

    Public Sub add_group()
        'sDetails(201)
        run_sql("Alter Table [Students] ADD COLUMN [Group] nvarchar(8)")
    End Sub

    Public Sub add_sRight()
        'the student's edit right, "1" or "0" (sDetails(202))
        run_sql("Alter Table [Students] ADD COLUMN [StudentRight] nvarchar(1)")
    End Sub

    Public Sub remove_blank_students()
        'a student is saved only with a family name, so a row without one is left over from an unfinished entry
        Dim wda As New WDABase
        wda.update("DELETE * FROM [Students] WHERE '' & [Family name] = ''")
        wda.Dispose()
    End Sub

    Public Sub import_employers()
        'Gateway's export employers.csv in the Gateway folder: a heading line, then one employer a line
        'with Employer, Contact, Address1 to Address4, Phone, Cell, Email (sEdetails(1) to (9))
        Dim iFile As Integer
        Dim sLine As String
        Dim i, iPos As Integer
        Dim lEmpid As Long
        iFile = FreeFile()
        FileOpen(iFile, sGatewayPath & "\employers.csv", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        sLine = LineInput(iFile)
        Do Until EOF(iFile)
            sLine = sTidy(LineInput(iFile)) & ","
            ReDim sEdetails(15)
            For i = 1 To 9
                iPos = InStr(sLine, ",")
                If iPos = 0 Then Exit For
                sEdetails(i) = Trim(sLeft(sLine, iPos - 1))
                sLine = sRight(sLine, Len(sLine) - iPos)
            Next
            If sEdetails(1) <> "" Then
                lEmpid = -999
                Dim wda As New WDABase
                wda.save_employer(lEmpid, "")
                wda.Dispose()
                Dim wda1 As New WDABase
                wda1.save_employer(lEmpid, "[Contact],[Address1],[Address2],[Address3],[Address4],[Phone],[Cell],[Email]")
                wda1.Dispose()
            End If
        Loop
        FileClose(iFile)
    End Sub
End Module
