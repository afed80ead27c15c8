' Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security): the Columns of a table in a Jet
' stand-in database file (SQLite). Appending, deleting and renaming a column of a table in the
' catalog alters the table in the file; types follow the Jet stand-in's declared column types.
Imports System.Runtime.InteropServices
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Public Class Columns
        Inherits AdoxCollection(Of Column)

        Private ReadOnly _table As Table

        Friend Sub New(ByVal table As Table)
            _table = table
        End Sub

        Friend Overrides Function KeyOf(ByVal item As Column) As String
            Return item.Name
        End Function

        ' A Column keeps its own Type and DefinedSize; a name is given the type and size passed.
        Public Sub Append(ByVal item As Object, Optional ByVal type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal definedSize As Integer = 0)
            Dim col As Column = TryCast(item, Column)
            If col Is Nothing Then col = New Column With {.Name = CStr(item), .Type = type, .DefinedSize = definedSize}
            If IndexOf(col.Name) >= 0 Then Throw New COMException("Field '" & col.Name & "' already exists in table '" & _table.Name & "'.", &H80040E3F)
            If _table.Store IsNot Nothing Then
                JetStore.Execute(_table.Store, "ALTER TABLE " & JetStore.Quote(_table.Name) & " ADD COLUMN " & col.Definition())
            End If
            col.Table = _table
            Add(col)
        End Sub

        Public Sub Delete(ByVal item As Object)
            Dim col As Column = Me.Item(item)
            If _table.Store IsNot Nothing Then
                JetStore.Execute(_table.Store, "ALTER TABLE " & JetStore.Quote(_table.Name) & " DROP COLUMN " & JetStore.Quote(col.Name))
            End If
            List.Remove(col)
        End Sub
    End Class

    Public Class Column
        Private _name As String
        Private ReadOnly _properties As New Properties

        Friend Table As Table
        Friend PrimaryKey As Boolean

        Public Sub New()
        End Sub

        ' A column read from PRAGMA table_info.
        Friend Sub New(ByVal table As Table, ByVal info As DataRow)
            Me.Table = table
            _name = CStr(info("name"))
            Dim declared As String = If(TypeOf info("type") Is String, CStr(info("type")), "").ToUpperInvariant()
            PrimaryKey = CLng(info("pk")) > 0
            Type = TypeOfDeclared(declared)
            If Type = DataTypeEnum.adVarWChar Then
                Dim open As Integer = declared.IndexOf("("c), close As Integer = declared.IndexOf(")"c)
                DefinedSize = If(open > 0 AndAlso close > open, CInt(Val(declared.Substring(open + 1, close - open - 1))), 255)
            End If
            Attributes = If(CLng(info("notnull")) = 0 AndAlso Not PrimaryKey, ColumnAttributesEnum.adColNullable, 0)
            Properties("Autoincrement").Value = PrimaryKey AndAlso declared.StartsWith("INTEGER")
            Properties("Nullable").Value = Attributes = ColumnAttributesEnum.adColNullable
            Properties("Default").Value = If(info("dflt_value") Is DBNull.Value, Nothing, info("dflt_value"))
        End Sub

        ' Renaming a column of a table in the catalog renames it in the file.
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                If Table IsNot Nothing AndAlso Table.Store IsNot Nothing AndAlso _name IsNot Nothing Then
                    JetStore.Execute(Table.Store, "ALTER TABLE " & JetStore.Quote(Table.Name) & " RENAME COLUMN " & JetStore.Quote(_name) & " TO " & JetStore.Quote(value))
                End If
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' This stub's Column has no Precision, NumericScale, SortOrder or RelatedColumn, unlike
        ''' the ADOX Column, which has all four.
        ''' </summary>
        Public Property Type As DataTypeEnum = DataTypeEnum.adVarWChar
        Public Property DefinedSize As Integer
        Public Property Attributes As ColumnAttributesEnum
        Public Property ParentCatalog As Catalog

        Public ReadOnly Property Properties As Properties
            Get
                Return _properties
            End Get
        End Property

        ' The column as SQLite DDL: name, declared type and default.
        Friend Function Definition() As String
            Dim sql As String = JetStore.Quote(_name) & " "
            Select Case Type
                Case DataTypeEnum.adBoolean : sql &= "YESNO"
                Case DataTypeEnum.adInteger : sql &= "LONG"
                Case DataTypeEnum.adSmallInt : sql &= "SMALLINT"
                Case DataTypeEnum.adUnsignedTinyInt : sql &= "TINYINT"
                Case DataTypeEnum.adSingle : sql &= "SINGLE"
                Case DataTypeEnum.adDouble : sql &= "DOUBLE"
                Case DataTypeEnum.adCurrency : sql &= "CURRENCY"
                Case DataTypeEnum.adDate : sql &= "DATETIME"
                Case DataTypeEnum.adLongVarWChar : sql &= "MEMO COLLATE NOCASE"
                Case Else : sql &= "TEXT(" & If(DefinedSize > 0, DefinedSize, 255) & ") COLLATE NOCASE"
            End Select
            Dim def As Object = Properties("Default").Value
            If def IsNot Nothing AndAlso Not TypeOf def Is DBNull Then sql &= " DEFAULT " & DefaultLiteral(CStr(def))
            Return sql
        End Function

        ' Jet writes Yes/No defaults as Yes, No, True or False; a yes/no column stores -1 for True.
        Private Function DefaultLiteral(ByVal value As String) As String
            Dim v As String = value.Trim()
            Select Case v.ToUpperInvariant()
                Case "YES", "TRUE", "ON" : Return "-1"
                Case "NO", "FALSE", "OFF" : Return "0"
            End Select
            Dim number As Double
            If Double.TryParse(v, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, number) Then Return v
            Return "'" & v.Trim(""""c).Replace("'", "''") & "'"
        End Function

        Private Shared Function TypeOfDeclared(ByVal declared As String) As DataTypeEnum
            Dim word As String = declared.Split(" "c, "("c)(0)
            Select Case word
                Case "YESNO", "BIT", "BOOLEAN", "LOGICAL" : Return DataTypeEnum.adBoolean
                Case "LONG", "INTEGER", "INT", "COUNTER", "AUTOINCREMENT" : Return DataTypeEnum.adInteger
                Case "SMALLINT", "SHORT" : Return DataTypeEnum.adSmallInt
                Case "TINYINT", "BYTE" : Return DataTypeEnum.adUnsignedTinyInt
                Case "SINGLE", "REAL" : Return DataTypeEnum.adSingle
                Case "DOUBLE", "FLOAT", "NUMERIC" : Return DataTypeEnum.adDouble
                Case "CURRENCY", "MONEY" : Return DataTypeEnum.adCurrency
                Case "DATETIME", "DATE", "TIME" : Return DataTypeEnum.adDate
                Case "MEMO", "LONGTEXT", "NOTE" : Return DataTypeEnum.adLongVarWChar
                Case Else : Return DataTypeEnum.adVarWChar
            End Select
        End Function
    End Class

End Namespace
