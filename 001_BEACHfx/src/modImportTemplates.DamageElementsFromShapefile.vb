' Reads a point shapefile of damage element records, checks each record's attributes against the
' lots and lookup codes already in the database, and appends the valid records to
' tblDamageElementInventory, or replaces its contents. The import connects, caches lot keys and
' existing damage element external IDs, and checks the shapefile's geometry type and field count.
' It then optionally deletes the table's rows inside a transaction and fills a DataTable. The
' shape loop uses the TypeCastAttribute helpers, which convert one attribute cell and add an
' ImportError to the shared error collection on failure. Valid rows are written with one adapter
' Update and committed. Per-record errors go to the log, and any fatal failure makes the function
' return -1.
Partial Module modImportTemplates

#Region " Configuration Template Import Routines "


    '--------------------------------------------------------------------------------------
    ' Procedure	: ImportDamageElementsFromShapefile
    '
    ' Description	: Imports structure, parcel, content, vehicle, and/or person damage elements
    '               into the database from a shapefile containing damage element centroids.
    '
    ' Parameters	: the path to the shapefile to be used
    '
    ' Returns	: the number of damage elements that were imported into the database
    '--------------------------------------------------------------------------------------
    Public Function ImportDamageElementsFromShapefile(ByRef strShapefilePath As String, _
                                                      ByRef blnOverWrite As Boolean, _
                                                      ByRef blnImportLog As Boolean, _
                                                      ByRef swOutputFile As System.IO.StreamWriter, _
                                                      ByRef blnErrorsOccurred As Boolean) As Integer
        ' The shapefile is rejected before any database change unless NumFields equals this
        ' exactly, so a template with 26 or 28 columns stops the import. The loop below reads
        ' field indices 0 and 2 through 26.
        Const intNumberOfFields As Integer = 27
        ' Shared by every fatal-failure path; it is written to the log just before the specific
        ' reason.
        Const strImportFailedMsg As String = "DAMAGE ELEMENT IMPORT FROM SHAPEFILE FAILED"
        Const strImportFailedCaption As String = "Damage Element Import Aborted"
        Dim strSQL As String = ""
        Dim cnDamageElements As System.Data.OleDb.OleDbConnection = Nothing
        Dim cmdInsertCommand As System.Data.OleDb.OleDbCommand = Nothing
        Dim daInvetory As System.Data.OleDb.OleDbDataAdapter = Nothing
        Dim trnInventory As System.Data.OleDb.OleDbTransaction = Nothing
        Dim cbInventory As System.Data.OleDb.OleDbCommandBuilder = Nothing
        Dim dtInventory As System.Data.DataTable = Nothing
        Dim drNewRow As System.Data.DataRow = Nothing
        Dim alLotExtIDs As System.Collections.ArrayList = Nothing
        Dim alLotIDs As System.Collections.ArrayList = Nothing
        Dim alExistingDEs As System.Collections.ArrayList = Nothing
        Dim imLotIndex As Integer = 0
        Dim imLotID As Integer = 0
        Dim colFileErrors As Collection = Nothing
        Dim imDamageElementTypeID As Integer = 0
        Dim imFoundationTypeID As Integer = 0
        Dim imConstructionTypeID As Integer = 0
        Dim imArmorTypeID As Integer = 0
        Dim imNumElements As Integer = 0
        ' Because the shapefile object is created before the Try, the Finally block can close it
        ' on every exit path, including the early ones where Open failed.
        Dim sfFile As New MapWinGIS.Shapefile
        Dim intShapeIndex As Integer = 0
        Dim strLotExtID As String = ""
        Dim strDEDesc As String = ""
        Dim strDEExtID As String = ""
        Dim strDEType As String = ""
        Dim strFType As String = ""
        Dim strCType As String = ""
        Dim strAType As String = ""
        Dim dblStructMin As Double = 0.0R
        Dim dblStructML As Double = 0.0R
        Dim dblStructMax As Double = 0.0R
        Dim dblContentsMin As Double = 0.0R
        Dim dblContentsML As Double = 0.0R
        Dim dblContentsMax As Double = 0.0R
        Dim dblDEWidth As Double = 0.0R
        Dim dblDELength As Double = 0.0R
        Dim dblFFEMin As Double = 0.0R
        Dim dblFFEML As Double = 0.0R
        Dim dblFFEMax As Double = 0.0R
        Dim imNumFloors As Integer = 0
        Dim dblTBuildMin As Double = 0.0R
        Dim dblTBuildML As Double = 0.0R
        Dim dblTBuildMax As Double = 0.0R
        Dim imNumRebuilds As Integer = 0
        Dim strDEActive As String = ""
        Dim dblRepNorthing As Double = 0.0R
        Dim dblRepEasting As Double = 0.0R
        ' Every exit, including the Exit Function statements below, runs the Finally block, which
        ' assigns imNumElements as the return value. The early failures therefore return -1, and a
        ' completed run returns the number of rows added.
        Try
            cnDamageElements = New System.Data.OleDb.OleDbConnection
            ' Collects one ImportError per rejected or questionable record, plus conversion
            ' errors; it is passed by reference into every helper and finally handed to
            ' WriteImportErrorsToLog.
            colFileErrors = New Microsoft.VisualBasic.Collection
            ' Reset first so that a True left by the caller does not survive. It becomes True
            ' again on any fatal failure or, at the end, when any error was collected.
            blnErrorsOccurred = False
            ' connectToData receives the connection by reference. When it returns False, nothing
            ' is read or written and the failure is reported in the Else branch at the bottom.
            If connectToData(cnDamageElements) = True Then
                cmdInsertCommand = New System.Data.OleDb.OleDbCommand
                ' This command carries only the DELETE used in overwrite mode, and it joins the
                ' transaction there.
                cmdInsertCommand.Connection = cnDamageElements
                'Create arraylist to store lot ids and lot external ids
                'since these are needed when entering data.
                alLotExtIDs = New System.Collections.ArrayList
                ' alLotIDs and alLotExtIDs are filled side by side from one query, so position n
                ' in one list holds the key matching position n in the other. The lot lookup in
                ' the loop relies on this pairing.
                alLotIDs = New System.Collections.ArrayList
                ' Holds the external IDs already in the inventory. It stays empty in overwrite
                ' mode, because those rows are deleted first, so the duplicate check then never
                ' rejects a record.
                alExistingDEs = New System.Collections.ArrayList
                'Check blnOverWrite to determine whether to delete existing data
                'before importing new data
                If blnImportLog = True Then
                    ' The log header and the append/overwrite line are written before the
                    ' shapefile is opened, so even an aborted import leaves a section in the log.
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Damage Elements from Shapefile")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If blnOverWrite = False Then
                        swOutputFile.WriteLine("Appending to existing Damage Elements")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Damage Elements")
                    End If
                End If
                'Get information about existing lot records
                strSQL = "SELECT l.LotID, l.LotExternalID " & _
                         "FROM tblLotInventory l " & _
                         "WHERE l.LotExternalID IS NOT NULL;"
                ' Lots without an external ID are left out, since shapefile records are matched to
                ' lots by that ID alone.
                Dim cmdExisting As New System.Data.OleDb.OleDbCommand(strSQL, cnDamageElements)
                Dim drExisting As System.Data.OleDb.OleDbDataReader
                ' The reader is closed before the command is reused, because an OleDb connection
                ' cannot run another command while a reader is still open on it.
                drExisting = cmdExisting.ExecuteReader()

                With drExisting
                    Do While .Read = True
                        ' GetInt32 and GetString need those column types; the NOT NULL filter
                        ' keeps GetString from meeting a null external ID.
                        alLotIDs.Add(.GetInt32(0))
                        alLotExtIDs.Add(.GetString(1))
                    Loop
                    .Close()
                End With
                ' Existing IDs are gathered only when appending. They are later compared with
                ' ArrayList.IndexOf, which is case-sensitive, so "DE-01" and "de-01" count as
                ' different elements.
                If blnOverWrite = False Then
                    strSQL = "SELECT DISTINCT dei.DamageElementExternalID " & _
                             "FROM tblDamageElementInventory dei " & _
                             "WHERE dei.DamageElementExternalID IS NOT NULL"
                    ' The same command object is reused with new text. This works only because the
                    ' first reader was closed above.
                    cmdExisting.CommandText = strSQL
                    cmdExisting.Connection = cnDamageElements
                    drExisting = cmdExisting.ExecuteReader()
                    With drExisting
                        Do While .Read = True
                            alExistingDEs.Add(.GetString(0))
                        Loop
                        .Close()
                    End With
                End If
                ' The count starts at zero and becomes -1 on any fatal failure. This lets a caller
                ' tell a file with no valid records (0) from an aborted import (-1).
                imNumElements = 0
                Dim strError As String
                ' Three checks run before any data is changed: the file must open, hold point
                ' geometry (plain, M or Z), and have exactly intNumberOfFields attributes. Each
                ' failure shows a message box, writes to the log if enabled, and exits.
                If sfFile.Open(strShapefilePath) = False Then
                    strError = "Attempt to open shapefile failed.  Please ensure you have chosen the correct template file and that it is not being used by another process."
                    MsgBox(strError, _
                    MsgBoxStyle.Critical, strImportFailedCaption)
                    If (blnImportLog = True) Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(strImportFailedMsg)
                        swOutputFile.WriteLine(strError)
                    End If
                    ' Exit Function still runs Finally, which closes the shapefile and the
                    ' connection and returns this -1.
                    imNumElements = -1
                    blnErrorsOccurred = True
                    Exit Function
                ElseIf ((sfFile.ShapefileType <> MapWinGIS.ShpfileType.SHP_POINT) And _
                        (sfFile.ShapefileType <> MapWinGIS.ShpfileType.SHP_POINTM) And _
                        (sfFile.ShapefileType <> MapWinGIS.ShpfileType.SHP_POINTZ)) Then
                    ' Polygon or line shapefiles land here; damage elements are read as single
                    ' points only.
                    strError = "The specified shapefile is not the correct shape file type.  A file containing points is expected."
                    MsgBox(strError, _
                           MsgBoxStyle.Critical, strImportFailedCaption)
                    If (blnImportLog = True) Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(strImportFailedMsg)
                        swOutputFile.WriteLine(strError)
                    End If
                    imNumElements = -1
                    blnErrorsOccurred = True
                    sfFile.Close()
                    Exit Function
                ElseIf sfFile.NumFields <> intNumberOfFields Then
                    ' Example: a template with one column removed gives "26 attributes were found
                    ' for DamageElements template file instead of the expected number of 27".
                    strError = "SHAPEFILE DOES NOT CONTAIN THE EXPECTED NUMBER OF ATTRIBUTE FIELDS:  " & _
                               sfFile.NumFields & " attributes were found for DamageElements template file instead of the expected number of " & _
                               intNumberOfFields & ".  Import attempt aborted."
                    MsgBox(strError, MsgBoxStyle.Critical, strImportFailedCaption)
                    If (blnImportLog = True) Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine(strImportFailedMsg)
                        swOutputFile.WriteLine(strError)
                    End If
                    imNumElements = -1
                    blnErrorsOccurred = True
                    sfFile.Close()
                    Exit Function
                Else
                    'Delete all data from the tblDamageElementInventory table
                    'if blnOverWrite is True
                    If blnOverWrite = True Then
                        ' DELETE * is Jet/Access syntax. All inventory rows are removed inside the
                        ' transaction, so a later exception can roll the deletion back in the
                        ' Catch block.
                        strSQL = "DELETE * FROM tblDamageElementInventory"
                        ' A transaction is begun only in overwrite mode. When appending,
                        ' trnInventory stays Nothing, the Transaction assignments below set
                        ' Nothing, and the commit step after the loop is skipped.
                        trnInventory = cnDamageElements.BeginTransaction()
                        cmdInsertCommand.Transaction = trnInventory
                        cmdInsertCommand.CommandText = strSQL
                        cmdInsertCommand.ExecuteNonQuery()
                    End If
                    ' The full table is selected so that the command builder can read its schema
                    ' and the DataTable gets every column the new rows fill.
                    strSQL = "SELECT * FROM tblDamageElementInventory"
                    daInvetory = New System.Data.OleDb.OleDbDataAdapter(strSQL, cnDamageElements)
                    ' ADO.NET refuses to execute a command on a connection with a pending local
                    ' transaction unless the command's Transaction is set. For that reason every
                    ' command used here, including the generated ones below, is attached to the
                    ' same transaction.
                    daInvetory.SelectCommand.Transaction = trnInventory
                    dtInventory = New System.Data.DataTable("tblDamageElementInventory")
                    ' Fill loads the existing rows. New rows are appended to this table and sent
                    ' in one batch by Update after the loop, so no record reaches the database
                    ' until all shapes have been processed.
                    daInvetory.Fill(dtInventory)
                    ' The command builder derives insert, delete and update statements from the
                    ' SELECT's schema. The bracket quoting is needed for column names that are SQL
                    ' keywords, such as Group.
                    cbInventory = New System.Data.OleDb.OleDbCommandBuilder(daInvetory)
                    cbInventory.QuotePrefix = "["
                    cbInventory.QuoteSuffix = "]"
                    ' The generated commands are fetched explicitly so that their Transaction can
                    ' be set before Update runs.
                    daInvetory.InsertCommand = cbInventory.GetInsertCommand()
                    daInvetory.DeleteCommand = cbInventory.GetDeleteCommand()
                    daInvetory.UpdateCommand = cbInventory.GetUpdateCommand()
                    daInvetory.InsertCommand.Transaction = trnInventory
                    daInvetory.DeleteCommand.Transaction = trnInventory
                    daInvetory.UpdateCommand.Transaction = trnInventory
                    imNumElements = 0
                    ' Each shape is one candidate record. Validation runs in stages and stops at
                    ' the first failing stage, adding one error: field conversion, required
                    ' values, the active flag, duplicate ID, parent lot, the four type codes, then
                    ' point count. The shape index is used as the error's line number.
                    For intShapeIndex = 0 To sfFile.NumShapes - 1
                        'The following if statement type-casts each field in turn.  Evaluation
                        'stops at the first field that cannot be type-cast, so the remaining
                        'fields of that record are not type-cast.
                        If Not TypeCastAttributeAsString(strLotExtID, sfFile, intShapeIndex, 0, colFileErrors) OrElse _
                           Not TypeCastAttributeAsString(strDEExtID, sfFile, intShapeIndex, 2, colFileErrors) OrElse _
                           Not TypeCastAttributeAsString(strDEDesc, sfFile, intShapeIndex, 3, colFileErrors) OrElse _
                           Not TypeCastAttributeAsString(strDEType, sfFile, intShapeIndex, 4, colFileErrors) OrElse _
                           Not TypeCastAttributeAsString(strFType, sfFile, intShapeIndex, 5, colFileErrors) OrElse _
                           Not TypeCastAttributeAsString(strCType, sfFile, intShapeIndex, 6, colFileErrors) OrElse _
                           Not TypeCastAttributeAsString(strAType, sfFile, intShapeIndex, 7, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblStructMin, sfFile, intShapeIndex, 8, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblStructML, sfFile, intShapeIndex, 9, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblStructMax, sfFile, intShapeIndex, 10, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblContentsMin, sfFile, intShapeIndex, 11, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblContentsML, sfFile, intShapeIndex, 12, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblContentsMax, sfFile, intShapeIndex, 13, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblDEWidth, sfFile, intShapeIndex, 14, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblDELength, sfFile, intShapeIndex, 15, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblFFEMin, sfFile, intShapeIndex, 16, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblFFEML, sfFile, intShapeIndex, 17, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblFFEMax, sfFile, intShapeIndex, 18, colFileErrors) OrElse _
                           Not TypeCastAttributeAsInt(imNumFloors, sfFile, intShapeIndex, 19, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblTBuildMin, sfFile, intShapeIndex, 20, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblTBuildML, sfFile, intShapeIndex, 21, colFileErrors) OrElse _
                           Not TypeCastAttributeAsDouble(dblTBuildMax, sfFile, intShapeIndex, 22, colFileErrors) OrElse _
                           Not TypeCastAttributeAsInt(imNumRebuilds, sfFile, intShapeIndex, 23, colFileErrors) OrElse _
                           Not TypeCastAttributeAsString(strDEActive, sfFile, intShapeIndex, 24, colFileErrors) Then
                            'ImportError is not created for this record since this evaluation
                            'will fail when the first field is found that cannot be type-cast.
                            'The more specific error will be created in TypeCastAttributeAsXXXXX()
                        Else
                            ' The required-value checks run in this order and report only the
                            ' first empty field, so a record missing both the lot external ID and
                            ' the description gets one error, for the lot. A null attribute also
                            ' arrives as "" because the string helper converts null to "". Numeric
                            ' fields have no required check: a null number becomes 0.
                            If strLotExtID = "" Then
                                colFileErrors.Add( _
                                       CreateValueRequiredError("LotExtID", "Lot External ID", intShapeIndex))
                            ElseIf strDEExtID = "" Then
                                colFileErrors.Add( _
                                       CreateValueRequiredError("DEExtID", "Damage Element External ID", intShapeIndex))
                            ElseIf strDEDesc = "" Then
                                colFileErrors.Add( _
                                       CreateValueRequiredError("DEDesc", "Damage Element Description", intShapeIndex))
                            ElseIf strDEType = "" Then
                                colFileErrors.Add( _
                                       CreateValueRequiredError("DEType", "Damage Element Type Code", intShapeIndex))
                            ElseIf strFType = "" Then
                                colFileErrors.Add( _
                                       CreateValueRequiredError("FType", "Foundation Type Code", intShapeIndex))
                            ElseIf strCType = "" Then
                                colFileErrors.Add( _
                                       CreateValueRequiredError("CType", "Construction Type Code", intShapeIndex))
                            ElseIf strAType = "" Then
                                colFileErrors.Add( _
                                       CreateValueRequiredError("AType", "Armor Type Code", intShapeIndex))
                            ElseIf strDEActive = "" Then
                                ' This emptiness test uses the raw text, so an all-blank value
                                ' such as "  " passes here and is then rejected by the boolean
                                ' test below, which trims it.
                                colFileErrors.Add( _
                                       CreateValueRequiredError("DEActive", "Damage Element Active", intShapeIndex))
                            ElseIf strDEActive.ToUpper.Trim <> "FALSE" And strDEActive.ToUpper.Trim <> "TRUE" Then
                                ' Accepted values are TRUE or FALSE in any letter case, with
                                ' surrounding spaces allowed, so " true " is valid. "Yes" or "1"
                                ' produce a not-boolean error and reject the record.
                                colFileErrors.Add( _
                                       CreateValueNotBooleanError("DEActive", "Damage Element Active", strDEActive, intShapeIndex))
                            Else
                                ' Northing and easting are optional. A bad value here logs an
                                ' error and falls back to the shape's point, but does not reject
                                ' the record.
                                If Not TypeCastAttributeAsDouble(dblRepNorthing, sfFile, intShapeIndex, 25, colFileErrors) Then dblRepNorthing = 0.0R
                                If Not TypeCastAttributeAsDouble(dblRepEasting, sfFile, intShapeIndex, 26, colFileErrors) Then dblRepEasting = 0.0R
                                'If the damage element doesn't exist then we can proceed with 
                                'validation otherwise we'll just skip this record  
                                If alExistingDEs.IndexOf(strDEExtID) < 0 Then
                                    'Verify that parent lot record exists before inserting
                                    'the structure.
                                    imLotIndex = alLotExtIDs.IndexOf(strLotExtID)
                                    ' IndexOf returns -1 when no cached lot has this external ID;
                                    ' for example, a shape naming lot "L-99" when no such lot
                                    ' exists. That record is rejected as missing its parent.
                                    If imLotIndex < 0 Then
                                        colFileErrors.Add( _
                                               CreateParentRecordNotFoundError("LotExtID", _
                                               "Lot External ID", strLotExtID, intShapeIndex))
                                    Else
                                        ' The index found in alLotExtIDs selects the matching
                                        ' database key from the parallel alLotIDs list.
                                        imLotID = CType(alLotIDs(imLotIndex), Integer)
                                        ' The lookups signal an unknown code by returning
                                        ' Integer.MinValue. The four codes are checked in
                                        ' sequence, and the first unknown one ends validation with
                                        ' a parent-not-found error naming that field.
                                        imDamageElementTypeID = FindTypeID(strDEType, IDType.DamageElementTypeID)
                                        If imDamageElementTypeID = Integer.MinValue Then
                                            colFileErrors.Add( _
                                                   CreateParentRecordNotFoundError("DEType", _
                                                   "Damage Element Type Code", strDEType, intShapeIndex))
                                        Else
                                            imFoundationTypeID = FindKeyID(strFType, IDType.FoundationTypeID)
                                            If imFoundationTypeID = Integer.MinValue Then
                                                colFileErrors.Add( _
                                                       CreateParentRecordNotFoundError("FType", _
                                                       "Foundation Type Code", strFType, intShapeIndex))
                                            Else
                                                ' Reached only when the damage element type and
                                                ' foundation codes both resolved.
                                                imConstructionTypeID = FindTypeID(strCType, IDType.ConstructionTypeID)
                                                If imConstructionTypeID = Integer.MinValue Then
                                                    colFileErrors.Add( _
                                                           CreateParentRecordNotFoundError("CType", _
                                                           "Construction Type Code", strCType, intShapeIndex))
                                                Else
                                                    imArmorTypeID = FindTypeID(strAType, IDType.ArmorTypeID)
                                                    If imArmorTypeID = Integer.MinValue Then
                                                        colFileErrors.Add( _
                                                               CreateParentRecordNotFoundError("AType", _
                                                               "Armor Type Code", strAType, intShapeIndex))
                                                    Else
                                                        Dim shLot As MapWinGIS.Shape
                                                        ' Geometry is examined only after every attribute
                                                        ' check has passed.
                                                        shLot = sfFile.Shape(intShapeIndex)
                                                        'Check to see that there is only one point for
                                                        'this structure
                                                        If shLot.numPoints <> 1 Then
                                                            ' A record whose shape has zero points or several
                                                            ' points is rejected; only a single-point shape
                                                            ' supplies the representative coordinate.
                                                            colFileErrors.Add( _
                                                                   CreateInvalidNumberOfPointsError(intShapeIndex, strDEDesc, intShapeIndex, "Damage Element", shLot.numPoints))
                                                        Else
                                                            'If no repNorthing or repEasting was provided, then
                                                            'set them to the point taken from the shapefile
                                                            If dblRepEasting = 0.0R Then dblRepEasting = shLot.Point(0).x
                                                            ' A coordinate of exactly 0 is treated as not
                                                            ' provided, so a field that holds 0 is replaced by
                                                            ' the shape's point. Example: northing 0, easting 0
                                                            ' and point (512300, 4210500) store easting 512300
                                                            ' and northing 4210500. An easting of 500000 with
                                                            ' northing 0 keeps 500000 and takes northing
                                                            ' 4210500.
                                                            If dblRepNorthing = 0.0R Then dblRepNorthing = shLot.Point(0).y
                                                            'Check to ensure that the three input pts are sequential,
                                                            'If not, log an error
                                                            If dblStructMin > dblStructML OrElse _
                                                               dblStructML > dblStructMax Then
                                                                ' Each min / most-likely / max triple must satisfy
                                                                ' Min <= ML <= Max, and equal values pass. Example:
                                                                ' structure values 100, 150, 120 fail because 150 >
                                                                ' 120. These checks add an error but do not end the
                                                                ' block, so the record is still inserted below with
                                                                ' the values as read.
                                                                colFileErrors.Add( _
                                                                       CreateBad3PointDistributionError("StructMin", _
                                                                                                        "Structure Min", _
                                                                                                        "StructML", _
                                                                                                        "Structure Most Likely", _
                                                                                                        "StructMax", _
                                                                                                        "Structure Max", _
                                                                                                        dblStructMin, _
                                                                                                        dblStructML, _
                                                                                                        dblStructMax, _
                                                                                                        dblStructMin, _
                                                                                                        intShapeIndex))
                                                            End If
                                                            ' The contents triple uses the same rule. The four
                                                            ' triple checks are independent, so one record can
                                                            ' add up to four distribution errors.
                                                            If dblContentsMin > dblContentsML OrElse _
                                                               dblContentsML > dblContentsMax Then
                                                                colFileErrors.Add( _
                                                                       CreateBad3PointDistributionError("ContentMin", _
                                                                                                        "Contents Min", _
                                                                                                        "ContentML", _
                                                                                                        "Contents Most Likely", _
                                                                                                        "ContentMax", _
                                                                                                        "Contents Max", _
                                                                                                        dblContentsMin, _
                                                                                                        dblContentsML, _
                                                                                                        dblContentsMax, _
                                                                                                        dblContentsMin, _
                                                                                                        intShapeIndex))
                                                            End If
                                                            ' Same ordering rule for the first floor elevation
                                                            ' triple; for example, -1, 2, 2 passes.
                                                            If dblFFEMin > dblFFEML OrElse _
                                                               dblFFEML > dblFFEMax Then
                                                                colFileErrors.Add( _
                                                                       CreateBad3PointDistributionError("FFEMin", _
                                                                                                        "First Floor Elevation Min", _
                                                                                                        "FFEML", _
                                                                                                        "First Floor Elevation Most Likely", _
                                                                                                        "FFEMax", _
                                                                                                        "First Floor Elevation Max", _
                                                                                                        dblFFEMin, _
                                                                                                        dblFFEML, _
                                                                                                        dblFFEMax, _
                                                                                                        dblFFEMin, _
                                                                                                        intShapeIndex))
                                                            End If
                                                            ' Same rule for the rebuild time triple.
                                                            If dblTBuildMin > dblTBuildML OrElse _
                                                            dblTBuildML > dblTBuildMax Then
                                                                colFileErrors.Add( _
                                                                       CreateBad3PointDistributionError("TBuildMin", _
                                                                                                        "Time To Rebuild Min", _
                                                                                                        "TBuildML", _
                                                                                                        "Time To Rebuild Most Likely", _
                                                                                                        "TBuildMax", _
                                                                                                        "Time To Rebuild Max", _
                                                                                                        dblTBuildMin, _
                                                                                                        dblTBuildML, _
                                                                                                        dblTBuildMax, _
                                                                                                        dblTBuildMin, _
                                                                                                        intShapeIndex))
                                                            End If
                                                            'Insert the record into the database
                                                            drNewRow = dtInventory.NewRow()
                                                            ' The row is added only to the in-memory table here.
                                                            ' Each P1, P2 and P3 column receives the min,
                                                            ' most-likely and max value of its triple, in that
                                                            ' order.
                                                            drNewRow.Item("LotID") = alLotIDs(imLotIndex)
                                                            drNewRow.Item("DamageElementExternalID") = strDEExtID
                                                            drNewRow.Item("DEDescription") = strDEDesc
                                                            drNewRow.Item("DamageElementTypeID") = imDamageElementTypeID
                                                            drNewRow.Item("FoundationTypeID") = imFoundationTypeID
                                                            drNewRow.Item("ConstructionTypeID") = imConstructionTypeID
                                                            drNewRow.Item("ArmorTypeID") = imArmorTypeID
                                                            drNewRow.Item("StructureValueP1") = dblStructMin
                                                            drNewRow.Item("StructureValueP2") = dblStructML
                                                            drNewRow.Item("StructureValueP3") = dblStructMax
                                                            drNewRow.Item("ContentsValueP1") = dblContentsMin
                                                            drNewRow.Item("ContentsValueP2") = dblContentsML
                                                            drNewRow.Item("ContentsValueP3") = dblContentsMax
                                                            drNewRow.Item("DEWidth") = dblDEWidth
                                                            drNewRow.Item("DELength") = dblDELength
                                                            drNewRow.Item("DEFirstFloorElevationP1") = dblFFEMin
                                                            drNewRow.Item("DEFirstFloorElevationP2") = dblFFEML
                                                            drNewRow.Item("DEFirstFloorElevationP3") = dblFFEMax
                                                            drNewRow.Item("DENumberOfFloors") = imNumFloors
                                                            drNewRow.Item("TimeToRebuildP1") = dblTBuildMin
                                                            drNewRow.Item("TimeToRebuildP2") = dblTBuildML
                                                            drNewRow.Item("TimeToRebuildP3") = dblTBuildMax
                                                            drNewRow.Item("NumberOfTimesRebuildingAllowed") = imNumRebuilds
                                                            ' Stored as a Boolean: the trimmed, upper-cased text
                                                            ' compared with "TRUE". The earlier check has
                                                            ' already limited the text to TRUE or FALSE.
                                                            drNewRow.Item("DamageElementActive") = (strDEActive.Trim.ToUpper = "TRUE")
                                                            drNewRow.Item("RepresentativePointNorthing") = dblRepNorthing
                                                            ' These hold either the attribute values or, where
                                                            ' they were 0, the shape's y and x.
                                                            drNewRow.Item("RepresentativePointEasting") = dblRepEasting
                                                            'set these fields to default values
                                                            drNewRow.Item("Group") = 0
                                                            drNewRow.Item("DepreciationFactor") = 0
                                                            dtInventory.Rows.Add(drNewRow)
                                                            ' Counts rows added to dtInventory. They are written
                                                            ' only by the Update after the loop; if that Update
                                                            ' throws, the Catch block replaces the count with
                                                            ' -1.
                                                            imNumElements = imNumElements + 1
                                                        End If 'shLot.numPoints <> 1
                                                    End If 'imArmorTypeID = Integer.MinValue
                                                End If 'imConstructionTypeID = Integer.MinValue
                                            End If 'imFoundationTypeID = Integer.MinValue
                                        End If 'imDamageElementTypeID = Integer.MinValue
                                    End If 'imLotIndex = -1
                                Else
                                    ' Raised only when appending and the external ID was already
                                    ' in the inventory before this import began.
                                    colFileErrors.Add(CreateDuplicateRecordError( _
                                                          "DEExtID", "Damage Element External ID", _
                                                          strDEExtID, intShapeIndex))
                                End If 'alExistingDEs.IndexOf(strDEExtID) < 0 
                            End If 'strLotExtID = "" 
                        End If 'Initial If
                    Next
                    'Write all data in dtInventory to the database
                    daInvetory.Update(dtInventory)
                    ' Runs only in overwrite mode. It makes the DELETE and the inserts permanent
                    ' together, after Update has sent all new rows.
                    If trnInventory IsNot Nothing Then
                        trnInventory.Commit()
                        trnInventory = Nothing
                    End If

                    ' Any collected error counts, including conversion errors on the optional
                    ' coordinates and distribution errors on imported rows. This flag can
                    ' therefore be True even though valid rows were committed.
                    blnErrorsOccurred = (colFileErrors.Count > 0)
                    ' Writes the collected errors and the number of rows imported to the log.
                    If (blnImportLog) Then Call WriteImportErrorsToLog(swOutputFile, colFileErrors, "Damage Element", imNumElements)
                End If
            Else
                ' Runs when connectToData returns False; no shapefile is opened and the count
                ' becomes -1.
                Dim strError As String
                strError = "Could not connect to the database."
                MsgBox(strError, MsgBoxStyle.Critical)
                imNumElements = -1
                blnErrorsOccurred = True
                If (blnImportLog = True) Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine(strImportFailedMsg)
                    swOutputFile.WriteLine(strError)
                End If
            End If
        Catch ex As System.Exception
            ' In overwrite mode the rollback undoes the DELETE and any rows Update already sent,
            ' leaving the table as it was before the import. In append mode trnInventory is
            ' Nothing, so nothing is rolled back.
            If trnInventory IsNot Nothing Then
                trnInventory.Rollback()
                trnInventory = Nothing
            End If
            ' The exception is reported through WriteUnhandledError with this method and module
            ' name, and the log gets the exception's message.
            WriteUnhandledError("ImportDamageElementsFromShapefile", _
                                  "modImportTemplates", ex)
            imNumElements = -1
            blnErrorsOccurred = True
            If (blnImportLog = True) Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine(strImportFailedMsg)
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' Cleanup runs on every exit, including the early Exit Function paths. sfFile.Close is
            ' called even when Open failed above.
            disconnectFromData(cnDamageElements)
            sfFile.Close()
            sfFile = Nothing
            cnDamageElements = Nothing
            cmdInsertCommand = Nothing
            drNewRow = Nothing
            dtInventory = Nothing
            cbInventory = Nothing
            daInvetory = Nothing
            ' Assigning the function name here sets the return value last, so the caller receives
            ' either the count of added rows or -1.
            ImportDamageElementsFromShapefile = imNumElements
        End Try
    End Function

    '--------------------------------------------------------------------------------------
    ' Procedure	: TypeCastAttributeAsInt
    '
    ' Description	: Reads an attribute of a shape and converts it to an integer.
    '               Null values become 0.  If the conversion fails an ImportError
    '               is added to colErrors.
    '
    ' Returns	: True if the conversion succeeded
    '--------------------------------------------------------------------------------------
    Private Function TypeCastAttributeAsInt(ByRef intAttribute As Integer, _
                                            ByRef sfFile As MapWinGIS.Shapefile, _
                                            ByVal intShapeIndex As Integer, _
                                            ByVal intFieldIndex As Integer, _
                                            ByRef colErrors As Collection) As Boolean
        ' Converts one attribute cell, addressed by field index and then shape index, to Integer.
        ' Null or Nothing gives 0 and counts as success, so a missing number reads the same as an
        ' explicit 0. CInt rounds .5 to the nearest even number: 2.5 becomes 2 and 3.5 becomes 4.
        Dim ieError As New ImportError
        Dim blnSuccess As Boolean = False
        Try
            ' The null tests come first because CInt of DBNull throws, while a null cell is meant
            ' to give 0 and succeed. CellValue is read up to three times per call.
            If IsNothing(sfFile.CellValue(intFieldIndex, intShapeIndex)) OrElse _
               IsDBNull(sfFile.CellValue(intFieldIndex, intShapeIndex)) Then
                intAttribute = 0
            Else
                ' Numeric text such as "7" converts. Text such as "abc", or a value outside
                ' Integer range, throws and is reported below.
                intAttribute = CInt(sfFile.CellValue(intFieldIndex, intShapeIndex))
            End If
            blnSuccess = True
        Catch ex As System.Exception
            ' On failure the ByRef value is left unchanged. An ImportError is recorded with the
            ' field's column name and the shape index as its line number, and the False result
            ' tells the caller to reject the record.
            ieError = New ImportError
            ieError.ErrorMsg = "EXCEPTION THROWN WHILE TYPE-CASTING DATA TO INTEGER:  " & ex.Message
            ieError.ColumnHeader = sfFile.Field(intFieldIndex).Name
            ieError.LineNumber = intShapeIndex
            colErrors.Add(ieError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    '--------------------------------------------------------------------------------------
    ' Procedure	: TypeCastAttributeAsDouble
    '
    ' Description	: Reads an attribute of a shape and converts it to a double.
    '               Null values become 0.  If the conversion fails an ImportError
    '               is added to colErrors.
    '
    ' Returns	: True if the conversion succeeded
    '--------------------------------------------------------------------------------------
    Private Function TypeCastAttributeAsDouble(ByRef dblAttribute As Double, _
                                               ByRef sfFile As MapWinGIS.Shapefile, _
                                               ByVal intShapeIndex As Integer, _
                                               ByVal intFieldIndex As Integer, _
                                               ByRef colErrors As Collection) As Boolean
        ' Converts one attribute cell to Double, following the same pattern as the integer
        ' version: null gives 0.0 and success, and a conversion exception gives an ImportError and
        ' False.
        Dim ieError As New ImportError
        Dim blnSuccess As Boolean = False
        Try
            If IsNothing(sfFile.CellValue(intFieldIndex, intShapeIndex)) OrElse _
               IsDBNull(sfFile.CellValue(intFieldIndex, intShapeIndex)) Then
                dblAttribute = 0.0R
            Else
                ' CDbl accepts numeric cells and numeric text, parsing text with the current
                ' culture's decimal separator. For example, "12.5" gives 12.5, while "n/a" throws
                ' and becomes an ImportError.
                dblAttribute = CDbl(sfFile.CellValue(intFieldIndex, intShapeIndex))
            End If
            blnSuccess = True
        Catch ex As System.Exception
            ' As in the other helpers, the failure is recorded and the caller's variable keeps its
            ' previous value.
            ieError = New ImportError
            ieError.ErrorMsg = "EXCEPTION THROWN WHILE TYPE-CASTING DATA TO DOUBLE:  " & ex.Message
            ieError.ColumnHeader = sfFile.Field(intFieldIndex).Name
            ieError.LineNumber = intShapeIndex
            colErrors.Add(ieError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    '--------------------------------------------------------------------------------------
    ' Procedure	: TypeCastAttributeAsString
    '
    ' Description	: Reads an attribute of a shape and converts it to a string.
    '               Null values become "".  If the conversion fails an ImportError
    '               is added to colErrors.
    '
    ' Returns	: True if the conversion succeeded
    '--------------------------------------------------------------------------------------
    Private Function TypeCastAttributeAsString(ByRef strAttribute As String, _
                                               ByRef sfFile As MapWinGIS.Shapefile, _
                                               ByVal intShapeIndex As Integer, _
                                               ByVal intFieldIndex As Integer, _
                                               ByRef colErrors As Collection) As Boolean
        ' Converts one attribute cell to String. A null cell gives "", which the main import then
        ' treats as a missing required value.
        Dim ieError As New ImportError
        Dim blnSuccess As Boolean = False
        Try
            If IsNothing(sfFile.CellValue(intFieldIndex, intShapeIndex)) OrElse _
               IsDBNull(sfFile.CellValue(intFieldIndex, intShapeIndex)) Then
                strAttribute = ""
            Else
                ' CStr gives the text form of a numeric cell, so 42 becomes "42".
                strAttribute = CStr(sfFile.CellValue(intFieldIndex, intShapeIndex))
            End If
            blnSuccess = True
        Catch ex As System.Exception
            ieError = New ImportError
            ieError.ErrorMsg = "EXCEPTION THROWN WHILE TYPE-CASTING DATA TO STRING:  " & ex.Message
            ieError.ColumnHeader = sfFile.Field(intFieldIndex).Name
            ieError.LineNumber = intShapeIndex
            colErrors.Add(ieError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    '--------------------------------------------------------------------------------------
    ' Procedure	: TypeCastAttributeAsDate
    '
    ' Description	: Reads an attribute of a shape and converts it to a date.
    '               Null or empty values become Date.MinValue.  If the conversion
    '               fails an ImportError is added to colErrors.
    '
    ' Returns	: True if the conversion succeeded
    '--------------------------------------------------------------------------------------
    Private Function TypeCastAttributeAsDate(ByRef dateAttribute As Date, _
                                             ByRef sfFile As MapWinGIS.Shapefile, _
                                             ByVal intShapeIndex As Integer, _
                                             ByVal intFieldIndex As Integer, _
                                             ByRef colErrors As Collection) As Boolean
        ' Converts one attribute cell to Date. Besides null, a cell equal to "" also gives
        ' Date.MinValue and counts as success.
        Dim ieError As New ImportError
        Dim blnSuccess As Boolean = False
        Try
            If IsNothing(sfFile.CellValue(intFieldIndex, intShapeIndex)) OrElse _
               IsDBNull(sfFile.CellValue(intFieldIndex, intShapeIndex)) OrElse _
               sfFile.CellValue(intFieldIndex, intShapeIndex) = "" Then
                dateAttribute = Date.MinValue
            Else
                ' CDate parses the text according to the current culture's date format. Text that
                ' does not parse throws and is reported below.
                dateAttribute = CDate(sfFile.CellValue(intFieldIndex, intShapeIndex))
            End If
            blnSuccess = True
        Catch ex As System.Exception
            ' The failure is recorded with the column name and shape index, and the caller's date
            ' keeps its previous value.
            ieError = New ImportError
            ieError.ErrorMsg = "EXCEPTION THROWN WHILE TYPE-CASTING DATA TO DATE:  " & ex.Message
            ieError.ColumnHeader = sfFile.Field(intFieldIndex).Name
            ieError.LineNumber = intShapeIndex
            colErrors.Add(ieError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function
#End Region

End Module
