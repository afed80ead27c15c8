''' <summary>
''' The kinds of object frmImportObjectFromCSV imports.
''' </summary>
Public Enum importObject
    DetailedProfiles
    Storms
    SpecificStorms
    Scenarios
    DamageFunctions
    DamageFunctionMatrix
End Enum
