Option Explicit On

Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Module modDataControl
#Region "Initialization Methods"
    '----------------------------------------------------------------------------
    ' Sets all table items to Active, which is important when populating the tables
    Public Sub SetAllItemsActive()
        ' All four updates share one command and run without a transaction, so if one fails
        ' the later ones are skipped and the earlier ones stay committed.
        Dim conn As OleDbConnection = Nothing
        Dim strSQL As String = ""
        Dim cmd As OleDbCommand = Nothing
        Try
            conn = New OleDbConnection
            cmd = New OleDbCommand

            ' When the connection cannot be opened, no record changes and no error is logged
            ' here.
            If (connectToData(conn, "") = True) Then
                cmd.Connection = conn
                strSQL = "UPDATE tblProfile SET ProfileActive=True"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                strSQL = "UPDATE tblReach SET ReachActive=True"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                strSQL = "UPDATE tblLotInventory SET LotActive=True"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                strSQL = "UPDATE tblDamageElementInventory SET DamageElementActive=True"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            WriteUnhandledError("modDataControl", "SetAllItemsActive", ex, "")
        Finally
            disconnectFromData(conn)
            conn = Nothing
            cmd = Nothing
        End Try
    End Sub


    '----------------------------------------------------------------------------
    ' Sets the max length for all field contained in the passed DataTable
    Public Sub SetMaxLengthForFields(ByRef dtTable As DataTable)
        Dim dfCurrentField As DataColumn = Nothing
        Dim dvColumnSettings As DataView = Nothing
        Try

            ' Rows are matched by the DataTable's own TableName, not by the TableName extended
            ' property that the later steps use.
            dvColumnSettings = New DataView(clsFormInstances.MdiAppWindow.dsTableInfo.Tables("ColumnSettings"))
            For Each dfCurrentField In dtTable.Columns
                dvColumnSettings.RowFilter = "TableName='" & dtTable.TableName & "' AND ColumnName='" & dfCurrentField.ColumnName & "'"
                ' Zero or duplicate settings rows leave MaxLength untouched.
                If (dvColumnSettings.Count = 1) Then
                    ' -1 in the settings means no limit, which is already the DataColumn
                    ' default, so it is skipped.
                    If (dvColumnSettings(0).Item("MaxFieldSize") <> -1) Then
                        dtTable.Columns(dfCurrentField.ColumnName).MaxLength = CInt(dvColumnSettings(0).Item("MaxFieldSize"))
                    End If
                End If
            Next
        Catch ex As Exception
            WriteUnhandledError("modDataControl", "SetMaxLengthForFields", ex, "")
        End Try
    End Sub


    '---------------------------------------------------------------------------
    ' Sets up the extended properties for all columns in the table
    Public Sub SetupExtendedPropertiesForDatatable(ByRef dtTable As DataTable, strTableName As String)
        Try
            ' This holds the stored key text as one string, so a composite key would read as,
            ' for example, "ReachID,ProfileID".
            Dim strPrimaryKey As String = ""                     ' holds the table's primary key - more than one would be comma delimited
            Dim arForeignKeys() As String = Nothing            ' holds the table's foreign keys

            ' Set the MaxLength for the fields in the table
            SetMaxLengthForFields(dtTable)

            ' Set the DefaultValue for the fields in the table
            SetDefaultValues(dtTable)

            ' Retrieve the Primary key(s) for this table
            strPrimaryKey = RetrievePrimaryKeys(strTableName)

            ' Retrieve the Foreign key(s) for this table
            arForeignKeys = RetrieveForeignKeys(strTableName)

            ' Add the table name and primary key to the column's extended property
            Dim intCounter As Integer
            ' TableName must be added before SetRequiredColumns, AllowZeroLengthColumns and
            ' SetCutPasteProperties, because they filter ColumnSettings by this extended
            ' property.
            For intCounter = 0 To dtTable.Columns.Count - 1
                If (dtTable.Columns(intCounter).ColumnName <> "") Then
                    ' ExtendedProperties.Add throws on a key that already exists, so a second
                    ' call on the same table lands in the catch and skips every later step.
                    dtTable.Columns(intCounter).ExtendedProperties.Add("TableName", strTableName)
                    dtTable.Columns(intCounter).ExtendedProperties.Add("PrimaryKey", strPrimaryKey)
                End If
            Next intCounter

            ' Now find and set the required columns in the table
            SetRequiredColumns(dtTable, strPrimaryKey, arForeignKeys)

            ' Set the empty string allowed columns
            AllowZeroLengthColumns(dtTable)

            ' Set up Cut/Paste stuff
            SetCutPasteProperties(dtTable)

        Catch ex As Exception
            WriteUnhandledError("modDataControl", "SetupExtendedPropertiesForDatatable", ex, "")
        End Try

    End Sub


    '-----------------------------------------------------------------------------
    ' Retrieves the Default Values for a datatable
    Public Sub SetDefaultValues(ByRef dtTable As DataTable)
        Dim dfCurrentField As DataColumn = Nothing
        Dim dvColumnSettings As DataView = Nothing
        Try

            dvColumnSettings = New DataView(clsFormInstances.MdiAppWindow.dsTableInfo.Tables("ColumnSettings"))
            For Each dfCurrentField In dtTable.Columns
                dvColumnSettings.RowFilter = "TableName='" & dtTable.TableName & "' AND ColumnName='" & dfCurrentField.ColumnName & "'"
                ' Only an exactly single settings row is used, and an empty DefaultValue means
                ' the column keeps no default.
                If (dvColumnSettings.Count = 1) Then
                    If (dvColumnSettings(0).Item("DefaultValue") <> "") Then
                        dtTable.Columns(dfCurrentField.ColumnName).DefaultValue = dvColumnSettings(0).Item("DefaultValue")
                    End If
                End If
            Next
        Catch ex As Exception
            WriteUnhandledError("modDataControl", "SetDefaultValues", ex, "")
        End Try
    End Sub


    '-----------------------------------------------------------------------------
    ' Gets the primary key(s) from the table info
    Public Function RetrievePrimaryKeys(strTableName As String) As String
        Dim dvTableKeys As DataView = Nothing
        Dim strPrimaryKey As String = ""
        Try
            dvTableKeys = New DataView(clsFormInstances.MdiAppWindow.dsTableInfo.Tables("PrimaryKeys"))
            dvTableKeys.RowFilter = "TableName = '" & strTableName & "'"
            ' When there is no row or more than one row, the result is an empty string, so no
            ' column is treated as the primary key.
            If (dvTableKeys.Count() = 1) Then
                strPrimaryKey = CType(dvTableKeys.Item(0).Item("PrimaryKey"), String)
            Else
                strPrimaryKey = ""
            End If

        Catch ex As Exception
            WriteUnhandledError("modDataControl", "RetrievePrimaryKeys", ex, "")
        Finally
            dvTableKeys.Dispose()
        End Try
        ' The result is set after the Try, so a logged error still returns whatever had been
        ' read, which is usually "".
        RetrievePrimaryKeys = strPrimaryKey
    End Function

    '-----------------------------------------------------------------------------
    ' Gets the foreign keys from the table info
    Public Function RetrieveForeignKeys(strTableName As String) As String()
        Dim dvTableKeys As DataView = Nothing
        ' The array starts with one empty slot, so with no foreign keys the caller gets a
        ' single Nothing element rather than an empty array.
        Dim arForeignKeys(0) As String
        Dim blnArray As Boolean = False
        Dim intCount As Integer = 0
        Dim crCurrentRecord As DataRow = Nothing
        Try
            dvTableKeys = New DataView(clsFormInstances.MdiAppWindow.dsTableInfo.Tables("ForeignKeys"))
            dvTableKeys.RowFilter = "TableName = '" & strTableName & "'"
            If (dvTableKeys.Count > 0) Then
                ' Add the foreign key(s) to the array
                For intCount = 0 To dvTableKeys.Count - 1
                    crCurrentRecord = dvTableKeys.Item(intCount).Row

                    ' The first key fills slot 0 without growing the array, and each later key
                    ' adds one slot. For example, three rows give upper bound 2.
                    If (blnArray = True) Then
                        ReDim Preserve arForeignKeys(arForeignKeys.GetUpperBound(0) + 1)
                        blnArray = True
                    End If
                    arForeignKeys(arForeignKeys.GetUpperBound(0)) = CType(crCurrentRecord.Item("ForeignKey"), String)
                    blnArray = True
                Next
            End If

        Catch ex As Exception
            WriteUnhandledError("modDataControl", "RetrieveForeignKeys", ex, "")
        Finally
            ' Returning in Finally hands back whatever keys were collected before any error.
            RetrieveForeignKeys = arForeignKeys
            dvTableKeys.Dispose()
        End Try
    End Function

    '-----------------------------------------------------------------------------
    ' Sets the Required and AllowCutFromColumn flags for the columns in the table
    Public Function SetRequiredColumns(ByRef dtTable As DataTable, strPrimaryKey As String, arForeignKeys() As String) As Boolean
        Dim dfCurrentField As DataColumn = Nothing
        Dim dvColumnSettings As DataView = Nothing

        Try
            dvColumnSettings = New DataView(clsFormInstances.MdiAppWindow.dsTableInfo.Tables("ColumnSettings"))
            ' Columns that already carry a Required flag from an earlier pass are left as they
            ' are.
            For Each dfCurrentField In dtTable.Columns
                ' If we have already set the required and cut flags, don't reset them

                If (dfCurrentField.ExtendedProperties.Item("Required") Is Nothing) Then
                    ' If the current column is the primary key or a foreign key in the table
                    ' it is required
                    If ((Array.IndexOf(strPrimaryKey.Split(","c), dfCurrentField.ColumnName) <> -1) Or (Array.IndexOf(arForeignKeys, dfCurrentField.ColumnName) <> -1)) Then
                        ' Key columns are required and never allow cut. This is decided only
                        ' when the column name equals one entry of the comma delimited primary
                        ' key text or one entry of the foreign key array.
                        dfCurrentField.ExtendedProperties.Add("Required", True)
                        dfCurrentField.ExtendedProperties.Add("AllowCutFromColumn", False)
                    Else
                        ' Find out if the field is a required field according to the ColumnSettings table
                        ' Check if record exists... this distinguishes between empty strings and no data
                        dvColumnSettings.RowFilter = "TableName='" & dfCurrentField.ExtendedProperties.Item("TableName") & "' AND ColumnName='" & dfCurrentField.ColumnName & "'"
                        ' A column with no settings row gets neither Required nor
                        ' AllowCutFromColumn here.
                        If (dvColumnSettings.Count() > 0) Then
                            ' A nullable column starts as cut-allowed. AllowZeroLengthColumns
                            ' may still turn that off for string columns.
                            If (CBool(dvColumnSettings.Item(0).Item("Nullable")) = True) Then
                                dfCurrentField.ExtendedProperties.Add("Required", False)

                                ' If AllowCutFromColumn is nothing, then this flag hasn't been set
                                ' so set it to True - we can paste into a nullable column but can
                                ' only cut from the column if the value can have an empty string -
                                ' so, paste into but don't cut from a column that doesn't allow
                                ' empty strings
                                If (dfCurrentField.ExtendedProperties.Item("AllowCutFromColumn") Is Nothing) Then
                                    dfCurrentField.ExtendedProperties.Add("AllowCutFromColumn", True)
                                End If

                            Else
                                dfCurrentField.ExtendedProperties.Add("Required", True)

                                ' If AllowCutFromColumn is nothing, then this flag hasn't been set
                                ' so set it to False
                                If (dfCurrentField.ExtendedProperties.Item("AllowCutFromColumn") Is Nothing) Then
                                    dfCurrentField.ExtendedProperties.Add("AllowCutFromColumn", False)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            WriteUnhandledError("modDataControl", "SetRequiredColumns", ex, "")
        Finally
            dfCurrentField = Nothing
        End Try
    End Function

    '=============================================================================
    '=============================================================================
    '   MICROSOFT DATABASE MODIFICATIONS
    '=============================================================================
    '=============================================================================

    '-----------------------------------------------------------------------------
    ' Adds a column to a table in the MSJET database
    Private Function AddColumnToTable(ByRef connOLEDB As OleDbConnection, ByRef catCatalog As ADOX.Catalog, strTableName As String, strColumnName As String, strType As String, Optional intFieldSize As Integer = 0, Optional strDefaultValue As String = "") As Boolean
        Dim cmdAdd As OleDbCommand
        Dim strSQL As String = ""
        Dim tblTable As ADOX.Table
        Dim blnFound As Boolean
        Dim blnSuccess As Boolean = False

        Try
            cmdAdd = New OleDbCommand
            cmdAdd.Connection = connOLEDB

            tblTable = catCatalog.Tables(strTableName)
            ' loop through the table to see if we have already added the column
            blnFound = False
            ' When the column is already present, the ALTER is skipped and the function still
            ' returns True. True therefore means the column exists afterwards, not that it was
            ' added here.
            For Each columnIn As ADOX.Column In tblTable.Columns
                If (columnIn.Name = strColumnName) Then
                    blnFound = True
                    blnSuccess = False
                    Exit For
                End If
            Next columnIn

            If Not (blnFound) Then
                ' A size of 0 means no size suffix. For example, type "TEXT" with size 50
                ' gives "ADD COLUMN Name TEXT(50)".
                If (intFieldSize = 0) Then
                    strSQL = "ALTER TABLE " & strTableName & " ADD COLUMN " & strColumnName & " " & strType
                Else
                    strSQL = "ALTER TABLE " & strTableName & " ADD COLUMN " & strColumnName & " " & strType & "(" & CStr(intFieldSize) & ")"
                End If
                If (strDefaultValue <> "") Then
                    ' strDefaultValue is spliced in as raw SQL text, so it must already be a
                    ' valid literal for strType.
                    strSQL = strSQL & " DEFAULT " & strDefaultValue
                End If
                cmdAdd.CommandText = strSQL
                cmdAdd.ExecuteNonQuery()

                ' Rows that existed before the ALTER are filled with the default by this
                ' UPDATE.
                If (strDefaultValue <> "") Then
                    ' The comparison is case-sensitive and exact. Only "STRING" binds the
                    ' value as a parameter, and every other type splices it into the SQL as a
                    ' literal.
                    If (strType = "STRING") Then
                        strSQL = "UPDATE " & strTableName & " SET " & strColumnName & " = ?"
                        cmdAdd.Parameters.AddWithValue("@DefaultValue", strDefaultValue)
                    Else
                        strSQL = "UPDATE " & strTableName & " SET " & strColumnName & " = " & strDefaultValue
                    End If
                    cmdAdd.CommandText = strSQL
                    cmdAdd.ExecuteNonQuery()
                End If
            End If

            blnSuccess = True
        Catch ex As Exception
            WriteUnhandledError("AddColumnToTable", "modDataControl", ex, strSQL)
            blnSuccess = False

        Finally
            AddColumnToTable = blnSuccess
        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' Adds a view or a procedure to a table in the MSJET database
    Private Sub AddModifyQuery(ByRef connOLEDB As OleDbConnection, ByRef catCatalog As ADOX.Catalog, strQueryName As String, strQuerySQL As String)
        Dim blnFound As Boolean = False
        Dim Cmd As ADODB.Command = Nothing
        Dim blnIsView As Boolean = False
        Try
            Dim cmdAdd As New OleDbCommand
            cmdAdd.Connection = connOLEDB

            blnFound = False
            blnIsView = False
            ' loop through the views and procedures to see if we have already added the query
            For Each viewIn As ADOX.View In catCatalog.Views
                If (viewIn.Name = strQueryName) Then
                    blnFound = True
                    blnIsView = True
                    Exit For
                End If
            Next viewIn
            If (Not blnFound) Then
                For Each procIn As ADOX.Procedure In catCatalog.Procedures
                    If (procIn.Name = strQueryName) Then
                        blnFound = True
                        Exit For
                    End If
                Next procIn
            End If

            ' Create the view or the procedure in the database
            If Not (blnFound) Then
                ' A query that does not exist yet is always created through Views.Append.
                Cmd = New ADODB.Command()
                Cmd.CommandText = strQuerySQL
                catCatalog.Views.Append(strQueryName, Cmd)
            Else
                ' It's already there.... let's change it
                If (blnIsView) Then
                    Dim v As ADOX.View = catCatalog.Views(strQueryName)
                    Cmd = New ADODB.Command()
                    Cmd.CommandText = strQuerySQL
                    v.Command = Cmd
                Else
                    Dim p As ADOX.Procedure = catCatalog.Procedures(strQueryName)
                    Cmd = New ADODB.Command()
                    Cmd.CommandText = strQuerySQL
                    p.Command = Cmd
                End If
            End If

        Catch ex As Exception
            ' Errors are logged only, so callers cannot tell whether the query was written.
            WriteUnhandledError("AddModifyQuery", "modDataControl", ex, "")
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Sets whether the columns of string type accept zero length values
    Public Function AllowZeroLengthColumns(ByRef dtTable As DataTable) As Boolean
        Dim dfCurrentField As DataColumn = Nothing
        Dim dvColumnSettings As DataView = Nothing
        Try

            dvColumnSettings = New DataView(clsFormInstances.MdiAppWindow.dsTableInfo.Tables("ColumnSettings"))
            For Each dfCurrentField In dtTable.Columns
                ' Only System.String columns receive an AllowZeroLength flag.
                If (CStr(dfCurrentField.DataType.ToString()) = "System.String") Then

                    dvColumnSettings.RowFilter = "TableName='" & dfCurrentField.ExtendedProperties.Item("TableName") & "' AND ColumnName='" & dfCurrentField.ColumnName & "'"

                    ' allow zero length columns
                    If (dfCurrentField.ExtendedProperties.Item("AllowZeroLength") Is Nothing) Then
                        ' check if record exists... this distinguishes between empty strings and no data
                        If (dvColumnSettings.Count > 0) Then
                            If (CBool(dvColumnSettings.Item(0).Item("AllowZeroLength")) = True) Then
                                dfCurrentField.ExtendedProperties.Add("AllowZeroLength", True)

                                ' set AllowCutFromColumn to true since we can have a zero-length string
                                If (dfCurrentField.ExtendedProperties.Item("AllowCutFromColumn") Is Nothing) Then
                                    dfCurrentField.ExtendedProperties.Add("AllowCutFromColumn", True)
                                End If

                            Else
                                dfCurrentField.ExtendedProperties.Add("AllowZeroLength", False)

                                ' If AllowCutFromColumn is nothing, then this flag hasn't been set
                                ' so set it to False
                                If (dfCurrentField.ExtendedProperties.Item("AllowCutFromColumn") Is Nothing) Then
                                    dfCurrentField.ExtendedProperties.Add("AllowCutFromColumn", False)
                                Else
                                    ' we can't have cut from a field that cannot be zero length
                                    dfCurrentField.ExtendedProperties("AllowCutFromColumn") = False
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            WriteUnhandledError("modDataControl", "AllowZeroLengthColumns", ex, "")

        Finally
            dfCurrentField = Nothing
        End Try
    End Function

    '-----------------------------------------------------------------------------
    ' Sets the properties governing paste functionality
    Public Function SetCutPasteProperties(ByRef dtTable As DataTable) As Boolean
        Dim dfCurrentField As DataColumn = Nothing
        Dim dvColumnSettings As DataView = Nothing
        Try

            dvColumnSettings = New DataView(clsFormInstances.MdiAppWindow.dsTableInfo.Tables("ColumnSettings"))
            For Each dfCurrentField In dtTable.Columns
                ' set table/view name
                dvColumnSettings.RowFilter = "TableName='" & dfCurrentField.ExtendedProperties.Item("TableName") & "' AND ColumnName='" & dfCurrentField.ColumnName & "'"

                ' If unique columns, add extended properties and set flags
                If (dvColumnSettings.Count > 0) Then
                    If (CBool(dvColumnSettings.Item(0).Item("UniqueColumn")) = True) Then
                        dfCurrentField.ExtendedProperties.Add("UniqueColumn", True)
                    End If
                End If
            Next
        Catch ex As Exception
            WriteUnhandledError("modDataControl", "SetCutPasteProperties", ex, "")
        Finally
            dfCurrentField = Nothing
        End Try
    End Function


    '-----------------------------------------------------------------------------
    ' Deletes a column from a table in the ACCESS database
    Private Sub DeleteColumnFromTable(ByRef catCatalog As ADOX.Catalog, strTableName As String, strColumnName As String)
        Dim tblTable As ADOX.Table = Nothing
        Try
            Dim cmdDel As New OleDbCommand
            tblTable = catCatalog.Tables(strTableName)
            ' loop through the table to see if we have already removed the column
            For Each columnIn As ADOX.Column In tblTable.Columns
                If (columnIn.Name = strColumnName) Then
                    tblTable.Columns.Delete(strColumnName)
                    Exit For
                End If
            Next columnIn

        Catch ex As Exception
            ' Error occurs if the column is currently NOT required and is changed to REQUIRED
            ' _and_ the column doesn't exist
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Renames a table in the ACCESS database
    Public Sub RenameTable(ByRef catCatalog As ADOX.Catalog, strOldTableName As String, strNewTableName As String)
        Dim tblTable As ADOX.Table

        Try
            ' loop through the table to see if we can rename the table
            For Each tblTable In catCatalog.Tables
                If (tblTable.Name = strOldTableName) Then
                    tblTable.Name() = strNewTableName
                    Exit For
                End If
            Next tblTable

        Catch ex As Exception
            WriteUnhandledError("RenameTable", "modDataControl", ex, "Old Name: " & strOldTableName & "    New Name: " & strNewTableName)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Renames a column in the ACCESS database
    Public Sub RenameColumn(ByRef catCatalog As ADOX.Catalog, strTableName As String, strOldColumnName As String, strNewColumnName As String)
        Dim tblTable As ADOX.Table = Nothing
        Dim colColumn As ADOX.Column = Nothing
        Try
            ' Find the correct table
            For Each tblTable In catCatalog.Tables
                ' Only the first table with a matching name is searched, and an unknown table
                ' or column is a silent no-op.
                If (tblTable.Name = strTableName) Then
                    ' Now find the column in the table
                    For Each colColumn In tblTable.Columns
                        If (colColumn.Name = strOldColumnName) Then
                            colColumn.Name() = strNewColumnName
                            Exit For
                        End If
                    Next colColumn
                    Exit For
                End If
            Next tblTable

        Catch ex As Exception
            ' Error occurs if the column is currently NOT required and is changed to REQUIRED
            ' _and_ the column doesn't exist
            WriteUnhandledError("RenameColumn", "modDataControl", ex, "Old Name: " & strOldColumnName & "      New Name: " & strNewColumnName)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Changes the type of a column in the ACCESS database
    Public Sub ChangeColumnType(ByRef connOLEDB As OleDbConnection, strTableName As String, strColumnName As String, strType As String, Optional intFieldSize As Integer = 0)
        Dim cmdChange As OleDbCommand = Nothing
        Dim strSQL As String = ""
        Try
            cmdChange = New OleDbCommand
            cmdChange.Connection = connOLEDB

            ' The size rule is the same as in AddColumnToTable. Existing data must convert to
            ' the new type, otherwise the error is logged together with the SQL.
            If (intFieldSize = 0) Then
                strSQL = "ALTER TABLE " & strTableName & " ALTER COLUMN " & strColumnName & " " & strType
            Else
                strSQL = "ALTER TABLE " & strTableName & " ALTER COLUMN " & strColumnName & " " & strType & "(" & CStr(intFieldSize) & ")"
            End If

            cmdChange.CommandText = strSQL
            cmdChange.ExecuteNonQuery()

        Catch ex As Exception
            WriteUnhandledError("ChangeColumnType", "modDataControl", ex, "Table Name: " & strTableName & "      Column Name: " & strColumnName & "     Type: " & strType & vbCrLf & strSQL)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Alters a procedure in the ACCESS database
    Public Function AlterProcedure(ByRef catCatalog As ADOX.Catalog, strProcedureName As String, strNewSql As String) As Boolean
        ' True is also returned when no procedure has that name. False means only that an
        ' exception was caught.
        Dim blnSuccess As Boolean = True
        Dim proc As ADOX.Procedure
        Dim Cmd As ADODB.Command
        Try
            ' loop through the procedures to see if we can find the procedure
            For Each proc In catCatalog.Procedures
                If (proc.Name = strProcedureName) Then
                    Cmd = New ADODB.Command
                    Cmd.CommandText = strNewSql
                    Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
                    proc.Command = Cmd
                    ' The Procedures collection is refreshed so later lookups see the new
                    ' command.
                    catCatalog.Procedures.Refresh()
                    Exit For
                End If
            Next proc

        Catch ex As Exception
            WriteUnhandledError("AlterProcedure", "modDataControl", ex, "Procedure Name: " & strProcedureName & "      New Command Text: " & strNewSql)
            blnSuccess = False
        Finally
            AlterProcedure = blnSuccess
        End Try
    End Function

    '-----------------------------------------------------------------------------
    ' Renames a column in the Like Criteria procedure
    Public Sub RenameProcedureColumn(ByRef catCatalog As ADOX.Catalog, strProcedureName As String, strOldColumnName As String, strNewColumnName As String)
        Dim proc As ADOX.Procedure
        Dim Cmd As ADODB.Command
        Try
            ' loop through the procedures to see if we can find the procedure
            For Each proc In catCatalog.Procedures
                If (proc.Name = strProcedureName) Then
                    Cmd = proc.Command
                    ' String.Replace is case-sensitive and replaces every occurrence,
                    ' including text inside longer names. For example, renaming "Lot" to
                    ' "Parcel" also turns "LotActive" into "ParcelActive".
                    Cmd.CommandText = Cmd.CommandText.Replace(strOldColumnName, strNewColumnName)
                    proc.Command = Cmd
                    catCatalog.Procedures.Refresh()
                    Exit For
                End If
            Next proc
        Catch ex As Exception
            WriteUnhandledError("AlterProcedure", "modDataControl", ex, "Procedure Name: " & strProcedureName & "      Old Column Name: " & strOldColumnName & "     New Column Name: " & strNewColumnName)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Deletes a table in the ACCESS database
    Public Sub DeleteTable(ByRef catCatalog As ADOX.Catalog, strTableName As String)
        Dim tblTable As ADOX.Table

        Try
            ' loop through the table to see if we can find the table
            For Each tblTable In catCatalog.Tables
                If (tblTable.Name = strTableName) Then
                    catCatalog.Tables.Delete(strTableName)
                    Exit For
                End If
            Next tblTable

        Catch ex As Exception
            WriteUnhandledError("DeleteTable", "modDataControl", ex, "Table: " & strTableName)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    ' Adds the record in tblOutputControl for the particular report
    Private Function CreateNewOutputControlRecord(strTag As String, strDescription As String, strFileSuffix As String, strGeneration As String, strOutputControlFlag As String, intSortOrder As String, ByRef conn As OleDbConnection) As Boolean
        Dim strSQL As String = ""
        Dim cmd As OleDbCommand = New OleDbCommand
        Dim blnSuccess As Boolean = False
        Try
            ' Check whether the record already exists
            strSQL = "SELECT COUNT(1) FROM tblOutputControl WHERE tblOutputControl.[Tag] = ?;"

            cmd.Connection = conn
            cmd.CommandText = strSQL
            ' Nothing becomes "" so the parameter always carries a value.
            cmd.Parameters.AddWithValue("@Tag", If(strTag, ""))
            ' The comparison is late-bound on the scalar result, so any count above zero skips
            ' the insert.
            If (cmd.ExecuteScalar() <= 0) Then
                ' not there - add the appropriate record
                strSQL = "INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) " & _
                         " VALUES (?, ?, ?, ?, " & _
                         strOutputControlFlag & ", " & intSortOrder & ");"
                cmd.Connection = conn
                cmd.CommandText = strSQL
                ' The Tag parameter left over from the SELECT must be removed. OLE DB binds
                ' parameters by position, so the order of the four additions below must match
                ' the order of the "?" marks.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@Tag", If(strTag, ""))
                cmd.Parameters.AddWithValue("@Description", If(strDescription, ""))
                cmd.Parameters.AddWithValue("@FileSuffix", If(strFileSuffix, ""))
                cmd.Parameters.AddWithValue("@Generation", If(strGeneration, ""))
                cmd.ExecuteNonQuery()
            End If
            blnSuccess = True
        Catch ex As Exception
            WriteUnhandledError("CreateNewOutputControlRecord", "modDataControl", ex, strSQL)
        Finally
            cmd = Nothing
            CreateNewOutputControlRecord = blnSuccess
        End Try
    End Function

#End Region

End Module
