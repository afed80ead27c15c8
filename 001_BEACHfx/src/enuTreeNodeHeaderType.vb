''' <summary>
''' The kinds of header node in the navigation tree (clsTreeNodeHeader.HeaderType). The values are
''' the header codes the explorer passes to clsTreeNodeHeader.New (3 "Reaches", 4 "Planned
''' Nourishment Alternative", 5 "Lots", 6 "Damage Elements", 7 "Emergency Nourishment Alternative",
''' 11 "Detailed Submerged Profile", 28 "Reach Planform Rate"); the configuration-list headers take
''' the other names, one each.
''' </summary>
Public Enum enuTreeNodeHeaderType
    Scenarios = 0
    Profiles = 1
    Project = 2
    Reaches = 3
    ProjectRasterDatasetGrids = 4       ' planned nourishment alternatives of a reach
    Lots = 5
    DamageElements = 6
    ReachRasterDataSet = 7              ' emergency nourishment alternatives of a reach
    DamageFunctions = 8
    DamageFunctionMatrix = 9
    Storms = 10
    SubmergedProfiles = 11
    SpecificStorms = 12
    ProjectConfigurationData = 13       ' planned nourishment alternatives
    ProjectDefinitions = 14             ' emergency nourishment alternatives
    HazusConfigurations = 15            ' nourishment blackout windows
    MonteCarloConfigurations = 16       ' armor types
    ProjectConstants = 17               ' construction types
    ProjectGrids = 18                   ' damage element types
    ProjectFilenames = 19               ' foundation types
    ProjectImportFilenames = 20         ' lot types
    ProjectRasterDataSource = 21        ' damage types
    ProjectDefaultElevationSourceNames = 22 ' damage components
    DefinedExposureGroups = 23          ' storm seasons
    ProjectStormData = 24               ' output control
    DuneCrestDefinitionTypes = 25       ' configuration settings
    ProjectAnalysisOptions = 26         ' the project's lookup lists
    ProjectRasterDatasetGridsFromXMLConfigFile = 27 ' nourishment alternatives of all reaches
    Reach = 28                          ' planform rates of a reach
    ReachPlannedNourishmentAll = 29
    ReachEmergencyNourishmentAll = 30
    ReachPlanformRateAll = 31
End Enum
