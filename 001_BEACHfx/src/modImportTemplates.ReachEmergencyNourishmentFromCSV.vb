' Imports emergency nourishment alternative rows for reaches from a CSV file into
' tblReachEmergencyNourishmentAlternative and returns the number of rows added, or -1 when the
' import fails. The CSV is read through the Jet text provider. Reach and alternative lookups are
' loaded from the database into parallel lists. Each CSV row is validated, its reach number and
' alternative name are resolved to IDs, and the row is staged in a DataTable that one adapter
' Update writes back. In overwrite mode the old rows are deleted inside a transaction shared by
' that Update, committed after it and rolled back by the outer Catch. Row-level problems are
' collected as messages, logged at the end and reported through the ByRef error flag.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Module modImportTemplates

    ''' <summary>
    ''' swOutputFile is written only when blnImportLog is True. blnErrorsOccurred is an output: it
    ''' is reset to False, then set from the collected messages or set to True on any failure path.
    ''' </summary>
    Public Function ImportReachEmergencyNourishmentAlternativesFromCSV(ByRef strCSVFilePath As String, _
                                                                    ByRef blnOverwrite As Boolean, _
                                                                    ByRef blnImportLog As Boolean, _
                                                                    ByRef swOutputFile As System.IO.StreamWriter, _
                                                                    ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strDirectoryPath As String = ""
        Dim strFileName As String = ""
        Dim oleCSVReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim intRecordsImported As Integer = 0
        Dim strSQL As String = ""

        Dim oleCSVConnection As OleDbConnection = Nothing
        Dim oleCSVCommand As OleDbCommand = Nothing
        Dim oleADOConnect As OleDbConnection = Nothing
        Dim oleADOCommand As OleDbCommand = Nothing
        Dim oleADOAdapter As OleDbDataAdapter = Nothing
        Dim oleADOCommandBuilder As OleDbCommandBuilder = Nothing
        Dim tblDataTable As DataTable = Nothing
        Dim drDataRow As DataRow = Nothing

        Dim intArrayLocation As Integer = 0
        Dim colErrorMessages As Collection = Nothing
        Dim arrAlternativeNames As ArrayList = Nothing
        Dim arrAlternativeIDs As ArrayList = Nothing
        Dim arrReachNumbers As ArrayList = Nothing
        Dim arrReachIDs As ArrayList = Nothing
        Dim oleADOTransaction As OleDbTransaction = Nothing

        Try
            oleADOConnect = New System.Data.OleDb.OleDbConnection
            oleADOCommand = New System.Data.OleDb.OleDbCommand
            oleADOAdapter = New System.Data.OleDb.OleDbDataAdapter
            oleADOCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder
            colErrorMessages = New Collection
            blnErrorsOccurred = False

            ' The import runs only when connectToData returns True. Otherwise the Else branch
            ' shows a message, logs the failure and the function returns -1.
            If connectToData(oleADOConnect, "") Then
                'parse directory path and file name
                Dim intCount As Integer = strCSVFilePath.LastIndexOf("\")
                ' Example: "C:\data\reach.csv" gives the directory "C:\data" and the file name
                ' "reach.csv". A path ending in a backslash leaves both empty strings.
                If Not intCount = strCSVFilePath.Length - 1 Then
                    strDirectoryPath = strCSVFilePath.Substring(0, intCount)
                    strFileName = strCSVFilePath.Substring(intCount + 1)
                End If

                CreateCSVSchemaFile(strDirectoryPath, strFileName, ImportType.NotSpecified)

                'set up CSV connection and command
                Dim strFileConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDirectoryPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                ' The Jet text provider treats the directory as the database and each file in it
                ' as a table. HDR=YES makes the first CSV line supply the column names that the
                ' reader is indexed by below, such as "ReachNumber".
                oleCSVConnection = New OleDb.OleDbConnection(strFileConnectionString.Trim())
                With oleCSVConnection
                    .Open()
                End With
                ' This command stays bound to the database connection. It is used later only for
                ' the overwrite delete.
                oleADOCommand = New System.Data.OleDb.OleDbCommand
                oleADOCommand.Connection = oleADOConnect

                'write common info to log file
                If blnImportLog Then

                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Emergency Nourishment Alternatives For All Reaches")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()


                    swOutputFile.WriteLine()
                    ' The log only records which mode was chosen; the actual delete happens after
                    ' the CSV has been opened successfully.
                    If Not blnOverwrite Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Appending to existing Emergency Nourishment Alternatives For All Reaches")
                    Else
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Overwriting existing Emergency Nourishment Alternatives For All Reaches")
                    End If
                End If

                'gather data from lookup tables
                arrAlternativeNames = New ArrayList
                arrAlternativeIDs = New ArrayList
                arrReachNumbers = New ArrayList
                arrReachIDs = New ArrayList

                ' The two lists are filled in step, so index i in arrReachNumbers and index i in
                ' arrReachIDs describe the same reach. The lookup at the reach-number match
                ' depends on this pairing.
                strSQL = "SELECT r.ReachID, r.ReachNumber FROM tblReach r;"
                Dim oleADOComm As New OleDb.OleDbCommand(strSQL, oleADOConnect)
                Dim oleADOReader As OleDb.OleDbDataReader = oleADOComm.ExecuteReader()

                With oleADOReader
                    While .Read
                        arrReachIDs.Add(oleADOReader.GetInt32(0))
                        arrReachNumbers.Add(oleADOReader.GetInt32(1))
                    End While
                    .Close()
                End With

                ' Names are upper-cased in SQL so that matching against the upper-cased CSV value
                ' is case-insensitive. Null names are excluded, so GetString never meets DBNull.
                ' IDs and names again share list positions.
                strSQL = "SELECT ena.EmergencyNourishmentAlternativeID, UCase(ena.EmergencyNourishmentAlternativeName)  FROM tblEmergencyNourishmentAlternative ena WHERE ena.EmergencyNourishmentAlternativeName IS NOT NULL;"
                oleADOComm.CommandText = strSQL
                oleADOReader = oleADOComm.ExecuteReader
                With oleADOReader
                    While .Read
                        arrAlternativeIDs.Add(oleADOReader.GetInt32(0))
                        arrAlternativeNames.Add(oleADOReader.GetString(1))

                    End While
                End With
                ' The reader is closed before the connection runs any further command, because an
                ' open DataReader occupies its connection.
                oleADOReader.Close()

                'open CSV file and define command to pull info from
                strSQL = "select * from [" & strFileName & "]"
                ' The file name, in brackets, acts as the table name on the text connection.
                oleCSVCommand = New System.Data.OleDb.OleDbCommand
                With oleCSVCommand
                    .CommandText = strSQL
                    .Connection = oleCSVConnection
                End With


                Try
                    ' If the file cannot be read as a table, the function exits before any delete
                    ' runs, so overwrite mode leaves the database untouched. The Finally block
                    ' still disconnects and returns -1.
                    oleCSVReader = oleCSVCommand.ExecuteReader
                Catch ex As Exception
                    Dim strMsg As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    VB.MsgBox(strMsg, MsgBoxStyle.Critical, "Reach Emergency Nourishment Alternative Import Aborted")
                    intRecordsImported = -1
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("IMPORT OF EMERGENCY NOURISHMENT ALTERNATIVES FOR ALL REACHES FAILED")
                        swOutputFile.WriteLine(strMsg)
                    End If
                    Exit Function
                End Try

                'if desired, clear out the existing data with delete query
                If blnOverwrite Then
                    ' This delete runs directly against the database, not through the DataTable.
                    ' It runs before any CSV row has been checked, inside a transaction that is
                    ' committed only after the Update succeeds.
                    oleADOTransaction = oleADOConnect.BeginTransaction()
                    ' "DELETE * FROM" is the Jet/Access form of an unconditional delete.
                    strSQL = "DELETE * FROM tblReachEmergencyNourishmentAlternative"
                    oleADOCommand.Connection = oleADOConnect
                    oleADOCommand.CommandText = strSQL
                    ' Once the connection has a pending transaction, OleDb rejects commands on it
                    ' whose Transaction is not set. This also holds for the adapter's select,
                    ' insert, update and delete commands below.
                    oleADOCommand.Transaction = oleADOTransaction
                    oleADOCommand.ExecuteNonQuery()
                End If

                'define the data table
                strSQL = "SELECT * FROM tblReachEmergencyNourishmentAlternative;"
                oleADOAdapter = New OleDb.OleDbDataAdapter(strSQL, oleADOConnect)
                ' In append mode oleADOTransaction is Nothing, and the commands run without a
                ' transaction.
                oleADOAdapter.SelectCommand.Transaction = oleADOTransaction
                tblDataTable = New DataTable("tblReachEmergencyNourishmentAlternative")
                ' After an overwrite delete in the same transaction, Fill returns no rows. In
                ' append mode it loads the existing rows, which are never modified, so Update only
                ' inserts the rows added below.
                oleADOAdapter.Fill(tblDataTable)

                'set up command builder
                oleADOCommandBuilder = New OleDb.OleDbCommandBuilder(oleADOAdapter)
                ' The builder derives these commands from the adapter's SELECT on the single
                ' table. Each generated command then receives the same transaction.
                oleADOAdapter.InsertCommand = oleADOCommandBuilder.GetInsertCommand
                oleADOAdapter.DeleteCommand = oleADOCommandBuilder.GetDeleteCommand
                oleADOAdapter.UpdateCommand = oleADOCommandBuilder.GetUpdateCommand
                oleADOAdapter.InsertCommand.Transaction = oleADOTransaction
                oleADOAdapter.DeleteCommand.Transaction = oleADOTransaction
                oleADOAdapter.UpdateCommand.Transaction = oleADOTransaction

                intRecordsImported = 0
                Dim intReachID As Integer = 0
                ' The count starts at 1 for the header line, so error messages give the row's line
                ' position in the file.
                Dim intCSVRecordNumber As Integer = 1

                With oleCSVReader
                    While .Read

                        ' The row number counts both the header line and every data row read so
                        ' far, including the current row.
                        ' For example, the fifth data row below the header is reported as 6.
                        intCSVRecordNumber = intCSVRecordNumber + 1

                        ' The checks form one ElseIf chain, so only the first failing check is
                        ' reported for a row, and the row is skipped. Later columns are not
                        ' examined. Example: an empty ReachNumber cell is DBNull and not numeric,
                        ' giving the "required" error. A value of "abc" gives the "not numeric"
                        ' error. The optional numeric columns pass when empty (DBNull) and fail
                        ' only on non-numeric text.
                        If IsDBNull(oleCSVReader("ReachNumber")) And Not IsNumeric(oleCSVReader("ReachNumber")) = True Then
                            'reach number is required
                            colErrorMessages.Add(CreateValueRequiredError("ReachNumber", "Reach Number", intCSVRecordNumber))
                        ElseIf Not IsNumeric(oleCSVReader("ReachNumber")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("ReachNumber", "Reach Number", oleCSVReader("ReachNumber"), intCSVRecordNumber))
                        ElseIf IsDBNull(oleCSVReader("ReachDescription")) Then
                            'reach name is required
                            colErrorMessages.Add(CreateValueRequiredError("ReachDescription", "Reach Description", intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("UnitPlacementCost")) And Not IsNumeric(oleCSVReader("UnitPlacementCost")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("UnitPlacementCost", "Unit Placement Cost", oleCSVReader("UnitPlacementCost"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("BorrowToPlacementRatio")) And Not IsNumeric(oleCSVReader("BorrowToPlacementRatio")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("BorrowToPlacementRatio", "Borrow To Placement Ratio", oleCSVReader("BorrowToPlacementRatio"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("ProductionRate")) And Not IsNumeric(oleCSVReader("ProductionRate")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("ProductionRate", "Production Rate", oleCSVReader("ProductionRate"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("DuneHeightEmergencyNourishmentTrigger")) And Not IsNumeric(oleCSVReader("DuneHeightEmergencyNourishmentTrigger")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("DuneHeightEmergencyNourishmentTrigger", "Dune Height Emergency Nourishment Trigger", oleCSVReader("DuneHeightEmergencyNourishmentTrigger"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("DuneWidthEmergencyNourishmentTrigger")) And Not IsNumeric(oleCSVReader("DuneWidthEmergencyNourishmentTrigger")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("DuneWidthEmergencyNourishmentTrigger", "Dune Width Emergency Nourishment Trigger", oleCSVReader("DuneWidthEmergencyNourishmentTrigger"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("BermWidthEmergencyNourishmentTrigger")) And Not IsNumeric(oleCSVReader("BermWidthEmergencyNourishmentTrigger")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("BermWidthEmergencyNourishmentTrigger", "Berm Width Emergency Nourishment Trigger", oleCSVReader("BermWidthEmergencyNourishmentTrigger"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("EmergencyTemplateDuneHeight")) And Not IsNumeric(oleCSVReader("EmergencyTemplateDuneHeight")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("EmergencyTemplateDuneHeight", "Emergency Template Dune Height", oleCSVReader("EmergencyTemplateDuneHeight"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("EmergencyTemplateDuneWidth")) And Not IsNumeric(oleCSVReader("EmergencyTemplateDuneWidth")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("EmergencyTemplateDuneWidth", "Emergency Template Dune Width", oleCSVReader("EmergencyTemplateDuneWidth"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("EmergencyTemplateBermWidth")) And Not IsNumeric(oleCSVReader("EmergencyTemplateBermWidth")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("EmergencyTemplateBermWidth", "Emergency Template Berm Width", oleCSVReader("EmergencyTemplateBermWidth"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("ReachEmergencyMobilizationCost")) And Not IsNumeric(oleCSVReader("ReachEmergencyMobilizationCost")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("ReachEmergencyMobilizationCost", "Reach Emergency Mobilization Cost", oleCSVReader("ReachEmergencyMobilizationCost"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("ReachEmergencyMobilizationTime")) And Not IsNumeric(oleCSVReader("ReachEmergencyMobilizationTime")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("ReachEmergencyMobilizationTime", "Reach Emergency Mobilization Time", oleCSVReader("ReachEmergencyMobilizationTime"), intCSVRecordNumber))
                        ElseIf Not IsDBNull(oleCSVReader("PriorityOrder")) And Not IsNumeric(oleCSVReader("PriorityOrder")) = True Then
                            colErrorMessages.Add(CreateValueNotNumericError("PriorityOrder", "Priority Order", oleCSVReader("PriorityOrder"), intCSVRecordNumber))
                        Else

                            'check for existing corresponding parent records
                            intArrayLocation = -1
                            ' CInt rounds a fractional value before the lookup, for example 12.6
                            ' becomes 13. ArrayList.IndexOf matches by Equals on boxed Int32
                            ' values and returns -1 when no reach has that number.
                            intArrayLocation = arrReachNumbers.IndexOf(CInt(oleCSVReader("ReachNumber")))

                            If Not intArrayLocation = -1 Then
                                ' The matching position in the parallel ID list gives the database
                                ' ReachID for that reach number.
                                intReachID = arrReachIDs(intArrayLocation)

                                'create new data row
                                drDataRow = tblDataTable.NewRow()

                                'check for existing alternative name
                                If Not IsDBNull(oleCSVReader("EmergencyNourishmentAlternativeName")) Then
                                    ' The CSV name is upper-cased to match the upper-cased lookup
                                    ' list. On no match, the next step looks for an alternative
                                    ' literally named "NULL".
                                    intArrayLocation = arrAlternativeNames.IndexOf(CStr(oleCSVReader("EmergencyNourishmentAlternativeName")).ToUpper())
                                    If intArrayLocation = -1 Then

                                        ' An unknown alternative name falls back to an alternative
                                        ' actually named NULL, if the table has one. In either
                                        ' case an error is logged; without one the row is not added.
                                        intArrayLocation = arrAlternativeNames.IndexOf("NULL")
                                        If intArrayLocation = -1 Then
                                            ' No fallback alternative exists, so
                                            ' EmergencyNourishmentAlternativeID stays unset and the row is not added.
                                            colErrorMessages.Add(CreateParentRecordNotFoundError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", oleCSVReader("EmergencyNourishmentAlternativeName"), intCSVRecordNumber))
                                        Else
                                            colErrorMessages.Add(CreateAlternativeValueInsertedError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", oleCSVReader("EmergencyNourishmentAlternativeName"), "NULL", intCSVRecordNumber))
                                            ' The row keeps the fallback alternative's ID, and the
                                            ' substitution is still recorded as a message, so
                                            ' blnErrorsOccurred becomes True.
                                            drDataRow("EmergencyNourishmentAlternativeID") = arrAlternativeIDs(intArrayLocation)
                                        End If
                                    Else
                                        drDataRow("EmergencyNourishmentAlternativeID") = arrAlternativeIDs(intArrayLocation)
                                    End If
                                Else
                                    intArrayLocation = arrAlternativeNames.IndexOf("NULL")
                                    If intArrayLocation = -1 Then
                                        ' A blank alternative name with no "NULL" alternative is
                                        ' logged with an empty value. The ID stays DBNull, so the
                                        ' row is dropped at the add step below.
                                        colErrorMessages.Add(CreateParentRecordNotFoundError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", "", intCSVRecordNumber))
                                    Else
                                        colErrorMessages.Add(CreateAlternativeValueInsertedError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", "", "NULL", intCSVRecordNumber))
                                        drDataRow("EmergencyNourishmentAlternativeID") = arrAlternativeIDs(intArrayLocation)
                                    End If
                                End If

                                'we have the corresponding parent ID, so write the record.
                                drDataRow("ReachID") = intReachID
                                ' Values are copied as read, so empty optional cells are stored as
                                ' DBNull. ReachDescription is required by validation but is not
                                ' copied into the row.
                                drDataRow("UnitPlacementCost") = oleCSVReader("UnitPlacementCost")
                                drDataRow("BorrowToPlacementRatio") = oleCSVReader("BorrowToPlacementRatio")
                                drDataRow("ProductionRate") = oleCSVReader("ProductionRate")
                                drDataRow("DuneHeightEmergencyNourishmentTrigger") = oleCSVReader("DuneHeightEmergencyNourishmentTrigger")
                                drDataRow("DuneWidthEmergencyNourishmentTrigger") = oleCSVReader("DuneWidthEmergencyNourishmentTrigger")
                                drDataRow("BermWidthEmergencyNourishmentTrigger") = oleCSVReader("BermWidthEmergencyNourishmentTrigger")
                                drDataRow("EmergencyTemplateDuneHeight") = oleCSVReader("EmergencyTemplateDuneHeight")
                                drDataRow("EmergencyTemplateDuneWidth") = oleCSVReader("EmergencyTemplateDuneWidth")
                                drDataRow("EmergencyTemplateBermWidth") = oleCSVReader("EmergencyTemplateBermWidth")
                                drDataRow("ReachEmergencyMobilizationCost") = oleCSVReader("ReachEmergencyMobilizationCost")
                                drDataRow("ReachEmergencyMobilizationTime") = oleCSVReader("ReachEmergencyMobilizationTime")
                                drDataRow("PriorityOrder") = oleCSVReader("PriorityOrder")

                                'add the row and increment the number of records imported
                                If Not IsDBNull(drDataRow("EmergencyNourishmentAlternativeID")) Then
                                    ' A new row's EmergencyNourishmentAlternativeID stays DBNull
                                    ' unless one of the branches above set it. Only rows with a
                                    ' resolved ID are added and counted. Example: 5 valid rows
                                    ' with 1 unknown name and no "NULL" alternative give a count
                                    ' of 4.
                                    tblDataTable.Rows.Add(drDataRow)
                                    intRecordsImported = intRecordsImported + 1
                                End If
                            Else
                                'parent record isn't present yet, create error message
                                colErrorMessages.Add(CreateParentRecordNotFoundError("ReachNumber", "Reach Number", oleCSVReader("ReachNumber"), intCSVRecordNumber))
                            End If

                        End If

                    End While
                    ' The CSV reader is closed before the database update. The text connection
                    ' itself is closed in Finally.
                    .Close()
                End With

                'update the database
                oleADOAdapter.Update(tblDataTable)
                ' A transaction exists only in overwrite mode. Committing it here makes the delete
                ' and all inserts permanent together.
                If oleADOTransaction IsNot Nothing Then
                    oleADOTransaction.Commit()
                    ' Clearing the reference keeps the outer Catch from attempting a rollback on
                    ' an already committed transaction, if logging below throws.
                    oleADOTransaction = Nothing
                End If

                'log results
                blnErrorsOccurred = colErrorMessages.Count() > 0

                ' WriteImportErrorsToLog receives every collected message and the number of rows
                ' actually added.
                If blnImportLog Then
                    WriteImportErrorsToLog(swOutputFile, colErrorMessages, "Emergency Nourishment Alternatives For All Reaches", intRecordsImported)

                End If

            Else
                ' This path never opens the CSV or touches any table.
                VB.MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                intRecordsImported = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("IMPORT OF EMERGENCY NOURISHMENT ALTERNATIVES FOR ALL REACHES FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch ex As Exception
            ' The rollback undoes the overwrite delete and any rows already inserted, so a failed
            ' overwrite leaves the table as it was. A failure of the rollback itself is swallowed,
            ' so that error reporting below still runs.
            If oleADOTransaction IsNot Nothing Then
                Try
                    oleADOTransaction.Rollback()
                Catch
                End Try
            End If
            ' This records the unexpected exception under this function and module name. The
            ' failure is then also written to the import log if one is kept.
            WriteUnhandledError("ImportReachEmergencyNourishmentAlternativesFromCSV", "modImportTemplates", ex, "")
            intRecordsImported = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("IMPORT OF EMERGENCY NOURISHMENT ALTERNATIVES FOR ALL REACHES FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message())
            End If
        Finally
            ' Both connections are closed on every path, including the early Exit Function after
            ' the CSV read failure.
            disconnectFromData(oleADOConnect)
            disconnectFromData(oleCSVConnection)
            oleADOConnect = Nothing
            oleADOCommand = Nothing
            drDataRow = Nothing
            tblDataTable = Nothing
            oleADOCommandBuilder = Nothing
            oleADOAdapter = Nothing
            oleCSVConnection = Nothing
            oleCSVReader = Nothing
            oleCSVCommand = Nothing
            ' The return value is assigned in Finally, so every exit path returns the current
            ' count: -1 after any failure, otherwise the number of rows added.
            ImportReachEmergencyNourishmentAlternativesFromCSV = intRecordsImported
        End Try
    End Function

End Module
