' Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security): the saved queries of a Jet
' stand-in database file, kept as Jet SQL in MSysQueries. As in Jet, row-returning queries are
' Views, action queries (and PARAMETERS queries) Procedures; a Command reads and replaces the text.
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Public Class View
        Friend Catalog As Catalog

        Public Property Name As String

        Public Property Command As Object
            Get
                Dim rows As DataTable = JetStore.Rows(Catalog.Store, "SELECT SqlText FROM MSysQueries WHERE Name = ?", Name)
                Return New ADODB.Command With {.CommandText = If(rows.Rows.Count = 0, "", CStr(rows.Rows(0)(0))),
                                               .CommandType = ADODB.CommandTypeEnum.adCmdText}
            End Get
            Set(ByVal value As Object)
                Dim sql As String = DirectCast(value, ADODB.Command).CommandText
                JetStore.Execute(Catalog.Store, "UPDATE MSysQueries SET SqlText = ?, IsProcedure = ? WHERE Name = ?", sql, Views.IsProcedure(sql), Name)
            End Set
        End Property
    End Class

    Public Class Procedure
        Inherits View
    End Class

    Public Class Views
        Inherits AdoxCollection(Of View)

        Private ReadOnly _cat As Catalog

        Friend Sub New(ByVal cat As Catalog, ByVal procedures As Boolean)
            _cat = cat
            If Not JetStore.HasTable(cat.Store, "MSysQueries") Then Return
            For Each r As DataRow In JetStore.Rows(cat.Store, "SELECT Name FROM MSysQueries WHERE IsProcedure " & If(procedures, "<> 0", "= 0") & " ORDER BY Name").Rows
                Add(If(procedures, New Procedure, New View))
                List(Count - 1).Name = CStr(r(0))
                List(Count - 1).Catalog = cat
            Next
        End Sub

        Friend Overrides Function KeyOf(ByVal item As View) As String
            Return item.Name
        End Function

        ' Saves a new query; an action query lands among the Procedures, as in Jet.
        Public Sub Append(ByVal name As String, ByVal command As Object)
            Dim sql As String = DirectCast(command, ADODB.Command).CommandText
            JetStore.EnsureQueries(_cat.Store)
            ' A name that already exists fails here as a SQLite primary key constraint error,
            ' unlike ADOX, which raises a COMException.
            JetStore.Execute(_cat.Store, "INSERT INTO MSysQueries(Name, SqlText, IsProcedure) VALUES (?, ?, ?)", name, sql, IsProcedure(sql))
            If IsProcedure(sql) = 0 Then Add(New View With {.Name = name, .Catalog = _cat})
        End Sub

        Friend Shared Function IsProcedure(ByVal sql As String) As Integer
            Dim word As String = sql.TrimStart(" "c, "("c, vbTab(0), vbCr(0), vbLf(0)).Split(" "c, vbTab(0), vbCr(0), vbLf(0))(0).ToUpperInvariant()
            Dim action As Boolean = word = "INSERT" OrElse word = "UPDATE" OrElse word = "DELETE" OrElse word = "PARAMETERS" OrElse
                word = "CREATE" OrElse word = "ALTER" OrElse word = "DROP" OrElse
                (word = "SELECT" AndAlso System.Text.RegularExpressions.Regex.IsMatch(sql, "\bINTO\b\s+\[?\w+\]?\s+FROM\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
            Return If(action, -1, 0)
        End Function
    End Class

    ''' <summary>
    ''' This stub's Procedures has no Append or Delete, and its Views has no Delete, unlike ADOX,
    ''' whose Views and Procedures collections both have Append and Delete.
    ''' </summary>
    Public Class Procedures
        Inherits AdoxCollection(Of Procedure)

        Friend Sub New(ByVal cat As Catalog)
            For Each v As View In New Views(cat, True)
                Add(DirectCast(v, Procedure))
            Next
        End Sub

        Friend Overrides Function KeyOf(ByVal item As Procedure) As String
            Return item.Name
        End Function
    End Class

End Namespace
