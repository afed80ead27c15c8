Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials

''' <summary>
''' A header node that groups the child objects of a profile, reach or lot (Reaches, Lots, Damage
''' Elements, nourishment alternatives, ...) or a configuration list. HeaderType holds a value of
''' enuTreeNodeHeaderType or HEADERCHILD_DETAILS.
''' </summary>
Public Class clsTreeNodeHeader
    Inherits UltraTreeNode

    ''' <summary>
    ''' Compared against enuTreeNodeHeaderType values in the constructor and in ItemSelected.
    ''' </summary>
    Public Property HeaderType() As Integer
    ''' <summary>
    ''' The lot, reach and profile IDs of the owning object, with 0 meaning none. ItemSelected uses
    ''' them as grid filters, and a nonzero ProfileID makes GenerateGraphs draw.
    ''' </summary>
    Public Property LotID() As Integer
    Public Property ReachID() As Integer
    Public Property ProfileID() As Integer

    ''' <summary>
    ''' Adds the header under its object: the lot when intLotID is set, else the reach, else the
    ''' profile, else tnParent or the Study root (a Project header is the root itself). Its key is
    ''' strKey when given, else the parent's key, "|" and the header type, e.g. "Reach 4|5" for the
    ''' Lots of reach 4. A header already in the tree under that key is not added twice.
    ''' </summary>
    Public Sub New(ByRef tvTree As UltraTree, ByVal strText As String, ByVal intHeaderType As Integer, ByVal intLotID As Integer, ByVal intReachID As Integer, ByVal intProfileID As Integer, _
                   Optional ByVal tnParent As UltraTreeNode = Nothing, Optional ByVal strKey As String = "")
        Try
            Me.Text = strText
            Me.HeaderType = intHeaderType
            Me.LotID = intLotID
            Me.ReachID = intReachID
            Me.ProfileID = intProfileID

            If tnParent Is Nothing Then
                ' Select Case True takes the first case that holds, so a header given lot, reach
                ' and profile IDs goes under the lot. A Project header matches the empty first
                ' case and keeps tnParent as Nothing.
                Select Case True
                    Case intHeaderType = enuTreeNodeHeaderType.Project
                    Case intLotID <> 0 : tnParent = tvTree.GetNodeByKey("Lot " & intLotID)
                    Case intReachID <> 0 : tnParent = tvTree.GetNodeByKey("Reach " & intReachID)
                    Case intProfileID <> 0 : tnParent = tvTree.GetNodeByKey("Pr " & intProfileID)
                    Case Else : tnParent = tvTree.GetNodeByKey("Study")
                End Select
            End If

            ' A Project header with no strKey and no parent gets "|" plus its type number as its
            ' key.
            If strKey = "" Then strKey = If(tnParent Is Nothing, "", tnParent.Key) & "|" & intHeaderType
            ' On a duplicate key the object is left out of the tree with no key set, so the caller
            ' holds a node that is not in the tree.
            If tvTree.GetNodeByKey(strKey) IsNot Nothing Then Exit Sub
            ' Other classes find headers by this key, e.g. clsReach looks up "Pr " & profile ID &
            ' "|" & Reaches, so the format must stay in step with them.
            Me.Key = strKey

            If intHeaderType = enuTreeNodeHeaderType.Project Then
                tvTree.Nodes.Add(Me)
            Else
                tnParent.Nodes.Add(Me)
            End If
        Catch ex As Exception
            ' A parent key not found in the tree leaves tnParent as Nothing and fails at
            ' Nodes.Add; the error is logged with the header text and the node is not added.
            WriteUnhandledError("New", "clsTreeNodeHeader", ex, strText)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the list the header stands for in the grid (the reaches of its profile, the lots of its
    ''' reach, a lookup table, ...). Group headers and the project root hide the grid.
    ''' </summary>
    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        ' strTable staying "" marks a header type with no list, which hides the grid below.
        Dim strTable As String = ""
        Dim strTag As String = ""
        Dim strOrder As String = ""

        Try
            Select Case Me.HeaderType
                ' These five cases reload the grid on every selection, without the tag check used
                ' by the project lists.
                Case enuTreeNodeHeaderType.Scenarios
                    ShowPopulatedGrid(daData, ugDataGrid, "tblScenario", 0, "")
                Case enuTreeNodeHeaderType.Profiles
                    ShowPopulatedGrid(daData, ugDataGrid, "tblProfile", 0, "")
                Case enuTreeNodeHeaderType.Reaches
                    ' Reaches are filtered by ProfileID, lots by ReachID and damage elements by
                    ' LotID; the title uses the owning node's text.
                    ShowPopulatedGrid(daData, ugDataGrid, "tblReach", Me.ProfileID, "Reaches: " & Me.Parent.Text)
                Case enuTreeNodeHeaderType.Lots
                    ShowPopulatedGrid(daData, ugDataGrid, "tblLotInventory", Me.ReachID, "Lots: " & Me.Parent.Text)
                Case enuTreeNodeHeaderType.DamageElements
                    ShowPopulatedGrid(daData, ugDataGrid, "tblDamageElementInventory", Me.LotID, "Damage Elements: " & Me.Parent.Text)
                Case enuTreeNodeHeaderType.SubmergedProfiles
                    ' The tag joins the list name with the owning ID, as in clsReach's "Reach|PR"
                    ' tag, so each profile's or reach's list counts as a separate grid content.
                    ShowTableInGrid(daData, ugDataGrid, "SELECT * FROM tblSubmergedProfile WHERE ProfileID = " & Me.ProfileID & " ORDER BY X;", _
                                    "tblSubmergedProfile", "SubPr|PR" & Me.ProfileID, "Detailed Submerged Profile: " & Me.Parent.Text, "ProfileID", Me.ProfileID)
                Case enuTreeNodeHeaderType.ReachPlannedNourishment
                    ShowTableInGrid(daData, ugDataGrid, "SELECT * FROM tblReachPlannedNourishmentAlternative WHERE ReachID = " & Me.ReachID & " ORDER BY ProcessingOrder;", _
                                    "tblReachPlannedNourishmentAlternative", "PNAReach|R" & Me.ReachID, "Planned Nourishment Alternatives: " & Me.Parent.Text, "ReachID", Me.ReachID)
                Case enuTreeNodeHeaderType.ReachEmergencyNourishment
                    ShowTableInGrid(daData, ugDataGrid, "SELECT * FROM tblReachEmergencyNourishmentAlternative WHERE ReachID = " & Me.ReachID & " ORDER BY PriorityOrder;", _
                                    "tblReachEmergencyNourishmentAlternative", "ENAReach|R" & Me.ReachID, "Emergency Nourishment Alternatives: " & Me.Parent.Text, "ReachID", Me.ReachID)
                Case enuTreeNodeHeaderType.ReachPlanformRate
                    ShowTableInGrid(daData, ugDataGrid, "SELECT * FROM tblReachPlanformRate WHERE ReachID = " & Me.ReachID & " ORDER BY NourishmentCycle;", _
                                    "tblReachPlanformRate", "RPRReach|R" & Me.ReachID, "Reach Planform Rates: " & Me.Parent.Text, "ReachID", Me.ReachID)
                Case Else
                    ' The project's lists: one table each, ordered by strOrder.
                    Select Case Me.HeaderType
                        Case enuTreeNodeHeaderType.DamageFunctions : strTable = "tblFunctionType" : strTag = "FunctionTypes" : strOrder = "FunctionTypeName"
                        Case enuTreeNodeHeaderType.DamageFunctionMatrix : strTable = "tblDamageFunctionLookupGrouped" : strTag = "DamageFunctionLookups" : strOrder = "ID"
                        Case enuTreeNodeHeaderType.Storms : strTable = "tblStorm" : strTag = "StormList" : strOrder = "StormNumber"
                        Case enuTreeNodeHeaderType.SpecificStorms : strTable = "tblSpecificStorms" : strTag = "SpecificStormList" : strOrder = "DateOfStorm"
                        Case enuTreeNodeHeaderType.ReachPlannedNourishmentAll : strTable = "tblReachPlannedNourishmentAlternative" : strTag = "PNAReachAll" : strOrder = "ReachID, ProcessingOrder"
                        Case enuTreeNodeHeaderType.ReachEmergencyNourishmentAll : strTable = "tblReachEmergencyNourishmentAlternative" : strTag = "ENAReachAll" : strOrder = "ReachID, PriorityOrder"
                        Case enuTreeNodeHeaderType.ReachPlanformRateAll : strTable = "tblReachPlanformRate" : strTag = "RPRReachAll" : strOrder = "ReachID, NourishmentCycle"
                        Case enuTreeNodeHeaderType.PlannedNourishmentAlternatives : strTable = "tblPlannedNourishmentAlternative" : strTag = "PNA" : strOrder = "PlannedNourishmentAlternativeName"
                        Case enuTreeNodeHeaderType.EmergencyNourishmentAlternatives : strTable = "tblEmergencyNourishmentAlternative" : strTag = "ENA" : strOrder = "EmergencyNourishmentAlternativeName"
                        Case enuTreeNodeHeaderType.NourishmentBlackoutWindows : strTable = "tblNourishmentBlackoutWindows" : strTag = "NourishmentBlackoutWindows" : strOrder = "BlackoutWindowStartMonth, BlackoutWindowStartDay"
                        Case enuTreeNodeHeaderType.ArmorTypes : strTable = "tblArmorType" : strTag = "ArmorTypes" : strOrder = "ArmorTypeNumber"
                        Case enuTreeNodeHeaderType.ConstructionTypes : strTable = "tblConstructionType" : strTag = "ConstructionType" : strOrder = "ConstructionTypeNumber"
                        Case enuTreeNodeHeaderType.DamageElementTypes : strTable = "tblDamageElementType" : strTag = "DamageElementType" : strOrder = "DamageElementTypeNumber"
                        Case enuTreeNodeHeaderType.FoundationTypes : strTable = "tblFoundationType" : strTag = "FoundationType" : strOrder = "FoundationTypeNumber"
                        Case enuTreeNodeHeaderType.LotTypes : strTable = "tblLotType" : strTag = "LotTypes" : strOrder = "LotTypeNumber"
                        Case enuTreeNodeHeaderType.DamageTypes : strTable = "tblDamageType" : strTag = "DamageTypes" : strOrder = "DamageTypeNumber"
                        Case enuTreeNodeHeaderType.DamageComponents : strTable = "tblDamageComponent" : strTag = "DamageComponents" : strOrder = "DamageComponentNumber"
                        Case enuTreeNodeHeaderType.StormSeasons : strTable = "tblStormSeason" : strTag = "StormSeasons" : strOrder = "StormSeasonStartMonth, StormSeasonStartDay"
                        Case enuTreeNodeHeaderType.OutputControl : strTable = "tblOutputControl" : strTag = "OutputControl" : strOrder = "SortOrder"
                        Case enuTreeNodeHeaderType.ConfigurationSettings : strTable = "tblConfigurationSettings" : strTag = "ConfigSettings" : strOrder = "Tag"
                    End Select
                    ' Any header type not listed in the inner Select, such as group headers and
                    ' the Project root, leaves strTable empty.
                    If strTable = "" Then
                        ugDataGrid.Visible = False
                    ElseIf CStr(ugDataGrid.Tag) <> strTag OrElse ugDataGrid.Text <> Me.Text Then
                        ShowTableInGrid(daData, ugDataGrid, "SELECT * FROM " & strTable & " ORDER BY " & strOrder & ";", strTable, strTag, Me.Text)
                    End If
            End Select

            ' Graphs are updated for every header type, including those that hide the grid.
            GenerateGraphs(pgProfileView, pgPlanView)
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsTreeNodeHeader", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Headers of a profile draw its cross-shore profile and the plan of its reaches; headers of a
    ''' reach or lot draw the plan of that reach or lot. Other headers hide both views.
    ''' </summary>
    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        Try
            ' Headers under a profile, reach or lot carry that object's ProfileID when it was
            ' passed to the constructor. ReachID and LotID stay 0 for profile-level headers, and
            ' the title joins the header and its owner, e.g. "Lots: North Reach".
            If Me.ProfileID <> 0 Then
                DrawProfileView(pgProfileView, Me.ProfileID)
                DrawPlanView(pgPlanView, Me.Text & ": " & Me.Parent.Text, Me.ProfileID, Me.ReachID, Me.LotID)
            Else
                ' The views are hidden rather than cleared, so a later draw from another node has
                ' to show them again.
                pgProfileView.Visible = False
                pgPlanView.Visible = False
            End If
        Catch ex As Exception
            WriteUnhandledError("GenerateGraphs", "clsTreeNodeHeader", ex, "")
        End Try
    End Sub

End Class
