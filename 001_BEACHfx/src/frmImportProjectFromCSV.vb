' Runs a project import in which one .ini file names a set of CSV template files, and each file is
' loaded into the current project database in a fixed sequence. Choosing or typing a path builds a
' frmValidateRepairImportINIFile validator. That validator both enables or disables the Import
' button and supplies the per-template file paths, and the same validator type backs the
' create/repair dialog. The Import click validates again, asks the user to confirm overwrite or
' append mode, and optionally opens a log in the project's ImportLogs folder. It then calls one
' import routine per template, collecting counts and error lines in a summary shown at the end. A
' step that both sets the stop flag and returns INVALID_MINUS_ONE ends the chain early; when any
' records were added, the explorer's navigation tree is reloaded afterwards.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTree

Public Class frmImportProjectFromCSV

    ''' <summary>
    ''' Validator for the chosen .ini path, shared by the handlers. txtPath_TextChanged and
    ''' cmdCreateRepairFile_Click create it with this form as owner. cmdImport_Click replaces it
    ''' with a fresh instance built from the current path, then reads every template path from its
    ''' text boxes and every logged path from its INIFileFormatter.
    ''' </summary>
    Private frmValidateINI As frmValidateRepairImportINIFile

#Region "Form Control Event Handlers"
    '******************************************************************************
    'Handles change of text in txtPath
    '   Updates cmdImport.Enabled
    '******************************************************************************
    Private Sub txtPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        Try
            ' An empty path disables Import outright. Any other text builds a new validator for
            ' that path, so the button shows whether every file the .ini names exists. A new
            ' validator is built on each text change, which includes every keystroke typed into
            ' the box.
            If txtPath.Text = "" Then
                cmdImport.Enabled = False
            Else
                frmValidateINI = New frmValidateRepairImportINIFile(txtPath.Text)
                ' Setting Owner ties the validator window to this form; the create/repair handler
                ' does the same before showing it.
                frmValidateINI.Owner = Me

                If frmValidateINI.AllFilesExist = True Then
                    cmdImport.Enabled = True
                Else
                    cmdImport.Enabled = False
                End If
            End If

            ' The tooltip repeats the full path, which may be wider than the text box. An empty
            ' path gives an empty tooltip.
            ttFilePath.SetToolTip(Me.txtPath, Me.txtPath.Text)
        Catch ex As Exception
            ' Errors are logged through WriteUnhandledError with the handler and form names rather
            ' than shown. Import keeps whatever Enabled value was last assigned before the
            ' failure.
            Call WriteUnhandledError("txtPath_TextChanged", Me.Name, ex, "")
            Return
        End Try

    End Sub

    '******************************************************************************
    'Handles click of cmdLocateFile button
    '******************************************************************************
    Private Sub cmdLocateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateFile.Click
        Try
            With OpenFileDialog1
                .Title = "Choose the .INI file containing location information for data to be imported."
                ' Only .ini files are offered. FilterIndex is 1-based, so 1 selects that single
                ' filter.
                .Filter = "INI (Initialization) File (*.ini)|*.ini"
                .FilterIndex = 1

                ' Any result other than Cancel counts as a choice. Forward slashes become
                ' backslashes, matching the backslash-joined paths built elsewhere in this form.
                ' Setting txtPath.Text runs txtPath_TextChanged, which validates the new path and
                ' sets the Import button.
                If .ShowDialog(Me) <> System.Windows.Forms.DialogResult.Cancel Then
                    txtPath.Text = .FileName.Replace("/"c, "\"c)
                Else
                    ' Cancelling clears the path, and through txtPath_TextChanged that also
                    ' disables Import.
                    txtPath.Text = ""
                End If
            End With
        Catch ex As Exception
            ' Logged and swallowed like the other handlers, so a dialog failure leaves the current
            ' path unchanged.
            Call WriteUnhandledError("cmdLocateFile_Click", Me.Name, ex, "")
            Return
        End Try
    End Sub

    '******************************************************************************
    'Handles click of the cmdImport button.
    '******************************************************************************
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        ' blnStopAction is the per-step failure flag: it is handed to every import routine and
        ' read after each call. blnErrorOccured is the run-level flag. It picks the summary title,
        ' decides whether the log text is shown, and decides whether the form closes at the end.
        Dim blnStopAction As Boolean = False
        Dim blnErrorOccured As Boolean = False
        ' Stays empty unless a log is created. It is only read back inside the Finally branch that
        ' requires swImportLog to exist.
        Dim strLogfile As String = ""
        ' intNewRecords holds the last step's return, which is either a count or
        ' INVALID_MINUS_ONE. intTotalNewRecords sums the returns and, when above zero, makes
        ' Finally rebuild the navigation tree.
        Dim intNewRecords As Integer = 0
        Dim intTotalNewRecords As Integer = 0
        ' Stays Nothing until all pre-checks and the confirmation pass. That is how Finally tells
        ' a run that never started importing, which gets no summary window, from one that reached
        ' the import steps.
        Dim sbImportSummary As StringBuilder = Nothing
        ' Nothing when logging is off. It is still passed to every import routine, along with
        ' chkCreateImportLog.Checked.
        Dim swImportLog As System.IO.StreamWriter = Nothing

        Try

            'disable the import button until the transaction is completed
            Me.Cursor = Cursors.WaitCursor
            ' Import stays disabled for the whole run. Finally enables it again on every exit
            ' path, including each early Return below.
            cmdImport.Enabled = False

            'Initialize blnStopAction
            blnStopAction = False

            'update frmValidateINI with current ini path
            frmValidateINI = New frmValidateRepairImportINIFile(txtPath.Text)

            'Check to see if they have selected an ini file
            If txtPath.Text = "" Then
                ' The validator was just rebuilt from the current path, so the checks below see
                ' the files as they are now, not as they were at the last text change. Each early
                ' Return here still runs Finally, which restores the cursor and enables Import. No
                ' summary appears because none exists yet, and the form stays open because the
                ' Me.Close after the Try block is skipped.
                MsgBox("No input file is specified", MsgBoxStyle.Exclamation, "File Not Specified")
                blnStopAction = True
                Return
            End If

            'Check the .ini file for format errors.
            If frmValidateINI.INIFileFormatter.ParseErrorsOccurred Then
                ' A parse error in the .ini stops the run before anything is imported. The message
                ' points the user to the Create/Repair button, which is handled by
                ' cmdCreateRepairFile_Click.
                MsgBox("A format error was found in the specified .ini file.  " & _
                       "Please correct the error manually, or click the 'Create/Repair' " & _
                       "button to fix the error before trying again.", MsgBoxStyle.Exclamation, "Format Error Found")
                blnStopAction = True
                Return
            End If

            'Finally confirm that the project files exist.
            If Not frmValidateINI.AllFilesExist Then
                ' File existence is checked again here, because the files may have changed since
                ' txtPath_TextChanged enabled the button.
                MsgBox("One or more project template files called in this .INI file do not exist.  " & _
                       "Please correct the error manually, or click the 'Create/Repair' " & _
                       "button to fix the error before trying again.", MsgBoxStyle.Exclamation, "Template Files Not Found")
                blnStopAction = True
                Return
            End If

            ' rbOverwrite selects Load/Reload; otherwise the run is an append. Both prompts make
            ' No the default button (Button2), so pressing Enter cancels.
            If rbOverwrite.Checked = True Then
                Dim result As DialogResult = MessageBox.Show("You have selected 'Load/Reload'.  All existing records selected items will be removed before " & vbNewLine & _
                                                        "new data is imported.  Do you wish to continue?", _
                                                       "Confirm Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If DialogResult.No = result Then
                    ' Declining returns before any import routine is called or any log file is
                    ' created.
                    blnStopAction = True
                    Return
                End If
            Else
                ' The append prompt states the rule applied further down: the damage function
                ' matrix is imported only when rbOverwrite is checked.
                Dim result As DialogResult = MessageBox.Show("You have selected 'Append'.  In order to maintain database integrity, no damage function matrix " & vbNewLine & _
                                                             "records will be imported.  Do you wish to continue?", _
                                                             "Confirm Append", _
                                                             MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                             MessageBoxDefaultButton.Button2)
                If DialogResult.No = result Then
                    blnStopAction = True
                    Return
                End If
            End If

            'Update GUI
            Me.Refresh()

            'Create a log file
            If Me.chkCreateImportLog.Checked = True Then
                ' The log goes into an ImportLogs folder under the current project directory. The
                ' folder is created on first use, and CreateDirectory is only reached when it is
                ' missing.
                Dim strLogFolder As String = GetCurrentProjectDirectoryPath() & "\" & "ImportLogs"
                'Create a log folder if required
                If Not IO.Directory.Exists(strLogFolder) Then
                    IO.Directory.CreateDirectory(strLogFolder)
                End If

                ' The file name is the month, day and year from Now, unpadded and joined by
                ' underscores, followed by Now.ToFileTime, a count of 100-nanosecond intervals.
                ' Two runs on the same day therefore get different names. Now is read separately
                ' for each part.
                strLogfile = strLogFolder & "\ImportProjectFromCSV_" & _
                                  Now.Month & "_" & Now.Day & "_" & _
                                  Now.Year & "_" & Now.ToFileTime & ".log"
                ' The writer stays open for the whole run and is handed to each import routine.
                ' Finally flushes and closes it.
                swImportLog = New System.IO.StreamWriter(strLogfile)
                swImportLog.WriteLine("Beach-fx Project Import")
                swImportLog.WriteLine("****************************************************************")
                swImportLog.WriteLine()
                ' The header records when the import ran, which .ini it used, and the values of
                ' strDatabaseFilePath and strProjectName at this moment.
                swImportLog.WriteLine("Date: " & Now.ToShortDateString)
                swImportLog.WriteLine("Time: " & Now.ToShortTimeString)
                swImportLog.WriteLine("Beachfx .INI File: " & txtPath.Text)
                swImportLog.WriteLine("Database: " & strDatabaseFilePath)
                swImportLog.WriteLine("Project: " & strProjectName)
                swImportLog.WriteLine()
                swImportLog.WriteLine("Individual Template Paths")
                swImportLog.WriteLine("*****************************************************************")
                ' Each template line joins the formatter's folder and file name with a backslash.
                ' Lines are written in this fixed order, which is not the order the imports run in
                ' below.
                swImportLog.WriteLine("Armor Types: " & _
                                      frmValidateINI.INIFileFormatter.ArmorTypesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ArmorTypesFile)
                swImportLog.WriteLine("Construction Types: " & _
                                      frmValidateINI.INIFileFormatter.ConstructionTypesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ConstructionTypesFile)
                swImportLog.WriteLine("Damage Element Types: " & _
                                      frmValidateINI.INIFileFormatter.DamageElementTypesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.DamageElementTypesFile)
                swImportLog.WriteLine("Foundation Types: " & _
                                      frmValidateINI.INIFileFormatter.FoundationTypesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.FoundationTypesFile)
                swImportLog.WriteLine("Emergency Nourishment Alternatives: " & _
                                      frmValidateINI.INIFileFormatter.EmergencyNourishmentAlternativesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.EmergencyNourishmentAlternativesFile)
                swImportLog.WriteLine("Planned Nourishment Alternatives: " & _
                                      frmValidateINI.INIFileFormatter.PlannedNourishmentAlternativesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.PlannedNourishmentAlternativesFile)
                swImportLog.WriteLine("Nourishment Blackout Windows: " & _
                                      frmValidateINI.INIFileFormatter.BlackoutWindowsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.BlackoutWindowsFile)
                swImportLog.WriteLine("Storm Seasons: " & _
                                      frmValidateINI.INIFileFormatter.StormSeasonsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.StormSeasonsFile)
                swImportLog.WriteLine("Output Levels: " & _
                                      frmValidateINI.INIFileFormatter.OutputLevelPath & "\" & _
                                      frmValidateINI.INIFileFormatter.OutputLevelFile)
                swImportLog.WriteLine("Configuration Settings: " & _
                                      frmValidateINI.INIFileFormatter.ConfigurationSettingsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ConfigurationSettingsFile)
                swImportLog.WriteLine("Profiles: " & _
                                      frmValidateINI.INIFileFormatter.ProfilesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ProfilesFile)
                swImportLog.WriteLine("Reaches: " & _
                                      frmValidateINI.INIFileFormatter.ReachesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ReachesFile)
                swImportLog.WriteLine("Lots: " & _
                                      frmValidateINI.INIFileFormatter.LotsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.LotsFile)
                swImportLog.WriteLine("Damage Elements: " & _
                                      frmValidateINI.INIFileFormatter.DamageElementsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.DamageElementsFile)
                swImportLog.WriteLine("Submerged Profiles: " & _
                                      frmValidateINI.INIFileFormatter.SubmergedProfilesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.SubmergedProfilesFile)
                swImportLog.WriteLine("Damage Functions: " & _
                                      frmValidateINI.INIFileFormatter.DamageFunctionsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.DamageFunctionsFile)
                ' The matrix line is written only on overwrite, matching the import step that
                ' append skips.
                If rbOverwrite.Checked = True Then
                    swImportLog.WriteLine("Damage Function Matrix: " & _
                                      frmValidateINI.INIFileFormatter.DamageFunctionMatrixPath & "\" & _
                                      frmValidateINI.INIFileFormatter.DamageFunctionMatrixFile)
                End If
                swImportLog.WriteLine("Scenarios: " & _
                                      frmValidateINI.INIFileFormatter.ScenariosPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ScenariosFile)
                swImportLog.WriteLine("Storms: " & _
                                      frmValidateINI.INIFileFormatter.StormsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.StormsFile)
                swImportLog.WriteLine("Specific Storms: " & _
                                      frmValidateINI.INIFileFormatter.SpecificStormsPath & "\" & _
                                      frmValidateINI.INIFileFormatter.SpecificStormsFile)
                swImportLog.WriteLine("Reach PNA: " & _
                                      frmValidateINI.INIFileFormatter.ReachPlannedNourishmentAlternativesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ReachPlannedNourishmentAlternativesFile)
                swImportLog.WriteLine("Reach ENA: " & _
                                      frmValidateINI.INIFileFormatter.ReachEmergencyNourishmentAlternativesPath & "\" & _
                                      frmValidateINI.INIFileFormatter.ReachEmergencyNourishmentAlternativesFile)
                swImportLog.WriteLine("Reach Planform Rate: " & _
                                      frmValidateINI.INIFileFormatter.ReachPlanformRatePath & "\" & _
                                      frmValidateINI.INIFileFormatter.ReachPlanformRateFile)
            End If

            'Create a collector for return data
            sbImportSummary = New StringBuilder
            ' Each step below follows the same reporting rule. It appends a blank line, then its
            ' count unless the count is INVALID_MINUS_ONE, then an error line if blnStopAction is
            ' set.
            sbImportSummary.Append("Import Summary:" & vbNewLine)

            'Initialize return value
            intNewRecords = 0
            intTotalNewRecords = 0

            '***********************************************
            'Armor Types
            '***********************************************
            intNewRecords = ImportArmorTypesFromCSV(frmValidateINI.txtArmorTypes.Text, _
                                                    Me.rbOverwrite.Checked, _
                                                    Me.chkCreateImportLog.Checked, _
                                                    swImportLog, _
                                                    blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            ' When blnStopAction is set, the step is marked as failed. If the count is also
            ' INVALID_MINUS_ONE, the run returns at once and Finally shows the partial summary. A
            ' real count lets the chain go on. For example, 12 armor types returned with the flag
            ' set give "12 Armor Type(s) Imported" plus the error line, and the next step still
            ' runs.
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Armor Type(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING ARMOR TYPE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' The progress bar advances by a changing Step. Starting from 0, it moves in steps of
            ' 3 to 15 after the first five imports and in steps of 5 to 45 after Profiles. It then
            ' moves in steps of 10 to 75 after Damage Elements, 1 each for the three reach-level
            ' files, 2 for Submerged Profiles, and 5 from Damage Functions on.
            pbImportProgress.Step = 3
            pbImportProgress.PerformStep()

            '***********************************************
            'Damage Element Types
            '***********************************************
            intNewRecords = ImportDamageElementTypesFromCSV(frmValidateINI.txtDamageElementTypes.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Damage Element Type(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING DAMAGE ELEMENT TYPE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' Step is still 3 from the armor step, so the bar moves from 3 to 6.
            pbImportProgress.PerformStep()

            '***********************************************
            'Construction Types
            '***********************************************
            intNewRecords = ImportConstructionTypesFromCSV(frmValidateINI.txtConstructionTypes.Text, _
                                                    Me.rbOverwrite.Checked, _
                                                    Me.chkCreateImportLog.Checked, _
                                                    swImportLog, _
                                                    blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Construction Type(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING CONSTRUCTION TYPE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()



            '***********************************************
            'Foundation Types
            '***********************************************
            intNewRecords = ImportFoundationTypesFromCSV(frmValidateINI.txtFoundationTypes.Text, _
                                                    Me.rbOverwrite.Checked, _
                                                    Me.chkCreateImportLog.Checked, _
                                                    swImportLog, _
                                                    blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Foundation Type(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING FOUNDATION TYPE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' After the four type tables and before the alternatives, the bar stands at 12.
            pbImportProgress.PerformStep()

            '***********************************************
            'Emergency Nourishment Alternatives
            '***********************************************
            intNewRecords = ImportEmergencyNourishmentAlternativesFromCSV(frmValidateINI.txtEmergencyNourishmentAlts.Text, _
                                                           Me.rbOverwrite.Checked, _
                                                           Me.chkCreateImportLog.Checked, _
                                                           swImportLog, _
                                                           blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Emergency Nourishment Alternative(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING EMERGENCY NOURISHMENT ALTERNATIVE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Planned Nourishment Alternatives
            '***********************************************
            intNewRecords = ImportPlannedNourishmentAlternativesFromCSV(frmValidateINI.txtPlannedNourishmentAlts.Text, _
                                                           Me.rbOverwrite.Checked, _
                                                           Me.chkCreateImportLog.Checked, _
                                                           swImportLog, _
                                                           blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Planned Nourishment Alternative(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING PLANNED NOURISHMENT ALTERNATIVE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' Step changes to 5 here, so this step moves the bar from 15 to 20.
            pbImportProgress.Step = 5
            pbImportProgress.PerformStep()

            '***********************************************
            'Nourishment Blackout Windows
            '***********************************************
            intNewRecords = ImportNourishmentBlackoutWindowsFromCSV(frmValidateINI.txtBlackoutWindows.Text, _
                                                        Me.rbOverwrite.Checked, _
                                                        Me.chkCreateImportLog.Checked, _
                                                        swImportLog, _
                                                        blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Nourishment Blackout Window(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING NOURISHMENT BLACKOUT WINDOW IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Storm Seasons
            '***********************************************
            intNewRecords = ImportStormSeasonsFromCSV(frmValidateINI.txtStormSeasons.Text, _
                                                      Me.rbOverwrite.Checked, _
                                                      Me.chkCreateImportLog.Checked, _
                                                      swImportLog, _
                                                      blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                ' Storm seasons are imported here, well before the storm and specific storm files
                ' at the end of the chain.
                sbImportSummary.Append(CStr(intNewRecords) & " Storm Season(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING STORM SEASON IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Output Levels
            '***********************************************
            intNewRecords = ImportOutputLevelsFromCSV(frmValidateINI.txtOutputLevels.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            ' Output levels and configuration settings are reported as updates rather than
            ' imports. A failure in either one never ends the run: there is no early Return, so
            ' later steps still run and only blnErrorOccured records the failure.
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Output Level(s) Updated" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING OUTPUT LEVEL UPDATE" & vbNewLine)
                blnErrorOccured = True
            End If

            ' The guard keeps INVALID_MINUS_ONE out of the total. Without it, a failed update
            ' would lower the total by one, for example from 40 to 39.
            If intNewRecords <> INVALID_MINUS_ONE Then intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Configuration Settings
            '***********************************************
            intNewRecords = ImportConfigurationSettingsFromCSV(frmValidateINI.txtConfigurationSettings.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Configuration Setting(s) Updated" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING CONFIGURATION SETTING UPDATE" & vbNewLine)
                blnErrorOccured = True
            End If

            ' Same guard and same continue-on-failure rule as for output levels.
            If intNewRecords <> INVALID_MINUS_ONE Then intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Profiles
            '***********************************************
            intNewRecords = ImportProfilesFromCSV(frmValidateINI.txtProfiles.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Profile(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING PROFILE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            ' From Profiles on, the early-return rule applies again for the rest of the chain.
            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Reaches
            '***********************************************
            intNewRecords = ImportReachesFromCSV(frmValidateINI.txtReaches.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Reach(es) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING REACH IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' Step 10 for Reaches, Lots and Damage Elements moves the bar from 45 to 75.
            pbImportProgress.Step = 10
            pbImportProgress.PerformStep()

            '***********************************************
            'Lots
            '***********************************************
            intNewRecords = ImportLotsFromCSV(frmValidateINI.txtLots.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Lot(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING LOT IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Damage Elements
            '***********************************************
            intNewRecords = ImportDamageElementsFromCSV(frmValidateINI.txtDamageElements.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Damage Element(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING DAMAGE ELEMENT IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'PNA
            '***********************************************
            intNewRecords = ImportReachPlannedNourishmentAlternativesFromCSV(frmValidateINI.txtPNA.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            ' PNA, ENA and RPR share the same generic error text. Only a line's position in the
            ' summary, after the matching count line when a count was returned, tells which of the
            ' three failed.
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Reach Planned Nourishment Alternative Records Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' Step 1 for the three reach-level files moves the bar from 75 to 78.
            pbImportProgress.Step = 1
            pbImportProgress.PerformStep()

            '***********************************************
            'ENA
            '***********************************************
            intNewRecords = ImportReachEmergencyNourishmentAlternativesFromCSV(frmValidateINI.txtENA.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Reach Emergency Nourishment Alternative Records Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'RPR
            '***********************************************
            intNewRecords = ImportReachPlanformRatesFromCSV(frmValidateINI.txtRPR.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Reach Planform Rate Records Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Submerged Profiles
            '***********************************************
            intNewRecords = ImportSubmergedProfilesFromCSV(frmValidateINI.txtSubmergedProfiles.Text, _
                                                 Me.rbOverwrite.Checked, _
                                                 Me.chkCreateImportLog.Checked, _
                                                 swImportLog, _
                                                 blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                ' The submerged profile count is reported as datapoints, not profiles.
                sbImportSummary.Append(CStr(intNewRecords) & " Datapoint(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING SUBMERGED PROFILE IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' Step 2 moves the bar from 78 to 80.
            pbImportProgress.Step = 2
            pbImportProgress.PerformStep()

            '***********************************************
            'Damage Functions
            '***********************************************
            intNewRecords = ImportDamageFunctionsFromCSV(frmValidateINI.txtDamageFunctions.Text, _
                                                         Me.rbOverwrite.Checked, _
                                                         Me.chkCreateImportLog.Checked, _
                                                         swImportLog, _
                                                         blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Damage Function(s)" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING DAMAGE FUNCTION IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            ' Step stays 5 for every remaining step, so the bar reads 85 after Damage Functions.
            pbImportProgress.Step = 5
            pbImportProgress.PerformStep()

            '***********************************************
            'Damage Function Matrix
            '***********************************************
            If Me.rbOverwrite.Checked Then
                ' This step runs only on overwrite, as the append prompt said it would. It is
                ' still passed rbOverwrite.Checked, which is always True inside this branch.
                intNewRecords = ImportDamageFunctionMatrixFromCSV(frmValidateINI.txtDamageFunctionMatrix.Text, _
                                                             Me.rbOverwrite.Checked, _
                                                             Me.chkCreateImportLog.Checked, _
                                                             swImportLog, _
                                                             blnStopAction)

                'Report to user
                sbImportSummary.Append(vbNewLine)
                If intNewRecords <> INVALID_MINUS_ONE Then
                    sbImportSummary.Append(CStr(intNewRecords) & " Damage Function Matrix Row(s)" & vbNewLine)
                End If
                If blnStopAction Then
                    sbImportSummary.Append("ERROR OCCURRED DURING DAMAGE FUNCTION MATRIX IMPORT" & vbNewLine)
                    blnErrorOccured = True
                    If intNewRecords = INVALID_MINUS_ONE Then
                        Return
                    End If
                End If

                intTotalNewRecords = intTotalNewRecords + intNewRecords

                ' The matrix step's progress step is also taken only on overwrite.
                pbImportProgress.PerformStep()

            End If
            '***********************************************
            'Scenarios
            '***********************************************
            intNewRecords = ImportScenariosFromCSV(frmValidateINI.txtScenarios.Text, _
                                                         Me.rbOverwrite.Checked, _
                                                         Me.chkCreateImportLog.Checked, _
                                                         swImportLog, _
                                                         blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Scenario(s)" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING SCENARIO IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            'Only if overwrite
            If Me.rbOverwrite.Checked Then
                ' The scenarios step advances the bar only on overwrite too. Together with the
                ' skipped matrix step, an append run ends 10 points lower on the bar than an
                ' overwrite run.
                pbImportProgress.PerformStep()
            End If
            '***********************************************
            'Storms
            '***********************************************
            intNewRecords = ImportStormsFromCSV(frmValidateINI.txtStorms.Text, _
                                                         Me.rbOverwrite.Checked, _
                                                         Me.chkCreateImportLog.Checked, _
                                                         swImportLog, _
                                                         blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                ' Storms run after Scenarios and before Specific Storms; all three use the same
                ' early-return rule as the earlier steps.
                sbImportSummary.Append(CStr(intNewRecords) & " Storm(s) Imported" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING STORM IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            '***********************************************
            'Specific Storms
            '***********************************************
            intNewRecords = ImportSpecificStormsFromCSV(frmValidateINI.txtSpecificStorms.Text, _
                                                         Me.rbOverwrite.Checked, _
                                                         Me.chkCreateImportLog.Checked, _
                                                         swImportLog, _
                                                         blnStopAction)

            'Report to user
            sbImportSummary.Append(vbNewLine)
            If intNewRecords <> INVALID_MINUS_ONE Then
                sbImportSummary.Append(CStr(intNewRecords) & " Specific Storm(s)" & vbNewLine)
            End If
            If blnStopAction Then
                sbImportSummary.Append("ERROR OCCURRED DURING SPECIFIC STORMS IMPORT" & vbNewLine)
                blnErrorOccured = True
                If intNewRecords = INVALID_MINUS_ONE Then
                    Return
                End If
            End If

            intTotalNewRecords = intTotalNewRecords + intNewRecords

            pbImportProgress.PerformStep()

            ' The total line follows the last step's lines with no blank line before it, and adds
            ' up every return included above.
            sbImportSummary.Append(CStr(intTotalNewRecords) & " Total record(s) inserted." & vbNewLine)

            'Refresh explorer form
            If Not clsFormInstances.Explorer Is Nothing Then
                ' When the explorer form is open, its grid and graph are refreshed here, before
                ' Finally rebuilds its navigation tree.
                clsFormInstances.Explorer.RefreshGridAndGraph(True, True)
            End If


        Catch ex As Exception
            ' An exception in any step ends the chain. Setting blnErrorOccured makes Finally show
            ' the summary gathered so far under the error title, show the log text when logging,
            ' and keep the form open.
            Call WriteUnhandledError("cmdImport_Click", Me.Name, ex, "")
            blnErrorOccured = True
        Finally
            'Restore interface and flush the error log
            pbImportProgress.Value = 100
            'Create a message to show the user
            If blnErrorOccured = True And Not sbImportSummary Is Nothing Then
                ' Summary windows are modeless, opened with Show, so Finally carries on without
                ' waiting for them. When sbImportSummary is Nothing, because the run stopped at a
                ' pre-check or an exception came first, no summary window is shown.
                Dim frmMessageBox As New frmCustormMsgBox("Import Completed With Errors", "Summary:", sbImportSummary.ToString)
                frmMessageBox.Show()
            ElseIf Not sbImportSummary Is Nothing Then
                Dim frmMessageBox As New frmCustormMsgBox("Import Successful", "Summary:", sbImportSummary.ToString)
                frmMessageBox.Show()
            End If

            ' The writer is flushed and closed before the file is opened again for reading, so the
            ' reader sees every line written during the run.
            If Me.chkCreateImportLog.Checked = True And Not swImportLog Is Nothing Then
                swImportLog.Flush()
                swImportLog.Close()
                'Check for error logging
                If blnErrorOccured = True Then
                    ' The log is read back only after an error, and shown only if it holds any
                    ' text. A successful run leaves the log on disk without displaying it.
                    Dim frLogReader As System.IO.StreamReader = New System.IO.StreamReader(strLogfile)
                    Dim strLogText As String = frLogReader.ReadToEnd()
                    If strLogText.Length > 0 Then
                        Dim frmView As New frmCustormMsgBox("Import Log", "Import Error Detail:", strLogText)
                        frmView.Show()
                    End If
                    frLogReader.Close()
                End If
            End If

            ' The bar is set to 100 at the top of Finally and back to 0 here, so it reads full
            ' only while the summary windows are being created.
            Me.Cursor = Cursors.Default
            pbImportProgress.Value = 0
            ' The tree is rebuilt only when the total is above zero, so a run that added nothing
            ' skips the reload.
            If intTotalNewRecords > 0 Then
                RebuildNavigationTree()
            End If
            cmdImport.Enabled = True

        End Try

        ' Reached only when the Try block did not return early. Early returns from the pre-checks
        ' or from a failed step leave the handler once Finally completes.
        pbImportProgress.Value = 0

        ' After any error the form stays open with its path, so the user can correct the .ini and
        ' import again. Only an error-free run closes the form.
        If blnErrorOccured Then
            Exit Sub
        End If

        Me.Close()

    End Sub

    '******************************************************************************
    'Handles click on cmdClose button
    '******************************************************************************
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            ' Closing is wrapped so any exception raised while the form closes is logged instead
            ' of propagated.
            Me.Close()
        Catch ex As Exception
            Call WriteUnhandledError("cmdClose_Click", Me.Name, ex, "")
            Return
        End Try
    End Sub


    '******************************************************************************
    'Occurs on click of cmdCreateRepairFile
    '******************************************************************************
    Private Sub cmdCreateRepairFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateRepairFile.Click
        ' Without a path, the validator is built with no file. Either way this dialog is its
        ' owner, which takes the path of the file it writes.
        If txtPath.Text = "" Then
            frmValidateINI = New frmValidateRepairImportINIFile()
        Else
            frmValidateINI = New frmValidateRepairImportINIFile(txtPath.Text)
        End If
        ' Setting the owner comes before the ShowValidateForm check, so it is in place whether or
        ' not the window is shown.
        frmValidateINI.Owner = Me

        ' ShowValidateForm decides whether the validator window is shown at all. When shown, it is
        ' modeless, and if it displayed warning flags its write button is disabled right after it
        ' appears.
        If frmValidateINI.ShowValidateForm Then
            frmValidateINI.Show()
            If frmValidateINI.WarningFlagsDisplayed Then
                frmValidateINI.DisableWriteButton()
            End If
        End If

    End Sub
#End Region

#Region "Form Methods"
    '******************************************************************************
    'Procedure to refresh the navigation tree after an import
    '******************************************************************************
    Private Sub RebuildNavigationTree()

        ' Called from cmdImport_Click's Finally only when records were added. If the explorer form
        ' is not open there is nothing to refresh.
        Try

            'refresh the navigation tree.
            If Not clsFormInstances.Explorer Is Nothing Then
                With clsFormInstances.Explorer
                    ' LoadShorelineObjects reloads the explorer's navigation tree.
                    LoadShorelineObjects(.tvNavigationTree, False)
                End With

                'Reset the map, profile view, and plan view panes.
                If clsFormInstances.Explorer.tvNavigationTree.ActiveNode.Key = "Study" Then
                    clsFormInstances.Explorer.pgProfileView.Visible = False
                    clsFormInstances.Explorer.pgPlanView.Visible = False
                End If

            End If
        Catch ex As Exception
            ' Failures are logged and swallowed, so the caller's Finally block goes on to
            ' re-enable Import.
            Call WriteUnhandledError("RebuildNavigationTree", Me.Name, ex, "")
        End Try

    End Sub

#End Region

#Region "Form Help"

    Private Sub frmImportProjectFromCSV_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Passes this form and the topic key "50" to OpenHelpFile when the title-bar help button
        ' is clicked.
        OpenHelpFile(Me, "50")
    End Sub

#End Region

End Class
