Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The grids' value lists (drop-downs), built from the lookup tables; modXML.ReadGridSettings names them.
''' Each list is keyed as the grid-layout files name it in their valuelistColumn elements; a cell
''' stores the ID and shows the list text.
''' </summary>
Public Module modGridValueLists

    ''' <summary>
    ''' Adds (or refills) the value list strKey from strSQL, whose first column is the stored value
    ''' and second column the text shown.
    ''' </summary>
    Private Sub AddValueList(ByRef ugDataGrid As UltraGrid, ByVal strKey As String, ByVal strSQL As String)
        Dim cnData As New OleDbConnection
        Dim vlList As ValueList

        Try
            If ugDataGrid.DisplayLayout.ValueLists.Exists(strKey) Then
                vlList = ugDataGrid.DisplayLayout.ValueLists(strKey)
            Else
                vlList = ugDataGrid.DisplayLayout.ValueLists.Add(strKey)
            End If
            vlList.ValueListItems.Clear()
            If connectToData(cnData, "") Then
                For Each row As DataRow In FillTable(cnData, strSQL).Rows
                    vlList.ValueListItems.Add(row(0), TextOf(row(1)))
                Next
            End If
        Catch ex As Exception
            WriteUnhandledError("AddValueList", "modGridValueLists", ex, strSQL)
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

    Public Sub GenerateLotTypeDropDown(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "LotType", "SELECT LotTypeID, LotTypeCode FROM tblLotType ORDER BY LotTypeNumber;")
    End Sub

    'The type lists of a damage element
    Public Sub MakeDEDropDowns(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "DamageElementType", "SELECT DamageElementTypeID, DamageElementTypeCode FROM tblDamageElementType ORDER BY DamageElementTypeNumber;")
        AddValueList(ugDataGrid, "FoundationType", "SELECT FoundationTypeID, FoundationTypeCode FROM tblFoundationType ORDER BY FoundationTypeNumber;")
        AddValueList(ugDataGrid, "ConstructionType", "SELECT ConstructionTypeID, ConstructionTypeCode FROM tblConstructionType ORDER BY ConstructionTypeNumber;")
        AddValueList(ugDataGrid, "ArmorType", "SELECT ArmorTypeID, ArmorTypeCode FROM tblArmorType ORDER BY ArmorTypeNumber;")
    End Sub

    Public Sub MakePlannedNourishmentDropDown(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "PlannNour", "SELECT PlannedNourishmentAlternativeID, PlannedNourishmentAlternativeName FROM tblPlannedNourishmentAlternative ORDER BY PlannedNourishmentAlternativeName;")
    End Sub

    Public Sub MakeEmerPlannedNourishmentDropDown(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "EmerPlannNour", "SELECT EmergencyNourishmentAlternativeID, EmergencyNourishmentAlternativeName FROM tblEmergencyNourishmentAlternative ORDER BY EmergencyNourishmentAlternativeName;")
    End Sub

    Public Sub MakeSeaLevelChangeDropDown(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "SeaLevelChange", "SELECT SeaLevelChangeScenarioID, SeaLevelChangeScenario FROM tblSeaLevelChangeScenario ORDER BY SeaLevelChangeNumber;")
    End Sub

    Public Sub GeneratePNATypeDropDown(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "PNAType", "SELECT PlannedNourishmentTypeID, PlannedNourishmentType FROM tblPlannedNourishmentType ORDER BY PlannedNourishmentTypeNumber;")
    End Sub

    Public Sub MakeFunctionTypeDropDowns(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "FunctionType", "SELECT FunctionTypeID, FunctionTypeName FROM tblFunctionType ORDER BY FunctionTypeName;")
    End Sub

    'The lists of the damage function matrix: the six types and the functions
    Public Sub MakeDamageFunctionTypeDropDowns(ByRef ugDataGrid As UltraGrid)
        MakeDEDropDowns(ugDataGrid)
        AddValueList(ugDataGrid, "DamageType", "SELECT DamageTypeID, DamageTypeCode FROM tblDamageType ORDER BY DamageTypeNumber;")
        AddValueList(ugDataGrid, "DamageComponent", "SELECT DamageComponentID, DamageComponentCode FROM tblDamageComponent ORDER BY DamageComponentNumber;")
        AddValueList(ugDataGrid, "FunctionDescriptionGroup", "SELECT FunctionDescriptionGroupID, FunctionDescriptionGroupName FROM tblFunctionDescriptionGroup ORDER BY FunctionDescriptionGroupName;")
    End Sub

    Public Sub MakeReachDropDown(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "Reaches", "SELECT ReachID, ReachDescription FROM tblReach ORDER BY ReachNumber;")
    End Sub

    Public Sub MakePointLocationDropDowns(ByRef ugDataGrid As UltraGrid)
        AddValueList(ugDataGrid, "PointLocation", "SELECT RepresentativePointLocationNumber, RepresentativePointLocationDescription FROM tblRepresentativePointLocationType ORDER BY RepresentativePointLocationNumber;")
    End Sub

    ''' <summary>
    ''' The storms a specific storm can be: the value list "SpecificStorms" and the explorer's
    ''' drop-down grid, which shows each storm with its number and date.
    ''' </summary>
    Public Sub MakeSpecificStormsDropDowns(ByRef ugDataGrid As UltraGrid, ByRef uddDropDown As UltraDropDown)
        Dim cnData As New OleDbConnection
        Const strSQL As String = "SELECT StormID, StormIdentifier, StormNumber, DateOfStorm FROM tblStorm ORDER BY StormNumber;"

        AddValueList(ugDataGrid, "SpecificStorms", strSQL)
        Try
            If connectToData(cnData, "") Then
                uddDropDown.DataSource = FillTable(cnData, strSQL)
                uddDropDown.ValueMember = "StormID"
                uddDropDown.DisplayMember = "StormIdentifier"
            End If
        Catch ex As Exception
            WriteUnhandledError("MakeSpecificStormsDropDowns", "modGridValueLists", ex, strSQL)
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

End Module
