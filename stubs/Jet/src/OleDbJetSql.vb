' Stand-in for the Access (Jet 4) database engine: translates the Jet SQL that the program sends into
' SQLite SQL, and holds the Jet functions that the translated SQL calls (registered with Mono.Data.Sqlite).
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>Jet SQL to SQLite SQL. Parameters (? and @Name) become @p1, @p2, ... in order.</summary>
    Friend NotInheritable Class JetSql
        ''' <summary>
        ''' Tokenize splits Jet SQL into tokens, keeping whitespace so the text can be joined again
        ''' with its spacing. Translate edits the non-space tokens in place: it renames functions
        ''' and literals, blanks the tokens it drops, and then joins all tokens back together. It
        ''' may also append LIMIT, and it hands CREATE and ALTER statements to MapDdl, which uses
        ''' MapType to rewrite column types. The JetFunctions classes supply the Jet functions that
        ''' the translated SQL calls, and Register adds them to SQLite once.
        ''' </summary>
        Private Enum TokenKind
            Whitespace
            Word
            Bracketed
            StringLiteral
            Number
            Symbol
            Parameter
        End Enum

        Private Class Token
            Public Kind As TokenKind
            Public Text As String
            Public Sub New(kind As TokenKind, text As String)
                Me.Kind = kind : Me.Text = text
            End Sub
        End Class

        Private Shared ReadOnly Renamed As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"LEFT", "JetLeft"}, {"RIGHT", "JetRight"}, {"ISNULL", "JetIsNull"}}
        Private Shared ReadOnly TextFunctions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "CSTR", "UCASE", "LCASE", "JETLEFT", "JETRIGHT", "MID", "TRIM", "LTRIM", "RTRIM", "FORMAT"}

        Private Sub New()
        End Sub

        Private Shared Function Tokenize(sql As String) As List(Of Token)
            Dim toks As New List(Of Token)
            Dim i = 0
            While i < sql.Length
                Dim c = sql(i), j = i + 1
                If Char.IsWhiteSpace(c) Then
                    While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j)) : j += 1 : End While
                    toks.Add(New Token(TokenKind.Whitespace, sql.Substring(i, j - i)))
                ElseIf c = "'"c OrElse c = """"c Then
                    Dim sb As New StringBuilder
                    While j < sql.Length
                        If sql(j) = c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = c Then
                                sb.Append(c) : j += 2 : Continue While
                            End If
                            j += 1 : Exit While
                        End If
                        sb.Append(sql(j)) : j += 1
                    End While
                    toks.Add(New Token(TokenKind.StringLiteral, Quote(sb.ToString())))
                ElseIf c = "["c Then
                    j = sql.IndexOf("]"c, i) + 1
                    If j = 0 Then j = sql.Length
                    toks.Add(New Token(TokenKind.Bracketed, sql.Substring(i, j - i)))
                ElseIf c = "#"c AndAlso sql.IndexOf("#"c, j) > 0 Then
                    j = sql.IndexOf("#"c, j) + 1
                    Dim d = Date.Parse(sql.Substring(i + 1, j - i - 2), CultureInfo.InvariantCulture)
                    toks.Add(New Token(TokenKind.StringLiteral, Quote(d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))))
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < sql.Length AndAlso Char.IsDigit(sql(j))) Then
                    While j < sql.Length AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c OrElse
                        ((sql(j) = "E"c OrElse sql(j) = "e"c) AndAlso j + 1 < sql.Length AndAlso (Char.IsDigit(sql(j + 1)) OrElse sql(j + 1) = "-"c OrElse sql(j + 1) = "+"c)))
                        If sql(j) = "E"c OrElse sql(j) = "e"c Then j += 1
                        j += 1
                    End While
                    toks.Add(New Token(TokenKind.Number, sql.Substring(i, j - i)))
                ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse (c = "@"c AndAlso j < sql.Length AndAlso (Char.IsLetter(sql(j)) OrElse sql(j) = "@"c OrElse sql(j) = "_"c)) Then
                    While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c OrElse sql(j) = "$"c OrElse sql(j) = "@"c) : j += 1 : End While
                    Dim w = sql.Substring(i, j - i)
                    toks.Add(New Token(If(c = "@"c AndAlso Not w.StartsWith("@@"), TokenKind.Parameter, TokenKind.Word), w))
                ElseIf c = "?"c Then
                    toks.Add(New Token(TokenKind.Parameter, "?"))
                Else
                    If j < sql.Length AndAlso (sql.Substring(i, 2) = "<>" OrElse sql.Substring(i, 2) = "<=" OrElse sql.Substring(i, 2) = ">=" OrElse sql.Substring(i, 2) = "!=" OrElse sql.Substring(i, 2) = "||") Then j += 1
                    toks.Add(New Token(TokenKind.Symbol, sql.Substring(i, j - i)))
                End If
                i = j
            End While
            Return toks
        End Function

        Friend Shared Function Quote(s As String) As String
            Return "'" & s.Replace("'", "''") & "'"
        End Function

        Private Shared Function IsWord(t As Token, ParamArray words() As String) As Boolean
            Return t IsNot Nothing AndAlso t.Kind = TokenKind.Word AndAlso words.Any(Function(w) String.Equals(w, t.Text, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Translates one Jet statement; count receives the number of parameter placeholders.</summary>
        Friend Shared Function Translate(jetSql As String, Optional ByRef count As Integer = 0) As String
            Dim all = Tokenize(jetSql)
            Dim t = all.Where(Function(x) x.Kind <> TokenKind.Whitespace).ToList()
            count = 0
            ' the statement's shape: its first word, the SET ... WHERE span of an UPDATE, and the depth of each token
            Dim first = If(t.Count > 0, t(0).Text.ToUpperInvariant(), "")
            Dim depth(t.Count) As Integer, d = 0, setAt = -1, whereAt = t.Count
            For i = 0 To t.Count - 1
                If t(i).Text = "(" Then d += 1
                If t(i).Text = ")" Then d -= 1
                depth(i) = d
                If d = 0 AndAlso first = "UPDATE" Then
                    If setAt < 0 AndAlso IsWord(t(i), "SET") Then setAt = i
                    If setAt >= 0 AndAlso whereAt = t.Count AndAlso IsWord(t(i), "WHERE") Then whereAt = i
                End If
            Next
            Dim limit As String = Nothing
            For i = 0 To t.Count - 1
                Dim x = t(i), prev = If(i > 0, t(i - 1), Nothing), nxt = If(i + 1 < t.Count, t(i + 1), Nothing)
                Select Case x.Kind
                    Case TokenKind.Parameter
                        count += 1 : x.Text = "@p" & count
                    Case TokenKind.Word
                        Dim u = x.Text.ToUpperInvariant()
                        If prev IsNot Nothing AndAlso prev.Text = "." Then
                            If u = "GROUP" Then x.Text = "[Group]"
                        ElseIf u = "@@IDENTITY" Then
                            x.Text = "last_insert_rowid()"
                        ElseIf nxt IsNot Nothing AndAlso nxt.Text = "(" AndAlso Renamed.ContainsKey(u) Then
                            x.Text = Renamed(u)
                        ElseIf u = "TRUE" OrElse u = "FALSE" OrElse ((u = "YES" OrElse u = "NO") AndAlso prev IsNot Nothing AndAlso (prev.Text = "=" OrElse prev.Text = "<>" OrElse IsWord(prev, "DEFAULT"))) Then
                            Dim truth = (u = "TRUE" OrElse u = "YES")
                            Dim inSet = i > setAt AndAlso setAt >= 0 AndAlso i < whereAt
                            If Not inSet AndAlso prev IsNot Nothing AndAlso (prev.Text = "=" OrElse prev.Text = "<>") Then
                                ' Jet's True is -1, but 1 also counts as true: compare against 0
                                Dim eq = (prev.Text = "=") = truth
                                prev.Text = If(eq, "<>", "=") : x.Text = "0"
                            Else
                                x.Text = If(truth, "-1", "0")
                            End If
                        ElseIf u = "TOP" AndAlso nxt IsNot Nothing AndAlso nxt.Kind = TokenKind.Number AndAlso depth(i) = 0 AndAlso first = "SELECT" Then
                            ' Jet's TOP n also returns every row that ties with the last one on
                            ' the ORDER BY columns, while LIMIT n stops at exactly n rows.
                            limit = nxt.Text : x.Text = "" : nxt.Text = ""
                        ElseIf u = "LIKE" AndAlso nxt IsNot Nothing AndAlso nxt.Kind = TokenKind.StringLiteral Then
                            ' Only * and ? are mapped. Jet's # (any digit) and [list] patterns are
                            ' left unchanged and match literally in SQLite LIKE.
                            nxt.Text = nxt.Text.Replace("*"c, "%"c).Replace("?"c, "_"c)
                        ElseIf u = "DISTINCTROW" Then
                            x.Text = "DISTINCT"
                        End If
                    Case TokenKind.Symbol
                        If x.Text = "&" Then
                            ' Jet's & treats Null as an empty string, so 'a' & Null gives 'a'.
                            ' SQLite's || gives NULL when either side is NULL.
                            x.Text = "||"
                        ElseIf x.Text = "+" AndAlso ((prev IsNot Nothing AndAlso prev.Kind = TokenKind.StringLiteral) OrElse (nxt IsNot Nothing AndAlso (nxt.Kind = TokenKind.StringLiteral OrElse (nxt.Kind = TokenKind.Word AndAlso TextFunctions.Contains(nxt.Text))))) Then
                            x.Text = "||"
                        ElseIf x.Text = "*" AndAlso i = 1 AndAlso first = "DELETE" Then
                            x.Text = ""
                        End If
                End Select
            Next
            ' DELETE t.* FROM ... : drop the target list
            If first = "DELETE" AndAlso t.Count > 1 AndAlso Not IsWord(t(1), "FROM") Then
                Dim f = t.FindIndex(Function(x) IsWord(x, "FROM"))
                For i = 1 To f - 1 : t(i).Text = "" : Next
            End If
            ' a table alias without AS after DELETE FROM t / UPDATE t
            Dim nameAt = If(first = "UPDATE", 1, If(first = "DELETE", t.FindIndex(Function(x) IsWord(x, "FROM")) + 1, -1))
            If nameAt > 0 AndAlso nameAt < t.Count Then
                Dim e = nameAt
                While e + 2 < t.Count AndAlso t(e + 1).Text = "." : e += 2 : End While
                If e + 1 < t.Count AndAlso (t(e + 1).Kind = TokenKind.Word OrElse t(e + 1).Kind = TokenKind.Bracketed) AndAlso Not IsWord(t(e + 1), "SET", "WHERE", "AS", "INNER", "LEFT", "RIGHT") Then
                    t(e).Text &= " AS"
                End If
            End If
            ' UPDATE ... SET t.c = : SQLite takes the bare column name
            If setAt > 0 Then
                Dim i = setAt + 1
                While i < whereAt
                    If i + 2 < whereAt AndAlso t(i + 1).Text = "." AndAlso (t(i).Kind = TokenKind.Word OrElse t(i).Kind = TokenKind.Bracketed) Then
                        t(i).Text = "" : t(i + 1).Text = ""
                    End If
                    While i < whereAt AndAlso Not (t(i).Text = "," AndAlso depth(i) = 0) : i += 1 : End While
                    i += 1
                End While
            End If
            If first = "CREATE" OrElse first = "ALTER" Then MapDdl(t)
            ' join again, keeping the spacing, with a space where Jet let a number run into a word (5AND)
            Dim sb As New StringBuilder
            Dim last As Token = Nothing
            For Each x In all
                If x.Text = "" Then Continue For
                If last IsNot Nothing AndAlso last.Kind = TokenKind.Number AndAlso x.Kind = TokenKind.Word Then sb.Append(" "c)
                sb.Append(x.Text) : last = x
            Next
            Dim sql = sb.ToString().Trim()
            If limit IsNot Nothing Then sql = sql.TrimEnd(";"c) & " LIMIT " & limit
            Return sql
        End Function

        ''' <summary>Jet column types in CREATE TABLE and ALTER TABLE, mapped to SQLite types through MapType.</summary>
        Private Shared Sub MapDdl(t As List(Of Token))
            Dim isCreate = IsWord(t(0), "CREATE") AndAlso t.Count > 1 AndAlso IsWord(t(1), "TABLE")
            Dim counter As String = Nothing
            Dim d = 0, atDef = False
            For i = 1 To t.Count - 1
                Dim x = t(i)
                If isCreate Then
                    If x.Text = "(" Then d += 1 : atDef = (d = 1) : If atDef Then Continue For
                    If x.Text = ")" Then d -= 1
                    If x.Text = "," AndAlso d = 1 Then atDef = True : Continue For
                    If Not atDef Then Continue For
                    atDef = False
                    If IsWord(x, "CONSTRAINT", "PRIMARY") Then
                        ' a primary key on the AutoNumber column is already in the column's type
                        Dim j = i, dd = 1, s = ""
                        While j < t.Count
                            If t(j).Text = "(" Then dd += 1
                            If t(j).Text = ")" Then dd -= 1
                            If dd = 0 OrElse (dd = 1 AndAlso t(j).Text = ",") Then Exit While
                            s &= " " & t(j).Text.Trim("["c, "]"c).ToUpperInvariant() : j += 1
                        End While
                        If counter IsNot Nothing AndAlso s.Contains(" PRIMARY") AndAlso s.EndsWith("( " & counter.ToUpperInvariant() & " )") Then
                            For k = i - 1 To j - 1 : t(k).Text = "" : Next
                        End If
                        Continue For
                    End If
                    If i + 1 < t.Count Then
                        Dim mapped = MapType(t, i + 1)
                        If mapped.StartsWith("INTEGER PRIMARY") Then counter = x.Text.Trim("["c, "]"c)
                    End If
                ElseIf IsWord(x, "ADD", "ALTER") AndAlso i > 2 Then
                    Dim n = If(i + 1 < t.Count AndAlso IsWord(t(i + 1), "COLUMN"), i + 2, i + 1)
                    If n + 1 < t.Count Then MapType(t, n + 1)
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>The declared SQLite type for a Jet type name (schema.ini column types).</summary>
        Friend Shared Function ColumnType(jetType As String) As String
            Dim t = Tokenize(jetType).Where(Function(x) x.Kind <> TokenKind.Whitespace).ToList()
            If t.Count = 0 Then Return "MEMO COLLATE NOCASE"
            MapType(t, 0)
            Return String.Join(" ", t.Select(Function(x) x.Text).Where(Function(x) x <> ""))
        End Function

        Private Shared Function MapType(t As List(Of Token), at As Integer) As String
            Dim x = t(at)
            If x.Kind <> TokenKind.Word Then Return ""
            Dim size As String = Nothing
            If at + 3 < t.Count AndAlso t(at + 1).Text = "(" AndAlso t(at + 3).Text = ")" Then
                size = t(at + 2).Text
            End If
            Dim r As String
            Select Case x.Text.ToUpperInvariant()
                Case "COUNTER", "AUTOINCREMENT", "IDENTITY" : r = "INTEGER PRIMARY KEY AUTOINCREMENT"
                    If at + 1 < t.Count AndAlso t(at + 1).Text = "(" Then
                        Dim j = at + 1
                        While j < t.Count AndAlso t(j).Text <> ")" : t(j).Text = "" : j += 1 : End While
                        If j < t.Count Then t(j).Text = ""
                    End If
                    size = Nothing
                Case "LONG", "INTEGER", "INT", "INTEGER4" : r = "LONG"
                Case "SHORT", "SMALLINT", "INTEGER2" : r = "SMALLINT"
                Case "BYTE", "TINYINT", "INTEGER1" : r = "TINYINT"
                Case "SINGLE", "REAL", "FLOAT4" : r = "SINGLE"
                Case "DOUBLE", "FLOAT", "FLOAT8", "NUMBER" : r = "DOUBLE"
                Case "CURRENCY", "MONEY" : r = "CURRENCY"
                Case "YESNO", "BIT", "LOGICAL", "BOOLEAN" : r = "YESNO"
                Case "DATETIME", "DATE", "TIME", "TIMESTAMP" : r = "DATETIME"
                Case "TEXT", "CHAR", "VARCHAR", "STRING", "NVARCHAR", "CHARACTER", "NCHAR"
                    r = If(size Is Nothing, "MEMO COLLATE NOCASE", "TEXT(" & size & ") COLLATE NOCASE")
                Case "MEMO", "LONGTEXT", "LONGCHAR", "NOTE", "NTEXT" : r = "MEMO COLLATE NOCASE"
                Case Else : Return x.Text
            End Select
            If size IsNot Nothing Then
                For k = at + 1 To at + 3 : t(k).Text = "" : Next
            End If
            x.Text = r
            Return r
        End Function
    End Class

    ' ---- Jet functions for SQLite (names are matched without regard to case) ----

    Friend NotInheritable Class JetFunctions
        Private Sub New()
        End Sub

        Private Shared registered As Boolean

        Friend Shared Sub Register()
            If registered Then Return
            registered = True
            For Each ty In GetType(JetFunctions).GetNestedTypes(Reflection.BindingFlags.NonPublic)
                If ty.IsSubclassOf(GetType(SqliteFunction)) Then SqliteFunction.RegisterFunction(ty)
            Next
        End Sub

        Private Shared Function Nul(v As Object) As Boolean
            Return v Is Nothing OrElse TypeOf v Is DBNull
        End Function

        Friend Shared Function AsDate(v As Object) As Date
            If TypeOf v Is Date Then Return CDate(v)
            If TypeOf v Is String Then Return Date.Parse(CStr(v), CultureInfo.InvariantCulture)
            Return Date.FromOADate(Convert.ToDouble(v, CultureInfo.InvariantCulture))
        End Function

        Private Shared Function Num(v As Object) As Double
            If TypeOf v Is String Then
                Dim dd As Date
                If Date.TryParse(CStr(v), CultureInfo.InvariantCulture, DateTimeStyles.None, dd) AndAlso CStr(v).Contains("-") Then Return dd.ToOADate()
                Return Double.Parse(CStr(v), CultureInfo.InvariantCulture)
            End If
            Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Str(v As Object) As String
            ' Round-trip formatting keeps up to 17 significant digits, so 0.1 + 0.2 gives
            ' 0.30000000000000004, where Jet's CStr gives 15 digits (0.3).
            If TypeOf v Is Double OrElse TypeOf v Is Single Then Return Convert.ToDouble(v).ToString("R", CultureInfo.InvariantCulture)
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        <SqliteFunction(Name:="UCASE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FUCase : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), Str(a(0)).ToUpperInvariant())
            End Function
        End Class

        <SqliteFunction(Name:="LCASE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FLCase : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), Str(a(0)).ToLowerInvariant())
            End Function
        End Class

        <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FLen : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), Str(a(0)).Length)
            End Function
        End Class

        <SqliteFunction(Name:="JETLEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class FLeft : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                If Nul(a(0)) Then Return DBNull.Value
                Dim s = Str(a(0))
                Return s.Substring(0, Math.Min(s.Length, CInt(Num(a(1)))))
            End Function
        End Class

        <SqliteFunction(Name:="JETRIGHT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class FRight : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                If Nul(a(0)) Then Return DBNull.Value
                Dim s = Str(a(0)), n = Math.Min(s.Length, CInt(Num(a(1))))
                Return s.Substring(s.Length - n)
            End Function
        End Class

        <SqliteFunction(Name:="MID", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Private Class FMid : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                If Nul(a(0)) Then Return DBNull.Value
                Dim s = Str(a(0)), st = Math.Min(s.Length, CInt(Num(a(1))) - 1)
                Return If(a.Length > 2, s.Substring(st, Math.Min(s.Length - st, CInt(Num(a(2))))), s.Substring(st))
            End Function
        End Class

        <SqliteFunction(Name:="CSTR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FCStr : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), Str(a(0)))
            End Function
        End Class

        ''' <summary>
        ''' Jet's CInt raises an overflow outside -32768 to 32767. Here any value is returned as a
        ''' Long, so CInt(40000) gives 40000.
        ''' </summary>
        <SqliteFunction(Name:="CINT", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FCInt : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), CLng(Math.Round(Num(a(0)), MidpointRounding.ToEven)))
            End Function
        End Class

        <SqliteFunction(Name:="CLNG", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FCLng : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), CLng(Math.Round(Num(a(0)), MidpointRounding.ToEven)))
            End Function
        End Class

        <SqliteFunction(Name:="CDBL", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FCDbl : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), Num(a(0)))
            End Function
        End Class

        <SqliteFunction(Name:="CSNG", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FCSng : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), CDbl(CSng(Num(a(0)))))
            End Function
        End Class

        <SqliteFunction(Name:="VAL", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FVal : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), 0.0, Conversion.Val(Str(a(0))))
            End Function
        End Class

        <SqliteFunction(Name:="CDATE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FCDate : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), AsDate(a(0)))
            End Function
        End Class

        <SqliteFunction(Name:="JETISNULL", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FIsNull : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), -1, 0)
            End Function
        End Class

        <SqliteFunction(Name:="NZ", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Private Class FNz : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Not Nul(a(0)), a(0), If(a.Length > 1, a(1), ""))
            End Function
        End Class

        <SqliteFunction(Name:="NOW", Arguments:=0, FuncType:=FunctionType.Scalar)>
        Private Class FNow : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return Date.Now
            End Function
        End Class

        <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FYear : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), AsDate(a(0)).Year)
            End Function
        End Class

        <SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FMonth : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), AsDate(a(0)).Month)
            End Function
        End Class

        <SqliteFunction(Name:="DAY", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class FDay : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                Return If(Nul(a(0)), CObj(DBNull.Value), AsDate(a(0)).Day)
            End Function
        End Class

        ''' <summary>DateSerial gives a date; Jet turns it into a number (CLng) as days since 1899-12-30.</summary>
        <SqliteFunction(Name:="DATESERIAL", Arguments:=3, FuncType:=FunctionType.Scalar)>
        Private Class FDateSerial : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                If Nul(a(0)) OrElse Nul(a(1)) OrElse Nul(a(2)) Then Return DBNull.Value
                ' Jet reads a year from 0 to 99 as 1930 to 2029, so DateSerial(5, 1, 1) is in
                ' 2005. New Date takes the year as it is, so 5 gives year 5 and 0 throws.
                Return New Date(CInt(Num(a(0))), 1, 1).AddMonths(CInt(Num(a(1))) - 1).AddDays(Num(a(2)) - 1)
            End Function
        End Class

        ''' <summary>
        ''' The function is registered for exactly two arguments, so Format(x) with no format
        ''' string, which Jet accepts, finds no function here.
        ''' </summary>
        <SqliteFunction(Name:="FORMAT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class FFormat : Inherits SqliteFunction
            Public Overrides Function Invoke(a() As Object) As Object
                If Nul(a(0)) Then Return DBNull.Value
                Dim v As Object = a(0)
                If TypeOf v Is String Then
                    Dim dd As Double
                    If Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, dd) Then v = dd Else v = AsDate(v)
                End If
                Return Strings.Format(v, Str(a(1)))
            End Function
        End Class
    End Class
End Namespace
