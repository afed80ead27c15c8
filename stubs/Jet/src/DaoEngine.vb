' Stand-in for DAO (Microsoft.Office.Interop.Access.Dao) as SBeachImport calls it: a Database on a
' Jet stand-in file (SQLite) with its linked files attached, and Recordsets that read a query and
' add rows to its table.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.Microsoft.Office.Interop.Access.Dao

    Public Class DBEngine
        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As Database
            Dim conn As SqliteConnection = ADOX.JetStore.Open(ADOX.JetStore.FilePath(Name))
            ADOX.JetStore.AttachLinks(conn)
            Return New Database(conn)
        End Function
    End Class

    Public Class Database
        Friend ReadOnly Store As SqliteConnection
        Private _transaction As SqliteTransaction

        Friend Sub New(ByVal store As SqliteConnection)
            Me.Store = store
        End Sub

        Public Function OpenRecordset(ByVal Name As String, Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal LockEdit As Object = Nothing) As Recordset
            ' Type, Options and LockEdit are ignored, and Name is run as SQL text, so a bare table
            ' name is not opened as a table the way DAO opens it.
            Return New Recordset(Me, Name)
        End Function

        Public Sub BeginTrans()
            _transaction = Store.BeginTransaction()
        End Sub

        Public Sub CommitTrans(Optional ByVal Options As Integer = 0)
            _transaction.Commit()
            _transaction = Nothing
        End Sub

        Public Sub Close()
            Store.Dispose()
        End Sub
    End Class

    Public Class Recordset
        Private ReadOnly _db As Database
        Private ReadOnly _rows As New DataTable
        Private ReadOnly _table As String
        Private _new As DataRow

        Friend Sub New(ByVal db As Database, ByVal sql As String)
            _db = db
            Using cmd As New SqliteCommand(sql, db.Store), rdr = cmd.ExecuteReader()
                _rows.Load(rdr)
            End Using
            _table = Regex.Match(sql, "\bFROM\s+\(?\s*\[?([\w ]+?)\]?\s*(\)|\s|;|$)", RegexOptions.IgnoreCase).Groups(1).Value
            For Each col As DataColumn In _rows.Columns
                col.ReadOnly = False
                col.AllowDBNull = True
            Next
        End Sub

        Public ReadOnly Property RecordCount As Integer
            Get
                ' Counts every row, since all rows are read at once, whereas DAO's dynaset count
                ' covers only the rows visited until MoveLast.
                Return _rows.Rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                ' Always shows the pending new row or else the first row, because this stub has no
                ' way to move between records.
                Return New Fields(If(_new, If(_rows.Rows.Count > 0, _rows.Rows(0), Nothing)))
            End Get
        End Property

        ' As in Jet, the new row's AutoNumber is known as soon as AddNew is called.
        Public Sub AddNew()
            _new = _rows.NewRow()
            For Each r As DataRow In ADOX.JetStore.Rows(_db.Store, "PRAGMA table_info(" & ADOX.JetStore.Quote(_table) & ")").Rows
                If CLng(r("pk")) > 0 AndAlso CStr(r("type")).ToUpperInvariant().StartsWith("INTEGER") AndAlso _rows.Columns.Contains(CStr(r("name"))) Then
                    _new(CStr(r("name"))) = ADOX.JetStore.Rows(_db.Store, "SELECT IFNULL(MAX(" & ADOX.JetStore.Quote(CStr(r("name"))) & "), 0) + 1 FROM " & ADOX.JetStore.Quote(_table)).Rows(0)(0)
                End If
            Next
        End Sub

        Public Sub Update(Optional ByVal UpdateType As Integer = 1, Optional ByVal Force As Boolean = False)
            Dim names As New List(Of String), values As New List(Of Object)
            For Each col As DataColumn In _rows.Columns
                If _new(col) IsNot DBNull.Value Then
                    names.Add(ADOX.JetStore.Quote(col.ColumnName))
                    values.Add(_new(col))
                End If
            Next
            ADOX.JetStore.Execute(_db.Store, "INSERT INTO " & ADOX.JetStore.Quote(_table) & " (" & String.Join(", ", names) & ") VALUES (" &
                                  String.Join(", ", names.Select(Function(n) "?")) & ")", values.ToArray())
            _rows.Rows.Add(_new)
            _new = Nothing
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly _row As DataRow

        Friend Sub New(ByVal row As DataRow)
            _row = row
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return New Field(_row, CStr(Index))
            End Get
        End Property
    End Class

    Public Class Field
        Private ReadOnly _row As DataRow
        Private ReadOnly _name As String

        Friend Sub New(ByVal row As DataRow, ByVal name As String)
            _row = row
            _name = name
        End Sub

        Public Property Value As Object
            Get
                Return _row(_name)
            End Get
            Set(ByVal value As Object)
                _row(_name) = If(value, DBNull.Value)
            End Set
        End Property
    End Class

End Namespace
