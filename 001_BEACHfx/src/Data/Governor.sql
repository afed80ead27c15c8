-- Governor.mdb: the project list of BEACHfx, as a SQLite script for the Jet stand-in (stubs/Jet).
-- Built into Data\Gov\Governor.mdb by Data.targets. Column types follow the stand-in's Jet types;
-- the tables of the current project's .idb, .sdb and .odb are reached through links (MSysLinks)
-- that SetupLinkedTables makes from the ztblLink_* lists; saved queries are rows of MSysQueries.
PRAGMA journal_mode=WAL;
BEGIN;

CREATE TABLE ztblVersion (
    Version SINGLE,
    VersionDescription TEXT(255) COLLATE NOCASE,
    VersionDate DATETIME);
INSERT INTO ztblVersion (Version, VersionDescription, VersionDate) VALUES (3.4, 'Template', '2012-01-01 00:00:00');

CREATE TABLE tblProjects (
    ProjectsID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectName TEXT(255) COLLATE NOCASE,
    InputDatabasePath TEXT(255) COLLATE NOCASE,
    OutputDatabasePath TEXT(255) COLLATE NOCASE,
    SRDPath TEXT(255) COLLATE NOCASE,
    CurrentProject YESNO DEFAULT 0,
    GISPath MEMO COLLATE NOCASE);

CREATE TABLE ztblLink_InputTables (
    InputTablesID INTEGER PRIMARY KEY AUTOINCREMENT,
    TableName TEXT(255) COLLATE NOCASE);
INSERT INTO ztblLink_InputTables (TableName) VALUES
    ('tblInputVersion'), ('tblProfile'), ('tblSubmergedProfile'), ('tblReach'), ('tblLotType'),
    ('tblLotInventory'), ('tblDamageElementInventory'), ('tblDamageElementType'), ('tblFoundationType'),
    ('tblConstructionType'), ('tblArmorType'), ('tblDamageType'), ('tblDamageComponent'),
    ('tblDamageFunctionLookup'), ('tblDamageFunctionLookupGrouped'), ('tblFunctionType'),
    ('tblFunctionDescription'), ('tblFunctionDescriptionGroup'), ('tblFunctionGrouped'), ('tblScenario'),
    ('tblSelectedScenario'), ('tblPlannedNourishmentAlternative'), ('tblReachPlannedNourishmentAlternative'),
    ('tblEmergencyNourishmentAlternative'), ('tblReachEmergencyNourishmentAlternative'),
    ('tblReachPlanformRate'), ('tblNourishmentBlackoutWindows'), ('tblStorm'), ('tblSpecificStorms'),
    ('tblStormSeason'), ('tblOutputControl'), ('tblConfigurationSettings');

CREATE TABLE ztblLink_SRDTables (
    SRDTablesID INTEGER PRIMARY KEY AUTOINCREMENT,
    SRDTable TEXT(255) COLLATE NOCASE);
INSERT INTO ztblLink_SRDTables (SRDTable) VALUES
    ('tblSRDVersion'), ('tblStormResponse'), ('tblStormResponseProfileDescription'), ('tblStormResponseProfile'),
    ('tblStormResponseProfileType'), ('tblStormResponseDamageParameter'), ('tblStormResponseDamageParameterType');

CREATE TABLE ztblLink_OutputTables (
    OutputTablesID INTEGER PRIMARY KEY AUTOINCREMENT,
    OutputTable TEXT(255) COLLATE NOCASE);
INSERT INTO ztblLink_OutputTables (OutputTable) VALUES
    ('tblOutputVersion'), ('tblOutputScenarioRuns'), ('tblOutputStatistics'), ('tblOutputHistogram'),
    ('tblScenarios'), ('tblStatisticsType'), ('tblStatisticCategory'), ('tblStatisticsUnits'), ('tblApplicationType');

CREATE TABLE tblPlannedNourishmentType (
    PlannedNourishmentTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    PlannedNourishmentType TEXT(20) COLLATE NOCASE,
    PlannedNourishmentTypeDescription TEXT(255) COLLATE NOCASE,
    PlannedNourishmentTypeNumber SMALLINT);
INSERT INTO tblPlannedNourishmentType (PlannedNourishmentTypeID, PlannedNourishmentType, PlannedNourishmentTypeDescription, PlannedNourishmentTypeNumber) VALUES
    (1, 'Periodic-Tested', 'Test on regular cycle.(if there is no mobilization, then mobilization is not re-attempted until the next planned nourishment cycle.  Individual reach may or may not be nourished (depends on need)', 1),
    (2, 'Periodic-Forced', 'Same as periodic-tested, but all reaches are done if mobilization takes place', 2),
    (3, 'Mobilization-tested', 'User identifies start of first nourishment cycle, but cycle will not start until first mobilization, will continue after that under same conditions as periodic-tested', 3),
    (4, 'Budget-tested', 'User inputs budget amount by year, mobilization is checked as before.  Nourish up to budget (by full reach, cannot do partial reach or partial template).  Report any excess funds (do not over-nourish, just report the excess', 4),
    (5, 'Adaptive', 'Mobilization tests are done after every storm, based on projected post-recovery (not on post-storm profile)', 5),
    (6, 'Periodic-InterTested', NULL, 6);

CREATE TABLE tblRepresentativePointLocationType (
    RepresentativePointLocationType INTEGER PRIMARY KEY AUTOINCREMENT,
    RepresentativePointLocationNumber SMALLINT,
    RepresentativePointLocationDescription TEXT(50) COLLATE NOCASE);
INSERT INTO tblRepresentativePointLocationType (RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES
    (1, 'Center'), (2, 'Inland Left Corner'), (3, 'Inland Right Corner'), (4, 'Seaward Right Corner'),
    (5, 'Seaward Left Corner'), (6, 'Inland Face'), (7, 'Right Face'), (8, 'Seaward Face'), (9, 'Left Face');

CREATE TABLE tblSeaLevelChangeScenario (
    SeaLevelChangeScenarioID INTEGER PRIMARY KEY AUTOINCREMENT,
    SeaLevelChangeScenario TEXT(250) COLLATE NOCASE NOT NULL,
    SeaLevelChangeScenarioDescription TEXT(250) COLLATE NOCASE,
    SeaLevelChangeNumber SMALLINT);
INSERT INTO tblSeaLevelChangeScenario (SeaLevelChangeScenario, SeaLevelChangeScenarioDescription, SeaLevelChangeNumber) VALUES
    ('Low', 'Linear change', 1),
    ('Intermediate', 'B = 2.36E-5 (for NRC Curve I; Intermediate rate)', 2),
    ('High', 'B = 1.005E-4 (for NRC Curve III; High rate)', 3);

CREATE TABLE MSysLinks (
    Name TEXT PRIMARY KEY COLLATE NOCASE,
    Database TEXT,
    ForeignName TEXT COLLATE NOCASE);

CREATE TABLE MSysQueries (
    Name TEXT PRIMARY KEY COLLATE NOCASE,
    SqlText TEXT,
    IsProcedure YESNO);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_DistinctProfileUsed',
    'SELECT DISTINCT tblReach.ProfileID FROM tblReach;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_Profile',
    'SELECT tblProfile.ProfileID, tblProfile.ProfileNumber, tblProfile.ProfileDescription, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, tblProfile.DuneSlope, tblProfile.ForeSlope, tblProfile.UplandElevation, tblProfile.DepthOfClosure, tblProfile.DetailedSubmergedProfileFlag, tblProfile.SubmergedProfileParameter, tblProfile.ProfileActive FROM tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = qry_ADO_DistinctProfileUsed.ProfileID WHERE(((tblProfile.ProfileActive) = True)) ORDER BY tblProfile.ProfileID;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_ReachNourishment',
    'SELECT tblScenario.ScenarioID, tblReachPlannedNourishmentAlternative.ReachID, tblReachPlannedNourishmentAlternative.UnitPlacementCost, tblReachPlannedNourishmentAlternative.BorrowToPlacementRatio, tblReachPlannedNourishmentAlternative.ProductionRate, tblReachPlannedNourishmentAlternative.ProcessingOrder, tblReachPlannedNourishmentAlternative.TemplateDuneHeight, tblReachPlannedNourishmentAlternative.TemplateDuneWidth, tblReachPlannedNourishmentAlternative.TemplateBermWidth, tblReachPlannedNourishmentAlternative.BermWidthPlannedNourishmentTrigger, tblReachPlannedNourishmentAlternative.DuneWidthPlannedNourishmentTrigger, tblReachPlannedNourishmentAlternative.DuneHeightPlannedNourishmentTrigger, tblReachPlannedNourishmentAlternative.ReachPlannedNourishmentMobilizationCost FROM ((tblScenario INNER JOIN tblPlannedNourishmentAlternative ON tblScenario.PlannedNourishmentAlternativeID = tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID) INNER JOIN tblReachPlannedNourishmentAlternative ON tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID = tblReachPlannedNourishmentAlternative.PlannedNourishmentAlternativeID) INNER JOIN tblSelectedScenario ON tblScenario.ScenarioID = tblSelectedScenario.ScenarioID;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_Reach',
    'SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, tblReach.ProfileID, tblReach.Length, tblReach.HistoricErosionRate, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, tblReach.ReachSBeachLandwardBoundaryEasting, tblReach.ReachSBeachLandwardBoundaryNorthing, tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, tblReach.FloodingThreshold, tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, qry_ADO_ReachNourishment.UnitPlacementCost, qry_ADO_ReachNourishment.BorrowToPlacementRatio, qry_ADO_ReachNourishment.ProductionRate, qry_ADO_ReachNourishment.ProcessingOrder, qry_ADO_ReachNourishment.TemplateDuneHeight, qry_ADO_ReachNourishment.TemplateDuneWidth, qry_ADO_ReachNourishment.TemplateBermWidth, qry_ADO_ReachNourishment.BermWidthPlannedNourishmentTrigger, qry_ADO_ReachNourishment.DuneWidthPlannedNourishmentTrigger, qry_ADO_ReachNourishment.DuneHeightPlannedNourishmentTrigger, tblReach.UplandWidth, tblReach.LandLossContourElevation, tblReach.LandLossCost, tblReach.EmergencyNourishmentFlag, tblReach.FloodingThreshold, tblReach.EconomicReachNumber, tblReach.ControlLineOffset, qry_ADO_ReachNourishment.ReachPlannedNourishmentMobilizationCost, tblReach.PlannedNourishmentFlag FROM (tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = qry_ADO_DistinctProfileUsed.ProfileID) INNER JOIN (tblReach LEFT JOIN qry_ADO_ReachNourishment ON tblReach.ReachID = qry_ADO_ReachNourishment.ReachID) ON tblProfile.ProfileID = tblReach.ProfileID WHERE(((tblReach.ReachActive) = True) And ((tblProfile.ProfileActive) = True)) ORDER BY tblReach.ReachNumber;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_Reach_hold',
    'SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, tblReach.ProfileID, tblReach.Length, tblReach.HistoricErosionRate, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, tblReach.ReachSBeachLandwardBoundaryEasting, tblReach.ReachSBeachLandwardBoundaryNorthing, tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight FROM (tblProfile INNER JOIN tblReach ON tblProfile.ProfileID = tblReach.ProfileID) INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = qry_ADO_DistinctProfileUsed.ProfileID ORDER BY tblReach.ReachNumber;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_LotsInReach',
    'SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, tblLotType.LotTypeCode, tblLotInventory.LotID, tblLotInventory.LotTypeID, tblLotInventory.LotExternalID, tblLotInventory.LotDescription, tblLotInventory.LotOverlayIndicator, tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, tblLotInventory.LotArea, tblLotInventory.LandValueP1, tblLotInventory.LandValueP2, tblLotInventory.LandValueP3, tblLotInventory.LotSurfaceType, tblLotInventory.P1Northing, tblLotInventory.P1Easting, tblLotInventory.P2Northing, tblLotInventory.P2Easting, tblLotInventory.P3Northing, tblLotInventory.P3Easting, tblLotInventory.P4Northing, tblLotInventory.P4Easting, tblLotInventory.ArmoringStatus, tblLotInventory.DistanceTriggerForArmorConstruction, tblLotInventory.ErosionArmorFailureThreshold, tblLotInventory.FloodingArmorFailureThreshold, tblLotInventory.WaveDamageArmorFailureThreshold, tblLotInventory.ArmorConstructedLength, tblLotInventory.ArmorConstructionMobilizationCost, tblLotInventory.ArmorConstructionCostPerFoot, tblLotInventory.ArmorConstructionMobilizationTime, tblLotInventory.ArmorConstructionTimePerFoot, tblLotInventory.ArmorFailureFractionP1, tblLotInventory.ArmorFailureFractionP2, tblLotInventory.ArmorFailureFractionP3 FROM tblReach INNER JOIN (tblLotType INNER JOIN tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID) ON tblReach.ReachID = tblLotInventory.ReachID WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True));', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_DamageElement',
    'SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementType.DamageElementTypeCode, tblDamageElementType.DamageElementTypeNumber, tblDamageElementInventory.DamageElementID, tblFoundationType.FoundationTypeCode, tblFoundationType.FoundationTypeNumber, tblConstructionType.ConstructionTypeCode, tblConstructionType.ConstructionTypeNumber, tblArmorType.ArmorTypeCode, tblArmorType.ArmorTypeNumber, tblDamageElementInventory.DEDescription, tblDamageElementInventory.Group, tblDamageElementInventory.StructureValueP1, tblDamageElementInventory.StructureValueP2, tblDamageElementInventory.StructureValueP3, tblDamageElementInventory.ContentsValueP1, tblDamageElementInventory.ContentsValueP2, tblDamageElementInventory.ContentsValueP3, tblDamageElementInventory.DepreciationFactor, tblDamageElementInventory.DEWidth, tblDamageElementInventory.DELength, tblDamageElementInventory.DEFirstFloorElevationP1, tblDamageElementInventory.DEFirstFloorElevationP2, tblDamageElementInventory.DEFirstFloorElevationP3, tblDamageElementInventory.DENumberOfFloors, tblDamageElementInventory.TimeToRebuildP1, tblDamageElementInventory.TimeToRebuildP2, tblDamageElementInventory.TimeToRebuildP3, tblDamageElementInventory.NumberOfTimesRebuildingAllowed, tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, tblDamageElementInventory.RepresentativePointNorthing, tblDamageElementInventory.RepresentativePointEasting, tblDamageElementInventory.DamageElementExternalID FROM tblReach INNER JOIN (tblLotInventory INNER JOIN ((((tblDamageElementInventory LEFT JOIN tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = tblDamageElementType.DamageElementTypeID) LEFT JOIN tblConstructionType ON tblDamageElementInventory.ConstructionTypeID = tblConstructionType.ConstructionTypeID) LEFT JOIN tblArmorType ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) INNER JOIN tblFoundationType ON tblDamageElementInventory.FoundationTypeID = tblFoundationType.FoundationTypeID) ON tblLotInventory.LotID = tblDamageElementInventory.LotID) ON tblReach.ReachID = tblLotInventory.ReachID WHERE(((tblLotInventory.LotActive) = True) AND ((tblReach.ReachActive) = True) AND ((tblDamageElementInventory.DamageElementActive) = True)) ORDER BY tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementInventory.DamageElementID;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_DEDamageFunctionUsage',
    'SELECT tblDamageType.DamageTypeNumber, tblDamageComponent.DamageComponentNumber, tblDamageElementInventory.DamageElementID, tblDamageFunctionLookup.DamageComponentCodeID, tblDamageComponent.DamageComponentCode, tblDamageFunctionLookup.DamageTypeID, tblDamageType.DamageTypeCode, tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, tblDamageElementInventory.DEDescription, tblDamageFunctionLookup.FunctionDescriptionIDP1, tblDamageFunctionLookup.FunctionDescriptionIDP2, tblDamageFunctionLookup.FunctionDescriptionIDP3, tblDamageFunctionLookup.StormDamageParameter, tblDamageElementInventory.DamageElementActive FROM tblDamageType INNER JOIN (tblDamageComponent INNER JOIN (tblDamageElementInventory INNER JOIN tblDamageFunctionLookup ON (tblDamageElementInventory.ArmorTypeID = tblDamageFunctionLookup.ArmorTypeID) AND (tblDamageElementInventory.ConstructionTypeID = tblDamageFunctionLookup.ConstructionTypeID) AND (tblDamageElementInventory.FoundationTypeID = tblDamageFunctionLookup.FoundationTypeID) AND (tblDamageElementInventory.DamageElementTypeID = tblDamageFunctionLookup.DamageElementTypeID)) ON tblDamageComponent.DamageComponentID = tblDamageFunctionLookup.DamageComponentCodeID) ON tblDamageType.DamageTypeID = tblDamageFunctionLookup.DamageTypeID WHERE(((tblDamageElementInventory.DamageElementActive) = True)) ORDER BY tblDamageType.DamageTypeNumber, tblDamageComponent.DamageComponentNumber;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_ReachEmergencyNourishmentAlternative',
    'SELECT tblScenario.ScenarioID, tblReachEmergencyNourishmentAlternative.ReachID, tblReachEmergencyNourishmentAlternative.UnitPlacementCost, tblReachEmergencyNourishmentAlternative.BorrowToPlacementRatio, tblReachEmergencyNourishmentAlternative.ProductionRate, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneHeight, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneWidth, tblReachEmergencyNourishmentAlternative.EmergencyTemplateBermWidth, tblReachEmergencyNourishmentAlternative.DuneHeightEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.DuneWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.BermWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationTime, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationCost FROM ((tblScenario INNER JOIN tblEmergencyNourishmentAlternative ON tblScenario.EmergencyNourishmentAlternativeID = tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblReachEmergencyNourishmentAlternative ON tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID = tblReachEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblSelectedScenario ON tblScenario.ScenarioID = tblSelectedScenario.ScenarioID;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_PlannedNourishmentAlternative',
    'SELECT tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID, tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeName, tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeDescription, tblPlannedNourishmentAlternative.PlannedNourishmentStartDate, tblPlannedNourishmentAlternative.NourishmentTimeIncrement, tblPlannedNourishmentAlternative.MobilizationCost, tblPlannedNourishmentAlternative.DefaultBorrowToPlacementRatio, tblPlannedNourishmentAlternative.NourishmentMobilizationThreshold, tblPlannedNourishmentType.PlannedNourishmentType, tblPlannedNourishmentType.PlannedNourishmentTypeNumber, tblPlannedNourishmentType.PlannedNourishmentTypeDescription FROM tblPlannedNourishmentAlternative INNER JOIN tblPlannedNourishmentType ON tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeType = tblPlannedNourishmentType.PlannedNourishmentTypeID;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_StormSeason',
    'SELECT tblStormSeason.StormSeasonID, tblStormSeason.StormSeasonNumber, tblStormSeason.StormSeasonDescription, tblStormSeason.StormSeasonStartMonth, tblStormSeason.StormSeasonStartDay, tblStormSeason.StormSeasonEndMonth, tblStormSeason.StormSeasonEndDay, tblStormSeason.ProbabilityOfExtraTropicalStorm, tblStormSeason.ProbabilityOfTropicalStorm, tblStormSeason.MinimumStormInterArrivalTime, CLng(DateSerial(Year(Now()),[stormseasonstartmonth],[stormseasonstartday])) AS StartJulian, CLng(DateSerial(Year(Now()),[stormseasonendmonth],[stormseasonendday])) AS EndJulian, CLng(DateSerial(Year(Now()),1,1)) AS YearStartJulian, CLng(DateSerial(Year(Now()),12,31)) AS YearEndJulian, tblStormSeason.StormSeasonProbabilityActive, tblStormSeason.PreviousSeasonOverlapDays, tblStormSeason.NextSeasonOverlapDays FROM(tblStormSeason) ORDER BY tblStormSeason.StormSeasonNumber, tblStormSeason.StormSeasonStartMonth, tblStormSeason.StormSeasonStartDay, tblStormSeason.StormSeasonEndMonth;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qry_ADO_FoundationType',
    'SELECT tblFoundationType.FoundationTypeID, tblFoundationType.FoundationTypeCode, tblFoundationType.FoundationTypeDescription, tblFoundationType.FoundationTypeNumber, tblFoundationType.FoundationTypeCriticalErosionAmount FROM tblFoundationType ORDER BY tblFoundationType.FoundationTypeNumber;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qryLookupPlannedNourishmentType',
    'SELECT tblPlannedNourishmentType.PlannedNourishmentTypeID, tblPlannedNourishmentType.PlannedNourishmentType, tblPlannedNourishmentType.PlannedNourishmentTypeDescription FROM tblPlannedNourishmentType;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qryLookupStorms',
    'SELECT tblStorm.StormID, tblStorm.StormIdentifier, tblStorm.StormType FROM tblStorm;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qryLookupReach',
    'SELECT tblReach.ReachID, tblReach.ReachDescription FROM tblReach;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qryLookupRepresentativePointLocationType',
    'SELECT tblRepresentativePointLocationType.RepresentativePointLocationType, tblRepresentativePointLocationType.RepresentativePointLocationDescription FROM tblRepresentativePointLocationType ORDER BY tblRepresentativePointLocationType.RepresentativePointLocationNumber;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qryLookupConstructionType',
    'SELECT tblConstructionType.ConstructionTypeID, tblConstructionType.ConstructionTypeCode, tblConstructionType.ConstructionTypeDescription FROM(tblConstructionType) ORDER BY tblConstructionType.ConstructionTypeCode;', 0);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qupdFixLotInventoryCoordinates',
    'UPDATE tblLotInventory SET tblLotInventory.P1Northing = [BoundingRectangleMaxNorthing], tblLotInventory.P1Easting = [BoundingRectangleMinEasting], tblLotInventory.P2Northing = [BoundingRectangleMaxNorthing], tblLotInventory.P2Easting = [BoundingRectangleMaxEasting], tblLotInventory.P3Northing = [BoundingRectangleMinNorthing], tblLotInventory.P3Easting = [BoundingRectangleMaxEasting], tblLotInventory.P4Northing = [BoundingRectangleMinNorthing], tblLotInventory.P4Easting = [BoundingRectangleMinEasting];', -1);
INSERT INTO MSysQueries (Name, SqlText, IsProcedure) VALUES ('qupdDamageElementInfo',
    'UPDATE tblDamageElementInventory SET tblDamageElementInventory.RepresentativePointNorthing = ([BoundingRectangleMaxNorthing]+[BoundingRectangleMinNorthing])/2, tblDamageElementInventory.RepresentativePointEasting = ([BoundingRectangleMaxEasting]+[BoundingRectangleMinEasting])/2, tblDamageElementInventory.RepresentativePointLocationTypeID = 1, tblDamageElementInventory.AzimuthAngle = 0;', -1);

COMMIT;
