' Imports foundation types and emergency nourishment alternatives from CSV template files into two
' tables of the application database. Each function splits the file path into folder and file
' name, makes sure a schema file exists, reads the CSV through the Jet text provider and, unless
' overwriting, loads the keys already in the target table. Each CSV row is validated in a fixed
' order. A rejected row becomes an error object in a Collection, while an accepted row is added to
' a DataTable and its keys are remembered so later repeats are rejected. The DataTable is written
' back through an adapter whose commands come from a command builder, and in overwrite mode one
' transaction covers both the table delete and the inserts. Each function returns the number of
' rows inserted, or -1 on failure, sets blnErrorsOccurred and can write a section to the import
' log.
#Region "Option Statements"

Option Explicit On

#End Region

Imports System.Data.OleDb
Imports System.IO

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the count of CSV rows inserted into tblFoundationType, or -1 when the database, the
    ''' CSV or a later step fails. blnErrorsOccurred comes back True when any row was rejected, even
    ''' if other rows were committed. The log is written only when blnImportLog is True, and
    ''' swOutputFile must then be open for writing.
    ''' </summary>
    Public Function ImportFoundationTypesFromCSV(ByRef strCSVFilePath As String, ByRef blnOverwrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strCSVDirectoryPath As String = ""
        Dim strCSVFileName As String = ""
        Dim odrData As OleDbDataReader = Nothing
        Dim intRecordCount As Integer = 0
        Dim strSQL As String = ""
        Dim oleConnection As OleDbConnection = Nothing
        Dim oleCommand As OleDbCommand = Nothing
        Dim oleBeachConnection As OleDbConnection = Nothing
        Dim oleBeachCommand As OleDbCommand = Nothing
        Dim oleBeachAdapter As OleDbDataAdapter = Nothing
        Dim oleBeachCommandBuilder As OleDbCommandBuilder = Nothing
        Dim dtBeach As DataTable = Nothing
        Dim drBeach As DataRow = Nothing
        Dim trnBeach As OleDbTransaction = Nothing
        ' Parallel lists of key values already in the table or accepted earlier in this run,
        ' filled in step so position i of both lists comes from the same row.
        Dim aryExistingFeatureNumbers As ArrayList = Nothing
        Dim aryExistingFoundationTypeCodes As ArrayList = Nothing
        Dim lngExistingRecordIndex As Integer = 0
        Dim colErrors As Collection = Nothing
        ' Critical erosion amount for the current row, with a blank cell turned into 0 before it
        ' is stored.
        Dim dblFoundationTypeCriticalErosionAmount As Double = 0

        Try
            oleBeachConnection = New OleDbConnection
            oleBeachCommand = New OleDbCommand
            oleBeachAdapter = New OleDbDataAdapter
            oleBeachCommandBuilder = New OleDbCommandBuilder
            colErrors = New Collection

            blnErrorsOccurred = False

            ' Everything below needs the database connection, so a False result skips straight to
            ' the failure branch that returns -1.
            If connectToData(oleBeachConnection, "") Then
                ' Get the name of the directory where the CSV file resides and the file name
                ' They must be separated to build the connection string
                Dim lngPosition As Integer = strCSVFilePath.LastIndexOf("\")
                ' Only a path that does not end in a backslash is split. For example,
                ' C:\Data\ft.csv gives the directory C:\Data and the file name ft.csv.
                If (lngPosition <> strCSVFilePath.Length - 1) Then
                    strCSVDirectoryPath = strCSVFilePath.Substring(0, lngPosition)
                    strCSVFileName = strCSVFilePath.Substring(lngPosition + 1)
                End If

                ' Check if the CSV schema INI file exists, and if it does not, create it and add it to the path
                modImportTemplates.CreateCSVSchemaFile(strCSVDirectoryPath, strCSVFileName, modImportTemplates.ImportType.FoundationTypes)

                ' For the Jet text provider the folder is the data source and each file in it is a
                ' table. HDR=YES makes the first CSV line the column names, which is what lets the
                ' loop read fields by name.
                Dim strConnection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strCSVDirectoryPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                ' Open connection to the CSV file
                oleConnection = New OleDbConnection(strConnection.Trim)
                oleConnection.Open()
                ' A fresh command bound to the database connection, used later only for the
                ' overwrite delete.
                oleBeachCommand = New OleDbCommand
                oleBeachCommand.Connection = oleBeachConnection

                ' Writes the section header before any rows are read, so it appears in the log
                ' even when the import then fails.
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Foundation Types")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If (blnOverwrite = False) Then
                        swOutputFile.WriteLine("Appending to existing Foundation Types")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Foundation Types")
                    End If
                End If

                ' Store existing foundation codes 
                aryExistingFeatureNumbers = New ArrayList
                aryExistingFoundationTypeCodes = New ArrayList
                Dim lngErrorRecordNumber As Integer
                Dim odrExisting As OleDbDataReader
                If (blnOverwrite = False) Then
                    ' These lists are loaded only when appending. When overwriting, the table is
                    ' emptied first and the lists start empty, so only rows repeated within the
                    ' CSV are rejected as duplicates.
                    strSQL = "SELECT DISTINCT ft.FoundationTypeNumber, ft.FoundationTypeCode " _
                        & "FROM tblFoundationType ft " _
                        & "WHERE ft.FoundationTypeNumber IS NOT NULL AND ft.FoundationTypeCode IS NOT NULL;"
                    ' Runs before any transaction exists, so it needs no Transaction assigned.
                    Dim oleCommandExisting As New OleDbCommand(strSQL, oleBeachConnection)
                    odrExisting = oleCommandExisting.ExecuteReader
                    With odrExisting
                        Do While (.Read())
                            ' CInt and CStr match the types later passed to IndexOf.
                            ' ArrayList.IndexOf compares with Equals, so an Integer 3 here matches
                            ' CInt of a CSV value 3, and code matching is case-sensitive.
                            aryExistingFeatureNumbers.Add(CInt(odrExisting.GetValue(0)))
                            aryExistingFoundationTypeCodes.Add(CStr(odrExisting.GetValue(1)))
                        Loop
                        .Close()
                    End With
                End If

                ' Get all records in the CSV file
                strSQL = "SELECT * FROM [" & strCSVFileName & "]"
                oleCommand = New OleDbCommand
                oleCommand.CommandText = strSQL
                oleCommand.Connection = oleConnection

                ' Execute SQL query on the CSV file
                Try
                    ' The reader is opened before anything is deleted. A wrong or malformed file
                    ' then stops the import with the table untouched.
                    odrData = oleCommand.ExecuteReader()
                Catch ex As Exception
                    Dim strMessage As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMessage, MsgBoxStyle.Critical, "Foundation Type Import Aborted")
                    intRecordCount = -1
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("FOUNDATION TYPE IMPORT FAILED")
                        swOutputFile.WriteLine(strMessage)
                    End If
                    ' Exit Function inside the Try still runs the Finally block, which closes both
                    ' connections and returns -1 through intRecordCount.
                    Exit Function
                End Try

                ' If overwrite existing records, delete all recors
                If (blnOverwrite) Then
                    ' This runs only after the CSV reader has opened, so an unreadable file exits
                    ' at the Exit Function above without deleting anything. The delete shares a
                    ' transaction with the adapter Update below, so if a later step throws, the
                    ' existing records are kept.
                    strSQL = "DELETE * FROM tblFoundationType"
                    ' Delete all existing records 
                    oleBeachCommand.Connection = oleBeachConnection
                    ' A transaction is opened only in overwrite mode. In append mode trnBeach
                    ' stays Nothing and the commit below is skipped.
                    trnBeach = oleBeachConnection.BeginTransaction()
                    oleBeachCommand.Transaction = trnBeach
                    oleBeachCommand.CommandText = strSQL
                    oleBeachCommand.ExecuteNonQuery()
                End If

                ' Get all records in the tblFoundationType table to add the new records
                strSQL = "SELECT * FROM tblFoundationType;"
                oleBeachAdapter = New OleDbDataAdapter(strSQL, oleBeachConnection)
                ' While a local transaction is pending on the connection, ADO.NET requires every
                ' command on it to carry that transaction, so the select and the three generated
                ' commands are all given trnBeach. In append mode this assigns Nothing.
                oleBeachAdapter.SelectCommand.Transaction = trnBeach
                dtBeach = New DataTable("tblFoundationType")
                ' After the overwrite delete the table reads back empty inside the transaction. In
                ' append mode it holds the existing rows, which stay Unchanged and are not written
                ' again.
                oleBeachAdapter.Fill(dtBeach)

                ' This will be used to insert new records into the table
                oleBeachCommandBuilder = New OleDbCommandBuilder(oleBeachAdapter)
                oleBeachAdapter.InsertCommand = oleBeachCommandBuilder.GetInsertCommand()
                oleBeachAdapter.DeleteCommand = oleBeachCommandBuilder.GetDeleteCommand()
                oleBeachAdapter.UpdateCommand = oleBeachCommandBuilder.GetUpdateCommand()
                oleBeachAdapter.InsertCommand.Transaction = trnBeach
                oleBeachAdapter.DeleteCommand.Transaction = trnBeach
                oleBeachAdapter.UpdateCommand.Transaction = trnBeach

                intRecordCount = 0
                lngErrorRecordNumber = 0
                With odrData
                    Do While (.Read())
                        lngErrorRecordNumber = intRecordCount + colErrors.Count + 1 + 1 ' Add one for header row, and one for next row

                        ' Select Case True takes the first case that is True. The null test on
                        ' each column therefore comes before any CStr or CInt of that column, and
                        ' a row reports only its first problem.
                        Select Case True
                            Case IsDBNull(odrData("FoundationTypeNumber"))
                                colErrors.Add(CreateValueRequiredError("FoundationTypeNumber", "Foundation Type Number", lngErrorRecordNumber))
                            Case Not IsNumeric(odrData("FoundationTypeNumber"))
                                colErrors.Add(CreateValueNotNumericError("FoundationTypeNumber", "Foundation Type Number", odrData("FoundationTypeNumber"), lngErrorRecordNumber))
                            Case IsDBNull(odrData("FoundationTypeCode"))
                                colErrors.Add(CreateValueRequiredError("FoundationTypeCode", "Foundation Type Code", lngErrorRecordNumber))
                            ' Codes longer than 10 characters are rejected. Reaching this case
                            ' means the code is not null.
                            Case (CStr(odrData("FoundationTypeCode")).Length > 10)
                                colErrors.Add(CreateValueTooLongError("FoundationTypeCode", "Foundation Type Code", odrData("FoundationTypeCode"), 10, lngErrorRecordNumber))
                            Case IsDBNull(odrData("FoundationTypeDescription"))
                                colErrors.Add(CreateValueRequiredError("FoundationTypeDescription", "Foundation Type Description", lngErrorRecordNumber))
                            Case IsDBNull(odrData("ShallowFoundation"))
                                ' A blank ShallowFoundation is reported as not Boolean, with an
                                ' empty string as the offending value.
                                colErrors.Add(CreateValueNotBooleanError("ShallowFoundation", "Shallow Foundation", "", lngErrorRecordNumber))
                            ' The null test in this expression repeats the previous case. Any
                            ' value other than true or false, in any letter case, fails here, so
                            ' yes or 1 are rejected.
                            Case (Not IsDBNull(odrData("ShallowFoundation")) And CStr(odrData("ShallowFoundation")).ToUpper <> "TRUE" And CStr(odrData("ShallowFoundation")).ToUpper <> "FALSE")
                                colErrors.Add(CreateValueNotBooleanError("ShallowFoundation", "Shallow Foundation", odrData("ShallowFoundation"), lngErrorRecordNumber))
                            ' A blank erosion amount is allowed and becomes 0 below. Only a
                            ' non-blank value that is not numeric is rejected.
                            Case (Not IsDBNull(odrData("FoundationTypeCriticalErosionAmount")) And Not IsNumeric(odrData("FoundationTypeCriticalErosionAmount")))
                                colErrors.Add(CreateValueNotNumericError("FoundationTypeCriticalErosionAmount", "Foundation Type Critical Erosion Amount", odrData("FoundationTypeCriticalErosionAmount"), lngErrorRecordNumber))
                            Case Else
                                ' lngExistingRecordIndex doubles as a flag: it ends as -1 only
                                ' when neither the number nor the code is already known. With
                                ' existing numbers {1,2} and codes {SLAB,PILE}, the row 3,PILE
                                ' fails on its code and the row 2,X fails on its number.
                                lngExistingRecordIndex = aryExistingFeatureNumbers.IndexOf(CInt(odrData("FoundationTypeNumber")))
                                If (lngExistingRecordIndex = -1) Then
                                    ' Check for duplicate feature code
                                    lngExistingRecordIndex = aryExistingFoundationTypeCodes.IndexOf(CStr(odrData("FoundationTypeCode")))
                                    ' A found code marks a duplicate. The code test runs only when
                                    ' the number is new, so a row with both a duplicate number and
                                    ' a duplicate code gets just the number error.
                                    If (lngExistingRecordIndex <> -1) Then
                                        colErrors.Add(CreateDuplicateRecordError("FoundationTypeCode", "Foundation Type Code", odrData("FoundationTypeCode"), lngErrorRecordNumber))
                                    End If
                                Else
                                    colErrors.Add(CreateDuplicateRecordError("FoundationTypeNumber", "Foundation Type Number", odrData("FoundationTypeNumber"), lngErrorRecordNumber))
                                End If

                                ' Re-tests the flag, so any duplicate found above leaves the row
                                ' out of the DataTable.
                                If (lngExistingRecordIndex = -1) Then
                                    ' IIf evaluates both branches, but that is harmless here
                                    ' because returning the raw DBNull is never assigned. A blank
                                    ' cell gives 0, and 2.5 gives 2.5.
                                    dblFoundationTypeCriticalErosionAmount = IIf(IsDBNull(odrData("FoundationTypeCriticalErosionAmount")), 0, odrData("FoundationTypeCriticalErosionAmount"))

                                    drBeach = dtBeach.NewRow
                                    drBeach.Item("FoundationTypeNumber") = odrData("FoundationTypeNumber")
                                    drBeach.Item("FoundationTypeCode") = odrData("FoundationTypeCode")
                                    drBeach.Item("FoundationTypeDescription") = odrData("FoundationTypeDescription")
                                    ' Stored as a Boolean that is True only for the text true in
                                    ' any letter case. Validation above guarantees the only other
                                    ' value is false.
                                    drBeach.Item("ShallowFoundation") = CStr(odrData("ShallowFoundation")).ToUpper = "TRUE"
                                    drBeach.Item("FoundationTypeCriticalErosionAmount") = dblFoundationTypeCriticalErosionAmount
                                    dtBeach.Rows.Add(drBeach)
                                    ' Recording the accepted keys makes a later CSV row with the
                                    ' same number or code a duplicate, which also covers overwrite
                                    ' mode where the lists start empty.
                                    aryExistingFeatureNumbers.Add(CInt(odrData("FoundationTypeNumber")))
                                    aryExistingFoundationTypeCodes.Add(CStr(odrData("FoundationTypeCode")))

                                    intRecordCount = intRecordCount + 1
                                End If
                        End Select
                    Loop
                    .Close()
                End With

                ' Update the database with changes (if any)
                oleBeachAdapter.Update(dtBeach)
                If trnBeach IsNot Nothing Then
                    trnBeach.Commit()
                    ' Clearing the reference keeps the Catch block from rolling back a transaction
                    ' that has already been committed.
                    trnBeach = Nothing
                End If

                ' Set errors occurred
                blnErrorsOccurred = (colErrors.Count > 0)

                ' Write log of errors and warnings when data was imported
                If blnImportLog Then
                    ' The helper receives the collected errors and the inserted count, for example
                    ' 12 inserted with 2 errors from a 14-row file.
                    WriteImportErrorsToLog(swOutputFile, colErrors, "Foundation Type", intRecordCount)
                End If
            Else
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                ' -1 tells the caller that nothing was imported, as distinct from 0, which means
                ' the file was read but no row was accepted.
                intRecordCount = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("FOUNDATION TYPE IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If

        Catch ex As Exception
            ' In overwrite mode this restores the deleted rows and discards any inserts. In append
            ' mode no transaction exists, so nothing is rolled back here.
            If trnBeach IsNot Nothing Then
                trnBeach.Rollback()
                trnBeach = Nothing
            End If
            ' Records the exception in the application's error handling under this function and
            ' module name before the failure is also written to the import log.
            WriteUnhandledError("ImportFoundationTypesFromCSV", "modImportTemplates", ex, "")
            intRecordCount = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("FOUNDATION TYPE IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' Runs on every exit, including the Exit Function above, so both the database and CSV
            ' connections are handed back whichever step failed.
            disconnectFromData(oleBeachConnection)
            disconnectFromData(oleConnection)
            oleBeachConnection = Nothing
            oleBeachCommand = Nothing
            drBeach = Nothing
            dtBeach = Nothing
            oleBeachCommandBuilder = Nothing
            oleBeachAdapter = Nothing
            oleConnection = Nothing
            odrData = Nothing
            oleCommand = Nothing
            ' Assigning the function name sets the return value here, in the Finally block, so
            ' every path returns intRecordCount, which is -1 after any failure.
            ImportFoundationTypesFromCSV = intRecordCount
        End Try

    End Function

    ''' <summary>
    ''' Imports rows into tblEmergencyNourishmentAlternative using the same steps as the foundation
    ''' type import. The key is the alternative name alone, compared without regard to letter case.
    ''' It returns the number of rows inserted or -1, and sets blnErrorsOccurred when any row was
    ''' rejected.
    ''' </summary>
    Public Function ImportEmergencyNourishmentAlternativesFromCSV(ByRef strCSVFilePath As String, ByRef blnOverwrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strCSVDirectoryPath As String = ""
        Dim strCSVFileName As String = ""
        Dim odrData As OleDbDataReader = Nothing
        Dim intRecordCount As Integer = 0
        Dim strSQL As String = ""
        Dim oleConnection As OleDbConnection = Nothing
        Dim oleCommand As OleDbCommand = Nothing
        Dim oleBeachConnection As OleDbConnection = Nothing
        Dim oleBeachCommand As OleDbCommand = Nothing
        Dim oleBeachAdapter As OleDbDataAdapter = Nothing
        Dim oleBeachCommandBuilder As OleDbCommandBuilder = Nothing
        Dim dtBeach As DataTable = Nothing
        Dim drBeach As DataRow = Nothing
        Dim trnBeach As OleDbTransaction = Nothing
        ' Names already in the table or accepted earlier in this run, always held in upper case so
        ' IndexOf matches regardless of letter case.
        Dim aryExistingNourishmentItemNames As ArrayList = Nothing
        Dim colErrors As Collection = Nothing

        Try
            oleBeachConnection = New OleDbConnection
            oleBeachCommand = New OleDbCommand
            oleBeachAdapter = New OleDbDataAdapter
            oleBeachCommandBuilder = New OleDbCommandBuilder
            colErrors = New Collection

            blnErrorsOccurred = False

            ' Everything below needs the database connection, so a False result goes to the
            ' failure branch that returns -1.
            If connectToData(oleBeachConnection, "") Then
                ' Get the name of the directory where the CSV file resides and the file name
                ' They must be separated to build the connection string
                Dim lngPosition As Integer = strCSVFilePath.LastIndexOf("\")
                If (lngPosition <> strCSVFilePath.Length - 1) Then
                    strCSVDirectoryPath = strCSVFilePath.Substring(0, lngPosition)
                    strCSVFileName = strCSVFilePath.Substring(lngPosition + 1)
                End If

                ' Check if the CSV schema INI file exists, and if it does not, create it and add it to the path
                modImportTemplates.CreateCSVSchemaFile(strCSVDirectoryPath, strCSVFileName, modImportTemplates.ImportType.NotSpecified)

                ' The folder is the Jet data source, the file is the table and HDR=YES takes the
                ' column names from the first line.
                Dim strConnection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strCSVDirectoryPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                ' Open connection to the CSV file
                oleConnection = New OleDbConnection(strConnection.Trim)
                oleConnection.Open()
                oleBeachCommand = New OleDbCommand
                oleBeachCommand.Connection = oleBeachConnection

                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Emergency Nourishment Alternatives")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If (blnOverwrite = False) Then
                        swOutputFile.WriteLine("Appending to existing Emergency Nourishment Alternatives")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Emergency Nourishment Alternatives")
                    End If
                End If

                ' Store existing items 
                aryExistingNourishmentItemNames = New ArrayList
                Dim lngErrorRecordNumber As Integer
                If (blnOverwrite = False) Then
                    ' UCase in the query and ToUpper on each CSV value put both sides in upper
                    ' case. An existing Beach Fill therefore blocks a CSV row named BEACH FILL.
                    strSQL = "SELECT DISTINCT UCase(ena.EmergencyNourishmentAlternativeName) " _
                        & "FROM tblEmergencyNourishmentAlternative ena " _
                        & "WHERE ena.EmergencyNourishmentAlternativeName IS NOT NULL;"
                    Dim oleCommandExisting As New OleDbCommand(strSQL, oleBeachConnection)
                    Dim odrExisting As OleDbDataReader = oleCommandExisting.ExecuteReader
                    With odrExisting
                        Do While (.Read())
                            aryExistingNourishmentItemNames.Add(CStr(odrExisting.GetValue(0)))
                        Loop
                        .Close()
                    End With
                End If

                ' Get all records in the CSV file
                strSQL = "SELECT * FROM [" & strCSVFileName & "]"
                oleCommand = New OleDbCommand
                oleCommand.CommandText = strSQL
                oleCommand.Connection = oleConnection

                ' Execute SQL query on the CSV file
                Try
                    ' Opening the reader before the overwrite delete means a bad file aborts with
                    ' the table unchanged.
                    odrData = oleCommand.ExecuteReader()
                Catch ex As Exception
                    Dim strMessage As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMessage, MsgBoxStyle.Critical, "Emergency Nourishment Alternative Import Aborted")
                    intRecordCount = -1
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("EMERGENCY NOURISHMENT ALTERNATIVE IMPORT FAILED")
                        swOutputFile.WriteLine(strMessage)
                    End If
                    ' The Finally block still runs, closing the connections and returning -1.
                    Exit Function
                End Try

                ' If overwrite existing records, delete all recors
                If (blnOverwrite) Then
                    ' This runs only after the CSV reader has opened, so an unreadable file exits
                    ' at the Exit Function above without deleting anything. The delete shares a
                    ' transaction with the adapter Update below, so if a later step throws, the
                    ' existing records are kept.
                    strSQL = "DELETE * FROM tblEmergencyNourishmentAlternative"
                    ' Delete all existing records 
                    oleBeachCommand.Connection = oleBeachConnection
                    ' A transaction exists only in overwrite mode. It covers the delete and every
                    ' insert issued by Update below.
                    trnBeach = oleBeachConnection.BeginTransaction()
                    oleBeachCommand.Transaction = trnBeach
                    oleBeachCommand.CommandText = strSQL
                    oleBeachCommand.ExecuteNonQuery()
                End If

                ' Get all records in the tblEmergencyNourishmentAlternative table to add the new records
                strSQL = "SELECT * FROM tblEmergencyNourishmentAlternative;"
                oleBeachAdapter = New OleDbDataAdapter(strSQL, oleBeachConnection)
                ' Commands on a connection with a pending transaction must carry it, so the select
                ' and the generated commands all get trnBeach, which is Nothing in append mode.
                oleBeachAdapter.SelectCommand.Transaction = trnBeach
                dtBeach = New DataTable("tblEmergencyNourishmentAlternative")
                oleBeachAdapter.Fill(dtBeach)

                ' This will be used to insert new records into the table
                oleBeachCommandBuilder = New OleDbCommandBuilder(oleBeachAdapter)
                oleBeachAdapter.InsertCommand = oleBeachCommandBuilder.GetInsertCommand()
                oleBeachAdapter.DeleteCommand = oleBeachCommandBuilder.GetDeleteCommand()
                oleBeachAdapter.UpdateCommand = oleBeachCommandBuilder.GetUpdateCommand()
                oleBeachAdapter.InsertCommand.Transaction = trnBeach
                oleBeachAdapter.DeleteCommand.Transaction = trnBeach
                oleBeachAdapter.UpdateCommand.Transaction = trnBeach

                intRecordCount = 0
                lngErrorRecordNumber = 0
                With odrData
                    Do While (.Read())
                        lngErrorRecordNumber = intRecordCount + colErrors.Count + 1 + 1 ' Add one for header row, and one for next row

                        Select Case True
                            ' The null test comes first because the following cases call CStr and
                            ' ToUpper on the name.
                            Case IsDBNull(odrData("EmergencyNourishmentAlternativeName"))
                                colErrors.Add(CreateValueRequiredError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", lngErrorRecordNumber))
                            ' Names longer than 15 characters are rejected.
                            Case (CStr(odrData("EmergencyNourishmentAlternativeName")).Length > 15)
                                colErrors.Add(CreateValueTooLongError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", odrData("EmergencyNourishmentAlternativeName"), 15, lngErrorRecordNumber))
                            ' A blank mobilization cost passes validation. Only a non-blank,
                            ' non-numeric value is rejected.
                            Case (Not IsDBNull(odrData("EmergencyNourishmentAlternativeMobilizationCost")) And Not IsNumeric(odrData("EmergencyNourishmentAlternativeMobilizationCost")))
                                colErrors.Add(CreateValueNotNumericError("EmergencyNourishmentAlternativeMobilizationCost", "Emergency Nourishment Alternative Mobilization Cost", odrData("EmergencyNourishmentAlternativeMobilizationCost"), lngErrorRecordNumber))
                            ' Insertion is itself a case, taken only when the name is valid and
                            ' not yet known. Any other valid row falls to Case Else as a
                            ' duplicate.
                            Case (aryExistingNourishmentItemNames.IndexOf(CStr(odrData("EmergencyNourishmentAlternativeName")).ToUpper) = -1)
                                drBeach = dtBeach.NewRow
                                drBeach.Item("EmergencyNourishmentAlternativeName") = odrData("EmergencyNourishmentAlternativeName")
                                ' The description is not validated and is copied exactly as read,
                                ' so a blank cell is stored as null.
                                drBeach.Item("EmergencyNourishmentAlternativeDescription") = odrData("EmergencyNourishmentAlternativeDescription")
                                ' The cost is copied as read, so a blank cell stays null rather
                                ' than becoming 0 as a blank erosion amount does in the foundation
                                ' import.
                                drBeach.Item("EmergencyNourishmentAlternativeMobilizationCost") = odrData("EmergencyNourishmentAlternativeMobilizationCost")
                                dtBeach.Rows.Add(drBeach)
                                ' Storing the upper-case name rejects later CSV rows that differ
                                ' only in letter case.
                                aryExistingNourishmentItemNames.Add(CStr(odrData("EmergencyNourishmentAlternativeName")).ToUpper)
                                intRecordCount = intRecordCount + 1
                            Case Else
                                ' The item already exists since it is in the array list
                                colErrors.Add(CreateDuplicateRecordError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", odrData("EmergencyNourishmentAlternativeName"), lngErrorRecordNumber))
                        End Select
                    Loop
                    .Close()
                End With

                ' Update the database with changes (if any)
                oleBeachAdapter.Update(dtBeach)
                If trnBeach IsNot Nothing Then
                    trnBeach.Commit()
                    ' Clearing the reference prevents a rollback attempt after a successful
                    ' commit.
                    trnBeach = Nothing
                End If

                ' Set errors occurred
                blnErrorsOccurred = (colErrors.Count > 0)

                ' Write log of errors and warnings when data was imported
                If blnImportLog Then
                    WriteImportErrorsToLog(swOutputFile, colErrors, "Emergency Nourishment Alternative", intRecordCount)
                End If
            Else
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                intRecordCount = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("EMERGENCY NOURISHMENT IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If

        Catch ex As Exception
            If trnBeach IsNot Nothing Then
                ' Undoes the overwrite delete and any inserts, leaving the table as it was before
                ' the import.
                trnBeach.Rollback()
                trnBeach = Nothing
            End If
            WriteUnhandledError("ImportEmergencyNourishmentAlternativesFromCSV", "modImportTemplates", ex, "")
            intRecordCount = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("EMERGENCY NOURISHMENT IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' Runs on every exit path, so both connections are handed to disconnectFromData even
            ' after an early failure.
            disconnectFromData(oleBeachConnection)
            disconnectFromData(oleConnection)
            oleBeachConnection = Nothing
            oleBeachCommand = Nothing
            drBeach = Nothing
            dtBeach = Nothing
            oleBeachCommandBuilder = Nothing
            oleBeachAdapter = Nothing
            oleConnection = Nothing
            odrData = Nothing
            oleCommand = Nothing
            ' The function name assignment in Finally makes every path return intRecordCount,
            ' which is -1 after any failure.
            ImportEmergencyNourishmentAlternativesFromCSV = intRecordCount
        End Try

    End Function

End Module
