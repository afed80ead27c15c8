' Stand-in for System.Data.OleDb (Jet provider): commands, parameters and readers over SQLite
' (Mono.Data.Sqlite). Jet SQL is translated by JetSql; parameters bind by position, as in Jet.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Only three members of the library's enum are imitated, and they carry the library's numbers.
    ''' </summary>
    Public Enum OleDbType
        [Double] = 5
        [Date] = 7
        VarWChar = 202
    End Enum

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand
        Implements ICloneable

        Private _text As String = ""
        Private _conn As OleDbConnection
        Private _tx As OleDbTransaction
        Private ReadOnly _params As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String)
            _text = cmdText
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            _text = cmdText : _conn = connection
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection, transaction As OleDbTransaction)
            Me.New(cmdText, connection)
            _tx = transaction
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' Kept but never handed to the SQLite command, so statements are not stopped after this
        ''' many seconds as the library's command would stop them.
        ''' </summary>
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean = True
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Public Shadows Property Connection As OleDbConnection
            Get
                Return _conn
            End Get
            Set(value As OleDbConnection)
                _conn = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return _conn
            End Get
            Set(value As DbConnection)
                _conn = DirectCast(value, OleDbConnection)
            End Set
        End Property

        Public Shadows Property Transaction As OleDbTransaction
            Get
                Return _tx
            End Get
            Set(value As OleDbTransaction)
                _tx = value
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return _tx
            End Get
            Set(value As DbTransaction)
                _tx = DirectCast(value, OleDbTransaction)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return _params
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _params
            End Get
        End Property

        Public Shadows Function CreateParameter() As OleDbParameter
            Return New OleDbParameter()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return CreateParameter()
        End Function

        ''' <summary>
        ''' Does nothing, whereas the library's Cancel tries to stop a running command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing here: it neither prepares the statement nor makes the library's checks on
        ''' the connection.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            ' CommandTimeout and DesignTimeVisible are not carried over, so the clone has their
            ' defaults, unlike the library's Clone.
            Dim c As New OleDbCommand(_text, _conn, _tx) With {.CommandType = CommandType, .UpdatedRowSource = UpdatedRowSource}
            For Each p As OleDbParameter In _params
                ' Size, Direction and IsNullable are not copied, and the type passes only through
                ' DbType, which keeps just Date, Double and VarWChar; the library clones each
                ' parameter whole.
                c.Parameters.Add(New OleDbParameter(p.ParameterName, p.Value) With {.SourceColumn = p.SourceColumn, .SourceVersion = p.SourceVersion, .SourceColumnNullMapping = p.SourceColumnNullMapping, .DbType = p.DbType})
            Next
            Return c
        End Function

        ''' <summary>The SQLite command for this Jet statement; Nothing when the statement was carried out here.</summary>
        Private Function Build() As SqliteCommand
            ' The message names ExecuteReader even when ExecuteNonQuery or ExecuteScalar was
            ' called, whereas the library names the method actually called.
            If _conn Is Nothing Then Throw New InvalidOperationException("ExecuteReader: Connection property has not been initialized.")
            Dim store = _conn.Store
            Dim jet = _text
            If CommandType = CommandType.TableDirect Then jet = "SELECT * FROM [" & _text & "]"
            If CommandType = CommandType.StoredProcedure Then jet = "SELECT * FROM [" & _text & "]"
            Try
                _conn.LoadFiles(jet)
            Catch ex As IOException
                Throw New OleDbException(ex.Message, -2147467259, ex)
            End Try
            Dim n As Integer
            Dim sql = JetSql.Translate(jet, n)
            If n > _params.Count Then Throw New OleDbException("No value given for one or more required parameters.", -2147217904)
            Dim cmd = store.CreateCommand()
            cmd.CommandText = sql
            If _tx IsNot Nothing Then cmd.Transaction = _tx.Inner
            For i = 0 To n - 1
                Dim v = _params(i).Value
                If v Is Nothing Then v = DBNull.Value
                If TypeOf v Is Boolean Then v = If(CBool(v), -1, 0)
                cmd.Parameters.Add(New SqliteParameter("@p" & (i + 1), v))
            Next
            Dim alter = Regex.Match(sql, "^ALTER\s+TABLE\s+(\[[^\]]+\]|\S+)\s+ALTER\s+(?:COLUMN\s+)?(\[[^\]]+\]|\S+)\s+(.+)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If alter.Success Then
                RebuildColumn(store, alter.Groups(1).Value.Trim("["c, "]"c), alter.Groups(2).Value.Trim("["c, "]"c), alter.Groups(3).Value)
                cmd.Dispose()
                Return Nothing
            End If
            Return cmd
        End Function

        ''' <summary>ALTER TABLE ... ALTER COLUMN: SQLite changes a column's type by rebuilding the table.</summary>
        Private Shared Sub RebuildColumn(store As SqliteConnection, table As String, column As String, newType As String)
            Dim create As String
            Using c = store.CreateCommand()
                c.CommandText = "SELECT sql FROM sqlite_master WHERE type='table' AND name=@p1 COLLATE NOCASE"
                c.Parameters.Add(New SqliteParameter("@p1", table))
                create = TryCast(c.ExecuteScalar(), String)
            End Using
            If create Is Nothing Then Throw New OleDbException("The Microsoft Jet database engine cannot find the input table or query '" & table & "'.", -2147217865)
            Dim open = create.IndexOf("("c)
            Dim defs As New List(Of String)
            Dim depth = 0, start = open + 1
            For i = open + 1 To create.LastIndexOf(")"c)
                Dim ch = create(i)
                If ch = "("c Then depth += 1
                If (ch = ")"c AndAlso depth = 0) OrElse (ch = ","c AndAlso depth = 0) Then defs.Add(create.Substring(start, i - start)) : start = i + 1
                If ch = ")"c Then depth -= 1
            Next
            Dim found = False
            For i = 0 To defs.Count - 1
                Dim m = Regex.Match(defs(i), "^\s*(\[[^\]]+\]|""[^""]+""|\w+)")
                If String.Equals(m.Value.Trim().Trim("["c, "]"c, """"c), column, StringComparison.OrdinalIgnoreCase) Then
                    defs(i) = " " & m.Value.Trim() & " " & newType : found = True
                End If
            Next
            If Not found Then Throw New OleDbException("Field '" & column & "' not found.", -2147217900)
            Dim q = "[" & table & "]"
            Using tx = store.BeginTransaction()
                OleDbConnection.Exec(store, "CREATE TABLE [" & table & "__jet] (" & String.Join(",", defs) & ")")
                OleDbConnection.Exec(store, "INSERT INTO [" & table & "__jet] SELECT * FROM " & q)
                OleDbConnection.Exec(store, "DROP TABLE " & q)
                OleDbConnection.Exec(store, "ALTER TABLE [" & table & "__jet] RENAME TO " & q)
                tx.Commit()
            End Using
        End Sub

        Public Overrides Function ExecuteNonQuery() As Integer
            Try
                Using cmd = Build()
                    Return If(cmd Is Nothing, 0, cmd.ExecuteNonQuery())
                End Using
            Catch ex As SqliteException
                Throw OleDbException.From(ex)
            End Try
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Try
                Using cmd = Build()
                    Return If(cmd Is Nothing, Nothing, OleDbDataReader.AsJetValue(cmd.ExecuteScalar()))
                End Using
            Catch ex As SqliteException
                Throw OleDbException.From(ex)
            End Try
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(behavior As CommandBehavior) As OleDbDataReader
            Try
                Dim cmd = Build()
                ' Returns Nothing for an ALTER COLUMN statement, which Build has already carried
                ' out, where the library returns a reader.
                If cmd Is Nothing Then Return Nothing
                Return New OleDbDataReader(cmd, cmd.ExecuteReader(behavior And Not CommandBehavior.CloseConnection), _conn, behavior)
            Catch ex As SqliteException
                Throw OleDbException.From(ex)
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function
    End Class

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Private _value As Object
        Private _type As OleDbType = OleDbType.VarWChar

        Public Sub New()
        End Sub

        Public Sub New(name As String, value As Object)
            ParameterName = name : _value = value
        End Sub

        Public Sub New(name As String, dataType As OleDbType)
            ParameterName = name : _type = dataType
        End Sub

        Public Property OleDbType As OleDbType
            Get
                Return _type
            End Get
            Set(value As OleDbType)
                _type = value
            End Set
        End Property

        Public Overrides Property DbType As DbType
            Get
                Return If(_type = OleDbType.Date, DbType.DateTime, If(_type = OleDbType.Double, DbType.Double, DbType.String))
            End Get
            Set(value As DbType)
                ' Any DbType other than Date, DateTime and Double becomes VarWChar and then reads
                ' back as String, where the library maps types such as Int32 to their own
                ' OleDbType.
                _type = If(value = DbType.DateTime OrElse value = DbType.Date, OleDbType.Date, If(value = DbType.Double, OleDbType.Double, OleDbType.VarWChar))
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            _type = OleDbType.VarWChar
        End Sub

        Public Overrides Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                _value = value
            End Set
        End Property

        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly _list As New List(Of OleDbParameter)

        Public Overloads Function Add(value As OleDbParameter) As OleDbParameter
            ' Accepts null, and a parameter already held by a collection, without complaint; the
            ' library's Add rejects both with an exception.
            _list.Add(value)
            Return value
        End Function

        Public Overloads Function Add(name As String, dataType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType))
        End Function

        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function

        Public Overloads Overrides Function Add(value As Object) As Integer
            Add(DirectCast(value, OleDbParameter))
            Return _list.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each v In values : Add(v) : Next
        End Sub

        Default Public Shadows Property Item(index As Integer) As OleDbParameter
            Get
                Return _list(index)
            End Get
            Set(value As OleDbParameter)
                _list(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(name As String) As OleDbParameter
            Get
                Dim i = IndexOf(name)
                If i < 0 Then Throw New IndexOutOfRangeException("An OleDbParameter with ParameterName '" & name & "' is not contained by this OleDbParameterCollection.")
                Return _list(i)
            End Get
            Set(value As OleDbParameter)
                ' A name that is absent gives ArgumentOutOfRangeException from the list here,
                ' where the library throws IndexOutOfRangeException; RemoveAt by name behaves the
                ' same way.
                _list(IndexOf(name)) = value
            End Set
        End Property

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return _list
            End Get
        End Property

        Public Overrides Sub Clear()
            _list.Clear()
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            Return _list.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            CType(_list, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return _list.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return _list.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(parameterName As String) As Integer
            Dim bare = Function(s As String) If(s, "").TrimStart("@"c)
            ' A leading @ is dropped from both names before the case-insensitive match, so "@x"
            ' finds "x"; the library compares names without stripping it.
            Return _list.FindIndex(Function(p) String.Equals(bare(p.ParameterName), bare(parameterName), StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            _list.Insert(index, DirectCast(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            _list.Remove(DirectCast(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            _list.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            _list.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return _list(index)
        End Function

        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return Item(parameterName)
        End Function

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            _list(index) = DirectCast(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            Item(parameterName) = DirectCast(value, OleDbParameter)
        End Sub
    End Class

    ''' <summary>Reads through a SQLite reader with Jet's types: whole numbers of Long columns come as Int32.</summary>
    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly _cmd As SqliteCommand
        Private ReadOnly _rd As SqliteDataReader
        Private ReadOnly _conn As OleDbConnection
        Private ReadOnly _behavior As CommandBehavior

        Friend Sub New(cmd As SqliteCommand, rd As SqliteDataReader, conn As OleDbConnection, behavior As CommandBehavior)
            _cmd = cmd : _rd = rd : _conn = conn : _behavior = behavior
        End Sub

        Friend Shared Function AsJetValue(v As Object) As Object
            If TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
            Return v
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return AsJetValue(_rd.GetValue(ordinal))
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Dim n = Math.Min(values.Length, FieldCount)
            For i = 0 To n - 1 : values(i) = GetValue(i) : Next
            Return n
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Dim t = _rd.GetFieldType(ordinal)
            Return If(t Is GetType(Long), GetType(Integer), t)
        End Function

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetOrdinal(name As String) As Integer
            For i = 0 To _rd.FieldCount - 1
                If String.Equals(_rd.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return _rd.GetName(ordinal)
        End Function

        Public Overrides Function Read() As Boolean
            Return _rd.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return _rd.NextResult()
        End Function

        Public Overrides Sub Close()
            If _rd.IsClosed Then Return
            _rd.Close()
            _cmd.Dispose()
            If (_behavior And CommandBehavior.CloseConnection) <> 0 Then _conn.Close()
        End Sub

        Public Overrides Function GetSchemaTable() As DataTable
            Dim t = _rd.GetSchemaTable()
            For Each r As DataRow In t.Rows
                If r("DataType") Is GetType(Long) Then r("DataType") = GetType(Integer)
                If Equals(r("BaseCatalogName"), "main") Then r("BaseCatalogName") = DBNull.Value
                r("BaseSchemaName") = DBNull.Value
            Next
            Return t
        End Function

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return _rd.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return _rd.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return _rd.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return _rd.RecordsAffected
            End Get
        End Property

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return _rd.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            ' This and the other typed getters convert whatever value is stored, where the
            ' library's typed getters throw InvalidCastException when the column holds another
            ' type.
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return _rd.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return _rd.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return _rd.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return Convert.ToDateTime(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return _rd.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me, (_behavior And CommandBehavior.CloseConnection) <> 0)
        End Function
    End Class
End Namespace
