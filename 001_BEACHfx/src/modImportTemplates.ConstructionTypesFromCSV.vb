Imports System.Data
Imports System.Data.OleDb

Partial Module modImportTemplates

#Region "Construction Types"

    ''' <summary>
    ''' Imports construction types from a CSV template. Returns the number of rows added, or -1 when
    ''' the import fails. blnErrorsOccurred is True when any row was rejected or the import failed.
    ''' swOutputFile is written only when blnImportLog is True.
    ''' </summary>
    Public Function ImportConstructionTypesFromCSV(ByRef strCSVFilePath As String, ByRef blnOverwrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As System.IO.StreamWriter, _
                                                   ByRef blnErrorsOccurred As Boolean) As Integer

        'PURPOSE: Read from a prepopulated CSV template file and import construction type data into the database

        Dim strCSVFileDir As String = ""        'STORES the path of the CSV file
        Dim strCSVFileName As String = ""       'STORES the file name of the CSV file

        Dim drSourceRecords As OleDbDataReader = Nothing 'Data reader that will read the source records from the CSV file

        Dim lngRecordsCreated As Integer = 0       'Number of records created during this import
        Dim strQuery As String = ""                 'STORES the query that will be run against the CSV file
        Dim cnConnection As OleDbConnection = Nothing   'Connection to the CSV file
        Dim cmdExcelCommand As OleDbCommand = Nothing
        Dim cnData As OleDbConnection = Nothing     'Connection to the database where the backend data is stored
        Dim cmdDBCommand As OleDbCommand = Nothing
        Dim adData As OleDbDataAdapter = Nothing
        Dim cmdBuilder As OleDbCommandBuilder = Nothing
        Dim dtConstructionTypes As DataTable = Nothing
        Dim drConstructionType As DataRow = Nothing

        Dim arrExistingConstructionTypeNumbers As ArrayList = Nothing
        Dim arrExistingConstructionTypeCodes As ArrayList = Nothing
        Dim intIndex As Integer = 0
        Dim trnData As OleDbTransaction = Nothing

        Dim colImportErrors As Collection = Nothing

        Try

            'Initialize the data connection and command objects
            cnData = New OleDb.OleDbConnection
            cmdDBCommand = New OleDb.OleDbCommand
            adData = New OleDb.OleDbDataAdapter
            cmdBuilder = New OleDb.OleDbCommandBuilder
            colImportErrors = New Collection

            'Initialize variables
            blnErrorsOccurred = False

            'Open a connection to the database
            If connectToData(cnData, "") = True Then

                'Create a schema file to describe the field types in the Construction CSV file
                Dim intSlashLocation As Integer = strCSVFilePath.LastIndexOf("\")
                ' When the path ends with a backslash, the directory and file name both stay
                ' empty.
                If intSlashLocation <> strCSVFilePath.Length - 1 Then
                    strCSVFileDir = strCSVFilePath.Substring(0, intSlashLocation)
                    strCSVFileName = strCSVFilePath.Substring(intSlashLocation + 1)
                End If
                ' This runs before the CSV query, so the field types it describes apply when the
                ' text driver reads the file.
                CreateCSVSchemaFile(strCSVFileDir, strCSVFileName, ImportType.ConstructionTypes)

                'Open a connection to the CSV file that contains import/export data
                Dim CSVCnxStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strCSVFileDir & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                cnConnection = New OleDbConnection(CSVCnxStr.Trim)
                cnConnection.Open()
                cmdDBCommand = New OleDb.OleDbCommand()
                cmdDBCommand.Connection = cnData

                'Write the output file
                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Construction Types")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If blnOverwrite = False Then
                        swOutputFile.WriteLine("Appending to existing Construction Types")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Construction Types")
                    End If
                End If

                'BEGIN UPDATE ROUTINE ----------------------------------------------------------------

                'Initialize ArrayLists to store the existing Construction Types
                arrExistingConstructionTypeNumbers = New ArrayList
                arrExistingConstructionTypeCodes = New ArrayList

                ' In overwrite mode both lists start empty. Each row added by this import is put in
                ' the lists, so later rows with the same number or code are rejected.
                If blnOverwrite = False Then
                    'Queries to return the existing Construction Types out so we can see if we need to append or not.
                    strQuery = "SELECT DISTINCT ct.ConstructionTypeNumber, UCase(ct.ConstructionTypeCode) " _
                                & "FROM tblConstructionType ct " _
                                & "WHERE ct.ConstructionTypeNumber IS NOT NULL " _
                                & "AND ct.ConstructionTypeCode IS NOT NULL;"
                    Dim cmdReader As New OleDbCommand(strQuery, cnData)
                    Dim drPreExistingTypes As OleDbDataReader = cmdReader.ExecuteReader
                    With drPreExistingTypes
                        While .Read
                            arrExistingConstructionTypeNumbers.Add(CInt(drPreExistingTypes.GetValue(0)))
                            arrExistingConstructionTypeCodes.Add(CStr(drPreExistingTypes.GetValue(1)))
                        End While
                        .Close()
                    End With
                    drPreExistingTypes = Nothing
                End If

                'Query the template file
                strQuery = "SELECT * FROM [" + strCSVFileName + "]"

                'Create the command object
                cmdExcelCommand = New OleDbCommand()
                cmdExcelCommand.CommandText = strQuery
                cmdExcelCommand.Connection = cnConnection

                'Try to execute the query
                Try
                    'Run the query
                    drSourceRecords = cmdExcelCommand.ExecuteReader
                Catch sqlEx As Exception
                    Dim strErrMsg As String
                    strErrMsg = "Error importing data: " + sqlEx.Message + "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strErrMsg, MsgBoxStyle.Critical, "Construction Type Import Aborted")
                    lngRecordsCreated = -1
                    blnErrorsOccurred = True
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("CONSTRUCTION TYPE IMPORT FAILED")
                        swOutputFile.WriteLine(strErrMsg)
                    End If
                    ' The Finally block still runs on this exit. It closes both connections and
                    ' returns the -1 set above.
                    Exit Function
                End Try

                'Overwrite existing Construction types
                If blnOverwrite = True Then

                    'Delete from the Construction Type table
                    strQuery = "DELETE * FROM tblConstructionType"
                    cmdDBCommand.Connection = cnData
                    cmdDBCommand.CommandText = strQuery
                    trnData = cnData.BeginTransaction()
                    cmdDBCommand.Transaction = trnData
                    cmdDBCommand.ExecuteNonQuery()

                End If

                'Load the existing records so that we can add new records.
                strQuery = "SELECT * FROM tblConstructionType;"
                ' In overwrite mode this runs after the delete, so the table starts empty. Rows
                ' are only added, so Update uses only the insert command.
                adData = New OleDbDataAdapter(strQuery, cnData)
                dtConstructionTypes = New DataTable("tblConstructionType")
                adData.SelectCommand.Transaction = trnData
                adData.Fill(dtConstructionTypes)
                cmdBuilder = New OleDbCommandBuilder(adData)
                adData.InsertCommand = cmdBuilder.GetInsertCommand()
                adData.InsertCommand.Transaction = trnData
                adData.DeleteCommand = cmdBuilder.GetDeleteCommand()
                adData.UpdateCommand = cmdBuilder.GetUpdateCommand()

                'Assume there have been 0 records created so far
                lngRecordsCreated = 0
                Dim intRecordIndex As Integer = 0

                While drSourceRecords.Read 'Read the next record from the source table"

                    'Get the record index and convert it to a number that the user will see in the import log
                    intRecordIndex = lngRecordsCreated + colImportErrors.Count + 1 + 1

                    'Perform field validation tests
                    'Check to see if there is a null Construction Type Number (required field - Short Integer)
                    If IsDBNull(drSourceRecords("ConstructionTypeNumber")) = True Then
                        colImportErrors.Add(CreateValueRequiredError("ConstructionTypeNumber", "Construction Type Number", intRecordIndex))
                        'Check to see if the Construction Type Number is numeric
                    ElseIf IsNumeric(drSourceRecords("ConstructionTypeNumber")) = False Then
                        colImportErrors.Add(CreateValueNotNumericError("ConstructionTypeNumber", "Construction Type Number", CStr(drSourceRecords("ConstructionTypeNumber")), intRecordIndex))
                    ElseIf IsDBNull(drSourceRecords("ConstructionTypeCode")) = True Then
                        colImportErrors.Add(CreateValueRequiredError("ConstructionTypeCode", "Construction Type Code", intRecordIndex))
                        'Check for string length > 10
                    ElseIf CStr(drSourceRecords("ConstructionTypeCode")).Length > 10 Then
                        colImportErrors.Add(CreateValueTooLongError("ConstructionTypeCode", "Construction Type Code", CStr(drSourceRecords("ConstructionTypeCode")), 10, intRecordIndex))
                    ElseIf IsDBNull(drSourceRecords("ConstructionTypeDescription")) = True Then
                        colImportErrors.Add(CreateValueRequiredError("ConstructionTypeDescription", "Construction Type Description", intRecordIndex))
                    Else

                        'Check to see if the Construction Type already exists.
                        intIndex = arrExistingConstructionTypeNumbers.IndexOf(CInt(drSourceRecords("ConstructionTypeNumber")))
                        If intIndex = -1 Then
                            ' Codes were read with UCase, so upper-casing here makes the code
                            ' check case-insensitive.
                            intIndex = arrExistingConstructionTypeCodes.IndexOf(CStr(drSourceRecords("ConstructionTypeCode")).ToUpper)
                            If intIndex <> -1 Then
                                'Construction Type Code already exists.
                                colImportErrors.Add(CreateDuplicateRecordError("ConstructionTypeCode", "Construction Type Code", CStr(drSourceRecords("ConstructionTypeCode")), intRecordIndex))
                            End If
                        Else
                            'Construction Type Number already exists.
                            colImportErrors.Add(CreateDuplicateRecordError("ConstructionTypeNumber", "Construction Type Number", CStr(drSourceRecords("ConstructionTypeNumber")), intRecordIndex))
                        End If

                        ' intIndex is still -1 only when neither the number nor the code already
                        ' exists.
                        If intIndex = -1 Then
                            'Create new record
                            drConstructionType = dtConstructionTypes.NewRow()
                            drConstructionType("ConstructionTypeNumber") = drSourceRecords("ConstructionTypeNumber")
                            drConstructionType("ConstructionTypeCode") = drSourceRecords("ConstructionTypeCode")
                            drConstructionType("ConstructionTypeDescription") = drSourceRecords("ConstructionTypeDescription")
                            dtConstructionTypes.Rows.Add(drConstructionType)
                            arrExistingConstructionTypeNumbers.Add(CInt(drSourceRecords("ConstructionTypeNumber")))
                            arrExistingConstructionTypeCodes.Add(CStr(drSourceRecords("ConstructionTypeCode")).ToUpper)
                            ' Rows are only staged in the DataTable here. Nothing reaches the
                            ' database until the Update after the loop.
                            lngRecordsCreated += 1
                        End If
                    End If
                End While

                'Close connection to CSV file
                drSourceRecords.Close()
                drSourceRecords = Nothing

                'Update the records in the database
                adData.Update(dtConstructionTypes)
                If Not trnData Is Nothing Then
                    trnData.Commit()
                    trnData = Nothing
                End If
                ' This is True even when other rows were imported, because any rejected row counts
                ' as an error.
                blnErrorsOccurred = (colImportErrors.Count > 0)

                'Write all import errors to the log file
                If blnImportLog = True Then
                    WriteImportErrorsToLog(swOutputFile, colImportErrors, "Construction Type", lngRecordsCreated)
                End If

            Else

                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                lngRecordsCreated = -1
                blnErrorsOccurred = True
                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("CONSTRUCTION TYPE IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If

            End If

        Catch ex As Exception

            If Not trnData Is Nothing Then
                Try
                    trnData.Rollback()
                Catch
                End Try
                trnData = Nothing
            End If
            WriteUnhandledError("ImportConstructionTypesFromCSV", "modImportTemplates", ex, "")
            lngRecordsCreated = -1
            blnErrorsOccurred = True
            If blnImportLog = True Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("CONSTRUCTION IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " + ex.Message)
            End If

        Finally

            'Close the connections to the CSV and Database files
            disconnectFromData(cnData)
            disconnectFromData(cnConnection)
            cnData = Nothing
            cmdDBCommand = Nothing
            drConstructionType = Nothing
            dtConstructionTypes = Nothing
            cmdBuilder = Nothing
            adData = Nothing
            cnConnection = Nothing
            drSourceRecords = Nothing
            cmdExcelCommand = Nothing

            'Return the total number of records created by the function
            ImportConstructionTypesFromCSV = lngRecordsCreated

        End Try

    End Function

#End Region

End Module
