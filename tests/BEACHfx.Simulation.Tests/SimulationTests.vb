Imports System.Threading
Imports System.Windows.Forms
Imports BEACHfx
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' Runs clsSimulationThread on a project made from the shipped database scripts, its tables linked into
''' the governor by the program's SetupLinkedTables, as the explorer runs it (a thread, joined).
''' </summary>
Public Class SimulationTests
    Implements IDisposable

    ''' <summary>
    ''' Each test builds a throwaway project with MakeProject. It creates the governor, input,
    ''' storm-response and output databases in a new temp folder from the shipped scripts, seeds one
    ''' small coastal case, and links the tables through the program's own code. Exec and Query open
    ''' a fresh SQLite connection on a file in that folder for every call. Run starts
    ''' clsSimulationThread the way the explorer does and returns the text of any error dialog. The
    ''' checks then read the output database and the run files. xUnit makes a new instance for each
    ''' test and calls Dispose afterwards, so each test gets its own folder.
    ''' </summary>
    Private m_strDir As String

    Public Sub Dispose() Implements IDisposable.Dispose
        ' m_strDir is Nothing when a test fails before MakeProject sets it. Otherwise the whole
        ' folder is deleted with the databases and run files.
        If m_strDir IsNot Nothing Then Directory.Delete(m_strDir, True)
    End Sub

    ' One profile and reach (number 7) with one lot and damage element, two storms in one season with their
    ' storm responses, an emergency nourishment alternative for the reach, and scenario Beach1 (Low).
    Private Function MakeProject() As Integer
        Dim strData As String = AppDomain.CurrentDomain.BaseDirectory
        ' This walks up the parent folders of the test output until one holds
        ' 001_BEACHfx\src\Data. If none does, GetDirectoryName reaches the root and returns
        ' Nothing, and Path.Combine then throws.
        While Not Directory.Exists(Path.Combine(strData, "001_BEACHfx", "src", "Data"))
            strData = Path.GetDirectoryName(strData)
        End While
        strData = Path.Combine(strData, "001_BEACHfx", "src", "Data")
        m_strDir = Path.Combine(Path.GetTempPath(), "BEACHfxSim" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_strDir)
        ' Each script is paired with the file name it is run into. SQLite creates the file when
        ' the connection opens.
        For Each strPair As String() In {New String() {"Governor.sql", "Governor.mdb"}, New String() {"InputTemplate.sql", "P.idb"},
                                         New String() {"SRDTemplate.sql", "P.sdb"}, New String() {"OutputTemplate.sql", "P.odb"}}
            Exec(strPair(1), File.ReadAllText(Path.Combine(strData, strPair(0))))
        Next
        ' The four ? placeholders take the values after the SQL, in order. CurrentProject uses -1,
        ' the Jet True used for every flag in this data.
        Exec("Governor.mdb", "INSERT INTO tblProjects (ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath, CurrentProject) VALUES (?, ?, ?, ?, -1)",
             "P", m_strDir & "\P.idb", m_strDir & "\P.odb", m_strDir & "\P.sdb")
        Exec("P.idb", "INSERT INTO tblProfile (ProfileID, ProfileNumber, DefaultDuneHeight, DefaultDuneWidth, DefaultBermWidth, DefaultBermHeight, DuneSlope, ForeSlope, UplandElevation, DepthOfClosure, ProfileActive) VALUES (1, 1, 14, 40, 60, 6, 0.5, 0.05, 10, -20, -1)")
        Exec("P.idb", "INSERT INTO tblReach (ReachID, ProfileID, ReachNumber, Length, HistoricErosionRate, BermWidthRecoveryFactor, UplandWidth, EmergencyNourishmentFlag, ReachActive, ReachStartPointEasting, ReachStartPointNorthing, ReachEndPointEasting, ReachEndPointNorthing) VALUES (1, 1, 7, 1000, 1.5, 0.5, 150, -1, -1, 1000, 1000, 2000, 1000)")
        Exec("P.idb", "INSERT INTO tblLotInventory (LotID, ReachID, LotTypeID, LotExternalID, LotArea, LotActive) VALUES (1, 1, 1, '1', 5000, -1)")
        Exec("P.idb", "INSERT INTO tblDamageElementInventory (LotID, DamageElementTypeID, DamageElementExternalID, StructureValueP2, ContentsValueP2, DEFirstFloorElevationP2, RepresentativePointEasting, RepresentativePointNorthing, DEWidth, TimeToRebuildP2, NumberOfTimesRebuildingAllowed, DamageElementActive) VALUES (1, 1, 'D1', 250000, 100000, 9, 1500, 1030, 40, 180, 3, -1)")
        ' The two storm types have relative probabilities of 0.8 and 0.2, which add up to 1.
        Exec("P.idb", "INSERT INTO tblStorm (StormID, StormNumber, StormType, RelativeProbability, PeakSurgePlusTide) VALUES (1, 1, 1, 0.8, 7), (2, 2, 2, 0.2, 12)")
        Exec("P.idb", "INSERT INTO tblStormSeason (StormSeasonNumber, StormSeasonStartMonth, StormSeasonStartDay, StormSeasonEndMonth, StormSeasonEndDay, ProbabilityOfExtraTropicalStorm, ProbabilityOfTropicalStorm, MinimumStormInterArrivalTime, MaximumNumberOfExtraTropicalStormsInSeason, MaximumNumberOfTropicalStormsInSeason) VALUES (1, 6, 1, 11, 30, 0.5, 0.3, 5, 2, 1)")
        ' Storm 2 has two response rows for profile 1, one for the full pre-storm beach (60, 40,
        ' 14) and one for an eroded beach (20, 10, 8).
        Exec("P.sdb", "INSERT INTO tblStormResponse (StormID, ProfileID, PreStormBermWidth, PreStormDuneWidth, PreStormDuneHeight, PostStormBermWidthChange, PostStormDuneWidthChange, PostStormDuneHeightChange, PostStormUplandWidthChange) VALUES (1, 1, 60, 40, 14, -25, -5, -1, 0), (2, 1, 60, 40, 14, -60, -30, -6, -20), (2, 1, 20, 10, 8, -30, -10, -3, -40)")
        Exec("P.idb", "INSERT INTO tblEmergencyNourishmentAlternative (EmergencyNourishmentAlternativeID, EmergencyNourishmentAlternativeName, EmergencyNourishmentAlternativeMobilizationCost) VALUES (2, 'EN', 40000)")
        Exec("P.idb", "INSERT INTO tblReachEmergencyNourishmentAlternative (EmergencyNourishmentAlternativeID, ReachID, UnitPlacementCost, BorrowToPlacementRatio, ProductionRate, EmergencyTemplateDuneHeight, EmergencyTemplateDuneWidth, EmergencyTemplateBermWidth, BermWidthEmergencyNourishmentTrigger, DuneWidthEmergencyNourishmentTrigger, DuneHeightEmergencyNourishmentTrigger, ReachEmergencyMobilizationCost) VALUES (2, 1, 12, 1.2, 2000, 14, 40, 50, 20, 20, 10, 10000)")
        ' Reach number 7, Iterations 10 and Seed 5 are the values the first test asserts later.
        ' The seed test overwrites Seed on this only scenario row.
        Exec("P.idb", "INSERT INTO tblScenario (ScenarioID, ScenarioName, StartYear, StartMonth, Iterations, Duration, Seed, Interest, EmergencyNourishmentFlag, PlannedNourishmentAlternativeID, EmergencyNourishmentAlternativeID, SeaLevelChangeScenarioID, SeaLevelChangeRate) VALUES (1, 'Beach1', 2000, 6, 10, 20, 5, 0.05, -1, 1, 2, 1, 0.01)")

        ' The program's shared governor path is set by reflection to this test's Governor.mdb
        ' before SetupLinkedTables is called.
        ProgramModule("modGlobals").GetField("strDatabaseFilePath").SetValue(Nothing, m_strDir & "\Governor.mdb")
        CallProgram("modDataControl", "SetupLinkedTables", 1)
        Return 1
    End Function

    Private Sub Exec(ByVal strDb As String, ByVal strSQL As String, ByVal ParamArray objValues() As Object)
        Using cn As New SqliteConnection("Data Source=" & Path.Combine(m_strDir, strDb))
            cn.Open()
            Using cmd As New SqliteCommand(strSQL, cn)
                For Each objValue As Object In objValues
                    ' A parameter with no name is positional, so each value fills the next ? in
                    ' the SQL.
                    cmd.Parameters.AddWithValue(Nothing, objValue)
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' The program's modules are Friend: their routines are called by name.
    Private Shared Function ProgramModule(ByVal strModule As String) As Type
        Return GetType(clsSimulationThread).Assembly.GetType("BEACHfx." & strModule)
    End Function

    Private Shared Function CallProgram(ByVal strModule As String, ByVal strMethod As String, ByVal ParamArray objArgs() As Object) As Object
        ' Overloads are told apart by argument count and by an Int32 first parameter. The call
        ' needs at least one argument, and First throws when no method matches.
        Return ProgramModule(strModule).GetMethods().First(Function(m) m.Name = strMethod AndAlso m.GetParameters().Length = objArgs.Length AndAlso
                                                            m.GetParameters()(0).ParameterType.Name.StartsWith("Int32")).Invoke(Nothing, objArgs)
    End Function

    Private Function Query(ByVal strDb As String, ByVal strSQL As String) As String()
        Dim lstRows As New List(Of String)
        Using cn As New SqliteConnection("Data Source=" & Path.Combine(m_strDir, strDb))
            cn.Open()
            Using rdr = New SqliteCommand(strSQL, cn).ExecuteReader()
                While rdr.Read()
                    ' Each row becomes its values joined by |, in the invariant culture. A
                    ' comparison column reads as 1 or 0, so reach 7 with both checks true gives
                    ' 7|1|1.
                    lstRows.Add(String.Join("|", Enumerable.Range(0, rdr.FieldCount).Select(Function(i) Convert.ToString(rdr.GetValue(i), Globalization.CultureInfo.InvariantCulture))))
                End While
            End Using
        End Using
        Return lstRows.ToArray()
    End Function

    ' Runs the scenario as frmExplorer.RunScenario does (thread started and joined). An error dialog that
    ' the run opens through WriteUnhandledError is closed, on the run's own thread, once it is idle; its
    ' messages are returned.
    Private Function Run(ByVal intScenarioID As Integer) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim objSimulation As New clsSimulationThread
        Dim thrSimulation As New Thread(AddressOf objSimulation.RunSimulation)
        Dim hdlIdle As EventHandler = Sub(sender, e)
                                          ' ToList takes a snapshot of the visible dialogs first,
                                          ' because Dispose removes each one from
                                          ' Application.OpenForms during the loop.
                                          For Each frmError As frmErrorMessage In Application.OpenForms.OfType(Of frmErrorMessage)().Where(Function(f) f.Visible).ToList()
                                              lstMessages.Add(frmError.Controls.Find("txtError", True)(0).Text)
                                              frmError.Dispose()
                                          Next
                                      End Sub
        AddHandler Application.Idle, hdlIdle
        Try
            objSimulation.ScenarioID = intScenarioID
            thrSimulation.Start()
            thrSimulation.Join()
        Finally
            ' Application.Idle is a shared event, so the handler is removed even when the run
            ' throws. Otherwise it would stay behind and collect dialogs for later tests.
            RemoveHandler Application.Idle, hdlIdle
        End Try
        Return lstMessages
    End Function

    Private Function FilePath(ByVal strSuffix As String) As String
        ' All run files share the prefix Beach1_L, taken from the scenario name given in
        ' MakeProject.
        Return Path.Combine(m_strDir, "Beach1_L" & strSuffix)
    End Function

    <Fact>
    Public Sub RunWritesItsRowsAndTheFlaggedFiles()
        Dim intScenarioID As Integer = MakeProject()
        ' The Reach output flag is on and the Nourishment flag is off. So _Reach.csv must exist
        ' below and _Nourishment.csv must not.
        Exec("P.idb", "UPDATE tblOutputControl SET OutputControlFlag = -1 WHERE Tag = 'Reach'")
        Exec("P.idb", "UPDATE tblOutputControl SET OutputControlFlag = 0 WHERE Tag = 'Nourishment'")

        ' An empty list means the run opened no error dialog.
        Assert.Empty(Run(intScenarioID))

        Assert.Equal({"1|1|Low"}, Query("P.odb", "SELECT ScenarioID, ProjectsID, SeaLevelChangeScenario FROM tblOutputScenarioRuns"))
        ' For each statistic of type 33, this gives its ID1 and checks that the minimum is at most
        ' the average, the average is at most the maximum, and the average is positive.
        Dim lstDamage = Query("P.odb", "SELECT ID1, MinimumValue <= AverageValue AND AverageValue <= MaximumValue, AverageValue > 0 FROM tblOutputStatistics WHERE StatisticTypeID = 33")
        Assert.Equal({"7|1|1"}, lstDamage)
        ' The bins add up to 10, which is the Iterations set in MakeProject: one value for each
        ' iteration.
        Assert.Equal(10, CInt(Query("P.odb", "SELECT SUM(BinCount) FROM tblOutputHistogram WHERE StatisticTypeID = 33")(0)))
        Assert.Equal({"Beach1|5"}, Query("P.odb", "SELECT ScenarioName, Seed FROM tblScenarios"))
        ' The results code finds the run.
        Assert.True(CallProgram("modResultsControl", "GetScenarioRunID", intScenarioID, "Low") > 0)

        For Each strSuffix As String In {"_MorphologyTimeLine.csv", "_MorphologyConstants.csv", "_StormResponse.csv", "_Reach.csv", ".dbg", ".ech", ".evn", ".prn"}
            Assert.True(File.Exists(FilePath(strSuffix)), strSuffix)
        Next
        Assert.False(File.Exists(FilePath("_Nourishment.csv")))
        Assert.False(File.Exists(FilePath("_Damage.csv")))
        ' The columns frmAnimation queries.
        Dim strHeader As String = File.ReadLines(FilePath("_MorphologyTimeLine.csv")).First()
        For Each strColumn As String In {"Reach", "Iteration", "Time", "EventType", "UplandWidth", "DuneSlope", "DuneHeight", "DuneWidth", "BermWidth"}
            ' The header is split on commas, so each column name must match a whole field.
            Assert.Contains(strColumn, strHeader.Split(","c))
        Next
    End Sub

    <Fact>
    Public Sub OneSeedGivesTheSameRunAndAnotherSeedAnother()
        Dim intScenarioID As Integer = MakeProject()
        Dim strSQL As String = "SELECT StatisticTypeID, ID1, MinimumValue, AverageValue, MaximumValue FROM tblOutputStatistics ORDER BY StatisticTypeID"
        Dim lstRuns As New List(Of String)

        ' Seed 5 is run twice and seed 6 once. The first two results must match, and the third
        ' must differ.
        For Each intSeed As Integer In {5, 5, 6}
            Exec("P.idb", "UPDATE tblScenario SET Seed = ?", intSeed)
            ' As the explorer clears a case before running it again.
            CallProgram("modResultsControl", "RemoveScenarioFromODB", intScenarioID, "Low")
            CallProgram("modResultsControl", "RemoveScenarioRunFiles", intScenarioID, "Low")
            Assert.Empty(Run(intScenarioID))
            Assert.Single(Query("P.odb", "SELECT ScenarioRunID FROM tblOutputScenarioRuns"))
            ' A run's result is its statistics rows, sorted by type and joined with ;, followed by
            ' the full morphology time line text.
            lstRuns.Add(String.Join(";", Query("P.odb", strSQL)) & File.ReadAllText(FilePath("_MorphologyTimeLine.csv")))
        Next

        Assert.Equal(lstRuns(0), lstRuns(1))
        Assert.NotEqual(lstRuns(0), lstRuns(2))
    End Sub

    ''' <summary>
    ''' Each case breaks one input: zero iterations, no active reach, or two active specific storms
    ''' on the same date. The run must report the matching message and write neither a run row nor
    ''' the .prn file.
    ''' </summary>
    <Theory>
    <InlineData("UPDATE tblScenario SET Iterations = 0", "at least one iteration")>
    <InlineData("UPDATE tblReach SET ReachActive = 0", "No active reach")>
    <InlineData("INSERT INTO tblSpecificStorms (StormID, DateOfStorm, Active) VALUES (1, '2005-08-01 00:00:00', -1), (2, '2005-08-01 00:00:00', -1)", "unique dates")>
    Public Sub RunRefusesInputsItCannotSimulate(ByVal strChange As String, ByVal strMessage As String)
        Dim intScenarioID As Integer = MakeProject()
        Exec("P.idb", strChange)

        Dim lstMessages = Run(intScenarioID)

        Assert.Contains(lstMessages, Function(s) s.Contains(strMessage))
        Assert.Empty(Query("P.odb", "SELECT ScenarioRunID FROM tblOutputScenarioRuns"))
        Assert.False(File.Exists(FilePath(".prn")))
    End Sub

End Class
