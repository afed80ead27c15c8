Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The grids' value lists (drop-downs), built from the lookup tables; modXML.ReadGridSettings names them.
''' </summary>
Public Module modGridValueLists

    Public Sub GenerateLotTypeDropDown(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakeDEDropDowns(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakePlannedNourishmentDropDown(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakeEmerPlannedNourishmentDropDown(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakeSeaLevelChangeDropDown(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub GeneratePNATypeDropDown(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakeFunctionTypeDropDowns(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakeDamageFunctionTypeDropDowns(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakeReachDropDown(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakePointLocationDropDowns(ByRef ugDataGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub MakeSpecificStormsDropDowns(ByRef ugDataGrid As UltraGrid, ByRef uddDropDown As UltraDropDown)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

End Module
