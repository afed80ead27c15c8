''' <summary>
''' Constants shared by the import, upgrade and results code.
''' </summary>
Public Module modConstants

    ''' <summary>Returned by an importer that stopped before writing anything.</summary>
    Public Const INVALID_MINUS_ONE As Integer = -1

    ''' <summary>The input and output database version this program reads and upgrades to.</summary>
    Public Const INPUT_OUTPUT_VERSION_SUPPORT_CURRENT As Single = 3.6

    ''' <summary>The cost columns of an .itr line (columns 2, 3 and 4).</summary>
    Public Enum ITRData
        Mobilization_Cost
        Placement_Cost
        Damages_Cost
    End Enum

End Module
