Imports System.Data.OleDb

''' <summary>
''' Picks a scenario run and one of the reports, and shows it in the report preview.
''' </summary>
Public Class frmReportBuilder

    Private Sub frmReportBuilder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Registers this form in clsFormInstances, and the Closed handler clears the entry
            ' again.
            clsFormInstances.ReportBuilder = Me

            LoadScenarioCombo(cboScenario)
            ' No scenario has results: a placeholder row, and nothing to preview
            If cboScenario.Items.Count = 0 Then
                cboScenario.Items.Add(New clsListItemData("EMPTY", "-- EMPTY --"))
                cboScenario.SelectedIndex = 0
                ' Preview stays disabled, so the placeholder row never reaches cmdPreview_Click.
                cmdPreview.Enabled = False
            End If
        Catch ex As Exception
            WriteUnhandledError("frmReportBuilder_Load", Name, ex, "")
        End Try
    End Sub

    Private Sub frmReportBuilder_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            clsFormInstances.ReportBuilder = Nothing
        Catch ex As Exception
            WriteUnhandledError("frmReportBuilder_Closed", Name, ex, "")
        End Try
    End Sub

    Private Sub cboScenario_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScenario.SelectedIndexChanged
        ' Items of any other type are ignored, and the sea level change list keeps its old
        ' contents.
        If TypeOf cboScenario.SelectedItem Is clsItemData Then
            Call PopulateSeaLevelChangeDropDownForScenario(CType(cboScenario.SelectedItem, clsItemData).IDValue, cboSLC)
        End If
    End Sub

    ''' <summary>
    ''' Runs the chosen report over the selected run's statistics and shows its pages; a run without
    ''' statistics is reported instead.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        Dim rpt As DataDynamics.ActiveReports.ActiveReport = Nothing
        ' Starts with the economic summary types. The emergency nourishment report replaces them
        ' below.
        Dim intTypes() As Integer = ECON_SUMMARY_STATISTIC_TYPES

        Try
            If cboSLC.SelectedIndex < 0 Then Exit Sub
            Dim strSLC As String = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
            ' The scenario's ID and the displayed sea level change text together pick the run. A
            ' result of 0 is treated as no run found.
            Dim intScenarioRunID As Integer = GetScenarioRunID(CInt(CType(cboScenario.SelectedItem, clsItemData).IDValue), strSLC)

            If intScenarioRunID = 0 Then
                MessageBox.Show("No output statistics were found for scenario " & cboScenario.Text & " (" & strSLC & "). Run the scenario before reporting its results.", _
                                "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            If rbEmergencyNourishment.Checked Then
                rpt = New rptEmergencyNourishment
                intTypes = EMERGENCY_NOURISHMENT_STATISTIC_TYPES
            Else
                rpt = New rptEconSummaryStats
            End If

            ' DataSource must be set before Run. The viewer is handed the finished document only
            ' after Run returns.
            rpt.DataSource = GetReportData(intScenarioRunID, intTypes)
            rpt.Run()
            arvReport.Document = rpt.Document
        Catch ex As Exception
            WriteUnhandledError("cmdPreview_Click", Name, ex, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The run's statistics of the given types, one row per reach (ID1) and type in the order given,
    ''' with the scenario's settings; SD is taken from the run's histogram of the statistic.
    ''' </summary>
    Friend Function GetReportData(ByVal intScenarioRunID As Integer, ByVal intStatisticTypes() As Integer) As DataTable
        Dim cnADO As OleDbConnection = Nothing
        Dim cmdADO As OleDbCommand = Nothing
        Dim rsData As New DataTable("ReportData")
        Dim rsBins As New DataTable("Bins")
        Dim strSQL As String = ""

        Try
            cnADO = New OleDbConnection
            If connectToData(cnADO, "") Then
                ' One "?" is written for each statistic type. For types {3, 5} the clause reads
                ' "IN (?, ?)", and the parameters added below run in the order run ID, 3, 5.
                strSQL = "SELECT s.ScenarioName, r.RunDate AS ScenarioDate, s.Iterations, s.Duration, s.Interest, s.Seed, " _
                    & "o.ID1 AS ReachID, o.ID1 AS ReachName, o.StatisticTypeID, t.StatisticDescription AS StatisticsType, " _
                    & "o.AverageValue, o.MaximumValue AS MaxValue, o.MinimumValue AS MinValue " _
                    & "FROM ((tblOutputStatistics o INNER JOIN tblOutputScenarioRuns r ON o.ScenarioRunID = r.ScenarioRunID) " _
                    & "INNER JOIN tblScenarios s ON r.ScenarioRunID = s.ScenarioRunID) " _
                    & "INNER JOIN tblStatisticsType t ON o.StatisticTypeID = t.StatisticTypeID " _
                    & "WHERE o.ScenarioRunID = ? AND o.StatisticTypeID IN (" & String.Join(", ", intStatisticTypes.Select(Function(i) "?")) & ");"
                cmdADO = New OleDbCommand(strSQL, cnADO)
                ' OleDb matches parameters by position, not by name, so they must be added in the
                ' same order as the placeholders.
                cmdADO.Parameters.AddWithValue("@ScenarioRunID", intScenarioRunID)
                For Each intType As Integer In intStatisticTypes
                    cmdADO.Parameters.AddWithValue("@StatisticTypeID", intType)
                Next
                Call New OleDbDataAdapter(cmdADO).Fill(rsData)

                ' Reads every bin of the run once. Each statistic row then filters them in memory.
                strSQL = "SELECT StatisticTypeID, ID1, BinLowerValue, BinUpperValue, BinCount FROM tblOutputHistogram WHERE ScenarioRunID = ?;"
                cmdADO = New OleDbCommand(strSQL, cnADO)
                cmdADO.Parameters.AddWithValue("@ScenarioRunID", intScenarioRunID)
                Call New OleDbDataAdapter(cmdADO).Fill(rsBins)
            End If

            ' The columns are added even if the connection failed, so the caller gets an empty
            ' table that still has them.
            rsData.Columns.Add("SD", GetType(Double))
            rsData.Columns.Add("SortOrder", GetType(Integer))
            For Each objDR As DataRow In rsData.Rows
                ' SortOrder is the type's position in the array passed in. With {3, 5}, a row of
                ' type 5 gets 1.
                objDR("SortOrder") = Array.IndexOf(intStatisticTypes, CInt(objDR("StatisticTypeID")))

                ' Spread of the iterations' values about the average, from the bin midpoints
                Dim lstBins = rsBins.Select("StatisticTypeID = " & CInt(objDR("StatisticTypeID")) & " AND ID1 = " & CInt(objDR("ReachID")))
                Dim dblCount As Double = lstBins.Sum(Function(b) CDbl(b("BinCount")))
                If dblCount > 0 AndAlso Not IsDBNull(objDR("AverageValue")) Then
                    ' SD is the square root of sum(count × (midpoint − average)²) divided by the
                    ' total count. For example, bins 0–2 and 2–4 with one count each and an
                    ' average of 2 give midpoints 1 and 3, squares 1 and 1, so √(2/2) = 1. With no
                    ' bins, or a null average, SD stays DBNull.
                    objDR("SD") = Math.Sqrt(lstBins.Sum(Function(b) CDbl(b("BinCount")) * ((CDbl(b("BinLowerValue")) + CDbl(b("BinUpperValue"))) / 2 - CDbl(objDR("AverageValue"))) ^ 2) / dblCount)
                End If
            Next
            ' Only the DefaultView is sorted. The rows of rsData keep the order the query returned
            ' them in.
            rsData.DefaultView.Sort = "ReachID, SortOrder"
        Catch ex As Exception
            WriteUnhandledError("GetReportData", Name, ex, strSQL)
        Finally
            disconnectFromData(cnADO)
        End Try

        ' Returned even after an error, possibly empty or partly filled.
        Return rsData
    End Function

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", Name, ex, "")
        End Try
    End Sub

End Class
