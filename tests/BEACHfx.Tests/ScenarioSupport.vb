Imports BEACHfx

''' <summary>
''' A governor (TestGovernor) with one current project made from the shipped templates, its tables
''' linked as opening it does (checkDatabase).
''' </summary>
Public Class ScenarioProject
    Implements IDisposable

    Public ReadOnly Gov As New TestGovernor()

    Public Sub New()
        For Each strFile As String In {"InputTemplate.idb", "SRDTemplate.sdb", "OutputTemplate.odb"}
            File.Copy(Path.Combine(Application.StartupPath, "Data", "Template", strFile), Path.Combine(Gov.Folder, "Dune" & Path.GetExtension(strFile)))
        Next
        Gov.Scalar("INSERT INTO tblProjects (ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath) VALUES (?, ?, ?, ?)",
                   "Dune Study", Gov.Folder & "\Dune.idb", Gov.Folder & "\Dune.odb", Gov.Folder & "\Dune.sdb")
        Using New MessageBoxAnswers()
            Assert.True(checkDatabase(CInt(Gov.Scalar("SELECT ProjectsID FROM tblProjects"))))
        End Using
    End Sub

    ''' <summary>Adds a scenario row and returns its ScenarioID.</summary>
    Public Function AddScenario(ByVal strName As String) As Integer
        Gov.Scalar("INSERT INTO tblScenario (ScenarioName, ScenarioDescription, BaseYear, StartYear, StartMonth, Iterations, Duration, Seed, Interest, " &
                   "PlannedNourishmentAlternativeID, EmergencyNourishmentAlternativeID, DebugOutputLevel, SeaLevelChangeRate, LowSLCSelected, IntermediateSLCSelected, HighSLCSelected) " &
                   "VALUES (?, 'Without project', 2020, 2015, 6, 100, 50, 7, 3.5, 1, 1, 2, 0.002, True, False, True)", strName)
        Return CInt(Gov.Scalar("SELECT MAX(ScenarioID) FROM tblScenario"))
    End Function

    ''' <summary>Lets queued window events run until the condition holds (or 30 s pass).</summary>
    Public Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean))
        Dim dtmEnd As Date = Now.AddSeconds(30)
        While Not fnDone() AndAlso Now < dtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Gov.Dispose()
    End Sub
End Class

''' <summary>
''' Answers the dialogs a test opens modally (other than message boxes): each time a form of type T
''' shows, fnAnswer is run on it once (fill its boxes, click its button).
''' </summary>
Public Class DialogAnswer(Of T As Form)
    Implements IDisposable

    Public ReadOnly Answered As New List(Of T)
    Private ReadOnly m_fnAnswer As Action(Of T)
    Private WithEvents m_tmr As New Timer With {.Interval = 50}

    Public Sub New(ByVal fnAnswer As Action(Of T))
        m_fnAnswer = fnAnswer
        m_tmr.Start()
    End Sub

    Private Sub m_tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmr.Tick
        For Each frm As T In Application.OpenForms.OfType(Of T)().ToList()
            If frm.Visible AndAlso Not Answered.Contains(frm) Then
                Answered.Add(frm)
                m_fnAnswer(frm)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmr.Stop()
        m_tmr.Dispose()
    End Sub
End Class
