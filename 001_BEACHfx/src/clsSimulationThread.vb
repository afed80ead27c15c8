Imports System.Data.OleDb
Imports SBEACH

''' <summary>
''' Runs one scenario on a worker thread: set ScenarioID, then start RunSimulation. The run reads the
''' scenario and the project's inputs through the governor, runs the SBEACH engine for the sea level
''' change case recorded on the scenario, and writes one tblOutputScenarioRuns row with its
''' tblOutputStatistics and tblOutputHistogram rows, and the output files that tblOutputControl flags.
''' The explorer joins this thread on the UI thread, so nothing here calls back into a form; errors,
''' and runs the engine refuses, go to WriteUnhandledError and leave no results.
''' </summary>
Public Class clsSimulationThread

    ''' <summary>
    ''' Bin count passed to objEngine.Histogram for each reach's TotalStructure and TotalContents
    ''' statistic in WriteOutputTables; changing it changes the bin count the engine is asked for on
    ''' every run.
    ''' </summary>
    Private Const HISTOGRAM_BINS As Integer = 10

    ' The scenario's values that tblScenarios keeps with each run.
    Private Shared ReadOnly SCENARIO_COPY_COLUMNS() As String = {"ScenarioID", "ScenarioName", "ScenarioDescription", "BaseYear", _
        "StartYear", "StartMonth", "Iterations", "Duration", "Seed", "Interest", "EmergencyNourishmentFlag", "StepFlag", "ScarpingFlag", _
        "CalibrationRun", "PlannedNourishmentAlternativeID", "EmergencyNourishmentAlternativeID", "SeaLevelChangeScenarioID", _
        "SeaLevelChangeScenario", "SeaLevelChangeRate"}

    ''' <summary>
    ''' Backing field for ScenarioID. ReadInputs reads it as the query parameter, WriteOutputTables
    ''' writes it to tblOutputScenarioRuns, and both error messages use it, so set it before the
    ''' thread starts and leave it unchanged until RunSimulation returns.
    ''' </summary>
    Private m_intScenarioID As Integer

    ''' <summary>
    ''' Nothing is initialised here; ScenarioID stays 0 until it is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' With the default 0, the scenario lookup finds no row unless a scenario has ID 0, and the run
    ''' ends in the "Simulation not run for scenario 0." log entry.
    ''' </summary>
    Public Property ScenarioID() As Integer
        Get
            ScenarioID = m_intScenarioID
        End Get
        Set(ByVal Value As Integer)
            m_intScenarioID = Value
        End Set
    End Property

    ''' <summary>
    ''' Steps run in a fixed order: connect, read inputs, build and run the engine, write files,
    ''' then write tables. Files go out before the tables, so a failed table write can leave files
    ''' on disk with no run row.
    ''' </summary>
    Public Sub RunSimulation()
        Dim cnADO As OleDbConnection = Nothing
        Dim dsInputs As DataSet = Nothing
        Dim objEngine As SBeachSimulation = Nothing
        ' Stays "" for any case name other than the three below, including DBNull from the left
        ' join, so the files carry no suffix.
        Dim strSLCSuffix As String = ""

        Try
            cnADO = New OleDbConnection

            ' When the connection cannot be made, nothing runs, no file or row is written and
            ' nothing is logged here.
            If connectToData(cnADO, "") Then
                dsInputs = ReadInputs(cnADO)

                ' The engine checks the inputs and refuses a run it cannot make with an SBeachException.
                objEngine = New SBeachSimulation(dsInputs)
                objEngine.Run()

                ' Matching is exact and case-sensitive, e.g. "High" gives "_H" but "high" gives no
                ' suffix.
                Select Case objEngine.SeaLevelChangeScenario
                    Case "Low"
                        strSLCSuffix = "_L"
                    Case "Intermediate"
                        strSLCSuffix = "_I"
                    Case "High"
                        strSLCSuffix = "_H"
                End Select

                ' Base path is project directory, backslash, scenario name and case suffix;
                ' WriteOutputFiles appends each file suffix, e.g. scenario "Base" in case
                ' "Intermediate" gives "Base_I.prn" in the project directory.
                WriteOutputFiles(cnADO, objEngine, GetCurrentProjectDirectoryPath() & "\" & objEngine.ScenarioName & strSLCSuffix)
                ' Row 0 always exists, because ReadInputs throws when the scenario is missing.
                WriteOutputTables(cnADO, objEngine, dsInputs.Tables("tblScenario").Rows(0))
            End If

        Catch ex As SBeachException
            ' Reached for a missing scenario from ReadInputs as well as for runs the engine
            ' refuses; no output rows or files exist then.
            WriteUnhandledError("RunSimulation", "clsSimulationThread", ex, "Simulation not run for scenario " & m_intScenarioID & ".")
        Catch ex As Exception
            ' Also receives exceptions that WriteOutputTables rethrows after rolling back its
            ' transaction.
            WriteUnhandledError("RunSimulation", "clsSimulationThread", ex, "Scenario " & m_intScenarioID)
        Finally
            ' Runs on every path, including when connectToData failed.
            disconnectFromData(cnADO)

            cnADO = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the scenario, with the name of its sea level change case, and the inputs it uses into tables
    ''' named as in the input database.
    ''' </summary>
    Private Function ReadInputs(ByRef cnADO As OleDbConnection) As DataSet
        Dim dsInputs As New DataSet("Inputs")
        Dim rowScenario As DataRow

        ' The LEFT JOIN keeps a scenario that has no matching sea level case; the
        ' SeaLevelChangeScenario column is then DBNull. This table must be filled first because
        ' its row supplies the alternative IDs used by the last four queries.
        FillTable(cnADO, dsInputs, "tblScenario", "SELECT s.*, sl.SeaLevelChangeScenario FROM tblScenario s LEFT JOIN tblSeaLevelChangeScenario sl ON s.SeaLevelChangeScenarioID = sl.SeaLevelChangeScenarioID WHERE s.ScenarioID = ?;", m_intScenarioID)
        ' An empty result is raised as SBeachException, so RunSimulation logs it as a run that was
        ' not made rather than as an unexpected error.
        If dsInputs.Tables("tblScenario").Rows.Count = 0 Then
            Throw New SBeachException("Scenario " & m_intScenarioID & " was not found.")
        End If
        rowScenario = dsInputs.Tables("tblScenario").Rows(0)

        ' Only active profiles, reaches, lots and damage elements enter the run; the storm, season
        ' and response tables are read whole, and specific storms only when active.
        FillTable(cnADO, dsInputs, "tblProfile", "SELECT * FROM tblProfile WHERE ProfileActive = True;")
        FillTable(cnADO, dsInputs, "tblReach", "SELECT * FROM tblReach WHERE ReachActive = True;")
        FillTable(cnADO, dsInputs, "tblLotInventory", "SELECT * FROM tblLotInventory WHERE LotActive = True;")
        FillTable(cnADO, dsInputs, "tblDamageElementInventory", "SELECT * FROM tblDamageElementInventory WHERE DamageElementActive = True;")
        FillTable(cnADO, dsInputs, "tblStorm", "SELECT * FROM tblStorm;")
        FillTable(cnADO, dsInputs, "tblSpecificStorms", "SELECT * FROM tblSpecificStorms WHERE Active = True;")
        FillTable(cnADO, dsInputs, "tblStormSeason", "SELECT * FROM tblStormSeason;")
        FillTable(cnADO, dsInputs, "tblStormResponse", "SELECT * FROM tblStormResponse;")
        ' A DBNull alternative ID in the scenario is bound as a null parameter; under SQL rules "=
        ' NULL" matches nothing, so both planned tables come back empty.
        FillTable(cnADO, dsInputs, "tblPlannedNourishmentAlternative", "SELECT * FROM tblPlannedNourishmentAlternative WHERE PlannedNourishmentAlternativeID = ?;", rowScenario("PlannedNourishmentAlternativeID"))
        FillTable(cnADO, dsInputs, "tblReachPlannedNourishmentAlternative", "SELECT * FROM tblReachPlannedNourishmentAlternative WHERE PlannedNourishmentAlternativeID = ?;", rowScenario("PlannedNourishmentAlternativeID"))
        FillTable(cnADO, dsInputs, "tblEmergencyNourishmentAlternative", "SELECT * FROM tblEmergencyNourishmentAlternative WHERE EmergencyNourishmentAlternativeID = ?;", rowScenario("EmergencyNourishmentAlternativeID"))
        FillTable(cnADO, dsInputs, "tblReachEmergencyNourishmentAlternative", "SELECT * FROM tblReachEmergencyNourishmentAlternative WHERE EmergencyNourishmentAlternativeID = ?;", rowScenario("EmergencyNourishmentAlternativeID"))

        Return dsInputs
    End Function

    Private Sub FillTable(ByRef cnADO As OleDbConnection, ByRef dsInputs As DataSet, ByVal strTable As String, ByVal strSQL As String, Optional ByVal objValue As Object = Nothing)
        Dim cmdADO As New OleDbCommand(strSQL, cnADO)
        Dim adpADO As New OleDbDataAdapter(cmdADO)

        If Not objValue Is Nothing Then
            cmdADO.Parameters.AddWithValue("@Value", objValue)
        End If
        adpADO.Fill(dsInputs, strTable)
    End Sub

    ''' <summary>
    ''' Writes the files of the flagged tblOutputControl rows, named as frmExplorer's GetOutputFileList
    ''' names them (DESummary and MorphologyTimeLine each give two files), and always the debug, echo,
    ''' event and run summary files.
    ''' </summary>
    Private Sub WriteOutputFiles(ByRef cnADO As OleDbConnection, ByRef objEngine As SBeachSimulation, ByVal strBasePath As String)
        ' Flagged rows with a null FileSuffix are skipped below, even though they are flagged.
        Dim cmdADO As New OleDbCommand("SELECT Tag, FileSuffix FROM tblOutputControl WHERE OutputControlFlag = True;", cnADO)
        Dim rdrADO As OleDbDataReader
        Dim alSuffixes As New ArrayList
        Dim strTag As String = ""

        rdrADO = cmdADO.ExecuteReader
        While rdrADO.Read
            If Not IsDBNull(rdrADO.Item("FileSuffix")) Then
                ' A null Tag becomes "", which sends the row to the stored-suffix branch.
                strTag = IIf(IsDBNull(rdrADO.Item("Tag")), "", rdrADO.Item("Tag")).Trim
                ' These two tags each expand to two fixed file names; their own FileSuffix value
                ' is not used.
                If strTag = "MorphologyTimeLine" Then
                    alSuffixes.Add("_MorphologyTimeLine.csv")
                    alSuffixes.Add("_MorphologyConstants.csv")
                ElseIf strTag = "DESummary" Then
                    alSuffixes.Add("_DESummary1.csv")
                    alSuffixes.Add("_DESummary2.csv")
                Else
                    ' Other rows use the stored suffix with spaces trimmed, e.g. " .prn " becomes
                    ' ".prn".
                    alSuffixes.Add(CStr(rdrADO.Item("FileSuffix")).Trim)
                End If
            End If
        End While
        rdrADO.Close()

        ' Contains compares strings exactly, so a flagged ".prn" is not added twice, but a stored
        ' ".PRN" would lead to ".prn" being added as well.
        For Each strSuffix As String In New String() {".dbg", ".ech", ".evn", ".prn"}
            If Not alSuffixes.Contains(strSuffix) Then alSuffixes.Add(strSuffix)
        Next

        ' A false return is recorded as a message instead of raising an error, so one missing
        ' output does not stop the remaining files.
        For Each strSuffix As String In alSuffixes
            If Not objEngine.WriteOutputFile(strSuffix, strBasePath & strSuffix) Then
                objEngine.Messages.Add("No output is produced for " & strSuffix)
            End If
        Next
        ' The debug file is written again last so it lists the suffixes that gave no file.
        objEngine.WriteOutputFile(".dbg", strBasePath & ".dbg")
    End Sub

    ''' <summary>
    ''' Adds the run to tblOutputScenarioRuns for the current project with its copy of the scenario in
    ''' tblScenarios, then the statistics of every statistic type the engine computes (by the type's
    ''' name; the graphs' types 33, 34, 44, 45 and 47 by their IDs when the name is another) and the
    ''' damage histograms, in one transaction.
    ''' </summary>
    Private Sub WriteOutputTables(ByRef cnADO As OleDbConnection, ByRef objEngine As SBeachSimulation, ByVal rowScenario As DataRow)
        ' One command is reused for every statement. Parameters.Clear after each execute is needed
        ' because OleDb binds by position, and left-over parameters would shift the next
        ' statement's values.
        Dim cmdADO As New OleDbCommand("", cnADO)
        Dim trnADO As OleDbTransaction = Nothing
        Dim dtTypes As New DataTable
        Dim intRunID As Integer = 0
        Dim intProjectID As Integer = 0
        Dim strQuantity As String = ""

        cmdADO.CommandText = "SELECT ProjectsID FROM tblProjects WHERE CurrentProject = True;"
        ' Read outside the transaction. With no current project, ExecuteScalar returns Nothing,
        ' which CInt turns into 0; with several current projects, the first returned row is used.
        intProjectID = CInt(cmdADO.ExecuteScalar())

        ' Each statistic type row drives one pass of the statistics loop below.
        Dim adpADO As New OleDbDataAdapter("SELECT StatisticTypeID, StatisticName FROM tblStatisticsType;", cnADO)
        adpADO.Fill(dtTypes)

        Try
            trnADO = cnADO.BeginTransaction()
            ' OleDb requires every command on a connection with an open transaction to carry that
            ' transaction, so this assignment must follow BeginTransaction before any insert.
            cmdADO.Transaction = trnADO

            cmdADO.CommandText = "INSERT INTO tblOutputScenarioRuns (ScenarioID, ProjectsID, RunDate, SeaLevelChangeScenario, SeaLevelChangeRate) VALUES (?, ?, ?, ?, ?);"
            cmdADO.Parameters.AddWithValue("@ScenarioID", m_intScenarioID)
            cmdADO.Parameters.AddWithValue("@ProjectsID", intProjectID)
            cmdADO.Parameters.AddWithValue("@RunDate", Now)
            cmdADO.Parameters.AddWithValue("@SeaLevelChangeScenario", objEngine.SeaLevelChangeScenario)
            cmdADO.Parameters.AddWithValue("@SeaLevelChangeRate", objEngine.SeaLevelChangeRate)
            cmdADO.ExecuteNonQuery()
            cmdADO.Parameters.Clear()

            ' Must run right after the tblOutputScenarioRuns insert on the same connection, so
            ' that it returns that row's autonumber and not the ID of a later insert.
            cmdADO.CommandText = "SELECT @@IDENTITY;"
            intRunID = CInt(cmdADO.ExecuteScalar())

            ' Builds one "?" for ScenarioRunID plus one per copied column; the 19 names give 20
            ' placeholders, filled below in the same order. Each name must be a column of the
            ' scenario row, which is why ReadInputs joins in SeaLevelChangeScenario.
            cmdADO.CommandText = "INSERT INTO tblScenarios (ScenarioRunID, " & String.Join(", ", SCENARIO_COPY_COLUMNS) & ") VALUES (?" & _
                String.Concat(Enumerable.Repeat(", ?", SCENARIO_COPY_COLUMNS.Length)) & ");"
            cmdADO.Parameters.AddWithValue("@ScenarioRunID", intRunID)
            For Each strColumn As String In SCENARIO_COPY_COLUMNS
                cmdADO.Parameters.AddWithValue("@" & strColumn, rowScenario(strColumn))
            Next
            cmdADO.ExecuteNonQuery()
            cmdADO.Parameters.Clear()

            For Each rowType As DataRow In dtTypes.Rows
                ' A null name becomes "", which matches no engine quantity and so falls through to
                ' the ID mapping.
                strQuantity = IIf(IsDBNull(rowType("StatisticName")), "", rowType("StatisticName"))
                ' A type whose name matches an engine quantity keeps that name even when its ID is
                ' one of the five below; a type with neither a match nor a listed ID keeps its own
                ' name.
                If Array.IndexOf(SBeachSimulation.QuantityNames, strQuantity) < 0 Then
                    Select Case CInt(rowType("StatisticTypeID"))
                        Case 33
                            strQuantity = "TotalStructure"
                        Case 34
                            strQuantity = "TotalContents"
                        Case 44
                            strQuantity = "EmergencyNourishmentCount"
                        Case 45
                            strQuantity = "TotalEmergencyNourishmentCost"
                        Case 47
                            strQuantity = "EmergencyNourishmentVolume"
                    End Select
                End If

                ' Writes one tblOutputStatistics row per reach the engine reports, with the reach
                ' number stored in ID1.
                For Each objStatistic As SBeachReachStatistic In objEngine.Statistics(strQuantity)
                    cmdADO.CommandText = "INSERT INTO tblOutputStatistics (ScenarioRunID, StatisticTypeID, ID1, MinimumValue, AverageValue, MaximumValue) VALUES (?, ?, ?, ?, ?, ?);"
                    cmdADO.Parameters.AddWithValue("@ScenarioRunID", intRunID)
                    cmdADO.Parameters.AddWithValue("@StatisticTypeID", rowType("StatisticTypeID"))
                    cmdADO.Parameters.AddWithValue("@ID1", objStatistic.ReachNumber)
                    cmdADO.Parameters.AddWithValue("@MinimumValue", objStatistic.Minimum)
                    cmdADO.Parameters.AddWithValue("@AverageValue", objStatistic.Average)
                    cmdADO.Parameters.AddWithValue("@MaximumValue", objStatistic.Maximum)
                    cmdADO.ExecuteNonQuery()
                    cmdADO.Parameters.Clear()

                    ' Histograms are written only for the two damage totals, whether the quantity
                    ' was matched by name or mapped from ID 33 or 34.
                    If strQuantity = "TotalStructure" OrElse strQuantity = "TotalContents" Then
                        For Each objBin As SBeachHistogramBin In objEngine.Histogram(strQuantity, objStatistic.ReachNumber, HISTOGRAM_BINS)
                            cmdADO.CommandText = "INSERT INTO tblOutputHistogram (ScenarioRunID, StatisticTypeID, ID1, BinNumber, BinLowerValue, BinUpperValue, BinCount) VALUES (?, ?, ?, ?, ?, ?, ?);"
                            cmdADO.Parameters.AddWithValue("@ScenarioRunID", intRunID)
                            cmdADO.Parameters.AddWithValue("@StatisticTypeID", rowType("StatisticTypeID"))
                            cmdADO.Parameters.AddWithValue("@ID1", objStatistic.ReachNumber)
                            cmdADO.Parameters.AddWithValue("@BinNumber", objBin.Bin)
                            cmdADO.Parameters.AddWithValue("@BinLowerValue", objBin.Lower)
                            cmdADO.Parameters.AddWithValue("@BinUpperValue", objBin.Upper)
                            cmdADO.Parameters.AddWithValue("@BinCount", objBin.Count)
                            cmdADO.ExecuteNonQuery()
                            cmdADO.Parameters.Clear()
                        Next
                    End If
                Next
            Next

            ' Commits only after every insert has succeeded; any failure rolls back the run row,
            ' the scenario copy and all statistics together, and Throw passes the original
            ' exception to RunSimulation.
            trnADO.Commit()
        Catch ex As Exception
            If Not trnADO Is Nothing Then trnADO.Rollback()
            Throw
        End Try
    End Sub

End Class
