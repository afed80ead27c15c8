''' <summary>
''' The kinds of header node in the navigation tree (clsTreeNodeHeader.HeaderType).
''' </summary>
Public Enum enuTreeNodeHeaderType
    Scenarios
    Profiles
    Lots
    Reaches
    DamageElements
    Project
    DamageFunctions
    DamageFunctionMatrix
    SubmergedProfiles
    Storms
    SpecificStorms
    ProjectConfigurationData
    ProjectDefinitions
    HazusConfigurations
    MonteCarloConfigurations
    ProjectConstants
    ProjectGrids
    ProjectFilenames
    ProjectImportFilenames
    ProjectRasterDataSource
    ProjectDefaultElevationSourceNames
    DefinedExposureGroups
    ProjectStormData
    DuneCrestDefinitionTypes
    ProjectAnalysisOptions
    ProjectRasterDatasetGrids
    ProjectRasterDatasetGridsFromXMLConfigFile
    ReachRasterDataSet
    Reach
End Enum
