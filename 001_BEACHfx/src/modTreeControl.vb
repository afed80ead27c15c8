Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums

''' <summary>
''' Builds the navigation tree from the project's databases, and holds what the tree nodes share to
''' fill the grid and to draw the profile (cross-shore) and plan views.
''' </summary>
Public Module modTreeControl

    ''' <summary>
    ''' Rebuilds the whole tree: the Study root, the scenarios, the profiles with their reaches, lots
    ''' and damage elements, the damage function types and functions and the project's lists. On a
    ''' project load (blnProjectLoad) nothing is selected; after an import the node that was active
    ''' is active and selected again when it still exists, else the Study root.
    ''' </summary>
    Public Sub LoadShorelineObjects(ByRef tvTree As UltraTree, ByVal blnProjectLoad As Boolean)
        Dim cnData As New OleDbConnection
        Dim strSQL As String = ""
        Dim strActiveKey As String = ""
        Dim dtData As DataTable
        Dim tnRoot As clsTreeNodeHeader
        ' Taken before the nodes are cleared: it is true when the tree already held some nodes.
        Dim blnRebuild As Boolean = tvTree.Nodes.Count > 0

        Try
            ' The key is kept only after an import; on a project load it stays "", so at most the
            ' Study root is activated below.
            If Not blnProjectLoad AndAlso tvTree.ActiveNode IsNot Nothing Then strActiveKey = tvTree.ActiveNode.Key
            tvTree.ActiveNode = Nothing
            tvTree.Nodes.Clear()

            ' Without a connection the tree is left empty.
            If Not connectToData(cnData, "") Then Exit Sub

            tnRoot = New clsTreeNodeHeader(tvTree, strProjectName, enuTreeNodeHeaderType.Project, 0, 0, 0, Nothing, "Study")

            'Scenarios
            Dim tnScenarios As New clsTreeNodeHeader(tvTree, "Scenarios", enuTreeNodeHeaderType.Scenarios, 0, 0, 0, tnRoot, "Scenario")
            strSQL = "SELECT ScenarioID, ScenarioName, ScenarioDescription FROM tblScenario ORDER BY ScenarioName;"
            ' Each row gives one scenario node, in name order; TextOf turns an empty name or
            ' description into "".
            For Each row As DataRow In FillTable(cnData, strSQL).Rows
                Dim tnScenario As New clsScenario(tvTree, TextOf(row("ScenarioName")), CInt(row("ScenarioID")), TextOf(row("ScenarioDescription")))
            Next

            'Profiles with their headers, then reaches, lots and damage elements
            Dim tnProfiles As New clsTreeNodeHeader(tvTree, "Profiles", enuTreeNodeHeaderType.Profiles, 0, 0, 0, tnRoot, "Profiles")
            ' The lower levels are handed only their parents' IDs, not parent nodes, so each of
            ' these queries runs after the level above it is built.
            strSQL = "SELECT ProfileID, ProfileDescription, ProfileActive FROM tblProfile ORDER BY ProfileNumber;"
            For Each row As DataRow In FillTable(cnData, strSQL).Rows
                Dim tnProfile As New clsProfile(tvTree, TextOf(row("ProfileDescription")), CInt(row("ProfileID")), FlagOf(row("ProfileActive")))
                ' Each profile gets two headers, one for the detailed submerged profile and one
                ' for its reaches, both carrying the profile's ID.
                Dim tnSubmerged As New clsTreeNodeHeader(tvTree, "Detailed Submerged Profile", enuTreeNodeHeaderType.SubmergedProfiles, 0, 0, tnProfile.ProfileID)
                Dim tnReaches As New clsTreeNodeHeader(tvTree, "Reaches", enuTreeNodeHeaderType.Reaches, 0, 0, tnProfile.ProfileID)
            Next

            strSQL = "SELECT ReachID, ProfileID, ReachDescription, ReachActive FROM tblReach ORDER BY ReachNumber;"
            For Each row As DataRow In FillTable(cnData, strSQL).Rows
                Dim tnReach As New clsReach(tvTree, TextOf(row("ReachDescription")), CInt(row("ReachID")), CInt(row("ProfileID")), FlagOf(row("ReachActive")))
                ' Each reach gets four headers carrying its reach and profile IDs: emergency
                ' nourishment, planned nourishment, planform rate and lots.
                Dim tnENA As New clsTreeNodeHeader(tvTree, "Emergency Nourishment Alternative", enuTreeNodeHeaderType.ReachEmergencyNourishment, 0, tnReach.ReachID, tnReach.ProfileID)
                Dim tnPNA As New clsTreeNodeHeader(tvTree, "Planned Nourishment Alternative", enuTreeNodeHeaderType.ReachPlannedNourishment, 0, tnReach.ReachID, tnReach.ProfileID)
                Dim tnRPR As New clsTreeNodeHeader(tvTree, "Reach Planform Rate", enuTreeNodeHeaderType.ReachPlanformRate, 0, tnReach.ReachID, tnReach.ProfileID)
                Dim tnLots As New clsTreeNodeHeader(tvTree, "Lots", enuTreeNodeHeaderType.Lots, 0, tnReach.ReachID, tnReach.ProfileID)
            Next

            ' tblLotInventory holds only the reach, and the join adds the profile. Being an inner
            ' join, it drops any lot whose ReachID matches no reach.
            strSQL = "SELECT tblLotInventory.LotID, tblLotInventory.ReachID, tblReach.ProfileID, tblLotInventory.LotDescription, tblLotInventory.LotActive" & _
                     " FROM tblLotInventory INNER JOIN tblReach ON tblLotInventory.ReachID = tblReach.ReachID" & _
                     " ORDER BY tblLotInventory.LotDescription, tblLotInventory.LotExternalID;"
            For Each row As DataRow In FillTable(cnData, strSQL).Rows
                Dim tnLot As New clsLot(tvTree, TextOf(row("LotDescription")), CInt(row("LotID")), CInt(row("ReachID")), CInt(row("ProfileID")), FlagOf(row("LotActive")))
                Dim tnDEs As New clsTreeNodeHeader(tvTree, "Damage Elements", enuTreeNodeHeaderType.DamageElements, tnLot.LotID, tnLot.ReachID, tnLot.ProfileID)
            Next

            ' Two inner joins take the reach ID from the lot and the profile ID from its reach; a
            ' damage element whose lot or reach is missing is left out of the tree.
            strSQL = "SELECT tblDamageElementInventory.DamageElementID, tblDamageElementInventory.LotID, tblLotInventory.ReachID, tblReach.ProfileID," & _
                     " tblDamageElementInventory.DEDescription, tblDamageElementInventory.DamageElementActive" & _
                     " FROM (tblDamageElementInventory INNER JOIN tblLotInventory ON tblDamageElementInventory.LotID = tblLotInventory.LotID)" & _
                     " INNER JOIN tblReach ON tblLotInventory.ReachID = tblReach.ReachID" & _
                     " ORDER BY tblDamageElementInventory.DEDescription, tblDamageElementInventory.DamageElementExternalID;"
            For Each row As DataRow In FillTable(cnData, strSQL).Rows
                ' clsDamageElement takes the IDs in the order profile, reach, lot, while clsLot
                ' above takes them as lot, reach, profile.
                Dim tnDE As New clsDamageElement(tvTree, TextOf(row("DEDescription")), CInt(row("DamageElementID")), CInt(row("ProfileID")), _
                                                 CInt(row("ReachID")), CInt(row("LotID")), FlagOf(row("DamageElementActive")))
            Next

            'Damage function types and their functions
            Dim tnFunctionTypes As New clsTreeNodeHeader(tvTree, "Damage Functions", enuTreeNodeHeaderType.DamageFunctions, 0, 0, 0, tnRoot, "DamageFunctionType")
            strSQL = "SELECT FunctionTypeID, FunctionTypeName, XAxis, YAxis FROM tblFunctionType ORDER BY FunctionTypeName;"
            ' Function types are built before the functions, which are handed only their
            ' FunctionTypeID.
            For Each row As DataRow In FillTable(cnData, strSQL).Rows
                Dim tnType As New clsFunctionType(tvTree, TextOf(row("FunctionTypeName")), CInt(row("FunctionTypeID")), TextOf(row("XAxis")), TextOf(row("YAxis")))
            Next
            strSQL = "SELECT FunctionDescriptionGroupID, FunctionTypeID, FunctionDescriptionGroupName FROM tblFunctionDescriptionGroup ORDER BY FunctionDescriptionGroupName;"
            For Each row As DataRow In FillTable(cnData, strSQL).Rows
                Dim tnFunction As New clsDamageFunctions(tvTree, TextOf(row("FunctionDescriptionGroupName")), CInt(row("FunctionDescriptionGroupID")), CInt(row("FunctionTypeID")))
            Next

            'The project's lists
            Dim tnMatrix As New clsTreeNodeHeader(tvTree, "Damage Function Matrix", enuTreeNodeHeaderType.DamageFunctionMatrix, 0, 0, 0, tnRoot)
            Dim tnStorms As New clsTreeNodeHeader(tvTree, "Storms", enuTreeNodeHeaderType.Storms, 0, 0, 0, tnRoot)
            Dim tnSpecific As New clsTreeNodeHeader(tvTree, "Specific Storms", enuTreeNodeHeaderType.SpecificStorms, 0, 0, 0, tnRoot)

            Dim tnNourishment As New clsTreeNodeHeader(tvTree, "Reach Nourishment Alternatives", enuTreeNodeHeaderType.ReachNourishmentAlternatives, 0, 0, 0, tnRoot)
            Dim tnPNAAll As New clsTreeNodeHeader(tvTree, "Planned Nourishment (All Reaches)", enuTreeNodeHeaderType.ReachPlannedNourishmentAll, 0, 0, 0, tnNourishment)
            Dim tnENAAll As New clsTreeNodeHeader(tvTree, "Emergency Nourishment (All Reaches)", enuTreeNodeHeaderType.ReachEmergencyNourishmentAll, 0, 0, 0, tnNourishment)
            Dim tnRPRAll As New clsTreeNodeHeader(tvTree, "Planform Rates (All Reaches)", enuTreeNodeHeaderType.ReachPlanformRateAll, 0, 0, 0, tnNourishment)

            Dim tnConfiguration As New clsTreeNodeHeader(tvTree, "Project Configuration", enuTreeNodeHeaderType.ProjectConfiguration, 0, 0, 0, tnRoot)
            ' Each row pairs a caption with a header type; the row order is the order of the nodes
            ' under Project Configuration.
            Dim aHeaders(,) As Object = {{"Planned Nourishment Alternatives", enuTreeNodeHeaderType.PlannedNourishmentAlternatives}, _
                                         {"Emergency Nourishment Alternatives", enuTreeNodeHeaderType.EmergencyNourishmentAlternatives}, _
                                         {"Nourishment Blackout Windows", enuTreeNodeHeaderType.NourishmentBlackoutWindows}, _
                                         {"Armor Types", enuTreeNodeHeaderType.ArmorTypes}, _
                                         {"Construction Types", enuTreeNodeHeaderType.ConstructionTypes}, _
                                         {"Damage Element Types", enuTreeNodeHeaderType.DamageElementTypes}, _
                                         {"Foundation Types", enuTreeNodeHeaderType.FoundationTypes}, _
                                         {"Lot Types", enuTreeNodeHeaderType.LotTypes}, _
                                         {"Damage Types", enuTreeNodeHeaderType.DamageTypes}, _
                                         {"Damage Components", enuTreeNodeHeaderType.DamageComponents}, _
                                         {"Storm Seasons", enuTreeNodeHeaderType.StormSeasons}, _
                                         {"Output Control", enuTreeNodeHeaderType.OutputControl}, _
                                         {"Configuration Settings", enuTreeNodeHeaderType.ConfigurationSettings}}
            For intIndex As Integer = 0 To aHeaders.GetUpperBound(0)
                ' The type sits boxed in an Object array, hence the CInt.
                Dim tnList As New clsTreeNodeHeader(tvTree, CStr(aHeaders(intIndex, 0)), CInt(aHeaders(intIndex, 1)), 0, 0, 0, tnConfiguration)
            Next

            tnRoot.Expanded = True

            'A rebuild activates the Study root, or after an import the node that was active before it; the first
            'build leaves the node to the explorer's restored session
            If blnRebuild Then
                ' With no saved key, or a key that no node has any more (e.g. the import removed
                ' it), the Study root is used.
                Dim tnActive As UltraTreeNode = If(strActiveKey <> "", tvTree.GetNodeByKey(strActiveKey), Nothing)
                If tnActive Is Nothing Then tnActive = tnRoot
                tnActive.BringIntoView()
                tvTree.ActiveNode = tnActive
                tnActive.Selected = True
            End If
        Catch ex As Exception
            ' strSQL holds the last query started, so the log shows which step failed.
            WriteUnhandledError("LoadShorelineObjects", "modTreeControl", ex, strSQL)
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

    ''' <summary>
    ''' Fill opens a closed connection and closes it again, and leaves an open one open; the callers
    ''' here open it through connectToData first.
    ''' </summary>
    Friend Function FillTable(ByRef cnData As OleDbConnection, ByVal strSQL As String) As DataTable
        Dim dtData As New DataTable
        Using daFill As New OleDbDataAdapter(strSQL, cnData)
            daFill.Fill(dtData)
        End Using
        Return dtData
    End Function

    Friend Function TextOf(ByVal objValue As Object) As String
        If IsDBNull(objValue) OrElse objValue Is Nothing Then Return ""
        Return CStr(objValue)
    End Function

    ' An Active flag that was never set counts as active, as the tables' default does.
    Friend Function FlagOf(ByVal objValue As Object) As Boolean
        If IsDBNull(objValue) OrElse objValue Is Nothing Then Return True
        Return CBool(objValue)
    End Function

    Friend Function NumberOf(ByVal objValue As Object) As Double
        ' Null and Nothing become 0, so an empty field is drawn as 0. A missing slope reaches
        ' RunOf as 0 and falls back to 1V:10H, and a missing coordinate puts the point at 0.
        If IsDBNull(objValue) OrElse objValue Is Nothing Then Return 0
        Return CDbl(objValue)
    End Function

#Region "Grid"

    ''' <summary>
    ''' Gives the adapter the insert, update and delete commands of its SELECT, so the explorer can
    ''' save grid edits through it.
    ''' </summary>
    Friend Sub AttachCommands(ByRef daData As OleDbDataAdapter)
        ' OleDbCommandBuilder derives the commands from the adapter's SELECT, which it can only do
        ' for a query on one table that returns a primary key or unique column.
        Dim cbBuilder As New OleDbCommandBuilder(daData)
        ' The commands are fetched and set explicitly, so the adapter holds them on its own
        ' properties.
        daData.InsertCommand = cbBuilder.GetInsertCommand
        daData.DeleteCommand = cbBuilder.GetDeleteCommand
        daData.UpdateCommand = cbBuilder.GetUpdateCommand
    End Sub

    ''' <summary>
    ''' Loads strTable through strSQL into the grid, tagged strTag and captioned strText. New rows
    ''' take intParentID in strParentColumn.
    ''' </summary>
    Friend Sub ShowTableInGrid(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByVal strSQL As String, ByVal strTable As String, _
                               ByVal strTag As String, ByVal strText As String, Optional ByVal strParentColumn As String = "", Optional ByVal intParentID As Integer = 0)
        Dim cnData As New OleDbConnection

        Try
            If connectToData(cnData, "") Then
                ' Unbound first, so if the fill below throws, the grid shows no table rather than
                ' the previous one.
                ugDataGrid.DataSource = Nothing
                ' daData is ByRef: the caller keeps this adapter and later saves the grid's edits
                ' through it.
                daData = New OleDbDataAdapter(strSQL, cnData)
                Dim dtData As New DataTable(strTable)
                daData.Fill(dtData)
                SetupExtendedPropertiesForDatatable(dtData, strTable)
                ' New rows then start with the parent's ID, e.g. a row added under profile 7 gets
                ' 7 in strParentColumn.
                If strParentColumn <> "" Then dtData.Columns(strParentColumn).DefaultValue = intParentID
                AttachCommands(daData)

                ugDataGrid.Name = "ugDataGrid"
                ugDataGrid.Text = strText
                ugDataGrid.Tag = strTag
                ugDataGrid.Dock = DockStyle.Fill
                ' Bound last, after the default value and the commands are in place.
                ugDataGrid.DataSource = dtData
                ugDataGrid.Visible = True
            End If
        Catch ex As Exception
            WriteUnhandledError("ShowTableInGrid", "modTreeControl", ex, strSQL)
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the grid of a node through one of the Populate*Grid routines (strTable is the table it
    ''' fills) and gives the adapter its commands.
    ''' </summary>
    Friend Sub ShowPopulatedGrid(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByVal strTable As String, ByVal intParentID As Integer, ByVal strText As String)
        Dim cnData As New OleDbConnection

        Try
            If connectToData(cnData, "") Then
                ' Each Populate routine is given the connection and the adapter; a table name not
                ' listed here loads nothing.
                Select Case strTable
                    Case "tblProfile" : PopulateProfileGrid(ugDataGrid, cnData, daData)
                    Case "tblReach" : PopulateReachGrid(ugDataGrid, cnData, daData, intParentID, strText)
                    Case "tblLotInventory" : PopulateLotGrid(ugDataGrid, cnData, daData, intParentID, strText)
                    Case "tblDamageElementInventory" : PopulateDamageElementGrid(ugDataGrid, cnData, daData, intParentID, strText)
                    Case "tblScenario" : PopulateScenarioGrid(ugDataGrid, cnData, daData)
                End Select
                ' Runs after the Populate routine, on the adapter it left in daData.
                AttachCommands(daData)
            End If
        Catch ex As Exception
            WriteUnhandledError("ShowPopulatedGrid", "modTreeControl", ex, strTable)
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

    ''' <summary>Selects the grid row whose strColumn holds intID and makes it the active row.</summary>
    Friend Sub SelectGridRow(ByRef ugDataGrid As UltraGrid, ByVal strColumn As String, ByVal intID As Integer)
        ' Only the grid's top-level rows are searched. A Null cell, as in a new row, is skipped,
        ' and the first match wins; with no match the active row stays as it was.
        For Each ugRow As UltraGridRow In ugDataGrid.Rows
            If Not IsDBNull(ugRow.Cells(strColumn).Value) AndAlso CInt(ugRow.Cells(strColumn).Value) = intID Then
                ugDataGrid.ActiveRow = ugRow
                ugRow.Selected = True
                Exit For
            End If
        Next
    End Sub

#End Region

#Region "Graphs"

    ''' <summary>
    ''' Draws one line per subset; subsets with fewer points repeat their last point, since a chart
    ''' holds the same number of points in every subset.
    ''' </summary>
    Friend Sub PlotLines(ByRef pgView As Pesgo, ByVal strTitle As String, ByVal strXLabel As String, ByVal strYLabel As String, _
                         ByVal alLabels As ArrayList, ByVal alLines As ArrayList)
        ' Starts at 1 so that an empty alLines still gives the chart one point.
        Dim intPoints As Integer = 1
        ' Reset clears the previous chart's settings and data before the new ones are set.
        pgView.PeFunction.Reset()
        pgView.PeString.MainTitle = strTitle
        pgView.PeString.XAxisLabel = strXLabel
        pgView.PeString.YAxisLabel = strYLabel
        pgView.PeUserInterface.HotSpot.Data = True
        pgView.PePlot.Method = SGraphPlottingMethod.PointsPlusLine

        For Each alLine As ArrayList In alLines
            intPoints = Math.Max(intPoints, alLine.Count)
        Next
        ' There is at least one subset even with no lines; the chart is then hidden at the end.
        pgView.PeData.Subsets = Math.Max(1, alLines.Count)
        pgView.PeData.Points = intPoints
        For intSubset As Integer = 0 To alLines.Count - 1
            Dim alLine As ArrayList = CType(alLines(intSubset), ArrayList)
            ' alLabels runs parallel to alLines and needs a label for each line.
            pgView.PeString.SubsetLabels(intSubset) = CStr(alLabels(intSubset))
            For intPoint As Integer = 0 To intPoints - 1
                ' Indexes past a line's end read its last point. With lines of 2 and 5 points, the
                ' first line's points 2 to 4 repeat its second point. Each line must hold at least
                ' one point.
                Dim ptValue As PointF = CType(alLine(Math.Min(intPoint, alLine.Count - 1)), PointF)
                pgView.PeData.X(intSubset, intPoint) = ptValue.X
                pgView.PeData.Y(intSubset, intPoint) = ptValue.Y
            Next
        Next
        ' Redraws the chart with the data just set.
        pgView.PeFunction.ReinitializeResetImage()
        ' Hidden when there is nothing to draw.
        pgView.Visible = alLines.Count > 0
    End Sub

    ' A slope is read as rise over run when it is at most 1 (0.2 = 1V:5H) and as run over rise above
    ' 1 (5 = 1V:5H); a slope of 0 falls back to 1V:10H.
    Private Function RunOf(ByVal dblHeight As Double, ByVal dblSlope As Double) As Double
        ' A slope of 0 or less becomes 0.1, so a height of 2 needs a run of 20.
        If dblSlope <= 0 Then dblSlope = 0.1
        ' Rise over run: a height of 3 at slope 0.2 needs 3 / 0.2 = 15.
        If dblSlope <= 1 Then Return Math.Abs(dblHeight) / dblSlope
        ' Run over rise: a height of 3 at slope 5 needs 3 * 5 = 15, the same 1V:5H face.
        Return Math.Abs(dblHeight) * dblSlope
    End Function

    ''' <summary>
    ''' Draws the cross-shore profile of intProfileID: upland, dune, berm and foreshore from
    ''' tblProfile, then the submerged profile from tblSubmergedProfile when the profile has a
    ''' detailed one, else the equilibrium form h = A x^(2/3) down to the depth of closure.
    ''' </summary>
    Friend Sub DrawProfileView(ByRef pgProfileView As Pesgo, ByVal intProfileID As Integer)
        Dim cnData As New OleDbConnection
        Dim alLine As New ArrayList

        Try
            If Not connectToData(cnData, "") Then Exit Sub
            Dim dtProfile As DataTable = FillTable(cnData, "SELECT * FROM tblProfile WHERE ProfileID = " & intProfileID & ";")
            ' An unknown profile hides the view instead of drawing an empty chart.
            If dtProfile.Rows.Count = 0 Then
                pgProfileView.Visible = False
                Exit Sub
            End If
            Dim row As DataRow = dtProfile.Rows(0)
            Dim dblDune As Double = NumberOf(row("DefaultDuneHeight"))
            Dim dblBerm As Double = NumberOf(row("DefaultBermHeight"))
            Dim dblUpland As Double = NumberOf(row("UplandElevation"))
            ' The running cross-shore distance, measured from the upland point at 0 and growing
            ' seaward.
            Dim dblX As Double = 0

            alLine.Add(New PointF(0, CSng(dblUpland)))
            ' Worked through with upland 1, dune 4, dune slope 0.5, dune width 10, berm 2, berm
            ' width 30 and fore slope 0.1. The dune face ends at (6, 4) and the crest at (16, 4).
            ' The back slope reaches the berm at (20, 2), the berm ends at (50, 2), and the
            ' foreshore reaches 0 at (70, 0).
            dblX += RunOf(dblDune - dblUpland, NumberOf(row("DuneSlope")))
            alLine.Add(New PointF(CSng(dblX), CSng(dblDune)))
            dblX += NumberOf(row("DefaultDuneWidth"))
            alLine.Add(New PointF(CSng(dblX), CSng(dblDune)))
            ' The seaward dune face also uses DuneSlope, over the height from the dune crest down
            ' to the berm.
            dblX += RunOf(dblDune - dblBerm, NumberOf(row("DuneSlope")))
            alLine.Add(New PointF(CSng(dblX), CSng(dblBerm)))
            dblX += NumberOf(row("DefaultBermWidth"))
            alLine.Add(New PointF(CSng(dblX), CSng(dblBerm)))
            dblX += RunOf(dblBerm, NumberOf(row("ForeSlope")))
            ' The foreshore ends at elevation 0, and the submerged part below starts from this
            ' point.
            alLine.Add(New PointF(CSng(dblX), 0))

            ' The detailed points are always read but used only when the flag is set; their X is
            ' an offset from the point at elevation 0.
            Dim dtSubmerged As DataTable = FillTable(cnData, "SELECT X, Z FROM tblSubmergedProfile WHERE ProfileID = " & intProfileID & " ORDER BY X;")
            ' FlagOf reads a Null flag as set, so a profile with a Null flag and detailed points
            ' draws those points.
            If FlagOf(row("DetailedSubmergedProfileFlag")) AndAlso dtSubmerged.Rows.Count > 0 Then
                For Each rowPoint As DataRow In dtSubmerged.Rows
                    alLine.Add(New PointF(CSng(dblX + NumberOf(rowPoint("X"))), CSng(NumberOf(rowPoint("Z")))))
                Next
            Else
                ' Abs lets the depth of closure be stored as positive or negative.
                Dim dblClosure As Double = Math.Abs(NumberOf(row("DepthOfClosure")))
                Dim dblA As Double = NumberOf(row("SubmergedProfileParameter"))
                For intStep As Integer = 1 To 10
                    Dim dblDepth As Double = dblClosure * intStep / 10
                    ' Inverting h = A x^(2/3) gives x = (h / A)^1.5. With A 0.1 and closure 8, the
                    ' first of the ten steps (depth 0.8) lies 22.6 seaward and the last (depth 8)
                    ' lies 715.5 seaward. An A of 0 or less falls back to a straight 1V:50H slope.
                    Dim dblOffset As Double = If(dblA > 0, (dblDepth / dblA) ^ 1.5, dblDepth * 50)
                    alLine.Add(New PointF(CSng(dblX + dblOffset), CSng(-dblDepth)))
                Next
            End If

            PlotLines(pgProfileView, "Profile: " & TextOf(row("ProfileDescription")), "Cross-shore distance", "Elevation", _
                      New ArrayList({"Profile"}), New ArrayList({alLine}))
        Catch ex As Exception
            WriteUnhandledError("DrawProfileView", "modTreeControl", ex, "")
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the plan view: the reaches of intProfileID (or only intReachID) as their seaward and
    ''' shoreward lines, the lots of the shown reach (or only intLotID) as their corner outlines,
    ''' and the damage elements of the shown lot (or only intDEID) at their representative points.
    ''' </summary>
    Friend Sub DrawPlanView(ByRef pgPlanView As Pesgo, ByVal strTitle As String, ByVal intProfileID As Integer, _
                            Optional ByVal intReachID As Integer = 0, Optional ByVal intLotID As Integer = 0, Optional ByVal intDEID As Integer = 0)
        Dim cnData As New OleDbConnection
        Dim alLabels As New ArrayList
        Dim alLines As New ArrayList

        Try
            If Not connectToData(cnData, "") Then Exit Sub

            ' A reach ID narrows the reaches to that one reach; otherwise all of the profile's
            ' reaches are drawn.
            Dim strWhere As String = If(intReachID <> 0, "ReachID = " & intReachID, "ProfileID = " & intProfileID)
            For Each row As DataRow In FillTable(cnData, "SELECT * FROM tblReach WHERE " & strWhere & " ORDER BY ReachNumber;").Rows
                alLabels.Add(TextOf(row("ReachDescription")))
                ' Each reach adds two subsets, its seaward line and its shoreward line, each
                ' running from start point to end point. A label is added beside each line so the
                ' labels stay aligned with the lines.
                alLines.Add(New ArrayList({New PointF(CSng(NumberOf(row("ReachStartPointEasting"))), CSng(NumberOf(row("ReachStartPointNorthing")))), _
                                           New PointF(CSng(NumberOf(row("ReachEndPointEasting"))), CSng(NumberOf(row("ReachEndPointNorthing"))))}))
                alLabels.Add(TextOf(row("ReachDescription")) & " (shoreward)")
                alLines.Add(New ArrayList({New PointF(CSng(NumberOf(row("ReachShorewardStartPointEasting"))), CSng(NumberOf(row("ReachShorewardStartPointNorthing")))), _
                                           New PointF(CSng(NumberOf(row("ReachShorewardEndPointEasting"))), CSng(NumberOf(row("ReachShorewardEndPointNorthing"))))}))
            Next

            ' Lots are drawn only when a reach is given, and damage elements only when a lot is
            ' given.
            If intReachID <> 0 Then
                strWhere = If(intLotID <> 0, "LotID = " & intLotID, "ReachID = " & intReachID)
                For Each row As DataRow In FillTable(cnData, "SELECT * FROM tblLotInventory WHERE " & strWhere & ";").Rows
                    Dim alLot As New ArrayList
                    ' P1 is repeated at the end to close the four-corner outline, which gives five
                    ' points.
                    For Each strCorner As String In New String() {"P1", "P2", "P3", "P4", "P1"}
                        alLot.Add(New PointF(CSng(NumberOf(row(strCorner & "Easting"))), CSng(NumberOf(row(strCorner & "Northing")))))
                    Next
                    alLabels.Add(TextOf(row("LotDescription")))
                    alLines.Add(alLot)
                Next
            End If

            If intLotID <> 0 Then
                strWhere = If(intDEID <> 0, "DamageElementID = " & intDEID, "LotID = " & intLotID)
                For Each row As DataRow In FillTable(cnData, "SELECT DEDescription, RepresentativePointEasting, RepresentativePointNorthing FROM tblDamageElementInventory WHERE " & strWhere & ";").Rows
                    alLabels.Add(TextOf(row("DEDescription")))
                    ' A damage element is a one-point subset; PlotLines repeats that point up to
                    ' the length of the longest subset, e.g. five times beside a lot outline.
                    alLines.Add(New ArrayList({New PointF(CSng(NumberOf(row("RepresentativePointEasting"))), CSng(NumberOf(row("RepresentativePointNorthing"))))}))
                Next
            End If

            ' Labels and lines were added in pairs, so index i of alLabels names line i of
            ' alLines.
            PlotLines(pgPlanView, strTitle, "Easting", "Northing", alLabels, alLines)
        Catch ex As Exception
            WriteUnhandledError("DrawPlanView", "modTreeControl", ex, "")
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

#End Region

End Module
