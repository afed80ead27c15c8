' Reads reach planform rate rows from a CSV template through the Jet text driver and adds them to
' tblReachPlanformRate, optionally deleting the existing rows first. Before any CSV row is read,
' lookup lists are loaded from tblReach and tblPlannedNourishmentAlternative, and each CSV reach
' number and alternative name is turned into an ID through them. The overwrite delete, the fill of
' the target table and the adapter update all run in one transaction on the data connection, so a
' failure after it begins rolls the table back. Row problems go into a collection and, when
' logging is on, are written to the supplied StreamWriter with the appended count.
Imports System.Data.OleDb

Partial Module modImportTemplates

#Region " Reach Planform Rate Import Functions "

    ''' <summary>
    ''' Imports Reach Planform Rate records from the specified CSV file
    ''' </summary>
    Public Function ImportReachPlanformRatesFromCSV(ByRef strCSVFilePath As String, _
                                                    ByRef blnOverwrite As Boolean, _
                                                    ByRef blnImportLog As Boolean, _
                                                    ByRef swOutputFile As System.IO.StreamWriter, _
                                                    ByRef blnErrorsOccurred As Boolean) As Integer

        ' Both stay empty when the path ends in a backslash, because the split below is skipped in
        ' that case.
        Dim strDirectory As String = ""
        Dim strFileName As String = ""

        Dim tblCSVReader As OleDbDataReader = Nothing

        ' Count of rows added to the table and the function's return value; every abort path sets
        ' it to -1.
        Dim intRecordsAppended As Integer = 0

        Dim strSQL As String = ""
        Dim strConnectionString As String = ""

        Dim conCSV As OleDbConnection = Nothing
        Dim cmdCSV As OleDbCommand = Nothing

        Dim conData As OleDbConnection = Nothing
        Dim cmdData As OleDbCommand = Nothing
        Dim daData As OleDbDataAdapter = Nothing
        Dim cmdBuilder As OleDbCommandBuilder = Nothing
        Dim trnData As OleDbTransaction = Nothing
        Dim tblData As DataTable = Nothing
        Dim drNew As DataRow = Nothing
        Dim intPos As Integer = 0

        Dim colErrorMessages As Collection = Nothing

        ' These are parallel lists: the same index in the name and ID lists refers to the same
        ' alternative, and likewise for reach numbers and reach IDs.
        Dim arlPlannedNourishmentAlternativeNames As ArrayList = Nothing
        Dim arlPlannedNourishmentAlternativeIDs As ArrayList = Nothing
        Dim arlReachNumbers As ArrayList = Nothing
        Dim arlReachIDs As ArrayList = Nothing

        Try

            'create table connections
            conData = New OleDbConnection()
            cmdData = New OleDbCommand()
            daData = New OleDbDataAdapter()
            cmdBuilder = New OleDbCommandBuilder()

            colErrorMessages = New Collection()
            ' Cleared up front so the ByRef flag reflects only this import.
            blnErrorsOccurred = False

            ' Everything below needs conData; when connectToData returns False, the Else branch
            ' logs the failure and the function returns -1.
            If connectToData(conData, "") Then

                'connect to the csv file

                'open a connection to the CSV
                'get directory and file name
                intPos = strCSVFilePath.LastIndexOf("\")
                ' The Jet text driver treats a folder as the database and each file in it as a
                ' table, so the path is split at the last backslash: C:\Templates\rates.csv gives
                ' directory C:\Templates and table name rates.csv.
                If intPos <> strCSVFilePath.Length - 1 Then
                    strDirectory = strCSVFilePath.Substring(0, intPos)
                    strFileName = strCSVFilePath.Substring(intPos + 1)
                End If

                'create the connection
                'join the strings together without any spaces since spaces can be in the path names
                strConnectionString = _
                    "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                    "Data Source=" & strDirectory & ";" & _
                    "Extended Properties=""text;HDR=YES;FMT=Delimited"""

                'open the connection
                conCSV = New OleDbConnection(strConnectionString.Trim())
                ' With HDR=YES the first CSV line supplies the column names that the loop reads
                ' fields by, so a template lacking a named column raises an exception that the
                ' outer Catch handles.
                conCSV.Open()

                cmdData = New OleDbCommand()
                cmdData.Connection = conData

                ' The header and the mode line open this import's section of a log that may be
                ' shared with other imports.
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Reach Planform Rate Import")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()

                    If Not blnOverwrite Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Appending to existing Reach Planform Rates")
                    Else
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Overwriting existing Reach Planform Rates")
                    End If
                End If

                'get a list of the existing reaches and Planned Nourishment Alternative names
                arlPlannedNourishmentAlternativeNames = New ArrayList
                arlPlannedNourishmentAlternativeIDs = New ArrayList
                arlReachIDs = New ArrayList()
                arlReachNumbers = New ArrayList()


                ' Both lookup queries run before BeginTransaction, so they need no transaction;
                ' afterwards OleDb requires every command on conData to carry the pending
                ' transaction.
                strSQL = "SELECT r.ReachID, r.ReachNumber " & _
                    "FROM tblReach r;"

                Dim cmdDBCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand(strSQL, conData)
                Dim tblPrimaryReader As OleDbDataReader = cmdDBCommand.ExecuteReader

                ' ArrayList.IndexOf compares with Equals, so the boxed Int32 reach numbers stored
                ' here match the CInt value looked up in the loop.
                With tblPrimaryReader
                    While .Read
                        arlReachIDs.Add(tblPrimaryReader.GetInt32(0))
                        arlReachNumbers.Add(tblPrimaryReader.GetInt32(1))
                    End While
                    .Close()
                End With


                ' Names are upper-cased here and the CSV name is upper-cased with ToUpper, so
                ' matching ignores case; null names are filtered out because GetString cannot read
                ' a null.
                strSQL = "SELECT pna.PlannedNourishmentAlternativeID, UCase(pna.PlannedNourishmentAlternativeName) " & _
                    " FROM tblPlannedNourishmentAlternative pna WHERE pna.PlannedNourishmentAlternativeName IS NOT NULL;"

                cmdDBCommand.CommandText = strSQL
                tblPrimaryReader = cmdDBCommand.ExecuteReader

                With tblPrimaryReader
                    While .Read
                        arlPlannedNourishmentAlternativeIDs.Add(tblPrimaryReader.GetInt32(0))
                        arlPlannedNourishmentAlternativeNames.Add(tblPrimaryReader.GetString(1))
                    End While
                End With
                tblPrimaryReader.Close()

                'open the reader on the CSV
                'Create a select statement to select the records in the text file.
                strSQL = "SELECT * FROM [" & strFileName & "]"

                'setup the reader
                cmdCSV = New OleDb.OleDbCommand()
                cmdCSV.CommandText = strSQL
                cmdCSV.Connection = conCSV

                ' The CSV reader is opened before the transaction and any delete, so a wrong or
                ' unreadable file aborts with the table untouched.
                Try

                    tblCSVReader = cmdCSV.ExecuteReader

                Catch excError As Exception
                    Dim strMessage As String
                    strMessage = "Error importing data: " & excError.Message & "  Please ensure you have chosen the correct CSV template file."

                    MsgBox(strMessage, MsgBoxStyle.Critical, "Reach Planform Rate Import Aborted")
                    intRecordsAppended = -1
                    blnErrorsOccurred = True

                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("REACH PLANFORM RATE IMPORT FAILED")
                        swOutputFile.WriteLine(strMessage)
                    End If

                    ' Exit Function still runs the outer Finally, which closes both connections
                    ' and returns the -1 set above.
                    Exit Function

                End Try

                'if overwriting, remove all the Reach Planform Rate records
                trnData = conData.BeginTransaction()

                If blnOverwrite Then

                    ' This delete runs in the same transaction as the adapter update below, so
                    ' if a later step throws, the existing rates are kept.
                    strSQL = "DELETE * FROM tblReachPlanformRate"

                    cmdData.Connection = conData
                    cmdData.Transaction = trnData
                    cmdData.CommandText = strSQL
                    cmdData.ExecuteNonQuery()
                End If

                strSQL = "SELECT * FROM tblReachPlanformRate;"
                ' Filling inside the transaction after the delete means an overwrite starts from
                ' an empty table; in append mode the existing rows load unchanged, so Update sends
                ' statements only for the new rows.
                daData = New OleDbDataAdapter(strSQL, conData)
                daData.SelectCommand.Transaction = trnData
                tblData = New DataTable("tblReachPlanformRate")
                daData.Fill(tblData)

                ' The builder derives insert, update and delete SQL from the select's schema, and
                ' each generated command is given trnData because conData now has a pending
                ' transaction.
                cmdBuilder = New OleDbCommandBuilder(daData)

                ' Set the DataAdapter's InsertCommand to
                ' cmdBuilder.GetInsertCommand, DeleteCommand to
                ' cmdBuilder.GetDeleteCommand, and UpdateCommand to
                ' cmdBuilder.GetUpdateCommand.
                daData.InsertCommand = cmdBuilder.GetInsertCommand()
                daData.DeleteCommand = cmdBuilder.GetDeleteCommand()
                daData.UpdateCommand = cmdBuilder.GetUpdateCommand()
                daData.InsertCommand.Transaction = trnData
                daData.DeleteCommand.Transaction = trnData
                daData.UpdateCommand.Transaction = trnData

                intRecordsAppended = 0
                Dim intReachID As Integer = 0
                ' Starts at 1 for the header and is incremented before each row is checked, so the
                ' first data row is reported as row 2, its line in the file.
                Dim intCSVRowNumber As Integer = 1

                While tblCSVReader.Read

                    'move to the next CSV row; row 1 is the header row
                    intCSVRowNumber = intCSVRowNumber + 1

                    'check each field for validity here

                    'check required fields
                    If IsDBNull(tblCSVReader.Item("ReachNumber")) Then
                        ' The checks form one ElseIf chain, so a row gets at most one validation
                        ' error, the first that fails, and is then skipped; ReachDescription must
                        ' be present but is never copied into the table.
                        colErrorMessages.Add(CreateValueRequiredError("ReachNumber", "Reach Number", intCSVRowNumber))
                    ElseIf Not IsNumeric(tblCSVReader.Item("ReachNumber")) Then
                        colErrorMessages.Add(CreateValueNotNumericError("ReachNumber", "Reach Number", CStr(tblCSVReader.Item("ReachNumber")), intCSVRowNumber))
                    ElseIf IsDBNull(tblCSVReader.Item("ReachDescription")) Then
                        colErrorMessages.Add(CreateValueRequiredError("ReachDescription", "Reach Description", intCSVRowNumber))
                    ElseIf Not IsDBNull(tblCSVReader.Item("NourishmentCycle")) And _
                        Not IsNumeric(tblCSVReader.Item("NourishmentCycle")) Then
                        ' NourishmentCycle and BermWidthChangeRate may be blank, but a value that
                        ' is present must be numeric.
                        colErrorMessages.Add(CreateValueNotNumericError("NourishmentCycle", "Nourishment Cycle", CStr(tblCSVReader.Item("NourishmentCycle")), intCSVRowNumber))
                    ElseIf Not IsDBNull(tblCSVReader.Item("BermWidthChangeRate")) And _
                        Not IsNumeric(tblCSVReader.Item("BermWidthChangeRate")) Then
                        colErrorMessages.Add(CreateValueNotNumericError("BermWidthChangeRate", "Berm Width Change Rate", CStr(tblCSVReader.Item("BermWidthChangeRate")), intCSVRowNumber))
                    Else
                        intPos = -1
                        ' CInt rounds numeric text to the nearest even integer on a tie, so 4.5
                        ' becomes 4 and 5.5 becomes 6. Example: if reach numbers load as 10, 20,
                        ' 30, a CSV value of 20 gives index 1, and the ReachID at index 1 is used.
                        intPos = arlReachNumbers.IndexOf(CInt(tblCSVReader.Item("ReachNumber")))

                        If intPos <> -1 Then
                            intReachID = CInt(arlReachIDs(intPos))
                            drNew = tblData.NewRow

                            If Not IsDBNull(tblCSVReader.Item("PlannedNourishmentAlternativeName")) Then
                                ' intPos is reused here for the alternative lookup; the reach ID
                                ' was already saved in intReachID.
                                intPos = arlPlannedNourishmentAlternativeNames.IndexOf(CStr(tblCSVReader.Item("PlannedNourishmentAlternativeName")).ToUpper)
                                ' An unknown alternative name falls back to an alternative named
                                ' "NULL" and is logged, but the row is still appended. If no such
                                ' alternative exists, the ID is left unset and the row is not appended.
                                If intPos = -1 Then
                                    intPos = arlPlannedNourishmentAlternativeNames.IndexOf("NULL")

                                    If intPos = -1 Then
                                        colErrorMessages.Add(CreateParentRecordNotFoundError("PlannedNourishmentAlternativeName", _
                                                            "Planned Nourishment Alternative Name", CStr(tblCSVReader.Item("PlannedNourishmentAlternativeName")), intCSVRowNumber))
                                    Else
                                        colErrorMessages.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeName", _
                                                        "Planned Nourishment Alternative Name", CStr(tblCSVReader.Item("PlannedNourishmentAlternativeName")), "NULL", intCSVRowNumber))

                                        drNew("PlannedNourishmentAlternativeID") = arlPlannedNourishmentAlternativeIDs(intPos)
                                    End If
                                Else
                                    drNew("PlannedNourishmentAlternativeID") = arlPlannedNourishmentAlternativeIDs(intPos)
                                End If
                            Else
                                ' A blank alternative name follows the same fallback as an unknown
                                ' one, with an empty string reported as the rejected value.
                                intPos = arlPlannedNourishmentAlternativeNames.IndexOf("NULL")

                                If intPos = -1 Then
                                    colErrorMessages.Add(CreateParentRecordNotFoundError("PlannedNourishmentAlternativeName", _
                                                        "Planned Nourishment Alternative Name", "", intCSVRowNumber))
                                Else
                                    colErrorMessages.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeName", _
                                                    "Planned Nourishment Alternative Name", "", "NULL", intCSVRowNumber))

                                    drNew("PlannedNourishmentAlternativeID") = arlPlannedNourishmentAlternativeIDs(intPos)
                                End If
                            End If

                            drNew("ReachID") = intReachID
                            ' A blank optional CSV field arrives as DBNull and is stored as
                            ' DBNull.
                            drNew("NourishmentCycle") = tblCSVReader.Item("NourishmentCycle")
                            drNew("BermWidthChangeRate") = tblCSVReader.Item("BermWidthChangeRate")
                            ' A new row from NewRow holds DBNull in the ID column until a branch
                            ' above assigns it, so only rows with a resolved or fallback
                            ' alternative are added and counted.
                            If Not IsDBNull(drNew("PlannedNourishmentAlternativeID")) Then
                                tblData.Rows.Add(drNew)

                                intRecordsAppended = intRecordsAppended + 1
                            End If
                        Else
                            ' The reach number is numeric but matches no reach in tblReach, so the
                            ' row is skipped.
                            colErrorMessages.Add(CreateParentRecordNotFoundError("ReachNumber", "Reach Number", CStr(tblCSVReader.Item("ReachNumber")), intCSVRowNumber))
                        End If
                    End If

                End While

                tblCSVReader.Close()

                'update the new records on the database
                daData.Update(tblData)
                ' Update sends an INSERT for each row added in the loop; the commit makes the
                ' delete and the inserts permanent together, and clearing trnData keeps the Catch
                ' from rolling back a committed transaction.
                trnData.Commit()
                trnData = Nothing

                'specify whether or not any errors occurred
                blnErrorsOccurred = (colErrorMessages.Count > 0)

                'write all errors to a log file
                If blnImportLog Then
                    ' The flag set above also counts fallback notes, so blnErrorsOccurred can be
                    ' True even when every row was appended.
                    WriteImportErrorsToLog(swOutputFile, colErrorMessages, "Reach Planform Rate", intRecordsAppended)
                End If

            Else
                'the connection to the database could not be created
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                intRecordsAppended = -1
                blnErrorsOccurred = True

                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("IMPORT OF REACH PLANFORM RATES FOR ALL REACHES FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If

                ' Exit Try skips to Finally, which returns the -1 set above.
                Exit Try
            End If

        Catch excError As Exception
            ' Rolling back restores rows removed by the overwrite delete and discards any inserts
            ' already sent; it is skipped when the failure came before BeginTransaction or after
            ' the commit.
            If trnData IsNot Nothing Then
                trnData.Rollback()
                trnData = Nothing
            End If
            WriteUnhandledError("ImportReachPlanformRatesFromCSV", "modImportTemplates", excError, "")
            intRecordsAppended = -1
            blnErrorsOccurred = True

            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("IMPORT OF REACH PLANFORM RATES FAILED")
                swOutputFile.WriteLine("Error Message: " & excError.Message)
            End If
        Finally
            ' Both connections are closed here on every path, including the early exits.
            disconnectFromData(conData)
            disconnectFromData(conCSV)

            conData = Nothing
            cmdData = Nothing
            drNew = Nothing
            tblData = Nothing
            cmdBuilder = Nothing
            daData = Nothing
            conCSV = Nothing
            tblCSVReader = Nothing
            cmdCSV = Nothing

            ' Assigning the result in Finally makes every exit path return the current count,
            ' which each failure path has set to -1.
            ImportReachPlanformRatesFromCSV = intRecordsAppended
        End Try

    End Function


#End Region


End Module
