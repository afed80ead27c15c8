-- SRDTemplate.sdb: the storm-response database of a BEACHfx project (version 1.2), as a SQLite
-- script for the Jet stand-in (stubs/Jet). Built into Data\Template\SRDTemplate.sdb by Data.targets;
-- the governor reaches these tables through links (ztblLink_SRDTables). SBeachImport fills them.
PRAGMA journal_mode=WAL;
BEGIN;

CREATE TABLE tblSRDVersion (
    DatabaseVersion SINGLE,
    ChangeHistory TEXT(255) COLLATE NOCASE,
    ChangeDate DATETIME);

CREATE TABLE tblStormResponse (
    StormResponseID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormID LONG DEFAULT 0,
    ProfileID LONG DEFAULT 0,
    PreStormBermWidth DOUBLE DEFAULT 0,
    PreStormDuneWidth DOUBLE DEFAULT 0,
    PreStormDuneHeight DOUBLE DEFAULT 0,
    PostStormBermWidthChange DOUBLE DEFAULT 0,
    PostStormDuneWidthChange DOUBLE DEFAULT 0,
    PostStormDuneHeightChange DOUBLE DEFAULT 0,
    PostStormUplandWidthChange DOUBLE DEFAULT 0,
    ErodedVolumeAboveBerm DOUBLE DEFAULT 0,
    ResponseType LONG DEFAULT 0);

CREATE TABLE tblStormResponseProfileDescription (
    StormResponseProfileDescriptionID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormResponseProfileTypeID LONG DEFAULT 0,
    StormResponseID LONG DEFAULT 0,
    StormResponseProfileName TEXT(255) COLLATE NOCASE);

CREATE TABLE tblStormResponseProfile (
    StormResponseProfileID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormResponseProfileDescriptionID LONG DEFAULT 0,
    X DOUBLE DEFAULT 0,
    Y DOUBLE DEFAULT 0);

CREATE TABLE tblStormResponseProfileType (
    StormResponseProfileTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormResponseProfileTypeNumber LONG DEFAULT 0,
    StormResponseProfileTypeDescription TEXT(255) COLLATE NOCASE);

CREATE TABLE tblStormResponseDamageParameter (
    StormResponseDamageParameterID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormResponseDamageParameterTypeID LONG DEFAULT 0,
    StormResponseID LONG DEFAULT 0,
    StormResponseDamageParameterValue DOUBLE DEFAULT 0);

CREATE TABLE tblStormResponseDamageParameterType (
    StormResponseDamageParameterTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    StormResponseDamageParameterTypeCode TEXT(50) COLLATE NOCASE,
    StormResponseDamageParameterTypeDescription TEXT(255) COLLATE NOCASE,
    StormResponseDamageParameterTypeNumber LONG DEFAULT 0);

INSERT INTO tblSRDVersion (DatabaseVersion, ChangeHistory, ChangeDate) VALUES (1.2, 'Template', '2012-01-01 00:00:00');
-- Profile types 1, 2 and 3: erosion, water level plus setup, wave height (SBeachImport).
INSERT INTO tblStormResponseProfileType (StormResponseProfileTypeNumber, StormResponseProfileTypeDescription) VALUES
    (1, 'Erosion'), (2, 'Maximum water elevation plus setup'), (3, 'Maximum wave height');
INSERT INTO tblStormResponseDamageParameterType (StormResponseDamageParameterTypeCode, StormResponseDamageParameterTypeDescription, StormResponseDamageParameterTypeNumber) VALUES
    ('BermWChang', 'Amount the berm width has changed', 4);
COMMIT;
