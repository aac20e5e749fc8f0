' Stand-in for System.Data.OleDb with the Jet OLE DB 4.0 provider: it runs the program's Jet SQL on SQLite (Mono.Data.Sqlite), for running under Mono where no Jet engine exists.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>Errors from the database engine, as OleDb raises them.</summary>
    Public Class OleDbException
        Inherits Exception

        Public Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>The OleDb column types (values as in OLE DB).</summary>
    Public Enum OleDbType
        Empty = 0
        SmallInt = 2
        [Integer] = 3
        [Single] = 4
        [Double] = 5
        Currency = 6
        [Date] = 7
        [Boolean] = 11
        [Decimal] = 14
        BigInt = 20
        [Char] = 129
        WChar = 130
        VarChar = 200
        LongVarChar = 201
        VarWChar = 202
        LongVarWChar = 203
    End Enum

    ''' <summary>
    ''' Data Source names the database file; Provider and password are ignored. Opening a file that
    ''' does not exist fails, as with Jet (SQLite would otherwise make an empty one). An empty file
    ''' is an empty database.
    ''' </summary>
    Public Class OleDbConnection
        Implements IDisposable

        Private sConnect As String = ""
        Friend Inner As SqliteConnection
        Private Shared bFunctionsRegistered As Boolean = False

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            sConnect = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return sConnect
            End Get
            Set(ByVal value As String)
                sConnect = value
            End Set
        End Property

        ''' <summary>The database file named by Data Source, with \ turned into / off Windows.</summary>
        Public ReadOnly Property DataSource() As String
            Get
                Dim sPart As String
                For Each sPart In ("" & sConnect).Split(";"c)
                    Dim iEq As Integer = sPart.IndexOf("="c)
                    If iEq > 0 AndAlso sPart.Substring(0, iEq).Trim().ToLowerInvariant() = "data source" Then
                        Dim sPath As String = sPart.Substring(iEq + 1).Trim().Trim(""""c)
                        If IO.Path.DirectorySeparatorChar <> "\"c Then sPath = sPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
                        Return sPath
                    End If
                Next
                Return ""
            End Get
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                If Inner Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        Public Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim sFile As String = DataSource
            If sFile = "" Then Throw New OleDbException("No Data Source is given in the connection string.")
            If Not IO.File.Exists(sFile) Then Throw New OleDbException("Could not find file '" & sFile & "'.")
            If Not bFunctionsRegistered Then
                SqliteFunction.RegisterFunction(GetType(JetUcase))
                SqliteFunction.RegisterFunction(GetType(JetLeft))
                SqliteFunction.RegisterFunction(GetType(JetVal))
                SqliteFunction.RegisterFunction(GetType(JetFormat))
                bFunctionsRegistered = True
            End If
            Dim oBuild As New SqliteConnectionStringBuilder()
            oBuild.DataSource = sFile
            oBuild.Version = 3
            oBuild.DefaultTimeout = 10
            Dim oConn As New SqliteConnection(oBuild.ToString())
            Try
                oConn.Open()
            Catch ex As SqliteException
                oConn.Dispose()
                Throw New OleDbException(JetSql.Message(ex), ex)
            End Try
            Inner = oConn
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then
                Inner.Close()
                Inner.Dispose()
                Inner = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' A statement runs as Jet SQL whatever CommandType says. Parameters are bound by position to
    ''' the ? marks; their names are not used.
    ''' </summary>
    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText() As String = ""
        Public Property CommandType() As CommandType = CommandType.Text
        Public Property Connection() As OleDbConnection
        Public ReadOnly Property Parameters() As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String)
            CommandText = sql
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
            CommandText = sql
            Connection = conn
        End Sub

        ''' <summary>Rows affected for INSERT, UPDATE and DELETE; -1 for any other statement.</summary>
        Public Function ExecuteNonQuery() As Integer
            Dim cn As SqliteConnection = OpenInner("ExecuteNonQuery")
            Try
                If JetDdl.IsDdl(CommandText) Then Return JetDdl.Run(cn, CommandText)
                Using cmd As SqliteCommand = MakeCommand(cn)
                    Dim n As Integer = cmd.ExecuteNonQuery()
                    Select Case JetSql.FirstWord(CommandText)
                        Case "INSERT", "UPDATE", "DELETE"
                            Return n
                        Case Else
                            Return -1
                    End Select
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(JetSql.Message(ex), ex)
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim cn As SqliteConnection = OpenInner("ExecuteReader")
            Dim cmd As SqliteCommand = MakeCommand(cn)
            Try
                Return New OleDbDataReader(cmd, cmd.ExecuteReader())
            Catch ex As SqliteException
                cmd.Dispose()
                Throw New OleDbException(JetSql.Message(ex), ex)
            End Try
        End Function

        Private Function OpenInner(ByVal sWhat As String) As SqliteConnection
            If Connection Is Nothing OrElse Connection.Inner Is Nothing Then
                Throw New InvalidOperationException(sWhat & " requires an open and available Connection. The connection's current state is Closed.")
            End If
            Return Connection.Inner
        End Function

        ''' <summary>Translates the Jet SQL and binds the parameters in order as @p1, @p2, ...</summary>
        Private Function MakeCommand(ByVal cn As SqliteConnection) As SqliteCommand
            Dim iMarks As Integer
            Dim cmd As New SqliteCommand(JetSql.Translate(CommandText, iMarks), cn)
            If iMarks > Parameters.Count Then
                cmd.Dispose()
                Throw New OleDbException("No value given for one or more required parameters.")
            End If
            Dim i As Integer
            For i = 0 To iMarks - 1
                Dim p As SqliteParameter = cmd.CreateParameter()
                p.ParameterName = "@p" & (i + 1).ToString()
                p.Value = Parameters(i).SqliteValue()
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' An empty body, where OleDb's command releases its resources on Dispose. The SQLite
        ''' commands that this class makes are disposed elsewhere: by ExecuteNonQuery, by the
        ''' failure path in ExecuteReader, or by the reader's Close.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName() As String = ""
        Public Property OleDbType() As OleDbType = OleDbType.Empty
        Public Property Size() As Integer
        Public Property Value() As Object

        ''' <summary>The value as SQLite is to store it: Yes/No as -1/0 as Jet does, whole numbers as
        ''' integers (so a text column gets "5", not "5.0"), dates as text.</summary>
        Friend Function SqliteValue() As Object
            Dim v As Object = Value
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Select Case OleDbType
                Case OleDbType.Char, OleDbType.WChar, OleDbType.VarChar, OleDbType.VarWChar, OleDbType.LongVarChar, OleDbType.LongVarWChar
                    Return CStr(v)
                Case OleDbType.SmallInt, OleDbType.Integer, OleDbType.BigInt
                    v = CLng(v)
                Case OleDbType.Single, OleDbType.Double, OleDbType.Currency, OleDbType.Decimal
                    ' Currency and Decimal values go through Double here, so they lose the exact
                    ' decimal value that OleDb keeps for these types.
                    v = CDbl(v)
                Case OleDbType.Boolean
                    v = CBool(v)
            End Select
            If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
            ' A Date is sent as CStr text in the current culture's format, where OleDb sends a
            ' date value. Such a value is then stored, sorted and compared as text, not by date.
            If TypeOf v Is Date OrElse TypeOf v Is Char Then Return CStr(v)
            If TypeOf v Is Single OrElse TypeOf v Is Double OrElse TypeOf v Is Decimal Then
                Dim d As Double = CDbl(v)
                If d = Math.Floor(d) AndAlso Math.Abs(d) < 1.0E+15 Then Return CLng(d)
                Return d
            End If
            Return v
        End Function
    End Class

    Public Class OleDbParameterCollection
        Private oList As New List(Of OleDbParameter)

        Public Function Add(ByVal name As String, ByVal type As OleDbType, ByVal size As Integer) As OleDbParameter
            Dim p As New OleDbParameter
            p.ParameterName = name
            p.OleDbType = type
            p.Size = size
            oList.Add(p)
            Return p
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter
            p.ParameterName = name
            p.Value = value
            oList.Add(p)
            Return p
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return oList.Count
            End Get
        End Property

        ''' <summary>
        ''' Parameters can only be looked up by position here. OleDb's collection can also look one
        ''' up by its name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return oList(index)
            End Get
        End Property
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private oCmd As SqliteCommand
        Private oRead As SqliteDataReader

        Friend Sub New(ByVal cmd As SqliteCommand, ByVal reader As SqliteDataReader)
            oCmd = cmd
            oRead = reader
        End Sub

        Public Function Read() As Boolean
            Try
                Return oRead.Read()
            Catch ex As SqliteException
                Throw New OleDbException(JetSql.Message(ex), ex)
            End Try
        End Function

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return oRead.FieldCount
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return oRead.GetName(i)
        End Function

        Public Function GetFieldType(ByVal i As Integer) As Type
            Return oRead.GetFieldType(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            Return oRead.GetValue(i)
        End Function

        Public Function GetString(ByVal i As Integer) As String
            ' CStr turns a number into its text here. OleDb's GetString throws
            ' InvalidCastException for any value that is not already a string.
            Return CStr(oRead.GetValue(i))
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return oRead.IsDBNull(i)
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return oRead.GetValue(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return oRead.GetValue(oRead.GetOrdinal(name))
            End Get
        End Property

        Public Sub Close()
            If oRead IsNot Nothing Then
                oRead.Close()
                oRead = Nothing
                oCmd.Dispose()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' Fill opens a closed connection and closes it again, and leaves an open one open, as the
    ''' OleDb adapter does.
    ''' </summary>
    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand() As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmd As OleDbCommand)
            SelectCommand = cmd
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, conn)
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Dim cn As OleDbConnection = SelectCommand.Connection
            Dim bOpened As Boolean = False
            If cn IsNot Nothing AndAlso cn.State = ConnectionState.Closed Then
                cn.Open()
                bOpened = True
            End If
            Try
                Using r As OleDbDataReader = SelectCommand.ExecuteReader()
                    Return Load(r, table)
                End Using
            Finally
                If bOpened Then cn.Close()
            End Try
        End Function

        Public Function Fill(ByVal data As DataSet, ByVal tableName As String) As Integer
            If Not data.Tables.Contains(tableName) Then data.Tables.Add(tableName)
            Return Fill(data.Tables(tableName))
        End Function

        ''' <summary>
        ''' Adds the columns the table lacks and one row per record. As with Jet, an unnamed
        ''' expression is called Expr1000, Expr1001, ... and a repeated name gets 1, 2, ... appended.
        ''' An expression column takes the type of its values (SQLite declares none).
        ''' </summary>
        Private Function Load(ByVal r As OleDbDataReader, ByVal table As DataTable) As Integer
            Dim nCols As Integer = r.FieldCount
            Dim oRows As New List(Of Object())
            Do While r.Read()
                Dim v(nCols - 1) As Object
                For i As Integer = 0 To nCols - 1
                    v(i) = r.GetValue(i)
                Next
                oRows.Add(v)
            Loop
            Dim iCols(nCols - 1) As Integer
            Dim oSeen As New List(Of String)
            Dim iExpr As Integer = 1000
            For i As Integer = 0 To nCols - 1
                Dim sName As String = r.GetName(i)
                ' Only a name holding ( or || is taken for an unnamed expression. Any other
                ' unaliased expression keeps the name SQLite gives it, where Jet calls every one
                ' Expr1000, Expr1001 and so on.
                If sName.Contains("(") OrElse sName.Contains("||") Then
                    sName = "Expr" & iExpr.ToString()
                    iExpr += 1
                End If
                Dim sTry As String = sName
                Dim k As Integer = 0
                Do While oSeen.Contains(sTry.ToLowerInvariant())
                    k += 1
                    sTry = sName & k.ToString()
                Loop
                oSeen.Add(sTry.ToLowerInvariant())
                If Not table.Columns.Contains(sTry) Then
                    Dim tType As Type = r.GetFieldType(i)
                    If tType Is Nothing OrElse tType Is GetType(Object) Then
                        tType = Nothing
                        For Each v As Object() In oRows
                            If TypeOf v(i) Is DBNull Then Continue For
                            If tType Is Nothing Then
                                tType = v(i).GetType()
                            ElseIf tType IsNot v(i).GetType() Then
                                tType = GetType(Object)
                            End If
                        Next
                        If tType Is Nothing Then tType = GetType(Object)
                    End If
                    ' Jet's counters and counts are Integer; SQLite's are Long.
                    Dim iCol As Integer = i
                    If tType Is GetType(Long) AndAlso oRows.TrueForAll(Function(v) TypeOf v(iCol) Is DBNull OrElse Math.Abs(CLng(v(iCol))) <= Integer.MaxValue) Then tType = GetType(Integer)
                    table.Columns.Add(sTry, tType)
                End If
                iCols(i) = table.Columns.IndexOf(sTry)
            Next
            For Each v As Object() In oRows
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To nCols - 1
                    row(iCols(i)) = v(i)
                Next
                table.Rows.Add(row)
                row.AcceptChanges()
            Next
            Return oRows.Count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Turns Jet SQL into SQLite SQL: DELETE * FROM, &amp; joining text (a Null side counts as ""),
    ''' True/False as -1/0, "text" literals, the Jet functions below, and ? marks as @p1, @p2, ...
    ''' </summary>
    Friend Class JetSql
        Private Shared ReadOnly sFunctions() As String = {"UCASE", "LEFT", "VAL", "FORMAT"}
        Private Shared ReadOnly sNotOperands() As String = {"AND", "OR", "NOT", "IN", "WHERE", "SELECT", "ON", "VALUES", "SET", "BY", "WHEN", "THEN", "ELSE", "LIKE", "IS", "BETWEEN", "FROM", "AS"}

        ''' <summary>A token: s text literal, b [name], w word or number, p ? mark, space, or o any other.</summary>
        Friend Class Tok
            Public Kind As Char
            Public Text As String
            Public Sub New(ByVal k As Char, ByVal s As String)
                Kind = k
                Text = s
            End Sub
        End Class

        Friend Shared Function Tokens(ByVal sql As String) As List(Of Tok)
            Dim oList As New List(Of Tok)
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim c As Char = sql(i)
                Dim j As Integer = i + 1
                If c = "'"c OrElse c = """"c Then
                    ' A doubled quote stands for one; a "text" literal becomes 'text'.
                    Dim sb As New StringBuilder("'")
                    Do While j < sql.Length
                        If sql(j) = c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = c Then
                                sb.Append(If(c = "'"c, "''", """"))
                                j += 2
                            Else
                                Exit Do
                            End If
                        Else
                            If sql(j) = "'"c Then sb.Append("''") Else sb.Append(sql(j))
                            j += 1
                        End If
                    Loop
                    If j >= sql.Length Then Throw New OleDbException("Syntax error in string in query expression '" & sql.Substring(i) & "'.")
                    sb.Append("'")
                    oList.Add(New Tok("s"c, sb.ToString()))
                    j += 1
                ElseIf c = "["c Then
                    j = sql.IndexOf("]"c, i)
                    If j < 0 Then Throw New OleDbException("Invalid bracketing of name '" & sql.Substring(i) & "'.")
                    j += 1
                    oList.Add(New Tok("b"c, sql.Substring(i, j - i)))
                ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c Then
                    Do While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c OrElse sql(j) = "."c)
                        j += 1
                    Loop
                    oList.Add(New Tok("w"c, sql.Substring(i, j - i)))
                ElseIf Char.IsWhiteSpace(c) Then
                    Do While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j))
                        j += 1
                    Loop
                    oList.Add(New Tok(" "c, " "))
                ElseIf c = "?"c Then
                    oList.Add(New Tok("p"c, "?"))
                Else
                    oList.Add(New Tok("o"c, c.ToString()))
                End If
                i = j
            Loop
            Return oList
        End Function

        Friend Shared Function FirstWord(ByVal sql As String) As String
            For Each t As Tok In Tokens(sql)
                If t.Kind <> " "c Then Return t.Text.ToUpperInvariant()
            Next
            Return ""
        End Function

        ''' <summary>The SQLite message without Mono's "SQLite error" heading.</summary>
        Friend Shared Function Message(ByVal ex As Exception) As String
            Dim s As String = ex.Message.Replace(vbCr, "")
            If s.StartsWith("SQLite error" & vbLf) Then s = s.Substring(13)
            Return s.Trim()
        End Function

        Private Shared Function NextIndex(ByVal t As List(Of Tok), ByVal i As Integer, ByVal iStep As Integer) As Integer
            i += iStep
            Do While i >= 0 AndAlso i < t.Count AndAlso t(i).Kind = " "c
                i += iStep
            Loop
            Return i
        End Function

        Private Shared Function Matching(ByVal t As List(Of Tok), ByVal i As Integer, ByVal iStep As Integer) As Integer
            Dim iDepth As Integer = 0
            Do While i >= 0 AndAlso i < t.Count
                If t(i).Text = "(" Then iDepth += iStep
                If t(i).Text = ")" Then iDepth -= iStep
                If iDepth = 0 Then Return i
                i += iStep
            Loop
            Throw New OleDbException("Syntax error (missing operator) in query expression.")
        End Function

        Private Shared Function IsName(ByVal t As Tok) As Boolean
            Return (t.Kind = "w"c OrElse t.Kind = "b"c) AndAlso Array.IndexOf(sNotOperands, t.Text.ToUpperInvariant()) < 0
        End Function

        ''' <summary>The first and last token of the operand beside an &amp; at index k.</summary>
        Private Shared Function Operand(ByVal t As List(Of Tok), ByVal k As Integer, ByVal iStep As Integer) As Integer()
            Dim i As Integer = NextIndex(t, k, iStep)
            If i < 0 OrElse i >= t.Count Then Throw New OleDbException("Syntax error in query expression near '&'.")
            Dim a As Integer = i, b As Integer = i
            If iStep < 0 Then
                If t(i).Text = ")" Then
                    a = Matching(t, i, -1)
                    If a > 0 AndAlso IsName(t(a - 1)) Then a -= 1
                End If
                Do While a > 0 AndAlso t(a - 1).Kind <> " "c AndAlso (t(a - 1).Kind = "w"c OrElse t(a - 1).Kind = "b"c) AndAlso (t(a).Kind = "b"c OrElse t(a).Kind = "w"c)
                    a -= 1
                Loop
            Else
                Dim n As Integer = NextIndex(t, i, 1)
                If IsName(t(i)) AndAlso n < t.Count AndAlso t(n).Text = "(" Then
                    b = Matching(t, n, 1)
                ElseIf t(i).Text = "(" Then
                    b = Matching(t, i, 1)
                Else
                    Do While b + 1 < t.Count AndAlso (t(b + 1).Kind = "w"c OrElse t(b + 1).Kind = "b"c) AndAlso (t(b).Kind = "b"c OrElse t(b).Kind = "w"c)
                        b += 1
                    Loop
                End If
            End If
            Return New Integer() {a, b}
        End Function

        Friend Shared Function Translate(ByVal sql As String, ByRef iMarks As Integer) As String
            Dim t As List(Of Tok) = Tokens(sql)
            Dim iOpen(t.Count) As Integer
            Dim iClose(t.Count) As Integer
            Dim oDone As New List(Of String)
            Dim i As Integer
            ' Each side of & becomes IFNULL(side,''), since Jet's & takes Null as "".
            For i = 0 To t.Count - 1
                If t(i).Text = "&" Then
                    For Each iSide As Integer In New Integer() {-1, 1}
                        Dim ab() As Integer = Operand(t, i, iSide)
                        Dim sKey As String = ab(0) & "," & ab(1)
                        If Not oDone.Contains(sKey) Then
                            oDone.Add(sKey)
                            iOpen(ab(0)) += 1
                            iClose(ab(1)) += 1
                        End If
                    Next
                End If
            Next
            Dim sb As New StringBuilder
            iMarks = 0
            For i = 0 To t.Count - 1
                Dim s As String = t(i).Text
                Dim sUp As String = s.ToUpperInvariant()
                Select Case t(i).Kind
                    Case "p"c
                        iMarks += 1
                        s = "@p" & iMarks.ToString()
                    Case "w"c
                        If sUp = "TRUE" Then
                            s = "-1"
                        ElseIf sUp = "FALSE" Then
                            s = "0"
                        ElseIf sUp = "DELETE" Then
                            ' DELETE * FROM loses the *.
                            Dim n As Integer = NextIndex(t, i, 1)
                            If n < t.Count AndAlso t(n).Text = "*" Then t(n) = New Tok(" "c, "")
                        ElseIf Array.IndexOf(sFunctions, sUp) >= 0 Then
                            Dim n As Integer = NextIndex(t, i, 1)
                            If n < t.Count AndAlso t(n).Text = "(" Then s = "jet_" & s
                        End If
                    Case "o"c
                        If s = "&" Then s = "||"
                End Select
                For k As Integer = 1 To iOpen(i)
                    sb.Append("IFNULL(")
                Next
                sb.Append(s)
                For k As Integer = 1 To iClose(i)
                    sb.Append(",'')")
                Next
            Next
            Return sb.ToString()
        End Function
    End Class

    ''' <summary>
    ''' Jet DDL: CREATE TABLE with or without a column list, ALTER TABLE ... ADD [COLUMN] (COUNTER
    ''' too) and ALTER COLUMN (which only checks that the column is there, as SQLite keeps no
    ''' sizes). Jet types become SQLite ones that Mono.Data.Sqlite reads back as Jet's: text as
    ''' String (compared without case, as in Jet), whole numbers as Integer, Yes/No as Boolean.
    ''' </summary>
    Friend Class JetDdl
        ' A table made with no columns gets this one until its first real column comes.
        Private Const sPlaceholder As String = "jet_no_columns_yet"

        Friend Shared Function IsDdl(ByVal sql As String) As Boolean
            Dim w As List(Of JetSql.Tok) = Words(sql)
            Return w.Count >= 3 AndAlso (w(0).Text.ToUpperInvariant() = "CREATE" OrElse w(0).Text.ToUpperInvariant() = "ALTER") AndAlso w(1).Text.ToUpperInvariant() = "TABLE"
        End Function

        Private Shared Function Words(ByVal sql As String) As List(Of JetSql.Tok)
            Return JetSql.Tokens(sql).FindAll(Function(x) x.Kind <> " "c)
        End Function

        Private Shared Function Bare(ByVal sName As String) As String
            Return sName.TrimStart("["c).TrimEnd("]"c)
        End Function

        Private Shared Function JetType(ByVal sJet As String) As String
            Select Case sJet.ToUpperInvariant()
                ' Date and time types are stored as text, so a reader gives such a column back as
                ' String. Jet gives these columns back as Date.
                Case "TEXT", "VARCHAR", "NVARCHAR", "CHAR", "NCHAR", "CHARACTER", "STRING", "ALPHANUMERIC", "MEMO", "NOTE", "LONGTEXT", "LONGCHAR", "NTEXT", "DATETIME", "DATE", "TIME", "TIMESTAMP"
                    ' SQLite's NOCASE folds only the ASCII letters. Accented letters in other
                    ' cases therefore still differ here.
                    Return "TEXT COLLATE NOCASE"
                ' SMALLINT, SHORT, BYTE and the like all become INT and read back as Integer. Jet
                ' gives Int16 or Byte for these types.
                Case "INT", "INTEGER", "LONG", "INTEGER4", "SMALLINT", "SHORT", "INTEGER2", "BYTE", "TINYINT", "INTEGER1"
                    Return "INT"
                Case "COUNTER", "AUTOINCREMENT", "IDENTITY"
                    Return "INTEGER PRIMARY KEY AUTOINCREMENT"
                Case "YESNO", "BIT", "LOGICAL", "LOGICAL1", "BOOLEAN"
                    Return "YESNO"
                ' Currency, Decimal and Numeric columns become DOUBLE and read back as Double.
                ' OleDb gives Decimal for these types.
                Case "DOUBLE", "FLOAT", "FLOAT8", "NUMBER", "NUMERIC", "DECIMAL", "CURRENCY", "MONEY"
                    Return "DOUBLE"
                Case "SINGLE", "REAL", "FLOAT4"
                    Return "REAL"
                Case Else
                    Return sJet
            End Select
        End Function

        ''' <summary>One column definition: name, Jet type with its size dropped, the rest kept.</summary>
        Private Shared Function ColumnDef(ByVal d As List(Of JetSql.Tok)) As String
            Dim sFirst As String = d(0).Text.ToUpperInvariant()
            If sFirst = "CONSTRAINT" OrElse sFirst = "PRIMARY" OrElse sFirst = "UNIQUE" OrElse sFirst = "FOREIGN" OrElse sFirst = "CHECK" Then
                Return String.Join(" ", d.ConvertAll(Function(x) x.Text).ToArray())
            End If
            If d.Count < 2 Then Throw New OleDbException("Syntax error in field definition.")
            Dim sType As String = JetType(d(1).Text)
            Dim i As Integer = 2
            ' The size in parentheses is skipped. A text value longer than the declared TEXT(n) is
            ' therefore stored whole, where Jet refuses it.
            If i < d.Count AndAlso d(i).Text = "(" Then
                Do While i < d.Count AndAlso d(i).Text <> ")"
                    i += 1
                Loop
                i += 1
            End If
            Dim sb As New StringBuilder("[" & Bare(d(0).Text) & "] " & sType)
            Do While i < d.Count
                Dim s As String = d(i).Text
                If s.ToUpperInvariant() = "TRUE" Then s = "-1"
                If s.ToUpperInvariant() = "FALSE" Then s = "0"
                If sType.EndsWith("AUTOINCREMENT") AndAlso i + 1 < d.Count AndAlso s.ToUpperInvariant() = "PRIMARY" AndAlso d(i + 1).Text.ToUpperInvariant() = "KEY" Then
                    i += 1
                Else
                    sb.Append(" " & s)
                End If
                i += 1
            Loop
            Return sb.ToString()
        End Function

        ''' <summary>The table's columns as name, declared type, not-null flag, default, key flag.</summary>
        Private Shared Function Columns(ByVal cn As SqliteConnection, ByVal sTable As String) As List(Of Object())
            Dim oCols As New List(Of Object())
            Using cmd As New SqliteCommand("PRAGMA table_info('" & Bare(sTable).Replace("'", "''") & "')", cn)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    Do While r.Read()
                        oCols.Add(New Object() {CStr(r("name")), "" & r("type").ToString(), CLng(r("notnull")), r("dflt_value"), CLng(r("pk"))})
                    Loop
                End Using
            End Using
            If oCols.Count = 0 Then Throw New OleDbException("Cannot find table '" & Bare(sTable) & "'.")
            Return oCols
        End Function

        Private Shared Sub Exec(ByVal cn As SqliteConnection, ByVal sql As String)
            Using cmd As New SqliteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend Shared Function Run(ByVal cn As SqliteConnection, ByVal sql As String) As Integer
            Dim w As List(Of JetSql.Tok) = Words(sql)
            Dim sTable As String = "[" & Bare(w(2).Text) & "]"
            If w(0).Text.ToUpperInvariant() = "CREATE" Then
                If w.Count = 3 Then
                    ' Until a real column is added, SELECT * on this table returns the placeholder
                    ' column as well.
                    Exec(cn, "CREATE TABLE " & sTable & " ([" & sPlaceholder & "] INT)")
                    Return -1
                End If
                If w(3).Text <> "(" OrElse w(w.Count - 1).Text <> ")" Then Throw New OleDbException("Syntax error in CREATE TABLE statement.")
                Dim sDefs As New List(Of String)
                Dim d As New List(Of JetSql.Tok)
                Dim iDepth As Integer = 0
                For i As Integer = 4 To w.Count - 1
                    Dim s As String = w(i).Text
                    If s = "(" Then iDepth += 1
                    If s = ")" Then iDepth -= 1
                    If (s = "," AndAlso iDepth = 0) OrElse iDepth < 0 Then
                        If d.Count > 0 Then sDefs.Add(ColumnDef(d))
                        d = New List(Of JetSql.Tok)
                    Else
                        d.Add(w(i))
                    End If
                Next
                Exec(cn, "CREATE TABLE " & sTable & " (" & String.Join(", ", sDefs.ToArray()) & ")")
                Return -1
            End If

            ' ALTER TABLE t ADD [COLUMN] def | ALTER [COLUMN] c type
            If w.Count < 5 Then Throw New OleDbException("Syntax error in ALTER TABLE statement.")
            Dim sAction As String = w(3).Text.ToUpperInvariant()
            Dim iDef As Integer = 4
            If w(4).Text.ToUpperInvariant() = "COLUMN" Then iDef = 5
            If iDef >= w.Count Then Throw New OleDbException("Syntax error in ALTER TABLE statement.")
            Dim sColumn As String = Bare(w(iDef).Text)
            Dim oCols As List(Of Object()) = Columns(cn, sTable)
            Dim bHas As Boolean = oCols.Exists(Function(c) String.Compare(CStr(c(0)), sColumn, True) = 0)
            Dim bPlaceholder As Boolean = oCols.Exists(Function(c) CStr(c(0)) = sPlaceholder)
            Select Case sAction
                Case "ALTER"
                    If Not bHas Then Throw New OleDbException("Cannot find field '" & sColumn & "' in table '" & Bare(sTable) & "'.")
                    Return -1
                Case "ADD"
                    If bHas Then Throw New OleDbException("Field '" & sColumn & "' already exists in table '" & Bare(sTable) & "'.")
                    Dim sDef As String = ColumnDef(w.GetRange(iDef, w.Count - iDef))
                    If sDef.Contains("AUTOINCREMENT") Then
                        ' SQLite cannot add a key column, so the table is made again with the
                        ' counter as its last column, and the rows are copied and numbered.
                        Dim sDefs As New List(Of String)
                        Dim sNames As New List(Of String)
                        For Each c As Object() In oCols
                            If CStr(c(0)) = sPlaceholder Then Continue For
                            Dim s As String = "[" & CStr(c(0)) & "] " & CStr(c(1))
                            If CStr(c(1)).ToUpperInvariant() = "TEXT" Then s &= " COLLATE NOCASE"
                            If CLng(c(2)) <> 0 Then s &= " NOT NULL"
                            If Not TypeOf c(3) Is DBNull Then s &= " DEFAULT " & CStr(c(3))
                            If CLng(c(4)) <> 0 Then s &= " PRIMARY KEY"
                            sDefs.Add(s)
                            sNames.Add("[" & CStr(c(0)) & "]")
                        Next
                        sDefs.Add(sDef)
                        Dim sList As String = String.Join(", ", sNames.ToArray())
                        Using tr As SqliteTransaction = cn.BeginTransaction()
                            Exec(cn, "CREATE TABLE [jet_rebuild] (" & String.Join(", ", sDefs.ToArray()) & ")")
                            If sNames.Count > 0 Then Exec(cn, "INSERT INTO [jet_rebuild] (" & sList & ") SELECT " & sList & " FROM " & sTable)
                            Exec(cn, "DROP TABLE " & sTable)
                            Exec(cn, "ALTER TABLE [jet_rebuild] RENAME TO " & sTable)
                            tr.Commit()
                        End Using
                    Else
                        Exec(cn, "ALTER TABLE " & sTable & " ADD COLUMN " & sDef)
                        If bPlaceholder Then Exec(cn, "ALTER TABLE " & sTable & " DROP COLUMN [" & sPlaceholder & "]")
                    End If
                    Return -1
                Case Else
                    Throw New OleDbException("Syntax error in ALTER TABLE statement.")
            End Select
        End Function
    End Class

    ' The Jet functions the program's SQL uses, under a jet_ name so that they do not meet SQLite's
    ' own (left is a keyword there, format a different function). A Null argument gives Null.

    <SqliteFunction(Name:="jet_ucase", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetUcase
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return CStr(args(0)).ToUpper()
        End Function
    End Class

    <SqliteFunction(Name:="jet_left", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Microsoft.VisualBasic.Strings.Left(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    ''' <summary>Val: the number at the start of the text, 0 when there is none.</summary>
    <SqliteFunction(Name:="jet_val", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetVal
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            If TypeOf args(0) Is String Then Return Microsoft.VisualBasic.Conversion.Val(CStr(args(0)))
            Return CDbl(args(0))
        End Function
    End Class

    ''' <summary>
    ''' Format(value[, style]): text that reads as a number or a date (in the current culture, so
    ''' dd/MM/yyyy under en_NZ) is formatted as one, as Jet does; other text comes back as it is.
    ''' </summary>
    <SqliteFunction(Name:="jet_format", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class JetFormat
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim v As Object = args(0)
            If TypeOf v Is DBNull Then Return DBNull.Value
            Dim sStyle As String = ""
            If args.Length > 1 AndAlso Not TypeOf args(1) Is DBNull Then sStyle = CStr(args(1))
            If TypeOf v Is String Then
                If Microsoft.VisualBasic.Information.IsNumeric(v) Then
                    v = CDbl(v)
                ElseIf Microsoft.VisualBasic.Information.IsDate(v) Then
                    v = CDate(v)
                Else
                    Return v
                End If
            End If
            Return Microsoft.VisualBasic.Strings.Format(v, sStyle)
        End Function
    End Class

End Namespace
