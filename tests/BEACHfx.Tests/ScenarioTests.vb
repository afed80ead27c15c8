Imports BEACHfx
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The explorer's scenario tab (DisplayScenarioInformation, SaveScenario and its checks), the
''' configuration and output settings dialogs, the lookup editor, the scenario manager and the data check.
''' </summary>
<Collection("Program")>
Public Class ScenarioTests

    ''' <summary>
    ''' The explorer gets its own status bar and image list, and is shown so that its load code runs
    ''' before a test reads it.
    ''' </summary>
    Private Shared Function ShowExplorer() As frmExplorer
        Dim frm As New frmExplorer(New Infragistics.Win.UltraWinStatusBar.UltraStatusBar, New ImageList)
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' The tree key is "Scenario " plus the ID; DoEvents lets the events that selection queues fill
    ''' the tab before the asserts.
    ''' </summary>
    Private Shared Sub SelectScenario(ByVal frm As frmExplorer, ByVal intScenarioID As Integer)
        frm.tvNavigationTree.GetNodeByKey("Scenario " & intScenarioID).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The selected item's IDValue is the database ID behind the shown text.
    ''' </summary>
    Private Shared Function SelectedID(ByVal cboBox As ComboBox) As Integer
        Return CInt(CType(cboBox.SelectedItem, clsItemData).IDValue)
    End Function

    ''' <summary>
    ''' Finds the first row whose cell matches the value as a string; First throws if there is no
    ''' such row, which fails the test.
    ''' </summary>
    Private Shared Function GridRow(ByVal ugGrid As UltraGrid, ByVal strColumn As String, ByVal objValue As Object) As UltraGridRow
        Return ugGrid.Rows.Cast(Of UltraGridRow)().First(Function(r) r.Cells(strColumn).Value.ToString = objValue.ToString)
    End Function

    ''' <summary>Clicks a list bar item as the mouse does: the editor's ItemClick handler runs.</summary>
    Private Shared Sub ClickItem(ByVal frm As frmStatisticsEditor, ByVal itmItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem)
        ' OnItemClick is non-public, so it is invoked by reflection after the item is made active.
        frm.ulExplorer.ActiveItem = itmItem
        GetType(Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar).GetMethod("OnItemClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(frm.ulExplorer, {New Infragistics.Win.UltraWinExplorerBar.ItemEventArgs(itmItem)})
    End Sub

    <Fact>
    Public Sub ScenarioTabShowsSavesAndShowsAgainTheScenario()
        Using prj As New ScenarioProject()
            ' A second planned nourishment alternative is added so that index 1 of the combo box
            ' has a choice to switch to.
            prj.Gov.Scalar("INSERT INTO tblPlannedNourishmentAlternative (PlannedNourishmentAlternativeName, PlannedNourishmentAlternativeDescription, PlannedNourishmentAlternativeType) VALUES ('Fill10', 'Ten-year fill', 1)")
            Dim intID As Integer = prj.AddScenario("Base Case")

            Using answers As New MessageBoxAnswers("OK")
                Dim frm As frmExplorer = ShowExplorer()
                SelectScenario(frm, intID)

                Assert.Equal("Base Case", frm.txtScenaroName.Text)
                Assert.Equal("100", frm.txtIterations.Text)
                Assert.Equal("6", frm.txtStartMonth.Text)
                ' AddScenario stores planned nourishment alternative 1, debug level 2, and low and
                ' high sea level change on, intermediate off.
                Assert.Equal(1, SelectedID(frm.cboPlannedNourishment))
                Assert.Equal(2, SelectedID(frm.cboDebugOutputLevel))
                Assert.True(frm.chkLow.Checked AndAlso frm.chkHigh.Checked AndAlso Not frm.chkIntermediate.Checked)
                ' The sea level change settings come from tblConfigurationSettings.
                Assert.Equal("900", frm.txtWidthOfActiveProfile.Text)
                Assert.True(frm.rb5Year.Checked)

                frm.txtIterations.Text = "250"
                ' Index 1 is the Fill10 row added above, as the text checked after reopening
                ' shows.
                frm.cboPlannedNourishment.SelectedIndex = 1
                frm.chkIntermediate.Checked = True
                ' Saving shows "Scenario saved successfully.", answered with OK.
                frm.cmdSave.PerformClick()
                ' Configuration settings are written as soon as the choice changes.
                frm.rb10Year.Checked = True
                frm.Close()

                Assert.Contains(answers.Shown, Function(s) s.Contains("Scenario saved successfully."))
                Assert.Equal(250, CInt(prj.Gov.Scalar("SELECT Iterations FROM tblScenario WHERE ScenarioID = ?", intID)))
                ' Choosing the 10-year interval alone stores 10 under
                ' AppliedErosionAdjustmentInterval.
                Assert.Equal(10.0, CDbl(prj.Gov.Scalar("SELECT [Value] FROM tblConfigurationSettings WHERE [Tag] = 'AppliedErosionAdjustmentInterval'")))

                ' A new explorer reads everything back from the database, so each value below has
                ' made the round trip.
                frm = ShowExplorer()
                SelectScenario(frm, intID)
                Assert.Equal("250", frm.txtIterations.Text)
                Assert.Equal("Fill10", frm.cboPlannedNourishment.Text)
                ' The description shown comes from the chosen alternative's row.
                Assert.Equal("Ten-year fill", frm.txtPlannedNourishmentDescription.Text)
                Assert.True(frm.chkIntermediate.Checked)
                Assert.True(frm.rb10Year.Checked)
                frm.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ScenarioTabRefusesAStartMonthOf13AndAStartYearAfterTheBaseYear()
        Using prj As New ScenarioProject()
            Dim intID As Integer = prj.AddScenario("Base Case")

            Using answers As New MessageBoxAnswers("OK")
                Dim frm As frmExplorer = ShowExplorer()
                SelectScenario(frm, intID)

                ' Typed over the shown month: the check takes the entry back.
                frm.txtStartMonth.SelectAll()
                frm.txtStartMonth.SelectedText = "13"
                ' The start month stays at 6.
                Assert.Equal("6", frm.txtStartMonth.Text)

                ' A refused volume is reported once, however often the box is validated again (Mono
                ' does so each time the window is activated).
                frm.txtVolumeOfErodedMaterial.Text = "0.5"
                For intTry As Integer = 1 To 2
                    Dim e As New System.ComponentModel.CancelEventArgs
                    ' OnValidating is protected, so it is invoked by reflection to raise
                    ' Validating as leaving the box would; the refusal sets Cancel on each try.
                    GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.txtVolumeOfErodedMaterial, {e})
                    Assert.True(e.Cancel)
                Next
                Assert.Single(answers.Shown, Function(s) s.Contains("Value must > 1.0"))
                frm.txtVolumeOfErodedMaterial.Text = "1"

                frm.txtStartMonth.Text = "9"
                ' AddScenario stored base year 2020, so a start year of 2030 fails the save.
                frm.txtStartYear.Text = "2030"
                frm.cmdSave.PerformClick()
                frm.Close()

                Assert.Contains(answers.Shown, Function(s) s.Contains("The start year must precede the base year."))
                ' A refused save writes nothing: even the valid month 9 is not stored, and the row
                ' keeps 2015 and 6.
                Assert.Equal(2015, CInt(prj.Gov.Scalar("SELECT StartYear FROM tblScenario WHERE ScenarioID = ?", intID)))
                Assert.Equal(6, CInt(prj.Gov.Scalar("SELECT StartMonth FROM tblScenario WHERE ScenarioID = ?", intID)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ConfigurationSettingsDialogSavesValuesAndRefusesTheOnesTheRunCannotTake()
        Using prj As New ScenarioProject(), answers As New MessageBoxAnswers()
            Dim frm As New frmConfigurationSettings
            frm.Show()

            ' Three entries break the rules: an interval of 3, a ratio below 1.0, and a time step
            ' that is no number.
            GridRow(frm.ugDataGrid, "Tag", "AppliedErosionAdjustmentInterval").Cells("Value").Value = 3
            GridRow(frm.ugDataGrid, "Tag", "SLCErosionRatio").Cells("Value").Value = 0.5
            GridRow(frm.ugDataGrid, "Tag", "TimeStep").Cells("Value").Value = DBNull.Value
            GridRow(frm.ugDataGrid, "Tag", "BermCrestToDepthOfClosureDistance").Cells("Value").Value = 950
            ' Each refused cell reports its own message; only the valid distance of 950 is saved.
            frm.cmdSave.PerformClick()
            frm.Close()

            Assert.Contains(answers.Shown, Function(s) s.Contains("Value must be 1, 5, or 10!"))
            Assert.Contains(answers.Shown, Function(s) s.Contains("Value must be >= 1.0!"))
            Assert.Contains(answers.Shown, Function(s) s.Contains("The value must be a number."))
            Dim strValues As String = "SELECT [Value] FROM tblConfigurationSettings WHERE [Tag] = ?"
            Assert.Equal(950.0, CDbl(prj.Gov.Scalar(strValues, "BermCrestToDepthOfClosureDistance")))
            ' The refused cells leave 5, 1.0 and 7 in the table.
            Assert.Equal(5.0, CDbl(prj.Gov.Scalar(strValues, "AppliedErosionAdjustmentInterval")))
            Assert.Equal(1.0, CDbl(prj.Gov.Scalar(strValues, "SLCErosionRatio")))
            Assert.Equal(7.0, CDbl(prj.Gov.Scalar(strValues, "TimeStep")))
        End Using
    End Sub

    <Fact>
    Public Sub OutputSettingsDialogKeepsWhichFilesARunWrites()
        Using prj As New ScenarioProject(), answers As New MessageBoxAnswers()
            Dim frm As New frmOutputSettings
            frm.Show()
            ' Flags are switched both ways, one on and one off, so that both kinds of write are
            ' checked.
            GridRow(frm.ugDataGrid, "Tag", "ReachIteration").Cells("OutputControlFlag").Value = True
            GridRow(frm.ugDataGrid, "Tag", "Debug").Cells("OutputControlFlag").Value = False
            frm.cmdSave.PerformClick()
            frm.Close()

            ' Saving the output settings shows no message at all.
            Assert.Empty(answers.Shown)
            Assert.True(CBool(prj.Gov.Scalar("SELECT OutputControlFlag FROM tblOutputControl WHERE [Tag] = 'ReachIteration'")))
            Assert.False(CBool(prj.Gov.Scalar("SELECT OutputControlFlag FROM tblOutputControl WHERE [Tag] = 'Debug'")))
        End Using
    End Sub

    <Fact>
    Public Sub LaunchMenuOffersTheLookupEditorAndTheScenarioManager()
        ' The main window is built but never shown, and its toolbars are then set up by invoking
        ' the private InitializeToolbarsManager.
        Using answers As New MessageBoxAnswers(), frm As New mdiAppWindow()
            GetType(mdiAppWindow).GetMethod("InitializeToolbarsManager", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)
            Dim popLaunch = CType(frm.UltraToolbarsManager1.Tools("mnuLaunch"), Infragistics.Win.UltraWinToolbars.PopupMenuTool)
            ' The launch menu holds these four tools in this order.
            Assert.Equal({"mnuLaunchExplorer", "mnuLaunchBatch", "mnuLaunchLookupEditor", "mnuLaunchScenarioManager"},
                         popLaunch.Tools.Cast(Of Infragistics.Win.UltraWinToolbars.ToolBase)().Select(Function(t) t.Key).ToArray())
            Assert.Empty(answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub LookupEditorLoadsEachTableAndSavesAnEdit()
        Using prj As New ScenarioProject(), answers As New MessageBoxAnswers()
            ' An armor type row is added so that the armor type table has a row to edit.
            prj.Gov.Scalar("INSERT INTO tblArmorType (ArmorTypeNumber, ArmorTypeCode, ArmorTypeDescription) VALUES (1, 'RV', 'Revetment')")
            Dim frm As New frmStatisticsEditor(New Infragistics.Win.UltraWinStatusBar.UltraStatusBar, New ImageList)
            frm.Show()

            Assert.Equal(4, frm.ulExplorer.Groups.Count)
            ' On opening, the editor loads the planned nourishment table, tagged "PNA", whose
            ' first row comes from the template.
            Assert.Equal("PNA", frm.ugDataGrid.Tag)
            Assert.Equal("No planned nourishment", frm.ugDataGrid.Rows(0).Cells("PlannedNourishmentAlternativeDescription").Value)

            ' Each click loads the chosen table; the grid's Tag tells which one is shown.
            ClickItem(frm, frm.ulExplorer.Groups(0).Items("Emergency"))
            Assert.Equal("ENA", frm.ugDataGrid.Tag)
            ClickItem(frm, frm.ulExplorer.Groups(1).Items("ArmorType"))
            Assert.Equal("ArmorTypes", frm.ugDataGrid.Tag)
            frm.ugDataGrid.ActiveRow = frm.ugDataGrid.Rows(0)
            frm.ugDataGrid.Rows(0).Cells("ArmorTypeDescription").Value = "Rock revetment"
            ' Moving to the next row writes the row's edits into the table that Save writes back.
            frm.ugDataGrid.ActiveRow = frm.ugDataGrid.Rows(1)
            frm.cmdSave.PerformClick()

            ' Upgraded projects no longer hold the combined damage functions.
            ClickItem(frm, frm.ulExplorer.Groups(2).Items("ComDamageFunction"))
            frm.Close()

            ' The edit is in the table after save.
            Assert.Equal("Rock revetment", prj.Gov.Scalar("SELECT ArmorTypeDescription FROM tblArmorType WHERE ArmorTypeID = 1"))
            ' Choosing the combined damage functions shows this message instead of loading a
            ' table.
            Assert.Contains(answers.Shown, Function(s) s.Contains("The table tblCombinedDamageFunction is not part of this project."))
        End Using
    End Sub

    <Fact>
    Public Sub ScenarioManagerAddsSavesAndDeletesScenarios()
        Using prj As New ScenarioProject()
            prj.AddScenario("Base Case")

            Using answers As New MessageBoxAnswers("Yes"),
                  add As New DialogAnswer(Of frmAddScenario)(Sub(dlg)
                                                                  dlg.txtScenarioName.Text = "With Fill"
                                                                  dlg.cmdSave.PerformClick()
                                                              End Sub)
                Dim frm As New frmSelectScenario(New Infragistics.Win.UltraWinStatusBar.UltraStatusBar, New ImageList)
                frm.Show()
                ' The manager opens on the existing scenario, showing its 100 iterations.
                Assert.Equal("100", frm.txtIterations.Text)

                frm.cmdAdd.PerformClick()
                ' The add dialog gives the form back once it has closed.
                Assert.True(frm.Enabled)
                ' The new scenario is selected once the dialog has closed; its ID is kept for the
                ' reads below.
                Assert.Equal("With Fill", frm.cboScenarios.Text)
                Dim intNewID As Integer = SelectedID(frm.cboScenarios)

                frm.txtStartYear.Text = "2010"
                frm.txtStartMonth.Text = "3"
                frm.txtIterations.Text = "40"
                ' The form has no field for the storm response level, so it keeps its own value.
                frm.txtStormOutput.Text = "2"
                ' A scenario added here takes the template's "Null" alternatives.
                Assert.Equal("Null", frm.cboPlannedNourishment.Text)
                Assert.Equal("Null", frm.cboEmergencyNourishment.Text)
                frm.cmdSave.PerformClick()
                Dim strScenario As String = "SELECT {0} FROM tblScenario WHERE ScenarioID = ?"
                Assert.Equal(2010, CInt(prj.Gov.Scalar(String.Format(strScenario, "StartYear"), intNewID)))
                Assert.Equal(3, CInt(prj.Gov.Scalar(String.Format(strScenario, "StartMonth"), intNewID)))
                Assert.Equal(40, CInt(prj.Gov.Scalar(String.Format(strScenario, "Iterations"), intNewID)))
                ' The row holds 0 for the storm response level, not the 2 typed into the form.
                Assert.Equal(0, CInt(prj.Gov.Scalar(String.Format(strScenario, "StormResponseOutputLevel"), intNewID)))

                ' A run's output file of the deleted scenario goes with it.
                Dim strRunFile As String = Path.Combine(prj.Gov.Folder, "Base Case_L_Reach.csv")
                File.WriteAllText(strRunFile, "Iteration,Reach")
                ' Index 0 is Base Case, the scenario to delete; "Yes" answers the confirmation.
                frm.cboScenarios.SelectedIndex = 0
                frm.cmdDelete.PerformClick()
                frm.Close()
                Assert.False(File.Exists(strRunFile))

                Assert.Contains(answers.Shown, Function(s) s.Contains("Are you sure you want to delete the selected scenario?"))
                ' Only the added scenario is left.
                Assert.Equal("With Fill", prj.Gov.Scalar("SELECT ScenarioName FROM tblScenario"))
                Assert.Equal(1, CInt(prj.Gov.Scalar("SELECT COUNT(*) FROM tblScenario")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CheckDataReportsAProjectWhoseReachHasNoLots()
        Using prj As New ScenarioProject(), answers As New MessageBoxAnswers()
            ' One profile and one reach, with no lots, give the data check its error.
            prj.Gov.Scalar("INSERT INTO tblProfile (ProfileNumber, ProfileDescription) VALUES (1, 'North')")
            prj.Gov.Scalar("INSERT INTO tblReach (ProfileID, ReachNumber, ReachDescription) VALUES (1, 1, 'R1')")
            Dim strReport As String = ""

            Using check As New DialogAnswer(Of frmValidityCheck)(Sub(dlg)
                                                                      ' The check's text is read only once "End of
                                                                      ' Validity Check" appears, or after WaitFor's 30
                                                                      ' seconds, and then the dialog is closed.
                                                                      ScenarioProject.WaitFor(Function() dlg.rtbValidityCheckResults.Text.Contains("End of Validity Check"))
                                                                      strReport = dlg.rtbValidityCheckResults.Text
                                                                      dlg.cmdClose.PerformClick()
                                                                  End Sub)
                Dim frm As frmExplorer = ShowExplorer()
                ' The menu item opens the check dialog, which the answer above handles.
                frm.mnuCheckData.PerformClick()
                frm.Close()
            End Using

            Assert.Contains("1 Reaches found...", strReport)
            Assert.Contains("ERROR: No Lots Found.", strReport)
        End Using
    End Sub

    <Fact>
    Public Sub PrintsOfTheDataCheckAndTheStatisticsDrawEveryLineOnceAcrossPageBreaks()
        ' Needs a printer (Mono's printing refuses a document without one): .ci/run sets up the PDF printer.
        Using prj As New ScenarioProject(), answers As New MessageBoxAnswers()
            ' 150 lines of text are enough to need more than one page, and each line has marks
            ' dark enough to count.
            Dim strLines() As String = Enumerable.Range(1, 150).Select(Function(i) "Line " & i & " Upland Min=-30 Max=0").ToArray()
            Dim frmCheck As New frmValidityCheck
            frmCheck.Show()
            ' The form's own check must finish first, or its output could replace the lines set
            ' next.
            ScenarioProject.WaitFor(Function() frmCheck.rtbValidityCheckResults.Text.Contains("End of Validity Check"))
            frmCheck.rtbValidityCheckResults.Text = String.Join(vbLf, strLines)
            Dim frmStatistics As New frmSRDStatistics
            frmStatistics.Show()
            frmStatistics.rtbSRDStatistics.Text = String.Join(vbLf, strLines)

            ' Each pair is a form's print document and its print button, so both forms go through
            ' the same checks.
            For Each prtPrint In {Tuple.Create(frmCheck.prDoc, frmCheck.cmdPrint), Tuple.Create(frmStatistics.prDoc, frmStatistics.cmdPrint)}
                ' The preview controller draws each page to an image rather than sending it to a
                ' printer.
                Dim ctlPreview As New Drawing.Printing.PreviewPrintController
                prtPrint.Item1.PrintController = ctlPreview
                prtPrint.Item2.PerformClick()
                Dim intPageLines() As Integer = ctlPreview.GetPreviewPageInfo().Select(Function(p) InkLines(p.Image)).ToArray()
                Assert.True(intPageLines.Length > 1)
                ' More than one page, and 150 lines in all, means no line was lost or printed
                ' twice at a page break.
                Assert.Equal(150, intPageLines.Sum())
            Next
            frmCheck.Close()
            frmStatistics.Close()
            Assert.Empty(answers.Shown)
        End Using
    End Sub

    ''' <summary>The number of lines of text drawn on a page: the bands of rows that hold dark pixels.</summary>
    Private Shared Function InkLines(ByVal bmpPage As Drawing.Bitmap) As Integer
        ' blnInk records whether the row above held ink, so a line counts once, at the first inked
        ' row of its band.
        Dim intLines As Integer = 0, blnInk As Boolean = False
        For intY As Integer = 0 To bmpPage.Height - 1
            ' The row is copied into its own variable so the lambda reads this row's value.
            Dim intRow As Integer = intY
            ' A pixel with brightness below 0.5 counts as ink; one such pixel inks the whole row.
            Dim blnRowInk As Boolean = Enumerable.Range(0, bmpPage.Width).Any(Function(x) bmpPage.GetPixel(x, intRow).GetBrightness() < 0.5)
            ' Rows blank, ink, ink, blank, ink give 2: a count only at each change from blank to
            ' ink.
            If blnRowInk AndAlso Not blnInk Then intLines += 1
            blnInk = blnRowInk
        Next
        Return intLines
    End Function
End Class
