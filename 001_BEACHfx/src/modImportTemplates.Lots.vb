' Imports lot records from the "Lots" worksheet of an Excel workbook into the tblLotInventory
' table of the program's database, and logs progress and per-row errors to an optional text log.
' ImportLots first opens the database and the workbook. In append mode it also loads the lot
' external IDs already stored. It then reads every sheet row through a chain of checks that stops
' at the first problem. Rows that pass become new rows in a DataTable, and one adapter Update
' inside a transaction saves them together. The return value is the number of lots added, -1 when
' the workbook cannot be read as the lots template, and 0 when the save fails and is rolled back.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem


Partial Module modImportTemplates

#Region "Inbound Interface"

    '''********************************************************************************************************
    '''*
    '''*  Import Methods
    '''*
    '''********************************************************************************************************

#Region "Import Lots"

    ''' <summary>
    ''' blnOverWrite set to True deletes every existing lot before importing; False keeps them and
    ''' rejects sheet rows whose LotNumber is already stored. swOutputFile is written only when
    ''' blnImportLog is True, so it may be left unset when logging is off.
    ''' </summary>
    Public Function ImportLots(ByRef strExcelFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter) As Integer
        'Create a database connection and Command Object

        Dim strCommand As String = ""

        Dim conAccessConnection As OleDbConnection = New OleDbConnection
        Dim cmdDBCommand As OleDbCommand = New OleDbCommand
        Dim dtDataTable As DataTable = Nothing
        Dim olecmd As OleDbCommandBuilder = New OleDbCommandBuilder
        Dim daDataAdapter As OleDbDataAdapter = New OleDbDataAdapter
        Dim rsRecordset As OleDbDataReader
        Dim trnImport As OleDbTransaction = Nothing

        Dim drNewRow As DataRow = Nothing

        Dim conExcelConnection As OleDbConnection = New OleDbConnection
        Dim cmdDBExcelCommand As OleDbCommand = New OleDbCommand

        ' Holds the count of rows added to the DataTable; it is also the function's result.
        Dim intNewRecords As Integer = 0
        Dim intCurrentReach As Integer = 0
        Dim intCurrentLotType As Integer = 0
        Dim intLineNumber As Integer = 0

        Dim aryReachIDs As ArrayList = Nothing
        Dim aryReachNumbers As ArrayList = Nothing
        Dim aryProfileNames As ArrayList = Nothing

        ' Each rejected sheet row adds exactly one ImportError here, because the row checks below
        ' stop at the first failing case.
        Dim colErrors As New Collection
        Dim ielError As ImportError = Nothing

        Try
            ' When the database connection cannot be made, the whole import is skipped and the
            ' function returns 0.
            If connectToData(conAccessConnection, "") Then
                'Excel
                conExcelConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strExcelFilePath & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""

                ' HDR=YES in the connection string makes the first sheet row the column names,
                ' which is why fields are read by header text such as "LotType (R or V)". IMEX=1
                ' asks the provider to read mixed-type columns as text.
                Try
                    conExcelConnection.Open()

                    'Create Parent Key Arrays
                    aryReachIDs = New ArrayList
                    aryReachNumbers = New ArrayList
                    aryProfileNames = New ArrayList

                    'Load the ReachID and ReachNumber Array with values from the database
                    strCommand = "SELECT r.ReachID, r.ReachNumber FROM tblReach r WHERE r.ReachNumber IS NOT NULL"
                    ' These lookups run on the database connection before any transaction is
                    ' started.
                    Dim cmdDBReachCommand As OleDbCommand = New OleDbCommand(strCommand, conAccessConnection)
                    Dim rsReachNumberRecordset As OleDbDataReader = cmdDBReachCommand.ExecuteReader

                    With rsReachNumberRecordset
                        While .Read
                            'Add the current record to the array lists
                            aryReachIDs.Add(rsReachNumberRecordset.GetInt32(0))
                            aryReachNumbers.Add(rsReachNumberRecordset.GetInt32(1))
                        End While

                        .Close()
                    End With

                    ' In append mode the existing external IDs seed the duplicate list. In
                    ' overwrite mode the list starts empty, because the table is about to be
                    ' cleared.
                    If blnOverWrite = False Then
                        'Load the existing Lot External IDs from the database
                        strCommand = "SELECT DISTINCT l.LotExternalID FROM tblLotInventory l WHERE l.LotExternalID IS NOT NULL"
                        ' The same command object is reused for the second query, after its first
                        ' reader has been closed.
                        cmdDBReachCommand.CommandText = strCommand
                        cmdDBReachCommand.Connection = conAccessConnection
                        rsReachNumberRecordset = cmdDBReachCommand.ExecuteReader

                        With rsReachNumberRecordset
                            While .Read
                                'Add the current record to the array lists
                                aryProfileNames.Add(rsReachNumberRecordset.GetString(0))
                            End While

                            .Close()
                        End With

                    End If

                    'Create a command to retrieve the data
                    strCommand = "SELECT * FROM [Lots$] WHERE LotNumber IS NOT NULL"

                    ' A workbook with no sheet named Lots makes this query throw an
                    ' OleDbException, which the Catch below reports as the wrong template.
                    cmdDBExcelCommand.CommandText = strCommand
                    cmdDBExcelCommand.Connection = conExcelConnection

                    rsRecordset = cmdDBExcelCommand.ExecuteReader

                Catch OleEx As OleDb.OleDbException
                    ' Any OleDbException raised while opening the workbook, loading the lookup
                    ' lists or querying the sheet ends up here.
                    VB.MsgBox("Incorrect File. Please Choose The Correct Excel Template.", MsgBoxStyle.Critical, "Incorrect File")

                    If rsRecordset IsNot Nothing Then rsRecordset.Close()
                    ' -1 tells the caller the template was rejected, as opposed to 0 lots
                    ' imported.
                    intNewRecords = -1

                    If blnImportLog = True Then
                        swOutputFile.WriteLine("Incorrect File. Please Choose The Correct Excel Template")
                        swOutputFile.WriteLine("Profile Import Aborted")
                    End If

                    ' Leaving here still runs the outer Finally, which closes both connections.
                    Exit Function
                End Try

                cmdDBCommand.Connection = conAccessConnection
                ' The transaction starts only once the sheet has been read successfully. The
                ' overwrite delete and all inserts then commit or roll back together.
                trnImport = conAccessConnection.BeginTransaction()
                ' An OleDb command run on a connection with a pending local transaction must carry
                ' that transaction, or the provider refuses to execute it.
                cmdDBCommand.Transaction = trnImport

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Lots")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                End If

                If blnOverWrite = True Then
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Overwriting existing Profiles")
                    End If

                    'Delete the existing lots
                    strCommand = "DELETE * FROM tblLotInventory"
                    ' Because this delete runs inside the transaction, a later failure and
                    ' rollback restores the lots that were already there.
                    cmdDBCommand.CommandText = strCommand
                    cmdDBCommand.ExecuteNonQuery()
                Else
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Appending to existing Lots")
                    End If
                End If

                strCommand = "SELECT * FROM tblLotInventory;"

                ' The select over the whole table gives the DataTable its column schema. It also
                ' gives the command builder the source it derives the INSERT statement from.
                daDataAdapter = New OleDb.OleDbDataAdapter(strCommand, conAccessConnection)
                ' Fill runs on the transactional connection, so its select command needs the
                ' transaction too. After an overwrite delete it sees the emptied table.
                daDataAdapter.SelectCommand.Transaction = trnImport
                dtDataTable = New DataTable("tblLotInventory")
                ' In append mode the existing rows are loaded in the Unchanged state, so Update
                ' leaves them alone.
                daDataAdapter.Fill(dtDataTable)

                'Build the Insert, Update and Delete Commands
                olecmd = New OleDb.OleDbCommandBuilder(daDataAdapter)
                daDataAdapter.InsertCommand = olecmd.GetInsertCommand()
                ' Only new rows are added to the table, so Update uses only the insert command,
                ' and that is the one given the transaction.
                daDataAdapter.InsertCommand.Transaction = trnImport
                daDataAdapter.DeleteCommand = olecmd.GetDeleteCommand()
                daDataAdapter.UpdateCommand = olecmd.GetUpdateCommand()

                intNewRecords = 0
                intLineNumber = 0

                With rsRecordset
                    While .Read
                        ' Every row read either adds one record or one error, so this count
                        ' follows the sheet rows. Example: the first data row gives 0+0+1+1 = 2.
                        ' After 3 lots added and 1 error, the next row is 3+1+2 = 6.
                        intLineNumber = intNewRecords + colErrors.Count + 1 + 1 '1 for zero base array, 1 for header row
                        ' Select Case True takes the first case that is True. Required-field
                        ' checks therefore run before format checks, and a row reports only its
                        ' first problem.
                        Select Case True
                            'Check for Required Fields -- 
                            Case IsDBNull(rsRecordset("LotNumber"))
                                colErrors.Add(CreateValueRequiredError("LotNumber", "Lot Number", intLineNumber))
                            Case IsDBNull(rsRecordset("ReachNumber"))
                                colErrors.Add(CreateValueRequiredError("ReachNumber", "Reach Number", intLineNumber))
                            Case IsDBNull(rsRecordset("LotType (R or V)"))
                                colErrors.Add(CreateValueRequiredError("LotType (R or V)", "LotType (R or V)", intLineNumber))
                            ' The lot type is upper-cased and trimmed before comparing, so " v "
                            ' is accepted as V; anything else, such as "X", is rejected.
                            Case Not IsDBNull(rsRecordset("LotType (R or V)")) AndAlso (UCase$(rsRecordset("LotType (R or V)")).Trim = "R" Or UCase$(rsRecordset("LotType (R or V)")).Trim = "V") = False
                                ielError = New ImportError
                                ielError.LineNumber = intLineNumber
                                ielError.ColumnHeader = "LotType (R or V)"
                                ielError.ErrorMsg = "Lot Type must be R or V."
                                colErrors.Add(ielError)
                            Case IsDBNull(rsRecordset("P1Northing"))
                                colErrors.Add(CreateValueRequiredError("P1Northing", "P1 Northing", intLineNumber))
                            Case IsDBNull(rsRecordset("P1Easting"))
                                colErrors.Add(CreateValueRequiredError("P1Easting", "P1 Easting", intLineNumber))
                            Case IsDBNull(rsRecordset("P2Northing"))
                                colErrors.Add(CreateValueRequiredError("P2Northing", "P2 Northing", intLineNumber))
                            Case IsDBNull(rsRecordset("P2Easting"))
                                colErrors.Add(CreateValueRequiredError("P2Easting", "P2 Easting", intLineNumber))
                            Case IsDBNull(rsRecordset("P3Northing"))
                                colErrors.Add(CreateValueRequiredError("P3Northing", "P3 Northing", intLineNumber))
                            Case IsDBNull(rsRecordset("P3Easting"))
                                colErrors.Add(CreateValueRequiredError("P3Easting", "P3 Easting", intLineNumber))
                            Case IsDBNull(rsRecordset("P4Northing"))
                                colErrors.Add(CreateValueRequiredError("P4Northing", "P4 Northing", intLineNumber))
                            Case IsDBNull(rsRecordset("P4Easting"))
                                colErrors.Add(CreateValueRequiredError("P4Easting", "P4 Easting", intLineNumber))
                                'Check for Valid Field Formats
                            Case IsNumeric(rsRecordset("P1Northing")) = False And IsDBNull(rsRecordset("P1Northing")) = False
                                colErrors.Add(CreateValueNotNumericError("P1Northing", "P1 Northing", rsRecordset("P1Northing"), intLineNumber))
                            Case IsNumeric(rsRecordset("P1Easting")) = False And IsDBNull(rsRecordset("P1Easting")) = False
                                colErrors.Add(CreateValueNotNumericError("P1Easting", "P1 Easting", rsRecordset("P1Easting"), intLineNumber))
                            Case IsNumeric(rsRecordset("P2Northing")) = False And IsDBNull(rsRecordset("P2Northing")) = False
                                colErrors.Add(CreateValueNotNumericError("P2Northing", "P2 Northing", rsRecordset("P2Northing"), intLineNumber))
                            Case IsNumeric(rsRecordset("P2Easting")) = False And IsDBNull(rsRecordset("P2Easting")) = False
                                colErrors.Add(CreateValueNotNumericError("P2Easting", "P2 Easting", rsRecordset("P2Easting"), intLineNumber))
                            Case IsNumeric(rsRecordset("P3Northing")) = False And IsDBNull(rsRecordset("P3Northing")) = False
                                colErrors.Add(CreateValueNotNumericError("P3Northing", "P3 Northing", rsRecordset("P3Northing"), intLineNumber))
                            Case IsNumeric(rsRecordset("P3Easting")) = False And IsDBNull(rsRecordset("P3Easting")) = False
                                colErrors.Add(CreateValueNotNumericError("P3Easting", "P3 Easting", rsRecordset("P3Easting"), intLineNumber))
                            Case IsNumeric(rsRecordset("P4Northing")) = False And IsDBNull(rsRecordset("P4Northing")) = False
                                colErrors.Add(CreateValueNotNumericError("P4Northing", "P4 Northing", rsRecordset("P4Northing"), intLineNumber))
                            Case IsNumeric(rsRecordset("P4Easting")) = False And IsDBNull(rsRecordset("P4Easting")) = False
                                colErrors.Add(CreateValueNotNumericError("P4Easting", "P4 Easting", rsRecordset("P4Easting"), intLineNumber))
                            ' Rows reaching this point have every required field present and all
                            ' eight corner coordinates numeric.
                            Case Else
                                ' Both IDs are reset for each row, so a value found for an earlier
                                ' row cannot carry over.
                                intCurrentLotType = 0
                                intCurrentReach = 0
                                ' CStr turns the sheet value into text before the lookup. A
                                ' numeric cell of 12 is looked up as "12" against the stored text
                                ' IDs and the lot numbers added earlier in this run.
                                If aryProfileNames.IndexOf(CStr(rsRecordset("LotNumber"))) < 0 Then
                                    If IsDBNull(rsRecordset("LotType (R or V)")) = False Then
                                        'Get the lot type ID
                                        intCurrentLotType = FindKeyID(rsRecordset("LotType (R or V)"), modImportTemplates.IDType.LotTypeID)
                                    End If

                                    'Get the reach ID
                                    intCurrentReach = FindKeyID(rsRecordset("ReachNumber"), modImportTemplates.IDType.ReachID)

                                    ' A reach ID of 0 is taken to mean no matching reach. The row
                                    ' is then reported as a missing parent and not added.
                                    If intCurrentReach = 0 Then
                                        colErrors.Add(modImportTemplates.CreateParentRecordNotFoundError("ReachNumber", "Reach Description", rsRecordset("ReachNumber"), intLineNumber))
                                    Else
                                        'Add the current record to the Access Table
                                        drNewRow = dtDataTable.NewRow
                                        drNewRow.Item("ReachID") = intCurrentReach
                                        drNewRow("LotTypeID") = intCurrentLotType
                                        drNewRow("LotExternalID") = rsRecordset("LotNumber")
                                        ' Optional sheet columns fall back to defaults when blank:
                                        ' "New Lot" for the description, and 0 for the armor
                                        ' fields below.
                                        drNewRow("LotDescription") = IIf(IsDBNull(rsRecordset("LotDescription")), "New Lot", rsRecordset("LotDescription"))
                                        drNewRow("P1Northing") = rsRecordset("P1Northing")
                                        drNewRow("P1Easting") = rsRecordset("P1Easting")
                                        drNewRow("P2Northing") = rsRecordset("P2Northing")
                                        drNewRow("P2Easting") = rsRecordset("P2Easting")
                                        drNewRow("P3Northing") = rsRecordset("P3Northing")
                                        drNewRow("P3Easting") = rsRecordset("P3Easting")
                                        drNewRow("P4Northing") = rsRecordset("P4Northing")
                                        drNewRow("P4Easting") = rsRecordset("P4Easting")
                                        drNewRow("LotActive") = True
                                        drNewRow("ArmoringStatus") = IIf(IsDBNull(rsRecordset("ArmoringStatus")), 0, rsRecordset("ArmoringStatus"))
                                        drNewRow("DistanceTriggerForArmorConstruction") = IIf(IsDBNull(rsRecordset("DistanceTriggerForArmorConstruction")), 0, rsRecordset("DistanceTriggerForArmorConstruction"))
                                        drNewRow("ErosionArmorFailureThreshold") = IIf(IsDBNull(rsRecordset("ErosionArmorFailureThreshold")), 0, rsRecordset("ErosionArmorFailureThreshold"))
                                        drNewRow("FloodingArmorFailureThreshold") = IIf(IsDBNull(rsRecordset("FloodingArmorFailureThreshold")), 0, rsRecordset("FloodingArmorFailureThreshold"))
                                        drNewRow("WaveDamageArmorFailureThreshold") = IIf(IsDBNull(rsRecordset("WaveDamageArmorFailureThreshold")), 0, rsRecordset("WaveDamageArmorFailureThreshold"))
                                        drNewRow("ArmorConstructedLength") = IIf(IsDBNull(rsRecordset("ArmorConstructedLength")), 0, rsRecordset("ArmorConstructedLength"))
                                        drNewRow("ArmorConstructionMobilizationCost") = IIf(IsDBNull(rsRecordset("ArmorConstructionMobilizationCost")), 0, rsRecordset("ArmorConstructionMobilizationCost"))
                                        drNewRow("ArmorConstructionCostPerFoot") = IIf(IsDBNull(rsRecordset("ArmorConstructionCostPerFoot")), 0, rsRecordset("ArmorConstructionCostPerFoot"))
                                        drNewRow("ArmorConstructionMobilizationTime") = IIf(IsDBNull(rsRecordset("ArmorConstructionMobilizationTime")), 0, rsRecordset("ArmorConstructionMobilizationTime"))
                                        drNewRow("ArmorConstructionTimePerFoot") = IIf(IsDBNull(rsRecordset("ArmorConstructionTimePerFoot")), 0, rsRecordset("ArmorConstructionTimePerFoot"))
                                        ' These columns are not read from the template, so each
                                        ' new lot gets fixed starting values: an area of 0.1 and
                                        ' zero for land values and the type codes.
                                        drNewRow("LotArea") = 0.1
                                        drNewRow("LandValueP1") = 0
                                        drNewRow("LandValueP2") = 0
                                        drNewRow("LandValueP3") = 0
                                        drNewRow("LotSurfaceType") = 0
                                        drNewRow("LotOverlayIndicator") = 0
                                        drNewRow("LotOwnershipType") = 0
                                        drNewRow("LandUseType") = 0
                                        dtDataTable.Rows.Add(drNewRow)

                                        ' The lot number goes into the duplicate list right away,
                                        ' so a later sheet row with the same number is rejected as
                                        ' a duplicate.
                                        intNewRecords = intNewRecords + 1
                                        aryProfileNames.Add(CStr(rsRecordset("LotNumber")))
                                    End If
                                Else
                                    'record is a duplicate
                                    colErrors.Add(CreateDuplicateRecordError("LotNumber", "Lot Number", rsRecordset("LotNumber"), intLineNumber))
                                End If
                        End Select
                    End While

                    .Close()
                End With

                ' All accepted rows are inserted here, only after the whole sheet has been read.
                ' If this fails, the outer Catch rolls back the insertion and any overwrite
                ' delete.
                daDataAdapter.Update(dtDataTable)
                trnImport.Commit()
                ' Clearing the reference after Commit means an exception while writing the log
                ' cannot trigger a Rollback on a transaction that is already committed.
                trnImport = Nothing

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("Lot Import Complete")
                    swOutputFile.WriteLine(intNewRecords & " Lots successfully imported")

                End If
                'LogFile
                If blnImportLog = True Then
                    ' Errors are listed in the order the rows were read, each with its sheet line
                    ' number, column header and message.
                    If colErrors.Count > 0 Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("Lot Import Errors")
                        swOutputFile.WriteLine(colErrors.Count & " Errors Found")
                        swOutputFile.WriteLine("****************************************")

                        For Each ielError In colErrors
                            swOutputFile.WriteLine("Line Number: " & ielError.LineNumber)
                            swOutputFile.WriteLine("Column: " & ielError.ColumnHeader)
                            swOutputFile.WriteLine("Error Type: " & ielError.ErrorMsg)
                            swOutputFile.WriteLine()
                        Next ielError
                    Else
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("Lot Import Errors")
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("No errors found")
                    End If
                End If
            End If
        Catch e As Exception
            ' A failure after the transaction began rolls back the delete and inserts and resets
            ' the count to 0. A failure before that point leaves nothing uncommitted to undo.
            Call WriteUnhandledError("ImportLots", "modImportTemplates", e, "")
            If trnImport IsNot Nothing Then
                intNewRecords = 0
                trnImport.Rollback()
            End If
        Finally
            'Disconnect from the database
            Call disconnectFromData(conAccessConnection)
            Call disconnectFromData(conExcelConnection)
            strCommand = Nothing
            conAccessConnection = Nothing
            cmdDBCommand = Nothing
            dtDataTable = Nothing
            olecmd = Nothing
            daDataAdapter = Nothing
            conExcelConnection = Nothing
            cmdDBExcelCommand = Nothing
            rsRecordset = Nothing
            ' The result is set in Finally so that every path returns intNewRecords, including the
            ' Exit Function after a bad template (-1) and a caught exception. After a failure
            ' before the save is committed this count is 0.
            ImportLots = intNewRecords
        End Try
    End Function

#End Region

#End Region

End Module
