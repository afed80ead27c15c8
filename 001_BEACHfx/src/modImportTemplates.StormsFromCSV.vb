Imports System.Data.OleDb
Imports System.IO
Imports System.Text

Partial Module modImportTemplates

    ''' <summary>
    ''' Imports every row of the CSV into tblStorm and returns how many rows were inserted, or -1 if
    ''' the import failed. Rows that fail a check are skipped and logged, and blnErrorsOccurred
    ''' reports whether any were skipped. blnErrorsOccurred is reset here, so the caller's incoming
    ''' value is ignored.
    ''' </summary>
    Function ImportStormsFromCSV(ByRef strCSVFilePath As String, _
                                 ByRef blnOverwrite As Boolean, _
                                 ByRef blnImportLog As Boolean, _
                                 ByRef swOutputFile As System.IO.StreamWriter, _
                                 ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strFolderPath As String = ""
        Dim strFileName As String = ""
        Dim strConnectionString As String
        Dim drInputData As OleDb.OleDbDataReader = Nothing
        Dim intInputRowCount As Integer = 0
        Dim strSQL As String = ""
        Dim cnInput As OleDbConnection = Nothing
        Dim cmdInput As OleDbCommand = Nothing
        Dim cnData As OleDbConnection = Nothing
        Dim cmdData As OleDbCommand = Nothing
        Dim daData As OleDbDataAdapter = Nothing
        Dim dcbData As OleDbCommandBuilder = Nothing
        Dim dtData As DataTable = Nothing
        Dim drData As DataRow = Nothing
        Dim arlStormIdentifiers As ArrayList = Nothing
        Dim clnRecordErrors As Collection = Nothing
        Dim trnData As OleDbTransaction = Nothing

        'these fields are given defaults when not specified
        'in the input file.
        Dim dblRelativeProbability As Double = 0
        Dim dblPeakSurgePlusTide As Double = 0
        Dim dblStormType As Double = 1


        Try

            'initialize variables
            cnData = New OleDb.OleDbConnection
            cmdData = New OleDb.OleDbCommand
            daData = New OleDb.OleDbDataAdapter
            dcbData = New OleDb.OleDbCommandBuilder
            clnRecordErrors = New Collection
            blnErrorsOccurred = False

            'Connect to the data database that we will be importing into.
            If (connectToData(cnData, "") = False) Then

                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                ' -1 lets the caller tell a failed import apart from a file that imported zero
                ' rows.
                intInputRowCount = -1
                blnErrorsOccurred = True

                If (blnImportLog = True) Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("STORM IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If

                Exit Function

            End If

            'Get folder and file parts of the input file.
            Dim intLastSeparator As Integer = strCSVFilePath.LastIndexOf("\")
            ' If the path ends in a backslash, the folder and file name both stay empty. If the
            ' path has no backslash at all, LastIndexOf gives -1 and Substring(0, -1) throws,
            ' which the outer Catch reports as a failed import.
            If (intLastSeparator <> strCSVFilePath.Length - 1) Then
                strFolderPath = strCSVFilePath.Substring(0, intLastSeparator)
                strFileName = strCSVFilePath.Substring(intLastSeparator + 1)
            End If

            'create the Schema.ini file required for ODBC importing.
            'This file will be placed at the strFolderPath location, and will have the same filename
            'as the spreadsheet just specified.
            CreateCSVSchemaFile(strFolderPath, strFileName, ImportType.NotSpecified)

            'Connect to the CSV input file.
            strConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFolderPath & _
                                    ";Extended Properties=""text;HDR=YES;FMT=Delimited"""

            'we open a connection like this, then we can access fields by ordinal position.
            '(this doesn't appear to work if the connection was opened just using string concatenation,
            ' as the resulting object then seems to be the wrong type).
            cnInput = New OleDbConnection(strConnectionString.Trim)
            ' The Jet text driver treats the folder as the database and each file in it as a
            ' table. That is why Data Source is the folder and the file name is used as the table
            ' name in the SELECT below.
            cnInput.Open()

            'initialize the database command object.
            cmdData = New OleDbCommand
            cmdData.Connection = cnData

            'print header
            If (blnImportLog) Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine("Import Storms")
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine()
                swOutputFile.WriteLine()

                If (Not blnOverwrite) Then
                    swOutputFile.WriteLine("Appending to existing Storms")
                Else
                    swOutputFile.WriteLine("Overwriting existing Storms")
                End If
            End If

            'Get list of current Storm Identifiers so we can check for duplicates
            arlStormIdentifiers = New ArrayList
            ' When overwriting, tblStorm is emptied before any rows are added, so there are no
            ' existing identifiers to compare against. Each row added from the file is put in this
            ' list too, so a repeat within the file is caught as a duplicate.
            If (Not blnOverwrite) Then
                strSQL = "SELECT DISTINCT s.StormIdentifier " & _
                        "FROM tblStorm s " & _
                        "WHERE s.StormIdentifier IS NOT NULL;"

                Dim cmdCurrentIdentifiers As New OleDb.OleDbCommand(strSQL, cnData)
                Dim drStormIdentifiers As OleDbDataReader = cmdCurrentIdentifiers.ExecuteReader

                With drStormIdentifiers
                    Do While .Read

                        ' ArrayList.IndexOf compares with String.Equals, so identifiers must match
                        ' exactly, including case. For example, "S1" and "s1" are treated as
                        ' different storms.
                        arlStormIdentifiers.Add(drStormIdentifiers.GetString(0))

                    Loop
                    .Close()
                End With

            End If

            '----------------------------------------------------------------------------
            'MAIN LOGIC

            'Execute the main selection sql against the input data
            'NOTE: the input data is just the CSV file.  Field names are the spreadsheet column headings.
            'The equates are passed back in the drInputData OleDbDataReader.
            strSQL = _
              "select * " _
            & "from [" & strFileName & "]"

            'this is the main select sql against the input data...
            cmdInput = New OleDbCommand
            cmdInput.CommandText = strSQL
            cmdInput.Connection = cnInput

            Try
                ' If the file cannot be opened as a table, the import stops here, before the
                ' overwrite deletes run, so existing data is untouched. A column missing from the
                ' header is not detected here. It throws on the first Item lookup inside the loop
                ' instead.
                drInputData = cmdInput.ExecuteReader
            Catch ex As Exception
                Dim msg As String = "Error importing data: " & ex.Message & _
                    "  Please ensure you have chosen the correct CSV template file."
                MsgBox(msg, MsgBoxStyle.Critical, "Storm Import Aborted")

                intInputRowCount = -1
                blnErrorsOccurred = True

                If (blnImportLog) Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("STORM IMPORT FAILED")
                    swOutputFile.WriteLine(msg)
                End If

                Exit Function
            End Try


            'if we are overwriting the storms, then delete all of them
            If (blnOverwrite) Then

                ' Specific storms are cleared together with their parent storms, because they
                ' refer to tblStorm through StormID. The deletes run before Fill, so dtData starts
                ' empty when overwriting. They run in one transaction with the Update below, so if a
                ' later step throws, they are rolled back and the existing storms stay.
                strSQL = "DELETE * FROM tblStorm"

                cmdData.Connection = cnData
                trnData = cnData.BeginTransaction()
                cmdData.Transaction = trnData
                cmdData.CommandText = strSQL
                cmdData.ExecuteNonQuery()

                strSQL = "DELETE * FROM tblSpecificStorms"

                cmdData.Connection = cnData
                cmdData.CommandText = strSQL
                cmdData.ExecuteNonQuery()

            End If

            'initialize command builder
            strSQL = _
              "SELECT * " _
            & "FROM tblStorm;"

            daData = New OleDbDataAdapter(strSQL, cnData)
            daData.SelectCommand.Transaction = trnData
            dtData = New DataTable("tblStorm")
            ' The table is loaded so the command builder can derive commands from its schema. Only
            ' new rows are added to dtData, so Update issues only inserts.
            daData.Fill(dtData)
            dcbData = New OleDbCommandBuilder(daData)

            'set variables for data table processing
            daData.InsertCommand = dcbData.GetInsertCommand()
            daData.DeleteCommand = dcbData.GetDeleteCommand()
            daData.UpdateCommand = dcbData.GetUpdateCommand()
            daData.InsertCommand.Transaction = trnData
            daData.DeleteCommand.Transaction = trnData
            daData.UpdateCommand.Transaction = trnData


            'ok, step thru the input table and append the records to
            'the tblStorm table.  Note that if we are overwriting
            'the existing storms, then we are starting from a clean table.

            'initialize data row count
            intInputRowCount = 0
            Dim intFileRowCount As Integer = 0

            With drInputData
                ' Each row read either adds exactly one table row or exactly one error, because
                ' the checks form a single If/ElseIf chain and only the first failure is recorded.
                ' That invariant makes inserted + rejected + 2 equal to the file row number, with
                ' the header on row 1. For example, after 3 rows are inserted and 1 is rejected,
                ' the next row is file row 6.
                Do While .Read

                    'get file row number for error reporting
                    'remember that input record row is 2 more than the input row count
                    intFileRowCount = intInputRowCount + clnRecordErrors.Count + 1 + 1

                    'check for existence of required fields
                    If IsDBNull(drInputData.Item("StormIdentifier")) = True Then
                        clnRecordErrors.Add(CreateValueRequiredError("StormIdentifier", "Storm Identifier", intFileRowCount))
                    ElseIf IsDBNull(drInputData.Item("StormNumber")) = True Then
                        clnRecordErrors.Add(CreateValueRequiredError("StormNumber", "Storm Number", intFileRowCount))

                        'check for numeric fields
                    ElseIf IsDBNull(drInputData.Item("StormNumber")) = False And Not IsNumeric(drInputData.Item("StormNumber")) Then
                        clnRecordErrors.Add(CreateValueNotNumericError("StormNumber", "Storm Number", CStr(drInputData.Item("StormNumber")), intFileRowCount))
                    ElseIf IsDBNull(drInputData.Item("StormType")) = False And Not IsNumeric(drInputData.Item("StormType")) Then
                        clnRecordErrors.Add(CreateValueNotNumericError("StormType", "Storm Type", CStr(drInputData.Item("StormType")), intFileRowCount))
                    ElseIf IsDBNull(drInputData.Item("RelativeProbability")) = False And Not IsNumeric(drInputData.Item("RelativeProbability")) Then
                        clnRecordErrors.Add(CreateValueNotNumericError("RelativeProbability", "Relative Probability", CStr(drInputData.Item("RelativeProbability")), intFileRowCount))
                    ElseIf IsDBNull(drInputData.Item("PeakSurgePlusTide")) = False And Not IsNumeric(drInputData.Item("PeakSurgePlusTide")) Then
                        clnRecordErrors.Add(CreateValueNotNumericError("PeakSurgePlusTide", "Peak Surge Plus Tide", CStr(drInputData.Item("PeakSurgePlusTide")), intFileRowCount))
                        'check for Date fields
                    ElseIf IsDBNull(drInputData.Item("DateOfStorm")) = True Then
                        clnRecordErrors.Add(CreateValueRequiredError("DateOfStorm", "Date Of Storm", intFileRowCount))
                    ElseIf IsDBNull(drInputData.Item("DateOfStorm")) = False And Not IsDate(drInputData.Item("DateOfStorm")) Then
                        clnRecordErrors.Add(CreateValueNotDateError("DateOfStorm", "Date Of Storm", CStr(drInputData.Item("DateOfStorm")), intFileRowCount))

                        'Check unique constraints
                    ElseIf arlStormIdentifiers.IndexOf(CStr(drInputData.Item("StormIdentifier"))) <> -1 Then
                        clnRecordErrors.Add(CreateDuplicateRecordError("StormIdentifier", "StormIdentifier", CStr(drInputData.Item("StormIdentifier")), intFileRowCount))

                    Else

                        'take care of fields that were not specified by
                        'giving them the default values
                        dblRelativeProbability = IIf(IsDBNull(drInputData.Item("RelativeProbability")), _
                                     0, _
                                     drInputData.Item("RelativeProbability"))
                        ' These values already passed IsNumeric, so the implicit conversion of the
                        ' IIf result to Double succeeds. Empty cells fall back to 0.
                        dblPeakSurgePlusTide = IIf(IsDBNull(drInputData.Item("PeakSurgePlusTide")), _
                                     0, _
                                     drInputData.Item("PeakSurgePlusTide"))
                        ' StormType defaults to 1, not 0.
                        dblStormType = IIf(IsDBNull(drInputData.Item("StormType")), _
                                     1, _
                                     drInputData.Item("StormType"))

                        'we use the data row to insert input file values into the data table
                        drData = dtData.NewRow()
                        drData.Item("StormIdentifier") = drInputData.Item("StormIdentifier")
                        drData.Item("StormNumber") = drInputData.Item("StormNumber")
                        drData.Item("StormType") = dblStormType
                        drData.Item("RelativeProbability") = dblRelativeProbability
                        ' These fields are not read from the template. New storms get zeros, and
                        ' TideCycleID is stored as Integer 0.
                        drData.Item("PeakSurge") = 0
                        drData.Item("PeakSurgePlusTide") = dblPeakSurgePlusTide
                        drData.Item("DurationOfEffectiveSurge") = 0
                        drData.Item("PeakWaveHeight") = 0
                        drData.Item("AverageWaveHeight") = 0
                        drData.Item("WavePeriod") = 0
                        drData.Item("TideCycleID") = 0
                        drData.Item("TideCycleOffsetAtPeakSurge") = 0
                        drData.Item("DateOfStorm") = drInputData.Item("DateOfStorm")

                        dtData.Rows.Add(drData)
                        arlStormIdentifiers.Add(CStr(drInputData.Item("StormIdentifier")))
                        intInputRowCount = intInputRowCount + 1

                    End If

                Loop
                ' Nothing is written to tblStorm until the loop finishes. The single Update after
                ' it inserts every accepted row.
                .Close()
            End With

            'in this instance we just save all the data to the database at once.  
            daData.Update(dtData)
            If trnData IsNot Nothing Then
                trnData.Commit()
                trnData = Nothing
            End If

            'check if an error occured
            blnErrorsOccurred = (clnRecordErrors.Count > 0)

            'write error count 
            If (blnImportLog) Then
                WriteImportErrorsToLog(swOutputFile, clnRecordErrors, "Storm", intInputRowCount)
            End If

        Catch ex As Exception

            If trnData IsNot Nothing Then
                trnData.Rollback()
                trnData = Nothing
            End If
            WriteUnhandledError("ImportStormsFromCSV", "modImportTemplates", ex, "")
            intInputRowCount = -1
            blnErrorsOccurred = True

            If (blnImportLog) Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("STORM IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If

            Exit Function

        Finally

            ' Runs on every exit, including the early Exit Function returns, so both connections
            ' are always passed to disconnectFromData.
            disconnectFromData(cnData)
            disconnectFromData(cnInput)
            cnData = Nothing
            cmdData = Nothing
            drData = Nothing
            dtData = Nothing
            dcbData = Nothing
            daData = Nothing
            cnInput = Nothing
            drInputData = Nothing
            cmdInput = Nothing
            ' Set in Finally so every exit path returns the inserted count, or -1 when a failure
            ' path set it.
            ImportStormsFromCSV = intInputRowCount

        End Try

    End Function

    ''' <summary>
    ''' Imports dated events from the CSV into tblSpecificStorms and returns how many rows were
    ''' inserted, or -1 on failure. Each row's StormIdentifier must already exist in tblStorm, so
    ''' storms must be imported first.
    ''' </summary>
    Function ImportSpecificStormsFromCSV(ByRef strCSVFilePath As String, _
                                 ByRef blnOverwrite As Boolean, _
                                 ByRef blnImportLog As Boolean, _
                                 ByRef swOutputFile As System.IO.StreamWriter, _
                                 ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strFolderPath As String = ""
        Dim strFileName As String = ""
        Dim strConnectionString As String
        Dim drInputData As OleDb.OleDbDataReader = Nothing
        Dim intInputRowCount As Integer = 0
        Dim strSQL As String = ""
        Dim cnInput As OleDbConnection = Nothing
        Dim cmdInput As OleDbCommand = Nothing
        Dim cnData As OleDbConnection = Nothing
        Dim cmdData As OleDbCommand = Nothing
        Dim daData As OleDbDataAdapter = Nothing
        Dim dcbData As OleDbCommandBuilder = Nothing
        Dim dtData As DataTable = Nothing
        Dim drData As DataRow = Nothing
        Dim arlStormIDs As ArrayList = Nothing
        Dim arlStormIdentifiers As ArrayList = Nothing
        Dim intStormIndex As Integer = 0
        Dim clnRecordErrors As Collection = Nothing
        Dim trnData As OleDbTransaction = Nothing

        Try

            'initialize variables
            cnData = New OleDb.OleDbConnection
            cmdData = New OleDb.OleDbCommand
            daData = New OleDb.OleDbDataAdapter
            dcbData = New OleDb.OleDbCommandBuilder
            clnRecordErrors = New Collection
            blnErrorsOccurred = False

            'Connect to the data database that we will be importing into.
            If (connectToData(cnData, "") = False) Then

                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                intInputRowCount = -1
                blnErrorsOccurred = True

                If (blnImportLog = True) Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("SPECIFIC STORM IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If

                Exit Function

            End If

            'Get folder and file parts of the input file.
            Dim intLastSeparator As Integer = strCSVFilePath.LastIndexOf("\")
            ' If the path ends in a backslash, both parts stay empty. A path with no backslash
            ' makes Substring(0, -1) throw, which is caught below as a failed import.
            If (intLastSeparator <> strCSVFilePath.Length - 1) Then
                strFolderPath = strCSVFilePath.Substring(0, intLastSeparator)
                strFileName = strCSVFilePath.Substring(intLastSeparator + 1)
            End If

            'create the Schema.ini file required for ODBC importing.
            'This file will be placed at the strFolderPath location, and will have the same filename
            'as the spreadsheet just specified.
            CreateCSVSchemaFile(strFolderPath, strFileName, ImportType.NotSpecified)

            'Connect to the CSV input file.
            strConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFolderPath & _
                                    ";Extended Properties=""text;HDR=YES;FMT=Delimited"""

            'we open a connection like this, then we can access fields by ordinal position.
            '(this doesn't appear to work if the connection was opened just using string concatenation,
            ' as the resulting object then seems to be the wrong type).
            cnInput = New OleDbConnection(strConnectionString.Trim)
            ' Data Source is the folder. The file name becomes the table name in the SELECT.
            cnInput.Open()

            'initialize the database command object.
            cmdData = New OleDbCommand
            cmdData.Connection = cnData

            'print header
            If (blnImportLog) Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine("Import Specific Storms")
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine()
                swOutputFile.WriteLine()

                If (Not blnOverwrite) Then
                    swOutputFile.WriteLine("Appending to existing Specific Storms")
                Else
                    swOutputFile.WriteLine("Overwriting existing Specific Storms")
                End If
            End If

            'Get list of current Storm Identifiers and StormIDs
            'so we can look up StormIDs when assigning them to Specific Storms
            arlStormIDs = New ArrayList
            ' The two lists are filled in step, so the same index links a StormIdentifier to its
            ' StormID. They are read before any delete and are not affected by one, because
            ' tblStorm is never cleared here.
            arlStormIdentifiers = New ArrayList
            strSQL = "SELECT DISTINCT s.StormID, s.StormIdentifier " & _
                    "FROM tblStorm s " & _
                    "WHERE s.StormIdentifier IS NOT NULL;"

            Dim cmdCurrentStormIDs As New OleDb.OleDbCommand(strSQL, cnData)
            Dim drStormIdentifiers As OleDbDataReader = cmdCurrentStormIDs.ExecuteReader

            With drStormIdentifiers
                Do While .Read

                    ' ArrayList.IndexOf finds the first match. If one identifier appears with
                    ' several StormIDs, the earliest one read is used.
                    arlStormIDs.Add(drStormIdentifiers.GetInt32(0))
                    arlStormIdentifiers.Add(drStormIdentifiers.GetString(1))

                Loop
                .Close()
            End With

            '----------------------------------------------------------------------------
            'MAIN LOGIC

            'Execute the main selection sql against the input data
            'NOTE: the input data is just the CSV file.  Field names are the spreadsheet column headings.
            'The equates are passed back in the drInputData OleDbDataReader.
            strSQL = _
              "SELECT * " _
            & "FROM [" & strFileName & "]"

            'this is the main select sql against the input data...
            cmdInput = New OleDbCommand
            cmdInput.CommandText = strSQL
            cmdInput.Connection = cnInput

            Try
                ' If the file cannot be opened as a table, the import stops before
                ' tblSpecificStorms is cleared.
                drInputData = cmdInput.ExecuteReader
            Catch ex As Exception
                Dim msg As String = "Error importing data: " & ex.Message & _
                    "  Please ensure you have chosen the correct CSV template file."
                MsgBox(msg, MsgBoxStyle.Critical, "Specific Storm Import Aborted")

                intInputRowCount = -1
                blnErrorsOccurred = True

                If (blnImportLog) Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("SPECIFIC STORM IMPORT FAILED")
                    swOutputFile.WriteLine(msg)
                End If

                Exit Function
            End Try


            'if we are overwriting the storms, then delete all of them
            If (blnOverwrite) Then

                ' Only the specific storms are removed. Parent storms stay, so the lookup lists
                ' remain valid. The delete shares a transaction with the Update below, so if a
                ' later step throws, the existing specific storms stay.
                strSQL = "DELETE * FROM tblSpecificStorms"

                cmdData.Connection = cnData
                trnData = cnData.BeginTransaction()
                cmdData.Transaction = trnData
                cmdData.CommandText = strSQL
                cmdData.ExecuteNonQuery()

            End If

            'initialize command builder
            strSQL = _
              "SELECT * " _
            & "FROM tblSpecificStorms;"

            daData = New OleDbDataAdapter(strSQL, cnData)
            daData.SelectCommand.Transaction = trnData
            dtData = New DataTable("tblSpecificStorms")
            ' Loads the table so the command builder can derive its commands. Only inserts are
            ' produced, because rows are only added.
            daData.Fill(dtData)
            dcbData = New OleDbCommandBuilder(daData)

            'set variables for data table processing
            daData.InsertCommand = dcbData.GetInsertCommand()
            daData.DeleteCommand = dcbData.GetDeleteCommand()
            daData.UpdateCommand = dcbData.GetUpdateCommand()
            daData.InsertCommand.Transaction = trnData
            daData.DeleteCommand.Transaction = trnData
            daData.UpdateCommand.Transaction = trnData


            'ok, step thru the input table and append the records to
            'the tblSpecificStorms table.  Note that if we are overwriting
            'the existing storms, then we are starting from a clean table.

            'initialize data row count
            intInputRowCount = 0
            Dim intFileRowCount As Integer = 0

            With drInputData
                ' One error or one inserted row per row read keeps the file row number equal to
                ' inserted + rejected + 2. The rules are: StormIdentifier is required. DateOfStorm
                ' may be empty, but if present it must be a date. Active is required and must be
                ' TRUE or FALSE in any letter case.
                Do While .Read

                    'get file row number for error reporting
                    'remember that input record row is 2 more than the input row count
                    intFileRowCount = intInputRowCount + clnRecordErrors.Count + 1 + 1

                    'check for existence of required fields
                    If IsDBNull(drInputData.Item("StormIdentifier")) = True Then
                        clnRecordErrors.Add(CreateValueRequiredError("StormIdentifier", "Storm Identifier", intFileRowCount))

                        'check for Date fields
                    ElseIf IsDBNull(drInputData.Item("DateOfStorm")) = False And Not IsDate(drInputData.Item("DateOfStorm")) Then
                        clnRecordErrors.Add(CreateValueNotDateError("DateOfStorm", "Date Of Storm", CStr(drInputData.Item("DateOfStorm")), intFileRowCount))

                        'check for boolean values
                    ElseIf IsDBNull(drInputData.Item("Active")) = True Then
                        ' An empty Active cell is reported as not boolean, with an empty value,
                        ' rather than as a missing required value.
                        clnRecordErrors.Add(CreateValueNotBooleanError("Active", "Active", "", intFileRowCount))
                    ElseIf IsDBNull(drInputData.Item("Active")) = False And CStr(drInputData.Item("Active")).ToUpper <> "TRUE" And CStr(drInputData.Item("Active")).ToUpper <> "FALSE" Then
                        clnRecordErrors.Add(CreateValueNotBooleanError("Active", "Active", CStr(drInputData.Item("Active")), intFileRowCount))

                    Else

                        'Check that parent record exists and create save record
                        'we use the data row to insert input file values into the data table
                        'i.e. first convert storm identifier to storm id
                        intStormIndex = arlStormIdentifiers.IndexOf(CStr(drInputData.Item("StormIdentifier")))
                        ' The same index is used in arlStormIDs. Matching is exact and
                        ' case-sensitive. An unknown identifier is logged as a missing parent and
                        ' the row is skipped.
                        If (intStormIndex <> -1) Then

                            drData = dtData.NewRow()
                            drData.Item("StormID") = arlStormIDs(intStormIndex)
                            ' An empty date passed the checks above and is stored as DBNull.
                            drData.Item("DateOfStorm") = drInputData.Item("DateOfStorm")
                            ' Any value other than TRUE is already known to be FALSE here. For
                            ' example, "true" and "True" are both stored as True.
                            drData.Item("Active") = (CStr(drInputData.Item("Active")).ToUpper = "TRUE")
                            dtData.Rows.Add(drData)
                            intInputRowCount = intInputRowCount + 1

                        Else

                            clnRecordErrors.Add(CreateParentRecordNotFoundError("StormIdentifier", "Storm Identifier", CStr(drInputData.Item("StormIdentifier")), intFileRowCount))

                        End If

                    End If

                Loop
                ' All accepted rows are written by the single Update after the loop.
                .Close()
            End With

            'in this instance we just save all the data to the database at once.  
            daData.Update(dtData)
            If trnData IsNot Nothing Then
                trnData.Commit()
                trnData = Nothing
            End If

            'check if an error occured
            blnErrorsOccurred = (clnRecordErrors.Count > 0)

            'write error count 
            If (blnImportLog) Then
                WriteImportErrorsToLog(swOutputFile, clnRecordErrors, "Specific Storm", intInputRowCount)
            End If

        Catch ex As Exception

            If trnData IsNot Nothing Then
                trnData.Rollback()
                trnData = Nothing
            End If
            WriteUnhandledError("ImportStormsFromCSV", "modImportTemplates", ex, "")
            intInputRowCount = -1
            blnErrorsOccurred = True

            If (blnImportLog) Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("SPECIFIC STORM IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If

            Exit Function

        Finally

            ' Runs on every exit, including the early returns, so both connections are always
            ' passed to disconnectFromData.
            disconnectFromData(cnData)
            disconnectFromData(cnInput)
            cnData = Nothing
            cmdData = Nothing
            drData = Nothing
            dtData = Nothing
            dcbData = Nothing
            daData = Nothing
            cnInput = Nothing
            drInputData = Nothing
            cmdInput = Nothing
            ' Set in Finally so every exit returns either the inserted count or -1.
            ImportSpecificStormsFromCSV = intInputRowCount

        End Try

    End Function

End Module
