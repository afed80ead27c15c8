' Lets the user choose a CSV template for each project input, then turns the chosen paths into an
' INI file and hands that file back to the import form. Every browse handler reuses the single
' OpenFileDialog1 and stores the picked path, with forward slashes turned into backslashes, in its
' text box; those text boxes are the only state the handlers share. cmdWriteFile_Click later reads
' each box, splits it at the last backslash into a directory and a file name, assigns both to
' INIFileFormatter and then calls WriteFile. After a successful write it copies the INI path into
' the owning frmImportProjectFromCSV and enables that form's Import button, so each box must hold
' a full path containing a backslash before Write is pressed.
#Region "   ... Option Statements ..."
Option Explicit On
Option Strict On
#End Region

Partial Public Class frmValidateRepairImportINIFile
    Inherits System.Windows.Forms.Form

#Region "   ... Private Subs ..."

    ''' <summary>
    ''' Fills txtPlannedNourishmentAlts. Every browse handler in this region follows the same steps:
    ''' configure the shared dialog, show it modally over this form, store the normalised path or
    ''' clear the box on cancel, and log any exception instead of letting it escape the event.
    ''' </summary>
    Private Sub cmdLocatePlannedNourishmentAlts_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocatePlannedNourishmentAlts.Click

        Try
            ' Title, Filter and FilterIndex are set again on every click because the same dialog
            ' object serves all the browse buttons, and otherwise it would keep the settings left
            ' by the last button used.
            With OpenFileDialog1
                .Title = "Choose Planned Nourishment Alternatives Template"
                ' The filter holds a single description|pattern pair, so only .csv files are
                ' listed; FilterIndex is 1-based, so 1 selects that pair.
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                ' Any result other than Cancel is treated as a confirmed choice, so FileName holds
                ' the file the user picked.
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    ' Forward slashes are rewritten because cmdWriteFile_Click splits on the last
                    ' backslash; for example "C:/Data/Alts.csv" becomes "C:\Data\Alts.csv" and
                    ' then splits into "C:\Data" and "Alts.csv".
                    txtPlannedNourishmentAlts.Text = .FileName.Replace("/"c, "\"c)
                Else
                    ' Cancelling empties the box rather than keeping the previous path. An empty
                    ' box has no backslash, so a later write stops at this entry.
                    txtPlannedNourishmentAlts.Text = ""
                End If
            End With
        Catch ex As Exception
            ' The error is logged with the handler and form names and is not rethrown, so the box
            ' keeps whatever text it had before the failure.
            WriteUnhandledError("cmdLocatePlannedNourishmentAlts_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtStormSeasons, which the write step splits into StormSeasonsPath and
    ''' StormSeasonsFile.
    ''' </summary>
    Private Sub cmdLocateStormSeasons_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateStormSeasons.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Storm Seasons Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtStormSeasons.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtStormSeasons.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateStormSeasons_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtOutputLevels, which the write step splits into OutputLevelPath and OutputLevelFile.
    ''' </summary>
    Private Sub cmdLocateOutputLevels_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateOutputLevels.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Output Levels Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtOutputLevels.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtOutputLevels.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateOutputLevels_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtConfigurationSettings, which the write step splits into ConfigurationSettingsPath
    ''' and ConfigurationSettingsFile.
    ''' </summary>
    Private Sub cmdLocateConfigurationSettings_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateConfigurationSettings.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Reaches Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtConfigurationSettings.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtConfigurationSettings.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateConfigurationSettings_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtPNA, which supplies ReachPlannedNourishmentAlternativesPath/File. This is separate
    ''' from txtPlannedNourishmentAlts, which supplies the project-level
    ''' PlannedNourishmentAlternatives entries.
    ''' </summary>
    Private Sub cmdLocatePNATemplate_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocatePNATemplate.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Reach Planned Nourishment Alternative Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtPNA.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtPNA.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocatePNATemplate_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtENA, which supplies ReachEmergencyNourishmentAlternativesPath/File rather than the
    ''' project-level EmergencyNourishmentAlternatives entries.
    ''' </summary>
    Private Sub cmdLocateENATemplate_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateENATemplate.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Reach Emergency Nourishment Alternative Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtENA.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtENA.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateENATemplate_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtRPR, which the write step splits into ReachPlanformRatePath and
    ''' ReachPlanformRateFile.
    ''' </summary>
    Private Sub cmdLocateRPRTemplate_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateRPRTemplate.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Reach Planform Rate Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtRPR.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtRPR.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateRPRTemplate_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtProfiles, which the write step splits into ProfilesPath and ProfilesFile.
    ''' </summary>
    Private Sub cmdLocateProfiles_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateProfiles.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Profiles Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtProfiles.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtProfiles.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateProfiles_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtReaches, which the write step splits into ReachesPath and ReachesFile.
    ''' </summary>
    Private Sub cmdLocateReaches_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateReaches.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Reaches Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtReaches.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtReaches.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateReaches_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtLots, which the write step splits into LotsPath and LotsFile.
    ''' </summary>
    Private Sub cmdLocateLots_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateLots.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Lots Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtLots.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtLots.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateLots_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtDamageElements, which the write step splits into DamageElementsPath and
    ''' DamageElementsFile.
    ''' </summary>
    Private Sub cmdLocateDamageElements_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateDamageElements.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Damage Elements Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtDamageElements.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtDamageElements.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateDamageElements_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtStorms, which the write step splits into StormsPath and StormsFile.
    ''' </summary>
    Private Sub cmdLocateStorms_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateStorms.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Storms Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtStorms.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtStorms.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateStorms_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtSpecificStorms, which the write step splits into SpecificStormsPath and
    ''' SpecificStormsFile.
    ''' </summary>
    Private Sub cmdLocateSpecificStorms_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateSpecificStorms.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Specific Storms Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtSpecificStorms.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtSpecificStorms.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateSpecificStorms_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtDamageFunctions, which the write step splits into DamageFunctionsPath and
    ''' DamageFunctionsFile.
    ''' </summary>
    Private Sub cmdLocateDamageFunctions_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateDamageFunctions.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Damage Function Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtDamageFunctions.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtDamageFunctions.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateDamageFunctions_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtDamageFunctionMatrix, which the write step splits into DamageFunctionMatrixPath and
    ''' DamageFunctionMatrixFile.
    ''' </summary>
    Private Sub cmdLocateDamageFunctionMatrix_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateDamageFunctionMatrix.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Damage Function Matrix Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtDamageFunctionMatrix.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtDamageFunctionMatrix.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateDamageFunctionMatrix_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtScenarios, which the write step splits into ScenariosPath and ScenariosFile.
    ''' </summary>
    Private Sub cmdLocateScenarios_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateScenarios.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Scenarios Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtScenarios.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtScenarios.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateScenarios_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtSubmergedProfiles, which the write step splits into SubmergedProfilesPath and
    ''' SubmergedProfilesFile.
    ''' </summary>
    Private Sub cmdLocateSubmergedProfiles_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateSubmergedProfiles.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Submerged Profiles Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtSubmergedProfiles.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtSubmergedProfiles.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateSubmergedProfiles_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtBlackoutWindows, which the write step splits into BlackoutWindowsPath and
    ''' BlackoutWindowsFile.
    ''' </summary>
    Private Sub cmdLocateBlackoutWindows_Click(sender As System.Object, e As System.EventArgs) Handles cmdLocateBlackoutWindows.Click

        Try
            With OpenFileDialog1
                .Title = "Choose Nourishment Blackout Windows Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    txtBlackoutWindows.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtBlackoutWindows.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateBlackoutWindows_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies every template path from the form into INIFileFormatter, writes the INI file and
    ''' updates the owning import form. The steps run in a fixed order inside one Try, so the first
    ''' failure skips all later assignments, the write itself and the owner update.
    ''' </summary>
    Private Sub cmdWriteFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdWriteFile.Click

        ' Holds the position of the last backslash in whichever text box is being split; it is
        ' reassigned before each use.
        Dim lngIndexOfToken As Integer = 0

        Try

            ' The INI file's own directory and name are taken from txtINIFilePath only when the
            ' form was opened to create a new file. In any other mode the formatter keeps the
            ' DirectoryPath and FileName it already holds.
            If Me.CurrentFormType = FormType.CreateNew Then   'ImportProjects
                'Directory path and Project ini file name:
                lngIndexOfToken = txtINIFilePath.Text.LastIndexOf("\")
                ' For example, "C:\Data\Proj.ini" has its last backslash at index 7, so
                ' DirectoryPath becomes "C:\Data" without a trailing backslash and FileName
                ' becomes "Proj.ini".
                Me.INIFileFormatter.DirectoryPath = txtINIFilePath.Text.Substring(0, lngIndexOfToken)
                Me.INIFileFormatter.FileName = txtINIFilePath.Text.Substring(lngIndexOfToken + 1)
            End If

            'Project Setup Files (previously Core files):       
            'Armor Types file and path:
            lngIndexOfToken = txtArmorTypes.Text.LastIndexOf("\")
            ' Every split below relies on the text containing at least one backslash. Otherwise
            ' LastIndexOf returns -1, Substring(0, -1) throws ArgumentOutOfRangeException, and the
            ' Catch logs it before any later entry is set or the file is written.
            Me.INIFileFormatter.ArmorTypesPath = txtArmorTypes.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ArmorTypesFile = txtArmorTypes.Text.Substring(lngIndexOfToken + 1)

            'Construction Types file and path:
            lngIndexOfToken = txtConstructionTypes.Text.LastIndexOf("\")
            Me.INIFileFormatter.ConstructionTypesPath = txtConstructionTypes.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ConstructionTypesFile = txtConstructionTypes.Text.Substring(lngIndexOfToken + 1)

            'Damage Element Types file and path:
            lngIndexOfToken = txtDamageElementTypes.Text.LastIndexOf("\")
            Me.INIFileFormatter.DamageElementTypesPath = txtDamageElementTypes.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.DamageElementTypesFile = txtDamageElementTypes.Text.Substring(lngIndexOfToken + 1)

            'Foundation Types file and path:
            lngIndexOfToken = txtFoundationTypes.Text.LastIndexOf("\")
            Me.INIFileFormatter.FoundationTypesPath = txtFoundationTypes.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.FoundationTypesFile = txtFoundationTypes.Text.Substring(lngIndexOfToken + 1)

            'Emergency Nourishment Alternatives file and path:
            lngIndexOfToken = txtEmergencyNourishmentAlts.Text.LastIndexOf("\")
            ' Reads txtEmergencyNourishmentAlts, the project-level emergency alternatives box; the
            ' reach-level file comes from txtENA further down.
            Me.INIFileFormatter.EmergencyNourishmentAlternativesPath = txtEmergencyNourishmentAlts.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.EmergencyNourishmentAlternativesFile = txtEmergencyNourishmentAlts.Text.Substring(lngIndexOfToken + 1)

            'Planned Nourishment Alternatives file and path:
            lngIndexOfToken = txtPlannedNourishmentAlts.Text.LastIndexOf("\")
            Me.INIFileFormatter.PlannedNourishmentAlternativesPath = txtPlannedNourishmentAlts.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.PlannedNourishmentAlternativesFile = txtPlannedNourishmentAlts.Text.Substring(lngIndexOfToken + 1)

            'Blackout Windows file and path:
            lngIndexOfToken = txtBlackoutWindows.Text.LastIndexOf("\")
            Me.INIFileFormatter.BlackoutWindowsPath = txtBlackoutWindows.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.BlackoutWindowsFile = txtBlackoutWindows.Text.Substring(lngIndexOfToken + 1)

            'Storm Seasons file and path:
            lngIndexOfToken = txtStormSeasons.Text.LastIndexOf("\")
            Me.INIFileFormatter.StormSeasonsPath = txtStormSeasons.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.StormSeasonsFile = txtStormSeasons.Text.Substring(lngIndexOfToken + 1)

            'Output Levels file and path:
            lngIndexOfToken = txtOutputLevels.Text.LastIndexOf("\")
            Me.INIFileFormatter.OutputLevelPath = txtOutputLevels.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.OutputLevelFile = txtOutputLevels.Text.Substring(lngIndexOfToken + 1)

            'Project Configuration Settings file and path:
            lngIndexOfToken = txtConfigurationSettings.Text.LastIndexOf("\")
            Me.INIFileFormatter.ConfigurationSettingsPath = txtConfigurationSettings.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ConfigurationSettingsFile = txtConfigurationSettings.Text.Substring(lngIndexOfToken + 1)

            'Individual Damage File (previously Scenario files): 
            'Damage Functions file and path:
            lngIndexOfToken = txtDamageFunctions.Text.LastIndexOf("\")
            ' The damage-related entries from here on use the same split as the setup files above,
            ' and the same missing-backslash rule applies to each of them.
            Me.INIFileFormatter.DamageFunctionsPath = txtDamageFunctions.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.DamageFunctionsFile = txtDamageFunctions.Text.Substring(lngIndexOfToken + 1)

            'Damage Function Matrix file and path:
            lngIndexOfToken = txtDamageFunctionMatrix.Text.LastIndexOf("\")
            Me.INIFileFormatter.DamageFunctionMatrixPath = txtDamageFunctionMatrix.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.DamageFunctionMatrixFile = txtDamageFunctionMatrix.Text.Substring(lngIndexOfToken + 1)

            'Submerged Profiles file and path:
            lngIndexOfToken = txtSubmergedProfiles.Text.LastIndexOf("\")
            Me.INIFileFormatter.SubmergedProfilesPath = txtSubmergedProfiles.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.SubmergedProfilesFile = txtSubmergedProfiles.Text.Substring(lngIndexOfToken + 1)

            'Profiles file and path:
            lngIndexOfToken = txtProfiles.Text.LastIndexOf("\")
            Me.INIFileFormatter.ProfilesPath = txtProfiles.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ProfilesFile = txtProfiles.Text.Substring(lngIndexOfToken + 1)

            'Reaches file and path:
            lngIndexOfToken = txtReaches.Text.LastIndexOf("\")
            Me.INIFileFormatter.ReachesPath = txtReaches.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ReachesFile = txtReaches.Text.Substring(lngIndexOfToken + 1)

            'Lots file and path:
            lngIndexOfToken = txtLots.Text.LastIndexOf("\")
            Me.INIFileFormatter.LotsPath = txtLots.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.LotsFile = txtLots.Text.Substring(lngIndexOfToken + 1)

            'Damage Elements file and path:
            lngIndexOfToken = txtDamageElements.Text.LastIndexOf("\")
            Me.INIFileFormatter.DamageElementsPath = txtDamageElements.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.DamageElementsFile = txtDamageElements.Text.Substring(lngIndexOfToken + 1)

            'Scenarios file and path:
            lngIndexOfToken = txtScenarios.Text.LastIndexOf("\")
            Me.INIFileFormatter.ScenariosPath = txtScenarios.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ScenariosFile = txtScenarios.Text.Substring(lngIndexOfToken + 1)

            'Storms file and path:
            lngIndexOfToken = txtStorms.Text.LastIndexOf("\")
            Me.INIFileFormatter.StormsPath = txtStorms.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.StormsFile = txtStorms.Text.Substring(lngIndexOfToken + 1)

            'Specific Storms file and path:
            lngIndexOfToken = txtSpecificStorms.Text.LastIndexOf("\")
            Me.INIFileFormatter.SpecificStormsPath = txtSpecificStorms.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.SpecificStormsFile = txtSpecificStorms.Text.Substring(lngIndexOfToken + 1)

            'Reach Planned Nourishment Alternatives file and path:
            lngIndexOfToken = txtPNA.Text.LastIndexOf("\")
            Me.INIFileFormatter.ReachPlannedNourishmentAlternativesPath = txtPNA.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ReachPlannedNourishmentAlternativesFile = txtPNA.Text.Substring(lngIndexOfToken + 1)

            'Reach Emergency Nourishment Alternatives file and path:
            lngIndexOfToken = txtENA.Text.LastIndexOf("\")
            Me.INIFileFormatter.ReachEmergencyNourishmentAlternativesPath = txtENA.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ReachEmergencyNourishmentAlternativesFile = txtENA.Text.Substring(lngIndexOfToken + 1)

            'Reach Planform Rate file and path:
            lngIndexOfToken = txtRPR.Text.LastIndexOf("\")
            Me.INIFileFormatter.ReachPlanformRatePath = txtRPR.Text.Substring(0, lngIndexOfToken)
            Me.INIFileFormatter.ReachPlanformRateFile = txtRPR.Text.Substring(lngIndexOfToken + 1)

            ' Runs only after every Path/File property has been assigned, so the formatter writes
            ' a complete set of entries from the current text boxes.
            Call Me.INIFileFormatter.WriteFile()

            ' The success message comes before the owner is updated. If the steps below fail, the
            ' file already exists even though the import form was not updated.
            MsgBox("File written successfully.", MsgBoxStyle.Information)
            ' Requires the form to have been shown with a frmImportProjectFromCSV as its Owner.
            ' Any other owner, or none, makes the cast fail; the Catch then logs it and cmdImport
            ' stays in its previous state.
            CType(Me.Owner, frmImportProjectFromCSV).txtPath.Text = Me.txtINIFilePath.Text
            ' Enables importing only after a successful write, so the import form cannot start
            ' until an INI path has been handed back to it.
            CType(Me.Owner, frmImportProjectFromCSV).cmdImport.Enabled = True

        Catch ex As Exception
            ' The log entry uses the label "cmdWriteFile", so search for that name when tracing
            ' failures from this handler.
            WriteUnhandledError("cmdWriteFile", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Closes the form without writing, leaving the owner's path box and Import button unchanged.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click

        Try
            Me.Close()
        Catch ex As Exception
            WriteUnhandledError("cmdCancel_Click", Me.Name, ex, "")
        End Try

    End Sub

#End Region

#Region "   ... Public Subs ..."

    ''' <summary>
    ''' Lets calling code prevent writing from this form by disabling the Write button.
    ''' </summary>
    Public Sub DisableWriteButton()

        Me.cmdWriteFile.Enabled = False

    End Sub

#End Region

#Region "   ... Public Functions ..."

    ''' <summary>
    ''' Returns True when a visible Label whose text is exactly "*" sits directly on the form or
    ''' directly inside a GroupBox on the form. Labels nested one level deeper, or inside other
    ''' container types, are not examined.
    ''' </summary>
    Public Function WarningFlagsDisplayed() As Boolean

        ' Starts at False, so a form with no flag labels, or an error before any flag is found,
        ' reports no warnings.
        Dim blnWarningFlagPresent As Boolean = False

        Try

            ' The loop does not stop at the first match; once a flag is found the result stays
            ' True for the rest of the scan.
            For Each c As Windows.Forms.Control In Me.Controls
                If TypeOf (c) Is Label Then
                    ' Both conditions are evaluated because And does not short-circuit. Visible
                    ' reads False while the label or any of its parents is hidden, including
                    ' before the form itself is shown, so hidden flags are ignored.
                    If CType(c, Label).Text = "*" And CType(c, Label).Visible = True Then
                        blnWarningFlagPresent = True
                    End If
                ElseIf TypeOf (c) Is GroupBox Then
                    ' Only the direct children of each GroupBox are checked.
                    For Each c2 As Windows.Forms.Control In c.Controls
                        If TypeOf (c2) Is Label Then
                            If CType(c2, Label).Text = "*" And CType(c2, Label).Visible = True Then
                                blnWarningFlagPresent = True
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            WriteUnhandledError("WarningFlagsDisplayed", Me.Name, ex, "")
        Finally
            ' Setting the return value in Finally means the function returns the result found so
            ' far even after a logged exception, rather than propagating the error to the caller.
            WarningFlagsDisplayed = blnWarningFlagPresent
        End Try

    End Function

#End Region

End Class
