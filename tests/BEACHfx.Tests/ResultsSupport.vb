Imports BEACHfx

''' <summary>
''' A current project (made from the shipped templates, its tables linked into a TestGovernor) holding
''' scenario Beach1 with one run (Low) in its output database, as a simulation leaves it; statistics,
''' histogram bins and output files are added by the test.
''' </summary>
Public Class ResultsProject
    Implements IDisposable

    ''' <summary>
    ''' Holds the project row and the linked tables; disposed last in Dispose.
    ''' </summary>
    Public ReadOnly Gov As New TestGovernor()
    ''' <summary>
    ''' Every statistic and histogram bin added below is tied to this run.
    ''' </summary>
    Public ReadOnly ScenarioRunID As Integer

    Public Sub New()
        For Each strExt As String In {"idb", "sdb", "odb"}
            ' The first file of each extension is taken, so the template folder must hold one
            ' database of each kind.
            Dim strTemplate As String = Directory.GetFiles(Path.Combine(Application.StartupPath, "Data", "Template"), "*." & strExt)(0)
            File.Copy(strTemplate, Path.Combine(Gov.Folder, "P." & strExt))
        Next
        ' No GISPath is set, and CurrentProject True makes this the open project.
        Gov.Scalar("INSERT INTO tblProjects (ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath, CurrentProject) VALUES (?, ?, ?, ?, True)",
                   "P", Gov.Folder & "\P.idb", Gov.Folder & "\P.odb", Gov.Folder & "\P.sdb")
        Dim intProjectID As Integer = CInt(Gov.Scalar("SELECT ProjectsID FROM tblProjects WHERE ProjectName = 'P'"))
        strProjectName = "P"
        ' strProjectName is set before linking; after SetupLinkedTables, inserts through Gov reach
        ' the project's input and output tables.
        SetupLinkedTables(intProjectID)
        Gov.Scalar("INSERT INTO tblScenario (ScenarioID, ScenarioName, Iterations, Duration, Seed, Interest) VALUES (1, 'Beach1', 10, 20, 5, 0.05)")
        Gov.Scalar("INSERT INTO tblOutputScenarioRuns (ScenarioID, ProjectsID, RunDate, SeaLevelChangeScenario) VALUES (1, ?, ?, 'Low')", intProjectID, #1/2/2026#)
        ScenarioRunID = CInt(Gov.Scalar("SELECT MAX(ScenarioRunID) FROM tblOutputScenarioRuns"))
        ' The run's copy of the scenario in tblScenarios matches the tblScenario row field for
        ' field.
        Gov.Scalar("INSERT INTO tblScenarios (ScenarioRunID, ScenarioID, ScenarioName, Iterations, Duration, Seed, Interest, SeaLevelChangeScenario) VALUES (?, 1, 'Beach1', 10, 20, 5, 0.05, 'Low')", ScenarioRunID)
    End Sub

    Public Sub AddStatistic(ByVal intType As Integer, ByVal intReach As Integer, ByVal dblMin As Double, ByVal dblAverage As Double, ByVal dblMax As Double)
        ' ID1 holds the reach number given as intReach.
        Gov.Scalar("INSERT INTO tblOutputStatistics (ScenarioRunID, StatisticTypeID, ID1, MinimumValue, AverageValue, MaximumValue) VALUES (?, ?, ?, ?, ?, ?)",
                   ScenarioRunID, intType, intReach, dblMin, dblAverage, dblMax)
    End Sub

    Public Sub AddBin(ByVal intType As Integer, ByVal intReach As Integer, ByVal dblLower As Double, ByVal dblUpper As Double, ByVal intCount As Integer)
        ' BinNumber is always 1, so two calls with the same type and reach give two rows with the
        ' same bin number.
        Gov.Scalar("INSERT INTO tblOutputHistogram (ScenarioRunID, StatisticTypeID, ID1, BinNumber, BinLowerValue, BinUpperValue, BinCount) VALUES (?, ?, ?, 1, ?, ?, ?)",
                   ScenarioRunID, intType, intReach, dblLower, dblUpper, intCount)
    End Sub

    ''' <summary>Writes the run's output file Beach1_L&lt;suffix&gt; in the project folder and returns its path.</summary>
    Public Function WriteFile(ByVal strSuffix As String, ByVal ParamArray strLines() As String) As String
        Dim strPath As String = Path.Combine(Gov.Folder, "Beach1_L" & strSuffix)
        File.WriteAllLines(strPath, strLines)
        Return strPath
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a snapshot because closing a form changes OpenForms during the loop;
        ' frmErrorMessage is left open.
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not TypeOf f Is frmErrorMessage).ToList()
            frm.Close()
        Next
        Gov.Dispose()
    End Sub
End Class
