Imports BEACHfx
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' An open project (over a TestGovernor) with two profiles, two reaches of the first profile, two lots
''' of the first reach, two damage elements of the first lot, a scenario and a damage function; the
''' main window holds the table information its Load reads, and the explorer is shown on it.
''' </summary>
Public Class ExplorerProject
    Implements IDisposable

    ''' <summary>
    ''' Gov is built before the constructor body runs, so AddProject can already copy the templates
    ''' into its folder.
    ''' </summary>
    Public ReadOnly Gov As New TestGovernor()
    Public ReadOnly Answers As MessageBoxAnswers
    Public Explorer As frmExplorer
    Private ReadOnly m_lstExplorers As New List(Of frmExplorer)
    Private ReadOnly m_frmMdi As mdiAppWindow = clsFormInstances.MdiAppWindow

    ''' <summary>
    ''' The answers are handed to MessageBoxAnswers. Tests that expect questions or refusals pass
    ''' one answer for each message they expect.
    ''' </summary>
    Public Sub New(ByVal ParamArray strAnswers() As String)
        Answers = New MessageBoxAnswers(strAnswers)
        ' The rows below are inserted through the governor into the project's linked tables, so
        ' the project must open successfully first.
        Assert.True(checkDatabase(AddProject("Bay")))

        ' Only North gets the dune and berm values. The profile view test reads upland 8, crest 12
        ' and closure depth 20 from this row.
        Gov.Scalar("INSERT INTO tblProfile (ProfileNumber, ProfileDescription, DefaultDuneHeight, DefaultDuneWidth, DefaultBermWidth, DefaultBermHeight, DuneSlope, ForeSlope, UplandElevation, DepthOfClosure, SubmergedProfileParameter) " &
                   "VALUES (1, 'North', 12, 30, 50, 6, 0.25, 0.1, 8, 20, 0.1)")
        Gov.Scalar("INSERT INTO tblProfile (ProfileNumber, ProfileDescription) VALUES (2, 'South')")
        ' Only Reach A has end points; the plan view draws it and its shoreward line.
        Gov.Scalar("INSERT INTO tblReach (ProfileID, ReachNumber, ReachDescription, ReachStartPointEasting, ReachStartPointNorthing, ReachEndPointEasting, ReachEndPointNorthing) VALUES (1, 1, 'Reach A', 1000, 5000, 1000, 5500)")
        Gov.Scalar("INSERT INTO tblReach (ProfileID, ReachNumber, ReachDescription) VALUES (1, 2, 'Reach B')")
        ' Lot 1's four corners span Easting 910 to 950 and Northing 5050 to 5150. LotActive True
        ' here and False for Lot 2 feeds the Active tests.
        Gov.Scalar("INSERT INTO tblLotInventory (ReachID, LotExternalID, LotDescription, LotActive, P1Easting, P1Northing, P2Easting, P2Northing, P3Easting, P3Northing, P4Easting, P4Northing) " &
                   "VALUES (1, '1', 'Lot 1', True, 950, 5050, 950, 5150, 910, 5150, 910, 5050)")
        Gov.Scalar("INSERT INTO tblLotInventory (ReachID, LotExternalID, LotDescription, LotActive) VALUES (1, '2', 'Lot 2', False)")
        ' House's point (930, 5100) lies inside Lot 1's outline. The plan view test reads 930 back
        ' as the element's X.
        Gov.Scalar("INSERT INTO tblDamageElementInventory (LotID, DamageElementExternalID, DEDescription, RepresentativePointEasting, RepresentativePointNorthing) VALUES (1, '1', 'House', 930, 5100)")
        Gov.Scalar("INSERT INTO tblDamageElementInventory (LotID, DamageElementExternalID, DEDescription) VALUES (1, '2', 'Garage')")
        ' StartYear 2015 is before BaseYear 2020; a later edit to 2030 must be refused.
        Gov.Scalar("INSERT INTO tblScenario (ScenarioName, ScenarioDescription, BaseYear, StartYear) VALUES ('Base', 'Base case', 2020, 2015)")
        ' The group takes the lowest function type ID in the template's table, whatever that ID
        ' is.
        Gov.Scalar("INSERT INTO tblFunctionDescriptionGroup (FunctionTypeID, FunctionDescriptionGroupName) SELECT MIN(FunctionTypeID), 'Light frame' FROM tblFunctionType")
        ' Each X gives YMin = 10X, YMostLikely = 12X and YMax = 15X. For example, X = 5 gives 50,
        ' 60 and 75. MAX ties every point to the group just added.
        For Each dblX As Double In {0, 2, 5}
            Gov.Scalar("INSERT INTO tblFunctionGrouped (FunctionDescriptionGroupID, X, YMin, YMostLikely, YMax) SELECT MAX(FunctionDescriptionGroupID), ?, ?, ?, ? FROM tblFunctionDescriptionGroup",
                       dblX, dblX * 10, dblX * 12, dblX * 15)
        Next

        ' A fresh MDI window is installed. Its table information is read from the XML resource
        ' embedded in the BEACHfx assembly before the explorer is shown.
        clsFormInstances.MdiAppWindow = New mdiAppWindow()
        With clsFormInstances.MdiAppWindow
            .dsTableInfo = New dsTableInformation
            .dsTableInfo.ReadXml(GetType(dsTableInformation).Assembly.GetManifestResourceStream("BEACHfx.dsTableInformation.xml"))
        End With
        ShowExplorer()
    End Sub

    ''' <summary>Adds a project made from the shipped templates to the governor and returns its ProjectsID.</summary>
    Public Function AddProject(ByVal strName As String) As Integer
        For Each strFile As String In {"InputTemplate.idb", "SRDTemplate.sdb", "OutputTemplate.odb"}
            File.Copy(Path.Combine(Application.StartupPath, "Data", "Template", strFile), Path.Combine(Gov.Folder, strName & Path.GetExtension(strFile)))
        Next
        Gov.Scalar("INSERT INTO tblProjects (ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath) VALUES (?, ?, ?, ?)",
                   strName, Gov.Folder & "\" & strName & ".idb", Gov.Folder & "\" & strName & ".odb", Gov.Folder & "\" & strName & ".sdb")
        Return CInt(Gov.Scalar("SELECT ProjectsID FROM tblProjects WHERE ProjectName = ?", strName))
    End Function

    Public Sub ShowExplorer()
        ' Each explorer gets its own new status bar and image list. Every instance is kept in the
        ' list so Dispose can close any still open.
        Explorer = New frmExplorer(New Infragistics.Win.UltraWinStatusBar.UltraStatusBar, New ImageList)
        m_lstExplorers.Add(Explorer)
        Explorer.Show()
        ' DoEvents lets queued window messages run before the test reads the tree or grid.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Tests use Assert.Null on this result to check that a node is gone after a delete.
    ''' </summary>
    Public Function Node(ByVal strKey As String) As UltraTreeNode
        Return Explorer.tvNavigationTree.GetNodeByKey(strKey)
    End Function

    ''' <summary>Selects the node as a click does (AfterSelect refreshes the grid and graphs).</summary>
    Public Sub SelectNode(ByVal strKey As String)
        ' Setting Selected raises the selection events; DoEvents lets their work finish before the
        ' caller asserts.
        Node(strKey).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>Right-clicks the node with key strKey: the tree's MouseDown handler chooses the menu's items.</summary>
    Public Sub RightClick(ByVal strKey As String)
        ' BringIntoView makes the node visible, so the node found below has on-screen bounds to
        ' aim at.
        Node(strKey).BringIntoView()
        Dim tvTree As TreeView = Explorer.tvNavigationTree
        ' The flat list of nodes is searched for the one whose Tag is the keyed node. First throws
        ' if no node matches.
        Dim rctNode As Drawing.Rectangle = AllNodes(tvTree.Nodes).First(Function(tn) tn.Tag Is Node(strKey)).Bounds
        ' OnMouseDown is protected, so it is called through reflection. The point is 2 pixels in
        ' from the node's left edge at half its height; bounds (40, 60, 100, 16) give (42, 68).
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(tvTree, {New MouseEventArgs(MouseButtons.Right, 1, rctNode.X + 2, rctNode.Y + rctNode.Height \ 2, 0)})
    End Sub

    ''' <summary>
    ''' Depth-first and pre-order: each node comes before all of its descendants.
    ''' </summary>
    Private Shared Function AllNodes(ByVal tnNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return tnNodes.Cast(Of TreeNode)().SelectMany(Function(tn) New TreeNode() {tn}.Concat(AllNodes(tn.Nodes)))
    End Function

    ''' <summary>Clicks an item of the tree's context menu as shown on the node with key strKey.</summary>
    Public Sub ClickMenu(ByVal strKey As String, ByVal mnuItem As MenuItem)
        RightClick(strKey)
        ' Fails when the MouseDown handler hid this item for the node.
        Assert.True(mnuItem.Visible)
        mnuItem.PerformClick()
        Application.DoEvents()
    End Sub

    Public Function GridRow(ByVal strColumn As String, ByVal objValue As Object) As UltraGridRow
        ' Cells are compared as text, so a test can pass 1 or "Base" whatever the column's type.
        ' First throws when no row matches.
        Return Explorer.ugDataGrid.Rows.Cast(Of UltraGridRow)().First(Function(r) r.Cells(strColumn).Value.ToString = objValue.ToString)
    End Function

    Public Function IntegerScalar(ByVal strSQL As String, ByVal ParamArray objValues() As Object) As Integer
        ' The ParamArray array is passed on whole as the query's parameters.
        Return CInt(Gov.Scalar(strSQL, objValues))
    End Function

    ''' <summary>
    ''' Order matters here. The explorers close while the test's MDI window still exists. Then the
    ''' shared explorer reference is cleared and the saved MDI window restored, so the next test in
    ''' the collection starts from the application's own window. The answers and the governor go
    ''' last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each frm As frmExplorer In m_lstExplorers
            ' Forms that are already disposed are skipped.
            If Not frm.IsDisposed Then frm.Close()
        Next
        clsFormInstances.Explorer = Nothing
        clsFormInstances.MdiAppWindow.Dispose()
        clsFormInstances.MdiAppWindow = m_frmMdi
        Answers.Dispose()
        Gov.Dispose()
    End Sub
End Class
