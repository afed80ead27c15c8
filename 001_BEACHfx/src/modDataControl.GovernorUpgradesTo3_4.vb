' Upgrades the Governor database one version at a time, from 3.0 through 3.4, then records the new
' version, and also checks whether a current project is set. Each upgrade function opens its own
' OleDb connection and an ADOX catalog on the module-level strDatabaseFilePath. Data fixes run as
' SQL text through an OleDbCommand, while table and query changes pass through the catalog to
' helpers such as AlterProcedure and DeleteTable. The upgrade functions return a Boolean, log
' failures through WriteUnhandledError, and close everything in Finally blocks.
' SetGovernorDatabaseVersionUpToDate inserts 3.4 as the latest version row in ztblVersion.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports ADOX
Partial Module modDataControl

    ''' <summary>
    ''' Moves the database from 3.0 to 3.1. It runs six SQL updates on the link and function type
    ''' tables, removes three tables through the catalog, and then redefines six stored queries. It
    ''' returns True only when every step finishes without an exception, because a throw jumps
    ''' straight to the Catch before blnSuccess is set.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion3_0_To_3_1() As Boolean
        '====================================================================
        '  Purpose:  Upgrade the Governor database from version 3.0 to 3.1
        '  Inputs:   None
        '  Outputs:  None
        '====================================================================

        Dim blnSuccess As Boolean = False

        ' Declared outside the Try so the Catch can log the last statement text assigned. Helper
        ' calls such as DeleteTable do not change it, so a failure inside one of them logs the SQL
        ' that was assigned before it.
        Dim strSQL As String = ""
        Dim cnADO As OleDbConnection = Nothing
        Dim strConnect As String = ""
        ' Gives DeleteTable, RenameProcedureColumn and AlterProcedure their access to the database
        ' schema, while plain SQL statements run through cmd.
        Dim cat As ADOX.Catalog = Nothing
        Dim cmd As OleDbCommand
        Dim cmdTemp As OleDbCommand

        Try
            cat = New ADOX.Catalog
            cnADO = New OleDbConnection
            cmd = New OleDbCommand
            cmdTemp = New OleDbCommand

            blnSuccess = False
            'Open connection to the database
            strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            cnADO.ConnectionString = strConnect
            cnADO.Open()
            ' The catalog is given the connection string rather than the open cnADO object, so it
            ' works through its own connection to the same file. That connection is only released
            ' when ActiveConnection is cleared in Finally.
            cat.ActiveConnection = cnADO.ConnectionString


            '-------------------------------------------------
            '1. Delete the "tblCombinedDamageFunction" table.
            strSQL = "DELETE * FROM ztblLink_InputTables WHERE ztblLink_InputTables.TableName = " & _
                     "'tblCombinedDamageFunction';"
            ' Removes only the rows that register tblCombinedDamageFunction in
            ' ztblLink_InputTables. If no row matches, zero rows are deleted and the step still
            ' succeeds, so a database already missing the entry passes through.
            cmd.CommandText = strSQL
            cmd.Connection = cnADO
            cmd.ExecuteNonQuery()

            '-------------------------------------------------
            '2. Delete the "tblProject" table.
            strSQL = "DELETE * FROM ztblLink_InputTables WHERE ztblLink_InputTables.TableName = " & _
                     "'tblProject';"
            ' Same pattern as the step above, this time for the tblProject entry in the input link
            ' table.
            cmd.CommandText = strSQL
            cmd.Connection = cnADO
            cmd.ExecuteNonQuery()

            '-------------------------------------------------
            '4. Update the "tblScenarios" link for the "ztblLink_OutputTables" table.
            strSQL = "UPDATE ztblLink_OutputTables SET OutputTable = " & _
                     "'tblScenarios' WHERE OutputTable = 'tblLegacyScenarios';"
            ' Renames the output link entry from tblLegacyScenarios to tblScenarios. If no row
            ' holds the old name, the UPDATE touches nothing and raises no error.
            cmd.CommandText = strSQL
            cmd.Connection = cnADO
            cmd.ExecuteNonQuery()

            '-------------------------------------------------
            '3. Delete the "tblStatisticsTypeHold" table.
            strSQL = "DELETE * FROM ztblLink_OutputTables WHERE ztblLink_OutputTables.OutputTable = " & _
                     "'tblStatisticsTypeHold';"
            ' Drops the tblStatisticsTypeHold entry from the output link table, using the same
            ' row-level delete as the input link steps.
            cmd.CommandText = strSQL
            cmd.Connection = cnADO
            cmd.ExecuteNonQuery()

            '-------------------------------------------------
            '2. Remove "% " from "Percent " from the beginning of the FunctionTypeDescription and YAxis 
            '   fields.
            strSQL = "UPDATE tblFunctionType SET FunctionTypeDescription = RIGHT(FunctionTypeDescription, " & _
                     "LEN(FunctionTypeDescription) - 2) WHERE LEFT(FunctionTypeDescription, 2) = '% ';"
            ' Strips the two-character "% " prefix. For example, "% Damage" is 8 characters, so
            ' LEN - 2 is 6 and RIGHT(...,6) gives "Damage". The WHERE skips values without the
            ' prefix, so running the step again changes nothing.
            cmd.CommandText = strSQL
            cmd.Connection = cnADO
            cmd.ExecuteNonQuery()

            '-------------------------------------------------
            '3. Change the order of the words "Percent" and the Y Axis Description for those that start
            '   with "Percent"
            strSQL = "UPDATE tblFunctionType SET YAxis = ('Fractional ' + RIGHT(YAxis, " & _
                     "LEN(YAxis) - 2)) WHERE LEFT(YAxis, 2) = '% ';"
            ' Replaces the "% " prefix of YAxis with "Fractional ". For example, "% Loss" has
            ' length 6, so RIGHT(...,4) is "Loss" and the result is "Fractional Loss". This
            ' touches a different column from the previous step, so the two updates do not depend
            ' on each other's order.
            cmd.CommandText = strSQL
            cmd.Connection = cnADO
            cmd.ExecuteNonQuery()

            '-------------------------------------------------
            'Delete Unneeded Tables
            DeleteTable(cat, "tblProjectsHold20060612")
            DeleteTable(cat, "tblProjectsHoldLosAngeles20060616")
            DeleteTable(cat, "tblStorm_ExportErrors")

            '-------------------------------------------------
            'Update Stored Procedures
            RenameProcedureColumn(cat, "qry_CHECK_TriangularDistributions", _
                                  "ContstructionTypeDescription", "ConstructionTypeDescription")
            ' Advances the progress bar once the data fixes and table removals are done, before
            ' the query redefinitions begin.
            IncrementProgressBar(5)

            '=======================================================
            'Command Text: qry_ADO_DamageElement 
            '-------------------------------------------------------
            strSQL = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotInventory.LotID, " & _
                     "tblDamageElementType.DamageElementTypeCode, tblDamageElementType.DamageElementTypeNumber, " & _
                     "tblDamageElementInventory.DamageElementID, tblFoundationType.FoundationTypeCode, " & _
                     "tblFoundationType.FoundationTypeNumber, tblConstructionType.ConstructionTypeCode, " & _
                     "tblConstructionType.ConstructionTypeNumber, tblArmorType.ArmorTypeCode, " & _
                     "tblArmorType.ArmorTypeNumber, tblDamageElementInventory.DEDescription, tblDamageElementInventory.Group, " & _
                     "tblDamageElementInventory.StructureValueP1, tblDamageElementInventory.StructureValueP2, " & _
                     "tblDamageElementInventory.StructureValueP3, tblDamageElementInventory.ContentsValueP1, " & _
                     "tblDamageElementInventory.ContentsValueP2, tblDamageElementInventory.ContentsValueP3, " & _
                     "tblDamageElementInventory.DepreciationFactor, tblDamageElementInventory.DEWidth, " & _
                     "tblDamageElementInventory.DELength, tblDamageElementInventory.DEFirstFloorElevationP1, " & _
                     "tblDamageElementInventory.DEFirstFloorElevationP2, tblDamageElementInventory.DEFirstFloorElevationP3, " & _
                     "tblDamageElementInventory.DENumberOfFloors, tblDamageElementInventory.TimeToRebuildP1, " & _
                     "tblDamageElementInventory.TimeToRebuildP2, tblDamageElementInventory.TimeToRebuildP3, " & _
                     "tblDamageElementInventory.NumberOfTimesRebuildingAllowed, " & _
                     "tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, " & _
                     "tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, " & _
                     "tblDamageElementInventory.RepresentativePointNorthing, tblDamageElementInventory.RepresentativePointEasting, " & _
                     "tblDamageElementInventory.DamageElementExternalID " & _
                     "FROM tblReach INNER JOIN (tblLotInventory INNER JOIN ((((tblDamageElementInventory LEFT JOIN " & _
                     "tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = " & _
                     "tblDamageElementType.DamageElementTypeID) LEFT JOIN tblConstructionType ON " & _
                     "tblDamageElementInventory.ConstructionTypeID = tblConstructionType.ConstructionTypeID) LEFT JOIN " & _
                     "tblArmorType ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) INNER JOIN " & _
                     "tblFoundationType ON tblDamageElementInventory.FoundationTypeID = tblFoundationType.FoundationTypeID) " & _
                     "ON tblLotInventory.LotID = tblDamageElementInventory.LotID) ON tblReach.ReachID = " & _
                     "tblLotInventory.ReachID WHERE(((tblLotInventory.LotActive) = True) AND " & _
                     "((tblReach.ReachActive) = True) AND ((tblDamageElementInventory.DamageElementActive) = True)) " & _
                     "ORDER BY tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementInventory.DamageElementID;"
            ' The LEFT JOINs keep damage elements that have no matching damage element type,
            ' construction type or armor type, and return nulls in those columns. The INNER JOIN
            ' on tblFoundationType drops elements without a matching foundation type. Only rows
            ' whose lot, reach and element are all active are kept, ordered by reach number, then
            ' lot, then element.
            AlterProcedure(cat, "qry_ADO_DamageElement", strSQL)

            '=======================================================
            'Command Text: qry_ADO_LotsInReach
            '-------------------------------------------------------
            strSQL = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, " & _
                     "tblLotType.LotTypeCode, tblLotInventory.LotID, tblLotInventory.LotTypeID, " & _
                     "tblLotInventory.LotExternalID, tblLotInventory.LotDescription, tblLotInventory.LotOverlayIndicator, " & _
                     "tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, " & _
                     "tblLotInventory.LotArea, tblLotInventory.LandValueP1, tblLotInventory.LandValueP2, " & _
                     "tblLotInventory.LandValueP3, tblLotInventory.LotSurfaceType, " & _
                     "tblLotInventory.P1Northing, tblLotInventory.P1Easting, tblLotInventory.P2Northing, " & _
                     "tblLotInventory.P2Easting, tblLotInventory.P3Northing, tblLotInventory.P3Easting, " & _
                     "tblLotInventory.P4Northing, tblLotInventory.P4Easting, tblLotInventory.ArmoringStatus, " & _
                     "tblLotInventory.DistanceTriggerForArmorConstruction, tblLotInventory.ErosionArmorFailureThreshold, " & _
                     "tblLotInventory.FloodingArmorFailureThreshold, tblLotInventory.WaveDamageArmorFailureThreshold, " & _
                     "tblLotInventory.ArmorConstructedLength, tblLotInventory.ArmorConstructionMobilizationCost, " & _
                     "tblLotInventory.ArmorConstructionCostPerFoot, tblLotInventory.ArmorConstructionMobilizationTime, " & _
                     "tblLotInventory.ArmorConstructionTimePerFoot FROM tblReach INNER JOIN (tblLotType INNER JOIN " & _
                     "tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID) ON tblReach.ReachID = " & _
                     "tblLotInventory.ReachID WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True));"
            ' Both joins are INNER, so a lot appears only when it matches both a lot type and a
            ' reach. Only active lots in active reaches are returned, and the text has no ORDER
            ' BY.
            AlterProcedure(cat, "qry_ADO_LotsInReach", strSQL)

            '=======================================================
            'Command Text: qry_ADO_Profile 
            '-------------------------------------------------------
            strSQL = "SELECT tblProfile.ProfileID, tblProfile.ProfileNumber, tblProfile.ProfileDescription, " & _
                     "tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, " & _
                     "tblProfile.DefaultBermHeight, tblProfile.DuneSlope, tblProfile.ForeSlope, tblProfile.UplandElevation, " & _
                     "tblProfile.DepthOfClosure, tblProfile.DetailedSubmergedProfileFlag, " & _
                     "tblProfile.SubmergedProfileParameter, tblProfile.ProfileActive " & _
                     "FROM tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = " & _
                     "qry_ADO_DistinctProfileUsed.ProfileID WHERE(((tblProfile.ProfileActive) = True)) " & _
                     "ORDER BY tblProfile.ProfileID;"
            ' Joining qry_ADO_DistinctProfileUsed limits the result to profiles that query
            ' returns, and then to active ones, ordered by ProfileID.
            AlterProcedure(cat, "qry_ADO_Profile", strSQL)

            '=======================================================
            'Command Text: qry_ADO_Reach 
            '-------------------------------------------------------
            strSQL = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, " & _
                     "tblReach.ProfileID, tblReach.Length, tblReach.HistoricErosionRate, " & _
                     "tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, " & _
                     "tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, " & _
                     "tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, " & _
                     "tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, " & _
                     "tblReach.ReachSBeachLandwardBoundaryEasting, tblReach.ReachSBeachLandwardBoundaryNorthing, " & _
                     "tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, " & _
                     "tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, tblReach.FloodingThreshold, " & _
                     "tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, " & _
                     "tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, " & _
                     "qry_ADO_ReachNourishment.UnitPlacementCost, qry_ADO_ReachNourishment.BorrowToPlacementRatio, " & _
                     "qry_ADO_ReachNourishment.ProductionRate, qry_ADO_ReachNourishment.ProcessingOrder, " & _
                     "qry_ADO_ReachNourishment.TemplateDuneHeight, qry_ADO_ReachNourishment.TemplateDuneWidth, " & _
                     "qry_ADO_ReachNourishment.TemplateBermWidth, qry_ADO_ReachNourishment.BermWidthPlannedNourishmentTrigger, " & _
                     "qry_ADO_ReachNourishment.DuneWidthPlannedNourishmentTrigger, qry_ADO_ReachNourishment.DuneHeightPlannedNourishmentTrigger, " & _
                     "tblReach.UplandWidth, tblReach.LandLossContourElevation, tblReach.LandLossCost, " & _
                     "tblReach.EmergencyNourishmentFlag, tblReach.FloodingThreshold, tblReach.EconomicReachNumber, " & _
                     "tblReach.ControlLineOffset " & _
                     "FROM (tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = " & _
                     "qry_ADO_DistinctProfileUsed.ProfileID) INNER JOIN (tblReach LEFT JOIN qry_ADO_ReachNourishment ON " & _
                     "tblReach.ReachID = qry_ADO_ReachNourishment.ReachID) ON tblProfile.ProfileID = tblReach.ProfileID " & _
                     "WHERE(((tblReach.ReachActive) = True) And ((tblProfile.ProfileActive) = True)) " & _
                     "ORDER BY tblReach.ReachNumber;"
            ' The LEFT JOIN on qry_ADO_ReachNourishment keeps reaches that have no nourishment row
            ' and leaves those columns null. The INNER JOIN through qry_ADO_DistinctProfileUsed
            ' plus the WHERE require an active reach whose profile is both used and active.
            AlterProcedure(cat, "qry_ADO_Reach", strSQL)

            '=======================================================
            'Command Text: qry_ADO_Reach_hold 
            '-------------------------------------------------------
            strSQL = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, " & _
                     "tblReach.ProfileID, tblReach.Length, tblReach.HistoricErosionRate, " & _
                     "tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, " & _
                     "tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, " & _
                     "tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, " & _
                     "tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, " & _
                     "tblReach.ReachSBeachLandwardBoundaryEasting, tblReach.ReachSBeachLandwardBoundaryNorthing, " & _
                     "tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, " & _
                     "tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, " & _
                     "tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, " & _
                     "tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight FROM (tblProfile INNER JOIN " & _
                     "tblReach ON tblProfile.ProfileID = tblReach.ProfileID) INNER JOIN " & _
                     "qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = " & _
                     "qry_ADO_DistinctProfileUsed.ProfileID ORDER BY tblReach.ReachNumber;"
            ' Unlike qry_ADO_Reach, this text has no active filters and no nourishment join.
            ' Inactive reaches and profiles are therefore included whenever the profile appears in
            ' qry_ADO_DistinctProfileUsed.
            AlterProcedure(cat, "qry_ADO_Reach_hold", strSQL)

            '=======================================================
            'Command Text: qryLookupConstructionType Query
            '-------------------------------------------------------
            strSQL = "SELECT tblConstructionType.ConstructionTypeID, tblConstructionType.ConstructionTypeCode, " & _
                     "tblConstructionType.ConstructionTypeDescription FROM(tblConstructionType) ORDER BY " & _
                     "tblConstructionType.ConstructionTypeCode;"
            ' Redefines the construction type lookup so it returns ID, code and description sorted
            ' by code.
            AlterProcedure(cat, "qryLookupConstructionType", strSQL)
            IncrementProgressBar(10)
            ' Set True only after the last step, so any exception above leaves the result False.
            blnSuccess = True
        Catch excep As Exception
            ' Logs the function name, module name, exception and the last SQL text assigned, then
            ' marks the upgrade as failed.
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion3_0_To_3_1", "modDataControl", excep, strSQL)
            blnSuccess = False
        Finally
            ' Runs on both success and failure. The return value is assigned in this block so it
            ' reflects any change the Catch made.
            disconnectFromData(cnADO)
            cnADO.Dispose()
            UpgradeGovernorDatabaseFromVersion3_0_To_3_1 = blnSuccess
            ' Clearing ActiveConnection releases the catalog's own connection, which disposing
            ' cnADO does not close.
            cat.ActiveConnection = Nothing
            cat = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Moves the database from 3.1 to 3.2 by redefining three stored queries. Each AlterProcedure
    ''' result is ANDed into blnSuccess, so the function reports failure when any redefinition
    ''' returns False or when anything throws.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion3_1_To_3_2() As Boolean
        '====================================================================
        '  Purpose:  Upgrade the Governor database from version 3.1 to 3.2
        '  Inputs:   None
        '  Outputs:  None
        '====================================================================

        Dim blnSuccess As Boolean = False

        Dim strSQL As String = ""
        Dim cnADO As OleDbConnection = Nothing
        Dim strConnect As String = ""
        Dim cat As ADOX.Catalog = Nothing
        Dim cmd As OleDbCommand
        Dim cmdTemp As OleDbCommand

        Try
            cat = New ADOX.Catalog
            cnADO = New OleDbConnection
            cmd = New OleDbCommand
            cmdTemp = New OleDbCommand

            ' Starts True because each step's result is ANDed into it; a single False from any
            ' step keeps it False.
            blnSuccess = True
            'Open connection to the database
            strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            cnADO.ConnectionString = strConnect
            cnADO.Open()
            ' As in the 3.0 step, the catalog opens its own connection from the string. No plain
            ' SQL is executed here, so cmd is never given a connection.
            cat.ActiveConnection = cnADO.ConnectionString

            '=======================================================
            'Command Text: qry_ADO_StormSeason
            '-------------------------------------------------------
            strSQL = "SELECT tblStormSeason.StormSeasonID, tblStormSeason.StormSeasonNumber, tblStormSeason.StormSeasonDescription, " & _
                     "tblStormSeason.StormSeasonStartMonth, tblStormSeason.StormSeasonStartDay, tblStormSeason.StormSeasonEndMonth, tblStormSeason.StormSeasonEndDay, " & _
                     "tblStormSeason.ProbabilityOfExtraTropicalStorm, tblStormSeason.ProbabilityOfTropicalStorm, tblStormSeason.MinimumStormInterArrivalTime, " & _
                     "CLng(DateSerial(Year(Now()),[stormseasonstartmonth],[stormseasonstartday])) AS StartJulian, " & _
                     "CLng(DateSerial(Year(Now()),[stormseasonendmonth],[stormseasonendday])) AS EndJulian, " & _
                     "CLng(DateSerial(Year(Now()),1,1)) AS YearStartJulian, " & _
                     "CLng(DateSerial(Year(Now()),12,31)) AS YearEndJulian, " & _
                     "tblStormSeason.StormSeasonProbabilityActive, tblStormSeason.PreviousSeasonOverlapDays, tblStormSeason.NextSeasonOverlapDays " & _
                     "FROM(tblStormSeason) ORDER BY tblStormSeason.StormSeasonNumber, tblStormSeason.StormSeasonStartMonth, tblStormSeason.StormSeasonStartDay, tblStormSeason.StormSeasonEndMonth;"
            ' Each CLng(DateSerial(...)) turns a month and day into a whole-day date serial within
            ' the current year. YearStartJulian and YearEndJulian do the same for the first and
            ' last days of that year, so a difference such as StartJulian - YearStartJulian is a
            ' zero-based day-of-year offset. Because Year(Now()) is evaluated each time the query
            ' runs, these values move with the current year and shift by one after February in
            ' leap years. VB's And does not short-circuit, so later AlterProcedure calls still run
            ' after an earlier one fails.
            blnSuccess = blnSuccess And AlterProcedure(cat, "qry_ADO_StormSeason", strSQL)
            IncrementProgressBar(20)


            '=======================================================
            'Command Text: qry_ADO_ReachNourishment Query
            '-------------------------------------------------------
            strSQL = "SELECT tblScenario.ScenarioID, tblReachPlannedNourishmentAlternative.ReachID, " & _
                     "tblReachPlannedNourishmentAlternative.UnitPlacementCost, " & _
                     "tblReachPlannedNourishmentAlternative.BorrowToPlacementRatio, " & _
                     "tblReachPlannedNourishmentAlternative.ProductionRate, " & _
                     "tblReachPlannedNourishmentAlternative.ProcessingOrder, " & _
                     "tblReachPlannedNourishmentAlternative.TemplateDuneHeight, " & _
                     "tblReachPlannedNourishmentAlternative.TemplateDuneWidth, " & _
                     "tblReachPlannedNourishmentAlternative.TemplateBermWidth, " & _
                     "tblReachPlannedNourishmentAlternative.BermWidthPlannedNourishmentTrigger, " & _
                     "tblReachPlannedNourishmentAlternative.DuneWidthPlannedNourishmentTrigger, " & _
                     "tblReachPlannedNourishmentAlternative.DuneHeightPlannedNourishmentTrigger, " & _
                     "tblReachPlannedNourishmentAlternative.ReachPlannedNourishmentMobilizationCost " & _
                     "FROM ((tblScenario INNER JOIN tblPlannedNourishmentAlternative ON " & _
                     "tblScenario.PlannedNourishmentAlternativeID = " & _
                     "tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID) INNER JOIN " & _
                     "tblReachPlannedNourishmentAlternative ON " & _
                     "tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID = " & _
                     "tblReachPlannedNourishmentAlternative.PlannedNourishmentAlternativeID) INNER " & _
                     "JOIN tblSelectedScenario ON tblScenario.ScenarioID = tblSelectedScenario.ScenarioID;"
            ' Returns per-reach nourishment parameters only for the planned nourishment
            ' alternative of scenarios listed in tblSelectedScenario. A reach therefore gets a row
            ' only when a selected scenario's alternative has an entry for it. This query is
            ' redefined before qry_ADO_Reach, whose new text reads its
            ' ReachPlannedNourishmentMobilizationCost column.
            blnSuccess = blnSuccess And AlterProcedure(cat, "qry_ADO_ReachNourishment", strSQL)
            IncrementProgressBar(20)

            '=======================================================
            'Command Text: qry_ADO_Reach 
            '-------------------------------------------------------
            strSQL = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, " & _
                     "tblReach.ProfileID, tblReach.Length, tblReach.HistoricErosionRate, " & _
                     "tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, " & _
                     "tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, " & _
                     "tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, " & _
                     "tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, " & _
                     "tblReach.ReachSBeachLandwardBoundaryEasting, tblReach.ReachSBeachLandwardBoundaryNorthing, " & _
                     "tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, " & _
                     "tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, tblReach.FloodingThreshold, " & _
                     "tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, " & _
                     "tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, " & _
                     "qry_ADO_ReachNourishment.UnitPlacementCost, qry_ADO_ReachNourishment.BorrowToPlacementRatio, " & _
                     "qry_ADO_ReachNourishment.ProductionRate, qry_ADO_ReachNourishment.ProcessingOrder, " & _
                     "qry_ADO_ReachNourishment.TemplateDuneHeight, qry_ADO_ReachNourishment.TemplateDuneWidth, " & _
                     "qry_ADO_ReachNourishment.TemplateBermWidth, qry_ADO_ReachNourishment.BermWidthPlannedNourishmentTrigger, " & _
                     "qry_ADO_ReachNourishment.DuneWidthPlannedNourishmentTrigger, qry_ADO_ReachNourishment.DuneHeightPlannedNourishmentTrigger, " & _
                     "tblReach.UplandWidth, tblReach.LandLossContourElevation, tblReach.LandLossCost, " & _
                     "tblReach.EmergencyNourishmentFlag, tblReach.FloodingThreshold, tblReach.EconomicReachNumber, " & _
                     "tblReach.ControlLineOffset, qry_ADO_ReachNourishment.ReachPlannedNourishmentMobilizationCost, tblReach.PlannedNourishmentFlag " & _
                     "FROM (tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = " & _
                     "qry_ADO_DistinctProfileUsed.ProfileID) INNER JOIN (tblReach LEFT JOIN qry_ADO_ReachNourishment ON " & _
                     "tblReach.ReachID = qry_ADO_ReachNourishment.ReachID) ON tblProfile.ProfileID = tblReach.ProfileID " & _
                     "WHERE(((tblReach.ReachActive) = True) And ((tblProfile.ProfileActive) = True)) " & _
                     "ORDER BY tblReach.ReachNumber;"
            ' The same joins and filters as the 3.1 text, with two added columns:
            ' qry_ADO_ReachNourishment.ReachPlannedNourishmentMobilizationCost and
            ' tblReach.PlannedNourishmentFlag. The first relies on the nourishment query redefined
            ' just above already exposing that column.
            blnSuccess = blnSuccess And AlterProcedure(cat, "qry_ADO_Reach", strSQL)
            IncrementProgressBar(20)

        Catch excep As Exception
            ' Any exception makes the whole step report False, even if some queries were already
            ' redefined. Earlier redefinitions are not undone.
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion3_1_To_3_2", "modDataControl", excep, strSQL)
            blnSuccess = False
        Finally
            disconnectFromData(cnADO)
            cnADO.Dispose()
            ' Returns the ANDed result, or False when the Catch ran.
            UpgradeGovernorDatabaseFromVersion3_1_To_3_2 = blnSuccess
            cat.ActiveConnection = Nothing
            cat = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Moves the database from 3.2 to 3.3 by creating tblSeaLevelChangeScenario and seeding it with
    ''' three rows, but only when the catalog cannot find that table. If the table already exists,
    ''' the function changes nothing and returns True.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion3_2_To_3_3() As Boolean
        '====================================================================
        '  Purpose:  Upgrade the Governor database from version 3.2 to 3.3
        '
        '  Inputs:   None
        '  Outputs:  None
        '====================================================================
        Dim blnSuccess As Boolean = False
        Dim strSQLCommand As String = ""
        Dim cat As ADOX.Catalog = Nothing
        Dim conString As String = ""
        Dim cnADO As OleDbConnection = Nothing
        Dim cmdADO As OleDbCommand = Nothing

        Try

            cat = New ADOX.Catalog
            cnADO = New OleDbConnection
            cmdADO = New OleDbCommand
            blnSuccess = True

            conString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            ' The catalog takes the string before cnADO is opened, so the two hold separate
            ' connections to the same file.
            cat.ActiveConnection = conString
            cnADO.ConnectionString = conString

            cnADO.Open()
            ' If Open returns without an open state, the message box is shown and Exit Function
            ' still passes through Finally, which closes the connection and returns False.
            If cnADO.State <> ConnectionState.Open Then
                'There is an error connecting, exit.
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                blnSuccess = False
                Exit Function
            End If
            cmdADO.Connection = cnADO

            Try

                ' Indexing cat.Tables with a missing name throws. The inner Catch treats that
                ' throw as "table absent" and builds the table. Any other exception from this
                ' lookup takes the same path.
                Dim tblSeaLevelChangeScenario As ADOX.Table = cat.Tables("tblSeaLevelChangeScenario")

            Catch ex As Exception
                'Create table
                strSQLCommand = "CREATE TABLE tblSeaLevelChangeScenario ([SeaLevelChangeScenarioID] AUTOINCREMENT, " & _
                                "[SeaLevelChangeScenario] Text(250) NOT NULL, " & _
                                "[SeaLevelChangeScenarioDescription] TEXT(250), " & _
                                "[SeaLevelChangeNumber] INTEGER, " & _
                                "CONSTRAINT SLC_PK PRIMARY KEY(SeaLevelChangeScenarioID))"
                ' Creates an AUTOINCREMENT key with the named primary key constraint SLC_PK. Only
                ' SeaLevelChangeScenario is NOT NULL; the description and number may be left
                ' empty.
                cmdADO.CommandText = strSQLCommand
                cmdADO.ExecuteNonQuery()

                'Check for any data
                strSQLCommand = "SELECT * FROM tblSeaLevelChangeScenario"
                cmdADO.CommandText = strSQLCommand

                ' ExecuteScalar returns Nothing when the SELECT yields no row, which is always the
                ' case for a table created just above, so the three base rows are inserted. Their
                ' IDs come from AUTOINCREMENT, while SeaLevelChangeNumber is set explicitly to 1,
                ' 2 and 3.
                If cmdADO.ExecuteScalar = Nothing Then

                    'Add base values
                    strSQLCommand = "INSERT INTO tblSeaLevelChangeScenario ([SeaLevelChangeScenario], [SeaLevelChangeScenarioDescription]," & _
                                    "[SeaLevelChangeNumber]) VALUES ('Low','Linear change', 1);"
                    cmdADO.CommandText = strSQLCommand
                    cmdADO.ExecuteNonQuery()

                    strSQLCommand = "INSERT INTO tblSeaLevelChangeScenario ([SeaLevelChangeScenario], [SeaLevelChangeScenarioDescription]," & _
                                    "[SeaLevelChangeNumber]) VALUES ('Intermediate','B = 2.36E-5 (for NRC Curve I; Intermediate rate)', 2);"
                    cmdADO.CommandText = strSQLCommand
                    cmdADO.ExecuteNonQuery()

                    strSQLCommand = "INSERT INTO tblSeaLevelChangeScenario ([SeaLevelChangeScenario], [SeaLevelChangeScenarioDescription]," & _
                                    "[SeaLevelChangeNumber]) VALUES ('High','B = 1.005E-4 (for NRC Curve III; High rate)', 3);"
                    cmdADO.CommandText = strSQLCommand
                    cmdADO.ExecuteNonQuery()

                End If

            End Try

        Catch ex As Exception
            ' An exception raised inside the inner Catch, such as a failed CREATE or INSERT, lands
            ' here and makes the result False. Rows inserted before the failure stay, because no
            ' transaction wraps the inserts.
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion3_2_to_3_3", "modDataControl", ex, strSQLCommand)
            blnSuccess = False

        Finally
            disconnectFromData(cnADO)
            cnADO.Dispose()
            cat.ActiveConnection = Nothing
            ' Returns True when the table already existed or was created and seeded, and False
            ' after any logged error.
            UpgradeGovernorDatabaseFromVersion3_2_To_3_3 = blnSuccess
        End Try

    End Function

    ''' <summary>
    ''' Moves the database from 3.3 to 3.4. It redefines qry_ADO_LotsInReach with three armor
    ''' failure fraction columns and corrects the spelling of one planned nourishment type name.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion3_3_to_3_4() As Boolean
        '====================================================================
        '  Purpose:  Upgrade the Governor database from version 3.3 to 3.4
        '
        '  Inputs:   None
        '  Outputs:  None
        '====================================================================
        Dim blnSuccess As Boolean = False
        Dim strSQLCommand As String = ""
        Dim cat As ADOX.Catalog = Nothing
        Dim conString As String = ""
        Dim cnADO As OleDbConnection = Nothing
        Dim cmdADO As OleDbCommand = Nothing

        Try

            cat = New ADOX.Catalog
            cnADO = New OleDbConnection
            cmdADO = New OleDbCommand
            blnSuccess = True

            conString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            cat.ActiveConnection = conString
            cnADO.ConnectionString = conString

            cnADO.Open()
            If cnADO.State <> ConnectionState.Open Then
                'There is an error connecting, exit.
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                blnSuccess = False
                Exit Function
            End If
            cmdADO.Connection = cnADO

            strSQLCommand = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, " & _
                            "tblLotType.LotTypeCode, tblLotInventory.LotID, tblLotInventory.LotTypeID, " & _
                            "tblLotInventory.LotExternalID, tblLotInventory.LotDescription, tblLotInventory.LotOverlayIndicator, " & _
                            "tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, " & _
                            "tblLotInventory.LotArea, tblLotInventory.LandValueP1, tblLotInventory.LandValueP2, " & _
                            "tblLotInventory.LandValueP3, tblLotInventory.LotSurfaceType, " & _
                            "tblLotInventory.P1Northing, tblLotInventory.P1Easting, tblLotInventory.P2Northing, " & _
                            "tblLotInventory.P2Easting, tblLotInventory.P3Northing, tblLotInventory.P3Easting, " & _
                            "tblLotInventory.P4Northing, tblLotInventory.P4Easting, tblLotInventory.ArmoringStatus, " & _
                            "tblLotInventory.DistanceTriggerForArmorConstruction, tblLotInventory.ErosionArmorFailureThreshold, " & _
                            "tblLotInventory.FloodingArmorFailureThreshold, tblLotInventory.WaveDamageArmorFailureThreshold, " & _
                            "tblLotInventory.ArmorConstructedLength, tblLotInventory.ArmorConstructionMobilizationCost, " & _
                            "tblLotInventory.ArmorConstructionCostPerFoot, tblLotInventory.ArmorConstructionMobilizationTime, " & _
                            "tblLotInventory.ArmorConstructionTimePerFoot, tblLotInventory.ArmorFailureFractionP1, " & _
                            "tblLotInventory.ArmorFailureFractionP2, tblLotInventory.ArmorFailureFractionP3 " & _
                            "FROM tblReach INNER JOIN (tblLotType INNER JOIN tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID) ON tblReach.ReachID = tblLotInventory.ReachID " & _
                            "WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True));"
            ' Keeps the joins and active filters of the 3.1 text and adds ArmorFailureFractionP1
            ' through P3. AlterProcedure's return value is not folded into blnSuccess, so only an
            ' exception makes this step report failure.
            AlterProcedure(cat, "qry_ADO_LotsInReach", strSQLCommand)

            'Change tblPlannedNourishmentType PlannedNourishmentType where PlannedNourishmentTypeId = 6
            'from Periodic-IntertTested to Periodic-InterTested
            strSQLCommand = "UPDATE tblPlannedNourishmentType SET PlannedNourishmentType = 'Periodic-InterTested' WHERE PlannedNourishmentTypeId = 6;"
            cmdADO.CommandText = strSQLCommand
            ' Keyed on PlannedNourishmentTypeId 6 rather than on the old text. If no row has that
            ' ID, nothing changes and no error is raised, and running it again writes the same
            ' value.
            cmdADO.ExecuteNonQuery()

        Catch ex As Exception
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion3_3_to_3_4", "modDataControl", ex, strSQLCommand)
            blnSuccess = False

        Finally
            disconnectFromData(cnADO)
            cnADO.Dispose()
            cat.ActiveConnection = Nothing
            ' Returns True unless the connection check or the Catch set it False.
            UpgradeGovernorDatabaseFromVersion3_3_to_3_4 = blnSuccess
        End Try

    End Function

    ''' <summary>
    ''' Records 3.4 as the database version by inserting a new ztblVersion row rather than updating
    ''' an existing one. As a Sub, it gives the caller no signal of failure; errors are only logged.
    ''' </summary>
    Private Sub SetGovernorDatabaseVersionUpToDate()
        '====================================================================
        '  Purpose:  Set the version number to the most current version
        '  Inputs:   None
        '  Outputs:  None
        '====================================================================

        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing

        Try

            cnADO = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand

            ' The insert runs only when connectToData reports success. Otherwise the Sub does
            ' nothing and logs nothing.
            If connectToData(cnADO, "") Then

                '==========================================================================================
                'Start a transaction to insert the version value into the ztblVersion table.
                '-------------------------------------------------------------------------------------------
                strSQL = "INSERT INTO ztblVersion ( Version, VersionDescription, VersionDate ) Values(" & _
                         3.4F.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'Updated by system' , Now()) ;"
                ' 3.4F.ToString with InvariantCulture always yields "3.4", so the VALUES list
                ' reads (3.4,'Updated by system', Now()). Under a culture that uses a comma
                ' decimal separator it would otherwise read "3,4" and add a fourth value. Now() is
                ' evaluated by the database engine when the statement runs.
                cmd.CommandText = strSQL
                cmd.Connection = cnADO
                cmd.ExecuteNonQuery()

            End If

        Catch excep As Exception
            WriteUnhandledError("SetGovernorDatabaseVersionUpToDate", "modDataControl", excep, "")

        Finally
            ' Closes the connection whether or not the insert ran or threw.
            disconnectFromData(cnADO)
            cnADO = Nothing
            cmd = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Reports whether tblProjects holds any row with CurrentProject set True. It returns False
    ''' when no such row exists, when connectToData fails, or when an error is logged.
    ''' </summary>
    Public Function CurrentProjectExist() As Boolean
        '====================================================================
        '  Purpose:  Check whether a current project exists
        '  Inputs:   NONE
        '  Outputs:  None
        '====================================================================
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim strSQL As String = ""
        Dim cmd As OleDb.OleDbCommand = Nothing

        Dim boolCurrentProject As Boolean = False

        Try

            cnADO = New OleDbConnection
            cmd = New OleDbCommand

            'Open connection to the database
            If connectToData(cnADO, "") Then
                strSQL = "SELECT tblProjects.ProjectsID FROM tblProjects WHERE (((tblProjects.CurrentProject)=True));"
                cmd.Connection = cnADO
                cmd.CommandText = strSQL

                ' ExecuteScalar returns the first matching ProjectsID, or Nothing when no row
                ' matches. Only whether a row exists matters here, not which one or how many.
                If cmd.ExecuteScalar IsNot Nothing Then
                    boolCurrentProject = True
                Else
                    boolCurrentProject = False

                End If
            End If


        Catch ex As Exception
            ' Logs the error and leaves boolCurrentProject at its last value, which is False
            ' unless the scalar test had already succeeded.
            WriteUnhandledError("CurrentProjectExist", "mdiAppWindow", ex, "")

        Finally
            disconnectFromData(cnADO)
            cnADO = Nothing
            cmd = Nothing
            ' Assigned in Finally so every path, including a failed connection, returns
            ' boolCurrentProject.
            CurrentProjectExist = boolCurrentProject

        End Try
    End Function
End Module
