' Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security) over the SQLite files of the Jet
' stand-in: a Catalog on a database file, its Tables (local tables and links kept in MSysLinks),
' Views and Procedures (saved queries kept in MSysQueries) and the enums the callers use.
Imports System.Collections
Imports System.Runtime.InteropServices
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Public Enum DataTypeEnum
        adSmallInt = 2
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adCurrency = 6
        adDate = 7
        adBoolean = 11
        adUnsignedTinyInt = 17
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

    Public Enum ColumnAttributesEnum
        adColFixed = 1
        adColNullable = 2
    End Enum

    Public Class Catalog
        Private _conn As ADODB.Connection

        ' A Jet connection string (or an open ADODB.Connection) opens the catalog; Nothing closes it.
        ' The getter gives the ADODB.Connection.
        Public Property ActiveConnection As Object
            Get
                Return _conn
            End Get
            Set(ByVal value As Object)
                If _conn IsNot Nothing AndAlso value IsNot _conn Then _conn.Close()
                _conn = Nothing
                If TypeOf value Is ADODB.Connection Then
                    _conn = DirectCast(value, ADODB.Connection)
                ElseIf value IsNot Nothing Then
                    Dim conn As New ADODB.Connection
                    conn.Open(CStr(value))
                    _conn = conn
                End If
            End Set
        End Property

        Public Sub let_ActiveConnection(ByVal value As Object)
            ActiveConnection = value
        End Sub

        ' The database file of the open catalog.
        Friend ReadOnly Property Store As String
            Get
                If _conn Is Nothing OrElse _conn.FilePath Is Nothing Then
                    Throw New COMException("Operation is not allowed when the object is closed.", &H800A0E78)
                End If
                Return _conn.FilePath
            End Get
        End Property

        ' Each call reads the file afresh, as ADOX does after a Refresh.
        Public ReadOnly Property Tables As Tables
            Get
                Dim list As New Tables(Me)
                For Each r As DataRow In JetStore.Rows(Store, "SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%' ORDER BY name").Rows
                    Dim name As String = CStr(r(0))
                    list.Add(New Table(Me, name, If(name.StartsWith("MSys", StringComparison.OrdinalIgnoreCase), "SYSTEM TABLE", "TABLE")))
                Next
                If JetStore.HasTable(Store, "MSysLinks") Then
                    For Each r As DataRow In JetStore.Rows(Store, "SELECT Name, Database, ForeignName FROM MSysLinks ORDER BY Name").Rows
                        Dim link As New Table(Me, CStr(r(0)), "LINK")
                        link.Properties("Jet OLEDB:Create Link").Value = True
                        link.Properties("Jet OLEDB:Link Datasource").Value = CStr(r(1))
                        link.Properties("Jet OLEDB:Remote Table Name").Value = CStr(r(2))
                        list.Add(link)
                    Next
                End If
                Return list
            End Get
        End Property

        Public ReadOnly Property Views As Views
            Get
                Return New Views(Me, False)
            End Get
        End Property

        Public ReadOnly Property Procedures As Procedures
            Get
                Return New Procedures(Me)
            End Get
        End Property
    End Class

    ' The base of the ADOX collections: items by name (case-insensitive) or ordinal, and For Each.
    Public MustInherit Class AdoxCollection(Of T)
        Implements IEnumerable

        Friend ReadOnly List As New List(Of T)

        Friend MustOverride Function KeyOf(ByVal item As T) As String

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Object) As T
            Get
                Dim i As Integer = IndexOf(index)
                If i < 0 Then Throw New COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.", JetStore.ItemNotFound)
                Return List(i)
            End Get
        End Property

        Friend Function IndexOf(ByVal index As Object) As Integer
            If TypeOf index Is String Then
                Return List.FindIndex(Function(x) String.Equals(KeyOf(x), CStr(index), StringComparison.OrdinalIgnoreCase))
            End If
            Dim i As Integer = CInt(index)
            Return If(i >= 0 AndAlso i < List.Count, i, -1)
        End Function

        Friend Sub Add(ByVal item As T)
            List.Add(item)
        End Sub

        ''' <summary>
        ''' This stub's Refresh does nothing, unlike ADOX, where Refresh re-reads the collection
        ''' from the provider; here Catalog.Tables, Views and Procedures are built anew on each
        ''' access instead.
        ''' </summary>
        Public Sub Refresh()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Tables
        Inherits AdoxCollection(Of Table)

        Private ReadOnly _cat As Catalog

        Friend Sub New(ByVal cat As Catalog)
            _cat = cat
        End Sub

        Friend Overrides Function KeyOf(ByVal item As Table) As String
            Return item.Name
        End Function

        ' Appends a link (property "Jet OLEDB:Create Link") as a row of MSysLinks; the callers make
        ' no other tables through ADOX.
        Public Sub Append(ByVal item As Object)
            Dim tbl As Table = DirectCast(item, Table)
            Dim store As String = _cat.Store
            If IndexOf(tbl.Name) >= 0 Then Throw New COMException("Table '" & tbl.Name & "' already exists.", &H80040E3F)
            Dim linkSource As Object = tbl.Properties("Jet OLEDB:Link Datasource").Value
            If linkSource Is Nothing Then Throw New NotSupportedException("Only linked tables are appended through the ADOX stand-in.")
            Dim path As String = JetStore.FilePath(CStr(linkSource))
            Dim remote As String = CStr(If(tbl.Properties("Jet OLEDB:Remote Table Name").Value, tbl.Name))
            Using source As SqliteConnection = JetStore.Open(path)
                If Not JetStore.HasTable(source, remote) Then
                    Throw New COMException("The Microsoft Jet database engine cannot find the input table or query '" & remote & "'.", &H80040E7C)
                End If
            End Using
            JetStore.EnsureLinks(store)
            JetStore.Execute(store, "INSERT INTO MSysLinks(Name, Database, ForeignName) VALUES (?, ?, ?)", tbl.Name, path, remote)
            tbl.Bind(_cat, "LINK")
            Add(tbl)
        End Sub

        ' Deleting a link drops its MSysLinks row only; a local table is dropped.
        Public Sub Delete(ByVal item As Object)
            Dim tbl As Table = Me.Item(item)
            If tbl.Type = "LINK" Then
                JetStore.Execute(_cat.Store, "DELETE FROM MSysLinks WHERE Name = ?", tbl.Name)
            Else
                JetStore.Execute(_cat.Store, "DROP TABLE " & JetStore.Quote(tbl.Name))
            End If
            List.Remove(tbl)
        End Sub
    End Class

    Public Class Table
        Private _name As String
        Private _type As String = "TABLE"
        Private _cat As Catalog
        Private _bound As Boolean
        Private _columns As Columns
        Private _keys As Keys
        Private ReadOnly _properties As New Properties

        Public Sub New()
        End Sub

        Friend Sub New(ByVal cat As Catalog, ByVal name As String, ByVal type As String)
            _name = name
            Bind(cat, type)
        End Sub

        Friend Sub Bind(ByVal cat As Catalog, ByVal type As String)
            _cat = cat
            _type = type
            _bound = True
        End Sub

        Friend ReadOnly Property Store As String
            Get
                Return If(_bound, _cat.Store, Nothing)
            End Get
        End Property

        ' Renaming a table of the catalog renames it in the file.
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                If _bound AndAlso _type = "LINK" Then
                    JetStore.Execute(_cat.Store, "UPDATE MSysLinks SET Name = ? WHERE Name = ?", value, _name)
                ElseIf _bound Then
                    JetStore.Execute(_cat.Store, "ALTER TABLE " & JetStore.Quote(_name) & " RENAME TO " & JetStore.Quote(value))
                End If
                _name = value
            End Set
        End Property

        Public ReadOnly Property Type As String
            Get
                Return _type
            End Get
        End Property

        Public Property ParentCatalog As Catalog
            Get
                Return _cat
            End Get
            Set(ByVal value As Catalog)
                _cat = value
            End Set
        End Property

        Public ReadOnly Property Properties As Properties
            Get
                Return _properties
            End Get
        End Property

        Public ReadOnly Property Columns As Columns
            Get
                If _columns Is Nothing Then
                    _columns = New Columns(Me)
                    If _bound AndAlso _type <> "LINK" Then
                        For Each r As DataRow In JetStore.Rows(Store, "PRAGMA table_info(" & JetStore.Quote(_name) & ")").Rows
                            _columns.Add(New Column(Me, r))
                        Next
                    End If
                End If
                Return _columns
            End Get
        End Property

        ' The primary key ("PrimaryKey") and the named indexes of the table.
        Public ReadOnly Property Keys As Keys
            Get
                If _keys Is Nothing Then
                    _keys = New Keys(Me)
                    If _bound AndAlso _type <> "LINK" Then
                        If Columns.List.Exists(Function(c) c.PrimaryKey) Then _keys.Add(New Key With {.Name = "PrimaryKey"})
                        ' Every named index is added to Keys in this stub, whereas ADOX keeps
                        ' plain indexes in a separate Indexes collection and its Keys holds only
                        ' primary, unique and foreign keys.
                        For Each r As DataRow In JetStore.Rows(Store, "SELECT name FROM sqlite_master WHERE type='index' AND sql IS NOT NULL AND tbl_name=? COLLATE NOCASE", _name).Rows
                            _keys.Add(New Key With {.Name = CStr(r(0))})
                        Next
                    End If
                End If
                Return _keys
            End Get
        End Property
    End Class

    Public Class Key
        Public Property Name As String
    End Class

    Public Class Keys
        Inherits AdoxCollection(Of Key)

        Private ReadOnly _table As Table

        Friend Sub New(ByVal table As Table)
            _table = table
        End Sub

        Friend Overrides Function KeyOf(ByVal item As Key) As String
            Return item.Name
        End Function

        ' A named index is dropped; SQLite keeps a primary key with its table.
        Public Sub Delete(ByVal item As Object)
            Dim k As Key = Me.Item(item)
            If k.Name = "PrimaryKey" Then Throw New COMException("The primary key of a table cannot be dropped here.", &H80004005)
            JetStore.Execute(_table.Store, "DROP INDEX " & JetStore.Quote(k.Name))
            List.Remove(k)
        End Sub
    End Class

    Public Class [Property]
        Public Property Name As String
        Public Property Value As Object
    End Class

    ' Properties by name; a name not yet set reads as a property with no value.
    Public Class Properties
        Inherits AdoxCollection(Of [Property])

        Friend Overrides Function KeyOf(ByVal item As [Property]) As String
            Return item.Name
        End Function

        ''' <summary>
        ''' Any name asked for is added as a new empty property in this stub, unlike ADOX, where a
        ''' property name the provider does not define raises "Item cannot be found in the
        ''' collection".
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As [Property]
            Get
                Dim i As Integer = IndexOf(name)
                If i >= 0 Then Return List(i)
                Dim p As New [Property] With {.Name = name}
                List.Add(p)
                Return p
            End Get
        End Property
    End Class

End Namespace
