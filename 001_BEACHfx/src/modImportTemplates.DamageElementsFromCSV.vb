Imports System.IO
Imports System.Data.OleDb
Partial Module modImportTemplates

#Region "Damage Elements"

    ''' <summary>
    ''' Reads the CSV template at strCSVFilePath and adds its damage elements to
    ''' tblDamageElementInventory, first deleting every existing row when blnOverWrite is True.
    ''' Returns the number of rows inserted, or -1 when connecting, reading the CSV or any other
    ''' step throws. blnErrorsOccurred is set when any row was rejected or the import failed.
    ''' swOutputFile is written only when blnImportLog is True.
    ''' </summary>
    Public Function ImportDamageElementsFromCSV(ByRef strCSVFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strCSVFolderPath As String = ""
        Dim strCSVFileName As String = ""

        'Database variables
        Dim dbReader As OleDbDataReader = Nothing

        'Counters
        Dim errorCount As Integer = 0

        'Strings
        Dim strDBCriteria As String = ""

        'Connection Strings
        Dim strCSVConnection As String
        Dim dbCSVConnection As OleDbConnection = Nothing
        Dim dbCSVCommand As OleDbCommand = Nothing

        Dim dbSQLConnection As OleDbConnection = Nothing
        Dim dbSQLCommand As OleDbCommand = Nothing
        Dim dbCommandBldr As OleDbCommandBuilder = Nothing
        Dim dbTransaction As OleDbTransaction = Nothing

        Dim cdbSQLDataAdapter As OleDbDataAdapter = Nothing
        Dim cdbSQLTable As DataTable = Nothing
        Dim cdbSQLRow As DataRow = Nothing

        'Parent Table
        Dim alLotExternalIDs As ArrayList = Nothing
        Dim alLotInventoryIDs As ArrayList = Nothing
        Dim alDamageElementExternalIDs As ArrayList = Nothing

        Dim intDamageElementIndex As Integer = 0
        Dim colValidationErrors As Collection = Nothing

        'Parent type keys
        Dim intDamageElementTypeID As Integer = 0
        Dim intFoundationTypeID As Integer = 0
        Dim intConstructionTypeID As Integer = 0
        Dim intArmorTypeID As Integer = 0

        'Distribution values
        Dim sngStructureValueP1 As Double = 0
        Dim sngStructureValueP2 As Double = 0
        Dim sngStructureValueP3 As Double = 0
        Dim sngContentsValueP1 As Double = 0
        Dim sngContentsValueP2 As Double = 0
        Dim sngContentsValueP3 As Double = 0
        Dim sngDEFirstFloorElevationP1 As Double = 0
        Dim sngDEFirstFloorElevationP2 As Double = 0
        Dim sngDEFirstFloorElevationP3 As Double = 0
        Dim sngTimeToRebuildP1 As Double = 0
        Dim sngTimeToRebuildP2 As Double = 0
        Dim sngTimeToRebuildP3 As Double = 0


        Try
            'Initialize
            dbSQLConnection = New OleDbConnection
            colValidationErrors = New Collection
            ' Cleared first so that only a rejected row or a failure during this call leaves it
            ' set.
            blnErrorsOccurred = False

            If connectToData(dbSQLConnection, "") Then

                'Create a schema.ini file because just importing straight from text does not consider data types
                'Create a temporary schema table for our exported CSV file
                'First we have to check to see if the folder specified by the path ends in \ or not.
                'If the user selects a folder from the root directory, i.e. C:\, then there would be a \ at the end
                'and we would end up with C:\\ if We put a \ If we take off the \ every other folder would have to
                'end with a \.
                Dim intLastSlash As Int32 = strCSVFilePath.LastIndexOf("\")
                ' Splits the path at the last backslash, e.g. "C:\Data\de.csv" gives folder
                ' "C:\Data" and file "de.csv". When the path ends in a backslash both stay empty
                ' strings. A path with no backslash makes Substring(0, -1) throw, which ends in
                ' the outer Catch with a return of -1.
                If intLastSlash <> strCSVFilePath.Length - 1 Then
                    strCSVFolderPath = strCSVFilePath.Substring(0, intLastSlash)
                    strCSVFileName = strCSVFilePath.Substring(intLastSlash + 1)
                End If

                ' The schema file has to be in the folder before the text connection queries the
                ' file, because the Jet text driver reads column types from schema.ini in its Data
                ' Source folder.
                CreateCSVSchemaFile(strCSVFolderPath, strCSVFileName, ImportType.NotSpecified)

                ' For the Jet text driver the Data Source is a folder, and each CSV file in it is
                ' queried as a table named after the file. HDR=YES takes the column names from the
                ' first line.
                strCSVConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strCSVFolderPath & ";" & _
                                    "Extended Properties=""text;HDR=YES;FMT=Delimited"""

                dbCSVConnection = New OleDb.OleDbConnection(strCSVConnection.Trim)
                ' Opening fails if the folder does not exist, and that failure goes to the outer
                ' Catch rather than the header message below.
                dbCSVConnection.Open()
                dbSQLCommand = New OleDb.OleDbCommand
                dbSQLCommand.Connection = dbSQLConnection

                'Initialize the parent tables
                alLotExternalIDs = New ArrayList
                alLotInventoryIDs = New ArrayList
                ' Filled only when appending. In overwrite mode it starts empty and collects IDs
                ' as rows are inserted.
                alDamageElementExternalIDs = New ArrayList

                If blnImportLog Then
                    Call swOutputFile.WriteLine()
                    Call swOutputFile.WriteLine("*******************************************************")
                    Call swOutputFile.WriteLine("Import Damage Elements")
                    Call swOutputFile.WriteLine("*******************************************************")
                    Call swOutputFile.WriteLine()
                    Call swOutputFile.WriteLine()
                    If Not blnOverWrite Then
                        Call swOutputFile.WriteLine("Appending to existing Damage Elements")
                    Else
                        Call swOutputFile.WriteLine("Overwriting existing Damage Elements")
                    End If
                End If


                'Create the SQL to get the current parent keys (Assuming not overwriting).
                strDBCriteria = "SELECT l.LotID, l.LotExternalID FROM tblLotInventory l WHERE l.LotExternalID IS NOT NULL;"
                ' Only lots that have an external ID are loaded, so a CSV row can reference only
                ' those lots.
                Dim dbSQLCommand2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(strDBCriteria, dbSQLConnection)
                'And execute the reader.
                Dim SQLParentTableReader As OleDb.OleDbDataReader = dbSQLCommand2.ExecuteReader()

                'Fill the parent arrays
                With SQLParentTableReader
                    Do While SQLParentTableReader.Read()
                        ' Both lists are filled in step, so the same index gives a lot's external
                        ' ID and its LotID. The parent lot lookup in the loop relies on this
                        ' pairing.
                        Call alLotInventoryIDs.Add(SQLParentTableReader.GetInt32(0))
                        Call alLotExternalIDs.Add(SQLParentTableReader.GetString(1))
                    Loop
                    ' The reader is closed before the same command and connection run the next
                    ' query.
                    Call .Close()
                End With

                ' In overwrite mode the existing IDs are not loaded because the table is about to
                ' be emptied. Duplicates are then detected only within the CSV itself.
                If Not blnOverWrite Then
                    'Create the SQL to get the current child keys.
                    strDBCriteria = "SELECT DISTINCT dei.DamageElementExternalID FROM tblDamageElementInventory dei WHERE dei.DamageElementExternalID IS NOT NULL"
                    'Also reset the SQLParentTableReader CommandText and Connection
                    dbSQLCommand2.CommandText = strDBCriteria
                    dbSQLCommand2.Connection = dbSQLConnection
                    'And execute the reader.
                    SQLParentTableReader = dbSQLCommand2.ExecuteReader()

                    'fill the child arrays
                    With SQLParentTableReader
                        Do While SQLParentTableReader.Read()
                            Call alDamageElementExternalIDs.Add(SQLParentTableReader.GetString(0))
                        Loop
                        Call .Close()
                    End With
                End If

                'Create the SQL to get the CSV values.  WE DELIBERATELY SELECT ONLY THE CHILDRENS RECORDS
                'WHABANDED TO THE PARENT.  IF THE CHILDREN ARE MADE AVAILABLE TO MORE THAN ONE PARENT TYPE
                'THIS QUERY WILL NEED TO BE CHANGED, BUT OBVIOUSLY NOT THE PART THAT BUILDS THE PARENT ARRAYLIST
                strDBCriteria = "SELECT * FROM [" & strCSVFileName & "] " & _
                                "WHERE LotExternalID IS NOT NULL;"

                ' This query filters out rows with a blank LotExternalID, so they are never
                ' imported, never logged, and not counted in the row numbers reported below.
                dbCSVCommand = New OleDb.OleDbCommand
                dbCSVCommand.CommandText = strDBCriteria
                dbCSVCommand.Connection = dbCSVConnection

                'Create the reader
                Try
                    dbReader = dbCSVCommand.ExecuteReader
                Catch ex As Exception 'Should only get an error when the file cannot be parsed due to invalid characters in the header
                    Dim strError As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strError, MsgBoxStyle.Critical, "Damage Element Import Aborted")
                    If blnImportLog Then
                        Call swOutputFile.WriteLine()
                        Call swOutputFile.WriteLine("DAMAGE ELEMENT IMPORT FAILED")
                        Call swOutputFile.WriteLine(strError)
                    End If
                    errorCount = -1
                    blnErrorsOccurred = True
                    ' Exit Function still runs the Finally block, which closes both connections
                    ' and returns -1.
                    Exit Function
                End Try

                ' The delete runs only after the CSV reader has opened, so a template whose header
                ' cannot be parsed aborts before any existing damage element is removed.
                If blnOverWrite Then
                    'If overwriting then delete all existing records
                    dbTransaction = dbSQLConnection.BeginTransaction()
                    dbSQLCommand.Transaction = dbTransaction
                    strDBCriteria = "DELETE * FROM tblDamageElementInventory"
                    dbSQLCommand.CommandText = strDBCriteria
                    Call dbSQLCommand.ExecuteNonQuery()
                End If

                'Create the data adapter w/ a connection to the database
                strDBCriteria = "SELECT * FROM tblDamageElementInventory;"
                ' When appending, Fill loads every existing row. Those rows stay Unchanged, so
                ' Update after the loop sends only the rows added in the loop, as inserts.
                cdbSQLDataAdapter = New OleDbDataAdapter(strDBCriteria, dbSQLConnection)
                cdbSQLDataAdapter.SelectCommand.Transaction = dbTransaction
                'Fill a data table with the database's blank schema
                cdbSQLTable = New DataTable("tblDamageElementInventory")
                cdbSQLDataAdapter.Fill(cdbSQLTable)
                'Initialize the command builder.  Normally this would be done before filling the data adapter,
                'but our database has a unique ID field that increments automatically and can't be directly inserted.
                'Since we've already filled the adapter, the command builder knows the schema and will build the correct commands.
                dbCommandBldr = New OleDbCommandBuilder(cdbSQLDataAdapter)
                ' Brackets quote the column names in the generated commands. The Group column
                ' needs this because GROUP is an SQL keyword.
                dbCommandBldr.QuotePrefix = "[" : dbCommandBldr.QuoteSuffix = "]"
                'Build all three command types so that we can update all regardless of overWrite
                cdbSQLDataAdapter.InsertCommand = dbCommandBldr.GetInsertCommand()
                cdbSQLDataAdapter.DeleteCommand = dbCommandBldr.GetDeleteCommand()
                cdbSQLDataAdapter.UpdateCommand = dbCommandBldr.GetUpdateCommand()
                cdbSQLDataAdapter.InsertCommand.Transaction = dbTransaction
                cdbSQLDataAdapter.DeleteCommand.Transaction = dbTransaction
                cdbSQLDataAdapter.UpdateCommand.Transaction = dbTransaction

                errorCount = 0
                Dim lngCurrentRowNum As Integer = 1
                Dim blnActive As Boolean = True

                With dbReader
                    Do While dbReader.Read()
                        'Keep track of the number of lines for error reporting.
                        'MAKE SURE TO ADJUST TO MATCH THE ACTUAL CSV ROW BECAUSE OF THE HEADER ROW AND ZERO BASING
                        lngCurrentRowNum += 1
                        'Validate the data.
                        'Check for required fields
                        If IsDBNull(dbReader.Item("LotExternalID")) Then
                            ' The checks form one ElseIf chain, so a row reports only its first
                            ' problem and is then skipped without being inserted.
                            Call colValidationErrors.Add(CreateValueRequiredError("LotExternalID", "Lot External ID", lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("DamageElementExternalID")) Then
                            Call colValidationErrors.Add(CreateValueRequiredError("DamageElementExternalID", "Damage Element External ID", lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("DEDescription")) Then
                            Call colValidationErrors.Add(CreateValueRequiredError("DEDescription", "Damage Element Description", lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("DamageElementTypeCode")) Then
                            Call colValidationErrors.Add(CreateValueRequiredError("DamageElementTypeCode", "Damage Element Type Code", lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("ConstructionTypeCode")) Then
                            Call colValidationErrors.Add(CreateValueRequiredError("ConstructionTypeCode", "Construction Type Code", lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("FoundationTypeCode")) Then
                            Call colValidationErrors.Add(CreateValueRequiredError("FoundationTypeCode", "Foundation Type Code", lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("ArmorTypeCode")) Then
                            Call colValidationErrors.Add(CreateValueRequiredError("ArmorTypeCode", "Armor Type Code", lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("StructureValueP1")) And Not IsDBNull(dbReader.Item("StructureValueP1")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("StructureValueP1", "Structure Value P1", dbReader.Item("StructureValueP1"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("StructureValueP2")) And Not IsDBNull(dbReader.Item("StructureValueP2")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("StructureValueP2", "Structure Value P2", dbReader.Item("StructureValueP2"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("StructureValueP3")) And Not IsDBNull(dbReader.Item("StructureValueP3")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("StructureValueP3", "Structure Value P3", dbReader.Item("StructureValueP3"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("ContentsValueP1")) And Not IsDBNull(dbReader.Item("ContentsValueP1")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("ContentsValueP1", "Contents Value P1", dbReader.Item("ContentsValueP1"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("ContentsValueP2")) And Not IsDBNull(dbReader.Item("ContentsValueP2")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("ContentsValueP2", "Contents Value P2", dbReader.Item("ContentsValueP2"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("ContentsValueP3")) And Not IsDBNull(dbReader.Item("ContentsValueP3")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("ContentsValueP3", "Contents Value P3", dbReader.Item("ContentsValueP3"), lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("RepresentativePointNorthing")) Then
                            ' Northing and Easting are required, while the other numeric columns
                            ' may be left blank.
                            Call colValidationErrors.Add(CreateValueRequiredError("RepresentativePointNorthing", "Representative Point Northing", lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("RepresentativePointEasting")) Then
                            Call colValidationErrors.Add(CreateValueRequiredError("RepresentativePointEasting", "Representative Point Easting", lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("RepresentativePointNorthing")) And Not IsDBNull(dbReader.Item("RepresentativePointNorthing")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("RepresentativePointNorthing", "Representative Point Northing", dbReader.Item("RepresentativePointNorthing"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("RepresentativePointEasting")) And Not IsDBNull(dbReader.Item("RepresentativePointEasting")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("RepresentativePointEasting", "Representative Point Easting", dbReader.Item("RepresentativePointEasting"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("DEWidth")) And Not IsDBNull(dbReader.Item("DEWidth")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("DEWidth", "DE Width", dbReader.Item("DEWidth"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("DELength")) And Not IsDBNull(dbReader.Item("DELength")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("DELength", "DE Length", dbReader.Item("DELength"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("DEFirstFloorElevationP1")) And Not IsDBNull(dbReader.Item("DEFirstFloorElevationP1")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("DEFirstFloorElevationP1", "DE First Floor Elevation P1", dbReader.Item("DEFirstFloorElevationP1"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("DEFirstFloorElevationP2")) And Not IsDBNull(dbReader.Item("DEFirstFloorElevationP2")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("DEFirstFloorElevationP2", "DE First Floor Elevation P2", dbReader.Item("DEFirstFloorElevationP2"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("DEFirstFloorElevationP3")) And Not IsDBNull(dbReader.Item("DEFirstFloorElevationP3")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("DEFirstFloorElevationP3", "DE First Floor Elevation P3", dbReader.Item("DEFirstFloorElevationP3"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("DENumberOfFloors")) And Not IsDBNull(dbReader.Item("DENumberOfFloors")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("DENumberOfFloors", "DE Number Of Floors", dbReader.Item("DENumberOfFloors"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("TimeToRebuildP1")) And Not IsDBNull(dbReader.Item("TimeToRebuildP1")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("TimeToRebuildP1", "Time To Rebuild P1", dbReader.Item("TimeToRebuildP1"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("TimeToRebuildP2")) And Not IsDBNull(dbReader.Item("TimeToRebuildP2")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("TimeToRebuildP2", "Time To Rebuild P2", dbReader.Item("TimeToRebuildP2"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("TimeToRebuildP3")) And Not IsDBNull(dbReader.Item("TimeToRebuildP3")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("TimeToRebuildP3", "Time To Rebuild P3", dbReader.Item("TimeToRebuildP3"), lngCurrentRowNum))
                        ElseIf Not IsNumeric(dbReader.Item("NumberOfTimesRebuildingAllowed")) And Not IsDBNull(dbReader.Item("NumberOfTimesRebuildingAllowed")) Then
                            'Make sure that the CSV value can be converted to a double (we allow for conversions from long/short etc.
                            Call colValidationErrors.Add(CreateValueNotNumericError("NumberOfTimesRebuildingAllowed", "Number Of Times Rebuilding Allowed", dbReader.Item("NumberOfTimesRebuildingAllowed"), lngCurrentRowNum))
                        ElseIf IsDBNull(dbReader.Item("DamageElementActive")) Then
                            ' DamageElementActive must read TRUE or FALSE, in any letter case and
                            ' ignoring surrounding spaces. A blank value is reported as not
                            ' boolean, with an empty value in the message.
                            Call colValidationErrors.Add(CreateValueNotBooleanError("DamageElementActive", "Damage Element Active", "", lngCurrentRowNum))
                        ElseIf Not IsDBNull(dbReader.Item("DamageElementActive")) AndAlso _
                                CStr(dbReader.Item("DamageElementActive")).ToUpper.Trim <> "TRUE" AndAlso _
                                CStr(dbReader.Item("DamageElementActive")).ToUpper.Trim <> "FALSE" Then
                            Call colValidationErrors.Add(CreateValueNotBooleanError("DamageElementActive", "Damage Element Active", dbReader.Item("DamageElementActive"), lngCurrentRowNum))
                        Else
                            'See if we have already imported it from the CSV.
                            intDamageElementIndex = alDamageElementExternalIDs.IndexOf(CStr(dbReader.Item("DamageElementExternalID")))
                            ' When appending, the list holds the external IDs already in the
                            ' table, plus every ID inserted during this run, so a repeat within
                            ' the CSV is rejected as a duplicate. IndexOf compares strings
                            ' exactly, so IDs that differ only in case are treated as distinct.
                            If (intDamageElementIndex < 0) Then
                                'Check for duplicate records if we are not overwriting before using parent tables to validate parent keys because the user will probably want to know sooner if they specify the incorrect parent
                                blnActive = (CStr(dbReader.Item("DamageElementActive")).ToUpper.Trim = "TRUE")

                                'Check the parent keys.
                                intDamageElementTypeID = Int32.MinValue
                                ' Int32.MinValue is the not-found result that the checks below
                                ' compare FindTypeID against.
                                intFoundationTypeID = Int32.MinValue
                                intConstructionTypeID = Int32.MinValue
                                intArmorTypeID = Int32.MinValue

                                ' Each lookup runs only when the previous one succeeded. A row
                                ' therefore logs only its first unknown code, checked in the order
                                ' element, foundation, construction, armor type, and the lot is
                                ' checked last.
                                intDamageElementTypeID = FindTypeID(CStr(dbReader.Item("DamageElementTypeCode")), IDType.DamageElementTypeID)
                                If intDamageElementTypeID = Int32.MinValue Then
                                    Call colValidationErrors.Add(CreateParentRecordNotFoundError("DamageElementTypeCode", "Damage Element Type Code", dbReader.Item("DamageElementTypeCode"), lngCurrentRowNum))
                                Else
                                    intFoundationTypeID = FindTypeID(CStr(dbReader.Item("FoundationTypeCode")), IDType.FoundationTypeID)
                                    If intFoundationTypeID = Int32.MinValue Then
                                        Call colValidationErrors.Add(CreateParentRecordNotFoundError("FoundationTypeCode", "Foundation Type Code", dbReader.Item("FoundationTypeCode"), lngCurrentRowNum))
                                    Else
                                        intConstructionTypeID = FindTypeID(CStr(dbReader.Item("ConstructionTypeCode")), IDType.ConstructionTypeID)
                                        If intConstructionTypeID = Int32.MinValue Then
                                            Call colValidationErrors.Add(CreateParentRecordNotFoundError("ConstructionTypeCode", "Construction Type Code", dbReader.Item("ConstructionTypeCode"), lngCurrentRowNum))
                                        Else
                                            intArmorTypeID = FindTypeID(CStr(dbReader.Item("ArmorTypeCode")), IDType.ArmorTypeID)
                                            If intArmorTypeID = Int32.MinValue Then
                                                Call colValidationErrors.Add(CreateParentRecordNotFoundError("ArmorTypeCode", "Armor Type Code", dbReader.Item("ArmorTypeCode"), lngCurrentRowNum))
                                            Else
                                                'Look up the parent lot by its external id
                                                intDamageElementIndex = alLotExternalIDs.IndexOf(CStr(dbReader.Item("LotExternalID")))
                                                ' intDamageElementIndex now holds the position in
                                                ' the lot lists, and the entry at that position in
                                                ' alLotInventoryIDs becomes the row's LotID.
                                                If intDamageElementIndex < 0 Then
                                                    Call colValidationErrors.Add(CreateParentRecordNotFoundError("LotExternalID", "Lot External ID", dbReader.Item("LotExternalID"), lngCurrentRowNum))
                                                Else

                                                    ' A blank value becomes 0. Non-numeric values were
                                                    ' rejected earlier in the chain, so only numeric or
                                                    ' blank values reach this conversion to Double.
                                                    sngStructureValueP1 = IIf(IsDBNull(dbReader.Item("StructureValueP1")), 0, dbReader.Item("StructureValueP1"))
                                                    sngStructureValueP2 = IIf(IsDBNull(dbReader.Item("StructureValueP2")), 0, dbReader.Item("StructureValueP2"))
                                                    sngStructureValueP3 = IIf(IsDBNull(dbReader.Item("StructureValueP3")), 0, dbReader.Item("StructureValueP3"))
                                                    ' Each P1/P2/P3 triple must be non-decreasing (min
                                                    ' <= most likely <= max), and a blank value counts
                                                    ' as 0. For example, blank, 5, 10 passes as 0, 5,
                                                    ' 10, while 10, 5, 20 is logged. This check adds an
                                                    ' error without leaving the branch, so the row is
                                                    ' still inserted below.
                                                    If Not (sngStructureValueP1 <= sngStructureValueP2 AndAlso sngStructureValueP2 <= sngStructureValueP3) Then
                                                        colValidationErrors.Add(CreateBad3PointDistributionError("StructureValueP1", "Structure Min", "StructureValueP2", "Structure Most Likely", "StructureValueP3", "Structure Max", sngStructureValueP1, sngStructureValueP2, sngStructureValueP3, sngStructureValueP1, lngCurrentRowNum))
                                                    End If

                                                    sngContentsValueP1 = IIf(IsDBNull(dbReader.Item("ContentsValueP1")), 0, dbReader.Item("ContentsValueP1"))
                                                    sngContentsValueP2 = IIf(IsDBNull(dbReader.Item("ContentsValueP2")), 0, dbReader.Item("ContentsValueP2"))
                                                    sngContentsValueP3 = IIf(IsDBNull(dbReader.Item("ContentsValueP3")), 0, dbReader.Item("ContentsValueP3"))
                                                    If Not (sngContentsValueP1 <= sngContentsValueP2 AndAlso sngContentsValueP2 <= sngContentsValueP3) Then
                                                        colValidationErrors.Add(CreateBad3PointDistributionError("ContentsValueP1", "Contents Min", "ContentsValueP2", "Contents Most Likely", "ContentsValueP3", "Contents Max", sngContentsValueP1, sngContentsValueP2, sngContentsValueP3, sngContentsValueP1, lngCurrentRowNum))
                                                    End If

                                                    sngDEFirstFloorElevationP1 = IIf(IsDBNull(dbReader.Item("DEFirstFloorElevationP1")), 0, dbReader.Item("DEFirstFloorElevationP1"))
                                                    sngDEFirstFloorElevationP2 = IIf(IsDBNull(dbReader.Item("DEFirstFloorElevationP2")), 0, dbReader.Item("DEFirstFloorElevationP2"))
                                                    sngDEFirstFloorElevationP3 = IIf(IsDBNull(dbReader.Item("DEFirstFloorElevationP3")), 0, dbReader.Item("DEFirstFloorElevationP3"))
                                                    If Not (sngDEFirstFloorElevationP1 <= sngDEFirstFloorElevationP2 AndAlso sngDEFirstFloorElevationP2 <= sngDEFirstFloorElevationP3) Then
                                                        colValidationErrors.Add(CreateBad3PointDistributionError("DEFirstFloorElevationP1", "First Floor Elevation Min", "DEFirstFloorElevationP2", "First Floor Elevation Most Likely", "DEFirstFloorElevationP3", "First Floor Elevation Max", sngDEFirstFloorElevationP1, sngDEFirstFloorElevationP2, sngDEFirstFloorElevationP3, sngDEFirstFloorElevationP1, lngCurrentRowNum))
                                                    End If

                                                    sngTimeToRebuildP1 = IIf(IsDBNull(dbReader.Item("TimeToRebuildP1")), 0, dbReader.Item("TimeToRebuildP1"))
                                                    sngTimeToRebuildP2 = IIf(IsDBNull(dbReader.Item("TimeToRebuildP2")), 0, dbReader.Item("TimeToRebuildP2"))
                                                    sngTimeToRebuildP3 = IIf(IsDBNull(dbReader.Item("TimeToRebuildP3")), 0, dbReader.Item("TimeToRebuildP3"))
                                                    If Not (sngTimeToRebuildP1 <= sngTimeToRebuildP2 AndAlso sngTimeToRebuildP2 <= sngTimeToRebuildP3) Then
                                                        colValidationErrors.Add(CreateBad3PointDistributionError("TimeToRebuildP1", "Time To Rebuild Min", "TimeToRebuildP2", "Time To Rebuild Most Likely", "TimeToRebuildP3", "Time To Rebuild Max", sngTimeToRebuildP1, sngTimeToRebuildP2, sngTimeToRebuildP3, sngTimeToRebuildP1, lngCurrentRowNum))
                                                    End If

                                                    ' Ok, our record is validated now lets write it to the table.
                                                    ' we have to create the row we are going to write
                                                    cdbSQLRow = cdbSQLTable.NewRow()
                                                    'Then fill in the LotInventoryID
                                                    cdbSQLRow("LotID") = alLotInventoryIDs(intDamageElementIndex)
                                                    'Then set every other value (MUST SET ALL VALUES IN THE ROW)
                                                    cdbSQLRow("DamageElementExternalID") = dbReader.Item("DamageElementExternalID")
                                                    cdbSQLRow("DEDescription") = dbReader.Item("DEDescription")
                                                    cdbSQLRow("DamageElementTypeID") = intDamageElementTypeID
                                                    cdbSQLRow("FoundationTypeID") = intFoundationTypeID
                                                    cdbSQLRow("ConstructionTypeID") = intConstructionTypeID
                                                    cdbSQLRow("ArmorTypeID") = intArmorTypeID
                                                    cdbSQLRow("StructureValueP1") = sngStructureValueP1
                                                    cdbSQLRow("StructureValueP2") = sngStructureValueP2
                                                    cdbSQLRow("StructureValueP3") = sngStructureValueP3
                                                    cdbSQLRow("ContentsValueP1") = sngContentsValueP1
                                                    cdbSQLRow("ContentsValueP2") = sngContentsValueP2
                                                    cdbSQLRow("ContentsValueP3") = sngContentsValueP3

                                                    cdbSQLRow("RepresentativePointNorthing") = dbReader.Item("RepresentativePointNorthing")
                                                    cdbSQLRow("RepresentativePointEasting") = dbReader.Item("RepresentativePointEasting")
                                                    ' Blank width, length, floor count and rebuild count
                                                    ' are passed through as nulls rather than 0, so
                                                    ' these columns must accept nulls for Update to
                                                    ' succeed.
                                                    cdbSQLRow("DEWidth") = dbReader.Item("DEWidth")
                                                    cdbSQLRow("DELength") = dbReader.Item("DELength")

                                                    cdbSQLRow("DEFirstFloorElevationP1") = sngDEFirstFloorElevationP1
                                                    cdbSQLRow("DEFirstFloorElevationP2") = sngDEFirstFloorElevationP2
                                                    cdbSQLRow("DEFirstFloorElevationP3") = sngDEFirstFloorElevationP3
                                                    cdbSQLRow("DENumberOfFloors") = dbReader.Item("DENumberOfFloors")
                                                    cdbSQLRow("TimeToRebuildP1") = sngTimeToRebuildP1
                                                    cdbSQLRow("TimeToRebuildP2") = sngTimeToRebuildP2
                                                    cdbSQLRow("TimeToRebuildP3") = sngTimeToRebuildP3
                                                    cdbSQLRow("NumberOfTimesRebuildingAllowed") = dbReader.Item("NumberOfTimesRebuildingAllowed")
                                                    cdbSQLRow("DamageElementActive") = blnActive
                                                    'Default the group to 0 and the depreciation factor to 0
                                                    cdbSQLRow("Group") = 0
                                                    ' Group and DepreciationFactor are not read from the
                                                    ' template. Every imported row gets 0 for both.
                                                    cdbSQLRow("DepreciationFactor") = 0


                                                    ' Then add the row to the table
                                                    cdbSQLTable.Rows.Add(cdbSQLRow)

                                                    'Increment the number inserted
                                                    errorCount += 1

                                                    'Then add the external key to the list of keys that have been imported to keep from duplicating
                                                    Call alDamageElementExternalIDs.Add(CStr(dbReader.Item("DamageElementExternalID")))

                                                End If 'Parent Lot Key Not Found
                                            End If 'Parent Armor Type Key Not Found
                                        End If 'Parent Construction Type Key Not Found
                                    End If 'Parent Foundation Type Key Not Found
                                End If 'Parent DE Type Key Not Found
                            Else
                                'ERROR - Record is duplicate of one already imported
                                Call colValidationErrors.Add(CreateDuplicateRecordError("DamageElementExternalID", "Damage Element External ID", dbReader.Item("DamageElementExternalID"), lngCurrentRowNum))
                            End If 'Duplicate record check
                        End If
                    Loop

                    Call .Close()
                End With
                'Update the database with the table we've built from the CSV.
                Call cdbSQLDataAdapter.Update(cdbSQLTable)
                If dbTransaction IsNot Nothing Then
                    dbTransaction.Commit()
                    dbTransaction = Nothing
                End If

                ' Ok the records have been inserted.  Lets clean up and get out.
                blnErrorsOccurred = (colValidationErrors.Count > 0)

                ' errorCount holds the number of rows inserted at this point, and that is the
                ' figure the log reports alongside the rejected rows.
                If blnImportLog Then
                    Call WriteImportErrorsToLog(swOutputFile, colValidationErrors, "Damage Element", errorCount)
                End If

            Else
                ' When the database connection fails, the CSV is never opened and the function
                ' returns -1.
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                errorCount = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    Call swOutputFile.WriteLine()
                    Call swOutputFile.WriteLine("DAMAGE ELEMENT IMPORT FAILED")
                    Call swOutputFile.WriteLine("Could not connect to database.")
                End If
            End If

        Catch ex As Exception
            ' Any other exception, including one raised by Update after the loop, is logged here
            ' and makes the function return -1.
            If dbTransaction IsNot Nothing Then
                dbTransaction.Rollback()
                dbTransaction = Nothing
            End If
            Call WriteUnhandledError("ImportDamageElementsFromCSV", "modImportTemplates", ex, "")
            errorCount = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                Call swOutputFile.WriteLine()
                Call swOutputFile.WriteLine("DAMAGE ELEMENT IMPORT FAILED")
                Call swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            Call disconnectFromData(dbSQLConnection)
            Call disconnectFromData(dbCSVConnection)

            dbSQLConnection = Nothing
            dbSQLCommand = Nothing
            cdbSQLRow = Nothing
            cdbSQLTable = Nothing
            dbCommandBldr = Nothing
            cdbSQLDataAdapter = Nothing
            dbCSVConnection = Nothing
            dbReader = Nothing
            dbCSVCommand = Nothing

            ' Assigning the function name here makes errorCount the return value on every path,
            ' including Exit Function and the outer Catch.
            ImportDamageElementsFromCSV = errorCount
        End Try

    End Function

#End Region

End Module
