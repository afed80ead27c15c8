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
    ReachPlannedNourishment = 4 ' planned nourishment alternatives of a reach
    Lots = 5
    DamageElements = 6
    ReachEmergencyNourishment = 7 ' emergency nourishment alternatives of a reach
    DamageFunctions = 8
    DamageFunctionMatrix = 9
    Storms = 10
    SubmergedProfiles = 11
    SpecificStorms = 12
    PlannedNourishmentAlternatives = 13
    EmergencyNourishmentAlternatives = 14
    NourishmentBlackoutWindows = 15
    ArmorTypes = 16
    ConstructionTypes = 17
    DamageElementTypes = 18
    FoundationTypes = 19
    LotTypes = 20
    DamageTypes = 21
    DamageComponents = 22
    StormSeasons = 23
    OutputControl = 24
    ConfigurationSettings = 25
    ProjectConfiguration = 26 ' the project's lookup lists
    ReachNourishmentAlternatives = 27 ' nourishment alternatives of all reaches
    ReachPlanformRate = 28 ' planform rates of a reach
    ReachPlannedNourishmentAll = 29
    ReachEmergencyNourishmentAll = 30
    ReachPlanformRateAll = 31
End Enum
