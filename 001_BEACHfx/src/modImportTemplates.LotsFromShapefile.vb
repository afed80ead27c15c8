' Imports lot polygons and their attribute records from a polygon shapefile into tblLotInventory,
' returning the number of lots added or -1 when the import aborts. Reach IDs, reach numbers and,
' when appending, existing lot external IDs are read first, so that each shape can be checked
' against them. After the file's type and field count are checked, a transaction is opened, the
' table is optionally emptied, and the table is loaded into a DataTable whose adapter commands
' share that transaction. Each shape is cast, validated and completed from its vertices; valid
' rows are added to the DataTable, and problem shapes only add messages to a shared error
' collection. One adapter Update and a Commit write every accepted row together, and any exception
' rolls the whole import back.
Imports System.IO
Imports System.Data.OleDb
Imports MapWinGIS

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the count of rows added to tblLotInventory, or -1 when the connection, the shapefile
    ''' checks or an exception stop the import. blnErrorsOccurred is set True whenever any shape
    ''' produced an error message, even though the other shapes are still committed. swOutputFile is
    ''' only written when blnImportLog is True.
    ''' </summary>
    Public Function ImportLotsFromShapefile(ByRef strShapefilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim intNumLotsImported As Integer = 0
        Dim strSQL As String = ""
        Dim oleConn As OleDbConnection = Nothing
        Dim oleCmnd As OleDbCommand = Nothing
        Dim oleTrans As OleDbTransaction = Nothing
        Dim oleAdptr As OleDbDataAdapter = Nothing
        Dim oleCmndBldr As OleDbCommandBuilder = Nothing
        Dim dtLots As DataTable = Nothing
        Dim drNewLot As DataRow = Nothing
        ' alReachIDs and alReachNumbers are filled side by side from one query, so the same index
        ' in both refers to the same reach; a reach number's position is used to fetch its ID.
        Dim alReachIDs As ArrayList = Nothing
        Dim alReachNumbers As ArrayList = Nothing
        ' Holds every lot external ID that a new row must not repeat: the existing IDs when
        ' appending, plus each ID accepted during this run.
        Dim alLotExtIDs As ArrayList = Nothing
        Dim intIndex As Integer = 0
        Dim colErrorLog As Collection = Nothing
        Dim intParentID As Integer = 0
        Dim intTypeID As Integer = 0
        ' The template has attribute columns 0 through 23, so a file whose field count differs is
        ' rejected before any shape is read.
        Dim intExpectedNumFields As Integer = 24
        Dim strLogHeader As String = "LOT IMPORT FROM SHAPEFILE FAILED"
        Dim strMessageBoxTitle As String = "Lot Import Aborted"
        Dim shpLot As New Shapefile
        Dim intCurrentShape As Integer = 0
        'Variables to hold shape file field values, temporarily
        Dim intReachNumber As Integer = 0
        Dim strCurLotNotes As String = ""
        Dim strCurLotType As String = ""
        Dim strCurLotExtID As String = ""
        Dim strCurLotDescription As String = ""
        Dim strCurLotActive As String = ""
        ' The eight coordinate values use 0 to mean "not supplied"; a zero left after casting is
        ' replaced later by the matching polygon vertex.
        Dim dblCurP1Y As Double = 0
        Dim dblCurP1X As Double = 0
        Dim dblCurP2Y As Double = 0
        Dim dblCurP2X As Double = 0
        Dim dblCurP3Y As Double = 0
        Dim dblCurP3X As Double = 0
        Dim dblCurP4Y As Double = 0
        Dim dblCurP4X As Double = 0
        Dim intCurArmoringStatusID As Integer = 0
        Dim dblCurTriggerLength As Double = 0
        Dim dblCurEroThresh As Double = 0
        Dim dblCurFloodThresh As Double = 0
        Dim dblCurWaveThresh As Double = 0
        Dim dblCurLengthArmored As Double = 0
        Dim dblCurMobCost As Double = 0
        Dim dblCurCostPerFt As Double = 0
        Dim dblCurMobTime As Double = 0
        Dim dblCurTimePerFt As Double = 0

        ' Every Exit Function below still runs the Finally block, which closes the shapefile and
        ' connection and assigns the return value from intNumLotsImported.
        Try

            'Open the connection to the database
            oleConn = New OleDbConnection
            colErrorLog = New Collection 'Holds all error messages.  A collection is used because these objects are intelligent and won't allow duplicates to be added

            ' Cleared at the start so a caller's earlier value is not carried into this import.
            blnErrorsOccurred = False

            ' If the connection fails, nothing else is read and the function returns -1 from the
            ' Else branch.
            If connectToData(oleConn, "") Then

                'Create the command object
                oleCmnd = New OleDbCommand
                oleCmnd.Connection = oleConn

                'Create holding arrays for IDs and numbers
                alReachIDs = New ArrayList
                alReachNumbers = New ArrayList
                alLotExtIDs = New ArrayList

                'Write the beginning of the log file if enabled
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Lots From Shapefile")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If Not blnOverWrite Then
                        swOutputFile.WriteLine("Appending to existing Lots")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Lots")
                    End If
                End If

                'Retrieve the Reach ID and number for each reach for error checking and foreign key purposes below
                strSQL = "SELECT r.ReachID, r.ReachNumber FROM tblReach r WHERE r.ReachNumber IS NOT NULL;"
                ' These lookups run before the transaction begins, and each reader is closed
                ' before the connection is used for the next command.
                Dim oleCmndLookup As New OleDbCommand(strSQL, oleConn)
                Dim oleDataRd As OleDbDataReader = oleCmndLookup.ExecuteReader
                Dim shpCurrent As Shape
                With oleDataRd
                    While .Read
                        ' GetInt32 is used for both columns, so the reach numbers are stored as
                        ' boxed Integers; IndexOf with an Integer reach number later matches them
                        ' by value.
                        alReachIDs.Add(oleDataRd.GetInt32(0))
                        alReachNumbers.Add(oleDataRd.GetInt32(1))
                    End While
                    .Close()
                End With

                'Retrieve the lot ext IDs in tblLotInventory in order to avoid duplicates
                If Not blnOverWrite Then
                    ' Only needed when appending; on overwrite the table is emptied inside the
                    ' transaction, so no existing IDs can clash.
                    strSQL = "SELECT DISTINCT l.LotExternalID FROM tblLotInventory l WHERE l.LotExternalID IS NOT NULL;"
                    oleCmndLookup.CommandText = strSQL
                    oleCmndLookup.Connection = oleConn
                    oleDataRd = oleCmndLookup.ExecuteReader
                    With oleDataRd
                        While .Read
                            alLotExtIDs.Add(oleDataRd.GetString(0))
                        End While
                        .Close()
                    End With
                End If

                'Open the shapefile
                If Not shpLot.Open(strShapefilePath, Nothing) Then
                    Dim strMsg As String = "Attempt to open shapefile failed.  Please ensure you have chosen the correct template file and that it is not being used by another process."
                    MsgBox(strMsg, MsgBoxStyle.Critical, strMessageBoxTitle)
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(strLogHeader)
                        swOutputFile.WriteLine(strMsg)
                    End If
                    intNumLotsImported = -1
                    blnErrorsOccurred = True
                    Exit Function
                End If
                'Confirm that this shapefile has the correct file type, a polygon and number of fields
                If shpLot.ShapefileType <> ShpfileType.SHP_POLYGON And shpLot.ShapefileType <> ShpfileType.SHP_POLYGONM And shpLot.ShapefileType <> ShpfileType.SHP_POLYGONZ Then
                    Dim strMsg As String = "The specified shape file is not the correct shape file type.  A file containing polygons is expected."
                    MsgBox(strMsg, MsgBoxStyle.Critical, strMessageBoxTitle)
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(strLogHeader)
                        swOutputFile.WriteLine(strMsg)
                    End If
                    intNumLotsImported = -1
                    blnErrorsOccurred = True
                    shpLot.Close()
                    Exit Function
                End If
                ' For example, a file with 23 attribute fields is reported as "23 attributes were
                ' found ... expected number of 24" and nothing is imported.
                If shpLot.NumFields <> intExpectedNumFields Then
                    Dim strMsg As String = "SHAPE FILE DOES NOT CONTAIN THE EXPECTED NUMBER OF ATTRIBUTE FIELDS:  " & shpLot.NumFields & " attributes were found for Lots template file instead of the expected number of " & intExpectedNumFields & ".  Import attempt aborted."
                    MsgBox(strMsg, MsgBoxStyle.Critical, strMessageBoxTitle)
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(strLogHeader)
                        swOutputFile.WriteLine(strMsg)
                    End If
                    intNumLotsImported = -1
                    blnErrorsOccurred = True
                    shpLot.Close()
                    Exit Function
                End If

                'The table adapter and commands commands for the target table (tblLotInventory)need to be instantiated here becasue the table needs to be cleared prior to insertion if overwrite is true
                oleTrans = oleConn.BeginTransaction
                oleCmnd.Transaction = oleTrans
                If blnOverWrite Then
                    ' Runs before the Fill below, so in overwrite mode the DataTable starts empty
                    ' and holds only the rows added by this import.
                    strSQL = "DELETE * FROM tblLotInventory"
                    oleCmnd.CommandText = strSQL
                    oleCmnd.ExecuteNonQuery()
                End If

                strSQL = "SELECT * FROM tblLotInventory"
                oleAdptr = New OleDbDataAdapter(strSQL, oleConn)
                dtLots = New DataTable("tblLotInventory")
                ' A command on a connection with a pending transaction must be given that
                ' transaction, which is why the select command and each generated command below
                ' are assigned oleTrans.
                oleAdptr.SelectCommand.Transaction = oleTrans
                oleAdptr.Fill(dtLots)
                ' The builder derives the insert, delete and update statements from the SELECT *
                ' query, so the DataTable's columns match tblLotInventory exactly.
                oleCmndBldr = New OleDbCommandBuilder(oleAdptr)
                oleAdptr.InsertCommand = oleCmndBldr.GetInsertCommand
                oleAdptr.DeleteCommand = oleCmndBldr.GetDeleteCommand
                oleAdptr.UpdateCommand = oleCmndBldr.GetUpdateCommand
                oleAdptr.InsertCommand.Transaction = oleTrans
                oleAdptr.DeleteCommand.Transaction = oleTrans
                oleAdptr.UpdateCommand.Transaction = oleTrans

                'Loop through the shapefile records, store the attributes and GPS coordinates, and add a record to tblLotInvnetory
                intNumLotsImported = 0  'Counts the number of records inserted into the table
                ' Shapes are processed in file order; a shape that fails any step is skipped, and
                ' the loop carries on with the next shape.
                For intCurrentShape = 0 To shpLot.NumShapes - 1
                    ' Each attribute is cast in turn by column index, and the nesting stops at the
                    ' first cast that returns False. Every cast is handed colErrorLog, and a
                    ' failed cast leaves that shape with no row.
                    If TypeCastAttributeAsInt(intReachNumber, shpLot, intCurrentShape, 0, colErrorLog) = True Then
                        If TypeCastAttributeAsString(strCurLotNotes, shpLot, intCurrentShape, 1, colErrorLog) = True Then
                            If TypeCastAttributeAsString(strCurLotExtID, shpLot, intCurrentShape, 2, colErrorLog) = True Then
                                If TypeCastAttributeAsString(strCurLotDescription, shpLot, intCurrentShape, 3, colErrorLog) = True Then
                                    If TypeCastAttributeAsString(strCurLotType, shpLot, intCurrentShape, 4, colErrorLog) = True Then
                                        If TypeCastAttributeAsString(strCurLotActive, shpLot, intCurrentShape, 5, colErrorLog) = True Then
                                            If TypeCastAttributeAsInt(intCurArmoringStatusID, shpLot, intCurrentShape, 14, colErrorLog) = True Then
                                                If TypeCastAttributeAsDouble(dblCurTriggerLength, shpLot, intCurrentShape, 15, colErrorLog) = True Then
                                                    If TypeCastAttributeAsDouble(dblCurEroThresh, shpLot, intCurrentShape, 16, colErrorLog) = True Then
                                                        If TypeCastAttributeAsDouble(dblCurFloodThresh, shpLot, intCurrentShape, 17, colErrorLog) = True Then
                                                            If TypeCastAttributeAsDouble(dblCurWaveThresh, shpLot, intCurrentShape, 18, colErrorLog) = True Then
                                                                If TypeCastAttributeAsDouble(dblCurLengthArmored, shpLot, intCurrentShape, 19, colErrorLog) = True Then
                                                                    If TypeCastAttributeAsDouble(dblCurMobCost, shpLot, intCurrentShape, 20, colErrorLog) = True Then
                                                                        If TypeCastAttributeAsDouble(dblCurCostPerFt, shpLot, intCurrentShape, 21, colErrorLog) = True Then
                                                                            If TypeCastAttributeAsDouble(dblCurMobTime, shpLot, intCurrentShape, 22, colErrorLog) = True Then
                                                                                If TypeCastAttributeAsDouble(dblCurTimePerFt, shpLot, intCurrentShape, 23, colErrorLog) = True Then

                                                                                    'All the attribute values have been successfully type cast - proceed with error checking for integra and bad foreing key issues

                                                                                    'Check for required values
                                                                                    If strCurLotExtID = "" Then
                                                                                        ' The ElseIf chain records only the first failing
                                                                                        ' rule for a shape; for example, a shape missing
                                                                                        ' both its description and its type is reported only
                                                                                        ' for the description.
                                                                                        colErrorLog.Add(CreateValueRequiredError("LotExtID", "Lot External ID", intCurrentShape))
                                                                                    ElseIf strCurLotDescription = "" Then
                                                                                        colErrorLog.Add(CreateValueRequiredError("LotDesc", "Lot Description", intCurrentShape))
                                                                                    ElseIf strCurLotType = "" Then
                                                                                        colErrorLog.Add(CreateValueRequiredError("LotType", "Lot Type", intCurrentShape))
                                                                                    ElseIf strCurLotType.Trim.ToUpper <> "V" AndAlso strCurLotType.Trim.ToUpper <> "R" Then
                                                                                        ' After trimming and upper-casing, only "V" or "R"
                                                                                        ' are accepted, so " v " passes; any other text is
                                                                                        ' logged as a parent-record error against Lot Type.
                                                                                        colErrorLog.Add(CreateParentRecordNotFoundError("LotType", "Lot Type", strCurLotType, intCurrentShape))
                                                                                    ElseIf strCurLotActive = "" Then
                                                                                        colErrorLog.Add(CreateValueRequiredError("LotActive", "Lot Active", intCurrentShape))

                                                                                        'Check for Boolean values
                                                                                    ElseIf strCurLotActive.Trim.ToUpper <> "TRUE" AndAlso strCurLotActive.Trim.ToUpper <> "FALSE" Then
                                                                                        ' "true", " False " and similar pass after trimming
                                                                                        ' and upper-casing; "Yes" or "1" are rejected.
                                                                                        colErrorLog.Add(CreateValueNotBooleanError("LotActive", "Lot Active", strCurLotActive, intCurrentShape))
                                                                                    Else
                                                                                        'All template specific error checking has been performed - begin importing valid data
                                                                                        'Store the GPS coordinates

                                                                                        'Retrieve the system point information
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP1X, shpLot, intCurrentShape, 6, colErrorLog) Then dblCurP1X = 0
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP1Y, shpLot, intCurrentShape, 7, colErrorLog) Then dblCurP1Y = 0
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP2X, shpLot, intCurrentShape, 8, colErrorLog) Then dblCurP2X = 0
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP2Y, shpLot, intCurrentShape, 9, colErrorLog) Then dblCurP2Y = 0
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP3X, shpLot, intCurrentShape, 10, colErrorLog) Then dblCurP3X = 0
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP3Y, shpLot, intCurrentShape, 11, colErrorLog) Then dblCurP3Y = 0
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP4X, shpLot, intCurrentShape, 12, colErrorLog) Then dblCurP4X = 0
                                                                                        If Not TypeCastAttributeAsDouble(dblCurP4Y, shpLot, intCurrentShape, 13, colErrorLog) Then dblCurP4Y = 0

                                                                                        'Check for a duplicate Lot External ID
                                                                                        intIndex = alLotExtIDs.IndexOf(strCurLotExtID)
                                                                                        ' The comparison is an exact string match with no
                                                                                        ' trimming or case folding, so "A1" and "a1" count
                                                                                        ' as different IDs. Because accepted IDs are added
                                                                                        ' to this list, a second shape with the same ID in
                                                                                        ' the same file is also reported as a duplicate.
                                                                                        If intIndex > -1 Then
                                                                                            colErrorLog.Add(CreateDuplicateRecordError("ExternalID", "Lot External ID", strCurLotExtID, intCurrentShape))
                                                                                        Else
                                                                                            'Look up the Reach ID
                                                                                            intIndex = alReachNumbers.IndexOf(intReachNumber)
                                                                                            ' A reach number not found in tblReach (or one whose
                                                                                            ' ReachNumber was NULL) is reported as a missing
                                                                                            ' parent record, and the shape is skipped.
                                                                                            If intIndex < 0 Then
                                                                                                colErrorLog.Add(CreateParentRecordNotFoundError("ReachNum", "Reach Number", intReachNumber.ToString, intCurrentShape))
                                                                                            Else
                                                                                                ' The position found in alReachNumbers is used
                                                                                                ' directly in alReachIDs, which relies on both lists
                                                                                                ' having been filled together.
                                                                                                intParentID = CInt(alReachIDs(intIndex))

                                                                                                'Look up the TypeID
                                                                                                intTypeID = FindKeyID(strCurLotType.Trim.ToUpper, IDType.LotTypeID)

                                                                                                ' Only 0, 1 and 2 are kept; for example, a value of
                                                                                                ' 5 is logged as replaced and stored as 0, and the
                                                                                                ' lot is still imported.
                                                                                                If intCurArmoringStatusID > 2 OrElse intCurArmoringStatusID < 0 Then
                                                                                                    colErrorLog.Add(CreateAlternativeValueInsertedError("AStatus", "Lot Armoring Status", intCurArmoringStatusID.ToString, "0", intCurrentShape))
                                                                                                    intCurArmoringStatusID = 0
                                                                                                End If

                                                                                                'Use the polygon's vertices for any coordinates not given in the attributes
                                                                                                shpCurrent = shpLot.Shape(intCurrentShape)
                                                                                                ' A closed four-corner polygon stores five vertices,
                                                                                                ' with the last repeating the first, so exactly five
                                                                                                ' are required, and only vertices 0 to 3 are used
                                                                                                ' for P1 to P4.
                                                                                                If shpCurrent.numPoints <> 5 Then
                                                                                                    ' The trimmed external ID is passed as an integer
                                                                                                    ' when it is numeric; other text is passed as 0 and
                                                                                                    ' the lot is skipped.
                                                                                                    Dim intExtIDNum As Integer = 0
                                                                                                    ' For example, an external ID of " 42 " is passed as
                                                                                                    ' 42, while "LOT-7" leaves intExtIDNum at 0 because
                                                                                                    ' TryParse fails.
                                                                                                    Integer.TryParse(strCurLotExtID.Trim, intExtIDNum)
                                                                                                    colErrorLog.Add(CreateInvalidNumberOfPointsError(intExtIDNum, strCurLotDescription, intCurrentShape, "Lot", shpCurrent.numPoints))
                                                                                                Else
                                                                                                    ' For example, if the P1X attribute is 0 and vertex
                                                                                                    ' 0 has x = 1523000.5, then P1Easting is stored as
                                                                                                    ' 1523000.5. A coordinate that is genuinely 0 in the
                                                                                                    ' attributes is always replaced in the same way.
                                                                                                    If dblCurP1X = 0 Then
                                                                                                        dblCurP1X = shpCurrent.Point(0).x
                                                                                                    End If
                                                                                                    If dblCurP1Y = 0 Then
                                                                                                        dblCurP1Y = shpCurrent.Point(0).y
                                                                                                    End If
                                                                                                    If dblCurP2X = 0 Then
                                                                                                        dblCurP2X = shpCurrent.Point(1).x
                                                                                                    End If
                                                                                                    If dblCurP2Y = 0 Then
                                                                                                        dblCurP2Y = shpCurrent.Point(1).y
                                                                                                    End If
                                                                                                    If dblCurP3X = 0 Then
                                                                                                        dblCurP3X = shpCurrent.Point(2).x
                                                                                                    End If
                                                                                                    If dblCurP3Y = 0 Then
                                                                                                        dblCurP3Y = shpCurrent.Point(2).y
                                                                                                    End If
                                                                                                    If dblCurP4X = 0 Then
                                                                                                        dblCurP4X = shpCurrent.Point(3).x
                                                                                                    End If
                                                                                                    If dblCurP4Y = 0 Then
                                                                                                        dblCurP4Y = shpCurrent.Point(3).y
                                                                                                    End If

                                                                                                    ' Recorded before the row is built, so later shapes
                                                                                                    ' in this file are checked against it.
                                                                                                    alLotExtIDs.Add(strCurLotExtID)

                                                                                                    'Insert the new record into tblLotInventory
                                                                                                    'Insert a new row into the table
                                                                                                    drNewLot = dtLots.NewRow
                                                                                                    ' X values go into the Easting columns and Y values
                                                                                                    ' into the Northing columns for each of the four
                                                                                                    ' points.
                                                                                                    drNewLot.Item("ReachID") = intParentID
                                                                                                    drNewLot.Item("LotTypeID") = intTypeID
                                                                                                    drNewLot.Item("LotExternalID") = strCurLotExtID
                                                                                                    drNewLot.Item("LotDescription") = strCurLotDescription
                                                                                                    ' Stores a Boolean; the earlier check guarantees the
                                                                                                    ' text is TRUE or FALSE once trimmed and
                                                                                                    ' upper-cased.
                                                                                                    drNewLot.Item("LotActive") = strCurLotActive.ToUpper.Trim = "TRUE"
                                                                                                    drNewLot.Item("P1Northing") = dblCurP1Y
                                                                                                    drNewLot.Item("P1Easting") = dblCurP1X
                                                                                                    drNewLot.Item("P2Northing") = dblCurP2Y
                                                                                                    drNewLot.Item("P2Easting") = dblCurP2X
                                                                                                    drNewLot.Item("P3Northing") = dblCurP3Y
                                                                                                    drNewLot.Item("P3Easting") = dblCurP3X
                                                                                                    drNewLot.Item("P4Northing") = dblCurP4Y
                                                                                                    drNewLot.Item("P4Easting") = dblCurP4X
                                                                                                    drNewLot.Item("ArmoringStatus") = intCurArmoringStatusID
                                                                                                    drNewLot.Item("DistanceTriggerForArmorConstruction") = dblCurTriggerLength
                                                                                                    drNewLot.Item("ErosionArmorFailureThreshold") = dblCurEroThresh
                                                                                                    drNewLot.Item("FloodingArmorFailureThreshold") = dblCurFloodThresh
                                                                                                    drNewLot.Item("WaveDamageArmorFailureThreshold") = dblCurWaveThresh
                                                                                                    drNewLot.Item("ArmorConstructedLength") = dblCurLengthArmored
                                                                                                    drNewLot.Item("ArmorConstructionMobilizationCost") = dblCurMobCost
                                                                                                    drNewLot.Item("ArmorConstructionCostPerFoot") = dblCurCostPerFt
                                                                                                    drNewLot.Item("ArmorConstructionMobilizationTime") = dblCurMobTime
                                                                                                    drNewLot.Item("ArmorConstructionTimePerFoot") = dblCurTimePerFt

                                                                                                    'Set values for fields that are not included in this template
                                                                                                    drNewLot.Item("LandValueP1") = 0    'Assessed value of land at time of Point 1
                                                                                                    drNewLot.Item("LandValueP2") = 0    'Assessed value of land at time of Point 2
                                                                                                    drNewLot.Item("LandValueP3") = 0    'Assessed value of land at time of Point 3
                                                                                                    drNewLot.Item("LotArea") = 0.1  'Representative area of the lot (in units of the projection/datum, nominally square feet, need not be exact area)
                                                                                                    drNewLot.Item("LotOverlayIndicator") = 0    '14 = out of template region, values >=10 in in armor template region 0-9 not in armor template region
                                                                                                    drNewLot.Item("LotOwnershipType") = 0
                                                                                                    drNewLot.Item("LandUseType") = 0    'Reserved for future use (preset to 0)
                                                                                                    drNewLot.Item("LotSurfaceType") = 0    'Reserved for future use (prest to 0)

                                                                                                    'Insert the new row into the table
                                                                                                    dtLots.Rows.Add(drNewLot)
                                                                                                    ' Counts rows only in the DataTable; nothing reaches
                                                                                                    ' the database until the Update call after the loop.
                                                                                                    intNumLotsImported += 1
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                'Update the tblLotInventory table
                oleAdptr.Update(dtLots)
                ' The Update just above sends every added row through the transacted insert
                ' command, and Commit makes the delete and all inserts permanent together. If
                ' Update throws, Commit is skipped, and the Catch block rolls everything back.
                oleTrans.Commit()
                ' Cleared after the commit so that the Catch block never tries to roll back a
                ' transaction that has already been committed.
                oleTrans = Nothing

                'Check for errors
                blnErrorsOccurred = (colErrorLog.Count > 0)
                'Write to the error log if enabled
                If blnImportLog Then
                    ' The number of imported lots is passed along with the collected messages, so
                    ' the log shows both successes and per-shape problems.
                    WriteImportErrorsToLog(swOutputFile, colErrorLog, "Lot", intNumLotsImported)
                End If

            Else
                ' This path returns -1 but leaves blnErrorsOccurred False, as it was set before
                ' the connection attempt.
                Dim strMsg As String = "Could not connect to the database."
                MsgBox(strMsg, MsgBoxStyle.Critical)
                intNumLotsImported = -1
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine(strLogHeader)
                    swOutputFile.WriteLine(strMsg)
                End If
            End If

        Catch ex As Exception
            ' The rollback has its own empty Catch, so a failed rollback does not stop the error
            ' reporting and the -1 result that follow.
            If oleTrans IsNot Nothing Then
                Try
                    oleTrans.Rollback()
                Catch
                End Try
                oleTrans = Nothing
            End If
            WriteUnhandledError("ImportLotsFromShapefile", "modImportTemplates", ex, "")
            intNumLotsImported = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine(strLogHeader)
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            'Clean any open objects
            disconnectFromData(oleConn)
            ' Runs on every path, including the early exits that have already closed the
            ' shapefile, and after disconnectFromData releases the connection.
            shpLot.Close()
            shpLot = Nothing
            oleConn = Nothing
            oleCmnd = Nothing
            drNewLot = Nothing
            dtLots = Nothing
            oleCmndBldr = Nothing
            oleAdptr = Nothing
            ' The return value is assigned here in Finally, so each exit path, including the Exit
            ' Function calls and the Catch block, returns the value intNumLotsImported holds at
            ' that moment.
            ImportLotsFromShapefile = intNumLotsImported

        End Try

    End Function

End Module
