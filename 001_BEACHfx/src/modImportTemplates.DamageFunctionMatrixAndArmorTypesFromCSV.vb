' Imports two CSV templates into the Access database: the damage function matrix, which always
' replaces tblDamageFunctionLookupGrouped after resolving each row's codes and names to
' parent-table IDs, and armor types, which replace or extend tblArmorType. Both functions connect
' with connectToData, split the CSV path, call CreateCSVSchemaFile and then read the file through
' the Jet text driver. Each CSV row becomes either one new DataRow or one error object. An
' OleDbDataAdapter then writes the rows, and WriteImportErrorsToLog records the errors. Each
' function returns the count of rows added, or -1 on failure.
Imports System.IO
Imports System.Data.OleDb

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the number of matrix rows inserted. It returns -1 when connecting, opening the CSV
    ''' or any later step fails. It returns 0 when overwrite is off, because the matrix is only ever
    ''' replaced, never appended. blnErrorsOccurred is set False on entry and ends True when any row
    ''' was rejected or the import failed. swOutputFile is written only when blnImportLog is True.
    ''' </summary>
    Public Function ImportDamageFunctionMatrixFromCSV(ByRef strCSVFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strFolderPath As String = ""
        Dim strFileName As String = ""
        Dim objImportFile As OleDbDataReader = Nothing
        Dim lngRecordCount As Integer = 0
        Dim strSQL As String = ""

        Dim cnADO As OleDbConnection = Nothing
        Dim cmdADO As OleDbCommand = Nothing
        Dim cnPACSTOOLS As OleDbConnection = Nothing
        Dim cmdPACSTOOLS As OleDbCommand = Nothing
        Dim daDamageFunctionLookupGrouped As OleDbDataAdapter = Nothing
        Dim cmdDamageFunctionLookupGrouped As OleDbCommandBuilder = Nothing
        Dim trnPACSTOOLS As OleDbTransaction = Nothing

        Dim datDamageFunctionLookupGrouped As DataTable = Nothing
        Dim drDamageFunction As DataRow = Nothing

        ' The two pairs of lists are parallel: each ID sits at the same index as its code or name,
        ' so IndexOf on the code list gives the position to read in the ID list.
        Dim arlDamageType As ArrayList = Nothing   '-- holds the lookup list of damage type Numbers
        Dim arlDamageTypeIDs As ArrayList = Nothing   '-- holds the ID corresponding with the damage type numbers
        Dim arlDefinitionNames As ArrayList = Nothing   '-- holds the lookup list of definition names (as strings)
        Dim arlDefinitionGroupIDs As ArrayList = Nothing   '-- holds the ID corresponding with the definition names

        ' lngDamageTypeIndex is reused. It first holds the damage type's position, then the
        ' function description group's position, and the second value is the one read when the new
        ' row is built.
        Dim lngDamageTypeID As Integer = -1
        Dim lngDamageTypeIndex As Integer = -1

        ' Each rejected row adds exactly one error object here. Every row is therefore either
        ' counted in lngRecordCount or adds one error, and the row-number formula in the loop
        ' relies on that.
        Dim colDamageFunctionLookupErrors As Collection

        ' These are set from FindTypeID for each row, and the checks in the loop treat
        ' Int32.MinValue as a code that was not found.
        Dim lngFoundationTypeID As Integer
        Dim lngArmorTypeID As Integer
        Dim lngConstructionTypeID As Integer
        Dim lngDamageElementTypeID As Integer
        Dim lngDamageComponentTypeID As Integer

        Try
            '-- Create connections to the database.
            cnPACSTOOLS = New OleDbConnection
            ' The command, adapter and builder created here are replaced by new instances once the
            ' connection is open.
            cmdPACSTOOLS = New OleDbCommand
            daDamageFunctionLookupGrouped = New OleDbDataAdapter
            cmdDamageFunctionLookupGrouped = New OleDbCommandBuilder
            colDamageFunctionLookupErrors = New Collection

            '-- Set conditions.
            blnErrorsOccurred = False

            '-- Initialize lists
            arlDamageType = New ArrayList
            arlDamageTypeIDs = New ArrayList
            arlDefinitionNames = New ArrayList
            arlDefinitionGroupIDs = New ArrayList

            '-- Connect to the database.
            If (connectToData(cnPACSTOOLS, "")) Then

                '-- Create a new schema.ini file if necessary (and drop the template in place if necessary as well).
                Dim intIndex As Integer = strCSVFilePath.LastIndexOf("\")
                ' With a path like C:\Data\matrix.csv, intIndex is 7, giving folder C:\Data and
                ' file matrix.csv. If the path ends with a backslash, both stay empty. If it has
                ' no backslash, intIndex is -1 and Substring(0, -1) throws into the outer Catch.
                If Not intIndex = strCSVFilePath.Length - 1 Then
                    strFolderPath = strCSVFilePath.Substring(0, intIndex)
                    strFileName = strCSVFilePath.Substring(intIndex + 1)
                End If
                ' ImportType.NotSpecified is passed here, whereas the armor import passes
                ' ImportType.ArmorTypes.
                CreateCSVSchemaFile(strFolderPath, strFileName, ImportType.NotSpecified)

                '-- Open a connection to the CSV file.
                Dim strSourceCSVConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" &
                                                             "Data Source=" & strFolderPath & ";" &
                                                             "Extended Properties=" & Chr(34) & "text;HDR=YES;FMT=Delimited" & Chr(34)

                ' The Jet text driver treats the folder as the database and each file in it as a
                ' table, so the file name later serves as the table name in the SELECT. HDR=YES
                ' makes the first line supply the column names read through Item.
                cnADO = New OleDbConnection(strSourceCSVConnectionString.Trim)
                cnADO.Open()

                '-- Determine the table name.
                cmdPACSTOOLS = New OleDbCommand
                cmdPACSTOOLS.Connection = cnPACSTOOLS

                '-- Open log file - write header
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Damage Function Matrix")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    ' Without overwrite, the header and the abort message are logged and Exit Try
                    ' leaves the outer Try. Finally then returns 0 and blnErrorsOccurred stays
                    ' False.
                    If blnOverWrite = False Then
                        swOutputFile.WriteLine("For data integrity reasons, this function will only import records in overwrite mode.  Import aborted.")
                        Exit Try
                    Else
                        swOutputFile.WriteLine("Overwriting existing Damage Function Matrix")
                    End If
                End If
                ' Repeats the abort for when logging is off, since the check above only runs
                ' inside the logging branch.
                If blnOverWrite = False Then Exit Try

                '-- Try to lookup the DamageType from tblDamageType and add to arrays if found.
                strSQL = "SELECT DISTINCT dt.DamageTypeID, dt.DamageTypeCode " &
                         "FROM tblDamageType dt " &
                         "WHERE dt.DamageTypeCode IS NOT NULL;"
                ' The damage type list is loaded once for the whole import. Codes are trimmed
                ' here, but this code neither trims nor upper-cases the CSV value, so the match is
                ' exact and case-sensitive.
                Dim cmdTest As New OleDbCommand(strSQL, cnPACSTOOLS)
                Dim rdrTest As OleDbDataReader = cmdTest.ExecuteReader
                With rdrTest
                    Do While .Read
                        arlDamageTypeIDs.Add(rdrTest.GetInt32(0))
                        arlDamageType.Add(rdrTest.GetString(1).Trim)
                    Loop
                    .Close()
                End With

                '-- Try to lookup the UCase'd FuncDescriptionGroup from tblFunctionDescGroup and add to arrays if found.
                strSQL = "SELECT fdg.FunctionDescriptionGroupID, UCase(fdg.FunctionDescriptionGroupName) " &
                         "FROM tblFunctionDescriptionGroup fdg " &
                         "WHERE fdg.FunctionDescriptionGroupName IS NOT NULL;"
                ' The same command object is reused for the second lookup. This works because the
                ' first reader was closed, since an OleDbConnection allows only one open data
                ' reader at a time.
                cmdTest.CommandText = strSQL
                cmdTest.Connection = cnPACSTOOLS
                ' Group names are upper-cased in the query, and the CSV value is upper-cased
                ' before IndexOf, so unlike the damage type lookup this one ignores case.
                rdrTest = cmdTest.ExecuteReader
                With rdrTest
                    Do While .Read
                        arlDefinitionGroupIDs.Add(rdrTest.GetInt32(0))
                        arlDefinitionNames.Add(rdrTest.GetString(1))
                    Loop
                    .Close()
                End With

                '-- Define the SQL statement
                strSQL = "SELECT * FROM [" & strFileName & "]"

                '-- Get the data in the source
                cmdADO = New OleDbCommand
                cmdADO.CommandText = strSQL
                cmdADO.Connection = cnADO

                '-- Get the data and try to load it into the destination table.
                Try
                    ' Any failure to open the CSV as a table is caught here and reported by
                    ' message box and, when logging, in the log. The Exit Try in this Catch leaves
                    ' only the inner Try.
                    objImportFile = cmdADO.ExecuteReader
                Catch ex As Exception
                    Dim strErrorMessage As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strErrorMessage, MsgBoxStyle.Critical, "Damage Function Matrix Import Aborted")
                    lngRecordCount = -1
                    blnErrorsOccurred = True
                    '-- Open log file - write failure message
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("DAMAGE FUNCTION MATRIX IMPORT FAILED")
                        swOutputFile.WriteLine(strErrorMessage)
                    End If
                    Exit Try
                End Try

                ' Reached after the inner Catch, whose Exit Try only leaves the inner block.
                ' objImportFile is still Nothing then, so this line ends the outer Try and Finally
                ' returns the -1 set in that Catch.
                If objImportFile Is Nothing Then Exit Try

                '-- Overwrite the previously existing data.
                '-- It shares a transaction with the Update below, so the existing data is kept
                '-- if a later step throws.
                strSQL = "DELETE * FROM tblDamageFunctionLookupGrouped"
                cmdPACSTOOLS.Connection = cnPACSTOOLS
                ' The delete runs inside the transaction, so nothing is removed for good until
                ' Commit after Update.
                trnPACSTOOLS = cnPACSTOOLS.BeginTransaction()
                cmdPACSTOOLS.Transaction = trnPACSTOOLS
                cmdPACSTOOLS.CommandText = strSQL
                cmdPACSTOOLS.ExecuteNonQuery()

                '-- set up dataset for data entry
                strSQL = "SELECT * FROM tblDamageFunctionLookupGrouped"
                daDamageFunctionLookupGrouped = New OleDbDataAdapter(strSQL, cnPACSTOOLS)
                ' OleDb requires every command on a connection with a pending local transaction to
                ' carry that transaction. That is why the select, insert, delete and update
                ' commands are all given trnPACSTOOLS.
                daDamageFunctionLookupGrouped.SelectCommand.Transaction = trnPACSTOOLS
                datDamageFunctionLookupGrouped = New DataTable("tblDamageFunctionLookupGrouped")
                ' Fill runs after the delete within the same transaction, so the table comes back
                ' empty and supplies only the column schema. Every row added in the loop is
                ' therefore an insert.
                daDamageFunctionLookupGrouped.Fill(datDamageFunctionLookupGrouped)

                '-- set up the command builder
                cmdDamageFunctionLookupGrouped = New OleDbCommandBuilder(daDamageFunctionLookupGrouped)
                ' The command builder derives insert, delete and update commands from the SELECT.
                ' Taking them out explicitly lets the transaction be set on each before Update
                ' runs.
                daDamageFunctionLookupGrouped.InsertCommand = cmdDamageFunctionLookupGrouped.GetInsertCommand
                daDamageFunctionLookupGrouped.DeleteCommand = cmdDamageFunctionLookupGrouped.GetDeleteCommand
                daDamageFunctionLookupGrouped.UpdateCommand = cmdDamageFunctionLookupGrouped.GetUpdateCommand
                daDamageFunctionLookupGrouped.InsertCommand.Transaction = trnPACSTOOLS
                daDamageFunctionLookupGrouped.DeleteCommand.Transaction = trnPACSTOOLS
                daDamageFunctionLookupGrouped.UpdateCommand.Transaction = trnPACSTOOLS

                '-- Define a transcript of the export process.
                lngRecordCount = 0
                Dim lngRowNumber As Integer = 0

                '-- Loop through the records of the table in the source database, copying each record to the Access database.
                With objImportFile
                    ' The CSV is read forward-only in one pass, and the reader is closed before
                    ' Update.
                    Do While .Read()
                        ' Row numbers count the header line: records added plus errors so far
                        ' gives the data rows already read, +1 for this row and +1 for the header.
                        ' After one added row and one error, the third data row is numbered 1 + 1
                        ' + 1 + 1 = 4, its line in the file.
                        lngRowNumber = lngRecordCount + colDamageFunctionLookupErrors.Count + 1 + 1
                        '-- Verify all the FK relationships without which a record is meaningless. If any of these
                        '-- has a null value in the CSV file, skip the record.
                        Select Case True
                            ' Select Case True takes the first Case that is True, so a row missing
                            ' several values reports only the first one in this order.
                            Case IsDBNull(objImportFile.Item("DamageTypeDescription"))
                                '-- The DamageType identifier is critical - the following will not import.
                                colDamageFunctionLookupErrors.Add(CreateValueRequiredError("DamageTypeDescription", "Damage Type Description", lngRowNumber))

                            Case IsDBNull(objImportFile.Item("DamageElementTypeCode"))
                                colDamageFunctionLookupErrors.Add(CreateValueRequiredError("DamageElementTypeCode", "Damage Element Type Code", lngRowNumber))

                            Case IsDBNull(objImportFile.Item("DamageComponentCode"))
                                colDamageFunctionLookupErrors.Add(CreateValueRequiredError("DamageComponentCode", "Damage Component Code", lngRowNumber))

                            Case IsDBNull(objImportFile.Item("FoundationTypeCode"))
                                colDamageFunctionLookupErrors.Add(CreateValueRequiredError("FoundationTypeCode", "Foundation Type Code", lngRowNumber))

                            Case IsDBNull(objImportFile.Item("ConstructionTypeCode"))
                                colDamageFunctionLookupErrors.Add(CreateValueRequiredError("ConstructionTypeCode", "Construction Type Code", lngRowNumber))

                            Case IsDBNull(objImportFile.Item("ArmorTypeCode"))
                                colDamageFunctionLookupErrors.Add(CreateValueRequiredError("ArmorTypeCode", "Armor Type Code", lngRowNumber))

                            Case IsDBNull(objImportFile.Item("FunctionDescriptionGroupName"))
                                colDamageFunctionLookupErrors.Add(CreateValueRequiredError("FunctionDescriptionGroupName", "Function Description Group Name", lngRowNumber))

                            Case Else
                                '-- Continue and find all the other related IDs to insert into the record.

                                lngDamageTypeIndex = arlDamageType.IndexOf(CStr(objImportFile.Item("DamageTypeDescription")))
                                ' The DamageTypeDescription column is looked up in the list of
                                ' DamageTypeCode values loaded above.
                                If lngDamageTypeIndex = -1 Then
                                    colDamageFunctionLookupErrors.Add(CreateParentRecordNotFoundError("DamageTypeDescription", "Damage Type Description", CStr(objImportFile.Item("DamageTypeDescription")), lngRowNumber))
                                Else
                                    lngDamageTypeID = CInt(arlDamageTypeIDs(lngDamageTypeIndex))

                                    ' All five FindTypeID lookups run before any result is
                                    ' checked. A row with several unknown codes still reports just
                                    ' one error, chosen by the order of the ElseIf chain below.
                                    lngDamageElementTypeID = FindTypeID(CStr(objImportFile.Item("DamageElementTypeCode")), IDType.DamageElementTypeID)
                                    lngDamageComponentTypeID = FindTypeID(CStr(objImportFile.Item("DamageComponentCode")), IDType.DamageComponentType)
                                    lngFoundationTypeID = FindTypeID(CStr(objImportFile.Item("FoundationTypeCode")), IDType.FoundationTypeID)
                                    lngConstructionTypeID = FindTypeID(CStr(objImportFile.Item("ConstructionTypeCode")), IDType.ConstructionTypeID)
                                    lngArmorTypeID = FindTypeID(CStr(objImportFile.Item("ArmorTypeCode")), IDType.ArmorTypeID)
                                    ' From here on, lngDamageTypeIndex holds the function
                                    ' description group position, not the damage type's; the
                                    ' damage type ID was already saved in lngDamageTypeID.
                                    lngDamageTypeIndex = arlDefinitionNames.IndexOf(CStr(objImportFile.Item("FunctionDescriptionGroupName")).ToUpper)

                                    '-- Check all keys to ensure all matching records were found
                                    If lngDamageTypeIndex < 0 Then
                                        colDamageFunctionLookupErrors.Add(CreateParentRecordNotFoundError("FunctionDescriptionGroupName", "Function Description Group Name", CStr(objImportFile.Item("FunctionDescriptionGroupName")), lngRowNumber))

                                    ElseIf lngDamageElementTypeID = Int32.MinValue Then
                                        colDamageFunctionLookupErrors.Add(CreateParentRecordNotFoundError("DamageElementTypeCode", "Damage Element Type Code", CStr(objImportFile.Item("DamageElementTypeCode")), lngRowNumber))

                                    ElseIf lngDamageComponentTypeID = Int32.MinValue Then
                                        colDamageFunctionLookupErrors.Add(CreateParentRecordNotFoundError("DamageComponentCode", "Damage Component Code", CStr(objImportFile.Item("DamageComponentCode")), lngRowNumber))

                                    ElseIf lngFoundationTypeID = Int32.MinValue Then
                                        colDamageFunctionLookupErrors.Add(CreateParentRecordNotFoundError("FoundationTypeCode", "Foundation Type Code", CStr(objImportFile.Item("FoundationTypeCode")), lngRowNumber))

                                    ElseIf lngConstructionTypeID = Int32.MinValue Then
                                        colDamageFunctionLookupErrors.Add(CreateParentRecordNotFoundError("ConstructionTypeCode", "Construction Type Code", CStr(objImportFile.Item("ConstructionTypeCode")), lngRowNumber))

                                    ElseIf lngArmorTypeID = Int32.MinValue Then
                                        colDamageFunctionLookupErrors.Add(CreateParentRecordNotFoundError("ArmorTypeCode", "Armor Type Code", CStr(objImportFile.Item("ArmorTypeCode")), lngRowNumber))

                                    Else
                                        ' Only a row whose seven keys all resolved reaches here.
                                        ' The row is added in Added state and written by the
                                        ' adapter's insert command at Update.
                                        drDamageFunction = datDamageFunctionLookupGrouped.NewRow
                                        drDamageFunction.Item("DamageTypeID") = lngDamageTypeID
                                        drDamageFunction.Item("DamageElementTypeID") = lngDamageElementTypeID
                                        drDamageFunction.Item("DamageComponentCodeID") = lngDamageComponentTypeID
                                        ' The group ID is read from the parallel ID list at the
                                        ' group index found above.
                                        drDamageFunction.Item("FunctionDescriptionGroupID") = arlDefinitionGroupIDs(lngDamageTypeIndex)
                                        drDamageFunction.Item("FoundationTypeID") = lngFoundationTypeID
                                        drDamageFunction.Item("ConstructionTypeID") = lngConstructionTypeID
                                        drDamageFunction.Item("ArmorTypeID") = lngArmorTypeID
                                        datDamageFunctionLookupGrouped.Rows.Add(drDamageFunction)

                                        '-- Update transcript variables.
                                        lngRecordCount = lngRecordCount + 1
                                    End If
                                End If
                        End Select
                    Loop

                    '-- Clean house.
                    .Close()
                End With

                '-- Update the database.
                daDamageFunctionLookupGrouped.Update(datDamageFunctionLookupGrouped)
                ' trnPACSTOOLS is set to Nothing after Commit so that, if writing the log then
                ' throws, the Catch does not try to roll back a committed transaction.
                If trnPACSTOOLS IsNot Nothing Then
                    trnPACSTOOLS.Commit()
                    trnPACSTOOLS = Nothing
                End If

                '-- Determine whether or not errors occurred.
                blnErrorsOccurred = (colDamageFunctionLookupErrors.Count > 0)

                '-- Write the import log.
                If blnImportLog Then WriteImportErrorsToLog(swOutputFile, colDamageFunctionLookupErrors, "Damage Function Matrix", lngRecordCount)

            Else
                ' A connection failure is reported as -1 with the error flag set, the same result
                ' the outer Catch gives.
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                lngRecordCount = -1
                blnErrorsOccurred = True
                '-- Open log file - write failure message
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("DAMAGE FUNCTION MATRIX IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch ex As Exception
            ' Only a transaction that was never committed is rolled back here. Rolling it back
            ' restores the rows the delete removed.
            If trnPACSTOOLS IsNot Nothing Then
                trnPACSTOOLS.Rollback()
                trnPACSTOOLS = Nothing
            End If
            Call WriteUnhandledError("ImportDamageFunctionMatrixFromCSV", "modImportTemplates", ex, "")
            lngRecordCount = -1
            blnErrorsOccurred = True
            '-- Open log file - write failure message
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("DAMAGE FUNCTION MATRIX IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            '-- Clean up.
            disconnectFromData(cnPACSTOOLS)
            ' Both connections go through disconnectFromData on every path, including when the
            ' database connection failed and cnADO is still Nothing.
            disconnectFromData(cnADO)

            cnPACSTOOLS = Nothing
            cmdPACSTOOLS = Nothing
            drDamageFunction = Nothing
            datDamageFunctionLookupGrouped = Nothing
            cmdDamageFunctionLookupGrouped = Nothing
            daDamageFunctionLookupGrouped = Nothing
            cnADO = Nothing
            objImportFile = Nothing
            cmdADO = Nothing

            ' Assigning the function name in Finally sets the return value on every path,
            ' including Exit Try and caught errors.
            ImportDamageFunctionMatrixFromCSV = lngRecordCount
        End Try

    End Function

    ''' <summary>
    ''' Returns the number of armor types inserted, or -1 on failure. With blnOverwrite True, the
    ''' table is emptied first inside a transaction. With it False, rows are appended with no
    ''' transaction and checked against the existing numbers and codes. blnErrorsOccurred ends True
    ''' when any row was rejected or the import failed.
    ''' </summary>
    Public Function ImportArmorTypesFromCSV(ByRef strCSVFilePath As String, ByRef blnOverwrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strFolderPath As String = ""
        Dim strFileName As String = ""
        Dim objImportFile As OleDbDataReader = Nothing
        Dim lngRecordCount As Integer = 0
        Dim strSQL As String = ""

        Dim cnADO As OleDbConnection = Nothing
        Dim cmdADO As OleDbCommand = Nothing
        Dim cnACCESS As OleDbConnection = Nothing
        Dim cmdACCESS As OleDbCommand = Nothing
        Dim daArmorTypes As OleDbDataAdapter = Nothing
        Dim cmdArmorTypes As OleDbCommandBuilder = Nothing
        Dim trnACCESS As OleDbTransaction = Nothing

        Dim datArmorTypes As DataTable = Nothing
        Dim drArmorType As DataRow = Nothing

        ' Parallel lists of armor numbers and upper-cased codes already in use, searched to reject
        ' duplicates.
        Dim arlArmorTypeNumber As ArrayList = Nothing   '-- holds the lookup list of ArmorTypeNumbers
        Dim arlArmorTypeCode As ArrayList = Nothing   '-- holds the lookup list of ArmorTypeCodes (as strings)

        ' Position found by the duplicate search; -1 means the row is new and is added.
        Dim intTableIndex As Integer = 0

        Dim colArmorTypeErrors As Collection = Nothing

        ' The three cost and three protection-level values are never changed after these initial
        ' values. Every imported armor type is therefore stored with 0 in each of those six
        ' columns.
        Dim dblArmorTypeCostP1 As Double = 0
        Dim dblArmorTypeCostP2 As Double = 0
        Dim dblArmorTypeCostP3 As Double = 0

        Dim dblArmorTypeLevelP1 As Double = 0
        Dim dblArmorTypeLevelP2 As Double = 0
        Dim dblArmorTypeLevelP3 As Double = 0

        Try
            '-- Create connections to the database.
            cnACCESS = New OleDbConnection
            cmdACCESS = New OleDbCommand
            daArmorTypes = New OleDbDataAdapter
            cmdArmorTypes = New OleDbCommandBuilder

            '-- Initialize collections for data protection
            colArmorTypeErrors = New Collection

            '-- Set conditions.
            blnErrorsOccurred = False

            '-- Connect to the database.
            If connectToData(cnACCESS, "") Then

                '-- Create a new schema.ini file if necessary (and drop the template in place if necessary as well).
                Dim intIndex As Integer = strCSVFilePath.LastIndexOf("\")
                ' Same path split as the matrix import; a path with no backslash throws into the
                ' outer Catch.
                If Not intIndex = strCSVFilePath.Length - 1 Then
                    strFolderPath = strCSVFilePath.Substring(0, intIndex)
                    strFileName = strCSVFilePath.Substring(intIndex + 1)
                End If
                ' ImportType.ArmorTypes is passed here, unlike the matrix import.
                CreateCSVSchemaFile(strFolderPath, strFileName, ImportType.ArmorTypes)

                '-- Open a connection to the CSV file.
                Dim strSourceCSVConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" &
                                                             "Data Source=" & strFolderPath & ";" &
                                                             "Extended Properties=" & Chr(34) & "text;HDR=YES;FMT=Delimited" & Chr(34)
                cnADO = New OleDbConnection(strSourceCSVConnectionString.Trim)
                cnADO.Open()

                '-- Determine the table name.
                cmdACCESS = New OleDbCommand
                cmdACCESS.Connection = cnACCESS

                '-- Open log file - write header
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Armor Types")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    ' Unlike the matrix import, appending is allowed here, so in the log the mode
                    ' only changes this line.
                    If blnOverwrite = False Then
                        swOutputFile.WriteLine("Appending to existing Armor Types")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Armor Types")
                    End If
                End If

                '-- Initialize lists
                arlArmorTypeNumber = New ArrayList
                arlArmorTypeCode = New ArrayList

                '-- Lookup the TypeCode from tblArmorType and TypeNumber and add to arrays if found.
                If blnOverwrite = False Then

                    ' Existing numbers and codes are loaded only when appending. When overwriting,
                    ' the lists start empty. Rows accepted below are added to them, so a row
                    ' repeated within the CSV counts as a duplicate.
                    strSQL = "SELECT DISTINCT armor.ArmorTypeNumber, " &
                             "UCase(armor.ArmorTypeCode) " &
                             "FROM tblArmorType armor " &
                             "WHERE armor.ArmorTypeNumber IS NOT NULL and " &
                             "armor.ArmorTypeCode IS NOT NULL;"

                    Dim cmdTest As New OleDbCommand(strSQL, cnACCESS)
                    Dim rdrTest As OleDbDataReader = cmdTest.ExecuteReader

                    With rdrTest
                        Do While .Read
                            ' CInt and CStr on GetValue convert whatever column types the table
                            ' uses. Codes are upper-cased in the query so that the
                            ' case-insensitive comparison in the loop works.
                            arlArmorTypeNumber.Add(CInt(rdrTest.GetValue(0)))
                            arlArmorTypeCode.Add(CStr(rdrTest.GetValue(1)))
                        Loop
                        .Close()
                    End With
                End If

                '-- Define the SQL statement
                strSQL = "SELECT * FROM [" & strFileName & "]"

                '-- Get the data in the source
                cmdADO = New OleDbCommand
                cmdADO.CommandText = strSQL
                cmdADO.Connection = cnADO

                '-- Get the data and try to load it into the destination table.
                Try
                    ' Failures to open the CSV are handled as in the matrix import. The Exit Try
                    ' in the Catch leaves only this inner Try.
                    objImportFile = cmdADO.ExecuteReader
                Catch ex As Exception
                    Dim strErrorMessage As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strErrorMessage, MsgBoxStyle.Critical, "Armor Type Import Aborted")
                    lngRecordCount = -1
                    blnErrorsOccurred = True
                    '-- Open log file - write failure message
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("ARMOR TYPE IMPORT FAILED")
                        swOutputFile.WriteLine(strErrorMessage)
                    End If
                    Exit Try
                End Try

                ' Ends the import after the inner Catch has left objImportFile as Nothing; Finally
                ' then returns the -1 set there.
                If objImportFile Is Nothing Then Exit Try

                ' Only overwrite mode empties the table, and it does so before any CSV row is
                ' checked. The delete shares a transaction with the Update below, so if a later
                ' step throws, the existing armor types are kept.
                If blnOverwrite Then
                    '-- Overwrite the previously existing data.
                    strSQL = "DELETE * FROM tblArmorType"
                    cmdACCESS.Connection = cnACCESS
                    ' The transaction begins only in overwrite mode, so trnACCESS stays Nothing
                    ' when appending.
                    trnACCESS = cnACCESS.BeginTransaction()
                    cmdACCESS.Transaction = trnACCESS
                    cmdACCESS.CommandText = strSQL
                    cmdACCESS.ExecuteNonQuery()
                End If

                '-- set up dataset for data entry
                strSQL = "SELECT * FROM tblArmorType;"
                daArmorTypes = New OleDbDataAdapter(strSQL, cnACCESS)
                ' When appending, trnACCESS is Nothing, so these commands run outside any
                ' transaction and the Commit below is skipped.
                daArmorTypes.SelectCommand.Transaction = trnACCESS
                datArmorTypes = New DataTable("tblArmorType")
                ' In overwrite mode, Fill returns no rows because the delete is visible inside the
                ' transaction. When appending, it loads the existing rows, which stay Unchanged,
                ' so Update only sends the new inserts.
                daArmorTypes.Fill(datArmorTypes)

                '-- set up the command builder
                cmdArmorTypes = New OleDbCommandBuilder(daArmorTypes)
                ' The builder generates commands from the SELECT on tblArmorType. They are taken
                ' out explicitly so trnACCESS can be attached to each.
                daArmorTypes.InsertCommand = cmdArmorTypes.GetInsertCommand
                daArmorTypes.DeleteCommand = cmdArmorTypes.GetDeleteCommand
                daArmorTypes.UpdateCommand = cmdArmorTypes.GetUpdateCommand
                daArmorTypes.InsertCommand.Transaction = trnACCESS
                daArmorTypes.DeleteCommand.Transaction = trnACCESS
                daArmorTypes.UpdateCommand.Transaction = trnACCESS

                '-- Define a transcript of the export process.
                lngRecordCount = 0
                Dim lngRowNumber As Integer = 0

                '-- Loop through the records of the table in the source database, copying each record to the Access database.
                With objImportFile
                    Do While .Read()
                        ' Same numbering as the matrix import: each row adds either one record or
                        ' one error, so their sum plus 2 gives the file line, counting the header.
                        lngRowNumber = lngRecordCount + colArmorTypeErrors.Count + 1 + 1
                        '-- Verify all the FK relationships without which a record is meaningless. If any of these
                        '-- has a null value in the CSV file, skip the record.
                        Select Case True
                            ' Checks stop at the first failure, so a null number reports only that
                            ' a value is required, not also that it is not numeric.
                            Case IsDBNull(objImportFile.Item("ArmorTypeNumber"))
                                colArmorTypeErrors.Add(CreateValueRequiredError("ArmorTypeNumber", "Armor Type Number", lngRowNumber))

                            ' IsNumeric guards the CInt conversions in the duplicate search below.
                            Case Not IsNumeric(objImportFile.Item("ArmorTypeNumber"))
                                colArmorTypeErrors.Add(CreateValueNotNumericError("ArmorTypeNumber", "Armor Type Number", CStr(objImportFile.Item("ArmorTypeNumber")), lngRowNumber))

                            ' The description must be present and non-empty, while the code is
                            ' only checked for null and length.
                            Case IsDBNull(objImportFile.Item("ArmorTypeDescription")) OrElse objImportFile.Item("ArmorTypeDescription").ToString = ""
                                colArmorTypeErrors.Add(CreateValueRequiredError("ArmorTypeDescription", "Armor Type Description", lngRowNumber))

                            Case IsDBNull(objImportFile.Item("ArmorTypeCode"))
                                colArmorTypeErrors.Add(CreateValueRequiredError("ArmorTypeCode", "Armor Type Code", lngRowNumber))

                            ' An 11-character code adds a too-long error with the limit 10, while
                            ' a 10-character code passes.
                            Case CStr(objImportFile.Item("ArmorTypeCode")).Length > 10
                                colArmorTypeErrors.Add(CreateValueTooLongError("ArmorTypeCode", "Armor Type Code", CStr(objImportFile.Item("ArmorTypeCode")), 10, lngRowNumber))

                            Case Else
                                '-- Continue and find all the other related IDs to insert into the record.

                                '-- Get the index of the matching TypeNumber
                                intTableIndex = arlArmorTypeNumber.IndexOf(CInt(objImportFile.Item("ArmorTypeNumber")))

                                '-- If the TypeNumber is not found, then look for the TypeCode
                                If intTableIndex = -1 Then
                                    ' The code search runs only when the number is new, so a row
                                    ' whose number and code both exist reports only the duplicate
                                    ' number. With 5 and KEV present, the row 5,abc is a duplicate
                                    ' number, 7,kev is a duplicate code, and 8,new is added.
                                    intTableIndex = arlArmorTypeCode.IndexOf(CStr(objImportFile.Item("ArmorTypeCode")).ToUpper)
                                    If intTableIndex <> -1 Then
                                        ' Passing Nothing for key, before and after appends the
                                        ' error without a key, the same as the other Add calls.
                                        colArmorTypeErrors.Add(CreateDuplicateRecordError("ArmorTypeCode", "Armor Type Code", CStr(objImportFile.Item("ArmorTypeCode")), lngRowNumber), Nothing, Nothing)
                                    End If
                                Else
                                    colArmorTypeErrors.Add(CreateDuplicateRecordError("ArmorTypeNumber", "Armor Type Number", CStr(objImportFile.Item("ArmorTypeNumber")), lngRowNumber), Nothing, Nothing)
                                End If

                                '-- Check all keys to ensure all matching records were found
                                If intTableIndex = -1 Then
                                    '-- Data is clean, add it.
                                    drArmorType = datArmorTypes.NewRow
                                    ' Number, code and description are stored as read from the
                                    ' CSV; only the lookup lists hold the CInt and upper-cased
                                    ' forms.
                                    drArmorType.Item("ArmorTypeNumber") = objImportFile.Item("ArmorTypeNumber")
                                    drArmorType.Item("ArmorTypeCode") = objImportFile.Item("ArmorTypeCode")
                                    drArmorType.Item("ArmorTypeDescription") = objImportFile.Item("ArmorTypeDescription")
                                    drArmorType.Item("ArmorCostP1") = dblArmorTypeCostP1
                                    drArmorType.Item("ArmorCostP2") = dblArmorTypeCostP2
                                    drArmorType.Item("ArmorCostP3") = dblArmorTypeCostP3
                                    drArmorType.Item("ArmorProtectionLevelP1") = dblArmorTypeLevelP1
                                    drArmorType.Item("ArmorProtectionLevelP2") = dblArmorTypeLevelP2
                                    drArmorType.Item("ArmorProtectionLevelP3") = dblArmorTypeLevelP3
                                    datArmorTypes.Rows.Add(drArmorType)
                                    arlArmorTypeNumber.Add(CInt(objImportFile.Item("ArmorTypeNumber")))
                                    ' The code goes into the list upper-cased, matching the form
                                    ' loaded from the table, so kev and KEV in two CSV rows
                                    ' collide.
                                    arlArmorTypeCode.Add(CStr(objImportFile.Item("ArmorTypeCode")).ToUpper)

                                    '-- Update transcript variables.
                                    lngRecordCount = lngRecordCount + 1
                                End If
                        End Select
                    Loop

                    '-- Clean house.
                    .Close()
                End With

                '-- Update the database.
                daArmorTypes.Update(datArmorTypes)
                ' Commit only happens in overwrite mode; in append mode Update has already written
                ' the rows.
                If trnACCESS IsNot Nothing Then
                    trnACCESS.Commit()
                    trnACCESS = Nothing
                End If

                '-- Determine whether or not errors occurred.
                blnErrorsOccurred = (colArmorTypeErrors.Count > 0)

                '-- Write the import log.
                If blnImportLog Then WriteImportErrorsToLog(swOutputFile, colArmorTypeErrors, "Armor Type", lngRecordCount)

            Else
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                lngRecordCount = -1
                blnErrorsOccurred = True
                '-- Open log file - write failure message
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("ARMOR TYPE IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch ex As Exception
            ' In append mode there is no transaction, so any rows Update wrote before a failure
            ' are not undone here.
            If trnACCESS IsNot Nothing Then
                trnACCESS.Rollback()
                trnACCESS = Nothing
            End If
            Call WriteUnhandledError("ImportArmorTypesFromCSV", "modImportTemplates", ex, "")
            lngRecordCount = -1
            blnErrorsOccurred = True
            '-- Open log file - write failure message
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("ARMOR IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            '-- Clean up.
            disconnectFromData(cnACCESS)
            disconnectFromData(cnADO)

            cnACCESS = Nothing
            cmdACCESS = Nothing
            drArmorType = Nothing
            datArmorTypes = Nothing
            cmdArmorTypes = Nothing
            daArmorTypes = Nothing
            cnADO = Nothing
            objImportFile = Nothing
            cmdADO = Nothing

            ' Set in Finally so every path, including Exit Try, returns lngRecordCount: the number
            ' of rows inserted, or -1 after a failure.
            ImportArmorTypesFromCSV = lngRecordCount
        End Try

    End Function

End Module
