Module modResultsControl
#Region "   Graphing Methods"
    ''' <summary>
    ''' Graph the ItrFile Output for the selected Scenario
    ''' </summary>
    ''' <param name="intScenarioID">ID for selected Scenario</param>
    ''' <param name="strSLC"></param>
    ''' <param name="intGraphNum"></param>
    ''' <param name="pgGraph"></param>
    ''' <returns>Boolean value signifying success</returns>
    ''' <remarks></remarks>
    Public Function GraphSelectedOutput(ByVal intScenarioID As Integer, ByVal strSLC As String, ByVal intGraphNum As Integer, ByRef pgGraph As Gigasoft.ProEssentials.Pego) As Boolean
        ' Looks up the run for the scenario and SLC, fills pgGraph from one of six
        ' tblOutputStatistics queries, and then applies common styling. One point is plotted per
        ' row, labelled with ID1. A graph number outside 1 to 6 leaves the data as it was but
        ' still restyles the graph. The result is False when the connection or any step fails;
        ' failures are logged.
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmdADO As OleDb.OleDbCommand = Nothing
        Dim adpADO As OleDb.OleDbDataAdapter = Nothing
        Dim rsITR As DataTable = Nothing
        Dim lngScenarioRunID As Double = 0
        Dim blnSuccess As Boolean = False

        Try
            cnADO = New OleDb.OleDbConnection
            cmdADO = New OleDb.OleDbCommand
            adpADO = New OleDb.OleDbDataAdapter
            rsITR = New DataTable

            ' GetScenarioRunID opens and closes its own connection. When no run matches, 0 is
            ' placed into every WHERE clause below.
            lngScenarioRunID = GetScenarioRunID(intScenarioID, strSLC)

            ' If the connection fails, no data is loaded, but the styling after End If still runs.
            If connectToData(cnADO, "") Then
                cmdADO.Connection = cnADO

                'What ever the ScenarioOutput Number it converts to a index of the One base array
                Select Case True
                ' The inner join keeps a reach only if it has both statistic type 33 (structure)
                ' and type 34 (contents) for the run. The bars are stacked, so a reach with
                ' structure 1200 and contents 300 draws a 1500 bar.
                Case intGraphNum = 1 ' Graph Damage Statstics; Index = 1; ScenarioOutputNumber = 0
                    cmdADO.CommandText = "SELECT StructureDamageID1, StructureDamage, ContentsDamage FROM (SELECT tblOutputStatistics.ID1 AS StructureDamageID1, tblOutputStatistics.AverageValue AS StructureDamage FROM tblOutputStatistics WHERE tblOutputStatistics.StatisticTypeID=33 AND tblOutputStatistics.ScenarioRunID=" & lngScenarioRunID & ") AS Structure INNER JOIN (SELECT tblOutputStatistics.ID1 AS ContentsDamageID1, tblOutputStatistics.AverageValue AS ContentsDamage FROM tblOutputStatistics WHERE tblOutputStatistics.StatisticTypeID=34 AND tblOutputStatistics.ScenarioRunID=" & lngScenarioRunID & ") AS Contents ON Structure.[StructureDamageID1] = Contents.[ContentsDamageID1];"
                    adpADO.SelectCommand = cmdADO
                    adpADO.Fill(rsITR)
                    With pgGraph
                        ' Subsets and Points size the chart before any Y(subset, point) is
                        ' written. Point indexes run from 0 to Rows.Count - 1, and zero rows gives
                        ' an empty graph.
                        .PeData.Subsets = 2
                        .PeData.Points = rsITR.Rows.Count
                        Dim rowAlternet As Data.DataRow
                        Dim intRowIndex As Integer = 0
                        For Each rowAlternet In rsITR.Rows
                            .PeData.Y(0, intRowIndex) = rowAlternet.Item("StructureDamage")
                            .PeData.Y(1, intRowIndex) = rowAlternet.Item("ContentsDamage")
                            .PeString.PointLabels(intRowIndex) = rowAlternet.Item("StructureDamageID1")
                            intRowIndex += 1
                        Next

                        ' StackedData is also set in the common styling below; BarStacked is what
                        ' makes this the only stacked graph.
                        .PePlot.Allow.StackedData = True
                        .PePlot.Method = Gigasoft.ProEssentials.Enums.GraphPlottingMethod.BarStacked
                        .PeString.MainTitle = "Average Damage Cost Summary by Reach ($$)"
                        .PeString.SubTitle = ""
                        .PeString.YAxisLabel = "Average Cost ($$)"
                        .PeString.XAxisLabel = "Reach Profile"
                        .PeString.SubsetLabels(0) = "Structure"
                        .PeString.SubsetLabels(1) = "Contents"
                    End With

                ' Statistic type 33 drawn as three side-by-side bars. Cases 1 to 3 have no ORDER
                ' BY, so points follow the provider's row order; cases 4 to 6 are sorted by ID1.
                Case intGraphNum = 2 ' Graph Structure Damage Statstics; Index = 2; ScenarioOutputNumber = 0
                    cmdADO.CommandText = "SELECT tblOutputStatistics.ID1 AS StructureDamageID1, tblOutputStatistics.AverageValue AS StructureDamageAvg, tblOutputStatistics.MinimumValue AS StructureDamageMin, tblOutputStatistics.MaximumValue AS StructureDamageMax  FROM tblOutputStatistics WHERE tblOutputStatistics.StatisticTypeID=33 AND tblOutputStatistics.ScenarioRunID=" & lngScenarioRunID & ";"
                    adpADO.SelectCommand = cmdADO
                    adpADO.Fill(rsITR)
                    With pgGraph
                        ' Subset order Min, Avg, Max must match SubsetLabels 0 to 2 and the colors
                        ' set below (red, cyan, yellow).
                        .PeData.Subsets = 3
                        .PeData.Points = rsITR.Rows.Count
                        Dim rowAlternet As Data.DataRow
                        Dim intRowIndex As Integer = 0
                        For Each rowAlternet In rsITR.Rows
                            .PeData.Y(0, intRowIndex) = rowAlternet.Item("StructureDamageMin")
                            .PeData.Y(1, intRowIndex) = rowAlternet.Item("StructureDamageAvg")
                            .PeData.Y(2, intRowIndex) = rowAlternet.Item("StructureDamageMax")
                            .PeString.PointLabels(intRowIndex) = rowAlternet.Item("StructureDamageID1")
                            intRowIndex += 1
                        Next

                        .PePlot.Method = Gigasoft.ProEssentials.Enums.GraphPlottingMethod.Bar
                        .PeString.MainTitle = "Structure Damage Cost by Reach ($$)"
                        .PeString.SubTitle = ""
                        .PeString.YAxisLabel = "Cost ($$)"
                        .PeString.XAxisLabel = "Reach Profile"
                        .PeString.SubsetLabels(0) = "Structure Min"
                        .PeString.SubsetLabels(1) = "Structure Avg"
                        .PeString.SubsetLabels(2) = "Structure Max"
                    End With

                ' Same layout as case 2 but for statistic type 34.
                Case intGraphNum = 3 ' Graph Contents Damage Statstics; Index = 3; ScenarioOutputNumber = 0
                    cmdADO.CommandText = "SELECT tblOutputStatistics.ID1 AS ContentsDamageID1, tblOutputStatistics.AverageValue AS ContentsDamageAvg, tblOutputStatistics.MinimumValue AS ContentsDamageMin, tblOutputStatistics.MaximumValue AS ContentsDamageMax  FROM tblOutputStatistics WHERE tblOutputStatistics.StatisticTypeID=34 AND tblOutputStatistics.ScenarioRunID=" & lngScenarioRunID & ";"
                    adpADO.SelectCommand = cmdADO
                    adpADO.Fill(rsITR)
                    With pgGraph
                        .PeData.Subsets = 3
                        .PeData.Points = rsITR.Rows.Count
                        Dim rowAlternet As Data.DataRow
                        Dim intRowIndex As Integer = 0
                        For Each rowAlternet In rsITR.Rows
                            .PeData.Y(0, intRowIndex) = rowAlternet.Item("ContentsDamageMin")
                            .PeData.Y(1, intRowIndex) = rowAlternet.Item("ContentsDamageAvg")
                            .PeData.Y(2, intRowIndex) = rowAlternet.Item("ContentsDamageMax")
                            .PeString.PointLabels(intRowIndex) = rowAlternet.Item("ContentsDamageID1")
                            intRowIndex += 1
                        Next

                        .PePlot.Method = Gigasoft.ProEssentials.Enums.GraphPlottingMethod.Bar
                        .PeString.MainTitle = "Contents Damage Cost by Reach ($$)"
                        .PeString.SubTitle = ""
                        .PeString.YAxisLabel = "Cost ($$)"
                        .PeString.XAxisLabel = "Reach Profile"
                        .PeString.SubsetLabels(0) = "Contents Min"
                        .PeString.SubsetLabels(1) = "Contents Avg"
                        .PeString.SubsetLabels(2) = "Contents Max"
                    End With

                ' Statistic type 44, sorted by ID1 so reaches appear in ascending order.
                Case intGraphNum = 4 ' Graph Mobilization Count Statstics; Index = 4; ScenarioOutputNumber = 1
                    cmdADO.CommandText = "SELECT tblOutputStatistics.ID1, tblOutputStatistics.MinimumValue, tblOutputStatistics.AverageValue, tblOutputStatistics.MaximumValue FROM (tblOutputStatistics) WHERE (((tblOutputStatistics.StatisticTypeID) In (44)) AND ((tblOutputStatistics.ScenarioRunID)=" & lngScenarioRunID & ")) ORDER BY tblOutputStatistics.ID1;"
                    adpADO.SelectCommand = cmdADO
                    adpADO.Fill(rsITR)
                    With pgGraph
                        .PeData.Subsets = 3
                        .PeData.Points = rsITR.Rows.Count
                        Dim rowAlternet As Data.DataRow
                        Dim intRowIndex As Integer = 0
                        For Each rowAlternet In rsITR.Rows
                            .PeData.Y(0, intRowIndex) = rowAlternet.Item("MinimumValue")
                            .PeData.Y(1, intRowIndex) = rowAlternet.Item("AverageValue")
                            .PeData.Y(2, intRowIndex) = rowAlternet.Item("MaximumValue")
                            .PeString.PointLabels(intRowIndex) = rowAlternet.Item("ID1")
                            intRowIndex += 1
                        Next

                        .PePlot.Method = Gigasoft.ProEssentials.Enums.GraphPlottingMethod.Bar
                        .PeString.MainTitle = "Emergency Nourishment Counts by Reach (# Of Nourishments)"
                        .PeString.SubTitle = ""
                        .PeString.YAxisLabel = "Count (# Of Nourishments)"
                        .PeString.XAxisLabel = "Reach Profile"
                        .PeString.SubsetLabels(0) = "Minimum"
                        .PeString.SubsetLabels(1) = "Average"
                        .PeString.SubsetLabels(2) = "Maximum"
                    End With

                ' Statistic type 47; type numbers do not follow graph numbers, since case 6 uses
                ' 45.
                Case intGraphNum = 5 ' Graph Mobilization Volume Statstics; Index = 5; ScenarioOutputNumber = 2
                    cmdADO.CommandText = "SELECT tblOutputStatistics.ID1, tblOutputStatistics.MinimumValue, tblOutputStatistics.AverageValue, tblOutputStatistics.MaximumValue FROM (tblOutputStatistics) WHERE (((tblOutputStatistics.StatisticTypeID) In (47)) AND ((tblOutputStatistics.ScenarioRunID)=" & lngScenarioRunID & ")) ORDER BY tblOutputStatistics.ID1;"
                    adpADO.SelectCommand = cmdADO
                    adpADO.Fill(rsITR)
                    With pgGraph
                        .PeData.Subsets = 3
                        .PeData.Points = rsITR.Rows.Count
                        Dim rowAlternet As Data.DataRow
                        Dim intRowIndex As Integer = 0
                        For Each rowAlternet In rsITR.Rows
                            .PeData.Y(0, intRowIndex) = rowAlternet.Item("MinimumValue")
                            .PeData.Y(1, intRowIndex) = rowAlternet.Item("AverageValue")
                            ' The label is written between Y values; every write is indexed by
                            ' intRowIndex, so the order within one row does not matter.
                            .PeString.PointLabels(intRowIndex) = rowAlternet.Item("ID1")
                            .PeData.Y(2, intRowIndex) = rowAlternet.Item("MaximumValue")
                            intRowIndex += 1
                        Next

                        .PePlot.Method = Gigasoft.ProEssentials.Enums.GraphPlottingMethod.Bar
                        .PeString.MainTitle = "Emergency Nourishment Volume by Reach (CuYds)"
                        .PeString.SubTitle = ""
                        .PeString.YAxisLabel = "Volume (CuYds)"
                        .PeString.XAxisLabel = "Reach Profile"
                        .PeString.SubsetLabels(0) = "Minimum"
                        .PeString.SubsetLabels(1) = "Average"
                        .PeString.SubsetLabels(2) = "Maximum"
                    End With

                Case intGraphNum = 6 ' Graph Mobilization Expenses Statstics; Index = 6; ScenarioOutputNumber = 3
                    cmdADO.CommandText = "SELECT tblOutputStatistics.ID1, tblOutputStatistics.MinimumValue, tblOutputStatistics.AverageValue, tblOutputStatistics.MaximumValue FROM (tblOutputStatistics) WHERE (((tblOutputStatistics.StatisticTypeID) In (45)) AND ((tblOutputStatistics.ScenarioRunID)=" & lngScenarioRunID & ")) ORDER BY tblOutputStatistics.ID1;"
                    adpADO.SelectCommand = cmdADO
                    adpADO.Fill(rsITR)
                    With pgGraph
                        .PeData.Subsets = 3
                        .PeData.Points = rsITR.Rows.Count
                        Dim rowAlternet As Data.DataRow
                        Dim intRowIndex As Integer = 0
                        For Each rowAlternet In rsITR.Rows
                            .PeData.Y(0, intRowIndex) = rowAlternet.Item("MinimumValue")
                            .PeData.Y(1, intRowIndex) = rowAlternet.Item("AverageValue")
                            .PeString.PointLabels(intRowIndex) = rowAlternet.Item("ID1")
                            .PeData.Y(2, intRowIndex) = rowAlternet.Item("MaximumValue")
                            intRowIndex += 1
                        Next

                        .PePlot.Method = Gigasoft.ProEssentials.Enums.GraphPlottingMethod.Bar
                        .PeString.MainTitle = "Emergency Nourishment Expenses by Reach ($$)"
                        .PeString.SubTitle = ""
                        .PeString.YAxisLabel = "Expenses ($$)"
                        .PeString.XAxisLabel = "Reach Profile"
                        .PeString.SubsetLabels(0) = "Minimum"
                        .PeString.SubsetLabels(1) = "Average"
                        .PeString.SubsetLabels(2) = "Maximum"
                    End With
                End Select
                blnSuccess = True
            End If

            'Configure the graph
            With pgGraph
                'Give Subsets Colors
                .PeColor.SubsetColors(0) = Color.FromArgb(198, 0, 0)
                ' Colors are indexed by subset, so in graphs 2 to 6 the minimum is always red, the
                ' average cyan and the maximum yellow.
                .PeColor.SubsetColors(1) = Color.FromArgb(0, 198, 198)
                .PeColor.SubsetColors(2) = Color.FromArgb(198, 198, 0)
                .PeColor.SubsetColors(3) = Color.FromArgb(0, 198, 0)

                .PeLegend.SubsetLineTypes(0) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid
                .PeLegend.SubsetLineTypes(1) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid
                .PeLegend.SubsetLineTypes(2) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid
                .PeLegend.SubsetLineTypes(3) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid
                .PeLegend.SubsetLineTypes(4) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid
                .PeLegend.SubsetLineTypes(5) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid
                .PeLegend.SubsetLineTypes(6) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid
                .PeLegend.SubsetLineTypes(7) = Gigasoft.ProEssentials.Enums.LineType.MediumSolid

                .PeLegend.SubsetPointTypes(0) = Gigasoft.ProEssentials.Enums.PointType.DotSolid
                .PeLegend.SubsetPointTypes(1) = Gigasoft.ProEssentials.Enums.PointType.UpTriangleSolid
                .PeLegend.SubsetPointTypes(2) = Gigasoft.ProEssentials.Enums.PointType.SquareSolid
                .PeLegend.SubsetPointTypes(3) = Gigasoft.ProEssentials.Enums.PointType.DownTriangleSolid
                .PeLegend.SubsetPointTypes(4) = Gigasoft.ProEssentials.Enums.PointType.Dot
                .PeLegend.SubsetPointTypes(5) = Gigasoft.ProEssentials.Enums.PointType.UpTriangle
                .PeLegend.SubsetPointTypes(6) = Gigasoft.ProEssentials.Enums.PointType.Square
                .PeLegend.SubsetPointTypes(7) = Gigasoft.ProEssentials.Enums.PointType.DownTriangle
                .PeLegend.SimplePoint = True

                .PeLegend.SimpleLine = True
                .PeLegend.Style = Gigasoft.ProEssentials.Enums.LegendStyle.OneLine
                .PePlot.Allow.StackedData = True
                .PeUserInterface.HotSpot.Data = True
                .PeUserInterface.HotSpot.Subset = True
                .PeUserInterface.HotSpot.Point = True
                .PeUserInterface.HotSpot.Size = Gigasoft.ProEssentials.Enums.HotSpotSize.Large
                .PeFont.Fixed = True
                .PeColor.BitmapGradientMode = True
                .PeColor.QuickStyle = Gigasoft.ProEssentials.Enums.QuickStyle.LightShadow
                .PeTable.Show = Gigasoft.ProEssentials.Enums.GraphPlusTable.Both
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.Horizontal
                .PeUserInterface.Allow.ZoomStyle = Gigasoft.ProEssentials.Enums.ZoomStyle.Ro2Not
                .PePlot.Option.LineShadows = True
                .PeFont.MainTitle.Bold = True
                .PeFont.SubTitle.Bold = True
                .PeFont.Label.Bold = True
                .PeConfigure.TextShadows = Gigasoft.ProEssentials.Enums.TextShadows.ShadowedText
                .PeFont.FontSize = Gigasoft.ProEssentials.Enums.FontSize.Large
                ' Called last so every property set above is applied to the redrawn image.
                .PeFunction.ReinitializeResetImage()
            End With

        Catch ex As Exception
            WriteUnhandledError("GraphMobilizationCost", "modGraphControl", ex)
            blnSuccess = False
        Finally
            ' Runs on every path, so the connection from connectToData is closed even after a
            ' failed query.
            disconnectFromData(cnADO)

            cnADO = Nothing
            cmdADO = Nothing
        End Try

        Return blnSuccess
    End Function

    ''' <summary>
    ''' Returns the ScenarioRunID of the current project's run for this scenario and SLC, and only
    ''' if that run has rows in tblOutputStatistics. If several runs match, only the first row's ID
    ''' is returned. With no match or an error the result is 0.
    ''' </summary>
    Public Function GetScenarioRunID(ByVal intScenarioID As Integer, ByVal strSLC As String) As Double
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmdADO As OleDb.OleDbCommand = Nothing
        Dim lngScenarioRunID As Integer = 0

        Try
            cnADO = New OleDb.OleDbConnection
            cmdADO = New OleDb.OleDbCommand

            If connectToData(cnADO, "") Then
                cmdADO.Connection = cnADO
                ' The scenario ID is concatenated as an integer; the SLC text is the only
                ' positional "?" parameter. OLE DB ignores parameter names and binds by position,
                ' so any added "?" needs its value added in the same order.
                cmdADO.CommandText = "SELECT DISTINCT tblOutputStatistics.ScenarioRunID FROM(tblOutputStatistics) WHERE tblOutputStatistics.ScenarioRunID IN ( Select tblOutputScenarioRuns.ScenarioRunID FROM tblOutputScenarioRuns  WHERE tblOutputScenarioRuns.ProjectsID IN ( SELECT tblProjects.ProjectsID FROM tblProjects WHERE tblProjects.CurrentProject=Yes ) AND tblOutputScenarioRuns.ScenarioID = " & intScenarioID & " AND tblOutputScenarioRuns.SeaLevelChangeScenario = ?);"
                cmdADO.Parameters.AddWithValue("@SeaLevelChangeScenario", strSLC)
                ' ExecuteScalar returns the first column of the first row. An empty result is
                ' Nothing, which converts to 0.
                lngScenarioRunID = cmdADO.ExecuteScalar()
            End If

            Return lngScenarioRunID
        Catch ex As Exception
            WriteUnhandledError("GetScenarioRunID", "modResultsControl", ex)
        Finally
            disconnectFromData(cnADO)

            cnADO = Nothing
            cmdADO = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when the scenario is not found, the value is null, the connection fails, or the
    ''' query throws. The file-removal methods treat "" as "delete nothing".
    ''' </summary>
    Public Function GetScenarioName(ByVal intScenarioID As Integer) As String
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmdADO As OleDb.OleDbCommand = Nothing
        Dim strScenarioName As String = ""
        Dim objReturn = Nothing

        Try
            cnADO = New OleDb.OleDbConnection
            cmdADO = New OleDb.OleDbCommand

            If connectToData(cnADO, "") Then
                cmdADO.Connection = cnADO
                cmdADO.CommandText = "SELECT ScenarioName FROM(tblScenario) WHERE ScenarioID = " & intScenarioID & ";"
                objReturn = cmdADO.ExecuteScalar

                strScenarioName = IIf(IsDBNull(objReturn), "", CStr(objReturn))
            End If
        Catch ex As Exception
            WriteUnhandledError("GetScenarioName", "modResultsControl", ex)
        Finally
            disconnectFromData(cnADO)

            cnADO = Nothing
            cmdADO = Nothing
        End Try

        Return strScenarioName
    End Function

    Private Function RetrieveDataFromITRFile(ByRef arLine() As String, ByVal DataType As modConstants.ITRData) As Double
        Dim dblReturn As Double

        Try
            Dim i As Integer
            Dim intColumnToRetrieve As Integer
            Dim intCurrentColumn As Integer

            Select DataType
                Case modConstants.ITRData.Mobilization_Cost
                    intColumnToRetrieve = 2
                Case modConstants.ITRData.Placement_Cost
                    intColumnToRetrieve = 3
                Case modConstants.ITRData.Damages_Cost
                    intColumnToRetrieve = 4
            End Select

            intCurrentColumn = 1
            For i = 0 To arLine.GetUpperBound(0)
                If arLine(i) <> "" Then
                    If intCurrentColumn = intColumnToRetrieve Then
                        dblReturn = CDbl(arLine(i))
                        Exit For
                    End If
                    intCurrentColumn += 1
                End If
            Next

        Catch ex As Exception
            WriteUnhandledError("RetrieveDataFromITRFile", "modGraphControl", ex)
        Finally
            RetrieveDataFromITRFile = dblReturn
        End Try
    End Function

#End Region

#Region "   Load Scenario"

    ''' <summary>
    ''' Populate the Scenario Combobox with each Scenario
    ''' </summary>
    ''' <remarks></remarks>
    Public Function LoadScenarioCombo(ByRef cboScenario As System.Windows.Forms.ComboBox) As Boolean
        ' Adds one item per scenario that has at least one run in the current project. The GROUP
        ' BY collapses that scenario's runs into a single entry. Existing items are kept; this
        ' only appends.
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmdADO As OleDb.OleDbCommand = Nothing
        Dim strSQL As String = ""
        Dim blnSuccess As Boolean = False
        Dim objItem As clsItemData = Nothing

        Try
            cnADO = New OleDb.OleDbConnection
            cmdADO = New OleDb.OleDbCommand
            blnSuccess = False

            If connectToData(cnADO, "") Then

                strSQL = "SELECT tblScenario.ScenarioID, tblScenario.ScenarioName " _
                    & "FROM (tblScenario INNER JOIN tblOutputScenarioRuns ON tblScenario.ScenarioID = tblOutputScenarioRuns.ScenarioID) INNER JOIN tblProjects ON tblOutputScenarioRuns.ProjectsID = tblProjects.ProjectsID " _
                    & "GROUP BY tblScenario.ScenarioID, tblScenario.ScenarioName, tblProjects.CurrentProject " _
                    & "HAVING (((tblProjects.CurrentProject)=True));"

                cmdADO.CommandText = strSQL
                cmdADO.Connection = cnADO

                Dim rsScenario As OleDb.OleDbDataReader = cmdADO.ExecuteReader

                While rsScenario.Read
                    objItem = New clsItemData
                    ' A null ScenarioName or ScenarioID makes the conversion throw. The load then
                    ' ends with the items added so far, no item is selected, and False is
                    ' returned.
                    objItem.DisplayValue = CStr(rsScenario.Item("ScenarioName"))
                    objItem.IDValue = CInt(rsScenario.Item("ScenarioID"))
                    cboScenario.Items.Add(objItem)
                End While

                rsScenario.Close()
                rsScenario = Nothing
            End If

            ' True whenever the combo holds any item, including items present before this call.
            If cboScenario.Items.Count > 0 Then
                blnSuccess = True
                cboScenario.SelectedIndex = 0
            End If

        Catch ex As Exception
            WriteUnhandledError("LoadScenarioCombo", "modResultsControl", ex)
        Finally
            disconnectFromData(cnADO)

            cnADO = Nothing
            cmdADO = Nothing
            objItem = Nothing
        End Try

        Return blnSuccess
    End Function

    ''' <summary>
    ''' Binds a DataTable of current-project scenarios, with their descriptions, to the grid. When
    ''' the connection fails, the grid keeps its previous source.
    ''' </summary>
    Public Sub LoadScenarioGrid(ByRef ugData As Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim adpADO As OleDb.OleDbDataAdapter = Nothing
        Dim rsData As DataTable = Nothing
        Dim strSQL As String = ""

        Try
            cnADO = New OleDb.OleDbConnection
            adpADO = New OleDb.OleDbDataAdapter
            rsData = New DataTable("tblScenario")

            If connectToData(cnADO, "") Then
                strSQL = "SELECT tblScenario.ScenarioID, tblScenario.ScenarioName, tblScenario.ScenarioDescription " _
                    & "FROM (tblScenario INNER JOIN tblOutputScenarioRuns ON tblScenario.ScenarioID = tblOutputScenarioRuns.ScenarioID) INNER JOIN tblProjects ON tblOutputScenarioRuns.ProjectsID = tblProjects.ProjectsID " _
                    & "GROUP BY tblScenario.ScenarioID, False, tblScenario.ScenarioName,tblScenario.ScenarioDescription, tblProjects.CurrentProject " _
                    & "HAVING (((tblProjects.CurrentProject)=True));"

                adpADO = New OleDb.OleDbDataAdapter(strSQL, cnADO)

                adpADO.Fill(rsData)
                ugData.DataSource = rsData
                ugData.Text = ""
            End If

        Catch ex As Exception
            WriteUnhandledError("LoadScenarioGrid", "modResultsControl", ex)
        Finally
            disconnectFromData(cnADO)

            cnADO = Nothing
            ' Only the local reference is dropped; the grid still holds the table through
            ' DataSource.
            rsData = Nothing
        End Try
    End Sub

#End Region

#Region "   Removing Scenarios"

    ''' <summary>
    ''' Deletes scenario runs from the outputs database.
    ''' </summary>
    ''' <param name="cboScenario">Scenario combo box containg the item data to pull the ID from in the output database.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveScenarioFromODB(ByRef cboScenario As System.Windows.Forms.ComboBox) As Boolean
        ' Removes the selected scenario's runs for all three sea level changes, then drops it from
        ' the combo and selects the first remaining item. The result is True only when items
        ' remain, so it is False both on error and after the last scenario is removed.
        Dim blnSuccess As Boolean = False

        Try
            blnSuccess = False
            ' The database deletes run first and each per-SLC overload catches and logs its own
            ' errors, so the combo item is removed even when a delete failed. Only a missing
            ' selection (SelectedItem is Nothing, so .IDValue throws) skips the removal and
            ' returns False.
            RemoveScenarioFromODB(CType(cboScenario.SelectedItem, clsItemData).IDValue)
            cboScenario.Items.RemoveAt(cboScenario.SelectedIndex)
            cboScenario.Refresh()

            If cboScenario.Items.Count > 0 Then
                blnSuccess = True
                cboScenario.SelectedIndex = 0
            End If
        Catch ex As Exception
            WriteUnhandledError("RemoveScenarioFromODB", "modResultsControl", ex)
        Finally
            RemoveScenarioFromODB = blnSuccess
        End Try
    End Function

    ''' <summary>
    ''' Removes scenario data for all sea level change scenarios for the passed in scenario ID
    ''' </summary>
    ''' <param name="intScenarioID"></param>
    ''' <remarks></remarks>
    Public Sub RemoveScenarioFromODB(ByVal intScenarioID As Integer)
        ' Only these three SLC names are removed; runs stored under any other
        ' SeaLevelChangeScenario text remain. Each call opens its own connection.
        RemoveScenarioFromODB(intScenarioID, "Low")
        RemoveScenarioFromODB(intScenarioID, "Intermediate")
        RemoveScenarioFromODB(intScenarioID, "High")
    End Sub

    ''' <summary>
    ''' Delete a scenario from the outputs database.
    ''' </summary>
    ''' <param name="intScenarioID">Scenario ID to remove from the output database.</param>
    ''' <param name="strSeaLevelChange">Description of Sea Level Change Scenario of the runs to delete.  
    ''' Example: Low, High, Intermediate</param>
    ''' <remarks></remarks>
    Public Sub RemoveScenarioFromODB(ByVal intScenarioID As Integer, ByVal strSeaLevelChange As String)
        ' The four deletes are separate statements on one connection with no transaction. If one
        ' fails, the earlier ones stay applied, the later ones do not run, and the error is logged
        ' with the statement that failed.
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmdADO As OleDb.OleDbCommand = Nothing
        Dim strSQL As String = ""
        Dim alScenarioRuns As ArrayList = New ArrayList
        Dim rsScenarioRuns As OleDb.OleDbDataReader = Nothing
        Dim strScenarioRunArray As String = ""

        Try
            cnADO = New OleDb.OleDbConnection
            cmdADO = New OleDb.OleDbCommand

            If connectToData(cnADO, "") Then
                ' Only runs of the current project are collected, so runs of the same scenario ID
                ' in other projects stay.
                strSQL = "SELECT tblOutputScenarioRuns.ScenarioRunID FROM tblOutputScenarioRuns WHERE tblOutputScenarioRuns.ScenarioID = " & intScenarioID & " AND " & _
                 " tblOutputScenarioRuns.SeaLevelChangeScenario = ? AND tblOutputScenarioRuns.ProjectsID IN (SELECT tblProjects.ProjectsID FROM tblProjects WHERE tblProjects.CurrentProject = True)"

                'Retrieve list of runs for the passed in scenario and gather them into array
                cmdADO.CommandText = strSQL
                cmdADO.Connection = cnADO
                ' Positional parameter bound to the single "?" above.
                cmdADO.Parameters.AddWithValue("@SeaLevelChangeScenario", strSeaLevelChange)

                rsScenarioRuns = cmdADO.ExecuteReader

                While rsScenarioRuns.Read
                    ' GetInt32 requires ScenarioRunID to be a 32-bit integer column; any other
                    ' type throws and no rows are deleted.
                    alScenarioRuns.Add(rsScenarioRuns.GetInt32(0))
                End While

                rsScenarioRuns.Close()
                ' The DELETE statements below reuse this command and contain no "?", so the SLC
                ' parameter must be cleared first.
                cmdADO.Parameters.Clear()

                'Build up SQL IN clause string for the delete of the runs.
                'e.g.( numOne, numTwo, numThree...)
                Dim i As Integer = 0

                ' Builds the IN list with a trailing ", " that is trimmed once the loop ends. For
                ' run IDs 12, 15 and 19 the text grows to "(12, 15, 19, " and becomes "(12, 15,
                ' 19)". With no runs the string stays "" and no delete runs.
                For i = 0 To alScenarioRuns.Count - 1
                    If i = 0 Then
                        strScenarioRunArray = "(" & alScenarioRuns(i) & ", "
                    Else
                        strScenarioRunArray = strScenarioRunArray & alScenarioRuns(i) & ", "
                    End If
                Next

                'Delete information from output database only if the array list is populated
                If alScenarioRuns.Count > 0 Then
                    'Pull off last comma and add close paren for SQL statement.
                    strScenarioRunArray = strScenarioRunArray.Substring(0, strScenarioRunArray.Length - 2) & ")"

                    'Remove the Scenario Runs
                    strSQL = "DELETE FROM tblOutputScenarioRuns WHERE tblOutputScenarioRuns.ScenarioRunID IN " & strScenarioRunArray
                    ' The ID list was built before any delete, so the order of these four deletes
                    ' does not change which rows they match.
                    cmdADO.CommandText = strSQL
                    cmdADO.Connection = cnADO
                    cmdADO.ExecuteNonQuery()

                    'Remove the Output Statistics
                    strSQL = "DELETE FROM tblOutputStatistics WHERE tblOutputStatistics.ScenarioRunID IN " & strScenarioRunArray
                    cmdADO.CommandText = strSQL
                    cmdADO.Connection = cnADO
                    cmdADO.ExecuteNonQuery()

                    'Remove the Output Histogram
                    strSQL = "DELETE FROM tblOutputHistogram WHERE tblOutputHistogram.ScenarioRunID IN " & strScenarioRunArray
                    cmdADO.CommandText = strSQL
                    cmdADO.Connection = cnADO
                    cmdADO.ExecuteNonQuery()

                    'Remove the Scenarios
                    strSQL = "DELETE FROM tblScenarios WHERE tblScenarios.ScenarioRunID IN " & strScenarioRunArray
                    ' This is tblScenarios, keyed by ScenarioRunID, not tblScenario. The
                    ' scenario's own row in tblScenario is never deleted here, so its name and ID
                    ' remain.
                    cmdADO.CommandText = strSQL
                    cmdADO.Connection = cnADO
                    cmdADO.ExecuteNonQuery()
                End If
            End If
        Catch ex As Exception
            ' strSQL holds the last statement assigned, so the log shows the query that failed.
            WriteUnhandledError("RemoveScenarioFromODB", "modResultsControl", ex, strSQL)
        Finally
            disconnectFromData(cnADO)

            cnADO = Nothing
            cmdADO = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes all generated files (of all SLC types) from the project folder for the passed in scenario using its ID as the basis.
    ''' </summary>
    ''' <param name="cboScenario">Scenario combo box that holds the ID of the selected scenario.</param>
    ''' <remarks></remarks>
    Public Sub RemoveAllScenarioGeneratedFiles(ByRef cboScenario As System.Windows.Forms.ComboBox)
        ' This overload has no Try. With no selection, SelectedItem is Nothing and the exception
        ' reaches the caller.
        RemoveAllScenarioGeneratedFiles(CType(cboScenario.SelectedItem, clsItemData).IDValue)
    End Sub

    ''' <summary>
    ''' Removes all generate files (of all SLC types) from the project folder for the passed in scenario using its ID as the basis.
    ''' </summary>
    ''' <param name="intScenarioID">ID of the scenario whose files will get deleted from the project folder.</param>
    ''' <remarks></remarks>
    Public Sub RemoveAllScenarioGeneratedFiles(ByVal intScenarioID As Integer)
        ' Deletes the scenario's output files for all three SLC suffixes: 49 names per suffix, 147
        ' in all. Each path is the project folder, then "\", then the scenario name with
        ' BaseFileName and Extension appended directly.
        Dim p_strScenarioName As String = ""
        Dim p_strFullyQualifiedName As String = ""
        Dim p_intCount As Integer = 0
        Dim p_alFileNames As New ArrayList
        Dim p_objOutputFile As clsOutputFile = Nothing

        Try
            'Get the file list for each type of sea level change.  
            'Only append files from the other two sea level change scenarios to the list
            GetScenarioFileNamesForAllCategoriesSLC(p_alFileNames, "Low", True)
            ' All three calls append. The first can too, because p_alFileNames starts empty.
            GetScenarioFileNamesForAllCategoriesSLC(p_alFileNames, "Intermediate", True)
            GetScenarioFileNamesForAllCategoriesSLC(p_alFileNames, "High", True)

            p_strScenarioName = GetScenarioName(intScenarioID)

            ' Nothing is deleted when the scenario name is "", which includes lookup failures.
            If Not p_strScenarioName = "" Then
                p_strFullyQualifiedName = GetCurrentProjectDirectoryPath() & "\" & p_strScenarioName

                For p_intCount = 0 To p_alFileNames.Count - 1
                    p_objOutputFile = CType(p_alFileNames.Item(p_intCount), clsOutputFile)

                    ' Missing files are skipped. A delete that throws, such as on a locked file,
                    ' ends the loop and leaves the remaining files in place.
                    If IO.File.Exists(p_strFullyQualifiedName & p_objOutputFile.BaseFileName & p_objOutputFile.Extension) Then
                        IO.File.Delete(p_strFullyQualifiedName & p_objOutputFile.BaseFileName & p_objOutputFile.Extension)
                    End If
                Next
            End If

        Catch ex As Exception
            WriteUnhandledError("RemoveAllScenarioGeneratedFiles", "modResultsControl", ex, "FileName:  " & p_strFullyQualifiedName & p_alFileNames.Item(p_intCount).ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Removes the files related to a particular SLC type from the project folder for the passed in scenario using its ID as the basis.
    ''' </summary>
    ''' <param name="cboScenario">Scenario combo box that holds the ID of the selected scenario.</param>
    ''' <param name="strSLC">SLC to delete (Low, Int, High) Applies only to .itr files.</param>
    ''' <remarks></remarks>
    Public Sub RemoveScenarioRunFiles(ByRef cboScenario As System.Windows.Forms.ComboBox, ByVal strSLC As String)
        RemoveScenarioRunFiles(CType(cboScenario.SelectedItem, clsItemData).IDValue, strSLC)
    End Sub

    ''' <summary>
    ''' Removes the files related to a particular SLC type from the project folder for the passed in scenario using its ID as the basis.
    ''' </summary>
    ''' <param name="intScenarioID">ID of the scenario whose files will get deleted from the project folder.</param>
    ''' <param name="strSLC">SLC to delete (Low, Int, High) Applies only to .itr files.</param>
    ''' <remarks></remarks>
    Public Sub RemoveScenarioRunFiles(ByVal intScenarioID As Integer, ByVal strSLC As String)
        ' Deletes only the files for one SLC, using the same path rule as
        ' RemoveAllScenarioGeneratedFiles. The database rows are left untouched.
        Dim p_strScenarioName As String = ""
        Dim p_strFullyQualifiedName As String = ""
        Dim p_intCount As Integer = 0
        Dim p_alFileNames As New ArrayList
        Dim p_objOutputFile As clsOutputFile = Nothing

        Try
            'Get the file list for passed in sea level change type.  Append false because we do not want
            'files from the other two sea level change scenarios.
            GetScenarioFileNamesForAllCategoriesSLC(p_alFileNames, strSLC, False)

            p_strScenarioName = GetScenarioName(intScenarioID)

            If Not p_strScenarioName = "" Then
                p_strFullyQualifiedName = GetCurrentProjectDirectoryPath() & "\" & p_strScenarioName

                For p_intCount = 0 To p_alFileNames.Count - 1
                    p_objOutputFile = CType(p_alFileNames.Item(p_intCount), clsOutputFile)

                    If IO.File.Exists(p_strFullyQualifiedName & p_objOutputFile.BaseFileName & p_objOutputFile.Extension) Then
                        IO.File.Delete(p_strFullyQualifiedName & p_objOutputFile.BaseFileName & p_objOutputFile.Extension)
                    End If
                Next
            End If

        Catch ex As Exception
            WriteUnhandledError("RemoveScenarioRunFiles", "modResultsControl", ex, "FileName:  " & p_strFullyQualifiedName & p_alFileNames.Item(p_intCount).ToString())
        End Try
    End Sub

#End Region


#Region "   Sea Level Change Scenarios"

    ''' <summary>
    ''' Populate filenames for all categories based on Sea Level Change Scenario.
    ''' </summary>
    ''' <param name="alFileNames">ArrayList reference that holds filenames.</param>
    ''' <param name="strSLC">Value of sea level change (Low, Intermediate, High)</param>
    ''' <remarks></remarks>
    Private Sub GetScenarioFileNamesForAllCategoriesSLC(ByRef alFileNames As ArrayList, ByVal strSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        ' Only "Low", "Intermediate" and "High" map to a suffix (_L, _I, _H). Any other text,
        ' including case variants, leaves the suffix empty, and the names are built without one.
        Try
            Dim strFileSuffix As String = ""

            If strSLC = "Low" Then
                strFileSuffix = "_L"
            ElseIf strSLC = "Intermediate" Then
                strFileSuffix = "_I"
            ElseIf strSLC = "High" Then
                strFileSuffix = "_H"
            End If

            ' ByRef lets a Nothing list be replaced by a new one that the caller then holds.
            If alFileNames Is Nothing Then
                alFileNames = New ArrayList
            End If

            'By default, clear the arraylist before you start
            If Not p_blnAppend Then
                alFileNames.Clear()
            End If

            'Pass true for append signifying that you want to add the files for the category to the passed in collection
            'do not interupt the previously added files
            GetScenarioFileNamesForDamageElementCategory(alFileNames, strFileSuffix, True)
            GetScenarioFileNamesForDamageCategory(alFileNames, strFileSuffix, True)
            GetScenarioFileNamesForNourishmentCategory(alFileNames, strFileSuffix, True)
            GetScenarioFileNamesForLotCategory(alFileNames, strFileSuffix, True)
            GetScenarioFileNamesForStormCategory(alFileNames, strFileSuffix, True)
            GetScenarioFileNamesForReachCategory(alFileNames, strFileSuffix, True)
            GetScenarioFileNamesForGeneralCategory(alFileNames, strFileSuffix, True)
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForAllCategories", "modResultsControl", ex)
        End Try
    End Sub

#End Region

#Region "   Categories"

    ''' <summary>
    ''' Populates the arraylist with all files which are related to the scenario run's Damage Element's file category.
    ''' </summary>
    ''' <param name="alFiles">ArrayList reference used to fill with files related to a samed category.
    ''' The .to_s method of the objects contained in the collection is very important.
    ''' It returns just the name of the file and is used by the 
    ''' calling function for display purposes.</param>
    ''' <param name="strFileSuffixSLC">Suffix of file name based on whether the sea level change is low, int, or high.</param>
    ''' <remarks></remarks>
    Public Sub GetScenarioFileNamesForDamageElementCategory(ByRef alFiles As ArrayList, ByVal strFileSuffixSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        ' ByRef lets a Nothing list be replaced and returned to the caller. Without append,
        ' earlier entries are cleared before this category is added.
        If alFiles Is Nothing Then
            alFiles = New ArrayList
        End If

        If Not p_blnAppend Then
            alFiles.Clear()
        End If

        Try
            ' With suffix "_L" this first entry is built from "_L_DECondemnation" and ".csv".
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_DECondemnation", ".csv", "Damage Element Condemnation"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_DamageElementEcho", ".csv", "Damage Element Echo"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_DamageElementErrors", ".csv", "Damage Element Errors"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_DESummary1", ".csv", "DE Summary 1 (Value Summaries by Type)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_DESummary2", ".csv", "DE Summary 2 (Value Summaries by Type & Reach)"))
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForDamageElementCategory", "modResultsControl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the arraylist with all files which are related to the scenario run's Damage file category.
    ''' </summary>
    ''' <param name="alFiles">ArrayList reference used to fill with files related to a samed category.
    ''' The .to_s method of the objects contained in the collection is very important.
    ''' It returns just the name of the file and is used by the 
    ''' calling function for display purposes.</param>
    ''' <param name="strFileSuffixSLC">Suffix of file name based on whether the sea level change is low, int, or high.</param>
    ''' <remarks></remarks>
    Public Sub GetScenarioFileNamesForDamageCategory(ByRef alFiles As ArrayList, ByVal strFileSuffixSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        If alFiles Is Nothing Then
            alFiles = New ArrayList
        End If

        If Not p_blnAppend Then
            alFiles.Clear()
        End If

        Try
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Damage", ".csv", "Damages (Structure & Contents)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Damage2", ".csv", "Damages 2 (Structure & Contents Alt. Format)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_DamageValueHistory", ".csv", "Damage Value History"))
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForDamageCategory", "modResultsControl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the arraylist with all files which are related to the scenario run's Nourishment file category.
    ''' </summary>
    ''' <param name="alFiles">ArrayList reference used to fill with files related to a samed category.
    ''' The .to_s method of the objects contained in the collection is very important.
    ''' It returns just the name of the file and is used by the 
    ''' calling function for display purposes.</param>
    ''' <param name="strFileSuffixSLC">Suffix of file name based on whether the sea level change is low, int, or high.</param>
    ''' <remarks></remarks>
    Public Sub GetScenarioFileNamesForNourishmentCategory(ByRef alFiles As ArrayList, ByVal strFileSuffixSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        If alFiles Is Nothing Then
            alFiles = New ArrayList
        End If

        If Not p_blnAppend Then
            alFiles.Clear()
        End If

        Try
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_EmergencyNourishment", ".csv", "Emergency Nourishment (Verify Calculations)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ENSummary", ".csv", "Emergency Nourishment Summary"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ENPath", ".csv", "Emergency Nourishment Path"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_NourishmentCalendar", ".csv", "Nourishment Calendar"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Nourishment", ".csv", "Nourishment (Costs & Volume)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_PlannedNourishment", ".csv", "Planned Nourishment (Cycle)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_PlannedNourishmentReach", ".csv", "Planned Nourishment (Reach)"))
            ' This is the only entry in this category that is not a .csv file.
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_EmergencyNourishment", ".dbg", "Emergency Nourishment Debug"))
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForNourishmentCategory", "modResultsControl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the arraylist with all files which are related to the scenario run's Lot file category.
    ''' </summary>
    ''' <param name="alFiles">ArrayList reference used to fill with files related to a samed category.
    ''' The .to_s method of the objects contained in the collection is very important.
    ''' It returns just the name of the file and is used by the 
    ''' calling function for display purposes.</param>
    ''' <param name="strFileSuffixSLC">Suffix of file name based on whether the sea level change is low, int, or high.</param>
    ''' <remarks></remarks>
    Public Sub GetScenarioFileNamesForLotCategory(ByRef alFiles As ArrayList, ByVal strFileSuffixSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        If alFiles Is Nothing Then
            alFiles = New ArrayList
        End If

        If Not p_blnAppend Then
            alFiles.Clear()
        End If

        Try
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ArmorStatus", ".csv", "Lot Armoring Status"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_LotArmoringLocation", ".csv", "Lot Armoring Location"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_LotCondemnation", ".csv", "Lot Condemnation"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_LotEcho", ".csv", "Lot Echo"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_LotErrors", ".csv", "Lot Errors)"))
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForLotCategory", "modResultsControl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the arraylist with all files which are related to the scenario run's Storm file category.
    ''' </summary>
    ''' <param name="alFiles">ArrayList reference used to fill with files related to a samed category.
    ''' The .to_s method of the objects contained in the collection is very important.
    ''' It returns just the name of the file and is used by the 
    ''' calling function for display purposes.</param>
    ''' <param name="strFileSuffixSLC">Suffix of file name based on whether the sea level change is low, int, or high.</param>
    ''' <remarks></remarks>
    Public Sub GetScenarioFileNamesForStormCategory(ByRef alFiles As ArrayList, ByVal strFileSuffixSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        If alFiles Is Nothing Then
            alFiles = New ArrayList
        End If

        If Not p_blnAppend Then
            alFiles.Clear()
        End If

        Try
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_StormGeneration", ".csv", "Storm Generation"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_StormIteration", ".csv", "Storm Iteration"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_StormResponse", ".csv", "Storm Response"))
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForStormCategory", "modResultsControl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the arraylist with all files which are related to the scenario run's Reach file category.
    ''' </summary>
    ''' <param name="alFiles">ArrayList reference used to fill with files related to a samed category.
    ''' The .to_s method of the objects contained in the collection is very important.
    ''' It returns just the name of the file and is used by the 
    ''' calling function for display purposes.</param>
    ''' <param name="strFileSuffixSLC">Suffix of file name based on whether the sea level change is low, int, or high.</param>
    ''' <remarks></remarks>
    Public Sub GetScenarioFileNamesForReachCategory(ByRef alFiles As ArrayList, ByVal strFileSuffixSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        If alFiles Is Nothing Then
            alFiles = New ArrayList
        End If

        If Not p_blnAppend Then
            alFiles.Clear()
        End If

        Try
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Reach", ".csv", "Reach (Rpt. at Constant Intervals)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Reach2", ".csv", "Reach 2 (End of Year Rpt.)n"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ReachChangeStatistics", ".csv", "Reach Change Statistics"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ReachIteration", ".csv", "Reach Iteration"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_LandLoss", ".csv", "Reach Land Loss"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ReachStatistics", ".csv", "Reach Statistics"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ReachYearlyDamages", ".csv", "Reach Yearly Damages"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ReachYearlyDamagesByType", ".csv", "Reach Yearly Damages By Type"))
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForReachCategory", "modResultsControl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the arraylist with all files which are related to the scenario run's General file category.
    ''' </summary>
    ''' <param name="alFiles">ArrayList reference used to fill with files related to a samed category.
    ''' The .to_s method of the objects contained in the collection is very important.
    ''' It returns just the name of the file and is used by the 
    ''' calling function for display purposes.</param>
    ''' <param name="strFileSuffixSLC">Suffix of file name based on whether the sea level change is low, int, or high.</param>
    ''' <remarks></remarks>
    Public Sub GetScenarioFileNamesForGeneralCategory(ByRef alFiles As ArrayList, ByVal strFileSuffixSLC As String, Optional ByVal p_blnAppend As Boolean = False)
        If alFiles Is Nothing Then
            alFiles = New ArrayList
        End If

        If Not p_blnAppend Then
            alFiles.Clear()
        End If

        Try
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_AnimationSetup", ".csv", "Animation Setup"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_CoordinateChecks", ".txt", "Coordinate Checks (txt)"))
            ' These entries carry the suffix alone, so the file name is the scenario name, the
            ' suffix and the extension, such as a .dbg file directly after "_L". The other .dbg
            ' entries are distinguished by _EmergencyNourishment and _ProfileResponse.
            alFiles.Add(New clsOutputFile(strFileSuffixSLC, ".dbg", "Debug Messages (.dbg)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC, ".ech", "Echo of Input Data (.ech)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC, ".evn", "Event Output (.evn)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Event", ".csv", "Event CSV"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Iteration", ".csv", "Iteration"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_LookupQuality", ".csv", "Lookup Quality"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Memory", ".csv", "Memory"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Message", ".csv", "Message)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_MorphologyConstants", ".csv", "Morphology Constants"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_MorphologyTimeLine", ".csv", "Morphology Timeline"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_ProfileResponse", ".dbg", "Profile Response (.dbg)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC, ".prn", "Project Run Summary Results (.prn)"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_Rebuilding", ".csv", "Rebuilding"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_PlanformDebug", ".csv", "Planform Debug"))
            alFiles.Add(New clsOutputFile(strFileSuffixSLC & "_SeaLevelChange", ".csv", "Sea Level Change (by event)"))
        Catch ex As Exception
            WriteUnhandledError("GetScenarioFileNamesForGeneralCategory", "modResultsControl", ex)
        End Try
    End Sub

#End Region

#Region "   Drop Downs"

    ''' <summary>
    ''' Generates the Sea Level Change combobox based on the currently selected scenario.
    ''' </summary>
    ''' <param name="intScenarioID">Selected Scenario</param>
    ''' <param name="cboSLC">Sea Level Change Scenario Combobox</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PopulateSeaLevelChangeDropDownForScenario(ByVal intScenarioID As Integer, ByVal cboSLC As System.Windows.Forms.ComboBox) As Boolean
        ' Fills cboSLC with the SLCs that have runs for this scenario in the current project,
        ' ordered by SeaLevelChangeNumber. IDValue is the SeaLevelChangeScenarioID, not a run ID.
        ' DisplayValue is the text that GetScenarioRunID and RemoveScenarioFromODB match against
        ' SeaLevelChangeScenario.
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim rsSLC As DataTable = Nothing
        Dim strSQL As String = ""
        Dim blnSuccess As Boolean = False

        Try
            cnADO = New OleDb.OleDbConnection
            rsSLC = New DataTable("SeaLevel")

            ' The combo is cleared before connecting, so a failed connection leaves it empty and
            ' returns False.
            cboSLC.Items.Clear()

            ' The tables are joined on the SLC text. DISTINCT collapses several runs with the same
            ' SLC into one item.
            strSQL = "SELECT DISTINCT sl.SeaLevelChangeScenarioID, o.SeaLevelChangeScenario, sl.SeaLevelChangeNumber FROM tblSeaLevelChangeScenario sl, tblOutputScenarioRuns o WHERE o.SeaLevelChangeScenario = sl.SeaLevelChangeScenario AND o.ScenarioID = " & intScenarioID & " AND o.ProjectsID IN (SELECT tblProjects.ProjectsID FROM tblProjects WHERE tblProjects.CurrentProject = True) ORDER BY sl.SeaLevelChangeNumber"

            If connectToData(cnADO, "") Then
                Dim adpADO As New OleDb.OleDbDataAdapter(strSQL, cnADO)
                adpADO.Fill(rsSLC)

                For Each objDR As DataRow In rsSLC.Rows
                    Dim objItem As New clsItemData
                    ' A null in either column makes the implicit conversion throw, and the items
                    ' added so far remain.
                    objItem.DisplayValue = objDR("SeaLevelChangeScenario")
                    objItem.IDValue = objDR("SeaLevelChangeScenarioID")
                    cboSLC.Items.Add(objItem)
                Next
            End If

            If cboSLC.Items.Count > 0 Then
                blnSuccess = True
                cboSLC.SelectedIndex = 0
            End If

        Catch ex As Exception
            WriteUnhandledError("PopulateSeaLevelChangeDropDownForScenario", "modResultsControl", ex)
        Finally
            disconnectFromData(cnADO)

            cnADO = Nothing
        End Try

        Return blnSuccess
    End Function

#End Region
End Module
