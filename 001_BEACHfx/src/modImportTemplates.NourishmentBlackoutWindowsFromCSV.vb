Imports System.Data.OleDb

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the number of windows added to tblNourishmentBlackoutWindows, or -1 when the import
    ''' is aborted. blnErrorsOccurred is True when any row was rejected or the import failed.
    ''' </summary>
    Public Function ImportNourishmentBlackoutWindowsFromCSV(ByRef strCSVFilePath As String, _
                                                                ByRef blnOverwrite As Boolean, _
                                                                ByRef blnImportLog As Boolean, _
                                                                ByRef swOutputFile As System.IO.StreamWriter, _
                                                                ByRef blnErrorsOccurred As Boolean) As Integer


        'VARIABLES
        '*****************************************************************************************
        '-----------------------------------------------------------------------------------------
        'General
        '-----------------------------------------------------------------------------------------
        Dim strCSVDirectoryPath As String = ""
        Dim strCSVFileName As String = ""
        Dim drCSVData As OleDbDataReader = Nothing
        Dim sglPercentComplete As Single

        Dim intRecordCount As Integer = 0

        Dim strSQL As String = ""
        Dim cnCSVFile As OleDb.OleDbConnection = Nothing
        Dim cmCSVFile As OleDb.OleDbCommand = Nothing
        Dim cnNew As OleDbConnection = Nothing
        Dim cmNew As OleDbCommand = Nothing
        Dim daTarget As OleDbDataAdapter = Nothing
        Dim cbTarget As OleDbCommandBuilder = Nothing
        Dim dtTarget As DataTable = Nothing
        Dim drTarget As DataRow = Nothing
        Dim trnNew As OleDbTransaction = Nothing

        Dim intImportRowNumber As Integer
        Dim colValidationErrors As Collection = Nothing

        'Code included to support already-defined blackout windows...
        Dim arlExistingWindows As ArrayList = Nothing
        Dim intExistingWindowIndex As Integer = 0
        '-----------------------------------------------------------------------------------------

        Try

            cnNew = New OleDbConnection
            cmNew = New OleDbCommand
            daTarget = New OleDbDataAdapter
            cbTarget = New OleDbCommandBuilder
            colValidationErrors = New Collection

            'Initialize the connection to the new database and command object
            blnErrorsOccurred = False
            If modDataControl.connectToData(cnNew, "") = True Then
                'Establish a connection to the Microsoft text CSV file.
                Dim intFileNameSlashPosition As Integer = strCSVFilePath.LastIndexOf("\")
                ' The Jet text provider treats the folder as the database and the file name as the
                ' table. Both are therefore split from the full path.
                If intFileNameSlashPosition <> strCSVFilePath.Length - 1 Then
                    strCSVDirectoryPath = strCSVFilePath.Substring(0, intFileNameSlashPosition)
                    strCSVFileName = strCSVFilePath.Substring(intFileNameSlashPosition + 1)
                End If

                'Establish the connection to the CSV file and the schema defination file.  The schema defination file is required
                'to make the column headers appear properly.  Without the schema defination, the header information is lost when the
                'data is handled here and spikes are thrown...
                Dim strDBConnect As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                                "Data Source=" & strCSVDirectoryPath & ";" & _
                                                "Extended Properties=""text;HDR=YES;FMT=Delimited"""
                cnCSVFile = New OleDb.OleDbConnection(strDBConnect.Trim)
                cnCSVFile.Open()

                cmNew = New OleDb.OleDbCommand
                cmNew.Connection = cnNew

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Nourishment Blackout Windows")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If blnOverwrite = False Then
                        swOutputFile.WriteLine("Appending to existing Nourishment Blackout Windows")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Nourishment Blackout Windows")
                    End If
                End If

                'Code included to support already-defined blackout windows...
                arlExistingWindows = New ArrayList
                Dim cmExistingWindowCommand As New OleDbCommand
                Dim drExistingWindowData As OleDb.OleDbDataReader
                Dim drExistingWindowCSV As OleDb.OleDbDataReader

                'Get all of the unique BlackoutWindowDescription column values...
                If blnOverwrite = False Then
                    strSQL = "SELECT DISTINCT nbw.BlackoutWindowDescription " & _
                             "FROM tblNourishmentBlackoutWindows nbw " & _
                             "WHERE nbw.BlackoutWindowDescription IS NOT NULL;"
                    cmExistingWindowCommand.CommandText = strSQL
                    cmExistingWindowCommand.Connection = cnNew
                    drExistingWindowData = cmExistingWindowCommand.ExecuteReader
                    drExistingWindowCSV = drExistingWindowData
                    While drExistingWindowCSV.Read
                        arlExistingWindows.Add(CStr(drExistingWindowData.GetValue(0)))
                    End While
                    ' The reader must be closed before cnNew runs the DELETE or the Fill. While an
                    ' OleDbDataReader is open, its connection can do nothing else.
                    drExistingWindowCSV.Close()
                    drExistingWindowCSV = Nothing
                End If

                'Execute the selection command...
                strSQL = "SELECT * FROM [" & strCSVFileName & "]"
                cmCSVFile = New OleDbCommand
                cmCSVFile.CommandText = strSQL
                cmCSVFile.Connection = cnCSVFile
                Try
                    ' The CSV reader is opened before the overwrite DELETE. A missing file or a
                    ' wrong template therefore aborts the import while the existing windows are
                    ' still in place.
                    drCSVData = cmCSVFile.ExecuteReader
                Catch ex As Exception
                    Dim strImportErrorMessage As String = "Error importing data: " & ex.Message & _
                                                            "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strImportErrorMessage, MsgBoxStyle.Critical, "Nourishment Blackout Window Import Aborted")
                    intRecordCount = -1
                    blnErrorsOccurred = True
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("NOURISHMENT BLACKOUT WINDOW IMPORT FAILED")
                        swOutputFile.WriteLine(strImportErrorMessage)
                    End If
                    ' The Finally block still runs after Exit Function. It closes both connections
                    ' and returns intRecordCount, which is -1 here.
                    Exit Function
                End Try

                'If importing and overwriting, delete all of the current time windows
                If blnOverwrite = True Then
                    ' In overwrite mode every existing window is removed before any CSV row is
                    ' validated. Rows rejected later do not bring the deleted rows back. The DELETE
                    ' and the Update below run in one transaction, so if a later step throws, it is
                    ' rolled back and the existing windows stay.
                    strSQL = "DELETE * FROM tblNourishmentBlackoutWindows"
                    cmNew.Connection = cnNew
                    trnNew = cnNew.BeginTransaction()
                    cmNew.Transaction = trnNew
                    cmNew.CommandText = strSQL
                    cmNew.ExecuteNonQuery()
                End If

                'Get the table adapter ready to accept the new data
                strSQL = "SELECT * FROM tblNourishmentBlackoutWindows;"
                daTarget = New OleDbDataAdapter(strSQL, cnNew)
                daTarget.SelectCommand.Transaction = trnNew

                'Obtain the data set, then create a table to hold the data from the table and fill
                'the table with the data from the database...
                dtTarget = New DataTable("tblNourishmentBlackoutWindows")
                ' Existing rows are loaded only so that the adapter and command builder have the
                ' table schema. They are left unchanged, so Update sends only the rows added in
                ' the loop.
                daTarget.Fill(dtTarget)

                'Create a command builder to keep the targetted table and the database synched
                'during insert, update and delete operations
                cbTarget = New OleDbCommandBuilder(daTarget)
                ' OleDbCommandBuilder can build the update and delete commands only when the
                ' SELECT returns a primary key or unique column. Without one these calls throw,
                ' and the import fails with -1.
                daTarget.InsertCommand = cbTarget.GetInsertCommand
                daTarget.DeleteCommand = cbTarget.GetDeleteCommand
                daTarget.UpdateCommand = cbTarget.GetUpdateCommand
                daTarget.InsertCommand.Transaction = trnNew
                daTarget.DeleteCommand.Transaction = trnNew
                daTarget.UpdateCommand.Transaction = trnNew

                intRecordCount = 0
                intImportRowNumber = intRecordCount 'ADD PLUS 1 HERE ONLY WHEN HEADER IS PRESENT ON THE INPUT FILE. I.E. WHEN A COL_definition file is used.
                While drCSVData.Read
                    'Increment the row counter.
                    intImportRowNumber = intRecordCount + colValidationErrors.Count + 1 + 1

                    'Check for required values and required value type first.
                    'This way, if problem values are discovered no value retrieval errors will occur
                    'and all problem values are caught prior to line segment creation.
                    If IsDBNull(drCSVData("BlackoutWindowDescription")) = True Then
                        colValidationErrors.Add(CreateValueRequiredError("BlackoutWindowDescription", "Blackout Window Description", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowStartMonth")) = True Then
                        colValidationErrors.Add(CreateValueRequiredError("BlackoutWindowStartMonth", "Blackout Window Start Month", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowStartMonth")) = False AndAlso (Convert.ToInt32(drCSVData("BlackoutWindowStartMonth")) < 1 OrElse Convert.ToInt32(drCSVData("BlackoutWindowStartMonth")) > 12) Then
                        colValidationErrors.Add(CreateValueOutsideRangeError("BlackoutWindowStartMonth", "Blackout Window Start Month", CStr(drCSVData("BlackoutWindowStartMonth")), "1", "12", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowStartDay")) = True Then
                        colValidationErrors.Add(CreateValueRequiredError("BlackoutWindowStartDay", "Blackout Window Start Day", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowStartDay")) = False AndAlso (Convert.ToInt32(drCSVData("BlackoutWindowStartDay")) < 1 OrElse Convert.ToInt32(drCSVData("BlackoutWindowStartDay")) > 31) Then
                        ' Days are checked against 1-31 only, not against the length of the given
                        ' month. For example, month 2 with day 31 is accepted.
                        colValidationErrors.Add(CreateValueOutsideRangeError("BlackoutWindowStartDay", "Blackout Window Start Day", CStr(drCSVData("BlackoutWindowStartDay")), "1", "31", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowEndMonth")) = True Then
                        colValidationErrors.Add(CreateValueRequiredError("BlackoutWindowEndMonth", "Blackout Window End Month", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowEndMonth")) = False AndAlso (Convert.ToInt32(drCSVData("BlackoutWindowEndMonth")) < 1 OrElse Convert.ToInt32(drCSVData("BlackoutWindowEndMonth")) > 12) Then
                        colValidationErrors.Add(CreateValueOutsideRangeError("BlackoutWindowEndMonth", "Blackout Window End Month", CStr(drCSVData("BlackoutWindowEndMonth")), "1", "12", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowEndDay")) = True Then
                        colValidationErrors.Add(CreateValueRequiredError("BlackoutWindowEndDay", "Blackout Window End Day", intImportRowNumber))
                    ElseIf IsDBNull(drCSVData("BlackoutWindowEndDay")) = False AndAlso (Convert.ToInt32(drCSVData("BlackoutWindowEndDay")) < 1 OrElse Convert.ToInt32(drCSVData("BlackoutWindowEndDay")) > 31) Then
                        colValidationErrors.Add(CreateValueOutsideRangeError("BlackoutWindowEndDay", "Blackout Window End Day", CStr(drCSVData("BlackoutWindowEndDay")), "1", "31", intImportRowNumber))
                    Else

                        'Code to support loading already-defined blackout windows...
                        'Check to see if the current time window already exists, if it does, don't add it again and
                        'skip importing it.
                        intExistingWindowIndex = -1
                        If IsDBNull(drCSVData("BlackoutWindowDescription")) = False Then
                            ' ArrayList.IndexOf compares with Equals, so the match is exact and
                            ' case-sensitive. "Summer" and "summer" are treated as different
                            ' windows.
                            intExistingWindowIndex = arlExistingWindows.IndexOf(CStr(drCSVData("BlackoutWindowDescription")))
                        End If

                        ' In append mode the list holds the descriptions already in the database.
                        ' In overwrite mode it starts empty, so only repeats within the CSV itself
                        ' are rejected.
                        If intExistingWindowIndex = -1 Then
                            drTarget = dtTarget.NewRow
                            '-----------------------------------------------------------------------------------
                            'Set the data in the new record and add it to the target table.
                            '-----------------------------------------------------------------------------------
                            drTarget("BlackoutWindowDescription") = drCSVData("BlackoutWindowDescription")
                            drTarget("BlackoutWindowStartMonth") = drCSVData("BlackoutWindowStartMonth")
                            drTarget("BlackoutWindowStartDay") = drCSVData("BlackoutWindowStartDay")
                            drTarget("BlackoutWindowEndMonth") = drCSVData("BlackoutWindowEndMonth")
                            drTarget("BlackoutWindowEndDay") = drCSVData("BlackoutWindowEndDay")
                            ' New rows stay in dtTarget until daTarget.Update runs after the loop.
                            ' An exception before then saves none of them.
                            dtTarget.Rows.Add(drTarget)
                            intRecordCount += 1

                            'Add the nourishment blackout window to the array list.  This is to ensure that any duplicate blackout window
                            'descriptions are flagged as errors.
                            arlExistingWindows.Add(drCSVData("BlackoutWindowDescription"))
                        Else
                            colValidationErrors.Add(CreateDuplicateRecordError("BlackoutWindowDescription", "Blackout Window Description", CStr(drCSVData("BlackoutWindowDescription")), intImportRowNumber))
                        End If

                    End If
                End While
                drCSVData.Close()
                drCSVData = Nothing

                'Insert all the data in the dataset back into the database
                daTarget.Update(dtTarget)
                If trnNew IsNot Nothing Then
                    trnNew.Commit()
                    trnNew = Nothing
                End If

                ' Duplicate descriptions count as errors here just like missing or out-of-range
                ' values. The valid rows are still saved.
                blnErrorsOccurred = (colValidationErrors.Count > 0)

                If blnImportLog = True Then
                    'Write all import errors to the log file...
                    WriteImportErrorsToLog(swOutputFile, colValidationErrors, "Nourishment Blackout Window", intRecordCount)
                End If

            Else
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                intRecordCount = -1
                blnErrorsOccurred = True
                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("NOURISHMENT BLACKOUT WINDOW IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If

        Catch ex As Exception
            If trnNew IsNot Nothing Then
                trnNew.Rollback()
                trnNew = Nothing
            End If
            WriteUnhandledError("ImportNourishmentBlackoutWindowsFromCSV", "modImportTemplates", ex, "")
            intRecordCount = -1
            blnErrorsOccurred = True
            If blnImportLog = True Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("NOURISHMENT BLACKOUT WINDOW IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            disconnectFromData(cnNew)
            disconnectFromData(cnCSVFile)

            'Clean up all the variables
            cnNew = Nothing
            cmNew = Nothing
            drTarget = Nothing
            dtTarget = Nothing
            cbTarget = Nothing
            daTarget = Nothing
            cnCSVFile = Nothing
            drCSVData = Nothing
            cmCSVFile = Nothing

            ImportNourishmentBlackoutWindowsFromCSV = intRecordCount

        End Try

    End Function

End Module
