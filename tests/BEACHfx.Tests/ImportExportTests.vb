Imports BEACHfx

''' <summary>
''' The imports and exports of the File menu and the explorer's menu: the dialogs' own code
''' (frmImportObjectFromCSV, frmImportProjectConfigurationData, frmExportStructures,
''' frmImportProjectFromCSV with frmValidateRepairImportINIFile) and the routines they call.
''' </summary>
<Collection("Program")>
Public Class ImportExportTests

    ' One profile with a reach, a lot and a damage element, two storms (one also a specific storm),
    ' a scenario, a two-point submerged profile, a damage function of the seeded type 1, and the reach's
    ' planned and emergency nourishment alternatives and planform rate, and a row of the damage function matrix.
    Private Shared ReadOnly SourceRows() As String = {
        "INSERT INTO tblProfile (ProfileNumber, ProfileDescription, DefaultDuneHeight, DefaultDuneWidth, DefaultBermWidth, DefaultBermHeight, DuneSlope, ForeSlope, UplandElevation, DepthOfClosure, ProfileActive) VALUES (1, 'P1', 14, 40, 60, 6, 0.5, 0.05, 10, -20, -1)",
        "INSERT INTO tblReach (ProfileID, ReachNumber, ReachDescription, Length, HistoricErosionRate, BermWidthRecoveryFactor, UplandWidth, ReachActive, ReachStartPointEasting, ReachStartPointNorthing, ReachEndPointEasting, ReachEndPointNorthing) VALUES (1, 7, 'R7', 1000, 1.5, 0.5, 150, -1, 1000, 1000, 2000, 1000)",
        "INSERT INTO tblLotInventory (ReachID, LotTypeID, LotExternalID, LotDescription, P1Easting, P4Northing, LotArea, LotActive) VALUES (1, 1, 'L1', 'Lot one', 1000, 1100, 5000, -1)",
        "INSERT INTO tblDamageElementInventory (LotID, DamageElementTypeID, FoundationTypeID, ConstructionTypeID, ArmorTypeID, DamageElementExternalID, DEDescription, StructureValueP1, StructureValueP2, StructureValueP3, ContentsValueP1, ContentsValueP2, ContentsValueP3, DEFirstFloorElevationP1, DEFirstFloorElevationP2, DEFirstFloorElevationP3, TimeToRebuildP1, TimeToRebuildP2, TimeToRebuildP3, RepresentativePointEasting, RepresentativePointNorthing, DEWidth, NumberOfTimesRebuildingAllowed, DamageElementActive) VALUES (1, 1, 1, 1, 1, 'D1', 'House', 200000, 250000, 300000, 90000, 100000, 110000, 8, 9, 10, 150, 180, 210, 1500, 1030, 40, 3, -1)",
        "INSERT INTO tblStorm (StormIdentifier, StormNumber, StormType, RelativeProbability, PeakSurgePlusTide, DateOfStorm) VALUES ('S1', 1, 1, 0.8, 7, '2001-06-01'), ('S2', 2, 2, 0.2, 12, '2001-07-01')",
        "INSERT INTO tblSpecificStorms (StormID, DateOfStorm, Active) VALUES (2, '2005-08-02', -1)",
        "INSERT INTO tblScenario (ScenarioName, ScenarioDescription, StartYear, StartMonth, Iterations, Duration, Seed, Interest, PlannedNourishmentAlternativeID, EmergencyNourishmentAlternativeID, SeaLevelChangeRate) VALUES ('Beach1', 'first', 2000, 6, 10, 20, 5, 0.05, 1, 1, 0.01)",
        "INSERT INTO tblSubmergedProfile (ProfileID, X, Z) VALUES (1, 0, -1), (1, 100, -5)",
        "INSERT INTO tblFunctionDescriptionGroup (FunctionTypeID, FunctionDescriptionGroupName, FunctionDescriptionGroupDescription) VALUES (1, 'F1', 'func one')",
        "INSERT INTO tblFunctionGrouped (FunctionDescriptionGroupID, X, YMin, YMostLikely, YMax) VALUES (1, 0, 0, 0, 0), (1, 10, 0.1, 0.5, 0.9)",
        "INSERT INTO tblReachPlannedNourishmentAlternative (PlannedNourishmentAlternativeID, ReachID, UnitPlacementCost, ProcessingOrder, TemplateBermWidth) VALUES (1, 1, 11, 1, 70)",
        "INSERT INTO tblReachEmergencyNourishmentAlternative (EmergencyNourishmentAlternativeID, ReachID, UnitPlacementCost, EmergencyTemplateBermWidth) VALUES (1, 1, 13, 50)",
        "INSERT INTO tblReachPlanformRate (PlannedNourishmentAlternativeID, ReachID, NourishmentCycle, BermWidthChangeRate) VALUES (1, 1, 2, -1.5)",
        "INSERT INTO tblDamageFunctionLookupGrouped (DamageTypeID, DamageElementTypeID, DamageComponentCodeID, FoundationTypeID, ConstructionTypeID, ArmorTypeID, FunctionDescriptionGroupID) VALUES (3, 1, 1, 1, 1, 1, 1)",
        "INSERT INTO tblArmorType (ArmorTypeNumber, ArmorTypeCode, ArmorTypeDescription) VALUES (5, 'SW', 'Seawall, concrete')"}

    ' What a project holds, read without its ID columns (they are renumbered by an import).
    Private Shared ReadOnly Contents() As String = {
        "SELECT ProfileNumber, ProfileDescription, DefaultDuneHeight, DuneSlope, DepthOfClosure FROM tblProfile",
        "SELECT ReachNumber, ReachDescription, Length, HistoricErosionRate, ReachEndPointEasting FROM tblReach",
        "SELECT LotExternalID, LotDescription, P1Easting, P4Northing FROM tblLotInventory",
        "SELECT DamageElementExternalID, DEDescription, StructureValueP1, StructureValueP2, TimeToRebuildP3, DEWidth FROM tblDamageElementInventory",
        "SELECT StormIdentifier, StormNumber, StormType, RelativeProbability, PeakSurgePlusTide, DateOfStorm FROM tblStorm ORDER BY StormNumber",
        "SELECT s.StormIdentifier, ss.DateOfStorm FROM tblSpecificStorms ss INNER JOIN tblStorm s ON ss.StormID = s.StormID",
        "SELECT ScenarioName, ScenarioDescription, StartYear, Iterations, Interest FROM tblScenario",
        "SELECT p.ProfileNumber, sp.X, sp.Z FROM tblSubmergedProfile sp INNER JOIN tblProfile p ON sp.ProfileID = p.ProfileID ORDER BY sp.X",
        "SELECT g.FunctionDescriptionGroupName, f.X, f.YMin, f.YMostLikely, f.YMax FROM tblFunctionGrouped f INNER JOIN tblFunctionDescriptionGroup g ON f.FunctionDescriptionGroupID = g.FunctionDescriptionGroupID ORDER BY f.X",
        "SELECT r.ReachNumber, a.UnitPlacementCost, a.TemplateBermWidth FROM tblReachPlannedNourishmentAlternative a INNER JOIN tblReach r ON a.ReachID = r.ReachID",
        "SELECT r.ReachNumber, a.UnitPlacementCost, a.EmergencyTemplateBermWidth FROM tblReachEmergencyNourishmentAlternative a INNER JOIN tblReach r ON a.ReachID = r.ReachID",
        "SELECT r.ReachNumber, a.NourishmentCycle, a.BermWidthChangeRate FROM tblReachPlanformRate a INNER JOIN tblReach r ON a.ReachID = r.ReachID",
        "SELECT ArmorTypeNumber, ArmorTypeCode, ArmorTypeDescription FROM tblArmorType ORDER BY ArmorTypeNumber",
        "SELECT t.DamageTypeCode, g.FunctionDescriptionGroupName FROM (tblDamageFunctionLookupGrouped m INNER JOIN tblDamageType t ON m.DamageTypeID = t.DamageTypeID) INNER JOIN tblFunctionDescriptionGroup g ON m.FunctionDescriptionGroupID = g.FunctionDescriptionGroupID"}

    ''' <summary>Closes the modeless summaries and logs (frmCustormMsgBox) an import left open and returns their text.</summary>
    Private Shared Function CloseImportLogs() As String
        ' Concatenates the message box text of every open frmCustormMsgBox, with no separator
        ' between them; when none is open the result is the empty string, so callers can check it
        ' with Contains.
        Dim strText As String = ""
        ' ToList copies the open forms first, because closing a form removes it from
        ' Application.OpenForms, and changing that collection while looping over it directly would
        ' throw.
        For Each frm As frmCustormMsgBox In Application.OpenForms.OfType(Of frmCustormMsgBox)().ToList()
            strText &= frm.txtMessage.Text
            frm.Close()
        Next
        Return strText
    End Function

    ''' <summary>
    ''' The tests share the "Program" collection, so xUnit runs them one after another; that matters
    ''' because they all go through the program's single current project.
    ''' </summary>
    <Fact>
    Public Sub ProjectExportedThenImportedIntoNewProjectGivesSameRows()
        Using p As New TestProjects()
            ' Both projects are created before either is opened; Create leaves the current project
            ' unchanged, so the source has to be opened explicitly before it is filled.
            Dim intSource As Integer = p.Create("Source Project")
            Dim intTarget As Integer = p.Create("Target")
            p.Open(intSource)
            ' The statements run in array order, and later rows refer to earlier ones by literal
            ' IDs (ProfileID 1, ReachID 1, LotID 1, StormID 2), so they rely on the fresh
            ' project's counters starting at 1.
            p.Exec(SourceRows)
            Dim strExport As String = p.Gov.Folder & "\Export"
            ' The assertion only requires a positive return from ExportProject; the INI and the
            ' CSV files it names go into the Export folder.
            Assert.True(ExportProject(strExport, "ProjectImport_SourceProject.ini") > 0)
            ' Rows reads through the current project's database path, so the source snapshot has
            ' to be taken now, before the target is opened.
            Dim strSource = Contents.Select(Function(q) p.Rows(q)).ToArray()

            ' From here on, Exec, Rows and the dialog all act on the target project.
            p.Open(intTarget)
            ' The prompts get the answer "Yes", and the texts shown are recorded in answers.Shown;
            ' the check after the click looks for the Load/Reload prompt among them.
            Using answers As New MessageBoxAnswers("Yes"), frm As New frmImportProjectFromCSV
                ' The path checks every template the INI names (frmValidateRepairImportINIFile).
                frm.txtPath.Text = strExport & "\ProjectImport_SourceProject.ini"
                ' Import is enabled as soon as the path is set, because every file the exported
                ' INI names still exists.
                Assert.True(frm.cmdImport.Enabled)
                ' Load/Reload replaces the target's rows with the imported ones instead of adding
                ' to them, which is what the comparison of whole tables needs.
                frm.rbOverwrite.Checked = True
                ' Button.PerformClick raises Click only when the button can be selected, so the
                ' form has to be visible before it is clicked.
                frm.Show()
                frm.cmdImport.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("Load/Reload"))
            End Using
            ' The import leaves summary windows open; closing them here keeps them from being
            ' counted by a later test's CloseImportLogs.
            CloseImportLogs()
            ' xUnit compares the nested arrays element by element; because the Contents queries
            ' leave out ID columns, the renumbering done by the import does not matter.
            Assert.Equal(strSource, Contents.Select(Function(q) p.Rows(q)).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' In each case the CSV's lines are separated by "/" and the expected value is the single row
    ''' the query returns, joined by "|". Traces: SpecificStorms adds one row to the source's one
    ''' (2); DetailedProfiles adds X=50 to the two points (3); DamageFunctions gives group F2 two
    ''' points (2).
    ''' </summary>
    <Theory>
    <InlineData(importObject.Storms, "StormIdentifier,StormNumber,StormType,RelativeProbability,PeakSurgePlusTide,DateOfStorm/S9,9,1,0.5,4.5,2002-03-04", "SELECT StormIdentifier, StormNumber, PeakSurgePlusTide FROM tblStorm WHERE StormNumber = 9", "S9|9|4.5")>
    <InlineData(importObject.SpecificStorms, "StormIdentifier,DateOfStorm,Active/S1,2010-09-10,TRUE", "SELECT COUNT(*) FROM tblSpecificStorms", "2")>
    <InlineData(importObject.Scenarios, "ScenarioName,ScenarioDescription,BaseYear,StartYear,StartMonth,Iterations,Duration,Seed,Interest,EmergencyNourishmentFlag,StepFlag,ScarpingFlag,CalibrationRun,BatchRun,PlannedNourishmentAlternativeName,EmergencyNourishmentAlternativeName,SeaLevelChangeRate,LowSLCSelected,IntermediateSLCSelected,HighSLCSelected/Beach2,second,2000,2001,1,5,10,7,0.03,FALSE,FALSE,FALSE,FALSE,FALSE,Null,Null,0.02,TRUE,FALSE,FALSE", "SELECT ScenarioName, Iterations, Duration FROM tblScenario WHERE ScenarioName = 'Beach2'", "Beach2|5|10")>
    <InlineData(importObject.DetailedProfiles, "ProfileNumber,ProfileDescription,X,Z/1,P1,50,-3", "SELECT COUNT(*) FROM tblSubmergedProfile", "3")>
    <InlineData(importObject.DamageFunctions, "FunctionTypeName,FunctionDescriptionGroupName,FunctionDescriptionGroupDescription,X,YMin,YMostLikely,YMax/1Damage1,F2,two,0,0,0,0/1Damage1,F2,two,5,0.2,0.3,0.4", "SELECT COUNT(*) FROM tblFunctionGrouped f INNER JOIN tblFunctionDescriptionGroup g ON f.FunctionDescriptionGroupID = g.FunctionDescriptionGroupID WHERE g.FunctionDescriptionGroupName = 'F2'", "2")>
    <InlineData(importObject.DamageFunctionMatrix, "DamageTypeDescription,DamageElementTypeCode,DamageComponentCode,FoundationTypeCode,ConstructionTypeCode,ArmorTypeCode,FunctionDescriptionGroupName/EROSION,NULL,STRUCTURE,NULL,NULL,NULL,F1", "SELECT g.FunctionDescriptionGroupName FROM tblDamageFunctionLookupGrouped m INNER JOIN tblFunctionDescriptionGroup g ON m.FunctionDescriptionGroupID = g.FunctionDescriptionGroupID", "F1")>
    Public Sub ObjectImportedFromCsvThroughTheDialog(ByVal eObject As importObject, ByVal strCsv As String, ByVal strQuery As String, ByVal strExpected As String)
        ' A fresh project per case, opened and filled with the same SourceRows, so every expected
        ' count starts from the same data.
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            p.Exec(SourceRows)
            ' Splitting on "/" gives the header line first and then one line per record.
            Dim strFile As String = p.WriteFile("import.csv", strCsv.Split("/"c))
            Using answers As New MessageBoxAnswers("Yes"), frm As New frmImportObjectFromCSV(eObject)
                frm.txtPath.Text = strFile
                ' The matrix is imported by Load/Reload only: its callers preselect it so.
                If eObject = importObject.DamageFunctionMatrix Then frm.rbOverwrite.Select()
                ' Show runs the form's Load before any import; a form posts its Shown event, and
                ' DoEvents handles such posted messages before the radio buttons are checked.
                frm.Show()
                Application.DoEvents()
                ' The matrix case ends with Load/Reload checked, and every other object type keeps
                ' the form's default. This also shows that a Select made before Show is still
                ' checked once the form is shown.
                Assert.Equal(eObject = importObject.DamageFunctionMatrix, frm.rbOverwrite.Checked)
                frm.cmdImport.PerformClick()
                ' Only the success message is checked; for the matrix, Load/Reload leaves the
                ' single F1 mapping, which is why Single() can read it.
                Assert.Contains(answers.Shown, Function(s) s.Contains("Import Successful"))
            End Using
            ' Single() also fails when the query returns no rows or more than one.
            Assert.Equal(strExpected, p.Rows(strQuery).Single())
        End Using
    End Sub
    ' A Load/Reload whose file lacks a column that only the row loop reads fails after the delete:
    ' the rows already there are kept.
    <Theory>
    <InlineData(importObject.Scenarios, "ScenarioName,ScenarioDescription,BaseYear,StartYear,StartMonth,Iterations,Duration,Seed,Interest/Beach2,second,2000,2001,1,5,10,7,0.03", "SELECT ScenarioName FROM tblScenario", "Beach1")>
    <InlineData(importObject.DamageFunctions, "FunctionTypeName,FunctionDescriptionGroupName,FunctionDescriptionGroupDescription,X,YMin,YMostLikely/1Damage1,F2,two,0,0,0", "SELECT FunctionDescriptionGroupName FROM tblFunctionDescriptionGroup", "F1")>
    <InlineData(importObject.DetailedProfiles, "ProfileNumber,ProfileDescription,X/1,P1,50", "SELECT COUNT(*) FROM tblSubmergedProfile", "2")>
    Public Sub LoadReloadThatFailsPartwayKeepsTheRowsThere(ByVal eObject As importObject, ByVal strCsv As String, ByVal strQuery As String, ByVal strExpected As String)
        ' Traces: the scenario file has none of the flag columns, the damage function file has no
        ' YMax and the profile file has no Z. After each failure the source's Beach1, F1 and two
        ' submerged points are still there.
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            p.Exec(SourceRows)
            Using answers As New MessageBoxAnswers("Yes"), frm As New frmImportObjectFromCSV(eObject)
                frm.txtPath.Text = p.WriteFile("import.csv", strCsv.Split("/"c))
                ' Select is used as in the matrix case; the earlier theory shows that it leaves
                ' Load/Reload checked once the form is shown.
                frm.rbOverwrite.Select()
                frm.Show()
                frm.cmdImport.PerformClick()
                ' The import reports errors rather than success, and the delete it began does not
                ' remove the existing rows.
                Assert.Contains(answers.Shown, Function(s) s.Contains("Import Completed With Errors"))
            End Using
            ' The error log windows stay open after the import and are closed before the table is
            ' read.
            CloseImportLogs()
            ' Single() here also proves that no partial row from the file was added next to the
            ' kept one.
            Assert.Equal(strExpected, p.Rows(strQuery).Single())
        End Using
    End Sub

    ''' <summary>Runs the storm import dialog on a CSV and returns the log it shows (the form stays open after an error).</summary>
    Private Shared Function ImportStormsWithErrors(ByVal p As TestProjects, ByVal ParamArray strLines() As String) As String
        ' No answers are given; the only shown text this helper checks is the "Completed With
        ' Errors" message.
        Using answers As New MessageBoxAnswers(), frm As New frmImportObjectFromCSV(importObject.Storms)
            frm.txtPath.Text = p.WriteFile("storms.csv", strLines)
            frm.Show()
            frm.cmdImport.PerformClick()
            Assert.Contains(answers.Shown, Function(s) s.Contains("Import Completed With Errors"))
            ' After an error the dialog stays visible, so the user can fix the file; the Using
            ' block disposes of it anyway.
            Assert.True(frm.Visible)
        End Using
        ' The logs are read only after the dialog is disposed, because they are separate open
        ' forms.
        Return CloseImportLogs()
    End Function

    <Fact>
    Public Sub CsvWithoutARequiredColumnIsRefused()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            ' The header has no StormNumber, RelativeProbability or PeakSurgePlusTide, so the
            ' whole file is refused before any row is written.
            Dim strLog As String = ImportStormsWithErrors(p, "StormIdentifier,StormType,DateOfStorm", "S1,1,2001-06-01")
            Assert.Contains("STORM IMPORT FAILED", strLog)
            ' The new project's storm table starts empty, so a count of 0 shows that no row got
            ' in.
            Assert.Equal("0", p.Rows("SELECT COUNT(*) FROM tblStorm").Single())
        End Using
    End Sub

    <Fact>
    Public Sub RowWithABadNumberIsRejectedAndLoggedTheOthersImported()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            Dim strLog As String = ImportStormsWithErrors(p, "StormIdentifier,StormNumber,StormType,RelativeProbability,PeakSurgePlusTide,DateOfStorm",
                                                          "S1,1,1,0.5,3,2001-06-01", "S2,2,1,high,3,2001-07-01", "S3,3,2,0.5,4,2001-08-01")
            Assert.Contains("Line Number: 3", strLog)
            Assert.Contains("NUMERIC VALUE EXPECTED: Relative Probability of 'high'", strLog)
            ' Ordering by StormNumber makes the kept rows read back as S1 and then S3.
            Assert.Equal({"S1", "S3"}, p.Rows("SELECT StormIdentifier FROM tblStorm ORDER BY StormNumber"))
        End Using
    End Sub

    <Fact>
    Public Sub ConfigurationTemplatesImportedThroughTheDialog()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            ' Each key is the caption of a template check box; each value is the path, in the
            ' program's folder\name form, of the CSV for that template.
            Dim strFiles As New Dictionary(Of String, String) From {
                {"Armor Types", p.WriteFile("armor.csv", "ArmorTypeNumber,ArmorTypeCode,ArmorTypeDescription", "5,SEAWALL,Sea wall")},
                {"Storm Seasons", p.WriteFile("seasons.csv", "StormSeasonNumber,StormSeasonDescription,StormSeasonStartMonth,StormSeasonStartDay,StormSeasonEndMonth,StormSeasonEndDay,ProbabilityOfExtraTropicalStorm,ProbabilityOfTropicalStorm,MinimumStormInterArrivalTime,StormSeasonProbabilityActive,MaximumNumberOfExtraTropicalStormsInSeason,MaximumNumberOfTropicalStormsInSeason,PreviousSeasonOverlapDays,NextSeasonOverlapDays",
                                              "1,Summer,6,1,11,30,0.5,0.3,5,TRUE,2,1,0,0")},
                {"Configuration Settings", p.WriteFile("settings.csv", "Tag,Description,Value", "TimeStep,Time step,14")}}
            Using answers As New MessageBoxAnswers(), frm As New frmImportProjectConfigurationData
                ' Each template has a check box and a path box, in the same order.
                Dim chks = frm.gbTemplates.Controls.OfType(Of CheckBox)().ToList()
                ' Pairing by index depends on the group box adding its check boxes and text boxes
                ' in the same relative order.
                Dim txts = frm.gbTemplates.Controls.OfType(Of TextBox)().ToList()
                For Each kv In strFiles
                    ' FindIndex returns -1 for a caption that is missing, and then the list
                    ' indexer throws, which fails the test instead of ticking the wrong box.
                    Dim i As Integer = chks.FindIndex(Function(c) c.Text = kv.Key)
                    chks(i).Checked = True
                    ' The path box next to the ticked template gets that template's file.
                    txts(i).Text = kv.Value
                Next
                frm.Show()
                frm.cmdImport.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("Import Successful"))
            End Using
            Assert.Equal("Sea wall", p.Rows("SELECT ArmorTypeDescription FROM tblArmorType WHERE ArmorTypeCode = 'SEAWALL'").Single())
            ' The season row reads back with start month 6 and end month 11, taken from the CSV's
            ' third and fifth fields.
            Assert.Equal("Summer|6|11", p.Rows("SELECT StormSeasonDescription, StormSeasonStartMonth, StormSeasonEndMonth FROM tblStormSeason").Single())
            ' Tag and Value are bracketed so Jet SQL reads them as column names.
            Assert.Equal("14", p.Rows("SELECT [Value] FROM tblConfigurationSettings WHERE [Tag] = 'TimeStep'").Single())
        End Using
    End Sub

    <Fact>
    Public Sub StructuresExportedToShapefilesAreImportedIntoAnotherProject()
        Using p As New TestProjects()
            ' The target is created now but filled only after the export, from the shapefiles.
            Dim intSource As Integer = p.Create("Source")
            Dim intTarget As Integer = p.Create("Target")
            p.Open(intSource)
            p.Exec(SourceRows)
            ' Empty coordinates are written as 0.
            p.Exec("UPDATE tblLotInventory SET P1Easting = 1000, P1Northing = 1000, P2Easting = NULL, P2Northing = 1000, P3Easting = 1100, P3Northing = 1100, P4Easting = 1000, P4Northing = 1100",
                   "UPDATE tblReach SET ReachShorewardEndPointEasting = NULL")
            ' With no tree node, the export writes the AllReaches, AllLots and AllDamageElements
            ' layers. One reach, one lot and one damage element give the three shapes that the
            ' message counts.
            Using answers As New MessageBoxAnswers(), frm As New frmExportStructures(0, Nothing, frmExportStructures.ExportType.Shapefile)
                ' Export folder in the program's path form, under the governor's folder.
                frm.txtExportDirectory.Text = p.Gov.Folder & "\Shapes"
                frm.Show()
                frm.cmdExport.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("Successfully Exported 3 Shapes"))
            End Using
            ' The reach and damage element queries are reused; the lot query reads P1Easting and
            ' P3Northing, which the UPDATE set, in place of Contents(2)'s columns.
            Dim strQueries() As String = {Contents(1), "SELECT LotExternalID, LotDescription, P1Easting, P3Northing FROM tblLotInventory", Contents(3)}
            ' Snapshot taken while the source is still current, as Rows reads the current project.
            Dim strSource = strQueries.Select(Function(q) p.Rows(q)).ToArray()

            p.Open(intTarget)
            ' Only the profile row is inserted, because the layers bring reaches, lots and damage
            ' elements and the reach refers to profile 1.
            p.Exec(SourceRows(0))
            ' One log writer is shared by the three importers and closed after the loop.
            Dim swLog As New StreamWriter(Path.Combine(p.Gov.Folder, "shapes.log"))
            Dim blnErrors As Boolean
            ' Reaches come first, then lots, then damage elements, so each lot finds its reach and
            ' each damage element finds its lot.
            For Each strLayer As String In {"AllReaches", "AllLots", "AllDamageElements"}
                ' Exactly one file per layer prefix must exist; its name is rebuilt in the
                ' program's folder\name path form.
                Dim strFile As String = p.Gov.Folder & "\Shapes\" & Path.GetFileName(Directory.GetFiles(Path.Combine(p.Gov.Folder, "Shapes"), strLayer & "_*.shp").Single())
                ' The nested If picks the importer that matches the layer; each one returns the
                ' count of features it imported.
                Dim intCount As Integer = If(strLayer = "AllReaches", ImportReachesFromShapefile(strFile, False, True, swLog, blnErrors),
                                          If(strLayer = "AllLots", ImportLotsFromShapefile(strFile, False, True, swLog, blnErrors),
                                                                   ImportDamageElementsFromShapefile(strFile, False, True, swLog, blnErrors)))
                ' Each layer holds exactly one feature, and no importer may report errors.
                Assert.Equal(1, intCount)
                Assert.False(blnErrors)
            Next
            swLog.Close()
            ' The target now holds the same reach, lot and damage element values as the source
            ' had.
            Assert.Equal(strSource, strQueries.Select(Function(q) p.Rows(q)).ToArray())
        End Using
    End Sub

    ''' <summary>The navigation tree of the current project, as the explorer builds it.</summary>
    Private Shared Function ProjectTree() As Infragistics.Win.UltraWinTree.UltraTree
        ' The tree is built apart from any form; LoadShorelineObjects fills it from the current
        ' project.
        Dim tree As New Infragistics.Win.UltraWinTree.UltraTree()
        LoadShorelineObjects(tree, True)
        Return tree
    End Function

    <Fact>
    Public Sub HeaderNodeExportsTheDataOfTheObjectAboveItToCsv()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            p.Exec(SourceRows)
            ' The Lots header under reach R7 stands for the reach.
            Dim tnLots = ProjectTree().GetNodeByKey("Reach 1|" & CInt(enuTreeNodeHeaderType.Lots))
            ' The form is given a header node, and its title names the reach above that header,
            ' not the lots.
            Using answers As New MessageBoxAnswers(), frm As New frmExportStructures(1, tnLots, frmExportStructures.ExportType.CSV)
                Assert.Equal("Export Data For R7 (CSV)", frm.Text)
                frm.txtExportDirectory.Text = p.Gov.Folder & "\Reach"
                ' With profiles unticked, only the reach, lot and damage element files are
                ' written, one record each, which makes the three records in the message.
                frm.chkProfiles.Checked = False
                frm.Show()
                frm.cmdExport.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("Successfully Exported 3 Records"))
            End Using
            ' File names are compared only up to their first underscore, sorted, so the name and
            ' stamp parts after it do not matter.
            Dim strFiles = Directory.GetFiles(Path.Combine(p.Gov.Folder, "Reach")).Select(Function(f) Path.GetFileName(f).Split("_"c)(0)).OrderBy(Function(f) f)
            Assert.Equal({"DEDataForReach", "LotDataForReach", "ReachDataForReach"}, strFiles)
            ' Text fields are written in double quotes, so the lot's ID and description appear as
            ' "L1","Lot one".
            Assert.Contains("""L1"",""Lot one""", File.ReadAllText(Directory.GetFiles(Path.Combine(p.Gov.Folder, "Reach"), "LotDataForReach_R7_*.csv").Single()))
        End Using
    End Sub

    ''' <summary>
    ''' Keys pick a function type, a damage function group, a scenario and a profile's header. Each
    ''' expected line comes from SourceRows: the second F1 point (10, 0.1, 0.5, 0.9), Beach1 with
    ''' 2000 and 6, and P1's point at X=100, Z=-5.
    ''' </summary>
    <Theory>
    <InlineData(frmExportObject.Types.SelectedFunctionType, "FT 1", "DamageFunctionsOfType_1Damage1", """func one"",10,0.1,0.5,0.9")>
    <InlineData(frmExportObject.Types.SelectedFunction, "DF 1", "DamageFunction_F1", """F1"",""func one"",0,0,0,0")>
    <InlineData(frmExportObject.Types.SelectedScenario, "Scenario 1", "Scenario_Beach1", """Beach1"",""first"",2000,6")>
    <InlineData(frmExportObject.Types.SelectedSubmergedProfile, "Pr 1|", "SubmergedProfileForProfile_P1", "1,""P1"",100,-5")>
    Public Sub SelectedNodeObjectExportedFromTheTree(ByVal eType As frmExportObject.Types, ByVal strKey As String, ByVal strFile As String, ByVal strLine As String)
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            p.Exec(SourceRows)
            ' The submerged profile is exported from its header under the profile.
            If strKey.EndsWith("|") Then strKey &= CInt(enuTreeNodeHeaderType.SubmergedProfiles)
            Dim tnNode = ProjectTree().GetNodeByKey(strKey)
            Using answers As New MessageBoxAnswers(), frm As New frmExportObject(eType, tnNode)
                frm.txtExportDirectory.Text = p.Gov.Folder & "\Out"
                frm.Show()
                frm.cmdExport.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("Export Successful"))
            End Using
            ' Exactly one CSV with the expected prefix must be in the output folder, and it must
            ' contain the expected line.
            Assert.Contains(strLine, File.ReadAllText(Directory.GetFiles(Path.Combine(p.Gov.Folder, "Out"), strFile & "_*.csv").Single()))
        End Using
    End Sub

    <Fact>
    Public Sub ImportFileNamingAMissingTemplateIsRepairedAndWritten()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            p.Exec(SourceRows)
            Dim strExport As String = p.Gov.Folder & "\Export"
            ' The export writes the INI and the CSV files it names into the Export folder.
            ExportProject(strExport, "ProjectImport_P.ini")
            ' The storms file is deleted, so the INI now names a file that does not exist.
            File.Delete(Directory.GetFiles(Path.Combine(p.Gov.Folder, "Export"), "AllStorms_*.csv").Single())
            ' A replacement storms file in the program's path form; its contents are not imported
            ' here.
            Dim strStorms As String = p.WriteFile("storms.csv", "StormIdentifier,StormNumber,DateOfStorm", "S1,1,2001-06-01")

            Using answers As New MessageBoxAnswers(), frmOwner As New frmImportProjectFromCSV
                ' The import dialog's Create/Repair opens the check of the file it names.
                frmOwner.txtPath.Text = strExport & "\ProjectImport_P.ini"
                ' Import is disabled while a file named by the INI is missing.
                Assert.False(frmOwner.cmdImport.Enabled)
                frmOwner.Show()
                ' Create/Repair opens the check form modelessly, so it can be found among the open
                ' forms.
                frmOwner.cmdCreateRepairFile.PerformClick()
                Dim frm As frmValidateRepairImportINIFile = Application.OpenForms.OfType(Of frmValidateRepairImportINIFile)().Single()
                ' The INI itself parses without errors; only the storms file is missing.
                Assert.False(frm.INIFileFormatter.ParseErrorsOccurred)
                Assert.False(frm.AllFilesExist)
                Assert.Equal("", frm.txtStorms.Text)
                Assert.True(frm.lblStormsWarn.Visible)
                ' Write File stays disabled while any template path is empty.
                Assert.False(frm.cmdWriteFile.Enabled)

                ' Entering a path that exists clears the warning and enables Write File at once.
                frm.txtStorms.Text = strStorms
                Assert.False(frm.lblStormsWarn.Visible)
                Assert.True(frm.cmdWriteFile.Enabled)
                frm.cmdWriteFile.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("File written successfully."))
                ' Writing the file rechecks the owner's path, so the owner's Import becomes
                ' enabled.
                Assert.True(frmOwner.cmdImport.Enabled)
                ' The check form is not in the Using block, so it is closed here by hand.
                frm.Close()
            End Using
            ' A new check form reads the rewritten INI, showing that the storms path was saved.
            Using frm As New frmValidateRepairImportINIFile(strExport & "\ProjectImport_P.ini")
                Assert.True(frm.AllFilesExist)
                Assert.Equal(strStorms, frm.txtStorms.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StormResponseImportedFromSBeachFilesThroughTheDialog()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            ' The storm is stored as s001 and the block header names S001, so finding it does not
            ' depend on case.
            p.Exec("INSERT INTO tblStorm (StormIdentifier, StormNumber) VALUES ('s001', 1)",
                   "INSERT INTO tblProfile (ProfileNumber, ProfileDescription, UplandElevation, DefaultBermHeight, DuneSlope, ForeSlope) VALUES (1, 'P1', 3, 2, 0.2, 0.1)",
                   "INSERT INTO tblReach (ProfileID, ReachNumber, UplandWidth) VALUES (1, 1, 20)")
            ' One SBeach block: profile P1 (dune height 5, dune width 10, berm width 15) under storm S001.
            Dim dblX() As Double = Enumerable.Range(0, 21).Select(Function(i) i * 5.0).ToArray()
            ' Trace: flat at 3 (upland elevation) up to x=20; rises at slope 0.2 to 5 at x=30, a
            ' dune 10 wide; falls at 0.2 to 2 at x=45; stays at 2 (berm height) up to x=60, a berm
            ' 15 wide; then drops at 0.1.
            Dim fnInitial As Func(Of Double, Double) = Function(v) If(v <= 20, 3, If(v <= 30, 3 + (v - 20) * 0.2, If(v <= 45, 5 - (v - 30) * 0.2, If(v <= 60, 2, 2 - (v - 60) * 0.1))))
            ' After the storm the profile is flat at 3.1 out to x=30 and then falls at 0.1.
            Dim fnFinal As Func(Of Double, Double) = Function(v) If(v <= 30, 3.1, 3.1 - (v - 30) * 0.1)
            Dim lstLines As New List(Of String)
            ' Six blocks in a fixed order, each given as a title and a function of x.
            For Each blk In {Tuple.Create("Initial Profile P1_5_10_15 S001", fnInitial), Tuple.Create("Final Profile", fnFinal),
                             Tuple.Create("Min Profile", New Func(Of Double, Double)(Function(v) Math.Min(fnInitial(v), fnFinal(v)))), Tuple.Create("Max Prof", fnInitial),
                             Tuple.Create("Max Wave Height", New Func(Of Double, Double)(Function(v) If(v < 40, 0, 1 + (v - 40) * 0.02))),
                             Tuple.Create("Max Water Elevation", New Func(Of Double, Double)(Function(v) If(v < 40, 0, 2.5)))}
                ' Each block is its title line, then its point count (21), then one line per
                ' point.
                lstLines.Add(blk.Item1) : lstLines.Add(CStr(dblX.Length))
                ' Invariant culture keeps "." as the decimal separator in the indented fixed-width
                ' columns.
                lstLines.AddRange(dblX.Select(Function(v) String.Format(Globalization.CultureInfo.InvariantCulture, "  {0:0.00}  {1:0.000}", v, blk.Item2(v))))
            Next
            Directory.CreateDirectory(Path.Combine(p.Gov.Folder, "dat"))
            File.WriteAllLines(Path.Combine(p.Gov.Folder, "dat", "run1.dat"), lstLines)

            ' The dialog takes the project's database path as an argument instead of reading it
            ' from the current project.
            Using answers As New MessageBoxAnswers(), frm As New frmImportSBeach(strDatabaseFilePath, 0)
                frm.txtSBeachFileDirectory.Text = p.Gov.Folder & "\dat"
                frm.Show()
                frm.cmdProcessDat.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("Import of SBeach data completed successfully."))
            End Using
            ' The SBeach import keeps its own shared connection; closing it here keeps it from
            ' holding the project file while Rows reads it.
            SBeachImport.clsGlobal.connOLEDB.Close()
            ' Berm width 15, dune width 10 and dune height 5 match the shape of the initial
            ' profile traced above.
            Assert.Equal("15|10|5", p.Rows("SELECT PreStormBermWidth, PreStormDuneWidth, PreStormDuneHeight FROM tblStormResponse").Single())
        End Using
    End Sub

    <Fact>
    Public Sub StormsImportedFromAWorkbookThroughTheDialog()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            ' WriteWorkbook writes 0.7, 5.5 and 9 as numeric cells; the dates do not parse as
            ' numbers, so they are written as inline text.
            Dim strBook As String = p.WriteWorkbook("storms.xls", "Storms", "StormIdentifier,StormNumber,StormType,RelativeProbability,PeakSurgePlusTide,DateOfStorm",
                                                    "S1,1,1,0.7,5.5,2001-06-01", "S2,2,2,0.3,9,2001-07-01")
            Using answers As New MessageBoxAnswers(), frm As New frmImportStorms
                ' As its locate button leaves it: the file chosen and Import enabled.
                frm.txtStormImportTemplate.Text = strBook
                frm.cmdImport.Enabled = True
                frm.Show()
                frm.cmdImport.PerformClick()
                ' Both rows are imported, and the message reports the count.
                Assert.Contains(answers.Shown, Function(s) s.Contains("2 Storm(s) Imported"))
            End Using
            ' Rows converts values with invariant culture, so 9 reads back as "9" and 0.7 as
            ' "0.7".
            Assert.Equal({"S1|1|0.7|5.5", "S2|2|0.3|9"}, p.Rows("SELECT StormIdentifier, StormNumber, RelativeProbability, PeakSurgePlusTide FROM tblStorm ORDER BY StormNumber"))
        End Using
    End Sub

    <Fact>
    Public Sub DamageElementsFromAWorkbookRejectARowWithAnUnknownTypeCode()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            ' A minimal profile, reach and lot; the lot's external ID '7' is what the workbook's
            ' LotNumber column matches.
            p.Exec("INSERT INTO tblProfile (ProfileNumber, ProfileDescription) VALUES (1, 'North')",
                   "INSERT INTO tblReach (ProfileID, ReachNumber, ReachDescription) VALUES (1, 1, 'R1')",
                   "INSERT INTO tblLotInventory (ReachID, LotExternalID, LotDescription) VALUES (1, '7', 'Lot 7')")
            ' The 18 values after the seven leading columns: three each of structure value,
            ' contents value, floor elevation and rebuild time, then floors 1, rebuilds 1, width
            ' 10, length 10, easting 100 and northing 200.
            Const VALUES As String = ",1,2,3,1,2,3,1,2,3,1,2,3,1,1,10,10,100,200"
            Dim strBook As String = p.WriteWorkbook("structures.xls", "DamageElements",
                "LotNumber,DamageElementExternalID,DEDescription,DamageElementTypeCode,FoundationTypeCode,ConstructionTypeCode,ArmorTypeCode," &
                "StructureValueP1,StructureValueP2,StructureValueP3,ContentsValueP1,ContentsValueP2,ContentsValueP3,DEFirstFloorElevationP1,DEFirstFloorElevationP2,DEFirstFloorElevationP3," &
                "TimeToRebuildP1,TimeToRebuildP2,TimeToRebuildP3,DENumberOfFloors,NumberOfTimesRebuildingAllowed,DEWidth,DELength,RepresentativePointEasting,RepresentativePointNorthing",
                "7,D1,House,NULL,NULL,NULL,NULL" & VALUES, "7,D2,Shed,XX,NULL,NULL,NULL" & VALUES)
            Using answers As New MessageBoxAnswers(), frm As New frmImportStructures
                frm.txtImportTemplate.Text = strBook
                frm.cmdImport.Enabled = True
                ' No import log is written, so nothing is left open after the run.
                frm.chkCreateImportLog.Checked = False
                frm.Show()
                ' Only the damage elements sheet is chosen for the import.
                frm.chkDamageElements.Checked = True
                frm.cmdImport.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("1 Damage Elements Imported"))
            End Using
            ' Only D1 is stored, and its NULL type code ends up as DamageElementTypeID 1.
            Assert.Equal({"House|1"}, p.Rows("SELECT DEDescription, DamageElementTypeID FROM tblDamageElementInventory"))
        End Using
    End Sub

    <Fact>
    Public Sub DecliningTheLoadReloadOfAWorkbookKeepsTheDialogOpen()
        Using p As New TestProjects()
            p.Open(p.Create("P"))
            ' Every prompt is answered "No", so the overwrite confirmation is declined.
            Using answers As New MessageBoxAnswers("No"), frm As New frmImportStorms
                frm.txtStormImportTemplate.Text = p.WriteWorkbook("storms.xls", "Storms", "StormIdentifier,StormNumber,StormType,RelativeProbability,PeakSurgePlusTide,DateOfStorm", "S1,1,1,0.7,5.5,2001-06-01")
                frm.cmdImport.Enabled = True
                ' Overwrite asks for confirmation before it deletes anything.
                frm.optOverwrite.Checked = True
                frm.Show()
                frm.cmdImport.PerformClick()
                Assert.Contains(answers.Shown, Function(s) s.Contains("Confirm Overwrite"))
                ' Declining the confirmation leaves the dialog open instead of closing it.
                Assert.True(frm.Visible)
            End Using
            ' The storm table of the new project is still empty, so nothing from the workbook was
            ' written.
            Assert.Equal("0", p.Rows("SELECT COUNT(*) FROM tblStorm").Single())
        End Using
    End Sub
End Class
