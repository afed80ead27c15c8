' Imports reach records from the Reaches worksheet of an Excel workbook into tblReach and returns
' the number of rows inserted. It first reads tblProfile into a ProfileNumber-to-ProfileID lookup
' and, when appending, the existing reach numbers. It then opens a reader on the sheet and starts
' one database transaction, which in overwrite mode first clears tblReach and three related
' tables. Each sheet row is validated, and rows that pass become new rows in an in-memory copy of
' tblReach. A single adapter Update then writes them before the commit. Failed rows become
' ImportError entries that go to the optional log after the commit.
Imports System.Data.OleDb

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the count of inserted reaches, -1 when the workbook or the lookups cannot be read,
    ''' and 0 when the database connection fails or an unexpected error rolls the import back.
    ''' swOutputFile is only written when blnImportLog is True, so it may be Nothing otherwise.
    ''' blnOverWrite chooses between replacing every reach and appending with a duplicate check.
    ''' </summary>
    Public Function ImportReaches(ByRef strExcelFilePath As String, _
                                  ByRef blnOverWrite As Boolean, _
                                  ByRef blnImportLog As Boolean, _
                                  ByRef swOutputFile As System.IO.StreamWriter) As Integer

        'errors
        Dim strSQL As String = ""

        'data objects
        Dim insConnection As OleDbConnection = Nothing
        Dim InsCommand As OleDbCommand = Nothing
        Dim insTable1 As DataTable = Nothing
        Dim insCommandBuilder As OleDbCommandBuilder = Nothing
        Dim insDataAdapter As OleDbDataAdapter = Nothing
        Dim insDataRow As DataRow = Nothing
        Dim insTransaction As OleDbTransaction = Nothing

        'excel data objects
        Dim xlsConnection As OleDbConnection = Nothing
        Dim xlsReader As OleDbDataReader = Nothing
        Dim xlsCommand As OleDbCommand = Nothing

        '   initialize variables
        Dim lngParentRecordID As Integer = 0
        Dim lngRecordCounter As Integer = 0
        Dim objError As ImportError = Nothing
        Dim colErrors As Collection = Nothing
        ' alParentRecordIDs and alParentRecordNumbers are filled in the same loop, so an index
        ' into one finds the matching entry in the other. alChildRecordIDs holds ReachNumber
        ' values used for the duplicate check.
        Dim alParentRecordIDs As ArrayList = Nothing
        Dim alParentRecordNumbers As ArrayList = Nothing
        Dim alChildRecordIDs As ArrayList = Nothing
        Dim intParentNumberIndex As Integer = 0

        Try

            '   create database connection
            insConnection = New OleDbConnection
            InsCommand = New OleDbCommand
            insDataAdapter = New OleDbDataAdapter
            insCommandBuilder = New OleDbCommandBuilder
            xlsConnection = New OleDbConnection
            xlsCommand = New OleDbCommand
            colErrors = New Collection
            ' On failure the GoTo leaves the Try, so the Finally block still runs and returns 0,
            ' and nothing is written to the log.
            If connectToData(insConnection, "") = False Then GoTo CleanUp


            '   create excel connection
            xlsConnection.ConnectionString = _
                "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                "Data Source=" & strExcelFilePath & ";" & _
                "Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""

            '   create excel data reader
            Try
                ' An unreadable path is reported as a wrong template.
                xlsConnection.Open()

                '   look up parent ID
                alParentRecordIDs = New ArrayList
                alParentRecordNumbers = New ArrayList
                alChildRecordIDs = New ArrayList
                ' Profiles without a number are skipped because a row can only link to a profile
                ' through its ProfileNumber.
                strSQL = "SELECT p.ProfileID, p.ProfileNumber " & _
                         "FROM tblProfile p WHERE p.ProfileNumber IS NOT NULL"
                Dim insCommand2 As New OleDbCommand(strSQL, insConnection)
                ' These lookups run before BeginTransaction, so they read committed data, and any
                ' OleDbException they raise is also reported as a wrong template by the Catch
                ' below.
                Dim dataReader1 As OleDbDataReader = insCommand2.ExecuteReader()
                With dataReader1
                    Do While .Read
                        ' GetInt32 expects both columns to hold 32-bit integers. Each pair is
                        ' added together to keep the two lists aligned.
                        alParentRecordIDs.Add(dataReader1.GetInt32(0))
                        alParentRecordNumbers.Add(dataReader1.GetInt32(1))
                    Loop
                    ' The reader must be closed before insCommand2 runs another query on the same
                    ' connection, because an OLE DB connection accepts only one open reader at a
                    ' time.
                    .Close()
                End With
                ' Existing reach numbers only matter when appending. In overwrite mode they are
                ' deleted below, so the duplicate list starts empty.
                If Not blnOverWrite Then
                    strSQL = "SELECT DISTINCT r.ReachNumber " & _
                             "FROM tblReach r WHERE r.ReachNumber IS NOT NULL"
                    insCommand2.CommandText = strSQL
                    insCommand2.Connection = insConnection
                    dataReader1 = insCommand2.ExecuteReader()
                    With dataReader1
                        Do While .Read
                            alChildRecordIDs.Add(dataReader1.GetInt32(0))
                        Loop
                        .Close()
                    End With
                End If


                ' HDR=YES in the connection string makes the sheet's first row supply the column
                ' names read below, and [Reaches$] selects the worksheet by name. Rows with a
                ' blank ReachNumber are filtered out here and never reach the loop.
                strSQL = "SELECT * From [Reaches$] WHERE ReachNumber is not NULL"
                xlsCommand.CommandText = strSQL
                xlsCommand.Connection = xlsConnection
                ' This reader stays open for the whole insert loop and is closed only after the
                ' last row is read.
                xlsReader = xlsCommand.ExecuteReader()

            Catch exOLE As OleDbException
                '   incorrect file chosen
                If blnImportLog Then
                    swOutputFile.WriteLine("Incorrect File. Please Choose The Correct Excel Template")
                    swOutputFile.WriteLine("Reach Import Aborted")
                End If
                MsgBox("Incorrect File. Please Choose The Correct Excel Template.", MsgBoxStyle.Critical, "Incorrect File")
                If xlsReader IsNot Nothing Then xlsReader.Close()
                ' -1 tells the caller that the file was rejected, which is different from a run
                ' that imported 0 rows. The Finally block still runs after the GoTo and returns
                ' this value.
                lngRecordCounter = -1
                GoTo CleanUp

            End Try
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine("Import Reaches")
                swOutputFile.WriteLine("*******************************************************")
                swOutputFile.WriteLine()
            End If
            InsCommand.Connection = insConnection
            ' The transaction starts only after the workbook and lookups have been read
            ' successfully, so the wrong-template path never needs a rollback.
            insTransaction = insConnection.BeginTransaction()
            InsCommand.Transaction = insTransaction

            '   overwrite all records in table?
            If blnOverWrite Then
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("Overwriting existing Reaches")
                End If
                ' Rows in the three reach-related tables are removed before tblReach itself, all
                ' within the same transaction.
                strSQL = "DELETE * FROM tblReachEmergencyNourishmentAlternative"
                InsCommand.CommandText = strSQL
                ' These deletes run in the import transaction and are only committed together with
                ' the new rows written by Update after the loop.
                InsCommand.ExecuteNonQuery()

                strSQL = "DELETE * FROM tblReachPlannedNourishmentAlternative"
                InsCommand.CommandText = strSQL
                InsCommand.ExecuteNonQuery()

                strSQL = "DELETE * FROM tblReachPlanformRate"
                InsCommand.CommandText = strSQL
                InsCommand.ExecuteNonQuery()

                strSQL = "DELETE * FROM tblReach"
                InsCommand.CommandText = strSQL
                InsCommand.ExecuteNonQuery()
            ElseIf blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("Appending to existing Reaches")
            End If

            '   create appendable rowset
            strSQL = "SELECT * FROM tblReach;"
            ' Fill loads the current tblReach rows only to give the DataTable its schema and keys.
            ' In overwrite mode the table is already empty inside this transaction. When
            ' appending, the loaded rows stay Unchanged, so Update leaves them untouched.
            insDataAdapter = New OleDbDataAdapter(strSQL, insConnection)
            insTable1 = New DataTable("tblReach")
            ' While the connection has a pending transaction, every command run on it must carry
            ' that transaction, or OLE DB refuses to execute it.
            insDataAdapter.SelectCommand.Transaction = insTransaction
            insDataAdapter.Fill(insTable1)
            ' The builder derives the INSERT statement from the SELECT * schema, so tblReach
            ' columns set on the new rows must exist in that schema.
            insCommandBuilder = New OleDbCommandBuilder(insDataAdapter)
            insDataAdapter.InsertCommand = insCommandBuilder.GetInsertCommand
            insDataAdapter.InsertCommand.Transaction = insTransaction
            insDataAdapter.DeleteCommand = insCommandBuilder.GetDeleteCommand
            insDataAdapter.UpdateCommand = insCommandBuilder.GetUpdateCommand

            '   add records to table
            lngRecordCounter = 0
            Dim intRowNumber As Integer = 0
            With xlsReader
                ' Each row read adds exactly one to either lngRecordCounter or colErrors. This is
                ' because Select Case True stops at the first matching Case, and Case Else ends in
                ' either one error or one insert. As a result, a row with several problems reports
                ' only the first.
                Do While .Read
                    ' The sum plus one gives the 1-based position among the rows returned, and the
                    ' extra one skips the header row. For example, after 2 inserts and 1 error the
                    ' fourth data row is reported as 2 + 1 + 1 + 1 = 5, which is sheet row 5 when
                    ' no rows were filtered out.
                    intRowNumber = lngRecordCounter + colErrors.Count + 1 + 1

                    '   do validation
                    Select Case True
                            '   required fields
                        Case IsDBNull(xlsReader("ReachNumber"))
                            ' Required identifiers are checked before their number format, so a
                            ' blank field is reported as missing rather than as not numeric.
                            colErrors.Add(CreateValueRequiredError("ReachNumber", "Reach Number", intRowNumber))
                        Case IsDBNull(xlsReader("ReachDescription"))
                            colErrors.Add(CreateValueRequiredError("ReachDescription", "Reach Description", intRowNumber))
                        Case IsDBNull(xlsReader("ProfileNumber"))
                            colErrors.Add(CreateValueRequiredError("ProfileNumber", "Profile Number", intRowNumber))
                            '   number format validation
                        Case Not IsNumeric(xlsReader("ReachNumber"))
                            colErrors.Add(CreateValueNotNumericError("ReachNumber", "Reach Number", xlsReader("ReachNumber"), intRowNumber))
                        Case Not IsNumeric(xlsReader("ProfileNumber"))
                            colErrors.Add(CreateValueNotNumericError("ProfileNumber", "Profile Number", xlsReader("ProfileNumber"), intRowNumber))
                        ' IsNumeric returns False for DBNull, so optional fields need the IsDBNull
                        ' guard. A blank Length passes and is stored as DBNull.
                        Case Not IsNumeric(xlsReader("Length")) AndAlso Not IsDBNull(xlsReader("Length"))
                            colErrors.Add(CreateValueNotNumericError("Length", "Length", xlsReader("Length"), intRowNumber))
                        Case Not IsNumeric(xlsReader("AppliedErosionRate")) AndAlso _
                             Not IsDBNull(xlsReader("AppliedErosionRate"))
                            colErrors.Add(CreateValueNotNumericError("AppliedErosionRate", _
                                "Applied Erosion Rate", xlsReader("AppliedErosionRate"), intRowNumber))
                        ' The coordinate fields are required. Each one is first checked for a
                        ' blank value and then for a numeric value.
                        Case IsDBNull(xlsReader("ReachStartPointEasting"))
                            colErrors.Add(CreateValueRequiredError("ReachStartPointEasting", "Reach Start Point Easting", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachStartPointEasting")) AndAlso Not IsDBNull(xlsReader("ReachStartPointEasting"))
                            colErrors.Add(CreateValueNotNumericError("ReachStartPointEasting", "Reach Start Point Easting", xlsReader("ReachStartPointEasting"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachStartPointNorthing"))
                            colErrors.Add(CreateValueRequiredError("ReachStartPointNorthing", "Reach Start Point Northing", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachStartPointNorthing")) AndAlso Not IsDBNull(xlsReader("ReachStartPointNorthing"))
                            colErrors.Add(CreateValueNotNumericError("ReachStartPointNorthing", "Reach Start Point Northing", xlsReader("ReachStartPointNorthing"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachEndPointEasting"))
                            colErrors.Add(CreateValueRequiredError("ReachEndPointEasting", "Reach End Point Easting", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachEndPointEasting")) AndAlso Not IsDBNull(xlsReader("ReachEndPointEasting"))
                            colErrors.Add(CreateValueNotNumericError("ReachEndPointEasting", "Reach End Point Easting", xlsReader("ReachEndPointEasting"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachEndPointNorthing"))
                            colErrors.Add(CreateValueRequiredError("ReachEndPointNorthing", "Reach End Point Northing", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachEndPointNorthing")) AndAlso Not IsDBNull(xlsReader("ReachEndPointNorthing"))
                            colErrors.Add(CreateValueNotNumericError("ReachEndPointNorthing", "Reach End Point Northing", xlsReader("ReachEndPointNorthing"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachShorewardStartPointEasting"))
                            colErrors.Add(CreateValueRequiredError("ReachShorewardStartPointEasting", "Reach Shoreward Start Point Easting", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachShorewardStartPointEasting")) AndAlso Not IsDBNull(xlsReader("ReachShorewardStartPointEasting"))
                            colErrors.Add(CreateValueNotNumericError("ReachShorewardStartPointEasting", "Reach Shoreward Start Point Easting", xlsReader("ReachShorewardStartPointEasting"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachShorewardStartPointNorthing"))
                            colErrors.Add(CreateValueRequiredError("ReachShorewardStartPointNorthing", "Reach Shoreward Start Point Northing", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachShorewardStartPointNorthing")) AndAlso Not IsDBNull(xlsReader("ReachShorewardStartPointNorthing"))
                            colErrors.Add(CreateValueNotNumericError("ReachShorewardStartPointNorthing", "Reach Shoreward Start Point Northing", xlsReader("ReachShorewardStartPointNorthing"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachShorewardEndPointEasting"))
                            colErrors.Add(CreateValueRequiredError("ReachShorewardEndPointEasting", "Reach Shoreward End Point Easting", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachShorewardEndPointEasting")) AndAlso Not IsDBNull(xlsReader("ReachShorewardEndPointEasting"))
                            colErrors.Add(CreateValueNotNumericError("ReachShorewardEndPointEasting", "Reach Shoreward EndPoint Easting", xlsReader("ReachShorewardEndPointEasting"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachShorewardEndPointNorthing"))
                            colErrors.Add(CreateValueRequiredError("ReachShorewardEndPointNorthing", "Reach Shoreward End Point Northing", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachShorewardEndPointNorthing")) AndAlso Not IsDBNull(xlsReader("ReachShorewardEndPointNorthing"))
                            colErrors.Add(CreateValueNotNumericError("ReachShorewardEndPointNorthing", "Reach Shoreward EndPoint Northing", xlsReader("ReachShorewardEndPointNorthing"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachSBeachLandwardBoundaryEasting"))
                            colErrors.Add(CreateValueRequiredError("ReachSBeachLandwardBoundaryEasting", "Reach SBeach Landward Boundary Easting", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachSBeachLandwardBoundaryEasting")) AndAlso Not IsDBNull(xlsReader("ReachSBeachLandwardBoundaryEasting"))
                            colErrors.Add(CreateValueNotNumericError("ReachSBeachLandwardBoundaryEasting", "Reach SBeach Landward Boundary Easting", xlsReader("ReachSBeachLandwardBoundaryEasting"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachSBeachLandwardBoundaryNorthing"))
                            colErrors.Add(CreateValueRequiredError("ReachSBeachLandwardBoundaryNorthing", "Reach SBeach Landward Boundary Northing", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachSBeachLandwardBoundaryNorthing")) AndAlso Not IsDBNull(xlsReader("ReachSBeachLandwardBoundaryNorthing"))
                            colErrors.Add(CreateValueNotNumericError("ReachSBeachLandwardBoundaryNorthing", "Reach SBeach Landward Boundary Northing", xlsReader("ReachSBeachLandwardBoundaryNorthing"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachSBeachSeawardBoundaryEasting"))
                            colErrors.Add(CreateValueRequiredError("ReachSBeachSeawardBoundaryEasting", "Reach SBeach Seaward Boundary Easting", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachSBeachSeawardBoundaryEasting")) AndAlso Not IsDBNull(xlsReader("ReachSBeachSeawardBoundaryEasting"))
                            colErrors.Add(CreateValueNotNumericError("ReachSBeachSeawardBoundaryEasting", "Reach SBeach Seaward Boundary Easting", xlsReader("ReachSBeachSeawardBoundaryEasting"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachSBeachSeawardBoundaryNorthing"))
                            colErrors.Add(CreateValueRequiredError("ReachSBeachSeawardBoundaryNorthing", "Reach SBeach Seaward Boundary Northing", intRowNumber))
                        Case Not IsNumeric(xlsReader("ReachSBeachSeawardBoundaryNorthing")) AndAlso Not IsDBNull(xlsReader("ReachSBeachSeawardBoundaryNorthing"))
                            colErrors.Add(CreateValueNotNumericError("ReachSBeachSeawardBoundaryNorthing", "Reach SBeach Seaward Boundary Northing", xlsReader("ReachSBeachSeawardBoundaryNorthing"), intRowNumber))
                        ' These five fields are optional numerics with the same rule as Length.
                        Case Not IsNumeric(xlsReader("BermWidthRecoveryFactor")) AndAlso Not IsDBNull(xlsReader("BermWidthRecoveryFactor"))
                            colErrors.Add(CreateValueNotNumericError("BermWidthRecoveryFactor", "Berm Width Recovery Factor", xlsReader("BermWidthRecoveryFactor"), intRowNumber))
                        Case Not IsNumeric(xlsReader("UplandWidth")) AndAlso Not IsDBNull(xlsReader("UplandWidth"))
                            colErrors.Add(CreateValueNotNumericError("UplandWidth", "Upland Width", xlsReader("UplandWidth"), intRowNumber))
                        Case Not IsNumeric(xlsReader("FloodingThreshold")) AndAlso Not IsDBNull(xlsReader("FloodingThreshold"))
                            colErrors.Add(CreateValueNotNumericError("FloodingThreshold", "Flooding Threshold", xlsReader("FloodingThreshold"), intRowNumber))
                        Case Not IsNumeric(xlsReader("EconomicReachNumber")) AndAlso Not IsDBNull(xlsReader("EconomicReachNumber"))
                            colErrors.Add(CreateValueNotNumericError("EconomicReachNumber", "Economic Reach Number", xlsReader("EconomicReachNumber"), intRowNumber))
                        Case Not IsNumeric(xlsReader("ControlLineOffset")) AndAlso Not IsDBNull(xlsReader("ControlLineOffset"))
                            colErrors.Add(CreateValueNotNumericError("ControlLineOffset", "Control Line Offset", xlsReader("ControlLineOffset"), intRowNumber))
                        ' BackBayFloodingFlag is optional, but a filled cell must arrive as a
                        ' Boolean value. A blank cell is stored as False.
                        Case Not TypeOf xlsReader("BackBayFloodingFlag") Is Boolean And Not IsDBNull(xlsReader("BackBayFloodingFlag"))
                            colErrors.Add(CreateValueNotBooleanError("BackBayFloodingFlag", "Back Bay Flooding Flag", xlsReader("BackBayFloodingFlag"), intRowNumber))
                        ' The three remaining flags are required, and a blank cell is reported as
                        ' a not-Boolean error with an empty value.
                        Case IsDBNull(xlsReader("PlannedNourishmentFlag"))
                            colErrors.Add(CreateValueNotBooleanError("PlannedNourishmentFlag", "PLanned Nourishment Flag", "", intRowNumber))
                        ' CStr turns a Boolean cell into "True" or "False", so both Boolean cells
                        ' and text TRUE or FALSE in any letter case pass this check.
                        Case Not IsDBNull(xlsReader("PlannedNourishmentFlag")) AndAlso _
                             CStr(xlsReader("PlannedNourishmentFlag")).ToUpper <> "TRUE" AndAlso _
                             CStr(xlsReader("PlannedNourishmentFlag")).ToUpper <> "FALSE"
                            colErrors.Add(CreateValueNotBooleanError("PlannedNourishmentFlag", "Planned Nourishment Flag", xlsReader("PlannedNourishmentFlag"), intRowNumber))
                        Case IsDBNull(xlsReader("EmergencyNourishmentFlag"))
                            colErrors.Add(CreateValueNotBooleanError("EmergencyNourishmentFlag", "Emergency Nourishment Flag", "", intRowNumber))
                        Case Not IsDBNull(xlsReader("EmergencyNourishmentFlag")) AndAlso _
                             CStr(xlsReader("EmergencyNourishmentFlag")).ToUpper <> "TRUE" AndAlso _
                             CStr(xlsReader("EmergencyNourishmentFlag")).ToUpper <> "FALSE"
                            colErrors.Add(CreateValueNotBooleanError("EmergencyNourishmentFlag", "Emergency Nourishment Flag", xlsReader("EmergencyNourishmentFlag"), intRowNumber))
                        Case IsDBNull(xlsReader("ReachActive"))
                            colErrors.Add(CreateValueNotBooleanError("ReachActive", "Reach Active", "", intRowNumber))
                        Case Not IsDBNull(xlsReader("ReachActive")) AndAlso _
                             CStr(xlsReader("ReachActive")).ToUpper <> "TRUE" AndAlso _
                             CStr(xlsReader("ReachActive")).ToUpper <> "FALSE"
                            colErrors.Add(CreateValueNotBooleanError("ReachActive", "Reach Active", xlsReader("ReachActive"), intRowNumber))
                        Case Else
                            ' Only rows that passed every field check reach this point. A row can
                            ' still fail here on a missing parent or a duplicate number.
                            lngParentRecordID = 0

                            ' CInt rounds a fractional number before the lookup, so a profile
                            ' number of 4.6 is matched as 5. IndexOf returns the first match when
                            ' two profiles share a number.
                            intParentNumberIndex = alParentRecordNumbers.IndexOf(CInt(xlsReader("ProfileNumber")))
                            If intParentNumberIndex < 0 Then
                                colErrors.Add(CreateParentRecordNotFoundError("ProfileNumber", "Profile Number", xlsReader("ProfileNumber"), intRowNumber))
                            Else
                                ' The index found in the numbers list reads the ProfileID stored
                                ' at the same position in the ID list.
                                lngParentRecordID = CInt(alParentRecordIDs(intParentNumberIndex))

                                ' The list holds existing reach numbers when appending, plus every
                                ' number inserted earlier in this run. This means a repeat within
                                ' the sheet is rejected too.
                                If alChildRecordIDs.IndexOf(CInt(xlsReader("ReachNumber"))) >= 0 Then
                                    colErrors.Add(CreateDuplicateRecordError("ReachNumber", "Reach Number", xlsReader("ReachNumber"), intRowNumber))
                                Else
                                    ' NewRow takes the table's schema, and the row is not part of
                                    ' the table until Rows.Add.
                                    insDataRow = insTable1.NewRow()
                                    insDataRow("ProfileID") = lngParentRecordID
                                    insDataRow("ReachNumber") = xlsReader("ReachNumber")
                                    insDataRow("ReachDescription") = IIf(IsDBNull(xlsReader("ReachDescription")), "{No Name}", xlsReader("ReachDescription"))
                                    ' Optional numeric cells that are blank are copied as DBNull.
                                    insDataRow("Length") = xlsReader("Length")
                                    ' The sheet column AppliedErosionRate is stored in the
                                    ' HistoricErosionRate column.
                                    insDataRow("HistoricErosionRate") = xlsReader("AppliedErosionRate")
                                    insDataRow("ReachStartPointEasting") = xlsReader("ReachStartPointEasting")
                                    insDataRow("ReachStartPointNorthing") = xlsReader("ReachStartPointNorthing")
                                    insDataRow("ReachEndPointEasting") = xlsReader("ReachEndPointEasting")
                                    insDataRow("ReachEndPointNorthing") = xlsReader("ReachEndPointNorthing")
                                    insDataRow("ReachShorewardStartPointEasting") = xlsReader("ReachShorewardStartPointEasting")
                                    insDataRow("ReachShorewardStartPointNorthing") = xlsReader("ReachShorewardStartPointNorthing")
                                    insDataRow("ReachShorewardEndPointEasting") = xlsReader("ReachShorewardEndPointEasting")
                                    insDataRow("ReachShorewardEndPointNorthing") = xlsReader("ReachShorewardEndPointNorthing")
                                    insDataRow("ReachSBeachLandwardBoundaryEasting") = xlsReader("ReachSBeachLandwardBoundaryEasting")
                                    insDataRow("ReachSBeachLandwardBoundaryNorthing") = xlsReader("ReachSBeachLandwardBoundaryNorthing")
                                    insDataRow("ReachSBeachSeawardBoundaryEasting") = xlsReader("ReachSBeachSeawardBoundaryEasting")
                                    insDataRow("ReachSBeachSeawardBoundaryNorthing") = xlsReader("ReachSBeachSeawardBoundaryNorthing")
                                    insDataRow("BermWidthRecoveryFactor") = xlsReader("BermWidthRecoveryFactor")
                                    insDataRow("UplandWidth") = xlsReader("UplandWidth")
                                    insDataRow("FloodingThreshold") = xlsReader("FloodingThreshold")
                                    insDataRow("EconomicReachNumber") = xlsReader("EconomicReachNumber")
                                    insDataRow("ControlLineOffset") = xlsReader("ControlLineOffset")
                                    ' AndAlso skips the CStr call for a blank cell, so a blank
                                    ' flag becomes False instead of raising an error.
                                    insDataRow("BackBayFloodingFlag") = Not IsDBNull(xlsReader("BackBayFloodingFlag")) AndAlso CStr(xlsReader("BackBayFloodingFlag")).Trim.ToUpper = "TRUE"
                                    ' Validation has already guaranteed these three cells are
                                    ' non-blank TRUE or FALSE values, so CStr is safe here.
                                    insDataRow("ReachActive") = CStr(xlsReader("ReachActive")).Trim.ToUpper = "TRUE"
                                    insDataRow("PlannedNourishmentFlag") = CStr(xlsReader("PlannedNourishmentFlag")).Trim.ToUpper = "TRUE"
                                    insDataRow("EmergencyNourishmentFlag") = CStr(xlsReader("EmergencyNourishmentFlag")).Trim.ToUpper = "TRUE"
                                    ' These two columns are not in the template and always start
                                    ' at 0.
                                    insDataRow("LandLossContourElevation") = 0
                                    insDataRow("LandLossCost") = 0
                                    ' The row enters the Added state and is written only when
                                    ' Update runs after the loop.
                                    insTable1.Rows.Add(insDataRow)
                                    lngRecordCounter = lngRecordCounter + 1

                                    ' For example, if two sheet rows both carry ReachNumber 7, the
                                    ' first is inserted and added here, and the second gets a
                                    ' duplicate error.
                                    alChildRecordIDs.Add(CInt(xlsReader("ReachNumber")))
                                End If
                            End If

                    End Select
                Loop
                ' The sheet reader is closed before Update and Commit run.
                .Close()
            End With
            ' All validated rows are inserted in this single call. If an exception happens
            ' earlier, none of them are saved and the returned count is 0.
            insDataAdapter.Update(insTable1)
            ' The commit saves the deletions and the valid rows together. Rows that failed
            ' validation are simply absent from the database.
            insTransaction.Commit()
            ' Clearing the reference stops the Catch block from zeroing the count or attempting a
            ' rollback if writing the log fails after the commit.
            insTransaction = Nothing

            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("Reach Import Complete")
                swOutputFile.WriteLine(lngRecordCounter & " Reaches successfully imported")
            End If

            '   Output errors
            If blnImportLog Then
                ' Errors are listed in the order the rows were read, each with the row number
                ' computed in the loop.
                If colErrors.Count > 0 Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("****************************************")
                    swOutputFile.WriteLine("Reach Import Errors")
                    swOutputFile.WriteLine(colErrors.Count & " Errors Found")
                    swOutputFile.WriteLine("****************************************")
                    For Each objError In colErrors
                        swOutputFile.WriteLine("Line Number: " & objError.LineNumber)
                        swOutputFile.WriteLine("Column: " & objError.ColumnHeader)
                        swOutputFile.WriteLine("Error Type: " & objError.ErrorMsg)
                        swOutputFile.WriteLine()
                    Next
                Else
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("****************************************")
                    swOutputFile.WriteLine("Reach Import Errors")
                    swOutputFile.WriteLine("****************************************")
                    swOutputFile.WriteLine("No errors found")
                End If
            End If

            '   clean up
        Catch ex As Exception
            ' Any unexpected failure is reported through WriteUnhandledError rather than passed to
            ' the caller.
            WriteUnhandledError("ImportReaches", "modImportTemplates", ex, "")
            If insTransaction IsNot Nothing Then
                ' The rollback discards every row added in this run, including the overwrite
                ' deletions, so the reported count drops to 0.
                lngRecordCounter = 0
                Try
                    ' An exception from Rollback is discarded so that the error already reported
                    ' remains the one recorded.
                    insTransaction.Rollback()
                Catch
                End Try
            End If
        Finally
            ' Both connections are closed on every exit, including the GoTo paths out of the Try
            ' block.
            disconnectFromData(insConnection)
            disconnectFromData(xlsConnection)
            insConnection = Nothing
            InsCommand = Nothing
            insTable1 = Nothing
            insCommandBuilder = Nothing
            insDataAdapter = Nothing
            xlsConnection = Nothing
            xlsReader = Nothing
            xlsCommand = Nothing
            ' The return value is set in Finally, so each exit path returns its current count: -1,
            ' 0 or the number of rows inserted.
            ImportReaches = lngRecordCounter
        End Try

' Both GoTo statements jump here. Because they leave the Try block, the Finally block has already
' set the return value.
CleanUp:
    End Function


End Module
