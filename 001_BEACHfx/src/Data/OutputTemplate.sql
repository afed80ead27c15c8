-- OutputTemplate.odb: the output database of a BEACHfx project (version 1.8), as a SQLite script for
-- the Jet stand-in (stubs/Jet). Built into Data\Template\OutputTemplate.odb by Data.targets; the
-- governor reaches these tables through links (ztblLink_OutputTables).
PRAGMA journal_mode=WAL;
BEGIN;

CREATE TABLE tblOutputVersion (
    DatabaseVersion SINGLE,
    ChangeHistory TEXT(255) COLLATE NOCASE,
    ChangeDate DATETIME);

CREATE TABLE tblOutputScenarioRuns (
    ScenarioRunID INTEGER PRIMARY KEY AUTOINCREMENT,
    ScenarioID LONG DEFAULT 0,
    ProjectsID LONG,
    RunDate DATETIME,
    SeaLevelChangeScenario TEXT(250) COLLATE NOCASE,
    SeaLevelChangeRate DOUBLE DEFAULT 0);

CREATE TABLE tblOutputStatistics (
    OutputStatisticsID INTEGER PRIMARY KEY AUTOINCREMENT,
    ScenarioRunID LONG DEFAULT 0,
    StatisticTypeID LONG DEFAULT 0,
    ID1 LONG DEFAULT 0,
    MinimumValue DOUBLE,
    AverageValue DOUBLE,
    MaximumValue DOUBLE);

CREATE TABLE tblOutputHistogram (
    OutputHistogramID INTEGER PRIMARY KEY AUTOINCREMENT,
    ScenarioRunID LONG DEFAULT 0,
    StatisticTypeID LONG DEFAULT 0,
    ID1 LONG DEFAULT 0,
    BinNumber LONG DEFAULT 0,
    BinLowerValue DOUBLE,
    BinUpperValue DOUBLE,
    BinCount LONG DEFAULT 0);

CREATE TABLE tblScenarios (
    ScenarioRunID LONG,
    ScenarioID LONG DEFAULT 0,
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
    PlannedNourishmentAlternativeID LONG DEFAULT 0,
    EmergencyNourishmentAlternativeID LONG DEFAULT 0,
    SeaLevelChangeScenarioID LONG DEFAULT 0,
    SeaLevelChangeScenario TEXT(250) COLLATE NOCASE,
    SeaLevelChangeRate DOUBLE DEFAULT 0);

CREATE TABLE tblStatisticsType (
    StatisticTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    StatisticCategoryID LONG DEFAULT 0,
    StatisticName TEXT(255) COLLATE NOCASE,
    StatisticDescription TEXT(255) COLLATE NOCASE,
    StatisticUnitsID LONG DEFAULT 0);

CREATE TABLE tblStatisticCategory (
    StatisticCategoryID INTEGER PRIMARY KEY AUTOINCREMENT,
    StatisticCategory TEXT(50) COLLATE NOCASE);

CREATE TABLE tblStatisticsUnits (
    StatisticsUnitsID INTEGER PRIMARY KEY AUTOINCREMENT,
    StatisticsUnitsName TEXT(50) COLLATE NOCASE,
    StatisticsUnitsDescription TEXT(255) COLLATE NOCASE);

CREATE TABLE tblApplicationType (
    ApplicationTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    ApplicationType TEXT(50) COLLATE NOCASE);

INSERT INTO tblOutputVersion (DatabaseVersion, ChangeHistory, ChangeDate) VALUES (1.8, 'Template', '2012-01-01 00:00:00');
INSERT INTO tblApplicationType (ApplicationType) VALUES ('Beachfx');
INSERT INTO tblStatisticCategory (StatisticCategoryID, StatisticCategory) VALUES (1, 'AVERAGE');
INSERT INTO tblStatisticsUnits (StatisticsUnitsID, StatisticsUnitsName, StatisticsUnitsDescription) VALUES
    (1, '$', 'Dollars'), (2, 'Count', 'Count'), (3, 'Feet', 'Feet'), (4, 'CuYd', 'Cubic Yards');
-- The results graphs read types 33 and 34 (structure and contents damage), 44 (emergency
-- nourishment count), 45 (its cost) and 47 (its volume) by number (modResultsControl.vb).
INSERT INTO tblStatisticsType (StatisticTypeID, StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID) VALUES
    (33, 1, 'TotalStructure', 'Structure damage', 1),
    (34, 1, 'TotalContents', 'Contents damage', 1),
    (44, 1, 'EmergencyNourishmentCount', 'Emergency nourishment count', 2),
    (45, 1, 'EmergencyNourishmentCost', 'Emergency nourishment cost', 1),
    (46, 1, 'TotalEmergencyNourishmentCost', 'Total emergency nourishment cost', 1),
    (47, 1, 'EmergencyNourishmentVolume', 'Emergency nourishment volume', 4),
    (48, 1, 'BermWidth', 'Berm width', 3),
    (49, 1, 'DuneWidth', 'Dune width', 3),
    (50, 1, 'DuneHeight', 'Dune height', 3),
    (51, 1, 'PlannedNourishmentCount', 'PlannedNourishmentCount', NULL),
    (52, 1, 'PlannedNourishmentCost', 'PlannedNourishmentCost', NULL),
    (53, 1, 'PlannedNourishmentVolume', 'PlannedNourishmentVolume', NULL),
    (54, 1, 'ENMobilizationCost', 'ENMobilizationCost', NULL);
COMMIT;
