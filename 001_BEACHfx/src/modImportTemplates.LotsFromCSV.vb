Option Explicit On
Imports System.Data.OleDb

Partial Module modImportTemplates

#Region "Import Data from CSV Template"

#Region "Import Lots"

    ''' <summary>
    ''' Performs the actual import of data from a Lots template.
    ''' </summary>
    ''' <param name="strCSVFilePath">Path to the CSV file.</param>
    ''' <param name="blnOverWrite">Indicates if any existing data should be overwritten with the new values.</param>
    ''' <param name="blnImportLog">Indicates if an import log file should be created with information about any failures.</param>
    ''' <param name="swOutputFile">File to debug info to if requested</param>
    ''' <param name="blnErrorsOccurred">sets to true if errors occur during process</param>
    ''' <returns>Returns the number of rows imported.</returns>
    ''' <remarks></remarks>
    Public Function ImportLotsFromCSV(ByRef strCSVFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As System.IO.StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strFileLocation As String = ""
        Dim strFile As String = ""
        Dim dtrCSVFile As OleDbDataReader = Nothing
        Dim intNumRowsImported As Integer = 0
        Dim strSQL As String = ""
        Dim conCSVFile As OleDbConnection = Nothing
        Dim cmdCSVFile As OleDbCommand = Nothing
        Dim conAccessDB As OleDbConnection = Nothing
        Dim cmdAccessDB As OleDbCommand = Nothing
        Dim dtaAccessDB As OleDbDataAdapter = Nothing
        Dim cbdAccessDB As OleDbCommandBuilder = Nothing
        Dim dtbLots As DataTable = Nothing
        Dim drwLot As DataRow = Nothing
        Dim arlReachIDs As ArrayList = Nothing
        Dim arlReachNumbers As ArrayList = Nothing
        Dim arlLotIDs As ArrayList = Nothing
        Dim intIDIndex As Integer = 0
        Dim errNew As ImportError = Nothing
        Dim colErrors As Collection = Nothing
        Dim intReachID As Integer = 0
        Dim intReachNumber As Integer = 0
        Dim intLotTypeID As Integer = 0
        Dim trnAccessDB As OleDbTransaction = Nothing

        Try
            conAccessDB = New OleDbConnection
            colErrors = New Collection
            ' The flag is ByRef, so it is reset here and is not left over from the caller's
            ' earlier imports.
            blnErrorsOccurred = False

            If connectToData(conAccessDB, "") Then

                'build the schema file for the csv import - this is so the csv contains column names and will allow importing fields with non-numeric values into a text field
                'Find the last slash and in doing so separate the directory and file name
                Dim lngLastSlash As Integer = strCSVFilePath.LastIndexOf("\")
                ' A path ending in a backslash leaves the folder and file name empty.
                If lngLastSlash <> strCSVFilePath.Length - 1 Then
                    strFileLocation = strCSVFilePath.Substring(0, lngLastSlash)
                    strFile = strCSVFilePath.Substring(lngLastSlash + 1)
                End If
                'create a new schema ini file to specify the data type for just the values that contain text in the strFile
                CreateCSVSchemaFile(strFileLocation, strFile, ImportType.NotSpecified)


                ' The Jet text driver treats the folder as the database and each file in it as a
                ' table. HDR=YES takes the column names from the first line, and the schema.ini
                ' written above must sit in this same folder.
                Dim strConnString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileLocation & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                conCSVFile = New OleDbConnection(strConnString.Trim)
                conCSVFile.Open()

                'create the command object so we can execute the delete statement
                cmdAccessDB = New OleDbCommand
                ' This command has no text yet. It is reused only for the overwrite delete.
                cmdAccessDB.Connection = conAccessDB

                'create an arraylist to hold the reach ids and one for the corresponding reach numbers from tblReach
                arlReachIDs = New ArrayList
                arlReachNumbers = New ArrayList
                arlLotIDs = New ArrayList

                'write the session start info.
                If blnImportLog Then
                    ' The output file is only written to when logging is requested, so the caller
                    ' may pass Nothing otherwise.
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Lots")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()

                    If blnOverWrite = False Then
                        swOutputFile.WriteLine("Appending to existing Lots")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Lots")
                    End If

                End If

                'get all the reaches in the database so we can add appropriate reach id's to the tblLotInventory records when reading the data entry template
                Dim comReaches As OleDbCommand = Nothing
                Dim rdrReaches As OleDbDataReader = Nothing
                strSQL = "SELECT r.ReachID, r.ReachNumber " & _
                  "FROM tblReach r " & _
                  "WHERE r.ReachNumber IS NOT NULL"
                comReaches = New OleDbCommand(strSQL, conAccessDB)
                rdrReaches = comReaches.ExecuteReader
                With rdrReaches
                    Do While .Read
                        ' The two lists are parallel, so the same index gives a reach's ID and its
                        ' number. NULL reach numbers are filtered out in the query because
                        ' GetInt32 would throw on DBNull.
                        arlReachIDs.Add(rdrReaches.GetInt32(0))
                        arlReachNumbers.Add(rdrReaches.GetInt32(1))
                    Loop
                    .Close()
                End With


                'If we need to add this data to existing data then get all the existing lot ExternalIDs
                If blnOverWrite = False Then
                    ' Existing IDs are loaded only when appending. When overwriting, the table is
                    ' about to be emptied, so duplicates are checked only within the file.
                    strSQL = "SELECT DISTINCT l.LotExternalID " & _
                               "FROM tblLotInventory l " & _
                               "WHERE l.LotExternalID IS NOT NULL"
                    ' The reach command and reader are reused here. The reach reader must already
                    ' be closed, because Jet allows only one open reader per connection.
                    comReaches.CommandText = strSQL
                    comReaches.Connection = conAccessDB
                    rdrReaches = comReaches.ExecuteReader
                    With rdrReaches
                        Do While .Read
                            arlLotIDs.Add(rdrReaches.GetString(0))
                        Loop
                        .Close()
                    End With

                End If

                'create a command to select all the columns and rows from the table in the schema file
                'Note that the schema file is necessary to ensure that values that are not numeric are not converted to NULL
                strSQL = "SELECT * FROM [" & strFile & "]"
                cmdCSVFile = New OleDbCommand
                cmdCSVFile.CommandText = strSQL
                cmdCSVFile.Connection = conCSVFile
                Try
                    ' Opening the reader is where a wrong or unreadable file shows up. It runs
                    ' before the overwrite delete, so an abort here leaves existing lots
                    ' untouched.
                    dtrCSVFile = cmdCSVFile.ExecuteReader
                Catch eTest As Exception
                    Dim strError As String = "Error importing data: " & eTest.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strError, MsgBoxStyle.Critical, "Lot Import Aborted")
                    intNumRowsImported = -1
                    'write it to the log if desired
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("LOT IMPORT FAILED")
                        swOutputFile.WriteLine(strError)
                    End If
                    Exit Function
                End Try

                'Clear existing lots if requested
                If blnOverWrite Then
                    ' This delete and the later Update run in one transaction. If anything after
                    ' it throws, such as a failed insert, the outer handler rolls it back, returns
                    ' -1 and the existing lots stay.
                    strSQL = "DELETE * FROM tblLotInventory"
                    trnAccessDB = conAccessDB.BeginTransaction
                    cmdAccessDB.Transaction = trnAccessDB
                    cmdAccessDB.CommandText = strSQL
                    cmdAccessDB.ExecuteNonQuery()
                End If

                'create the data adapter
                strSQL = "SELECT * FROM tblLotInventory"
                dtaAccessDB = New OleDbDataAdapter(strSQL, conAccessDB)
                dtaAccessDB.SelectCommand.Transaction = trnAccessDB
                dtbLots = New DataTable("tblLotInventory")

                ' In overwrite mode this runs after the delete and loads nothing. In append mode
                ' the existing rows are never changed, so Update only sends the new rows as
                ' inserts.
                dtaAccessDB.Fill(dtbLots)

                cbdAccessDB = New OleDbCommandBuilder(dtaAccessDB)

                dtaAccessDB.InsertCommand = cbdAccessDB.GetInsertCommand()
                dtaAccessDB.InsertCommand.Transaction = trnAccessDB
                dtaAccessDB.DeleteCommand = cbdAccessDB.GetDeleteCommand()
                dtaAccessDB.UpdateCommand = cbdAccessDB.GetUpdateCommand()

                'read the data from the reader and add it to the data table
                'do all validations here in the process
                intNumRowsImported = 0
                Dim intRowNumber As Integer = 0
                Dim intReachNumberForSorting As Integer = 0

                With dtrCSVFile
                    Do While .Read

                        'the current line number of the CSV is the number of rows imported so far including headers
                        intRowNumber = intNumRowsImported + colErrors.Count + 1 + 1
                        If IsDBNull(dtrCSVFile("LotExternalID")) Then
                            colErrors.Add(CreateValueRequiredError("LotExternalID", "Lot External ID", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("LotDescription")) Then
                            colErrors.Add(CreateValueRequiredError("LotDescription", "Lot Description", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("ReachNumber")) Then
                            colErrors.Add(CreateValueRequiredError("ReachNumber", "Reach Number", intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("ReachNumber")) Then
                            colErrors.Add(CreateValueNotNumericError("ReachNumber", "Reach Number", CStr(dtrCSVFile("ReachNumber")), intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("LotTypeCode")) Then
                            colErrors.Add(CreateValueRequiredError("LotTypeCode", "Lot Type Code", intRowNumber))
                        ElseIf Not IsDBNull(dtrCSVFile("LotTypeCode")) _
                            AndAlso Not (CStr(UCase(dtrCSVFile("LotTypeCode"))).Trim = "R" _
                            Or CStr(UCase(dtrCSVFile("LotTypeCode"))).Trim = "V") Then
                            errNew = New ImportError
                            errNew.LineNumber = intRowNumber
                            errNew.ColumnHeader = "LotTypeCode"
                            errNew.ErrorMsg = "Lot Type must be R or V."
                            colErrors.Add(errNew)
                        ElseIf IsDBNull(dtrCSVFile("P1Northing")) Then
                            colErrors.Add(CreateValueRequiredError("P1Northing", "P1 Northing", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("P1Easting")) Then
                            colErrors.Add(CreateValueRequiredError("P1Easting", "P1 Easting", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("P2Northing")) Then
                            colErrors.Add(CreateValueRequiredError("P2Northing", "P2 Northing", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("P2Easting")) Then
                            colErrors.Add(CreateValueRequiredError("P2Easting", "P2 Easting", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("P3Northing")) Then
                            colErrors.Add(CreateValueRequiredError("P3Northing", "P3 Northing", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("P3Easting")) Then
                            colErrors.Add(CreateValueRequiredError("P3Easting", "P3 Easting", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("P4Northing")) Then
                            colErrors.Add(CreateValueRequiredError("P4Northing", "P4 Northing", intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("P4Easting")) Then
                            colErrors.Add(CreateValueRequiredError("P4Easting", "P4 Easting", intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P1Northing")) And Not IsDBNull(dtrCSVFile("P1Northing")) Then
                            colErrors.Add(CreateValueNotNumericError("P1Northing", "P1 Northing", CStr(dtrCSVFile("P1Northing")), intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P1Easting")) And Not IsDBNull(dtrCSVFile("P1Easting")) Then
                            colErrors.Add(CreateValueNotNumericError("P1Easting", "P1 Easting", CStr(dtrCSVFile("P1Easting")), intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P2Northing")) And Not IsDBNull(dtrCSVFile("P2Northing")) Then
                            colErrors.Add(CreateValueNotNumericError("P2Northing", "P2 Northing", CStr(dtrCSVFile("P2Northing")), intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P2Easting")) And Not IsDBNull(dtrCSVFile("P2Easting")) Then
                            colErrors.Add(CreateValueNotNumericError("P2Easting", "P2 Easting", CStr(dtrCSVFile("P2Easting")), intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P3Northing")) And Not IsDBNull(dtrCSVFile("P3Northing")) Then
                            colErrors.Add(CreateValueNotNumericError("P3Northing", "P3 Northing", CStr(dtrCSVFile("P3Northing")), intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P3Easting")) And Not IsDBNull(dtrCSVFile("P3Easting")) Then
                            colErrors.Add(CreateValueNotNumericError("P3Easting", "P3 Easting", CStr(dtrCSVFile("P3Easting")), intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P4Northing")) And Not IsDBNull(dtrCSVFile("P4Northing")) Then
                            colErrors.Add(CreateValueNotNumericError("P4Northing", "P4 Northing", CStr(dtrCSVFile("P4Northing")), intRowNumber))
                        ElseIf Not IsNumeric(dtrCSVFile("P4Easting")) And Not IsDBNull(dtrCSVFile("P4Easting")) Then
                            colErrors.Add(CreateValueNotNumericError("P4Easting", "P4 Easting", CStr(dtrCSVFile("P4Easting")), intRowNumber))
                        ElseIf IsDBNull(dtrCSVFile("LotActive")) Then
                            ' A blank LotActive is reported as not boolean, with an empty value.
                            colErrors.Add(CreateValueNotBooleanError("LotActive", "Lot Active", "", intRowNumber))
                        ElseIf Not IsDBNull(dtrCSVFile("LotActive")) And CStr(dtrCSVFile("LotActive")).ToUpper <> "TRUE" And CStr(dtrCSVFile("LotActive")).ToUpper <> "FALSE" Then
                            colErrors.Add(CreateValueNotBooleanError("LotActive", "Lot Active", CStr(dtrCSVFile("LotActive")), intRowNumber))
                        Else
                            'before we add the record - check that the lot ExternalID
                            'did not already exist in the file or the database
                            intIDIndex = arlLotIDs.IndexOf(CStr(dtrCSVFile("LotExternalID")))
                            ' The lookup uses ArrayList.IndexOf, which is an exact, case-sensitive
                            ' string match. "L1", "l1" and "L1 " count as different lots.
                            If intIDIndex = -1 Then

                                'obtain the reach id from the reach array
                                ' ReachNumber is checked for being numeric above. A fraction or a
                                ' value out of range matches no reach and is reported as not found.
                                Dim dblReachNumber As Double = CDbl(dtrCSVFile("ReachNumber"))
                                intIDIndex = -1
                                If dblReachNumber = Math.Floor(dblReachNumber) AndAlso Math.Abs(dblReachNumber) <= Integer.MaxValue Then
                                    intReachNumberForSorting = CInt(dblReachNumber)
                                    intIDIndex = arlReachNumbers.IndexOf(intReachNumberForSorting)
                                End If
                                If intIDIndex = -1 Then
                                    'if the reach doesn't exist - raise an error
                                    colErrors.Add(CreateParentRecordNotFoundError("ReachNumber", "Reach Number", CStr(dtrCSVFile("ReachNumber")), intRowNumber))
                                Else
                                    'get the matching reachid
                                    intReachID = CInt(arlReachIDs.Item(intIDIndex))

                                    'obtain the LotTypeID from the database
                                    intLotTypeID = 0
                                    If Not IsDBNull(dtrCSVFile("LotTypeCode")) Then intLotTypeID = FindKeyID(CStr(dtrCSVFile("LotTypeCode")), IDType.LotTypeID)


                                    'the lot is unique and the reach exists so create the row
                                    drwLot = dtbLots.NewRow
                                    drwLot("ReachID") = intReachID
                                    drwLot("LotTypeID") = intLotTypeID
                                    drwLot("LotExternalID") = dtrCSVFile("LotExternalID")
                                    drwLot("LotDescription") = dtrCSVFile("LotDescription")
                                    drwLot("P1Northing") = dtrCSVFile("P1Northing")
                                    drwLot("P1Easting") = dtrCSVFile("P1Easting")
                                    drwLot("P2Northing") = dtrCSVFile("P2Northing")
                                    drwLot("P2Easting") = dtrCSVFile("P2Easting")
                                    drwLot("P3Northing") = dtrCSVFile("P3Northing")
                                    drwLot("P3Easting") = dtrCSVFile("P3Easting")
                                    drwLot("P4Northing") = dtrCSVFile("P4Northing")
                                    drwLot("P4Easting") = dtrCSVFile("P4Easting")
                                    drwLot("LotActive") = (CStr(dtrCSVFile("LotActive")).ToUpper = "TRUE")
                                    ' Armoring fields are optional. A blank cell is stored as 0.
                                    drwLot("ArmoringStatus") = IIf(IsDBNull(dtrCSVFile("ArmoringStatus")), 0, dtrCSVFile("ArmoringStatus"))
                                    drwLot("DistanceTriggerForArmorConstruction") = IIf(IsDBNull(dtrCSVFile("DistanceTriggerForArmorConstruction")), 0, dtrCSVFile("DistanceTriggerForArmorConstruction"))
                                    drwLot("ErosionArmorFailureThreshold") = IIf(IsDBNull(dtrCSVFile("ErosionArmorFailureThreshold")), 0, dtrCSVFile("ErosionArmorFailureThreshold"))
                                    drwLot("FloodingArmorFailureThreshold") = IIf(IsDBNull(dtrCSVFile("FloodingArmorFailureThreshold")), 0, dtrCSVFile("FloodingArmorFailureThreshold"))
                                    drwLot("WaveDamageArmorFailureThreshold") = IIf(IsDBNull(dtrCSVFile("WaveDamageArmorFailureThreshold")), 0, dtrCSVFile("WaveDamageArmorFailureThreshold"))
                                    drwLot("ArmorConstructedLength") = IIf(IsDBNull(dtrCSVFile("ArmorConstructedLength")), 0, dtrCSVFile("ArmorConstructedLength"))
                                    drwLot("ArmorConstructionMobilizationCost") = IIf(IsDBNull(dtrCSVFile("ArmorConstructionMobilizationCost")), 0, dtrCSVFile("ArmorConstructionMobilizationCost"))
                                    drwLot("ArmorConstructionCostPerFoot") = IIf(IsDBNull(dtrCSVFile("ArmorConstructionCostPerFoot")), 0, dtrCSVFile("ArmorConstructionCostPerFoot"))
                                    drwLot("ArmorConstructionMobilizationTime") = IIf(IsDBNull(dtrCSVFile("ArmorConstructionMobilizationTime")), 0, dtrCSVFile("ArmorConstructionMobilizationTime"))
                                    drwLot("ArmorConstructionTimePerFoot") = IIf(IsDBNull(dtrCSVFile("ArmorConstructionTimePerFoot")), 0, dtrCSVFile("ArmorConstructionTimePerFoot"))
                                    ' These columns are not in the template and always get these
                                    ' fixed starting values.
                                    drwLot("LotArea") = 0.1
                                    drwLot("LandValueP1") = 0
                                    drwLot("LandValueP2") = 0
                                    drwLot("LandValueP3") = 0

                                    drwLot("LotSurfaceType") = 0
                                    drwLot("LotOverlayIndicator") = 0
                                    drwLot("LotOwnershipType") = 0
                                    drwLot("LandUseType") = 0


                                    dtbLots.Rows.Add(drwLot)
                                    intNumRowsImported += 1
                                    'add this records ID to the arraylist so we won't import it again
                                    arlLotIDs.Add(CStr(dtrCSVFile("LotExternalID")))

                                End If

                            Else
                                ' The duplicate check runs before the reach lookup, so a duplicate
                                ' is reported even when its reach is also unknown.
                                colErrors.Add(CreateDuplicateRecordError("LotExternalID", "Lot External ID", CStr(dtrCSVFile("LotExternalID")), intRowNumber))
                            End If

                        End If
                    Loop
                    .Close()
                End With

                'Update the data source
                dtaAccessDB.Update(dtbLots)
                If trnAccessDB IsNot Nothing Then
                    trnAccessDB.Commit()
                    trnAccessDB = Nothing
                End If

                ' Validation errors only skip the row they occur in. Valid rows are still saved,
                ' and this flag reports that some rows were skipped.
                blnErrorsOccurred = (colErrors.Count > 0)
                If blnImportLog Then
                    WriteImportErrorsToLog(swOutputFile, colErrors, "Lot", intNumRowsImported)
                End If
            Else
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                ' -1 means the import failed, as distinct from 0, which means no rows were valid.
                intNumRowsImported = -1
                blnErrorsOccurred = True
                'write it to the log if desired
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("LOT IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If

        Catch ex As Exception
            WriteUnhandledError("ImportLotsFromCSV", "modImportTemplates", ex, "")
            If trnAccessDB IsNot Nothing Then
                trnAccessDB.Rollback()
                trnAccessDB = Nothing
            End If
            intNumRowsImported = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("LOT IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            'close the connections
            disconnectFromData(conAccessDB)
            disconnectFromData(conCSVFile)

            conAccessDB = Nothing
            cmdAccessDB = Nothing
            drwLot = Nothing
            dtbLots = Nothing
            cbdAccessDB = Nothing
            dtaAccessDB = Nothing
            conCSVFile = Nothing
            dtrCSVFile = Nothing
            cmdCSVFile = Nothing
            ' The return value is set in Finally, so every exit returns intNumRowsImported. That
            ' includes the Exit Function after a failed open, which returns -1.
            ImportLotsFromCSV = intNumRowsImported
        End Try

    End Function

#End Region


#End Region

End Module
