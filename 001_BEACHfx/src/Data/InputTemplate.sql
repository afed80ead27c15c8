-- InputTemplate.idb: the input database of a BEACHfx project (version 3.6), as a SQLite script for
-- the Jet stand-in (stubs/Jet). Built into Data\Template\InputTemplate.idb by Data.targets; a new
-- project copies that file. The governor reaches these tables through links (ztblLink_InputTables).
PRAGMA journal_mode=WAL;
BEGIN;

CREATE TABLE tblInputVersion (
    DatabaseVersion SINGLE,
    ChangeHistory TEXT(255) COLLATE NOCASE,
    ChangeDate DATETIME);

CREATE TABLE tblProfile (
    ProfileID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProfileNumber LONG DEFAULT 0,
    ProfileDescription TEXT(255) COLLATE NOCASE,
    DefaultDuneHeight DOUBLE DEFAULT 0,
    DefaultDuneWidth DOUBLE DEFAULT 0,
    DefaultBermWidth DOUBLE DEFAULT 0,
    DefaultBermHeight DOUBLE DEFAULT 0,
    DuneSlope DOUBLE DEFAULT 0,
    ForeSlope DOUBLE DEFAULT 0,
    UplandElevation DOUBLE DEFAULT 0,
    DepthOfClosure DOUBLE DEFAULT 0,
    DetailedSubmergedProfileFlag YESNO DEFAULT 0,
    SubmergedProfileParameter DOUBLE DEFAULT 0,
    ProfileActive YESNO DEFAULT -1);

CREATE TABLE tblSubmergedProfile (
    SubmergedProfileID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProfileID LONG,
    X DOUBLE DEFAULT 0,
    Z DOUBLE DEFAULT 0,
    FOREIGN KEY (ProfileID) REFERENCES tblProfile (ProfileID) ON DELETE CASCADE);

CREATE TABLE tblReach (
    ReachID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProfileID LONG,
    ReachNumber LONG DEFAULT 0,
    ReachDescription TEXT(255) COLLATE NOCASE,
    Length DOUBLE DEFAULT 0,
    HistoricErosionRate DOUBLE DEFAULT 0,
    ReachStartPointEasting DOUBLE DEFAULT 0,
    ReachStartPointNorthing DOUBLE DEFAULT 0,
    ReachEndPointEasting DOUBLE DEFAULT 0,
    ReachEndPointNorthing DOUBLE DEFAULT 0,
    ReachShorewardStartPointEasting DOUBLE DEFAULT 0,
    ReachShorewardStartPointNorthing DOUBLE DEFAULT 0,
    ReachShorewardEndPointEasting DOUBLE DEFAULT 0,
    ReachShorewardEndPointNorthing DOUBLE DEFAULT 0,
    ReachSBeachLandwardBoundaryEasting DOUBLE DEFAULT 0,
    ReachSBeachLandwardBoundaryNorthing DOUBLE DEFAULT 0,
    ReachSBeachSeawardBoundaryEasting DOUBLE DEFAULT 0,
    ReachSBeachSeawardBoundaryNorthing DOUBLE DEFAULT 0,
    BermWidthRecoveryFactor DOUBLE DEFAULT 0,
    UplandWidth DOUBLE DEFAULT 0,
    LandLossContourElevation DOUBLE DEFAULT 0,
    LandLossCost DOUBLE DEFAULT 0,
    BackBayFloodingFlag YESNO DEFAULT 0,
    EmergencyNourishmentFlag YESNO DEFAULT 0,
    PlannedNourishmentFlag YESNO DEFAULT -1,
    ReachActive YESNO DEFAULT -1,
    FloodingThreshold DOUBLE DEFAULT 0,
    EconomicReachNumber LONG DEFAULT 0,
    ControlLineOffset DOUBLE DEFAULT 0,
    FOREIGN KEY (ProfileID) REFERENCES tblProfile (ProfileID) ON DELETE CASCADE);

CREATE TABLE tblLotType (
    LotTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    LotTypeCode TEXT(50) COLLATE NOCASE,
    LotTypeNumber LONG DEFAULT 0,
    LotTypeDescription TEXT(255) COLLATE NOCASE);

CREATE TABLE tblLotInventory (
    LotID INTEGER PRIMARY KEY AUTOINCREMENT,
    ReachID LONG,
    LotTypeID LONG DEFAULT 0,
    LotExternalID TEXT(50) COLLATE NOCASE,
    LotDescription TEXT(255) COLLATE NOCASE,
    LotOverlayIndicator LONG DEFAULT 0,
    LotOwnershipType LONG DEFAULT 0,
    LandUseType LONG DEFAULT 0,
    LotSurfaceType LONG DEFAULT 0,
    LotArea DOUBLE DEFAULT 0,
    LandValueP1 DOUBLE DEFAULT 0,
    LandValueP2 DOUBLE DEFAULT 0,
    LandValueP3 DOUBLE DEFAULT 0,
    P1Northing DOUBLE DEFAULT 0,
    P1Easting DOUBLE DEFAULT 0,
    P2Northing DOUBLE DEFAULT 0,
    P2Easting DOUBLE DEFAULT 0,
    P3Northing DOUBLE DEFAULT 0,
    P3Easting DOUBLE DEFAULT 0,
    P4Northing DOUBLE DEFAULT 0,
    P4Easting DOUBLE DEFAULT 0,
    ArmoringStatus SMALLINT DEFAULT 0,
    DistanceTriggerForArmorConstruction DOUBLE DEFAULT 0,
    ErosionArmorFailureThreshold DOUBLE DEFAULT 0,
    FloodingArmorFailureThreshold DOUBLE DEFAULT 0,
    WaveDamageArmorFailureThreshold DOUBLE DEFAULT 0,
    ArmorConstructedLength DOUBLE DEFAULT 0,
    ArmorConstructionMobilizationCost DOUBLE DEFAULT 0,
    ArmorConstructionCostPerFoot DOUBLE DEFAULT 0,
    ArmorConstructionMobilizationTime DOUBLE DEFAULT 0,
    ArmorConstructionTimePerFoot DOUBLE DEFAULT 0,
    ArmorFailureFractionP1 DOUBLE DEFAULT 0,
    ArmorFailureFractionP2 DOUBLE DEFAULT 0,
    ArmorFailureFractionP3 DOUBLE DEFAULT 0,
    LotActive YESNO DEFAULT -1,
    FOREIGN KEY (ReachID) REFERENCES tblReach (ReachID) ON DELETE CASCADE);

CREATE TABLE tblDamageElementInventory (
    DamageElementID INTEGER PRIMARY KEY AUTOINCREMENT,
    LotID LONG,
    DamageElementTypeID LONG DEFAULT 0,
    FoundationTypeID LONG DEFAULT 0,
    ConstructionTypeID LONG DEFAULT 0,
    ArmorTypeID LONG DEFAULT 0,
    DamageElementExternalID TEXT(50) COLLATE NOCASE,
    DEDescription TEXT(255) COLLATE NOCASE,
    "Group" LONG DEFAULT 0,
    StructureValueP1 DOUBLE DEFAULT 0,
    StructureValueP2 DOUBLE DEFAULT 0,
    StructureValueP3 DOUBLE DEFAULT 0,
    ContentsValueP1 DOUBLE DEFAULT 0,
    ContentsValueP2 DOUBLE DEFAULT 0,
    ContentsValueP3 DOUBLE DEFAULT 0,
    DepreciationFactor DOUBLE DEFAULT 0,
    RepresentativePointNorthing DOUBLE DEFAULT 0,
    RepresentativePointEasting DOUBLE DEFAULT 0,
    DEWidth DOUBLE DEFAULT 0,
    DELength DOUBLE DEFAULT 0,
    DEFirstFloorElevationP1 DOUBLE DEFAULT 0,
    DEFirstFloorElevationP2 DOUBLE DEFAULT 0,
    DEFirstFloorElevationP3 DOUBLE DEFAULT 0,
    DENumberOfFloors LONG DEFAULT 0,
    TimeToRebuildP1 DOUBLE DEFAULT 0,
    TimeToRebuildP2 DOUBLE DEFAULT 0,
    TimeToRebuildP3 DOUBLE DEFAULT 0,
    NumberOfTimesRebuildingAllowed LONG DEFAULT 0,
    DamageElementActive YESNO DEFAULT -1,
    FOREIGN KEY (LotID) REFERENCES tblLotInventory (LotID) ON DELETE CASCADE);

CREATE TABLE tblDamageElementType (
    DamageElementTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    DamageElementTypeNumber LONG DEFAULT 0,
    DamageElementTypeCode TEXT(50) COLLATE NOCASE,
    DamageElementTypeDescription TEXT(255) COLLATE NOCASE,
    LinearElement YESNO DEFAULT 0,
    LinearElementDivisionLength DOUBLE DEFAULT 0,
    AutoLocateElevation YESNO DEFAULT 0,
    ElevationOffset DOUBLE DEFAULT 0,
    ElevationVariability DOUBLE DEFAULT 0,
    CondemnationRatio DOUBLE DEFAULT 0,
    CondemnableFlag YESNO DEFAULT 0);

CREATE TABLE tblFoundationType (
    FoundationTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    FoundationTypeNumber LONG DEFAULT 0,
    FoundationTypeCode TEXT(50) COLLATE NOCASE,
    FoundationTypeDescription TEXT(255) COLLATE NOCASE,
    FoundationTypeCriticalErosionAmount DOUBLE DEFAULT 0,
    ShallowFoundation YESNO DEFAULT 0);

CREATE TABLE tblConstructionType (
    ConstructionTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    ConstructionTypeNumber LONG DEFAULT 0,
    ConstructionTypeCode TEXT(50) COLLATE NOCASE,
    ConstructionTypeDescription TEXT(255) COLLATE NOCASE);

CREATE TABLE tblArmorType (
    ArmorTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    ArmorTypeNumber LONG DEFAULT 0,
    ArmorTypeCode TEXT(50) COLLATE NOCASE,
    ArmorTypeDescription TEXT(255) COLLATE NOCASE,
    ArmorCostP1 DOUBLE DEFAULT 0,
    ArmorCostP2 DOUBLE DEFAULT 0,
    ArmorCostP3 DOUBLE DEFAULT 0,
    ArmorProtectionLevelP1 DOUBLE DEFAULT 0,
    ArmorProtectionLevelP2 DOUBLE DEFAULT 0,
    ArmorProtectionLevelP3 DOUBLE DEFAULT 0);

CREATE TABLE tblDamageType (
    DamageTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    DamageTypeNumber LONG DEFAULT 0,
    DamageTypeCode TEXT(50) COLLATE NOCASE,
    DamageTypeDescription TEXT(255) COLLATE NOCASE);

CREATE TABLE tblDamageComponent (
    DamageComponentID INTEGER PRIMARY KEY AUTOINCREMENT,
    DamageComponentNumber LONG DEFAULT 0,
    DamageComponentCode TEXT(50) COLLATE NOCASE,
    DamageComponentDescription TEXT(255) COLLATE NOCASE);

CREATE TABLE tblDamageFunctionLookup (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    DamageTypeID LONG DEFAULT 0,
    DamageElementTypeID LONG DEFAULT 0,
    DamageComponentCodeID LONG DEFAULT 0,
    FoundationTypeID LONG DEFAULT 0,
    ConstructionTypeID LONG DEFAULT 0,
    ArmorTypeID LONG DEFAULT 0,
    FunctionDescriptionIDP1 LONG DEFAULT 0,
    FunctionDescriptionIDP2 LONG DEFAULT 0,
    FunctionDescriptionIDP3 LONG DEFAULT 0,
    StormDamageParameter LONG DEFAULT 0);

CREATE TABLE tblDamageFunctionLookupGrouped (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    DamageTypeID LONG DEFAULT 0,
    DamageElementTypeID LONG DEFAULT 0,
    DamageComponentCodeID LONG DEFAULT 0,
    FoundationTypeID LONG DEFAULT 0,
    ConstructionTypeID LONG DEFAULT 0,
    ArmorTypeID LONG DEFAULT 0,
    FunctionDescriptionGroupID LONG DEFAULT 0,
    StormDamageParameter LONG DEFAULT 0);

CREATE TABLE tblFunctionType (
    FunctionTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    FunctionTypeName TEXT(255) COLLATE NOCASE,
    FunctionTypeDescription TEXT(255) COLLATE NOCASE,
    XAxis TEXT(255) COLLATE NOCASE,
    YAxis TEXT(255) COLLATE NOCASE);

CREATE TABLE tblFunctionDescription (
    FunctionDescriptionID INTEGER PRIMARY KEY AUTOINCREMENT,
    FunctionTypeID LONG DEFAULT 0,
    FunctionDescriptionName TEXT(255) COLLATE NOCASE,
    FDGroupedID LONG DEFAULT 0,
    MMML LONG DEFAULT 0);

CREATE TABLE tblFunctionDescriptionGroup (
    FunctionDescriptionGroupID INTEGER PRIMARY KEY AUTOINCREMENT,
    FunctionTypeID LONG DEFAULT 0,
    FunctionDescriptionGroupName TEXT(150) COLLATE NOCASE,
    FunctionDescriptionGroupDescription TEXT(150) COLLATE NOCASE);

CREATE TABLE tblFunctionGrouped (
    FunctionGroupID INTEGER PRIMARY KEY AUTOINCREMENT,
    FunctionDescriptionGroupID LONG DEFAULT 0,
    X DOUBLE DEFAULT 0,
    YMin DOUBLE DEFAULT 0,
    YMostLikely DOUBLE DEFAULT 0,
    YMax DOUBLE DEFAULT 0);

CREATE TABLE tblScenario (
    ScenarioID INTEGER PRIMARY KEY AUTOINCREMENT,
    ScenarioName TEXT(255) COLLATE NOCASE,
    ScenarioDescription TEXT(255) COLLATE NOCASE,
    BaseYear LONG DEFAULT 0,
    StartYear LONG DEFAULT 0,
    StartMonth LONG DEFAULT 0,
    Iterations LONG DEFAULT 0,
    Duration LONG DEFAULT 0,
    Seed LONG DEFAULT 0,
    Interest DOUBLE DEFAULT 0,
    EmergencyNourishmentFlag YESNO DEFAULT 0,
    StepFlag YESNO DEFAULT 0,
    ScarpingFlag YESNO DEFAULT 0,
    CalibrationRun YESNO DEFAULT 0,
    PlannedNourishmentAlternativeID LONG DEFAULT 1,
    EmergencyNourishmentAlternativeID LONG DEFAULT 1,
    EventOutputLevel LONG DEFAULT 0,
    DebugOutputLevel LONG DEFAULT 0,
    StormOutputLevel LONG DEFAULT 0,
    NourishmentOutputLevel LONG DEFAULT 0,
    StormResponseOutputLevel LONG DEFAULT 0,
    DamageOutputLevel LONG DEFAULT 0,
    SeaLevelChangeRate DOUBLE DEFAULT 0,
    LowSLCSelected YESNO DEFAULT -1,
    IntermediateSLCSelected YESNO DEFAULT -1,
    HighSLCSelected YESNO DEFAULT -1,
    BatchRun YESNO DEFAULT 0,
    SeaLevelChangeScenarioID LONG DEFAULT 1);

CREATE TABLE tblSelectedScenario (
    ScenarioID LONG);

CREATE TABLE tblPlannedNourishmentAlternative (
    PlannedNourishmentAlternativeID INTEGER PRIMARY KEY AUTOINCREMENT,
    PlannedNourishmentAlternativeName TEXT(255) COLLATE NOCASE,
    PlannedNourishmentAlternativeDescription TEXT(255) COLLATE NOCASE,
    PlannedNourishmentStartDate DATETIME,
    NourishmentTimeIncrement DOUBLE DEFAULT 0,
    MobilizationCost DOUBLE DEFAULT 0,
    DefaultBorrowToPlacementRatio DOUBLE DEFAULT 0,
    NourishmentMobilizationThreshold DOUBLE DEFAULT 0,
    PlannedNourishmentAlternativeType LONG DEFAULT 0);

CREATE TABLE tblReachPlannedNourishmentAlternative (
    ReachPlannedNourishmentAlternativeID INTEGER PRIMARY KEY AUTOINCREMENT,
    PlannedNourishmentAlternativeID LONG DEFAULT 0,
    ReachID LONG DEFAULT 0,
    UnitPlacementCost DOUBLE DEFAULT 0,
    BorrowToPlacementRatio DOUBLE DEFAULT 0,
    ProductionRate DOUBLE DEFAULT 0,
    ProcessingOrder LONG DEFAULT 0,
    TemplateDuneHeight DOUBLE DEFAULT 0,
    TemplateDuneWidth DOUBLE DEFAULT 0,
    TemplateBermWidth DOUBLE DEFAULT 0,
    BermWidthPlannedNourishmentTrigger DOUBLE DEFAULT 0,
    DuneWidthPlannedNourishmentTrigger DOUBLE DEFAULT 0,
    DuneHeightPlannedNourishmentTrigger DOUBLE DEFAULT 0,
    ReachPlannedNourishmentMobilizationCost DOUBLE DEFAULT 0);

CREATE TABLE tblEmergencyNourishmentAlternative (
    EmergencyNourishmentAlternativeID INTEGER PRIMARY KEY AUTOINCREMENT,
    EmergencyNourishmentAlternativeName TEXT(255) COLLATE NOCASE,
    EmergencyNourishmentAlternativeDescription TEXT(255) COLLATE NOCASE,
    EmergencyNourishmentAlternativeMobilizationCost DOUBLE DEFAULT 0);

CREATE TABLE tblReachEmergencyNourishmentAlternative (
    ReachEmergencyNourishmentAlternativeID INTEGER PRIMARY KEY AUTOINCREMENT,
    EmergencyNourishmentAlternativeID LONG DEFAULT 0,
    ReachID LONG DEFAULT 0,
    UnitPlacementCost DOUBLE DEFAULT 0,
    BorrowToPlacementRatio DOUBLE DEFAULT 0,
    ProductionRate DOUBLE DEFAULT 0,
    EmergencyTemplateDuneHeight DOUBLE DEFAULT 0,
    EmergencyTemplateDuneWidth DOUBLE DEFAULT 0,
    EmergencyTemplateBermWidth DOUBLE DEFAULT 0,
    DuneHeightEmergencyNourishmentTrigger DOUBLE DEFAULT 0,
    DuneWidthEmergencyNourishmentTrigger DOUBLE DEFAULT 0,
    BermWidthEmergencyNourishmentTrigger DOUBLE DEFAULT 0,
    EmergencyMobilizationTime DOUBLE DEFAULT 0,
    ReachEmergencyMobilizationCost DOUBLE DEFAULT 0,
    ReachEmergencyMobilizationTime DOUBLE DEFAULT 0,
    PriorityOrder SMALLINT DEFAULT 0);

CREATE TABLE tblReachPlanformRate (
    ReachPlanformRateID INTEGER PRIMARY KEY AUTOINCREMENT,
    PlannedNourishmentAlternativeID LONG DEFAULT 0,
    ReachID LONG DEFAULT 0,
    NourishmentCycle SMALLINT DEFAULT 0,
    BermWidthChangeRate DOUBLE DEFAULT 0);

CREATE TABLE tblNourishmentBlackoutWindows (
    NourishmentBlackoutWindowID INTEGER PRIMARY KEY AUTOINCREMENT,
    BlackoutWindowStartMonth SMALLINT DEFAULT 0,
    BlackoutWindowStartDay SMALLINT DEFAULT 0,
    BlackoutWindowEndMonth SMALLINT DEFAULT 0,
    BlackoutWindowEndDay SMALLINT DEFAULT 0,
    BlackoutWindowDescription TEXT(100) COLLATE NOCASE);

CREATE TABLE tblStorm (
    StormID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormIdentifier TEXT(50) COLLATE NOCASE,
    StormNumber LONG DEFAULT 0,
    StormType LONG DEFAULT 0,
    RelativeProbability DOUBLE DEFAULT 0,
    PeakSurgePlusTide DOUBLE DEFAULT 0,
    DateOfStorm DATETIME,
    PeakSurge DOUBLE DEFAULT 0,
    DurationOfEffectiveSurge DOUBLE DEFAULT 0,
    PeakWaveHeight DOUBLE DEFAULT 0,
    AverageWaveHeight DOUBLE DEFAULT 0,
    WavePeriod DOUBLE DEFAULT 0,
    TideCycleID LONG DEFAULT 0,
    TideCycleOffsetAtPeakSurge DOUBLE DEFAULT 0);

CREATE TABLE tblSpecificStorms (
    SpecificStormID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormID LONG DEFAULT 0,
    DateOfStorm DATETIME,
    Active YESNO DEFAULT -1);

CREATE TABLE tblStormSeason (
    StormSeasonID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormSeasonNumber LONG DEFAULT 0,
    StormSeasonDescription TEXT(255) COLLATE NOCASE,
    StormSeasonStartMonth SMALLINT DEFAULT 0,
    StormSeasonStartDay SMALLINT DEFAULT 0,
    StormSeasonEndMonth SMALLINT DEFAULT 0,
    StormSeasonEndDay SMALLINT DEFAULT 0,
    ProbabilityOfExtraTropicalStorm DOUBLE DEFAULT 0,
    ProbabilityOfTropicalStorm DOUBLE DEFAULT 0,
    MinimumStormInterArrivalTime DOUBLE DEFAULT 0,
    StormSeasonProbabilityActive YESNO DEFAULT 0,
    MaximumNumberOfExtraTropicalStormsInSeason LONG DEFAULT 0,
    MaximumNumberOfTropicalStormsInSeason LONG DEFAULT 0,
    PreviousSeasonOverlapDays SMALLINT DEFAULT 0,
    NextSeasonOverlapDays SMALLINT DEFAULT 0);

CREATE TABLE tblOutputControl (
    OutputControlID INTEGER PRIMARY KEY AUTOINCREMENT,
    Tag TEXT(50) COLLATE NOCASE,
    Description TEXT(255) COLLATE NOCASE,
    FileSuffix TEXT(255) COLLATE NOCASE,
    Generation TEXT(255) COLLATE NOCASE,
    OutputControlFlag YESNO DEFAULT 0,
    SortOrder LONG DEFAULT 0);

CREATE TABLE tblConfigurationSettings (
    ConfigurationSettingsID INTEGER PRIMARY KEY AUTOINCREMENT,
    Tag TEXT(150) COLLATE NOCASE,
    Description TEXT(225) COLLATE NOCASE,
    Value DOUBLE);

INSERT INTO tblInputVersion (DatabaseVersion, ChangeHistory, ChangeDate) VALUES (3.6, 'Template', '2012-01-01 00:00:00');

-- 'NULL' rows: the re-assignment targets when a type is deleted, and the alternatives (ID 1) that a
-- new scenario points to.
INSERT INTO tblArmorType (ArmorTypeID, ArmorTypeNumber, ArmorTypeCode, ArmorTypeDescription) VALUES (1, 0, 'NULL', 'No armor');
INSERT INTO tblConstructionType (ConstructionTypeID, ConstructionTypeNumber, ConstructionTypeCode, ConstructionTypeDescription) VALUES (1, 0, 'NULL', 'No construction type');
INSERT INTO tblDamageElementType (DamageElementTypeID, DamageElementTypeNumber, DamageElementTypeCode, DamageElementTypeDescription) VALUES (1, 0, 'NULL', 'No damage element type');
INSERT INTO tblFoundationType (FoundationTypeID, FoundationTypeNumber, FoundationTypeCode, FoundationTypeDescription) VALUES (1, 0, 'NULL', 'No foundation type');
INSERT INTO tblPlannedNourishmentAlternative (PlannedNourishmentAlternativeID, PlannedNourishmentAlternativeName, PlannedNourishmentAlternativeDescription) VALUES (1, 'Null', 'No planned nourishment');
INSERT INTO tblEmergencyNourishmentAlternative (EmergencyNourishmentAlternativeID, EmergencyNourishmentAlternativeName, EmergencyNourishmentAlternativeDescription) VALUES (1, 'Null', 'No emergency nourishment');

INSERT INTO tblLotType (LotTypeID, LotTypeCode, LotTypeNumber, LotTypeDescription) VALUES (1, 'R', 1, 'Residential'), (2, 'V', 2, 'Vacant');

-- Damage types and components (the matrix export writes a type's description and its import looks
-- it up among the codes, so the two are alike); the function type of a damage function is named
-- <DamageTypeID>Damage<DamageComponentID> (frmExplorer.GridLayout.vb).
INSERT INTO tblDamageType (DamageTypeID, DamageTypeNumber, DamageTypeCode, DamageTypeDescription) VALUES
    (1, 1, 'EROSION', 'EROSION'), (2, 2, 'WAVE', 'WAVE'), (3, 3, 'FLOODING', 'FLOODING');
INSERT INTO tblDamageComponent (DamageComponentID, DamageComponentNumber, DamageComponentCode, DamageComponentDescription) VALUES
    (1, 1, 'STRUCTURE', 'Structure'), (2, 2, 'CONTENTS', 'Contents');
INSERT INTO tblFunctionType (FunctionTypeName, FunctionTypeDescription, XAxis, YAxis) VALUES
    ('1Damage1', 'Fractional erosion damage to structure', 'Erosion (feet)', 'Fractional Damage'),
    ('1Damage2', 'Fractional erosion damage to contents', 'Erosion (feet)', 'Fractional Damage'),
    ('2Damage1', 'Fractional wave damage to structure', 'Wave height (feet)', 'Fractional Damage'),
    ('2Damage2', 'Fractional wave damage to contents', 'Wave height (feet)', 'Fractional Damage'),
    ('3Damage1', 'Fractional flooding damage to structure', 'Flood depth (feet)', 'Fractional Damage'),
    ('3Damage2', 'Fractional flooding damage to contents', 'Flood depth (feet)', 'Fractional Damage');

-- Output reports and configuration settings as PopulateOutputControlTable and
-- PopulateConfigurationSettingsTable write them, with the rows of the upgrade steps to 3.6.
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Debug', 'Debug file Information - not generally user-friendly', '.dbg', 'Throughout simulation', -1, 99);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Echo', 'Echo of input data', '.ech', 'One time, after reading input data', -1, 20);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Event', 'Event output', '.evn', 'Within simulation on relevant events', -1, 80);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('AnimationSetup ', 'Setup file for 3-d planform animation', '_AnimationSetup.csv', 'One time, after reading input data', 0, 70);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('CoordinateChecks ', 'Data Checking for Reach / Lot / Damage Element Coordinates', '_CoordinateChecks.txt', 'One time, after reading input data', 0, 20);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('DamageElementEcho', 'Echo of input damage element information', '_DamageElementEcho.csv', 'One time, after reading input data', 0, 20);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('DamageElementErrors', 'Error messages from coordinate checking for damage elements', '_DamageElementErrors.csv', 'One time, after reading input data', 0, 20);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('DECondemnation', 'Damage Element condemnation information', '_DECondemnation.csv', 'On event if condemnation takes place', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('DESummary', 'Value summaries by damage element type (DESummary1) and type and reach (DESummary2)', '_DESummary1.csv and _DESummary2.csv', 'One time, after reading input data', 0, 20);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ENSummary', 'Emergency Nourishment Summary (volume, cost) by reach', '_ENSummary.csv', 'End of simulation statistics', -1, 40);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('LandLoss', 'End of Year Reach Locations, Dimensions, and Statistics', '_LandLoss.csv', 'End of year', 0, 60);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('LookupQuality', 'Report of shore response lookups that fall outside tolerances', '_LookupQuality.csv', 'Exception report on storm response event', 0, 80);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('LotCondemnation', 'Report of lots marked as unbuildable', '_LotCondemnation.csv', 'On event causing lot to be unbuildable', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('LotEcho', 'Echo of lot input information', '_LotEcho.csv', 'One time, after reading input data', 0, 20);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('LotErrors', 'Error report for lot location, area outside of tolerance limits', '_LotErrors.csv', 'One time, after reading input data', 0, 20);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('MorphologyTimeLine', 'Post-processing 2-D animation driver files', '_MorphologyTimeLine and _MorphologyConstants.csv', 'Within simulation on relevant events', -1, 2);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Nourishment', 'Report of costs, volume for planned and emergency nourishment event', '_Nourishment.csv', 'Within simulation on planned or emergency nourishment events', -1, 3);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ProfileResponse', 'Text output for reviewing details of storm-induced morphology change calculations', '_ProfileResponse.dbg', 'Within simulation on storm-induced morphology change event', -1, 95);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Reach', 'Information by reach at constant times within simulation (can get very large)', '_Reach.csv', 'Within simulation at user-selectable report interval', 0, 40);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Reach2', 'End of year report on reach profile', '_Reach2.csv', 'Within simulation, end of year', 0, 50);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ReachChangeStatistics', 'Statistical Summary of Reach profile changes', '_ReachChangeStatistics.csv', 'End of simulation', 0, 40);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ReachIteration', 'Totals by reach for damages, emergency nourishment, profile location at end of iteration', '_ReachIteration.csv', 'End of each iteration', 0, 5);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ReachStatistics', 'End of simulation statistics on each reach (erosion, damages, emergency nourishment, etc.)', '_ReachStatistics.csv', 'End of simulation', 0, 50);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Rebuilding', 'Report by damage element of initial and rebuilt structure and contents value', '_Rebuilding.csv', 'Within simulation on completion of rebuilding', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('StormGeneration', 'Information on each generated storm', '_StormGeneration.csv', 'Within Simulation on storm event', 0, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('StormIteration', 'Statistics on number of storms by iteration, season, storm type', '_StormIteration.csv', 'End of iteration', 0, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('StormResponse', 'Pre and post-storm morphology information', '_StormResponse.csv', 'Within Simulation on storm event', -1, 1);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('DamageValueHistory', 'Structure and Contents value by damage element over time', '_DamageValueHistory.csv', 'Within simulation on change in damage element value due to storm or rebuilding', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ReachYearlyDamages', 'Structure and Contents damages by reach and year', '_ReachYearlyDamages.csv', 'Within simulation on year', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ReachYearlyDamagesByType', 'Structure and Contents damages by reach,year, damage element type', '_ReachYearlyDamagesByType.csv', 'Within simulation on year when damages exist', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Damage', 'Structure and Contents damage each damage occurrence', '_Damage.csv', 'Within simulation when damages exist', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('Damage2', 'Structure and Contents damage each damage occurrence alternate format', '_Damage2.csv', 'Within simulation when damages exist', 0, 30);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('PlannedNourishment', 'Information on Each Planned Nourishment Cycle', '_PlannedNourishment.csv', 'Within simulation on checking and ending reach nourishment', -1, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ReachPlannedNourishment', 'Information on Each Reach Planned Nourishment', '_PlannedNourishmentReach.csv', 'Within simulation', -1, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('EmergencyNourishment', 'Detailed Information on Each Reach Emergency Nourishment', '_EmergencyNourishment.csv', 'Within simulation', -1, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('NourishmentCalendar', 'Start and Finish of Planned and Emergency plus blackout windows', '_NourishmentCalendar.csv', 'Within simulation', -1, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('ArmorStatus', 'Information on Lot Armoring Status', '_ArmorStatus.csv', 'Within simulation', -1, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('SeaLevelChange', 'Information on Sea Level Change By Event', '_SeaLevelChange.csv', 'Within simulation', -1, 10);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('EmergencyNourishmentDebug', 'EN Debug file Information - not generally user-friendly', '_EmergencyNourishment.dbg', 'Throughout simulation', -1, 99);
INSERT INTO tblOutputControl (Tag, Description, FileSuffix, Generation, OutputControlFlag, SortOrder) VALUES ('PlanformDebug', 'Planform Debug Information - can be large', '_PlanformDebug.csv', 'Throughout simulation at time step', -1, 99);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('TimeStep', 'Time step for planform / historical adjustments, days', 7);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('StormRecoveryPeriod', 'Time in days after storm for recovery to be applied', 21);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('DamageElementDistanceTolerance', 'Tolerance (feet) for damage element distance checks', 10);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('MaximumRecoverableScarping', 'Maximum amount of scarping that can be recovered (feet)', 5);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('EmergencyNourishmentMobilizationTimeThreshold', 'Time Window after end of last Emergency Nourishment at which mobilization must be applied', 20);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('LookupBermWidthExceptionReportTolerance', 'Value in feet for flagging exception report on lookups for berm width', 20);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('LookupDuneWidthExceptionReportTolerance', 'Value in feet for flagging exception report on lookups for dune width', 20);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('LookupDuneHeightExceptionReportTolerance', 'Value in feet for flagging exception report on lookups for dune height', 20);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('LotArmoringInEffect', 'Lot Armoring In Effect if > 0', -1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('BarrowFloodingFlag', 'Use Barrow Flooding Approach if > 0', -1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ToleranceNoProfileChange', 'tolerance for assume no profile change (de minimis)', 0.1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('NoWriteToDataBase', 'Turn off writing to output data base if > 0 (used for testing)', 0);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('EmergencyNourishmentFillDensitySpecification', 'Cubic Yards/Foot Fill Density For Emergency Nourishment', 4);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('EmergencyNourishmentTriggerAdjustment', 'Emergency Nourishment Trigger Adjustment > 0 set trigger less than dune width by amount', 1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('TimeStepReportInterval', 'Report every nth time step (0 = no report, 1 = every time step, 2= every 2nd time step, etc.', 10);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('DataCheckMinimumLotSize', 'Minimum Lot Size, in acres, for data check flag (lots below this size will be flagged)', 0.1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('DataCheckMaximumLotSize', 'Maximum Lot Size, in acres, for data check flag (lots above this size will be flagged)', 0.1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('StormGenerationOnly', 'Storm Generation Run Only if > 0', 0);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('CondemnationRatio', 'global condemnation ratio', 0.5);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('UsePlanform', 'if >=0 apply stored planform rates, if < 0 planform = 0 all reaches', 1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('BarrowFloodingReductionAmount', 'Amount to reduce the returned water level in Barrow flooding approach', 0);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('BarrowFloodingReductionMultiplier', 'Amount to multiply the returned water level in Barrow flooding approach', 1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('BarrowFloodingReductionThreshold', 'If adjusted Barrow value < Threshold then set flooding value to 0', 0);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('DepthOfClosureMultiplier', 'Multiplier on entered depth of closure for use in morphology change calculations', 1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('EmergencyNourishmentScheduledNourishmentBlackoutWindowMultiplier', 'Multiplier on reach emegency nourishment mobilization to set blackout window before scheduled', 2);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectArmorConstructionCostPerFoot', 'Default Armor Construction Cost Per Foot', 100);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectArmorConstructionMobilizationTime', 'Default Armor Construction Mobilization Time', 20);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectArmorConstructionTimePerFoot', 'Default Armor Construction Time Per Foot', 0.2);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectDistanceTriggerForArmorConstruction', 'Default Distance Trigger For Armor Construction', 50);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectErosionArmorFailureThreshold', 'Default Armor Failure Threshold Value (feet) for Erosion', 2);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectFloodingArmorFailureThreshold', 'Default Armor Failure Threshold Value (feet) for Flooding', 3);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectWaveDamageArmorFailureThreshold', 'Default Armor Failure Threshold Value (feet) for WaveDamage', 4);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('ProjectArmorConstructionMobilizationCost', 'Default Lot Armor Construction Mobilization Cost', 100);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('OutputWindowIterationBegin', 'Start Iteration Number for Output Window', -1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('OutputWindowIterationEnd', 'End Iteration Number for Output Window', 10000000);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('OutputWindowDurationBegin', 'Start Duration Time for Output Window', -1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('OutputWindowDurationEnd', 'End Duration Time for Output Window', 1000000);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('BermCrestToDepthOfClosureDistance', 'Horizontal Width of Active Profile (Representative Distance Between Berm Crest and Depth of Closure, feet)', 900);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('SLCErosionRatio', 'factor relating the volume of eroded material required to yield a unit volume of compatible beach sand (overfill ratio, accounts for fines/organics embedded in the eroded beach).  must be >= 1.0', 1);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('AppliedErosionAdjustmentInterval', 'Number of years to do forward-looking adjustment for sea level change (1, 5, 10) - note, must be whole number', 5);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('FractionalLotArmoringThreshold', 'Fractional armor damage threshold - if damage >= value, armor is considered failed', 0.5);
INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('UseUnshiftedProfileForArmorFailureTriggering', 'If >=0 use unshifted profile for armor failure triggering calculations, if < 0 use shifted profile', 1);

COMMIT;
