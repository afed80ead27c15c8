Imports BEACHfx
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' The explorer's navigation tree (LoadShorelineObjects and the node classes), its grid (layouts, value
''' lists, SaveUpdateData, the row at the bottom), the profile and plan views and the tree's context menu.
''' </summary>
<Collection("Program")>
Public Class ExplorerTests

    <Fact>
    Public Sub TheTreeShowsEveryObjectUnderItsHeader()
        Using prj As New ExplorerProject()
            ' The headers use fixed keys such as "Study", "Scenario" and "Profiles". Object nodes
            ' use a prefix and the row's ID, such as "Pr 1", "Reach 1" and "Lot 1".
            Assert.Equal("Bay", prj.Node("Study").Text)
            Assert.Equal("Base", prj.Node("Scenario").Nodes(0).Text)
            Assert.Equal({"North", "South"}, prj.Node("Profiles").Nodes.Cast(Of UltraTreeNode)().Select(Function(n) n.Text).ToArray())

            ' Lot 1 hangs under the "Lots" header of reach A, which hangs under the "Reaches" header of North.
            Dim tnLot As clsLot = CType(prj.Node("Lot 1"), clsLot)
            ' A lot's parent is not its reach but the reach's Lots header.
            Dim tnLots As clsTreeNodeHeader = CType(tnLot.Parent, clsTreeNodeHeader)
            ' HeaderType is cast so it compares equal to the enum member.
            Assert.Equal(enuTreeNodeHeaderType.Lots, CType(tnLots.HeaderType, enuTreeNodeHeaderType))
            Assert.Same(prj.Node("Reach 1"), tnLots.Parent)
            ' Three steps up: the Lots header, then Reach 1, then North's Reaches header, then Pr
            ' 1.
            Assert.Same(prj.Node("Pr 1"), tnLots.Parent.Parent.Parent)
            Assert.Equal({1, 1}, {tnLot.ReachID, tnLot.ProfileID})
            ' The lot's first child is its damage elements header. Garage comes before House even
            ' though House was inserted first.
            Assert.Equal({"Garage", "House"}, tnLot.Nodes(0).Nodes.Cast(Of UltraTreeNode)().Select(Function(n) n.Text).ToArray())
            Assert.Equal(1, CType(prj.Node("DE 1"), clsDamageElement).LotID)
            ' A damage function hangs directly under its function type, with no header in between.
            Assert.Same(prj.Node("FT 1"), prj.Node("DF 1").Parent)
            ' The Active flags come from the tables.
            Assert.True(tnLot.Active)
            Assert.False(CType(prj.Node("Lot 2"), clsLot).Active)

            ' Rebuilt after an import, the tree shows the new rows and keeps the selected node.
            prj.SelectNode("Reach 1")
            prj.Gov.Scalar("INSERT INTO tblLotInventory (ReachID, LotExternalID, LotDescription) VALUES (2, '3', 'Lot 3')")
            ' The tree is rebuilt from the tables while Reach 1 is selected. Lot 3 has ReachID 2,
            ' so it must land under Reach 2.
            LoadShorelineObjects(prj.Explorer.tvNavigationTree, False)
            ' Two steps up: Lot 3's Lots header, then Reach 2.
            Assert.Same(prj.Node("Reach 2"), prj.Node("Lot 3").Parent.Parent)
            Assert.True(prj.Node("Reach 1").Selected)
            Assert.Empty(prj.Answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingANodeFillsTheGridWithItsLayoutAndDrawsTheViews()
        Using prj As New ExplorerProject()
            Dim ugGrid As UltraGrid = prj.Explorer.ugDataGrid

            prj.SelectNode("Pr 1")
            ' The grid's Tag names the layout that was loaded for the selected node.
            Assert.Equal("Profile", ugGrid.Tag)
            Assert.Equal("Profile Description", ugGrid.DisplayLayout.Bands(0).Columns("ProfileDescription").Header.Caption)
            Assert.True(ugGrid.DisplayLayout.Bands(0).Columns("ProfileID").Hidden)
            Assert.True(ugGrid.Rows(0).Selected)
            ' The cross-shore profile climbs from the upland (8) to the dune crest (12) and ends at the depth of closure.
            Dim pgProfile As Gigasoft.ProEssentials.Pesgo = prj.Explorer.pgProfileView
            ' Point 0 is the upland elevation (8) and point 1 the dune height (12). The last point
            ' is the negated depth of closure, -20, compared to 3 decimal places.
            Assert.Equal(8.0, pgProfile.PeData.Y(0, 0))
            Assert.Equal(12.0, pgProfile.PeData.Y(0, 1))
            Assert.Equal(-20.0, pgProfile.PeData.Y(0, pgProfile.PeData.Points - 1), 3)

            ' The lots of a reach, with the lot types as a drop-down list.
            prj.SelectNode("Reach 1|" & CInt(enuTreeNodeHeaderType.Lots))
            ' "Lot|R1" is the lot layout for reach 1.
            Assert.Equal("Lot|R1", ugGrid.Tag)
            Dim vlTypes As Infragistics.Win.ValueList = CType(ugGrid.DisplayLayout.Bands(0).Columns("LotTypeID").ValueList, Infragistics.Win.ValueList)
            ' The drop-down holds one item for each row of tblLotType.
            Assert.Equal(prj.IntegerScalar("SELECT COUNT(*) FROM tblLotType"), vlTypes.ValueListItems.Count)

            ' A damage element: its lot's elements in the grid, the lot outline and the element in the plan view.
            prj.SelectNode("DE 1")
            ' The grid shows all elements of lot 1, not just the selected one.
            Assert.Equal("DE|Lot1", ugGrid.Tag)
            Dim pgPlan As Gigasoft.ProEssentials.Pesgo = prj.Explorer.pgPlanView
            ' There are four subsets in order: Reach A's line, its shoreward line, Lot 1's outline
            ' and the House point, which is subset 3.
            Assert.Equal({"Reach A", "Reach A (shoreward)", "Lot 1", "House"},
                         Enumerable.Range(0, pgPlan.PeData.Subsets).Select(Function(i) pgPlan.PeString.SubsetLabels(i)).ToArray())
            Assert.Equal(930.0, pgPlan.PeData.X(3, 0))

            ' A damage function: its points in the grid and its three curves.
            prj.SelectNode("DF 1")
            Assert.Equal("DamageFunctions", ugGrid.Tag)
            ' There is one subset each for YMin, YMostLikely and YMax.
            Assert.Equal(3, pgProfile.PeData.Subsets)
            ' Subset 2 (YMax) at point 2 (X = 5) gives 5 × 15 = 75.
            Assert.Equal(75.0, pgProfile.PeData.Y(2, 2))
            ' A click on a point of the curves names it in the subtitle.
            GetType(frmExplorer).GetMethod("pgProfileView_PeDataHotSpot", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
                .Invoke(prj.Explorer, {pgProfile, New Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs(2, 2)})
            ' The subtitle names the curve (Max), the X value 5 and the Y value 75.
            Assert.Equal("Max:  Erosion (feet) =  5,  Fractional Damage =  75", pgProfile.PeString.SubTitle)
            Assert.Empty(prj.Answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub AnEditedCellIsSavedAndRenamesItsNode()
        Using prj As New ExplorerProject()
            prj.SelectNode("Reach 1")
            ' Each cell assignment is saved at once, so the second edit reaches the same saved
            ' row.
            prj.GridRow("ReachID", 1).Cells("ReachDescription").Value = "Inlet"
            prj.GridRow("ReachID", 1).Cells("Length").Value = 420.0

            Assert.Equal("Inlet", prj.Gov.Scalar("SELECT ReachDescription FROM tblReach WHERE ReachID = 1"))
            Assert.Equal(420.0, CDbl(prj.Gov.Scalar("SELECT Length FROM tblReach WHERE ReachID = 1")))
            ' The node's text follows the edited description.
            Assert.Equal("Inlet", prj.Node("Reach 1").Text)
            Assert.Empty(prj.Answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub AStormSeasonMovedToAShorterMonthStartsOnADayThatMonthHas()
        Using prj As New ExplorerProject()
            ' Winter starts on 31 January; February has no 31st.
            prj.Gov.Scalar("INSERT INTO tblStormSeason (StormSeasonNumber, StormSeasonDescription, StormSeasonStartMonth, StormSeasonStartDay) VALUES (1, 'Winter', 1, 31), (2, 'Summer', 6, 1)")
            prj.SelectNode("Study|" & CInt(enuTreeNodeHeaderType.ProjectConfiguration) & "|" & CInt(enuTreeNodeHeaderType.StormSeasons))
            ' Only the month changes; the day must be adjusted when the row is saved.
            prj.GridRow("StormSeasonNumber", 1).Cells("StormSeasonStartMonth").Value = 2

            ' The start day falls back to 1, so the season starts on 1 February.
            Assert.Equal(1, prj.IntegerScalar("SELECT StormSeasonStartDay FROM tblStormSeason WHERE StormSeasonNumber = 1"))
            Assert.Equal(2, prj.IntegerScalar("SELECT StormSeasonStartMonth FROM tblStormSeason WHERE StormSeasonNumber = 1"))

            ' A month the checks can't take is refused, not saved.
            prj.GridRow("StormSeasonNumber", 2).Cells("StormSeasonStartMonth").Value = DBNull.Value
            Assert.Equal(6, prj.IntegerScalar("SELECT StormSeasonStartMonth FROM tblStormSeason WHERE StormSeasonNumber = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub TheGridRefusesADuplicateNumberAndAStartYearAfterTheBaseYear()
        ' Two "OK" answers: one for the duplicate-number box and one for the start-year box.
        Using prj As New ExplorerProject("OK", "OK")
            prj.SelectNode("Pr 2")
            ' 1 is already North's profile number.
            prj.GridRow("ProfileID", 2).Cells("ProfileNumber").Value = 1
            Assert.Contains(prj.Answers.Shown, Function(s) s.Contains("Value must be unique!"))
            Assert.Equal(2, prj.IntegerScalar("SELECT ProfileNumber FROM tblProfile WHERE ProfileID = 2"))

            ' Typed in the cell: the refusal shows once and the cell goes back to its number.
            Dim ugGrid As UltraGrid = prj.Explorer.ugDataGrid
            ' Editing here goes through the DataGridView the UltraGrid holds, so the test types
            ' into its editing control.
            Dim dgvView As DataGridView = ugGrid.Controls.OfType(Of DataGridView)().First()
            Dim intShown As Integer = prj.Answers.Shown.Count
            prj.GridRow("ProfileID", 2).Cells("ProfileNumber").Activate()
            ugGrid.PerformAction(UltraGridAction.EnterEditMode)
            dgvView.EditingControl.Text = "1"
            ugGrid.PerformAction(UltraGridAction.ExitEditMode)
            ' ExitEditMode runs twice, but the count below rises by only one, so the refusal is
            ' not repeated.
            ugGrid.PerformAction(UltraGridAction.ExitEditMode)
            Assert.Equal(intShown + 1, prj.Answers.Shown.Count)
            ' The cell shows the saved number 2 again, not the refused 1.
            Assert.Equal("2", dgvView.CurrentCell.FormattedValue.ToString)

            prj.SelectNode("Scenario")
            ' 2030 is after the base year 2020.
            prj.GridRow("ScenarioName", "Base").Cells("StartYear").Value = 2030
            Assert.Contains(prj.Answers.Shown, Function(s) s.Contains("Start year cannot be greater than the base year!"))
            Assert.Equal(2015, prj.IntegerScalar("SELECT StartYear FROM tblScenario"))
        End Using
    End Sub

    <Fact>
    Public Sub ARowTypedAtTheBottomIsAddedToTheTableAndTheTree()
        Using prj As New ExplorerProject()
            prj.SelectNode("Lot 1|" & CInt(enuTreeNodeHeaderType.DamageElements))
            Dim ugGrid As UltraGrid = prj.Explorer.ugDataGrid
            ' Sorted by description, the empty row comes first, above the rows that are in the table before it.
            Dim dgvView As DataGridView = ugGrid.Controls.OfType(Of DataGridView)().First()
            ' The protected header-click method is invoked through reflection with row index -1,
            ' the header row, to sort by DEDescription.
            GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
                .Invoke(dgvView, {New DataGridViewCellMouseEventArgs(ugGrid.DisplayLayout.Bands(0).Columns("DEDescription").Index, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
            Dim ugNew As UltraGridRow = ugGrid.Rows(0)
            ' The blank row has no ID yet.
            Assert.True(IsDBNull(ugNew.Cells("DamageElementID").Value))

            ' Typing into the blank row inserts a new element row.
            ugNew.Cells("DEDescription").Value = "Shed"

            Dim intID As Integer = prj.IntegerScalar("SELECT DamageElementID FROM tblDamageElementInventory WHERE DEDescription = 'Shed'")
            ' The new row takes its LotID from the header that was selected, lot 1.
            Assert.Equal(1, prj.IntegerScalar("SELECT LotID FROM tblDamageElementInventory WHERE DamageElementID = ?", intID))
            ' The new element's node hangs under the header whose grid it was typed into.
            Assert.Same(prj.Node("Lot 1|" & CInt(enuTreeNodeHeaderType.DamageElements)), prj.Node("DE " & intID).Parent)
            Assert.Equal("Shed", prj.Node("DE " & intID).Text)
            ' A later edit of the new row updates it rather than adding it again; a new empty row waits below.
            prj.GridRow("DamageElementID", intID).Cells("DEWidth").Value = 12.0
            Assert.Equal(1, prj.IntegerScalar("SELECT COUNT(*) FROM tblDamageElementInventory WHERE DEDescription = 'Shed' AND DEWidth = 12"))
            Assert.True(IsDBNull(ugGrid.Rows(ugGrid.Rows.Count - 1).Cells("DamageElementID").Value))
            Assert.Empty(prj.Answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub ADeletedReachOrLotGoesWithItsChildren()
        Using prj As New ExplorerProject("Yes", "Yes", "Yes")
            ' A reach's menu offers to delete the reach, not a lot.
            prj.RightClick("Reach 1")
            Assert.True(prj.Explorer.mnuDeleteReach.Visible)
            ' The menu item for deleting a lot is hidden on a reach node.
            Assert.False(prj.Explorer.mnuDeleteLot.Visible)

            ' Through the menu: lot 1 and its two damage elements.
            prj.ClickMenu("Lot 1", prj.Explorer.mnuDeleteLot)
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblLotInventory WHERE LotID = 1"))
            ' Both damage elements belonged to lot 1, so the table is empty.
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblDamageElementInventory"))
            Assert.Null(prj.Node("Lot 1"))

            ' Through the grid: reach A and its remaining lot.
            prj.SelectNode("Pr 1|" & CInt(enuTreeNodeHeaderType.Reaches))
            prj.GridRow("ReachID", 1).Delete()
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblReach WHERE ReachID = 1"))
            ' Lot 2 was reach A's only remaining lot.
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblLotInventory"))
            Assert.Null(prj.Node("Reach 1"))

            ' Through the menu, the reach itself active while the grid shows another list: reach B and its lot.
            prj.Gov.Scalar("INSERT INTO tblLotInventory (ReachID, LotExternalID, LotDescription) VALUES (2, '3', 'Lot 3')")
            ' Shed goes to the newest lot, Lot 3, through MAX(LotID).
            prj.Gov.Scalar("INSERT INTO tblDamageElementInventory (LotID, DamageElementExternalID, DEDescription) SELECT MAX(LotID), '3', 'Shed' FROM tblLotInventory")
            LoadShorelineObjects(prj.Explorer.tvNavigationTree, False)
            prj.SelectNode("Profiles")
            ' Reach 2 is made active while the grid still lists profiles.
            prj.Explorer.tvNavigationTree.ActiveNode = prj.Node("Reach 2")
            prj.ClickMenu("Reach 2", prj.Explorer.mnuDeleteReach)
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblLotInventory"))
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblDamageElementInventory"))
            ' After the delete, the active node moves to the Reaches header of the reach's
            ' profile.
            Assert.Same(prj.Node("Pr 1|" & CInt(enuTreeNodeHeaderType.Reaches)), prj.Explorer.tvNavigationTree.ActiveNode)
            Assert.Equal(3, prj.Answers.Shown.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TreeDeletesOfRowsTheGridListsLeaveTheGridsQuestion()
        ' Three "Yes" answers: two for the menu deletes and one for the grid's question.
        Using prj As New ExplorerProject("Yes", "Yes", "Yes")
            ' The grids list the rows above their blank row for a new one.
            prj.SelectNode("Profiles")
            prj.ClickMenu("Pr 2", prj.Explorer.mnuDeleteProfile)
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblProfile WHERE ProfileID = 2"))
            ' The grid lists profiles at this point, yet the menu delete shows exactly one
            ' question.
            Assert.Single(prj.Answers.Shown)
            prj.SelectNode("Pr 1|" & CInt(enuTreeNodeHeaderType.Reaches))
            prj.ClickMenu("Reach 1", prj.Explorer.mnuDeleteReach)
            Assert.Equal(0, prj.IntegerScalar("SELECT COUNT(*) FROM tblReach WHERE ReachID = 1"))
            ' The tree delete of a reach listed in the grid adds only one message.
            Assert.Equal(2, prj.Answers.Shown.Count)

            ' A Delete in the grid asks its question again.
            prj.GridRow("ReachID", 2).Delete()
            ' The grid's own Delete asks with the number of rows being deleted.
            Assert.Contains("Deleting 1 row(s). Continue ?", prj.Answers.Shown.Last())
        End Using
    End Sub

    <Fact>
    Public Sub AddedLotsAndDamageElementsAppearUnderTheirParents()
        Using prj As New ExplorerProject()
            ' Reach 2 has no lots before this menu click.
            prj.ClickMenu("Reach 2", prj.Explorer.mnuAddLot)
            Dim intLot As Integer = prj.IntegerScalar("SELECT MAX(LotID) FROM tblLotInventory")
            ' The newest LotID is the added lot, which is tied to the reach whose menu was used.
            Assert.Equal(2, prj.IntegerScalar("SELECT ReachID FROM tblLotInventory WHERE LotID = ?", intLot))
            ' A lot added from the menu gets the description "New Lot".
            Assert.Equal("New Lot", prj.Node("Lot " & intLot).Text)
            Assert.Same(prj.Node("Reach 2"), prj.Node("Lot " & intLot).Parent.Parent)

            prj.ClickMenu("Lot " & intLot, prj.Explorer.mnuAddDamageElement)
            Dim intDE As Integer = prj.IntegerScalar("SELECT MAX(DamageElementID) FROM tblDamageElementInventory")
            Assert.Equal(intLot, prj.IntegerScalar("SELECT LotID FROM tblDamageElementInventory WHERE DamageElementID = ?", intDE))
            Assert.Same(prj.Node("Lot " & intLot), prj.Node("DE " & intDE).Parent.Parent)
            ' The external IDs follow the highest ones.
            Assert.Equal("3", prj.Gov.Scalar("SELECT DamageElementExternalID FROM tblDamageElementInventory WHERE DamageElementID = ?", intDE))
            Assert.Empty(prj.Answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveTogglesTheFlagOfTheNodeAndItsRow()
        Using prj As New ExplorerProject()
            ' Lot 2 starts inactive, so the toggle sets both the row and the node to True.
            prj.ClickMenu("Lot 2", prj.Explorer.mnuActive)
            Assert.True(CBool(prj.Gov.Scalar("SELECT LotActive FROM tblLotInventory WHERE LotID = 2")))
            Assert.True(CType(prj.Node("Lot 2"), clsLot).Active)

            ' North starts active, so the toggle clears ProfileActive.
            prj.ClickMenu("Pr 1", prj.Explorer.mnuActive)
            Assert.False(CBool(prj.Gov.Scalar("SELECT ProfileActive FROM tblProfile WHERE ProfileID = 1")))
            Assert.False(CType(prj.Node("Pr 1"), clsProfile).Active)
        End Using
    End Sub

    <Fact>
    Public Sub ACloneOfADamageFunctionHasItsPoints()
        Using prj As New ExplorerProject()
            prj.ClickMenu("DF 1", prj.Explorer.mnuCloneFunction)

            Dim intCopy As Integer = prj.IntegerScalar("SELECT FunctionDescriptionGroupID FROM tblFunctionDescriptionGroup WHERE FunctionDescriptionGroupName = 'Copy of Light frame'")
            ' All three points are copied with their values, so YMax = 15X still holds for each
            ' one.
            Assert.Equal(3, prj.IntegerScalar("SELECT COUNT(*) FROM tblFunctionGrouped WHERE FunctionDescriptionGroupID = ? AND YMax = X * 15", intCopy))
            ' The copy hangs under the same function type as the original.
            Assert.Same(prj.Node("FT 1"), prj.Node("DF " & intCopy).Parent)
            Assert.Empty(prj.Answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheNextExplorerReopensTheLastSelectedHeader()
        Using prj As New ExplorerProject()
            Dim strKey As String = "Reach 1|" & CInt(enuTreeNodeHeaderType.Lots)
            prj.SelectNode(strKey)
            ' Closing the explorer records the selected header for the next one.
            prj.Explorer.Close()
            ' The close goes through though the hidden scenario boxes are empty.
            Assert.Null(clsFormInstances.Explorer)
            Assert.DoesNotContain(prj.Answers.Shown, Function(s) s.Contains("The base year cannot be empty."))

            ' The new explorer reselects the saved key and loads its lot layout again.
            prj.ShowExplorer()
            Assert.True(prj.Node(strKey).Selected)
            Assert.Equal("Lot|R1", prj.Explorer.ugDataGrid.Tag)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAnotherProjectShowsItsStudyAndNoScenarioOfTheFirst()
        Using prj As New ExplorerProject()
            ' The key uses scenario ID 1, the Base scenario.
            prj.SelectNode("Scenario 1")
            ' As the Project Manager's Open does.
            Assert.True(checkDatabase(prj.AddProject("Cove")))
            InitializeExplorerDisplay()

            ' Refreshing the display makes the Study node active.
            Assert.Same(prj.Node("Study"), prj.Explorer.tvNavigationTree.ActiveNode)
            Assert.Equal("Cove", prj.Node("Study").Text)
            ' Cove has no scenarios, so the scenario node of Bay is gone.
            Assert.Null(prj.Node("Scenario 1"))
            ' The scenario ID box is cleared along with the scenario node.
            Assert.Equal("", prj.Explorer.txtScenarioID.Text)
            Assert.Empty(prj.Answers.Shown)
        End Using
    End Sub

End Class
