' Stands in for SQL Server's database engine: the schema file's tables in SQLite, each column's declared T-SQL type kept for the TDS result metadata.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>A column as the schema declares it, or a computed result column.</summary>
Friend Class SqlColumn
    Public Name As String
    Public BaseName As String
    Public Table As String          ' Nothing for an expression
    Public Kind As String           ' int, bigint, bit, float, datetime, varbinary or nvarchar
    Public MaxLen As Integer        ' characters or bytes; -1 for max
    Public Nullable As Boolean = True
    Public Identity As Boolean
    Public Key As Boolean

    Public Function Copy() As SqlColumn
        Return DirectCast(MemberwiseClone(), SqlColumn)
    End Function
End Class

Friend Class SqliteStore
    Private Shared ReadOnly Epoch As New DateTime(1900, 1, 1)
    Private ReadOnly db As SqliteConnection
    Private ReadOnly columns As New Dictionary(Of String, SqlColumn)(StringComparer.OrdinalIgnoreCase)

    ' Reads every CREATE TABLE of the schema file and creates the tables SQLite lacks.
    Public Sub New(ByVal dbFile As String, ByVal schemaFile As String)
        db = New SqliteConnection("Data Source=" & dbFile)
        db.Open()
        Dim ddl As String = File.ReadAllText(schemaFile)
        For Each m As Match In Regex.Matches(ddl, "CREATE\s+TABLE\s+\[?(\w+)\]?\s*\(", RegexOptions.IgnoreCase)
            Dim table As String = m.Groups(1).Value
            Dim depth As Integer = 1
            Dim i As Integer = m.Index + m.Length
            While depth > 0
                If ddl(i) = "("c Then depth += 1
                If ddl(i) = ")"c Then depth -= 1
                i += 1
            End While
            Dim defs As New List(Of String)
            For Each part As String In Regex.Split(ddl.Substring(m.Index + m.Length, i - 1 - m.Index - m.Length), ",(?![^(]*\))")
                Dim d As Match = Regex.Match(part.Trim(), "^\[?(\w+)\]?\s+(\w+)\s*(?:\(\s*(\w+)\s*\))?(.*)$", RegexOptions.Singleline)
                Dim rest As String = d.Groups(4).Value.ToUpperInvariant()
                Dim c As New SqlColumn With {.Name = d.Groups(1).Value, .BaseName = d.Groups(1).Value, .Table = table, .Kind = d.Groups(2).Value.ToLowerInvariant(),
                    .Identity = rest.Contains("IDENTITY"), .Key = rest.Contains("PRIMARY KEY")}
                c.Nullable = Not (c.Key OrElse rest.Contains("NOT NULL"))
                If d.Groups(3).Success Then c.MaxLen = If(d.Groups(3).Value.ToLowerInvariant() = "max", -1, CInt(d.Groups(3).Value))
                columns(table & "." & c.Name) = c
                defs.Add("[" & c.Name & "] " & If(c.Identity, "INTEGER PRIMARY KEY AUTOINCREMENT", LiteType(c.Kind) & If(c.Key, " PRIMARY KEY", If(c.Nullable, "", " NOT NULL"))))
            Next
            ' A table already in the SQLite file keeps its old columns even when the schema file
            ' has changed, and no error is raised, whereas SQL Server fails a CREATE TABLE for a
            ' table that exists.
            Using cmd As New SqliteCommand("CREATE TABLE IF NOT EXISTS [" & table & "] (" & String.Join(", ", defs) & ")", db)
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    Private Shared Function LiteType(ByVal kind As String) As String
        Select Case kind
            Case "int", "bigint", "smallint", "tinyint", "bit" : Return "INTEGER"
            Case "varbinary", "binary", "image" : Return "BLOB"
            Case "float", "real" : Return "REAL"
        End Select
        Return "TEXT"
    End Function

    ' datetime is stored as text "yyyy-MM-dd HH:mm:ss.fff", rounded to its 1/300 s, so a value read back and sent
    ' again in a WHERE compares equal.
    Public Shared Function DateText(ByVal days As Integer, ByVal ticks300 As Long) As String
        Return Epoch.AddDays(days).AddMilliseconds(Math.Round(ticks300 * 10 / 3.0)).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function

    Public Shared Function DateText(ByVal d As DateTime) As String
        Return DateText((d.Date - Epoch).Days, CLng(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0)))
    End Function

    ' Runs a batch (or sp_executesql's statement) and writes its tokens; on a failure writes an ERROR token and returns False.
    Public Function Run(ByVal sql As String, ByVal params As Dictionary(Of String, Object), ByVal s As TdsSession, ByVal w As TdsWriter, ByVal doneToken As Integer) As Boolean
        ' The client appends SET FMTONLY / NO_BROWSETABLE without a semicolon before them.
        sql = Regex.Replace(sql, "\bSET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\b", ";$0;", RegexOptions.IgnoreCase)
        ' SET inside sp_executesql lasts until its end, as on SQL Server (the client sends FMTONLY there for KeyInfo reads).
        Dim fmtOnly As Boolean = s.FmtOnly
        Dim browse As Boolean = s.Browse
        Try
            Return RunStatements(sql, params, s, w, doneToken)
        Finally
            If doneToken = &HFF Then
                s.FmtOnly = fmtOnly
                s.Browse = browse
            End If
        End Try
    End Function

    Private Function RunStatements(ByVal sql As String, ByVal params As Dictionary(Of String, Object), ByVal s As TdsSession, ByVal w As TdsWriter, ByVal doneToken As Integer) As Boolean
        ' One lock over the single connection runs every session's statements one at a time, where
        ' SQL Server runs connections concurrently and keeps them apart with transactions and
        ' locks.
        SyncLock db
            For Each stmt As String In SplitStatements(sql)
                Dim setting As Match = Regex.Match(stmt, "^SET\s+(\w+)\s+(\w+)", RegexOptions.IgnoreCase)
                If setting.Success Then
                    Dim isOn As Boolean = setting.Groups(2).Value.ToUpperInvariant() = "ON"
                    Select Case setting.Groups(1).Value.ToUpperInvariant()
                        Case "FMTONLY" : s.FmtOnly = isOn
                        Case "NO_BROWSETABLE" : s.Browse = isOn
                    End Select
                    Continue For
                End If
                Dim mark As Long = w.Buf.Length
                Try
                    ' The statement text reaches SQLite unchanged, so only SQL that SQLite accepts
                    ' runs here; T-SQL-only syntax such as TOP fails, unlike on SQL Server.
                    Execute(stmt, params, s, w, doneToken)
                Catch ex As Exception
                    w.Buf.SetLength(mark)
                    ' The error text is SQLite's exception message, so clients see SQLite's
                    ' wording instead of SQL Server's messages.
                    w.ErrorToken(ex.Message)
                    Return False
                End Try
            Next
        End SyncLock
        Return True
    End Function

    ' Splits at semicolons outside quotes and brackets.
    Private Shared Function SplitStatements(ByVal sql As String) As List(Of String)
        Dim list As New List(Of String)
        Dim start As Integer = 0
        Dim quote As Char = ChrW(0)
        For i As Integer = 0 To sql.Length
            If i = sql.Length OrElse (quote = ChrW(0) AndAlso sql(i) = ";"c) Then
                Dim stmt As String = sql.Substring(start, i - start).Trim()
                If stmt <> "" Then list.Add(stmt)
                start = i + 1
            ElseIf quote <> ChrW(0) Then
                If sql(i) = quote Then quote = ChrW(0)
            ElseIf sql(i) = "'"c OrElse sql(i) = """"c Then
                quote = sql(i)
            ElseIf sql(i) = "["c Then
                quote = "]"c
            End If
        Next
        Return list
    End Function

    Private Sub Execute(ByVal stmt As String, ByVal params As Dictionary(Of String, Object), ByVal s As TdsSession, ByVal w As TdsWriter, ByVal doneToken As Integer)
        Dim verb As String = Regex.Match(stmt, "^\w+").Value.ToLowerInvariant()
        ' FMTONLY describes results without running anything.
        If s.FmtOnly AndAlso verb <> "select" Then Return
        Using cmd As New SqliteCommand(stmt, db)
            If params IsNot Nothing Then
                For Each p As KeyValuePair(Of String, Object) In params
                    If stmt.IndexOf(p.Key, StringComparison.OrdinalIgnoreCase) >= 0 Then cmd.Parameters.AddWithValue(p.Key, p.Value)
                Next
            End If
            Using rd As SqliteDataReader = cmd.ExecuteReader(If(s.FmtOnly, CommandBehavior.SchemaOnly, CommandBehavior.Default))
                If rd.FieldCount = 0 Then
                    w.Done(doneToken, &H11, If(verb = "delete", &HC4, If(verb = "update", &HC5, &HC3)), Math.Max(rd.RecordsAffected, 0))
                    Return
                End If
                Dim schema As DataTable = rd.GetSchemaTable()
                Dim rows As New List(Of Object())
                While Not s.FmtOnly AndAlso rd.Read()
                    Dim v(rd.FieldCount - 1) As Object
                    rd.GetValues(v)
                    rows.Add(v)
                End While
                Dim cols As New List(Of SqlColumn)
                For i As Integer = 0 To rd.FieldCount - 1
                    Dim c As SqlColumn = Nothing
                    If columns.TryGetValue(schema.Rows(i)("BaseTableName").ToString() & "." & schema.Rows(i)("BaseColumnName").ToString(), c) Then
                        c = c.Copy()
                    Else
                        ' A result column that cannot be traced to a schema column is typed from
                        ' its first non-null value (bigint, float or varbinary, else
                        ' nvarchar(max)) and is always reported nullable, where SQL Server derives
                        ' the type from the expression itself.
                        c = New SqlColumn With {.Kind = "nvarchar", .MaxLen = -1}
                        For Each row As Object() In rows
                            If TypeOf row(i) Is Long Then c.Kind = "bigint"
                            If TypeOf row(i) Is Double Then c.Kind = "float"
                            If TypeOf row(i) Is Byte() Then c.Kind = "varbinary"
                            If Not IsDBNull(row(i)) Then Exit For
                        Next
                    End If
                    c.Name = rd.GetName(i)
                    cols.Add(c)
                Next
                WriteResult(cols, rows, s.Browse, w)
                w.Done(doneToken, &H11, &HC1, rows.Count)
            End Using
        End Using
    End Sub

    ' COLMETADATA, in browse mode TABNAME and COLINFO (table, key, base name), then the ROWs.
    Private Sub WriteResult(ByVal cols As List(Of SqlColumn), ByVal rows As List(Of Object()), ByVal browse As Boolean, ByVal w As TdsWriter)
        w.U8(&H81)
        w.U16(cols.Count)
        For Each c As SqlColumn In cols
            w.I32(0)
            w.U16(If(c.Nullable, 1, 0) Or If(c.Table Is Nothing OrElse c.Identity, 0, 8) Or If(c.Identity, &H10, 0))
            ' Fixed-size types: the client expects INT4, INT8, BIT, FLT8, DATETIME (no length) for NOT NULL columns.
            Select Case c.Kind & If(c.Nullable, "", " not null")
                Case "int" : w.U8(&H26) : w.U8(4)
                Case "bigint" : w.U8(&H26) : w.U8(8)
                Case "bit" : w.U8(&H68) : w.U8(1)
                Case "float" : w.U8(&H6D) : w.U8(8)
                Case "datetime" : w.U8(&H6F) : w.U8(8)
                Case "int not null" : w.U8(&H38)
                Case "bigint not null" : w.U8(&H7F)
                Case "bit not null" : w.U8(&H32)
                Case "float not null" : w.U8(&H3E)
                Case "datetime not null" : w.U8(&H3D)
                Case "varbinary" : w.U8(&HA5) : w.U16(If(c.MaxLen < 0, &HFFFF, c.MaxLen))
                ' Every other declared type, such as smallint, decimal, char or uniqueidentifier,
                ' goes out as NVARCHAR with one fixed collation, where SQL Server reports the
                ' column's real type and collation.
                Case Else
                    w.U8(&HE7) : w.U16(If(c.MaxLen < 0, &HFFFF, c.MaxLen * 2)) : w.Raw(TdsWriter.Collation)
            End Select
            w.BVarChar(c.Name)
        Next
        If browse Then
            Dim tables As New List(Of String)
            Dim t As New TdsWriter
            For Each c As SqlColumn In cols
                If c.Table IsNot Nothing AndAlso Not tables.Contains(c.Table) Then
                    tables.Add(c.Table)
                    t.U8(1) : t.UsVarChar(c.Table)
                End If
            Next
            w.Token(&HA4, t)
            t = New TdsWriter
            For i As Integer = 0 To cols.Count - 1
                Dim c As SqlColumn = cols(i)
                Dim status As Integer = If(c.Table Is Nothing, 4, If(c.Key, 8, 0) Or If(c.BaseName <> c.Name, &H20, 0))
                t.U8(i + 1) : t.U8(tables.IndexOf(c.Table) + 1) : t.U8(status)
                If (status And &H20) <> 0 Then t.BVarChar(c.BaseName)
            Next
            w.Token(&HA5, t)
        End If
        For Each row As Object() In rows
            w.U8(&HD1)
            For i As Integer = 0 To cols.Count - 1
                WriteValue(cols(i), row(i), w)
            Next
        Next
    End Sub

    Private Shared Sub WriteValue(ByVal c As SqlColumn, ByVal v As Object, ByVal w As TdsWriter)
        Dim isNull As Boolean = v Is Nothing OrElse IsDBNull(v)
        Select Case c.Kind
            Case "int", "bigint", "bit", "float", "datetime"
                Dim t As New TdsWriter
                If Not isNull Then
                    Select Case c.Kind
                        Case "int" : t.I32(Convert.ToInt32(v))
                        Case "bigint" : t.I64(Convert.ToInt64(v))
                        Case "bit" : t.U8(If(Convert.ToInt64(v) <> 0, 1, 0))
                        Case "float" : t.Raw(BitConverter.GetBytes(Convert.ToDouble(v)))
                        Case Else
                            Dim d As DateTime = DateTime.Parse(Convert.ToString(v, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
                            t.I32((d.Date - Epoch).Days)
                            t.I32(CLng(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0)))
                    End Select
                End If
                ' Only the nullable (INTN etc.) forms carry a length byte.
                If c.Nullable Then w.U8(CInt(t.Buf.Length))
                w.Raw(t.Buf.ToArray())
                Return
        End Select
        Dim b As Byte() = Nothing
        If TypeOf v Is Byte() AndAlso c.Kind = "varbinary" Then
            b = v
        ElseIf Not isNull Then
            b = If(c.Kind = "varbinary", Encoding.UTF8, Encoding.Unicode).GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
        End If
        If c.MaxLen >= 0 Then
            w.U16(If(b Is Nothing, &HFFFF, b.Length))
            If b IsNot Nothing Then w.Raw(b)
        ElseIf b Is Nothing Then
            w.I64(-1)
        Else
            w.I64(b.Length)
            If b.Length > 0 Then
                w.I32(b.Length)
                w.Raw(b)
            End If
            w.I32(0)
        End If
    End Sub
End Class
