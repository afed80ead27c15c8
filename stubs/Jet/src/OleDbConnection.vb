' Stand-in for System.Data.OleDb with the Microsoft.Jet.OLEDB.4.0 provider (Mono's OleDb is not implemented):
' a Jet database file is a SQLite file (Mono.Data.Sqlite); the text driver reads a folder of CSV files and the
' Excel 8.0 driver a workbook, each into an in-memory SQLite database.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection
        Implements ICloneable

        Private _connectionString As String = ""
        Private _state As ConnectionState = ConnectionState.Closed
        Private _db As SqliteConnection
        Private ReadOnly _loaded As New Dictionary(Of String, Date)(StringComparer.OrdinalIgnoreCase)

        Shared Sub New()
            JetFunctions.Register()
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            _connectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(value As String)
                _connectionString = If(value, "")
            End Set
        End Property

        ''' <summary>A keyword of the connection string (quotes removed), or "".</summary>
        Friend Function Keyword(name As String) As String
            Dim b As New DbConnectionStringBuilder()
            Try
                b.ConnectionString = _connectionString
            Catch ex As ArgumentException
                Throw New OleDbException("Format of the initialization string does not conform to the OLE DB specification.", -2147467259)
            End Try
            Dim v As Object = Nothing
            Return If(b.TryGetValue(name, v), CStr(v), "")
        End Function

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Keyword("Data Source")
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' A fixed value is returned here, even while the connection is closed, unlike
        ''' System.Data.OleDb, where ServerVersion throws InvalidOperationException on a closed
        ''' connection and otherwise reports the provider's version.
        ''' </summary>
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return _state
            End Get
        End Property

        Private ReadOnly Property Driver As String
            Get
                Dim ext = Keyword("Extended Properties").ToLowerInvariant()
                Return If(ext.StartsWith("text"), "text", If(ext.StartsWith("excel"), "excel", "jet"))
            End Get
        End Property

        ''' <summary>The SQLite connection behind this one (open).</summary>
        Friend ReadOnly Property Store As SqliteConnection
            Get
                If _state <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.")
                Return _db
            End Get
        End Property

        Public Overrides Sub Open()
            If _state = ConnectionState.Open Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Dim path = FilePath(DataSource)
            Try
                Select Case Driver
                    Case "text"
                        If Not Directory.Exists(path) Then Throw New OleDbException("'" & path & "' is not a valid path.", -2147467259)
                        _db = OpenStore(":memory:")
                    Case "excel"
                        If Not File.Exists(path) Then Throw New OleDbException("Could not find file '" & path & "'.", -2147467259)
                        _db = OpenStore(":memory:")
                        LoadWorkbook(path)
                    Case Else
                        If Not File.Exists(path) Then Throw New OleDbException("Could not find file '" & path & "'.", -2147467259)
                        _db = OpenStore(path)
                        WalMode("main")
                        LinkAndQueries()
                End Select
            Catch ex As SqliteException
                If _db IsNot Nothing Then _db.Dispose()
                _db = Nothing
                Throw New OleDbException("Unrecognized database format '" & path & "'. (" & ex.Message & ")", -2147467259)
            End Try
            _loaded.Clear()
            _state = ConnectionState.Open
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        ''' <summary>The code writes Windows paths; SQLite opens a file by the system's own separators.</summary>
        Friend Shared Function FilePath(path As String) As String
            Return If(IO.Path.DirectorySeparatorChar = "/"c, path.Replace("\"c, "/"c), path)
        End Function

        ''' <summary>Opens a SQLite file the way every Jet stand-in connection does (WAL, busy wait), and checks it.</summary>
        Friend Shared Function OpenStore(path As String) As SqliteConnection
            ' Mono.Data.Sqlite sets the journal mode at every open (Delete unless the string names one)
            Dim c As New SqliteConnection("Data Source=" & path & ";Version=3;Default Timeout=30" & If(path = ":memory:", "", ";Journal Mode=WAL"))
            c.Open()
            Try
                Exec(c, "PRAGMA busy_timeout=30000")
                Exec(c, "SELECT count(*) FROM sqlite_master")
            Catch
                c.Dispose()
                Throw
            End Try
            Return c
        End Function

        Friend Shared Sub Exec(c As SqliteConnection, sql As String, ParamArray values() As Object)
            Using cmd = c.CreateCommand()
                cmd.CommandText = sql
                For i = 0 To values.Length - 1
                    cmd.Parameters.Add(New SqliteParameter("@p" & (i + 1), values(i)))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>WAL lets one connection write while another reads; a busy file keeps its mode.</summary>
        Private Sub WalMode(schema As String)
            Try
                Exec(_db, "PRAGMA " & schema & ".journal_mode=WAL")
            Catch ex As SqliteException
            End Try
        End Sub

        Private Function Rows(sql As String) As List(Of Object())
            Dim r As New List(Of Object())
            Using cmd = _db.CreateCommand()
                cmd.CommandText = sql
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        Dim v(rd.FieldCount - 1) As Object
                        rd.GetValues(v) : r.Add(v)
                    End While
                End Using
            End Using
            Return r
        End Function

        ''' <summary>Linked tables (MSysLinks) are attached files; saved queries (MSysQueries) are TEMP views.</summary>
        Private Sub LinkAndQueries()
            Dim names = Rows("SELECT name FROM sqlite_master WHERE type IN ('table','view')").Select(Function(r) CStr(r(0))).ToList()
            Dim has = Function(n As String) names.Any(Function(x) String.Equals(x, n, StringComparison.OrdinalIgnoreCase))
            If has("MSysLinks") Then
                Dim aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each r In Rows("SELECT Name, Database, ForeignName FROM MSysLinks")
                    Dim file = FilePath(CStr(r(1)))
                    If Not IO.File.Exists(file) Then Continue For
                    If Not aliases.ContainsKey(file) Then
                        aliases(file) = "lnk" & aliases.Count
                        Exec(_db, "ATTACH DATABASE @p1 AS " & aliases(file), file)
                        WalMode(aliases(file))
                    End If
                    If Not String.Equals(CStr(r(0)), CStr(r(2)), StringComparison.OrdinalIgnoreCase) Then
                        Exec(_db, "CREATE TEMP VIEW [" & CStr(r(0)) & "] AS SELECT * FROM " & aliases(file) & ".[" & CStr(r(2)) & "]")
                    End If
                Next
            End If
            If has("MSysQueries") Then
                For Each r In Rows("SELECT Name, SqlText FROM MSysQueries")
                    Dim sql = JetSql.Translate(CStr(r(1))).TrimEnd(";"c, " "c)
                    If Not sql.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then Continue For
                    Try
                        Exec(_db, "CREATE TEMP VIEW [" & CStr(r(0)) & "] AS " & sql)
                    Catch ex As SqliteException
                    End Try
                Next
            End If
        End Sub

        Public Overrides Sub Close()
            If _state = ConnectionState.Closed Then Return
            _db.Dispose()
            _db = Nothing
            _state = ConnectionState.Closed
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Me, Store.BeginTransaction())
        End Function

        ''' <summary>
        ''' The requested isolation level is ignored, so every transaction takes the SQLite default,
        ''' unlike System.Data.OleDb, which passes the level to the provider.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return BeginTransaction()
        End Function

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Return New OleDbConnection(_connectionString)
        End Function

        ' ---- text driver: [file.csv] tables, steered by schema.ini ----

        ''' <summary>Loads the CSV files that a statement names as tables (again when a file has changed).</summary>
        Friend Sub LoadFiles(sql As String)
            If Driver <> "text" Then Return
            Dim folder = FilePath(DataSource)
            For Each m As RegularExpressions.Match In RegularExpressions.Regex.Matches(sql, "\[([^\]]+)\]|([\w$]+)[.#](csv|txt|tab|asc)\b", RegularExpressions.RegexOptions.IgnoreCase)
                Dim name = If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value & "." & m.Groups(3).Value)
                Dim file = IO.Path.Combine(folder, name.Replace("#"c, "."c))
                If Not IO.File.Exists(file) Then Continue For
                Dim stamp = IO.File.GetLastWriteTimeUtc(file)
                Dim seen As Date
                If _loaded.TryGetValue(name, seen) AndAlso seen = stamp Then Continue For
                LoadCsv(name, file)
                _loaded(name) = stamp
            Next
        End Sub

        Private Function SchemaIni(folder As String, fileName As String) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim ini = IO.Path.Combine(folder, "schema.ini")
            If Not IO.File.Exists(ini) Then Return d
            Dim inSection = False
            For Each line In IO.File.ReadAllLines(ini)
                Dim l = line.Trim()
                If l.StartsWith("[") Then
                    inSection = String.Equals(l.Trim("["c, "]"c).Trim(), fileName, StringComparison.OrdinalIgnoreCase)
                ElseIf inSection AndAlso l <> "" Then
                    Dim m = RegularExpressions.Regex.Match(l, "^(Col\d+)\s*[= ]\s*(.*)$|^([^=]+?)\s*=\s*(.*)$", RegularExpressions.RegexOptions.IgnoreCase)
                    If m.Groups(1).Success Then d(m.Groups(1).Value) = m.Groups(2).Value.Trim() Else If m.Success Then d(m.Groups(3).Value) = m.Groups(4).Value.Trim()
                End If
            Next
            Return d
        End Function

        Private Sub LoadCsv(table As String, file As String)
            Dim ini = SchemaIni(IO.Path.GetDirectoryName(file), IO.Path.GetFileName(file))
            Dim v As String = Nothing
            Dim sep = ","c
            If ini.TryGetValue("Format", v) Then
                If v.StartsWith("Tab", StringComparison.OrdinalIgnoreCase) Then sep = ControlChars.Tab
                If v.StartsWith("Delimited(", StringComparison.OrdinalIgnoreCase) AndAlso v.Length > 10 Then sep = v(10)
            End If
            Dim header = Not Keyword("Extended Properties").ToUpperInvariant().Replace(" ", "").Contains("HDR=NO")
            If ini.TryGetValue("ColNameHeader", v) Then header = v.Trim().Equals("True", StringComparison.OrdinalIgnoreCase)
            Dim lines = New List(Of List(Of String))
            Dim text = IO.File.ReadAllText(file, Encoding.Default)
            Dim pos = 0
            While pos < text.Length
                Dim rec = ReadRecord(text, pos, sep)
                If rec.Count = 1 AndAlso rec(0) = "" Then Continue While
                lines.Add(rec)
            End While
            Dim names As New List(Of String)
            Dim types As New List(Of String)
            If header AndAlso lines.Count > 0 Then
                names.AddRange(lines(0).Select(Function(n) n.Trim())) : lines.RemoveAt(0)
            End If
            Dim width = Math.Max(names.Count, If(lines.Count = 0, 0, lines.Max(Function(r) r.Count)))
            Dim scan = 25
            If ini.TryGetValue("MaxScanRows", v) Then scan = CInt(Val(v))
            For c = 0 To width - 1
                If c >= names.Count Then names.Add("")
                If names(c) = "" OrElse names.Take(c).Contains(names(c), StringComparer.OrdinalIgnoreCase) Then names(c) = "F" & (c + 1)
                Dim spec As String = Nothing
                If ini.TryGetValue("Col" & (c + 1), spec) Then
                    Dim parts = spec.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    names(c) = parts(0).Trim(""""c)
                    types.Add(If(parts.Length > 1, parts(1), "Text"))
                Else
                    Dim sample = lines.Take(If(scan <= 0, lines.Count, scan)).Select(Function(r) If(c < r.Count, r(c).Trim(), "")).Where(Function(s) s <> "").ToList()
                    Dim dd As Double, di As Integer, dt As Date
                    types.Add(If(sample.Count = 0, "Text",
                        If(sample.All(Function(s) Integer.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, di)), "Long",
                        If(sample.All(Function(s) Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, dd)), "Double",
                        If(sample.All(Function(s) Not Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, dd) AndAlso Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, dt)), "DateTime", "Text")))))
                End If
            Next
            FillTable(table, names, types.Select(Function(x) JetSql.ColumnType(x)).ToList(),
                      lines.Select(Function(r) r.Select(Function(s) CObj(s)).ToList()).ToList())
        End Sub

        Private Shared Function ReadRecord(text As String, ByRef pos As Integer, sep As Char) As List(Of String)
            Dim rec As New List(Of String)
            Dim sb As New StringBuilder
            Dim quoted = False
            While pos < text.Length
                Dim c = text(pos)
                pos += 1
                If quoted Then
                    If c = """"c Then
                        If pos < text.Length AndAlso text(pos) = """"c Then sb.Append(c) : pos += 1 Else quoted = False
                    Else
                        sb.Append(c)
                    End If
                ElseIf c = """"c Then
                    quoted = True
                ElseIf c = sep Then
                    rec.Add(sb.ToString()) : sb.Clear()
                ElseIf c = ControlChars.Lf OrElse c = ControlChars.Cr Then
                    If c = ControlChars.Cr AndAlso pos < text.Length AndAlso text(pos) = ControlChars.Lf Then pos += 1
                    Exit While
                Else
                    sb.Append(c)
                End If
            End While
            rec.Add(sb.ToString())
            Return rec
        End Function

        ''' <summary>(Re)creates an in-memory table with SQLite declared types and converts each value to its column's type.</summary>
        Private Sub FillTable(table As String, names As List(Of String), types As List(Of String), data As List(Of List(Of Object)))
            Exec(_db, "DROP TABLE IF EXISTS [" & table & "]")
            Exec(_db, "CREATE TABLE [" & table & "] (" & String.Join(", ", names.Select(Function(n, i) "[" & n & "] " & types(i))) & ")")
            Using tx = _db.BeginTransaction(), cmd = _db.CreateCommand()
                cmd.CommandText = "INSERT INTO [" & table & "] VALUES (" & String.Join(",", names.Select(Function(n, i) "@p" & i)) & ")"
                For i = 0 To names.Count - 1 : cmd.Parameters.Add(New SqliteParameter("@p" & i)) : Next
                For Each r In data
                    For i = 0 To names.Count - 1
                        cmd.Parameters(i).Value = Cell(If(i < r.Count, r(i), Nothing), types(i))
                    Next
                    cmd.ExecuteNonQuery()
                Next
                tx.Commit()
            End Using
        End Sub

        Private Shared Function Cell(v As Object, type As String) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse (TypeOf v Is String AndAlso CStr(v).Trim() = "") Then Return DBNull.Value
            Dim s = If(TypeOf v Is String, CStr(v).Trim(), Nothing)
            Dim t = type.ToUpperInvariant()
            Try
                If t.StartsWith("TEXT") OrElse t.StartsWith("MEMO") Then
                    Return If(s, Convert.ToString(v, CultureInfo.InvariantCulture))
                ElseIf t = "DATETIME" Then
                    Return If(s Is Nothing, v, Date.Parse(s, CultureInfo.InvariantCulture))
                ElseIf t = "YESNO" Then
                    Return If(If(s Is Nothing, CBool(v), s.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse s = "-1" OrElse s = "1"), -1, 0)
                Else
                    Dim d = If(s Is Nothing, Convert.ToDouble(v, CultureInfo.InvariantCulture), Double.Parse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture))
                    Return If(t = "DOUBLE" OrElse t = "SINGLE" OrElse t = "CURRENCY", CObj(d), CObj(CLng(Math.Round(d))))
                End If
            Catch ex As FormatException
                Return DBNull.Value
            End Try
        End Function

        ' ---- Excel 8.0 driver: each sheet is a table [Name$] ----

        Private Sub LoadWorkbook(path As String)
            Dim hdr = Not Keyword("Extended Properties").ToUpperInvariant().Replace(" ", "").Contains("HDR=NO")
            Using fs = IO.File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                  rd = ExcelDataReader.ExcelReaderFactory.CreateReader(fs)
                Do
                    Dim data As New List(Of List(Of Object))
                    While rd.Read()
                        Dim r As New List(Of Object)
                        For i = 0 To rd.FieldCount - 1 : r.Add(rd.GetValue(i)) : Next
                        data.Add(r)
                    End While
                    Dim names As New List(Of String)
                    If hdr AndAlso data.Count > 0 Then
                        names.AddRange(data(0).Select(Function(o) Convert.ToString(o, CultureInfo.InvariantCulture).Trim())) : data.RemoveAt(0)
                    End If
                    Dim width = If(data.Count = 0, names.Count, data.Max(Function(r) r.Count))
                    Dim types As New List(Of String)
                    For c = 0 To width - 1
                        If c >= names.Count Then names.Add("")
                        If names(c) = "" OrElse names.Take(c).Contains(names(c), StringComparer.OrdinalIgnoreCase) Then names(c) = "F" & (c + 1)
                        Dim vals = data.Select(Function(r) If(c < r.Count, r(c), Nothing)).Where(Function(o) o IsNot Nothing AndAlso Not TypeOf o Is DBNull).ToList()
                        types.Add(If(vals.Count > 0 AndAlso vals.All(Function(o) TypeOf o Is Double), "DOUBLE",
                                  If(vals.Count > 0 AndAlso vals.All(Function(o) TypeOf o Is Date), "DATETIME",
                                  If(vals.Count > 0 AndAlso vals.All(Function(o) TypeOf o Is Boolean), "YESNO", "MEMO COLLATE NOCASE"))))
                    Next
                    names = names.Take(width).ToList()
                    FillTable(rd.Name & "$", names, types, data)
                Loop While rd.NextResult()
            End Using
        End Sub
    End Class

    Public NotInheritable Class OleDbTransaction
        Inherits DbTransaction

        Private ReadOnly _conn As OleDbConnection
        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(conn As OleDbConnection, inner As SqliteTransaction)
            _conn = conn : Me.Inner = inner
        End Sub

        Public Shadows ReadOnly Property Connection As OleDbConnection
            Get
                Return _conn
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return _conn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return Inner.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>ErrorCode is the Jet HRESULT the callers test (0x80040E37 table missing, 0x80004005 general/locked).</summary>
    <Serializable>
    Public NotInheritable Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        ''' <summary>
        ''' This constructor is public, while System.Data.OleDb's OleDbException has no public
        ''' constructor. The code is passed in as HResult, which ExternalException reports as
        ''' ErrorCode.
        ''' </summary>
        Public Sub New(message As String, errorCode As Integer, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
            HResult = errorCode
        End Sub

        Friend Shared Function From(ex As SqliteException) As OleDbException
            Dim m = ex.Message
            Dim code = -2147217900 ' 0x80040E14 syntax error
            If m.Contains("no such table") Then code = -2147217865
            If m.Contains("locked") OrElse m.Contains("busy") Then code = -2147467259
            If m.Contains("constraint") Then code = -2147217873
            Return New OleDbException(m, code, ex)
        End Function
    End Class
End Namespace
