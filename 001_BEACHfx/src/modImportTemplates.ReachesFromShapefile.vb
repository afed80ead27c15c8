' Imports reach records from a polygon shapefile into tblReach and reports the result to a log and
' an error collection. It opens a database connection and loads profile numbers with their IDs.
' When appending, it also loads the reach numbers already in use. It then checks the shapefile's
' geometry type and field count. When overwriting, it deletes the reach tables inside a
' transaction. Each shape's attributes are converted and validated, and its reach number and
' parent profile are checked. Coordinates come from the attributes, or from the polygon's vertices
' when those are zero. Accepted rows collect in a DataTable that one adapter Update writes at the
' end.
Imports System.IO
Imports System.Data.OleDb
Imports MapWinGIS

Partial Module modImportTemplates

#Region "Import From Shapefile"

#Region "Reaches"
    ''' <summary>
    ''' Returns the number of reach rows added, or -1 when the connection, shapefile open, type
    ''' check, field count check or an unexpected exception aborts the import. A run that rejects
    ''' every record returns 0. blnErrorsOccurred is an output. The other ByRef arguments are only
    ''' read. swOutputFile is written only when blnImportLog is True.
    ''' </summary>
    Public Function ImportReachesFromShapefile(ByRef strShapefilePath As String,
                                               ByRef blnOverWrite As Boolean,
                                               ByRef blnImportLog As Boolean,
                                               ByRef swOutputFile As StreamWriter,
                                               ByRef blnErrorsOccurred As Boolean) As Integer
        ' The shapefile must have exactly this many attribute fields, indexed 0 to 26 and read by
        ' position below. Field 1 is never read.
        Const FIELDCOUNT As Integer = 27
        ' Doubles as the function's return value. -1 marks an aborted import.
        Dim totalRecordCt As Integer = 0
        Const FAILMESSAGE As String = "REACH IMPORT FROM SHAPEFILE FAILED"
        Const ABORT_TITLE As String = "Reach Import Aborted"

        Dim strSQL As String
        Dim conData As OleDbConnection = Nothing
        Dim cmdInsert As OleDbCommand = Nothing
        Dim daReach As OleDb.OleDbDataAdapter = Nothing
        Dim trnReach As OleDbTransaction = Nothing
        Dim cbReach As OleDb.OleDbCommandBuilder = Nothing
        Dim dtReach As DataTable = Nothing
        Dim rowReach As DataRow = Nothing

        'get lists of ids for all parent tables so we don't have to save the tables
        Dim iProfileIDs As ArrayList = Nothing
        Dim iProfileNums As ArrayList = Nothing

        ' Reach numbers a new record may not reuse. It is seeded from tblReach only when
        ' appending, and it grows with each accepted record, so repeats inside the shapefile are
        ' rejected too.
        Dim iExistingReachNums As ArrayList
        Dim iLocIndex As Integer = -1

        Dim errorCollection As Collection = Nothing
        Dim parentID As Integer = 0

        Dim shpReach As New Shapefile

        Dim IntI As Integer = 0

        ' These coordinate holders live outside the loop, but each is read again or reset to 0 for
        ' every record that reaches the coordinate step, so nothing carries over between records.
        Dim reachStartX As Double = 0
        Dim reachStartY As Double = 0
        Dim reachEndX As Double = 0
        Dim reachEndY As Double = 0
        Dim reachShorewardStartX As Double = 0
        Dim reachShorewardStartY As Double = 0
        Dim reachShorewardEndX As Double = 0
        Dim reachShorewardEndY As Double = 0
        Dim landwardBoundaryX As Double = 0
        Dim landwardBoundaryY As Double = 0
        Dim seawardBoundaryX As Double = 0
        Dim seawardBoundaryY As Double = 0
        Dim profileNum As Integer = 0
        Dim reachNum As Integer = 0
        Dim reachDesc As String = ""
        Dim length As Double = 0
        Dim reachEroRate As Double = 0
        Dim bermWidthRecoveryFactor As Double = 0
        Dim uplandWidth As Double = 0
        Dim floodingThreshold As Double = 0
        Dim backBayFloodingStr As String = ""
        Dim reachActiveStr As String = ""
        Dim plannedNourishStr As String = ""
        Dim emergencyNourishStr As String = ""
        Dim economicReachNum As Integer = 0
        Dim controlLineOffset As Double = 0


        Try
            conData = New OleDbConnection
            errorCollection = New Collection
            blnErrorsOccurred = False
            ' On a failed connection nothing is read or changed; the user sees a message and the
            ' function returns -1.
            If ConnectToData(conData, "") = True Then
                cmdInsert = New OleDbCommand
                cmdInsert.Connection = conData

                iProfileIDs = New ArrayList
                iProfileNums = New ArrayList
                iExistingReachNums = New ArrayList

                'write to log
                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Reaches From Shapefile")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If blnOverWrite = False Then
                        swOutputFile.WriteLine("Appending to existing Reaches")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Reaches")

                    End If
                End If

                'get valid parent IDs
                strSQL = "SELECT p.ProfileID, p.ProfileNumber " _
                        & "FROM tblProfile p " _
                        & "WHERE p.ProfileNumber IS NOT NULL;"

                Dim cmdProfile As New OleDbCommand(strSQL, conData)
                ' iProfileIDs and iProfileNums are filled in step, so the same index in both
                ' lists gives a profile's ID and its number. GetInt32 needs both columns to be
                ' integer typed.
                Dim readerSQL As OleDbDataReader = cmdProfile.ExecuteReader
                With readerSQL
                    Do While .Read
                        iProfileIDs.Add(readerSQL.GetInt32(0))
                        iProfileNums.Add(readerSQL.GetInt32(1))

                    Loop
                    ' The reader must be closed before the same connection runs another command,
                    ' such as the reach-number query or the deletes below.
                    .Close()
                End With

                'if not overwriting, get existing IDs
                If blnOverWrite = False Then
                    strSQL = "SELECT DISTINCT r.ReachNumber " _
                            & "FROM tblReach r " _
                            & "WHERE r.ReachNumber IS NOT NULL"
                    ' The profile command is reused for the second query. GetInt32 below needs
                    ' ReachNumber to be integer typed.
                    cmdProfile.CommandText = strSQL
                    cmdProfile.Connection = conData
                    readerSQL = cmdProfile.ExecuteReader
                    With readerSQL
                        Do While .Read
                            iExistingReachNums.Add(readerSQL.GetInt32(0))
                        Loop
                        .Close()
                    End With
                End If

                'open shapefile
                If Not shpReach.Open(strShapefilePath, Nothing) Then
                    'error - cannot open shapefile
                    Dim strMsg As String = "Attempt to open shapefile failed.  Please ensure you have chosen the correct template file and that it is not being used by another process."
                    MsgBox(strMsg, MsgBoxStyle.Critical, ABORT_TITLE)
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(FAILMESSAGE)
                        swOutputFile.WriteLine(strMsg)
                    End If
                    totalRecordCt = -1
                    blnErrorsOccurred = True
                    ' GoTo jumps out of the Try to the label after End Try, but the Finally block
                    ' still runs first, so the connection is released and -1 becomes the return
                    ' value.
                    GoTo REACH_EXIT_FUNCTION
                End If

                'make sure shapefile type is correct
                If Not (shpReach.ShapefileType = ShpfileType.SHP_POLYGON Or shpReach.ShapefileType = ShpfileType.SHP_POLYGONM Or shpReach.ShapefileType = ShpfileType.SHP_POLYGONZ) Then
                    'error
                    Dim strMsg As String = "The specified shapefile is not the correct shapefile type.  A file containing polygons is expected."
                    ' Plain, measured (M) and 3D (Z) polygon shapefiles are accepted. Point, line
                    ' and other types stop the import here.
                    MsgBox(strMsg, MsgBoxStyle.Critical, ABORT_TITLE)
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(FAILMESSAGE)
                        swOutputFile.WriteLine(strMsg)
                    End If
                    totalRecordCt = -1
                    blnErrorsOccurred = True
                    shpReach.Close()
                    GoTo REACH_EXIT_FUNCTION
                End If

                'if column missing, return from procedure
                If shpReach.NumFields <> FIELDCOUNT Then
                    'error
                    Dim strMsg As String = "SHAPEFILE DOES NOT CONTAIN THE EXPECTED NUMBER OF ATTRIBUTE FIELDS:  " &
                            shpReach.NumFields & " attributes were found for the Reaches template file instead of the expected number of " &
                            FIELDCOUNT & ".  Import attempt aborted."
                    ' Only the count is compared, not field names or order. A file with 26 or 28
                    ' fields aborts, while a file with 27 fields in another order passes and is
                    ' read by position.
                    MsgBox(strMsg, MsgBoxStyle.Critical, ABORT_TITLE)
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(FAILMESSAGE)
                        swOutputFile.WriteLine(strMsg)
                    End If
                    totalRecordCt = -1
                    blnErrorsOccurred = True
                    shpReach.Close()
                    GoTo REACH_EXIT_FUNCTION
                End If

                'delete existing records if necessary
                If blnOverWrite = True Then
                    'delete reach data
                    trnReach = conData.BeginTransaction()
                    ' The transaction exists only when overwriting. The deletes, the Fill and the
                    ' final Update all run under it, so an exception rolls back the deletes along
                    ' with any inserts. ADO.NET requires each command on a connection with a
                    ' pending transaction to carry that transaction.
                    cmdInsert.Transaction = trnReach

                    ' The dependent reach tables are emptied before tblReach itself, so no
                    ' emergency, planned or planform rows are left pointing at deleted reaches.
                    strSQL = "DELETE * FROM tblReachEmergencyNourishmentAlternative"
                    cmdInsert.CommandText = strSQL
                    cmdInsert.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachPlannedNourishmentAlternative"
                    cmdInsert.CommandText = strSQL
                    cmdInsert.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachPlanformRate"
                    cmdInsert.CommandText = strSQL
                    cmdInsert.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReach"
                    cmdInsert.CommandText = strSQL
                    cmdInsert.ExecuteNonQuery()

                End If

                'get adapter for inserting
                strSQL = "SELECT * FROM tblReach"
                ' Fill loads the current tblReach rows. When overwriting, the table is already
                ' empty inside the transaction. Only new rows are added to dtReach, so Update
                ' issues inserts only.
                daReach = New OleDbDataAdapter(strSQL, conData)
                ' trnReach is Nothing when appending, so the adapter's commands then run outside
                ' any transaction.
                daReach.SelectCommand.Transaction = trnReach
                dtReach = New DataTable("tblReach")
                daReach.Fill(dtReach)
                ' The command builder derives insert, update and delete statements from the SELECT
                ' * query. Update uses the insert command for the rows added below.
                cbReach = New OleDbCommandBuilder(daReach)
                daReach.InsertCommand = cbReach.GetInsertCommand
                daReach.DeleteCommand = cbReach.GetDeleteCommand
                daReach.UpdateCommand = cbReach.GetUpdateCommand
                ' Each generated command needs the transaction set separately; the builder does
                ' not copy it from the select command.
                daReach.InsertCommand.Transaction = trnReach
                daReach.DeleteCommand.Transaction = trnReach
                daReach.UpdateCommand.Transaction = trnReach

                'iterate through shapes to get attribute info
                totalRecordCt = 0

                ' With zero shapes the loop is skipped and nothing is inserted. When overwriting,
                ' the deletes are still committed, so importing an empty shapefile clears all
                ' reaches.
                For IntI = 0 To shpReach.NumShapes - 1
                    ' AndAlso stops at the first field that fails to convert, so later fields of
                    ' that record are not read and the record is skipped. errorCollection is
                    ' passed to every conversion. Fields used here: 0 profile number, 2 reach
                    ' number, 3 description, 4 length, 5 erosion rate, and 18 to 26 for the
                    ' remaining values.
                    If TypeCastAttributeAsInt(profileNum, shpReach, IntI, 0, errorCollection) AndAlso TypeCastAttributeAsInt(reachNum, shpReach, IntI, 2, errorCollection) _
                        AndAlso TypeCastAttributeAsString(reachDesc, shpReach, IntI, 3, errorCollection) AndAlso TypeCastAttributeAsDouble(length, shpReach, IntI, 4, errorCollection) _
                        AndAlso TypeCastAttributeAsDouble(reachEroRate, shpReach, IntI, 5, errorCollection) AndAlso TypeCastAttributeAsDouble(bermWidthRecoveryFactor, shpReach, IntI, 18, errorCollection) _
                        AndAlso TypeCastAttributeAsString(backBayFloodingStr, shpReach, IntI, 19, errorCollection) AndAlso TypeCastAttributeAsDouble(uplandWidth, shpReach, IntI, 20, errorCollection) _
                        AndAlso TypeCastAttributeAsString(reachActiveStr, shpReach, IntI, 21, errorCollection) AndAlso TypeCastAttributeAsString(plannedNourishStr, shpReach, IntI, 22, errorCollection) _
                        AndAlso TypeCastAttributeAsString(emergencyNourishStr, shpReach, IntI, 23, errorCollection) AndAlso TypeCastAttributeAsDouble(floodingThreshold, shpReach, IntI, 24, errorCollection) _
                        AndAlso TypeCastAttributeAsInt(economicReachNum, shpReach, IntI, 25, errorCollection) AndAlso TypeCastAttributeAsDouble(controlLineOffset, shpReach, IntI, 26, errorCollection) Then

                        'only import if primary key and required fields have values

                        If reachDesc = "" Then
                            ' The ElseIf chain reports only the first problem per record, in this
                            ' order: description, reach active, back bay flooding, emergency
                            ' nourishment, planned nourishment. Each flag is compared upper-cased
                            ' with TRUE or FALSE, so "true" or "False" pass, while "Yes", "1" or a
                            ' value with surrounding spaces get a not-boolean error.
                            errorCollection.Add(CreateValueRequiredError("ReachDesc", "Reach Description", IntI))
                        ElseIf reachActiveStr = "" Then
                            'blank MT flag
                            errorCollection.Add(CreateValueRequiredError("RActive", "Reach Active", IntI))
                        ElseIf (reachActiveStr.ToUpper <> "TRUE" AndAlso reachActiveStr.ToUpper <> "FALSE") Then
                            'value not valid boolean
                            errorCollection.Add(CreateValueNotBooleanError("RActive", "Reach Active", reachActiveStr, IntI))
                        ElseIf backBayFloodingStr = "" Then
                            'blank MT flag
                            errorCollection.Add(CreateValueRequiredError("BackBayF", "Back Bay Flooding Flag", IntI))
                        ElseIf (backBayFloodingStr.ToUpper <> "TRUE" AndAlso backBayFloodingStr.ToUpper <> "FALSE") Then
                            'value not valid boolean
                            errorCollection.Add(CreateValueNotBooleanError("BackBayF", "Back Bay Flooding Flag", backBayFloodingStr, IntI))
                        ElseIf emergencyNourishStr = "" Then
                            'blank MT flag
                            errorCollection.Add(CreateValueRequiredError("ENourishF", "Emergency Nourishment Flag", IntI))
                        ElseIf (emergencyNourishStr.ToUpper <> "TRUE" AndAlso emergencyNourishStr.ToUpper <> "FALSE") Then
                            'value not valid boolean
                            errorCollection.Add(CreateValueNotBooleanError("ENourishF", "Emergency Nourishment Flag", emergencyNourishStr, IntI))
                        ElseIf plannedNourishStr = "" Then
                            'blank MT flag
                            errorCollection.Add(CreateValueRequiredError("PNourishF", "Planned Nourishment Flag", IntI))
                        ElseIf (plannedNourishStr.ToUpper <> "TRUE" AndAlso plannedNourishStr.ToUpper <> "FALSE") Then
                            'value not valid boolean
                            errorCollection.Add(CreateValueNotBooleanError("PNourishF", "Planned Nourishment Flag", plannedNourishStr, IntI))
                        Else

                            ' A coordinate field that fails to convert is logged and set to 0, as if
                            ' blank, so the record is not rejected and keeps no earlier record's value.
                            If Not TypeCastAttributeAsDouble(reachStartX, shpReach, IntI, 6, errorCollection) Then reachStartX = 0
                            If Not TypeCastAttributeAsDouble(reachStartY, shpReach, IntI, 7, errorCollection) Then reachStartY = 0

                            If Not TypeCastAttributeAsDouble(reachEndX, shpReach, IntI, 8, errorCollection) Then reachEndX = 0
                            If Not TypeCastAttributeAsDouble(reachEndY, shpReach, IntI, 9, errorCollection) Then reachEndY = 0

                            If Not TypeCastAttributeAsDouble(reachShorewardStartX, shpReach, IntI, 10, errorCollection) Then reachShorewardStartX = 0
                            If Not TypeCastAttributeAsDouble(reachShorewardStartY, shpReach, IntI, 11, errorCollection) Then reachShorewardStartY = 0

                            If Not TypeCastAttributeAsDouble(reachShorewardEndX, shpReach, IntI, 12, errorCollection) Then reachShorewardEndX = 0
                            If Not TypeCastAttributeAsDouble(reachShorewardEndY, shpReach, IntI, 13, errorCollection) Then reachShorewardEndY = 0

                            ' The landward and seaward boundary fields (14 to 17) have no fallback
                            ' from the geometry below, so a blank or failed value is stored as 0.
                            If Not TypeCastAttributeAsDouble(landwardBoundaryX, shpReach, IntI, 14, errorCollection) Then landwardBoundaryX = 0
                            If Not TypeCastAttributeAsDouble(landwardBoundaryY, shpReach, IntI, 15, errorCollection) Then landwardBoundaryY = 0

                            If Not TypeCastAttributeAsDouble(seawardBoundaryX, shpReach, IntI, 16, errorCollection) Then seawardBoundaryX = 0
                            If Not TypeCastAttributeAsDouble(seawardBoundaryY, shpReach, IntI, 17, errorCollection) Then seawardBoundaryY = 0

                            ' Example: when appending with reach 12 already in tblReach, a shape
                            ' with reach number 12 is logged as a duplicate and nothing else about
                            ' it is checked.
                            iLocIndex = iExistingReachNums.IndexOf(reachNum)
                            If iLocIndex > -1 Then
                                'duplicate record
                                errorCollection.Add(CreateDuplicateRecordError("ReachNum", "Reach Number", reachNum.ToString, IntI))
                            Else

                                'get parent record ID
                                iLocIndex = iProfileNums.IndexOf(profileNum)
                                ' The two profile lists share indexes. With numbers [10, 20] and
                                ' IDs [3, 7], profile number 20 gives index 1 and parentID 7,
                                ' while profile number 30 gives -1 and a parent-not-found error.
                                If iLocIndex = -1 Then
                                    'failed parent record test
                                    errorCollection.Add(CreateParentRecordNotFoundError("ProfileNum", "Profile Number", profileNum.ToString, IntI))
                                Else
                                    'passed parent record test
                                    parentID = CInt(iProfileIDs(iLocIndex))
                                    Dim tstPoint As MapWinGIS.Shape
                                    ' Shape(IntI) is the geometry of the same record whose
                                    ' attributes were just read.
                                    tstPoint = shpReach.Shape(IntI)
                                    ' A four-cornered closed ring has five points, because the
                                    ' first point is repeated at the end. Any other count rejects
                                    ' the record, and its reach number is not reserved.
                                    If tstPoint.numPoints <> 5 Then

                                        errorCollection.Add(CreateInvalidNumberOfPointsError(reachNum, reachDesc, IntI, "Reach", tstPoint.numPoints))

                                    Else
                                        'get the x and ys
                                        'if there is data
                                        If reachStartX = 0 Then
                                            ' A zero coordinate, whether blank, failed or
                                            ' genuinely 0, is replaced by a vertex. Vertex 0 gives
                                            ' the start, vertex 1 the end, vertex 3 the shoreward
                                            ' start and vertex 2 the shoreward end. For a ring A,
                                            ' B, C, D, A, the start is A, the end is B, and the
                                            ' shoreward side runs D to C, in the same direction as
                                            ' A to B.
                                            reachStartX = tstPoint.Point(0).x
                                        End If
                                        If reachStartY = 0 Then
                                            reachStartY = tstPoint.Point(0).y
                                        End If
                                        If reachEndX = 0 Then
                                            reachEndX = tstPoint.Point(1).x
                                        End If
                                        If reachEndY = 0 Then
                                            reachEndY = tstPoint.Point(1).y
                                        End If
                                        If reachShorewardStartX = 0 Then
                                            reachShorewardStartX = tstPoint.Point(3).x
                                        End If
                                        If reachShorewardStartY = 0 Then
                                            reachShorewardStartY = tstPoint.Point(3).y
                                        End If
                                        If reachShorewardEndX = 0 Then
                                            reachShorewardEndX = tstPoint.Point(2).x
                                        End If
                                        If reachShorewardEndY = 0 Then
                                            reachShorewardEndY = tstPoint.Point(2).y
                                        End If

                                        'add to the list of existing reach numbers
                                        iExistingReachNums.Add(reachNum)


                                        ' The reach number is reserved only once the record has
                                        ' passed every check, just before its row is built.
                                        rowReach = dtReach.NewRow

                                        ' The stored key is the profile's ID from tblProfile, not
                                        ' the profile number read from the shapefile.
                                        rowReach("ProfileID") = parentID
                                        rowReach("ReachNumber") = reachNum

                                        rowReach("ReachDescription") = reachDesc
                                        rowReach("Length") = length
                                        rowReach("HistoricErosionRate") = reachEroRate

                                        rowReach("ReachStartPointEasting") = reachStartX
                                        rowReach("ReachStartPointNorthing") = reachStartY
                                        rowReach("ReachEndPointEasting") = reachEndX
                                        rowReach("ReachEndPointNorthing") = reachEndY
                                        rowReach("ReachShorewardStartPointEasting") = reachShorewardStartX
                                        rowReach("ReachShorewardStartPointNorthing") = reachShorewardStartY
                                        rowReach("ReachShorewardEndPointEasting") = reachShorewardEndX
                                        rowReach("ReachShorewardEndPointNorthing") = reachShorewardEndY
                                        rowReach("ReachSBeachLandwardBoundaryEasting") = landwardBoundaryX
                                        rowReach("ReachSBeachLandwardBoundaryNorthing") = landwardBoundaryY
                                        rowReach("ReachSBeachSeawardBoundaryEasting") = seawardBoundaryX
                                        rowReach("ReachSBeachSeawardBoundaryNorthing") = seawardBoundaryY


                                        rowReach("BermWidthRecoveryFactor") = bermWidthRecoveryFactor
                                        ' Flags are stored as Booleans by trimming, upper-casing
                                        ' and comparing with TRUE. Validation has already limited
                                        ' the values to TRUE or FALSE.
                                        rowReach("BackBayFloodingFlag") = (backBayFloodingStr.ToUpper.Trim = "TRUE")

                                        rowReach("PlannedNourishmentFlag") = (plannedNourishStr.ToUpper.Trim = "TRUE")
                                        rowReach("EmergencyNourishmentFlag") = (emergencyNourishStr.ToUpper.Trim = "TRUE")
                                        rowReach("UplandWidth") = uplandWidth
                                        rowReach("ReachActive") = (reachActiveStr.ToUpper.Trim = "TRUE")

                                        rowReach("FloodingThreshold") = floodingThreshold
                                        rowReach("EconomicReachNumber") = economicReachNum
                                        rowReach("ControlLineOffset") = controlLineOffset
                                        ' These two columns have no shapefile field and always
                                        ' start at 0 for imported reaches.
                                        rowReach("LandLossContourElevation") = 0
                                        rowReach("LandLossCost") = 0

                                        ' The row exists only in memory until Update runs.
                                        ' totalRecordCt counts these queued rows, which is what
                                        ' the function returns on success.
                                        dtReach.Rows.Add(rowReach)

                                        totalRecordCt += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                ' All accepted rows are written in one Update at the end. If it throws, the Catch
                ' block returns -1; when overwriting, it rolls back the deletes and any inserted
                ' rows, but when appending some rows may already have been inserted.
                If totalRecordCt > 0 Then
                    'insert records
                    daReach.Update(dtReach)
                End If
                ' The commit happens even when some records were rejected, because rejected
                ' records do not block the accepted ones. When appending there is no transaction
                ' to commit.
                If trnReach IsNot Nothing Then
                    trnReach.Commit()
                    ' Clearing trnReach keeps the Catch block from rolling back an already
                    ' committed transaction if a later step, such as writing the log, throws.
                    trnReach = Nothing
                End If

                ' This also counts coordinate conversion errors from records that were still
                ' imported, so a run can add every row and still report errors.
                blnErrorsOccurred = (errorCollection.Count > 0)

                'report errors if any
                If blnImportLog = True Then
                    ' The log receives the collected errors together with the number of rows
                    ' added.
                    WriteImportErrorsToLog(swOutputFile, errorCollection, "Reach", totalRecordCt)
                End If
            Else
                Dim strError As String = "Could not connect to the database."
                ' The message box is shown with no title, unlike the abort messages above.
                MsgBox(strError, MsgBoxStyle.Critical, Nothing)
                blnErrorsOccurred = True
                totalRecordCt = -1
                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine(FAILMESSAGE)
                    swOutputFile.WriteLine(strError)
                End If
            End If

        Catch ex As Exception
            ' When overwriting, the rollback undoes the deletes and any rows Update had already
            ' inserted.
            If trnReach IsNot Nothing Then
                trnReach.Rollback()
                trnReach = Nothing
            End If
            ' Records the exception together with the function and module names.
            WriteUnhandledError("ImportReachesFromShapefile", "modImportTemplates", ex, "")
            blnErrorsOccurred = True
            totalRecordCt = -1
            If blnImportLog = True Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine(FAILMESSAGE)
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' Finally runs on every path, including the GoTo exits and exceptions, so the
            ' connection and the shapefile are always released.
            DisconnectFromData(conData)
            shpReach.Close()
            shpReach = Nothing

            'release variables
            conData = Nothing
            cmdInsert = Nothing

            rowReach = Nothing
            dtReach = Nothing
            cbReach = Nothing
            daReach = Nothing

            ' Assigning to the function name sets the result. Since the function has no Return
            ' statement, this is the value End Function returns on every path, including the GoTo
            ' exits.
            ImportReachesFromShapefile = totalRecordCt

        End Try

' Reached only after Finally has run. The function then ends with the value set there.
REACH_EXIT_FUNCTION:

    End Function
#End Region

#End Region

End Module
