' Imports storm season rows from a CSV file into tblStormSeason. It returns the number of rows
' added, or -1 when the import cannot run, and sets blnErrorsOccurred through its ByRef argument.
' It opens the database through connectToData and reads the CSV through a second Jet text
' connection, whose data source is the file's folder so that the file name serves as the table
' name. Each CSV row passes through a chain of checks that stops at the first failure: failing
' rows are collected as error objects, and passing rows are added to a DataTable filled from
' tblStormSeason. In overwrite mode the old rows are deleted inside a transaction that also covers
' the adapter's inserts, so an exception rolls the deletion back; in append mode existing season
' numbers are loaded first and treated as duplicates.
Partial Module modImportTemplates

#Region " STORM SEASONS "

    ''' <summary>
    ''' Imports the Storm Seasons from a CSV template file into the database.
    ''' </summary>
    Public Function ImportStormSeasonsFromCSV(ByRef strCSVFilePath As String,
                                        ByRef blnOverwrite As Boolean,
                                        ByRef blnImportLog As Boolean,
                                        ByRef swOutputFile As System.IO.StreamWriter,
                                        ByRef blnErrorsOccurred As Boolean) As Integer

        '-------------------------------------------------------------------------------------
        ' INFO: CODE FOR IMPORTING THE STORM SEASON DATA ONLY
        '-------------------------------------------------------------------------------------
        Dim strFileDirectory As String = ""
        Dim strFileName As String = ""
        Dim rstReader As OleDb.OleDbDataReader = Nothing
        Dim intNumberOfRecordsImported As Integer = 0
        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmdADO As OleDb.OleDbCommand = Nothing
        Dim cnADOConnectionReader As OleDb.OleDbConnection = Nothing
        Dim cmdADOReader As OleDb.OleDbCommand = Nothing
        Dim daADO As OleDb.OleDbDataAdapter = Nothing
        Dim cbADO As OleDb.OleDbCommandBuilder = Nothing
        Dim dtData As DataTable = Nothing
        Dim rwData As DataRow = Nothing
        Dim trnADO As OleDb.OleDbTransaction = Nothing

        Dim arrSeasons As ArrayList = Nothing
        Dim colErrors As Collection = Nothing

        Try

            cnADO = New OleDb.OleDbConnection
            cmdADO = New OleDb.OleDbCommand
            daADO = New OleDb.OleDbDataAdapter
            cbADO = New OleDb.OleDbCommandBuilder
            colErrors = New Collection
            ' The ByRef flag is cleared first; every failure path below sets it to True, and the
            ' success path sets it from the error count.
            blnErrorsOccurred = False

            'First connect the ADO Command and Adapter to the db
            If connectToData(cnADO) = True Then

                'First get the reader ready
                '------------------------------------------------------------
                'output some information about the CSV file to be imported
                'database name is c:\<directoryname>
                'tablename is <filename>.csv

                Dim intPosition As Integer = strCSVFilePath.LastIndexOf("\")
                If intPosition <> strCSVFilePath.Length - 1 Then
                    strFileDirectory = strCSVFilePath.Substring(0, intPosition)
                    strFileName = strCSVFilePath.Substring(intPosition + 1)
                End If

                CreateCSVSchemaFile(strFileDirectory, strFileName)

                ' With the Jet text driver the Data Source is a folder and each file in it is a
                ' table; HDR=YES makes the first CSV line the column names, which is why the loop
                ' reads fields by name such as "StormSeasonNumber".
                Dim strConnString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strFileDirectory + ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                cnADOConnectionReader = New OleDb.OleDbConnection(strConnString.Trim)
                cnADOConnectionReader.Open()
                cmdADO = New OleDb.OleDbCommand
                With cmdADO
                    .Connection = cnADO
                End With

                ' The log header and mode line are written before anything is read, so even a
                ' failed run's log shows which import it was.
                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Storm Seasons")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If blnOverwrite = False Then
                        swOutputFile.WriteLine("Appending to existing Storm Seasons")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Storm Seasons")
                    End If
                End If


                'Create the arraylist for duplicate testing
                arrSeasons = New ArrayList

                ' In append mode the season numbers already in the table are preloaded, so a CSV
                ' row reusing one is reported as a duplicate instead of inserted. In overwrite
                ' mode the list starts empty because those rows are about to be deleted, so only
                ' repeats inside the CSV count.
                If blnOverwrite = False Then
                    strSQL = "SELECT DISTINCT ss.StormSeasonNumber FROM tblStormSeason ss;"
                    Dim cmdADOTest As New OleDb.OleDbCommand(strSQL, cnADO)
                    Dim mReader As OleDb.OleDbDataReader = cmdADOTest.ExecuteReader
                    With mReader
                        While .Read
                            arrSeasons.Add(CType(mReader.GetValue(0), Integer))
                        End While
                        .Close()
                    End With
                End If

                'Load the reader
                strSQL = "select * from [" & strFileName & "]"
                cmdADOReader = New OleDb.OleDbCommand
                cmdADOReader.CommandText = strSQL
                cmdADOReader.Connection = cnADOConnectionReader

                Try
                    ' A failure to open the CSV is shown to the user and logged, and the function
                    ' exits with -1. No delete has run yet, so the table is untouched, and the
                    ' Finally block still closes both connections and assigns the return value.
                    rstReader = cmdADOReader.ExecuteReader
                Catch ex As Exception
                    Dim strMessage As String = "Error importing data: " + ex.Message + "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMessage, MsgBoxStyle.Critical, "Storm Season Import Aborted")
                    intNumberOfRecordsImported = -1 ' flag that an error occured
                    blnErrorsOccurred = True

                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("STORM SEASON IMPORT FAILED")
                        swOutputFile.WriteLine(strMessage)
                    End If

                    Exit Function
                End Try

                ' The delete runs only after the CSV opened successfully. The transaction exists
                ' only in overwrite mode; in append mode trnADO stays Nothing and the adapter
                ' commands below run without one.
                If blnOverwrite = True Then
                    'first delete the existing Storm Seasons
                    strSQL = "DELETE * FROM tblStormSeason"
                    cmdADO.Connection = cnADO
                    trnADO = cnADO.BeginTransaction()
                    cmdADO.Transaction = trnADO
                    cmdADO.CommandText = strSQL
                    cmdADO.ExecuteNonQuery()
                End If

                'Now create the DataAdapter & Reference it to the Storm Season Table
                strSQL = "SELECT * FROM tblStormSeason;"
                daADO = New System.Data.OleDb.OleDbDataAdapter(strSQL, cnADO)
                ' While a transaction is open on the connection, OleDb commands on it must be
                ' enlisted in that transaction or they throw; in overwrite mode this select
                ' therefore sees the table already emptied by the delete.
                daADO.SelectCommand.Transaction = trnADO

                dtData = New DataTable("tblStormSeason")
                ' Filling loads existing rows as Unchanged, so the later Update sends only the
                ' rows added in the loop, as inserts; it also gives dtData the table's columns for
                ' NewRow.
                daADO.Fill(dtData)

                'Set the Command Builder to build the SQL statements for us
                cbADO = New System.Data.OleDb.OleDbCommandBuilder(daADO)

                daADO.InsertCommand = cbADO.GetInsertCommand
                daADO.DeleteCommand = cbADO.GetDeleteCommand
                daADO.UpdateCommand = cbADO.GetUpdateCommand
                ' Each generated command is enlisted in the transaction for the same reason as the
                ' select above.
                daADO.InsertCommand.Transaction = trnADO
                daADO.DeleteCommand.Transaction = trnADO
                daADO.UpdateCommand.Transaction = trnADO

                intNumberOfRecordsImported = 0

                'Update recordcount and inform user
                Dim intCurrentRow As Integer = 0
                With rstReader
                    Do While .Read
                        intCurrentRow = intNumberOfRecordsImported + colErrors.Count + 1 + 1 'plus 1 for zero based, plus 1 for header row

                        'START DATA VALIDATION
                        '-------------------------------------------------

                        'StormSeasonNumber
                        '-------------------------------------------------
                        If True = IsDBNull(.Item("StormSeasonNumber")) Then
                            colErrors.Add(CreateValueRequiredError("StormSeasonNumber", "Storm Season Number", intCurrentRow))
                        ElseIf True = Not IsNumeric(.Item("StormSeasonNumber")) Then
                            colErrors.Add(CreateValueNotNumericError("StormSeasonNumber", "Storm Season Number", .Item("StormSeasonNumber"), intCurrentRow))

                            'StormSeasonStartMonth
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("StormSeasonStartMonth"))) And False = IsNumeric(.Item("StormSeasonStartMonth")) Then
                            colErrors.Add(CreateValueNotNumericError("StormSeasonStartMonth", "Storm Season Start Month", .Item("StormSeasonStartMonth"), intCurrentRow))
                        ElseIf (False = IsDBNull(.Item("StormSeasonStartMonth"))) AndAlso (Convert.ToInt32(.Item("StormSeasonStartMonth")) < 1 Or Convert.ToInt32(.Item("StormSeasonStartMonth")) > 12) Then
                            colErrors.Add(CreateValueOutsideRangeError("StormSeasonStartMonth", "Storm Season Start Month", .Item("StormSeasonStartMonth"), "1", "12", intCurrentRow))

                            'StormSeasonStartDay
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("StormSeasonStartDay"))) And False = IsNumeric(.Item("StormSeasonStartDay")) Then
                            colErrors.Add(CreateValueNotNumericError("StormSeasonStartDay", "Storm Season Start Day", .Item("StormSeasonStartDay"), intCurrentRow))
                        ElseIf (False = IsDBNull(.Item("StormSeasonStartDay"))) AndAlso (Convert.ToInt32(.Item("StormSeasonStartDay")) < 1 Or Convert.ToInt32(.Item("StormSeasonStartDay")) > 31) Then
                            colErrors.Add(CreateValueOutsideRangeError("StormSeasonStartDay", "Storm Season Start Day", .Item("StormSeasonStartDay"), "1", "31", intCurrentRow))

                            'StormSeasonEndMonth
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("StormSeasonEndMonth"))) And False = IsNumeric(.Item("StormSeasonEndMonth")) Then
                            colErrors.Add(CreateValueNotNumericError("StormSeasonEndMonth", "Storm Season End Month", .Item("StormSeasonEndMonth"), intCurrentRow))
                        ElseIf (False = IsDBNull(.Item("StormSeasonEndMonth"))) AndAlso (Convert.ToInt32(.Item("StormSeasonEndMonth")) < 1 Or Convert.ToInt32(.Item("StormSeasonEndMonth")) > 12) Then
                            colErrors.Add(CreateValueOutsideRangeError("StormSeasonEndMonth", "Storm Season End Month", .Item("StormSeasonEndMonth"), "1", "12", intCurrentRow))

                            'StormSeasonEndDay
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("StormSeasonEndDay"))) And False = IsNumeric(.Item("StormSeasonEndDay")) Then
                            colErrors.Add(CreateValueNotNumericError("StormSeasonEndDay", "Storm Season End Day", .Item("StormSeasonEndDay"), intCurrentRow))
                        ElseIf (False = IsDBNull(.Item("StormSeasonEndDay"))) AndAlso (Convert.ToInt32(.Item("StormSeasonEndDay")) < 1 Or Convert.ToInt32(.Item("StormSeasonEndDay")) > 31) Then
                            colErrors.Add(CreateValueOutsideRangeError("StormSeasonEndDay", "Storm Season End Day", .Item("StormSeasonEndDay"), "1", "31", intCurrentRow))

                            'ProbabilityOfExtraTropicalStorm
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("ProbabilityOfExtraTropicalStorm"))) And (False = IsNumeric(.Item("ProbabilityOfExtraTropicalStorm"))) Then
                            colErrors.Add(CreateValueNotNumericError("ProbabilityOfExtraTropicalStorm", "Probability Of Extra Tropical Storm", .Item("ProbabilityOfExtraTropicalStorm"), intCurrentRow))

                            'ProbabilityOfTropicalStorm
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("ProbabilityOfTropicalStorm"))) And (False = IsNumeric(.Item("ProbabilityOfTropicalStorm"))) Then
                            colErrors.Add(CreateValueNotNumericError("ProbabilityOfTropicalStorm", "Probability Of Tropical Storm", .Item("ProbabilityOfTropicalStorm"), intCurrentRow))

                            'MinimumStormInterArrivalTime
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("MinimumStormInterArrivalTime"))) And False = IsNumeric(.Item("MinimumStormInterArrivalTime")) Then
                            colErrors.Add(CreateValueNotNumericError("MinimumStormInterArrivalTime", "Minimum Storm Inter Arrival Time", .Item("MinimumStormInterArrivalTime"), intCurrentRow))

                            'StormSeasonProbabilityActive
                            '-------------------------------------------------
                        ElseIf True = IsDBNull(.Item("StormSeasonProbabilityActive")) Then
                            colErrors.Add(CreateValueNotBooleanError("StormSeasonProbabilityActive", "Storm Season Probability Active", "", intCurrentRow))
                        ElseIf (False = IsDBNull(.Item("StormSeasonProbabilityActive"))) And (CStr(.Item("StormSeasonProbabilityActive")).ToUpper <> "TRUE") And (CStr(.Item("StormSeasonProbabilityActive")).ToUpper <> "FALSE") Then
                            colErrors.Add(CreateValueNotBooleanError("StormSeasonProbabilityActive", "Storm Season Probability Active", .Item("StormSeasonProbabilityActive"), intCurrentRow))

                            'MaximumNumberOfExtraTropicalStormsInSeason
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("MaximumNumberOfExtraTropicalStormsInSeason"))) And (False = IsNumeric(.Item("MaximumNumberOfExtraTropicalStormsInSeason"))) Then
                            colErrors.Add(CreateValueNotNumericError("MaximumNumberOfExtraTropicalStormsInSeason", "Maximum Number Of Extra Tropical Storms In Season", .Item("MaximumNumberOfExtraTropicalStormsInSeason"), intCurrentRow))

                            'MaximumNumberOfTropicalStormsInSeason
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("MaximumNumberOfTropicalStormsInSeason"))) And (False = IsNumeric(.Item("MaximumNumberOfTropicalStormsInSeason"))) Then
                            colErrors.Add(CreateValueNotNumericError("MaximumNumberOfTropicalStormsInSeason", "Maximum Number Of Tropical Storms In Season", .Item("MaximumNumberOfTropicalStormsInSeason"), intCurrentRow))

                            'PreviousSeasonOverlapDays
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("PreviousSeasonOverlapDays"))) And (False = IsNumeric(.Item("PreviousSeasonOverlapDays"))) Then
                            colErrors.Add(CreateValueNotNumericError("PreviousSeasonOverlapDays", "Previous Season Overlap (Days)", .Item("PreviousSeasonOverlapDays"), intCurrentRow))

                            'NextSeasonOverlapDays
                            '-------------------------------------------------
                        ElseIf (False = IsDBNull(.Item("NextSeasonOverlapDays"))) And (False = IsNumeric(.Item("NextSeasonOverlapDays"))) Then
                            colErrors.Add(CreateValueNotNumericError("NextSeasonOverlapDays", "Next Season Overlap (Days)", .Item("NextSeasonOverlapDays"), intCurrentRow))

                            'Check for duplicates
                        ElseIf arrSeasons.IndexOf(CType(.Item("StormSeasonNumber"), Integer)) = -1 Then

                            'add the new Storm Season
                            '---------------------------------------------------------------
                            rwData = dtData.NewRow
                            rwData.Item("StormSeasonNumber") = .Item("StormSeasonNumber")
                            ' The description is copied without any validation; empty optional
                            ' fields pass through as DBNull.
                            rwData.Item("StormSeasonDescription") = .Item("StormSeasonDescription")
                            rwData.Item("StormSeasonStartMonth") = .Item("StormSeasonStartMonth")
                            rwData.Item("StormSeasonStartDay") = .Item("StormSeasonStartDay")
                            rwData.Item("StormSeasonEndMonth") = .Item("StormSeasonEndMonth")
                            rwData.Item("StormSeasonEndDay") = .Item("StormSeasonEndDay")
                            rwData.Item("ProbabilityOfExtraTropicalStorm") = .Item("ProbabilityOfExtraTropicalStorm")
                            rwData.Item("ProbabilityOfTropicalStorm") = .Item("ProbabilityOfTropicalStorm")
                            rwData.Item("MinimumStormInterArrivalTime") = .Item("MinimumStormInterArrivalTime")
                            ' The validated text becomes a Boolean, so "true" stores True and
                            ' "False" stores False.
                            rwData.Item("StormSeasonProbabilityActive") = (CStr(.Item("StormSeasonProbabilityActive")).ToUpper = "TRUE")
                            rwData.Item("MaximumNumberOfExtraTropicalStormsInSeason") = .Item("MaximumNumberOfExtraTropicalStormsInSeason")
                            rwData.Item("MaximumNumberOfTropicalStormsInSeason") = .Item("MaximumNumberOfTropicalStormsInSeason")
                            rwData.Item("PreviousSeasonOverlapDays") = .Item("PreviousSeasonOverlapDays")
                            rwData.Item("NextSeasonOverlapDays") = .Item("NextSeasonOverlapDays")
                            dtData.Rows.Add(rwData)
                            ' Recording the number makes any later CSV row with the same number a
                            ' duplicate, in both modes.
                            arrSeasons.Add(CType(.Item("StormSeasonNumber"), Integer))
                            intNumberOfRecordsImported = intNumberOfRecordsImported + 1

                        Else
                            ' A duplicate counts as an error, which keeps the row-number
                            ' arithmetic above in step.
                            colErrors.Add(CreateDuplicateRecordError("StormSeasonNumber", "Storm Season Number", .Item("StormSeasonNumber"), intCurrentRow))
                        End If
                    Loop

                    .Close()

                End With


                'Update the DataAdapter with the DataTable to add the storm seasons to our database
                daADO.Update(dtData)
                ' The commit happens only in overwrite mode and makes the delete and the inserts
                ' permanent together.
                If trnADO IsNot Nothing Then
                    trnADO.Commit()
                    trnADO = Nothing
                End If

                ' The count and the flag are independent: a run can return a positive count and
                ' still report errors.
                blnErrorsOccurred = (colErrors.Count > 0)

                If blnImportLog = True Then
                    WriteImportErrorsToLog(swOutputFile, colErrors, "Storm Season", intNumberOfRecordsImported)
                End If


            Else
                MsgBox("Could not connect to the database.", vbCritical + vbOKOnly)
                intNumberOfRecordsImported = -1
                blnErrorsOccurred = True

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("STORM SEASON IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If

        Catch ex As Exception
            ' Rolling back restores the rows deleted in overwrite mode when anything after the
            ' delete throws, including the adapter update.
            If trnADO IsNot Nothing Then
                trnADO.Rollback()
                trnADO = Nothing
            End If
            WriteUnhandledError("ImportStormSeasonsFromCSV", "modImportTemplates", ex)
            ' -1 tells the caller the import failed, as distinct from a run that added zero rows.
            intNumberOfRecordsImported = -1
            blnErrorsOccurred = True

            If blnImportLog = True Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("STORM SEASON IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " + ex.Message)
            End If

        Finally
            ' Both connections are closed on every exit path, including the early Exit Function
            ' after a CSV read failure.
            disconnectFromData(cnADO)
            disconnectFromData(cnADOConnectionReader)

            'Close & destroy ado objects
            cnADO = Nothing
            cmdADO = Nothing
            rwData = Nothing
            dtData = Nothing
            cbADO = Nothing
            daADO = Nothing
            cnADOConnectionReader = Nothing
            rstReader = Nothing
            cmdADOReader = Nothing
            ' The return value is assigned in Finally, so every exit path returns the count as it
            ' stands at that point: the number of imported rows, or -1.
            ImportStormSeasonsFromCSV = intNumberOfRecordsImported

        End Try

    End Function

#End Region

End Module
