' Stand-in for the Access (Jet) database engine: the shared file helpers of the ADOX, ADODB, JRO
' and DAO stand-ins. A Jet database is one SQLite file (Mono.Data.Sqlite); links are rows of
' MSysLinks and saved queries rows of MSysQueries.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Friend NotInheritable Class JetStore

        ' ADO's "Item cannot be found in the collection corresponding to the requested name or ordinal."
        Friend Const ItemNotFound As Integer = &H800A0CC1

        ' Returns the file path named by "Data Source=" in a Jet connection string.
        Friend Shared Function DataSource(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim i As Integer = part.IndexOf("="c)
                If i > 0 AndAlso String.Equals(part.Substring(0, i).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return FilePath(part.Substring(i + 1).Trim().Trim(""""c, "'"c))
                End If
            Next
            Throw New COMException("The connection string names no Data Source.", &H80004005)
        End Function

        ' The code builds paths with backslashes; SQLite opens them as the system writes them.
        Friend Shared Function FilePath(ByVal path As String) As String
            If System.IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
            Return System.IO.Path.GetFullPath(path)
        End Function

        ' Opens an existing database file; Jet refuses a missing file where SQLite would make one.
        Friend Shared Function Open(ByVal path As String) As SqliteConnection
            If Not File.Exists(path) Then
                Throw New COMException("Could not find file '" & path & "'.", &H80004005)
            End If
            Dim conn As New SqliteConnection("Data Source=" & path & ";Version=3;Default Timeout=30;Journal Mode=WAL")
            conn.Open()
            Execute(conn, "PRAGMA busy_timeout=30000")
            Return conn
        End Function

        Friend Shared Function Quote(ByVal name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        ' The catalog opens the file for each statement, so no connection is left open between calls.
        Friend Shared Function Execute(ByVal path As String, ByVal sql As String, ParamArray values() As Object) As Integer
            Using conn As SqliteConnection = Open(path)
                Return Execute(conn, sql, values)
            End Using
        End Function

        Friend Shared Function Rows(ByVal path As String, ByVal sql As String, ParamArray values() As Object) As DataTable
            Using conn As SqliteConnection = Open(path)
                Return Rows(conn, sql, values)
            End Using
        End Function

        Friend Shared Function Execute(ByVal conn As SqliteConnection, ByVal sql As String, ParamArray values() As Object) As Integer
            Using cmd As SqliteCommand = Command(conn, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Friend Shared Function Rows(ByVal conn As SqliteConnection, ByVal sql As String, ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using cmd As SqliteCommand = Command(conn, sql, values), rdr As SqliteDataReader = cmd.ExecuteReader()
                dt.Load(rdr)
            End Using
            Return dt
        End Function

        Private Shared Function Command(ByVal conn As SqliteConnection, ByVal sql As String, ByVal values() As Object) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, conn)
            For Each v As Object In values
                cmd.Parameters.Add(New SqliteParameter With {.Value = If(v, DBNull.Value)})
            Next
            Return cmd
        End Function

        Friend Shared Function HasTable(ByVal path As String, ByVal name As String) As Boolean
            Using conn As SqliteConnection = Open(path)
                Return HasTable(conn, name)
            End Using
        End Function

        Friend Shared Function HasTable(ByVal conn As SqliteConnection, ByVal name As String) As Boolean
            Return Rows(conn, "SELECT name FROM sqlite_master WHERE type='table' AND name=? COLLATE NOCASE", name).Rows.Count > 0
        End Function

        Friend Shared Sub EnsureLinks(ByVal path As String)
            Execute(path, "CREATE TABLE IF NOT EXISTS MSysLinks(Name TEXT PRIMARY KEY COLLATE NOCASE, Database TEXT, ForeignName TEXT COLLATE NOCASE)")
        End Sub

        Friend Shared Sub EnsureQueries(ByVal path As String)
            Execute(path, "CREATE TABLE IF NOT EXISTS MSysQueries(Name TEXT PRIMARY KEY COLLATE NOCASE, SqlText TEXT, IsProcedure YESNO)")
        End Sub

        ' ATTACHes every file that MSysLinks names and makes a TEMP VIEW where a link is renamed,
        ' so the linked tables are reached by their own names (used by the DAO stand-in).
        Friend Shared Sub AttachLinks(ByVal conn As SqliteConnection)
            If Not HasTable(conn, "MSysLinks") Then Return
            Dim links As DataTable = Rows(conn, "SELECT Name, Database, ForeignName FROM MSysLinks")
            Dim files As New List(Of String)
            For Each r As DataRow In links.Rows
                Dim db As String = CStr(r("Database"))
                If Not files.Contains(db) Then
                    files.Add(db)
                    Execute(conn, "ATTACH DATABASE ? AS " & Quote("link" & files.Count), db)
                End If
                If Not String.Equals(CStr(r("Name")), CStr(r("ForeignName")), StringComparison.OrdinalIgnoreCase) Then
                    Execute(conn, "CREATE TEMP VIEW " & Quote(CStr(r("Name"))) & " AS SELECT * FROM " &
                            Quote("link" & (files.IndexOf(db) + 1)) & "." & Quote(CStr(r("ForeignName"))))
                End If
            Next
        End Sub
    End Class

End Namespace
