Imports BEACHfx

''' <summary>The results of a run: file viewer, graphs, reports and the animation's AVI (Results menu).</summary>
<Collection("Program")>
Public Class ResultsTests

    ''' <summary>
    ''' Lists a combo box's items as their display texts, in order, so a test can compare a whole
    ''' list with one array.
    ''' </summary>
    Private Shared Function Texts(ByVal cbo As ComboBox) As String()
        Return cbo.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub FileViewerListsTheRunsFilesByCategory()
        ' Each message box the code shows is recorded in answers.Shown, which later asserts read;
        ' with no answer given, the tests here expect no box that needs one.
        Using run As New ResultsProject(), answers As New MessageBoxAnswers()
            run.WriteFile("_Damage.csv", "Iteration,Reach", "1,7")
            run.WriteFile(".prn", "Run complete")
            run.WriteFile("_MorphologyTimeLine.csv", "Iteration,Reach", "1,7")
            ' This file's content marks it as not part of this run, and the expected list holds a
            ' single Damages entry.
            run.WriteFile("_H_Damage.csv", "not this run")
            Dim frm As New frmScenarioFileViewer
            frm.Show()

            ' Categories are separated by spacer lines, and a spacer also ends the list, so index
            ' 4 is a spacer and index 3 is the Damages entry.
            Assert.Equal({"Morphology Timeline", "Project Run Summary Results (.prn)", "-------------------------------------------", "Damages (Structure & Contents)", "-------------------------------------------"}, Texts(frm.cboFileName))
            ' The spacer that ends the list can't be opened: the file above it is chosen.
            frm.cboFileName.SelectedIndex = 4
            Assert.Equal(3, frm.cboFileName.SelectedIndex)
            ' The damage filter drops the other categories and the spacers, leaving the single
            ' damage file.
            frm.rbDamage.Checked = True
            Assert.Equal({"Damages (Structure & Contents)"}, Texts(frm.cboFileName))
            ' The item's Key is the file's full path: the project folder, then "\Beach1_L", then
            ' the suffix given to WriteFile.
            Assert.Equal(run.Gov.Folder & "\Beach1_L_Damage.csv", CType(frm.cboFileName.SelectedItem, clsListItemData).Key)
        End Using
    End Sub

    <Fact>
    Public Sub FileViewerRemoveDeletesTheScenariosResultsAndFiles()
        ' "Yes" answers the confirmation that removal asks for.
        Using run As New ResultsProject(), answers As New MessageBoxAnswers("Yes")
            Dim strDamage As String = run.WriteFile("_Damage.csv", "Iteration,Reach", "1,7")
            Dim strEcho As String = run.WriteFile(".ech", "echo")
            Dim strENDebug As String = run.WriteFile("_EmergencyNourishment.dbg", "debug")
            ' A statistics row is added so the count check below starts from a table that is not
            ' empty.
            run.AddStatistic(33, 7, 1, 2, 3)
            Dim frm As New frmScenarioFileViewer
            frm.Show()

            frm.btnRemoveScenario.PerformClick()
            ' The only box shown is the confirmation, so removal reports no error of its own.
            Assert.Single(answers.Shown)

            ' The .csv, .ech and .dbg files all go, not only the result tables.
            Assert.False(File.Exists(strDamage) OrElse File.Exists(strEcho) OrElse File.Exists(strENDebug))
            Assert.Equal(0, CInt(run.Gov.Scalar("SELECT COUNT(*) FROM tblOutputScenarioRuns")))
            Assert.Equal(0, CInt(run.Gov.Scalar("SELECT COUNT(*) FROM tblOutputStatistics")))
            ' With its only scenario gone, the scenario list falls back to the "-- EMPTY --"
            ' entry.
            Assert.Equal({"-- EMPTY --"}, Texts(frm.cboScenario))
        End Using
    End Sub

    <Fact>
    Public Sub GraphShowsTheRunsStatisticsByReach()
        Using run As New ResultsProject(), answers As New MessageBoxAnswers()
            ' Two reaches (9 and 7) give the graph two points; statistics 33 and 34 become subsets
            ' 0 and 1, each plotted at the value passed fourth.
            run.AddStatistic(33, 9, 100, 1500, 3000)
            run.AddStatistic(34, 9, 10, 250, 600)
            run.AddStatistic(33, 7, 50, 1200, 2500)
            run.AddStatistic(34, 7, 0, 300, 900)
            run.AddStatistic(44, 7, 0, 2, 5)
            Dim frm As New frmGraphBuilder
            frm.Show()
            ' Showing the form registers it as the shared GraphBuilder instance.
            Assert.Same(frm, clsFormInstances.GraphBuilder)

            ' Pick the first graph the list offers before asking to show it.
            frm.lstGraph.SelectedIndex = 0
            frm.cmdShowGraph.PerformClick()

            ' Single also checks that exactly one viewer was opened.
            Dim pego = Application.OpenForms.OfType(Of frmGraphViewerPego)().Single().pegoGraph
            Assert.Equal(2, pego.PeData.Points)
            ' The reaches' point order isn't fixed, so the index of reach 7 is looked up first.
            Dim intReach7 As Integer = If(pego.PeString.PointLabels(0) = "7", 0, 1)
            Assert.Equal("7", pego.PeString.PointLabels(intReach7))
            ' Statistic 33 on reach 7 was added with 1200 as its fourth value, and statistic 34
            ' with 300.
            Assert.Equal(1200.0, pego.PeData.Y(0, intReach7))
            Assert.Equal(300.0, pego.PeData.Y(1, intReach7))
            Assert.Empty(answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub GraphOfARunWithoutStatisticsIsRefusedWithAMessage()
        Using run As New ResultsProject(), answers As New MessageBoxAnswers()
            Dim frm As New frmGraphBuilder
            frm.Show()

            ' No statistics were added, so the click must be refused and no viewer opened.
            frm.cmdShowGraph.PerformClick()

            ' The message names the scenario and its run case as "Beach1 (Low)".
            Assert.Contains(answers.Shown, Function(s) s.Contains("No output statistics were found for scenario Beach1 (Low)"))
            Assert.Empty(Application.OpenForms.OfType(Of frmGraphViewerPego)())
        End Using
    End Sub

    <Fact>
    Public Sub ReportShowsTheRunsStatisticsWithTheirSpreadAndReachTotals()
        Using run As New ResultsProject(), answers As New MessageBoxAnswers()
            ' The row with 44 is present, yet the report must neither list "Emergency nourishment
            ' count" nor add its 2 into the reach total.
            run.AddStatistic(34, 7, 0, 300, 900)
            run.AddStatistic(33, 7, 1000, 1200, 1400)
            run.AddStatistic(44, 7, 0, 2, 5)
            ' Five iterations near 1050 and five near 1350: 150 about the average of 1200
            run.AddBin(33, 7, 1000, 1100, 5)
            run.AddBin(33, 7, 1300, 1400, 5)
            Dim frm As New frmReportBuilder
            frm.Show()

            ' The economic summary is the report that lists the statistics.
            frm.rbEconSummary.Checked = True
            frm.cmdPreview.PerformClick()

            ' Flattens every page's items, in order, to their non-empty texts, so labels and
            ' values can be found by position.
            Dim lstTexts = frm.arvReport.Document.Pages.SelectMany(Function(p) p.Items).Select(Function(i) i.Text).Where(Function(s) Not String.IsNullOrEmpty(s)).ToList()
            Assert.Contains("Beach1", lstTexts)
            Dim intStructure As Integer = lstTexts.IndexOf("Structure damage")
            ' The four values sit just before their label: average 1200, spread 150, maximum 1400
            ' and minimum 1000, matching the third to fifth values of row 33.
            Assert.Equal({"1,200.00", "150.00", "1,400.00", "1,000.00"}, lstTexts.Skip(intStructure - 4).Take(4).ToArray())
            ' Structure damage is listed before Contents damage.
            Assert.True(intStructure < lstTexts.IndexOf("Contents damage"))
            Assert.DoesNotContain("Emergency nourishment count", lstTexts)
            ' The reach total is 1200 + 300 = 1500, the averages of the two listed statistics,
            ' with row 44's 2 left out.
            Assert.Equal("1,500.00", lstTexts(lstTexts.IndexOf("Reach total") + 1))
            Assert.Empty(answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub AnimationStepsBackOverEventsThatShareATimeAndFromASoughtTime()
        Using run As New ResultsProject(), answers As New MessageBoxAnswers()
            ' A storm and an emergency nourishment on day 200
            run.WriteFile("_MorphologyTimeLine.csv", "Iteration,Reach,Time,Date,EventType,UplandWidth,DuneHeight,DuneWidth,DuneSlope,BermWidth,LandLoss,SeaLevelRise",
                          "1,7,0,2000-06-01,INIT,150,14,40,0.5,60,0,0", "1,7,200,2000-12-18,STRM,150,13,30,0.5,20,0,0",
                          "1,7,200,2000-12-18,ENOR,150,14,40,0.5,50,0,0", "1,7,400,2001-07-06,STRM,150,13,35,0.5,40,0,0", "1,7,730,2002-06-01,YEAR,148,14,40,0.5,45,2,0.01")
            run.WriteFile("_MorphologyConstants.csv", "Reach,Profile,UplandElevation,DuneSlope,BermElevation,ForeshoreSlope", "7,1,10,0.5,6,0.05")
            Dim frm As New frmAnimation
            frm.Show()
            frm.cboReach.SelectedIndex = 0
            frm.cboIteration.SelectedIndex = 0
            ' The private counter holds the time, in days, the animation has reached; it is read
            ' by reflection because the form does not expose it.
            Dim fldTime As Reflection.FieldInfo = GetType(frmAnimation).GetField("m_dblRealTimeCounter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

            ' Right after the load the profile shows time 0: Prev wraps to the last event, Next back to the first.
            frm.btnStepPrevEvent.PerformClick()
            ' From time 0, Prev wraps round to the last event, at day 730.
            Assert.Equal(730.0, CDbl(fldTime.GetValue(frm)))
            frm.btnStepNextEvent.PerformClick()
            frm.btnStepNextEvent.PerformClick()
            frm.btnStepNextEvent.PerformClick()
            ' Next goes from 730 to 0, then 200, then 400: the storm and the nourishment on day
            ' 200 take a single step.
            Assert.Equal(400.0, CDbl(fldTime.GetValue(frm)))
            frm.btnStepPrevEvent.PerformClick()
            ' Prev from 400 lands on day 200 once.
            Assert.Equal(200.0, CDbl(fldTime.GetValue(frm)))
            frm.btnStepPrevEvent.PerformClick()
            ' Another Prev passes the second day-200 event and returns to the start; the check
            ' allows a start just above 0.
            Assert.True(CDbl(fldTime.GetValue(frm)) < 1)
            ' After Seek or Run the time shown lies between events: Prev goes to the last event before it.
            frm.txtSeekPosition.Text = "1"
            frm.btnSeek.PerformClick()
            frm.btnStepPrevEvent.PerformClick()
            ' A seek of 1 lands after day 200 and before day 400, so Prev goes to 200.
            Assert.Equal(200.0, CDbl(fldTime.GetValue(frm)))
            ' Run's frames, 30 days apart from day 0: the 14th shows day 390, the counter is then at 420.
            frm.txtSeekPosition.Text = "0"
            frm.btnSeek.PerformClick()
            For intFrame As Integer = 1 To 14
                ' The private Timer1_Tick is invoked directly so that each call draws exactly one
                ' frame, without waiting on the timer.
                GetType(frmAnimation).GetMethod("Timer1_Tick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
            Next
            ' Prev works from the time shown (390), not the counter (420), so it lands on 200
            ' rather than on the event at 400.
            frm.btnStepPrevEvent.PerformClick()
            Assert.Equal(200.0, CDbl(fldTime.GetValue(frm)))
            Assert.Empty(answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub AviIsWrittenFromTheAnimationsFrames()
        Using run As New ResultsProject(), answers As New MessageBoxAnswers()
            ' Two years of one reach's morphology: the animation runs 0 to 2 years, 30 days a frame
            run.WriteFile("_MorphologyTimeLine.csv", "Iteration,Reach,Time,Date,EventType,UplandWidth,DuneHeight,DuneWidth,DuneSlope,BermWidth,LandLoss,SeaLevelRise",
                          "1,7,0,2000-06-01,INIT,150,14,40,0.5,60,0,0", "1,7,200,2000-12-18,STORM,150,13,30,0.5,-5,0,0",
                          "1,7,400,2001-07-06,ENOUR,150,14,40,0.5,50,0,0", "1,7,730,2002-06-01,END,148,14,40,0.5,45,2,0.01")
            run.WriteFile("_MorphologyConstants.csv", "Reach,Profile,UplandElevation,DuneSlope,BermElevation,ForeshoreSlope", "7,1,10,0.5,6,0.05")
            Dim frm As New frmAnimation
            frm.Show()
            ' Showing the form registers it as the shared AnimationViewer instance.
            Assert.Same(frm, clsFormInstances.AnimationViewer)
            frm.cboReach.SelectedIndex = 0
            frm.cboIteration.SelectedIndex = 0
            ' The file is named after the scenario, the reach and the iteration chosen above.
            Dim strAvi As String = Path.Combine(run.Gov.Folder, "Beach1_7_1.avi")

            ' CreateAVI is private and is called by reflection; its result comes back as Object
            ' and is converted to Boolean.
            Dim blnCreated As Boolean = GetType(frmAnimation).GetMethod("CreateAVI", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, {strAvi})

            Assert.Empty(answers.Shown)
            Assert.True(blnCreated)
            ' 72 bytes reach the end of the avih header: the RIFF header, the hdrl list, then
            ' avih's fields, with total frames at offset 48, width at 64 and height at 68.
            Dim bytHeader() As Byte = File.ReadAllBytes(strAvi).Take(72).ToArray()
            Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(bytHeader, 0, 4))
            Assert.Equal("AVI ", Text.Encoding.ASCII.GetString(bytHeader, 8, 4))
            ' avih: frames (from time 0 until past 2 years: 26), width and height of the three charts stacked
            Assert.Equal(26, BitConverter.ToInt32(bytHeader, 48))
            Assert.Equal(frm.pgLifeCycle.Width, BitConverter.ToInt32(bytHeader, 64))
            ' The frame is as wide as the life cycle chart, and as high as the three charts
            ' together.
            Assert.Equal(frm.pgLifeCycle.Height + frm.pg5Year.Height + frm.pgProfile.Height, BitConverter.ToInt32(bytHeader, 68))
        End Using
    End Sub
End Class
