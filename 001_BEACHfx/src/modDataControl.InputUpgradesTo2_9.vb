' Upgrades an existing Jet input database (.mdb) in place to newer schema versions. It adds
' columns and tables, sets default values, deletes obsolete fields and tables, and rewrites stored
' queries. Each upgrade function builds one connection string from the database path and shares it
' between two objects: an ADOX catalog, which inspects and alters the schema, and an
' OleDbConnection, which runs SQL. A successful 2.4-to-2.5 step calls the 2.5-to-2.6 step, which
' in turn calls the 2.6-to-2.7 step, so one call walks that whole chain and returns the result of
' the last step reached; the 2.8-to-2.9 step stands alone and takes a plain path. Every function
' closes its connection and detaches the catalog in a Finally block, logs exceptions raised in its
' Try block, and reports success as a Boolean.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Partial Module modDataControl

    'update from sbeach v2.4 to v2.5 -- relevant version updates will be in the type with the latest
    'version at beginning of project
    Private Function UpgradeInputDatabaseFromVersion2_4_to_2_5(ByVal objProject As UpdateProjects) As Boolean
        ' Runs the 2.4-to-2.5 upgrade, which adds two tblReach columns and the
        ' tblNourishmentBlackoutWindows table. It returns False if this step fails; otherwise its
        ' result is whatever the chained 2.5-to-2.6 step returns.
        Dim success As Boolean = False
        Dim query As String = ""
        Dim Upgrade2_5 As Boolean = False
        Dim cat As ADOX.Catalog = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim cn As OleDbConnection = Nothing
        Dim mstrConnection As String = ""
        Try

            cat = New ADOX.Catalog
            tbl = New ADOX.Table
            cmd = New OleDbCommand
            cn = New OleDbConnection

            success = False
            ' The same string is given to both the catalog and the connection, so schema
            ' inspection and SQL commands act on the one file named by objProject.Input_Path.
            mstrConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path

            cat.ActiveConnection = mstrConnection
            cn.ConnectionString = mstrConnection
            cn.Open()

            cmd.Connection = cn

            ' Column types are passed as Jet SQL type keywords such as LONG and DOUBLE; the same
            ' helper, with the open connection and catalog, is used for every column addition in
            ' this module.
            AddColumnToTable(cn, cat, "tblReach", "EconomicReachNumber", "LONG", 0, "")
            AddColumnToTable(cn, cat, "tblReach", "ControlLineOffset", "DOUBLE", 0, "")

            'add tblNourishmentBlackoutWindows This is a new table in the inputdb v2.5.mdb
            Dim tableExists As Boolean = False
            ' Scans the catalog's tables by name so that the CREATE TABLE runs only when the table
            ' is absent; running this step again on a file that already has the table skips
            ' creation instead of failing on a duplicate name.
            For Each tmpTbl As ADOX.Table In cat.Tables
                If tmpTbl.Name = "tblNourishmentBlackoutWindows" Then
                    tableExists = True
                    Exit For
                End If
            Next

            If Not tableExists Then
                ' In Jet DDL, AUTOINCREMENT gives a counter column and the named constraint makes
                ' it the primary key. The start and end of each window are stored as separate
                ' integer month and day values, and the description is limited to 100 characters.
                query = "CREATE TABLE tblNourishmentBlackoutWindows (NourishmentBlackoutWindowID AUTOINCREMENT, " &
                                "[BlackoutWindowStartMonth] INTEGER, " &
                                "[BlackoutWindowStartDay] INTEGER," & "[BlackoutWindowEndMonth] INTEGER, " &
                                "[BlackoutWindowEndDay] INTEGER, " &
                                "[BlackoutWindowDescription] TEXT(100), " &
                                "CONSTRAINT RPR_PK PRIMARY KEY(NourishmentBlackoutWindowID))"

                cmd.CommandText = query
                cmd.Connection = cn
                ' The table is created with SQL on the open connection; the catalog is used only
                ' to check whether it already exists.
                cmd.ExecuteNonQuery()
            End If

            ' This flag is set only after every statement above has completed, and the Finally
            ' block reads it to decide whether to continue the chain.
            Upgrade2_5 = True

        Catch ex As Exception
            'Handle an error if it exists
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_4_to_2_5", "modDataControl", ex, "")
            ' Exit Function does not skip the Finally block, which still runs the cleanup and
            ' assigns the return value from this False flag.
            Upgrade2_5 = False
            success = False
            Exit Function

        Finally
            'Cleanup data access
            disconnectFromData(cn)
            ' The connection is disposed and the catalog's ActiveConnection cleared, so this step
            ' holds no handle to the file when the next step opens its own.
            cn.Dispose()
            cat.ActiveConnection = Nothing

            If Upgrade2_5 = True Then
                ' The chained call runs inside Finally after this step's connection has been
                ' released, so the 2.5-to-2.6 step reopens the file on its own and its result
                ' becomes this function's result.
                UpgradeInputDatabaseFromVersion2_4_to_2_5 = UpgradeInputDatabaseFromVersion2_5_to_2_6(objProject)
            Else
                UpgradeInputDatabaseFromVersion2_4_to_2_5 = Upgrade2_5
            End If

        End Try

    End Function

    ''' <summary>
    ''' Runs the 2.5-to-2.6 upgrade, which adds three grouped-function tables and four columns, then
    ''' chains to the 2.6-to-2.7 step when every statement succeeds.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion2_5_to_2_6(ByVal objProject As UpdateProjects) As Boolean
        'reqquire changes to new Inputdb60 in 2.6 will be updated here
        Dim success As Boolean = False
        Dim query As String = ""
        Dim Upgrade26 As Boolean = False
        Dim cat As ADOX.Catalog = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim cn As OleDbConnection = Nothing
        Dim mstrConnection As String = ""
        Try

            cat = New ADOX.Catalog
            tbl = New ADOX.Table
            cmd = New OleDbCommand
            cn = New OleDbConnection

            success = False
            mstrConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path

            cat.ActiveConnection = mstrConnection
            cn.ConnectionString = mstrConnection
            cn.Open()

            cmd.Connection = cn

            'add tblFunctionDescriptionGroup  
            Dim tableExists As Boolean = False
            ' The existence check is repeated for each of the three tables, so each CREATE TABLE
            ' is skipped independently; a file that already has one of them still gets the other
            ' two.
            For Each tmpTbl As ADOX.Table In cat.Tables
                If tmpTbl.Name = "tblFunctionDescriptionGroup" Then
                    tableExists = True
                    Exit For
                End If
            Next

            If Not tableExists Then
                ' Rows here are keyed by FunctionDescriptionGroupID, and the two tables created
                ' below carry their own FunctionDescriptionGroupID columns that refer to that key,
                ' although no foreign-key constraint is declared.
                query = "CREATE TABLE tblFunctionDescriptionGroup (FunctionDescriptionGroupID AUTOINCREMENT, " &
                                "[FunctionTypeID] LONG, " &
                                "[FunctionDescriptionGroupName] TEXT(150)," &
                                "[FunctionDescriptionGroupDescription] TEXT(150), " &
                                "CONSTRAINT FDG_PK PRIMARY KEY(FunctionDescriptionGroupID))"

                cmd.CommandText = query
                cmd.Connection = cn
                cmd.ExecuteNonQuery()
            End If

            'add tblFunctionGrouped  
            tableExists = False
            For Each tmpTbl As ADOX.Table In cat.Tables
                If tmpTbl.Name = "tblFunctionGrouped" Then
                    tableExists = True
                    Exit For
                End If
            Next

            If Not tableExists Then
                ' Each row stores one X value with minimum, most likely and maximum Y values, all
                ' DOUBLE, under a FunctionDescriptionGroupID.
                query = "CREATE TABLE tblFunctionGrouped (FunctionGroupID AUTOINCREMENT, " &
                                "[FunctionDescriptionGroupID] LONG, " &
                                "[X] DOUBLE," &
                                "[YMin] DOUBLE, " &
                                "[YMostLikely] DOUBLE, " &
                                "[YMax] DOUBLE, " &
                                "CONSTRAINT FG_PK PRIMARY KEY(FunctionGroupID))"

                cmd.CommandText = query
                cmd.Connection = cn
                cmd.ExecuteNonQuery()
            End If

            'add tblDamageFunctionLookupGrouped  
            tableExists = False
            For Each tmpTbl As ADOX.Table In cat.Tables
                If tmpTbl.Name = "tblDamageFunctionLookupGrouped" Then
                    tableExists = True
                    Exit For
                End If
            Next

            If Not tableExists Then
                ' The key column is named ID and is bracketed both in the column list and in the
                ' constraint. Each row ties a combination of damage, element, component,
                ' foundation, construction and armor type IDs to a function group and a storm
                ' damage parameter.
                query = "CREATE TABLE tblDamageFunctionLookupGrouped ([ID] AUTOINCREMENT, " &
                                "[DamageTypeID] LONG, " &
                                "[DamageElementTypeID] LONG," &
                          "[DamageComponentCodeID] LONG, " &
                                "[FoundationTypeID] LONG, " &
                                "[ConstructionTypeID] LONG," &
                                "[ArmorTypeID] LONG, " &
                                "[FunctionDescriptionGroupID] LONG, " &
                                "[StormDamageParameter] LONG, " &
                                "CONSTRAINT DFLG_PK PRIMARY KEY([ID]))"

                cmd.CommandText = query
                cmd.Connection = cn
                cmd.ExecuteNonQuery()
            End If

            ' These column additions run only after the three table checks and creates above have
            ' finished without error.
            AddColumnToTable(cn, cat, "tblFunctionDescription", "FDGroupedID", "LONG", 0, "")
            AddColumnToTable(cn, cat, "tblFunctionDescription", "MMML", "LONG", 0, "")
            AddColumnToTable(cn, cat, "tblReachEmergencyNourishmentAlternative", "ReachEmergencyMobilizationTime", "DOUBLE", 0, "")
            ' YESNO is the Jet Boolean field type.
            AddColumnToTable(cn, cat, "tblStormSeason", "StormSeasonProbabilityActive", "YESNO", 0, "")

            ' This flag is reached only when every create and column addition in this step
            ' completed, and it gates the chained call in Finally.
            Upgrade26 = True

        Catch ex As Exception
            'Handle an error if it exists
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_5_to_2_6", "modDataControl", ex, "")
            Upgrade26 = False
            success = False
            Exit Function

        Finally
            'Cleanup data access
            disconnectFromData(cn)
            cn.Dispose()
            cat.ActiveConnection = Nothing

            If Upgrade26 = True Then
                UpgradeInputDatabaseFromVersion2_5_to_2_6 = UpgradeInputDatabaseFromVersion2_6_to_2_7(objProject)
            Else
                UpgradeInputDatabaseFromVersion2_5_to_2_6 = Upgrade26
            End If

        End Try

    End Function

    ''' <summary>
    ''' Runs the 2.6-to-2.7 upgrade, which adds ten armoring columns to tblLotInventory and sets
    ''' them to zero. Unlike the two earlier steps it does not chain onward and returns only its own
    ''' result.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion2_6_to_2_7(ByVal objProject As UpdateProjects) As Boolean
        'inputdb60 2_7 upgrades

        Dim success As Boolean = False
        Dim query As String = ""
        Dim Upgrade27 As Boolean = False
        Dim cat As ADOX.Catalog = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim cn As OleDbConnection = Nothing
        Dim mstrConnection As String = ""
        Try

            cat = New ADOX.Catalog
            tbl = New ADOX.Table
            cmd = New OleDbCommand
            cn = New OleDbConnection

            success = False
            mstrConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path

            cat.ActiveConnection = mstrConnection
            cn.ConnectionString = mstrConnection
            cn.Open()

            cmd.Connection = cn

            ' ArmoringStatus is added here as SINGLE; the 2.8-to-2.9 step later changes its type
            ' to SHORT.
            AddColumnToTable(cn, cat, "tblLotInventory", "ArmoringStatus", "SINGLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "DistanceTriggerForArmorConstruction", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "ErosionArmorFailureThreshold", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "FloodingArmorFailureThreshold", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "WaveDamageArmorFailureThreshold", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "ArmorConstructedLength", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "ArmorConstructionMobilizationCost", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "ArmorConstructionCostPerFoot", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "ArmorConstructionMobilizationTime", "DOUBLE", 0, "")
            AddColumnToTable(cn, cat, "tblLotInventory", "ArmorConstructionTimePerFoot", "DOUBLE", 0, "")

            'default these to zero for now
            query = "UPDATE tblLotInventory SET tblLotInventory.ArmoringStatus = 0," &
                " tblLotInventory.DistanceTriggerForArmorConstruction = 0," &
                " tblLotInventory.ErosionArmorFailureThreshold = 0," &
                " tblLotInventory.FloodingArmorFailureThreshold = 0," &
                " tblLotInventory.WaveDamageArmorFailureThreshold = 0," &
            " tblLotInventory.ArmorConstructedLength = 0," &
            " tblLotInventory.ArmorConstructionMobilizationCost = 0," &
            " tblLotInventory.ArmorConstructionCostPerFoot = 0," &
            " tblLotInventory.ArmorConstructionMobilizationTime = 0," &
            " tblLotInventory.ArmorConstructionTimePerFoot = 0;"

            cmd.CommandText = query
            cmd.Connection = cn
            cmd.ExecuteNonQuery()


            ' This flag is True only when the column additions and the UPDATE all completed, and
            ' Finally returns it unchanged.
            Upgrade27 = True

        Catch ex As Exception
            'Handle an error if it exists
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_6_to_2_7", "modDataControl", ex, "")
            Upgrade27 = False
            success = False
            Exit Function

        Finally
            'Cleanup data access
            disconnectFromData(cn)
            cn.Dispose()
            cat.ActiveConnection = Nothing

            UpgradeInputDatabaseFromVersion2_6_to_2_7 = Upgrade27

        End Try

    End Function

    'version 2.8 test db (inputdb60_2_8.mdb) four tables added (tblDamageControl,tblDamageFunctionLookup,tblDamageSceanrios) renamed 
    'tblDamageFunctionLookup->tblDamageFunctionLookupGrouped) 

    Private Function UpgradeInputDatabaseFromVersion2_8_to_2_9(ByVal strInputDBPath As String) As Boolean

        ' Runs the 2.8-to-2.9 upgrade on the file at strInputDBPath. It fills a new external ID
        ' column, populates optional tables, removes obsolete columns and tables, renames a
        ' column, changes a column type and redefines five stored queries. It returns True only if
        ' every stage completes.
        Dim blnRetVal As Boolean = False
        Dim strSQLInsert As String = ""
        Dim cat As ADOX.Catalog = Nothing
        Dim strConnect As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objDataTable As DataTable = Nothing
        Dim objCB As OleDbCommandBuilder = Nothing
        Dim objAdapter As OleDbDataAdapter = Nothing

        Try

            cat = New ADOX.Catalog
            objConnection = New OleDbConnection
            blnRetVal = False

            strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strInputDBPath

            cat.ActiveConnection = strConnect
            objConnection.ConnectionString = strConnect
            objConnection.Open()

            ' If the connection did not reach the Open state, a message box is shown and Exit
            ' Function leaves with blnRetVal still False; Finally still runs the cleanup and
            ' returns that False.
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                Exit Function
            End If


            'tblDamageElementInventory - add Field DamageElementExternalID
            'ADD THE NEW COLUMNS DamageElementExternalID should be unique and not null
            AddColumnToTable(objConnection, cat, "tblDamageElementInventory", "DamageElementExternalID", "STRING", 50, "")

            'initial pass at populating DamageElementExternalID with unique integers grouped by LotID
            objAdapter = New OleDbDataAdapter
            ' Only rows whose new DamageElementExternalID is still Null are loaded, so a rerun
            ' does not renumber rows that already have an ID. The ORDER BY on LotID and then
            ' DEDescription fixes the numbering order, so elements of the same lot receive
            ' consecutive numbers.
            strSQLInsert = "SELECT * FROM tblDamageElementInventory WHERE DamageElementExternalID IS NULL ORDER BY LotID, DEDescription;"

            objAdapter = New OleDbDataAdapter(strSQLInsert, objConnection)
            objDataTable = New DataTable("tblDamageElementInventory")
            objAdapter.Fill(objDataTable)
            ' The command builder derives the insert, update and delete commands from the SELECT.
            ' SELECT * brings in every column, including any key the builder needs to identify
            ' rows. Bracket quoting lets the generated SQL handle column names that are reserved
            ' words, such as Group in this table.
            objCB = New OleDbCommandBuilder(objAdapter)
            objCB.QuotePrefix = "["
            objCB.QuoteSuffix = "]"
            objAdapter.InsertCommand = objCB.GetInsertCommand
            objAdapter.DeleteCommand = objCB.GetDeleteCommand
            objAdapter.UpdateCommand = objCB.GetUpdateCommand

            ' When every row already has an ID, FindMaxNumberForNewRow is not called and nothing
            ' is written back.
            If objDataTable.Rows.Count > 0 Then
                ' Loop through the rows of the table.
                Dim objRow As DataRow
                Dim varPKMaxNumber As Integer = 0
                varPKMaxNumber = FindMaxNumberForNewRow("tblDamageElementInventory", "DamageElementExternalID", "DamageElementID", -1, strInputDBPath)

                ' Numbers are assigned consecutively from the value FindMaxNumberForNewRow returns
                ' and stored as text, because the column is STRING(50). For example, if it returns
                ' 12 and three rows are loaded, they receive "12", "13" and "14" in LotID,
                ' DEDescription order. The adapter's Update then writes these modified rows back
                ' through the generated UpdateCommand.
                For Each objRow In objDataTable.Rows
                    objRow("DamageElementExternalID") = varPKMaxNumber.ToString
                    varPKMaxNumber = varPKMaxNumber + 1
                Next

                'Update DB Table
                objAdapter.Update(objDataTable)

            End If

            'populate tblOutputControl if it exists in the database already
            If CatalogHasTable(cat, "tblOutputControl") Then
                ' Both populate calls are guarded by CatalogHasTable because either table may be
                ' absent from the file. Both run before the tblScenario output-level columns are
                ' deleted further down.
                PopulateOutputControlTable(objConnection)
            End If

            'populate tblConfigurationSettings if it exists in the database already
            If CatalogHasTable(cat, "tblConfigurationSettings") Then
                PopulateConfigurationSettingsTable(objConnection)
            End If

            'progress bar
            IncrementProgressBar(10)

            'tblDamageElementInventory - Delete Field AppraisalDate
            'tblDamageElementInventory - Delete Field DistanceFromReferenceLine
            'tblDamageElementInventory - Delete Field DEGroundElevation
            'tblDamageElementInventory - Delete Field DEGroundElevationReferenceNorthing
            'tblDamageElementInventory - Delete Field DEGroundElevationReferenceEasting
            'tblDamageElementInventory - Delete Field ConditionIndicator
            'tblDamageElementInventory - Delete Field RepresentativePointLocationTypeID
            'tblDamageElementInventory - Delete Field AzimuthAngle

            DeleteColumnFromTable(cat, "tblDamageElementInventory", "AppraisalDate")
            ' Each DeleteColumnFromTable call works through the ADOX catalog rather than through
            ' SQL on the connection.
            DeleteColumnFromTable(cat, "tblDamageElementInventory", "DistanceFromReferenceLine")
            DeleteColumnFromTable(cat, "tblDamageElementInventory", "DEGroundElevation")
            DeleteColumnFromTable(cat, "tblDamageElementInventory", "DEGroundElevationReferenceNorthing")
            DeleteColumnFromTable(cat, "tblDamageElementInventory", "DEGroundElevationReferenceEasting")
            DeleteColumnFromTable(cat, "tblDamageElementInventory", "ConditionIndicator")
            DeleteColumnFromTable(cat, "tblDamageElementInventory", "RepresentativePointLocationTypeID")
            DeleteColumnFromTable(cat, "tblDamageElementInventory", "AzimuthAngle")

            'tblCombinedDamageFunction - delete table
            DeleteTable(cat, "tblCombinedDamageFunction")

            'tblConstructionType - rename columns
            RenameColumn(cat, "tblConstructionType", "ContstructionTypeDescription", "ConstructionTypeDescription")

            'tblLotInventory - delete field tblLotInventory.LandValueDate
            'tblLotInventory - delete field tblLotInventory.MaximumElevation
            'tblLotInventory - delete field tblLotInventory.MinimumElevation
            'tblLotInventory - delete field tblLotInventory.AttackAngleRatio
            'tblLotInventory - change datatype of field tblLotInventory.ArmoringStatus
            DeleteColumnFromTable(cat, "tblLotInventory", "LandValueDate")
            DeleteColumnFromTable(cat, "tblLotInventory", "MaximumElevation")
            DeleteColumnFromTable(cat, "tblLotInventory", "MinimumElevation")
            DeleteColumnFromTable(cat, "tblLotInventory", "AttackAngleRatio")
            ' ChangeColumnType receives the connection rather than the catalog. It converts
            ' ArmoringStatus, created as SINGLE by the 2.6-to-2.7 step, to SHORT.
            ChangeColumnType(objConnection, "tblLotInventory", "ArmoringStatus", "SHORT", 0)

            'tblReach - remove DuneWidthRecoveryFactor
            'tblReach - remove DuneHeightRecoveryFactor
            DeleteColumnFromTable(cat, "tblReach", "DuneWidthRecoveryFactor")
            DeleteColumnFromTable(cat, "tblReach", "DuneHeightRecoveryFactor")

            'tblProfile - remove MaximumDepth
            'tblProfile - remove HardBottomFlag
            DeleteColumnFromTable(cat, "tblProfile", "MaximumDepth")
            DeleteColumnFromTable(cat, "tblProfile", "HardBottomFlag")

            'Remove out tblScenario a few fields to move to Output Control Table
            DeleteColumnFromTable(cat, "tblScenario", "EventOutputLevel")
            ' These output-level columns are dropped from tblScenario only after the output
            ' control table has been populated above.
            DeleteColumnFromTable(cat, "tblScenario", "DebugOutputLevel")
            DeleteColumnFromTable(cat, "tblScenario", "StormOutputLevel")
            DeleteColumnFromTable(cat, "tblScenario", "NourishmentOutputLevel")
            DeleteColumnFromTable(cat, "tblScenario", "StormResponseOutputLevel")
            DeleteColumnFromTable(cat, "tblScenario", "DamageOutputLevel")

            'delete old tables that are no longer needed
            DeleteTable(cat, "tblProject")
            ' Both tables are dropped through the catalog, and any data still in them goes with
            ' them.
            DeleteTable(cat, "tblAtlanticBeachStructures")

            'progress bar
            IncrementProgressBar(2)

            'recreated queries
            'qry_ADO_DamageElement - adds fields ReachNumber, DEDescription, DamageElementTypeCode, FoundationTypeCode, ConstructionTypeCode, ArmorTypeCode, ArmorTypeNumber, RepresentativePointNorthing, RepresentativePointEasting
            'tblDamageElementInventory.DamageElementExternalID
            strSQLInsert = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotInventory.LotID, " &
                "tblDamageElementType.DamageElementTypeCode, tblDamageElementType.DamageElementTypeNumber, " &
                "tblDamageElementInventory.DamageElementID, " &
                "tblFoundationType.FoundationTypeCode, tblFoundationType.FoundationTypeNumber, " &
                "tblConstructionType.ConstructionTypeCode, tblConstructionType.ConstructionTypeNumber, " &
                "tblArmorType.ArmorTypeCode, tblArmorType.ArmorTypeNumber, " &
                "tblDamageElementInventory.DEDescription, tblDamageElementInventory.Group, " &
                "tblDamageElementInventory.StructureValueP1, tblDamageElementInventory.StructureValueP2, tblDamageElementInventory.StructureValueP3, " &
                "tblDamageElementInventory.ContentsValueP1, tblDamageElementInventory.ContentsValueP2, tblDamageElementInventory.ContentsValueP3, " &
                "tblDamageElementInventory.DepreciationFactor, " &
                "tblDamageElementInventory.DEWidth, tblDamageElementInventory.DELength, " &
                "tblDamageElementInventory.DEFirstFloorElevationP1, tblDamageElementInventory.DEFirstFloorElevationP2, tblDamageElementInventory.DEFirstFloorElevationP3, " &
                "tblDamageElementInventory.DENumberOfFloors, " &
                "tblDamageElementInventory.TimeToRebuildP1, tblDamageElementInventory.TimeToRebuildP2, tblDamageElementInventory.TimeToRebuildP3, " &
                "tblDamageElementInventory.NumberOfTimesRebuildingAllowed, " &
                "tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, " &
                "tblDamageElementInventory.RepresentativePointNorthing, tblDamageElementInventory.RepresentativePointEasting, " &
                "tblDamageElementInventory.DamageElementExternalID " &
                "FROM tblReach INNER JOIN (tblLotInventory INNER JOIN " &
                "((((tblDamageElementInventory LEFT JOIN tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = tblDamageElementType.DamageElementTypeID) " &
                "LEFT JOIN tblConstructionType ON tblDamageElementInventory.ConstructionTypeID = tblConstructionType.ConstructionTypeID) " &
                "LEFT JOIN tblArmorType ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) " &
                "INNER JOIN tblFoundationType ON tblDamageElementInventory.FoundationTypeID = tblFoundationType.FoundationTypeID) " &
                "ON tblLotInventory.LotID = tblDamageElementInventory.LotID) " &
                "ON tblReach.ReachID = tblLotInventory.ReachID " &
                "WHERE(((tblLotInventory.LotActive) = True) " &
                "AND ((tblReach.ReachActive) = True) " &
                "AND ((tblDamageElementInventory.DamageElementActive) = True)) " &
                "ORDER BY tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementInventory.DamageElementID;"
            ' The LEFT JOINs keep damage elements whose type, construction or armor ID has no
            ' match, giving Null codes for those elements. The INNER JOIN on tblFoundationType
            ' drops elements that have no matching foundation. Only elements whose lot, reach and
            ' own record are all active are returned, ordered by reach number, lot ID and element
            ' ID.
            AlterProcedure(cat, "qry_ADO_DamageElement", strSQLInsert)

            'qry_ADO_LotsInReach - add fields ReachNumber, LotTypeNumber, LotTypeCode, LotExternalID, LotDescription
            strSQLInsert = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, tblLotType.LotTypeCode, " &
                "tblLotInventory.LotID, tblLotInventory.LotTypeID, tblLotInventory.LotExternalID, tblLotInventory.LotDescription, " &
                       "tblLotInventory.LotOverlayIndicator, " &
                       "tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, tblLotInventory.LotArea, tblLotInventory.LandValueP1, " &
                       "tblLotInventory.LandValueP2, tblLotInventory.LandValueP3, tblLotInventory.LotSurfaceType, tblLotInventory.P1Northing, tblLotInventory.P1Easting, " &
                       "tblLotInventory.P2Northing, tblLotInventory.P2Easting, tblLotInventory.P3Northing, tblLotInventory.P3Easting, tblLotInventory.P4Northing, " &
                "tblLotInventory.P4Easting, tblLotInventory.ArmoringStatus, tblLotInventory.DistanceTriggerForArmorConstruction, " &
                "tblLotInventory.ErosionArmorFailureThreshold, tblLotInventory.FloodingArmorFailureThreshold, tblLotInventory.WaveDamageArmorFailureThreshold, " &
                "tblLotInventory.ArmorConstructedLength, tblLotInventory.ArmorConstructionMobilizationCost, tblLotInventory.ArmorConstructionCostPerFoot, " &
                "tblLotInventory.ArmorConstructionMobilizationTime, tblLotInventory.ArmorConstructionTimePerFoot " &
                "FROM tblReach INNER JOIN (tblLotType INNER JOIN tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID) ON tblReach.ReachID = tblLotInventory.ReachID " &
                "WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True));"

            ' The inner joins leave out any lot whose LotTypeID or ReachID has no match, and only
            ' active lots in active reaches are returned. The armoring columns selected here are
            ' the ones added by the 2.6-to-2.7 step.
            AlterProcedure(cat, "qry_ADO_LotsInReach", strSQLInsert)

            'qry_ADO_Profile - add field tblProfile.SubmergedProfileParameter
            strSQLInsert = "SELECT tblProfile.ProfileID, tblProfile.ProfileNumber, tblProfile.ProfileDescription, tblProfile.DefaultDuneHeight," &
            " tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, tblProfile.DuneSlope, " &
                "tblProfile.ForeSlope, tblProfile.UplandElevation, tblProfile.DepthOfClosure, tblProfile.DetailedSubmergedProfileFlag, " &
                "tblProfile.SubmergedProfileParameter, tblProfile.ProfileActive" &
            " FROM tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID" &
            " = qry_ADO_DistinctProfileUsed.ProfileID WHERE(((tblProfile.ProfileActive) = True)) ORDER BY tblProfile.ProfileID;"
            ' This query reads the stored query qry_ADO_DistinctProfileUsed and returns only
            ' active profiles listed there. SubmergedProfileParameter must exist in tblProfile for
            ' the query to run.
            AlterProcedure(cat, "qry_ADO_Profile", strSQLInsert)

            'qry_ADO_Reach - add fields FloodingThreshold, tblReach.EconomicReachNumber, tblReach.ControlLineOffset
            strSQLInsert = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, tblReach.ProfileID, tblReach.Length, " &
                "tblReach.HistoricErosionRate, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, tblReach.ReachEndPointEasting, " &
                "tblReach.ReachEndPointNorthing, tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, " &
                "tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, tblReach.ReachSBeachLandwardBoundaryEasting, " &
                "tblReach.ReachSBeachLandwardBoundaryNorthing, tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, " &
                "tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, tblReach.FloodingThreshold, " &
                "tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, " &
            "tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, qry_ADO_ReachNourishment.UnitPlacementCost, " &
            "qry_ADO_ReachNourishment.BorrowToPlacementRatio, qry_ADO_ReachNourishment.ProductionRate, qry_ADO_ReachNourishment.ProcessingOrder, " &
            "qry_ADO_ReachNourishment.TemplateDuneHeight, qry_ADO_ReachNourishment.TemplateDuneWidth, qry_ADO_ReachNourishment.TemplateBermWidth, " &
            "qry_ADO_ReachNourishment.BermWidthPlannedNourishmentTrigger, qry_ADO_ReachNourishment.DuneWidthPlannedNourishmentTrigger, " &
            "qry_ADO_ReachNourishment.DuneHeightPlannedNourishmentTrigger, tblReach.UplandWidth, tblReach.LandLossContourElevation, " &
            "tblReach.LandLossCost, tblReach.EmergencyNourishmentFlag, tblReach.FloodingThreshold, tblReach.EconomicReachNumber, tblReach.ControlLineOffset " &
            "FROM (tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = qry_ADO_DistinctProfileUsed.ProfileID) INNER JOIN " &
            "(tblReach LEFT JOIN qry_ADO_ReachNourishment ON tblReach.ReachID = qry_ADO_ReachNourishment.ReachID) ON " &
                "tblProfile.ProfileID = tblReach.ProfileID WHERE(((tblReach.ReachActive) = True) And ((tblProfile.ProfileActive) = True)) ORDER BY tblReach.ReachNumber;"
            ' The LEFT JOIN to qry_ADO_ReachNourishment keeps reaches that have no nourishment
            ' row, with Null nourishment fields. Each reach's profile must be active and listed in
            ' qry_ADO_DistinctProfileUsed. EconomicReachNumber and ControlLineOffset are the
            ' columns added by the 2.4-to-2.5 step.
            AlterProcedure(cat, "qry_ADO_Reach", strSQLInsert)

            'qry_ADO_Reach_hold
            strSQLInsert = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, tblReach.ProfileID, tblReach.Length, " &
                       "tblReach.HistoricErosionRate, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, tblReach.ReachEndPointEasting, " &
                       "tblReach.ReachEndPointNorthing, tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, " &
                       "tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, tblReach.ReachSBeachLandwardBoundaryEasting, " &
                       "tblReach.ReachSBeachLandwardBoundaryNorthing, tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, " &
                       "tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, " &
                       "tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight " &
                       "FROM (tblProfile INNER JOIN tblReach ON tblProfile.ProfileID = tblReach.ProfileID) INNER JOIN qry_ADO_DistinctProfileUsed ON " &
                       "tblProfile.ProfileID = qry_ADO_DistinctProfileUsed.ProfileID ORDER BY tblReach.ReachNumber;"

            ' Unlike qry_ADO_Reach, this query has no active-flag filter and no nourishment join,
            ' so it returns every reach whose profile appears in qry_ADO_DistinctProfileUsed.
            AlterProcedure(cat, "qry_ADO_Reach_hold", strSQLInsert)

            'qryLookupConstructionType - add field ConstructionTypeCode
            strSQLInsert = "SELECT tblConstructionType.ConstructionTypeID, tblConstructionType.ConstructionTypeCode, tblConstructionType.ConstructionTypeDescription " &
            "FROM(tblConstructionType" &
            ") ORDER BY tblConstructionType.ConstructionTypeCode;"
            ' This query selects ConstructionTypeDescription, the column name produced by the
            ' RenameColumn call earlier in this function, and sorts by ConstructionTypeCode.
            AlterProcedure(cat, "qryLookupConstructionType", strSQLInsert)

            'progress bar
            IncrementProgressBar(10)

            ' This flag is set only after every stage, including each query redefinition, has
            ' completed; the Finally block returns it.
            blnRetVal = True

        Catch ex As Exception
            'Handle an error if it exists
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_8_to_2_9", "modDataControl", ex, strSQLInsert)
            ' The error log receives strSQLInsert, which holds whichever SQL text was assigned
            ' last. A failure during a query redefinition is therefore logged with that query's
            ' text, and one before any assignment is logged with the initial empty value.
            blnRetVal = False
            Exit Function

        Finally
            'Cleanup data access
            disconnectFromData(objConnection)
            objConnection.Dispose()
            cat.ActiveConnection = Nothing
            objDataTable = Nothing

            'Return value
            UpgradeInputDatabaseFromVersion2_8_to_2_9 = blnRetVal

        End Try

    End Function

    ''' <summary>
    ''' Returns True at the first table in the catalog whose Name equals tableName. It returns False
    ''' if nothing matches or the catalog has no tables. This is the same name comparison the
    ''' earlier steps write out inline.
    ''' </summary>
    Private Function CatalogHasTable(ByVal cat As ADOX.Catalog, ByVal tableName As String) As Boolean
        For Each tmpTbl As ADOX.Table In cat.Tables
            If tmpTbl.Name = tableName Then
                Return True
            End If
        Next
        Return False
    End Function

End Module
