' Imports scenario rows from a CSV file into tblScenario, reading the file as a table through the
' Jet text driver and writing through a DataAdapter on the main database connection. It first
' loads planned and emergency nourishment alternative names with their IDs, and, when appending,
' the scenario names already stored, so each CSV row can be checked and its names turned into IDs.
' Each row either becomes a new DataRow or adds exactly one error to a collection. One Update then
' writes every new row; in overwrite mode the delete and the inserts share a transaction. The
' result is the number of rows imported, or -1 when the whole import fails, and errors are written
' to an optional log.
Imports System.Data.OleDb
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Module modImportTemplates

#Region "Scenario"

''' <summary>
''' Returns the count of rows added to tblScenario, or -1 if the connection, the CSV read or any
''' later step fails. blnErrorsOccurred is an output: True if any row was rejected or the import
''' failed. swOutputFile is written only when blnImportLog is True, so it must then be an open
''' writer.
''' </summary>
Public Function ImportScenariosFromCSV(ByRef strCSVFilePath As String, _
                                       ByRef blnOverwrite As Boolean, _
                                       ByRef blnImportLog As Boolean, _
                                       ByRef swOutputFile As StreamWriter, _
                                       ByRef blnErrorsOccurred As Boolean) _
                                       As Integer

    Dim strDirectory As String = ""
    Dim strJetInputFileName As String = ""
    Dim rdrJetDataReader As OleDbDataReader = Nothing
    Dim intNumRecordsImported As Integer = 0
    Dim strSQL As String = ""
    Dim cnNewConnection As OleDbConnection = Nothing
    Dim cmdNewCommand As OleDbCommand = Nothing
    Dim cnJetConnection As OleDbConnection = Nothing
    Dim cmdJetCommand As OleDbCommand = Nothing
    Dim daScenarioDataAdapter As OleDbDataAdapter = Nothing
    Dim trnJetTransaction As OleDbTransaction = Nothing
    Dim cmbScenarioCommandBuilder As OleDbCommandBuilder = Nothing
    Dim dtScenario As DataTable = Nothing
    Dim drScenarioNew As DataRow = Nothing
    ' The ID and name lists are filled in step, so a name found at index i in a name list has its
    ' ID at index i in the matching ID list.
    Dim aryPlannedNourishmentAlternativeIDs As ArrayList = Nothing
    Dim aryEmergencyNourishmentAlternativeIDs As ArrayList = Nothing
    Dim aryPlannedNourishmentAlternativeNames As ArrayList = Nothing
    Dim aryEmergencyNourishmentAlternativeNames As ArrayList = Nothing
    Dim aryImportedScenarioNames As ArrayList = Nothing
    ' These hold list positions, not database IDs; -1 means the CSV name was not found.
    Dim intEmergencyNAID As Integer = 0
    Dim intPlannedNAID As Integer = 0
    Dim colErrorOutput As Collection = Nothing
    ' Line number in the CSV of the row being checked, header included, passed to each error.
    Dim intRecordCount As Integer

    Try
        cnJetConnection = New OleDbConnection
        cmdJetCommand = New OleDbCommand
        daScenarioDataAdapter = New OleDbDataAdapter
        cmbScenarioCommandBuilder = New OleDbCommandBuilder
        colErrorOutput = New Collection
        ' Reset first so a caller reusing the variable doesn't see a stale True.
        blnErrorsOccurred = False

        ' Everything below needs cnJetConnection open; on failure the Else branch returns -1
        ' without reading the file.
        If connectToData(cnJetConnection, "") Then
            Dim intPos As Integer
            ' The text driver takes the folder as its data source and the file name as the table,
            ' so the path is split at its last backslash.
            intPos = strCSVFilePath.LastIndexOf("\")
            If intPos <> strCSVFilePath.Length - 1 Then
                strDirectory = strCSVFilePath.Substring(0, intPos)
                strJetInputFileName = strCSVFilePath.Substring(intPos + 1)
            End If

            ' Runs before the text connection opens, with the same folder and file name that
            ' connection and the SELECT below use.
            CreateCSVSchemaFile(strDirectory, strJetInputFileName, ImportType.NotSpecified)
            ' HDR=YES makes the first CSV line the column names, which is why row fields are read
            ' by name and why record numbers add one for the header.
            Dim strConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDirectory & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
            cnNewConnection = New OleDbConnection(strConnectionString.Trim)
            cnNewConnection.Open()
            cmdJetCommand = New OleDbCommand
            cmdJetCommand.Connection = cnJetConnection

            ' The log header records which mode ran, so errors below can be read against it.
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine("Import Scenarios")
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine()
                swOutputFile.WriteLine()
                If blnOverwrite = False Then
                    swOutputFile.WriteLine("Appending to existing Scenarios")
                Else
                    swOutputFile.WriteLine("Overwriting existing Scenarios")
                End If
            End If

            strSQL = "SELECT DISTINCT pna.PlannedNourishmentAlternativeID, pna.PlannedNourishmentAlternativeName " & _
                    "FROM tblPlannedNourishmentAlternative pna;"
            ' Each reader is closed before the next ExecuteReader, which lets this one command and
            ' connection be reused for all the lookup queries.
            Dim cmdSelect As New OleDbCommand(strSQL, cnJetConnection)
            Dim rdrSelectReader As OleDbDataReader = cmdSelect.ExecuteReader()
            aryPlannedNourishmentAlternativeIDs = New ArrayList
            aryPlannedNourishmentAlternativeNames = New ArrayList
            With rdrSelectReader
                Do While .Read
                    ' GetInt32 and GetString need the ID column to be a 32-bit integer and the
                    ' name column text.
                    aryPlannedNourishmentAlternativeIDs.Add(rdrSelectReader.GetInt32(0))
                    aryPlannedNourishmentAlternativeNames.Add(rdrSelectReader.GetString(1))
                Loop
                .Close()
            End With

            strSQL = "SELECT DISTINCT ena.EmergencyNourishmentAlternativeID, ena.EmergencyNourishmentAlternativeName " & _
                    "FROM tblEmergencyNourishmentAlternative ena;"

            cmdSelect.CommandText = strSQL
            cmdSelect.Connection = cnJetConnection

            rdrSelectReader = cmdSelect.ExecuteReader()
            aryEmergencyNourishmentAlternativeIDs = New ArrayList
            aryEmergencyNourishmentAlternativeNames = New ArrayList
            With rdrSelectReader
                Do While .Read
                    aryEmergencyNourishmentAlternativeIDs.Add(rdrSelectReader.GetInt32(0))
                    aryEmergencyNourishmentAlternativeNames.Add(rdrSelectReader.GetString(1))
                Loop
                .Close()
            End With

            aryImportedScenarioNames = New ArrayList
            ' When overwriting, the list starts empty because every stored scenario is deleted, so
            ' only names repeated inside the CSV count as duplicates.
            If Not blnOverwrite Then
                'Populate List so we do not have duplicates.
                strSQL = "SELECT DISTINCT s.ScenarioName " & _
                            "FROM tblScenario s " & _
                            "WHERE s.ScenarioName IS NOT NULL;"

                cmdSelect.CommandText = strSQL
                cmdSelect.Connection = cnJetConnection

                rdrSelectReader = cmdSelect.ExecuteReader()
                With rdrSelectReader
                    Do While .Read
                        aryImportedScenarioNames.Add(rdrSelectReader.GetString(0))
                    Loop
                    .Close()
                End With
            End If

            ' Brackets let the file name, with its dot and any spaces, stand as a table name.
            strSQL = "SELECT * FROM [" & strJetInputFileName & "]"

            cmdNewCommand = New OleDbCommand
            cmdNewCommand.CommandText = strSQL
            cmdNewCommand.Connection = cnNewConnection
            Try
                ' A missing file or one the driver can't read fails here; Exit Function below
                ' still runs Finally, which closes both connections and returns -1.
                rdrJetDataReader = cmdNewCommand.ExecuteReader
            Catch ex As Exception
                Dim strMsg As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                MsgBox(strMsg, MsgBoxStyle.Critical, "Scenario Import Aborted")
                intNumRecordsImported = -1
                blnErrorsOccurred = True

                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("SCENARIO IMPORT FAILED")
                    swOutputFile.WriteLine(strMsg)
                End If

                Exit Function
            End Try

            ' The delete comes only after the CSV reader opened, so a wrong or unreadable file
            ' aborts before existing scenarios are touched. The delete and the Update below run in
            ' one transaction, so if a later step throws, it is rolled back and the existing
            ' scenarios stay. If no row passes validation, tblScenario is left empty.
            If blnOverwrite Then
                'First delete all from tblScenario
                strSQL = "DELETE * FROM tblScenario"
                cmdJetCommand.Connection = cnJetConnection
                ' Only overwrite mode opens a transaction; in append mode trnJetTransaction stays
                ' Nothing and the adapter commands below run without one.
                trnJetTransaction = cnJetConnection.BeginTransaction()
                cmdJetCommand.Transaction = trnJetTransaction
                cmdJetCommand.CommandText = strSQL
                cmdJetCommand.ExecuteNonQuery()
            End If

            strSQL = "SELECT * FROM tblScenario;"
            daScenarioDataAdapter = New OleDbDataAdapter(strSQL, cnJetConnection)
            ' Any OleDb command run on a connection with a pending local transaction must be given
            ' that transaction, so the fill and each generated command are enlisted.
            daScenarioDataAdapter.SelectCommand.Transaction = trnJetTransaction
            dtScenario = New DataTable("tblScenario")
            ' In append mode the table holds the stored rows; they stay Unchanged, so Update
            ' writes only the rows added below.
            daScenarioDataAdapter.Fill(dtScenario)
            ' The builder derives the INSERT, DELETE and UPDATE statements from the SELECT on
            ' tblScenario, so that table needs a primary key for the delete and update forms.
            cmbScenarioCommandBuilder = New OleDbCommandBuilder(daScenarioDataAdapter)
            daScenarioDataAdapter.InsertCommand = cmbScenarioCommandBuilder.GetInsertCommand()
            daScenarioDataAdapter.DeleteCommand = cmbScenarioCommandBuilder.GetDeleteCommand
            daScenarioDataAdapter.UpdateCommand = cmbScenarioCommandBuilder.GetUpdateCommand
            daScenarioDataAdapter.InsertCommand.Transaction = trnJetTransaction
            daScenarioDataAdapter.DeleteCommand.Transaction = trnJetTransaction
            daScenarioDataAdapter.UpdateCommand.Transaction = trnJetTransaction

            intNumRecordsImported = 0
            intRecordCount = 0
            With rdrJetDataReader
                Do While .Read
                    ' Each earlier row either imported or added one error, so imports plus errors
                    ' counts the rows already read. Example: 3 imported and 1 rejected gives 3 + 1
                    ' + 1 + 1 = 6 for the fifth data row, the sixth line of the file.
                    intRecordCount = intNumRecordsImported + colErrorOutput.Count + 1 + 1 'Header Row Offset
                    ' Lookups are exact, case-sensitive string matches. A null name becomes an
                    ' empty string here, but such rows are stopped by the required-value cases
                    ' before the index is used.
                    intPlannedNAID = aryPlannedNourishmentAlternativeNames.IndexOf(rdrJetDataReader("PlannedNourishmentAlternativeName").ToString())
                    intEmergencyNAID = aryEmergencyNourishmentAlternativeNames.IndexOf(rdrJetDataReader("EmergencyNourishmentAlternativeName").ToString())
                    ' Select Case True runs only the first case whose test is True, so a row
                    ' reports only its first problem and the order of checks sets which error is
                    ' logged.
                    Select Case True
                        Case IsDBNull(rdrJetDataReader("ScenarioName"))
                            colErrorOutput.Add(CreateValueRequiredError("ScenarioName", "Scenario Name", intRecordCount))
                        Case IsDBNull(rdrJetDataReader("ScenarioDescription"))
                            colErrorOutput.Add(CreateValueRequiredError("ScenarioDescription", "Scenario Description", intRecordCount))
                        Case IsDBNull(rdrJetDataReader("PlannedNourishmentAlternativeName"))
                            colErrorOutput.Add(CreateValueRequiredError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", intRecordCount))
                        Case IsDBNull(rdrJetDataReader("EmergencyNourishmentAlternativeName"))
                            colErrorOutput.Add(CreateValueRequiredError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", intRecordCount))
                        ' VB And evaluates both sides, but IsNumeric of DBNull is False and the
                        ' first side is False too, so an empty optional number passes.
                        Case (Not IsDBNull(rdrJetDataReader("StartYear")) And Not IsNumeric(rdrJetDataReader("StartYear")))
                            colErrorOutput.Add(CreateValueNotNumericError("StartYear", "Start Year", rdrJetDataReader("StartYear"), intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("StartMonth")) And Not IsNumeric(rdrJetDataReader("StartMonth")))
                            colErrorOutput.Add(CreateValueNotNumericError("StartMonth", "Start Month", rdrJetDataReader("StartMonth"), intRecordCount))
                        ' Reached only when the value is numeric, since the case above catches
                        ' text. AndAlso skips the conversion for nulls. Example: 13 gives an
                        ' out-of-range error with bounds 1 and 12.
                        Case (Not IsDBNull(rdrJetDataReader("StartMonth")) AndAlso (Convert.ToInt32(rdrJetDataReader("StartMonth")) < 1 Or Convert.ToInt32(rdrJetDataReader("StartMonth")) > 12))
                            colErrorOutput.Add(CreateValueOutsideRangeError("StartMonth", "Start Month", rdrJetDataReader("StartMonth"), "1", "12", intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("BaseYear")) And Not IsNumeric(rdrJetDataReader("BaseYear")))
                            colErrorOutput.Add(CreateValueNotNumericError("BaseYear", "Base Year", rdrJetDataReader("BaseYear"), intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("Iterations")) And Not IsNumeric(rdrJetDataReader("Iterations")))
                            colErrorOutput.Add(CreateValueNotNumericError("Iterations", "Iterations", rdrJetDataReader("Iterations"), intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("Duration")) And Not IsNumeric(rdrJetDataReader("Duration")))
                            colErrorOutput.Add(CreateValueNotNumericError("Duration", "Duration", rdrJetDataReader("Duration"), intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("Interest")) And Not IsNumeric(rdrJetDataReader("Interest")))
                            colErrorOutput.Add(CreateValueNotNumericError("Interest", "Interest", rdrJetDataReader("Interest"), intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("Seed")) And Not IsNumeric(rdrJetDataReader("Seed")))
                            colErrorOutput.Add(CreateValueNotNumericError("Seed", "Seed", rdrJetDataReader("Seed"), intRecordCount))
                        ' The four flags that follow are required: an empty cell gets a
                        ' not-boolean error with an empty value.
                        Case IsDBNull(rdrJetDataReader("EmergencyNourishmentFlag"))
                            colErrorOutput.Add(CreateValueNotBooleanError("EmergencyNourishmentFlag", "Emergency Nourishment Flag", "", intRecordCount))
                        ' The null case above comes first, so CStr never sees DBNull here despite
                        ' And. "true" or "False" pass in any case; "Yes" or "1" are rejected.
                        Case (Not IsDBNull(rdrJetDataReader("EmergencyNourishmentFlag")) And CStr(rdrJetDataReader("EmergencyNourishmentFlag")).ToUpper <> "TRUE" And CStr(rdrJetDataReader("EmergencyNourishmentFlag")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("EmergencyNourishmentFlag", "Emergency Nourishment Flag", rdrJetDataReader("EmergencyNourishmentFlag"), intRecordCount))
                        Case IsDBNull(rdrJetDataReader("StepFlag"))
                            colErrorOutput.Add(CreateValueNotBooleanError("StepFlag", "Step Flag", "", intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("StepFlag")) And CStr(rdrJetDataReader("StepFlag")).ToUpper <> "TRUE" And CStr(rdrJetDataReader("StepFlag")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("StepFlag", "Step Flag", rdrJetDataReader("StepFlag"), intRecordCount))
                        Case IsDBNull(rdrJetDataReader("ScarpingFlag"))
                            colErrorOutput.Add(CreateValueNotBooleanError("ScarpingFlag", "Scarping Flag", "", intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("ScarpingFlag")) And CStr(rdrJetDataReader("ScarpingFlag")).ToUpper <> "TRUE" And CStr(rdrJetDataReader("ScarpingFlag")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("ScarpingFlag", "Scarping Flag", rdrJetDataReader("ScarpingFlag"), intRecordCount))
                        Case IsDBNull(rdrJetDataReader("CalibrationRun"))
                            colErrorOutput.Add(CreateValueNotBooleanError("CalibrationRun", "Calibration Run", "", intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("CalibrationRun")) And CStr(rdrJetDataReader("CalibrationRun")).ToUpper <> "TRUE" And CStr(rdrJetDataReader("CalibrationRun")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("CalibrationRun", "Calibration Run", rdrJetDataReader("CalibrationRun"), intRecordCount))
                        Case IsDBNull(rdrJetDataReader("BatchRun"))
                            colErrorOutput.Add(CreateValueNotBooleanError("BatchRun", "Batch Run", "", intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("BatchRun")) And CStr(rdrJetDataReader("BatchRun")).ToUpper <> "TRUE" And CStr(rdrJetDataReader("BatchRun")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("BatchRun", "Batch Run", rdrJetDataReader("BatchRun"), intRecordCount))
                        ' The sea level rate is optional; only a non-numeric value is rejected.
                        Case (Not IsDBNull(rdrJetDataReader("SeaLevelChangeRate")) And Not IsNumeric(rdrJetDataReader("SeaLevelChangeRate")))
                            colErrorOutput.Add(CreateValueNotNumericError("SeaLevelChangeRate", "Sea Level Change Rate", rdrJetDataReader("SeaLevelChangeRate"), intRecordCount))
                        ' These three flags are optional: AndAlso stops before CStr on a null, and
                        ' the insert below turns a null into False.
                        Case (Not IsDBNull(rdrJetDataReader("LowSLCSelected")) AndAlso CStr(rdrJetDataReader("LowSLCSelected")).ToUpper <> "TRUE" AndAlso CStr(rdrJetDataReader("LowSLCSelected")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("LowSLCSelected", "Low Sea Level Changed Selected", rdrJetDataReader("LowSLCSelected"), intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("IntermediateSLCSelected")) AndAlso CStr(rdrJetDataReader("IntermediateSLCSelected")).ToUpper <> "TRUE" AndAlso CStr(rdrJetDataReader("IntermediateSLCSelected")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("IntermediateSLCSelected", "Intermediate Sea Level Changed Selected", rdrJetDataReader("IntermediateSLCSelected"), intRecordCount))
                        Case (Not IsDBNull(rdrJetDataReader("HighSLCSelected")) AndAlso CStr(rdrJetDataReader("HighSLCSelected")).ToUpper <> "TRUE" AndAlso CStr(rdrJetDataReader("HighSLCSelected")).ToUpper <> "FALSE")
                            colErrorOutput.Add(CreateValueNotBooleanError("HighSLCSelected", "High Sea Level Changed Selected", rdrJetDataReader("HighSLCSelected"), intRecordCount))
                        ' Unknown alternative names are checked after all field checks, so a row
                        ' with a bad number and an unknown name reports only the number.
                        Case (intPlannedNAID = -1)
                            colErrorOutput.Add(CreateParentRecordNotFoundError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", rdrJetDataReader("PlannedNourishmentAlternativeName"), intRecordCount))
                        Case (intEmergencyNAID = -1)
                            colErrorOutput.Add(CreateParentRecordNotFoundError("EmergencyNourishmentAlternativeName", "Emergency Nourishment Alternative Name", rdrJetDataReader("EmergencyNourishmentAlternativeName"), intRecordCount))
                        ' Reached only when every check passed. A name not yet in the list is
                        ' imported; otherwise Case Else rejects it as a duplicate.
                        Case (aryImportedScenarioNames.IndexOf(rdrJetDataReader("ScenarioName")) = -1)
                            drScenarioNew = dtScenario.NewRow()
                            drScenarioNew.Item("ScenarioName") = rdrJetDataReader("ScenarioName")
                            drScenarioNew.Item("ScenarioDescription") = rdrJetDataReader("ScenarioDescription")
                            ' Numeric fields are copied as read, so an empty optional cell is
                            ' stored as DBNull.
                            drScenarioNew.Item("StartYear") = rdrJetDataReader("StartYear")
                            drScenarioNew.Item("StartMonth") = rdrJetDataReader("StartMonth")
                            drScenarioNew.Item("BaseYear") = rdrJetDataReader("BaseYear")
                            drScenarioNew.Item("Iterations") = rdrJetDataReader("Iterations")
                            drScenarioNew.Item("Duration") = rdrJetDataReader("Duration")
                            drScenarioNew.Item("Interest") = rdrJetDataReader("Interest")
                            drScenarioNew.Item("Seed") = rdrJetDataReader("Seed")
                            ' Validation left only TRUE or FALSE in any case, so the upper-case
                            ' comparison gives the Boolean.
                            drScenarioNew.Item("EmergencyNourishmentFlag") = (CStr(rdrJetDataReader("EmergencyNourishmentFlag")).ToUpper = "TRUE")
                            ' The position found by name is used in the ID list filled in step
                            ' with the names.
                            drScenarioNew.Item("PlannedNourishmentAlternativeID") = aryPlannedNourishmentAlternativeIDs.Item(intPlannedNAID)
                            drScenarioNew.Item("EmergencyNourishmentAlternativeID") = aryEmergencyNourishmentAlternativeIDs.Item(intEmergencyNAID)
                            drScenarioNew.Item("StepFlag") = (CStr(rdrJetDataReader("StepFlag")).ToUpper = "TRUE")
                            drScenarioNew.Item("ScarpingFlag") = (CStr(rdrJetDataReader("ScarpingFlag")).ToUpper = "TRUE")
                            drScenarioNew.Item("CalibrationRun") = (CStr(rdrJetDataReader("CalibrationRun")).ToUpper = "TRUE")
                            drScenarioNew.Item("BatchRun") = (CStr(rdrJetDataReader("BatchRun")).ToUpper = "TRUE")
                            ' Every imported row gets 1 here whatever the CSV holds.
                            drScenarioNew.Item("SeaLevelChangeScenarioID") = 1
                            drScenarioNew.Item("SeaLevelChangeRate") = rdrJetDataReader("SeaLevelChangeRate")
                            ' ToString of DBNull is an empty string, so an empty optional cell is
                            ' stored as False.
                            drScenarioNew.Item("LowSLCSelected") = (rdrJetDataReader("LowSLCSelected").ToString().ToUpper = "TRUE")
                            drScenarioNew.Item("IntermediateSLCSelected") = (rdrJetDataReader("IntermediateSLCSelected").ToString().ToUpper = "TRUE")
                            drScenarioNew.Item("HighSLCSelected") = (rdrJetDataReader("HighSLCSelected").ToString().ToUpper = "TRUE")
                            dtScenario.Rows.Add(drScenarioNew)
                            intNumRecordsImported += 1
                            ' Adding the name now makes a later row in the same file with that
                            ' name fall to Case Else.
                            aryImportedScenarioNames.Add(rdrJetDataReader("ScenarioName"))
                        ' Reached only when the row is valid but its name is already stored or was
                        ' imported earlier in this file.
                        Case Else 'Duplicate Record
                            colErrorOutput.Add(CreateDuplicateRecordError("ScenarioName", "Scenario Name", rdrJetDataReader("ScenarioName"), intRecordCount))
                    End Select
                Loop
                .Close()
            End With

            ' Only added rows exist in the table's changes, so Update runs the insert command once
            ' for each imported row.
            daScenarioDataAdapter.Update(dtScenario)
            ' Set only in overwrite mode; committing makes the delete and the inserts permanent
            ' together.
            If trnJetTransaction IsNot Nothing Then
                trnJetTransaction.Commit()
                trnJetTransaction = Nothing
            End If

            ' Row rejections set the flag even when other rows imported, so True does not by
            ' itself mean the count is -1.
            blnErrorsOccurred = colErrorOutput.Count > 0
            If blnImportLog Then
                WriteImportErrorsToLog(swOutputFile, colErrorOutput, "Scenario", intNumRecordsImported)
            End If
        Else
            ' Connection failure is reported both in a message box and, if asked, in the log.
            MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
            intNumRecordsImported = -1
            blnErrorsOccurred = True

            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("SCENARIO IMPORT FAILED")
                swOutputFile.WriteLine("Could not connect to the database.")
            End If
        End If
    Catch ex As Exception
        ' In overwrite mode the rollback undoes the delete as well as any inserts, leaving the
        ' stored scenarios as they were.
        If trnJetTransaction IsNot Nothing Then
            trnJetTransaction.Rollback()
            trnJetTransaction = Nothing
        End If
        ' The log lines below are written only after the unhandled-error handler runs, and the
        ' return value becomes -1.
        WriteUnhandledError("ImportScenariosFromCSV", "modImportTemplates", ex, "")
        intNumRecordsImported = -1
        blnErrorsOccurred = True

        If blnImportLog Then
            swOutputFile.WriteLine()
            swOutputFile.WriteLine("SCENARIO IMPORT FAILED")
            swOutputFile.WriteLine("Error Message: " & ex.Message)
        End If
    Finally
        ' Finally runs on every path, including the Exit Function after a failed CSV read, so both
        ' connections are closed each time.
        disconnectFromData(cnJetConnection)
        disconnectFromData(cnNewConnection)

        cnJetConnection = Nothing
        cmdJetCommand = Nothing
        drScenarioNew = Nothing
        dtScenario = Nothing
        cmbScenarioCommandBuilder = Nothing
        daScenarioDataAdapter = Nothing
        cnNewConnection = Nothing
        rdrJetDataReader = Nothing
        cmdNewCommand = Nothing

        ' Setting the function name here is the single return point: the imported count, 0 when
        ' the file had no valid rows, or -1 when a failure set it.
        ImportScenariosFromCSV = intNumRecordsImported
    End Try

End Function

#End Region

End Module
