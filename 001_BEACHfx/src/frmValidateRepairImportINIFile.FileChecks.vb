' Checks whether each data file named in the loaded .ini settings exists on disk, and shows the
' outcome on this form. PerformFileChecks works through a fixed sequence of file entries. For each
' one it builds a full path from the INIFileFormatter's file and path properties and writes the
' path it found, or an empty string, into that entry's text box. When an entry is blank or its
' file is absent, it shows the entry's warning label and clears blnAllFilesExist.
' TurnOnAllWarningFlags shows every asterisk label in one pass, and the help-button handler opens
' the help page for this form.
Option Strict Off
Option Explicit On

Partial Public Class frmValidateRepairImportINIFile
    Inherits System.Windows.Forms.Form
#Region "    Declarations "

    ''' <summary>
    ''' The members carry explicit values 0 and 1, so converting a FormType to an integer, or
    ''' storing it as one, gives exactly those numbers.
    ''' </summary>
    Public Enum FormType
        CreateNew = 0
        RepairExisting = 1
    End Enum

    'declare events and objects

#End Region

#Region "    Procedures and Functions"

    ''' <summary>
    ''' Runs the same four-step pattern once per file entry: check that the entry is filled in,
    ''' resolve its folder, test that the file exists, then publish the result to a text box and a
    ''' warning label. The entries are handled strictly in the order written, and each one is
    ''' independent of the others. This routine only ever makes warning labels visible and never
    ''' hides them, so labels shown by an earlier call stay shown.
    ''' </summary>
    Private Sub PerformFileChecks()
        ' A single variable is reused for every entry. Each branch of each block assigns it before
        ' the text box is written, so a path found for one entry never shows up under the next.
        Dim strFileName$

        strFileName = ""
        ' Starts optimistic. Every block below can only set the flag to False, so after a full
        ' pass it is True only if every entry was filled in and its file was found.
        blnAllFilesExist = True

        Try
            'if no data formatter, exit
            If ffINIFileFormatter Is Nothing Then
                ' Leaves early without touching any label or text box. blnAllFilesExist keeps the
                ' True set just above, even though nothing was checked.
                Exit Sub
            End If

            'perform file checks (are the files in the path given in the .ini file?
            'check armor types
            If INIFileFormatter.ArmorTypesFile <> "" And INIFileFormatter.ArmorTypesPath <> "" Then
                'check for file
                If INIFileFormatter.ArmorTypesPath = "." Then
                    ' A path of "." means the file sits in DirectoryPath. For example,
                    ' DirectoryPath "C:\Proj" and file "armor.txt" give "C:\Proj\armor.txt".
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ArmorTypesFile
                Else
                    ' Any other path is used as written and joined with a backslash. For example,
                    ' "D:\Data" and "armor.txt" give "D:\Data\armor.txt". If the path is relative,
                    ' File.Exists resolves it against the process's current directory, not against
                    ' DirectoryPath.
                    strFileName = INIFileFormatter.ArmorTypesPath & "\" & INIFileFormatter.ArmorTypesFile
                End If
                ' File.Exists returns False rather than throwing when the path is malformed,
                ' inaccessible or names a folder. All of those cases therefore take the same
                ' "missing" branch.
                If Not System.IO.File.Exists(strFileName) Then
                    ' Blanked so the text box shows nothing instead of a path that failed the
                    ' check. This makes an empty text box the visible sign of a problem.
                    strFileName = ""
                    Me.lblArmorTypeWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                ' A blank file name or a blank path is treated exactly like a missing file. No
                ' existence check is attempted, because half an entry cannot form a usable path.
                strFileName = ""
                Me.lblArmorTypeWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' The text box receives either the full verified path or an empty string. It never
            ' shows the raw file and path values from the settings.
            Me.txtArmorTypes.Text = strFileName

            'check de types
            If INIFileFormatter.DamageElementTypesFile <> "" And INIFileFormatter.DamageElementTypesPath <> "" Then
                'check for file
                If INIFileFormatter.DamageElementTypesPath = "." Then
                    ' Damage element types report through lblDETypeWarn and txtDamageElementTypes.
                    ' This is the same "." rule against DirectoryPath used for armor types.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.DamageElementTypesFile
                Else
                    strFileName = INIFileFormatter.DamageElementTypesPath & "\" & INIFileFormatter.DamageElementTypesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    ' Only this entry's label is shown. Any other entries already checked keep the
                    ' state they were given.
                    Me.lblDETypeWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblDETypeWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' The text box is written even when the check failed. This overwrites any path left
            ' over from an earlier call with the current result.
            Me.txtDamageElementTypes.Text = strFileName

            'check construction types
            If INIFileFormatter.ConstructionTypesFile <> "" And INIFileFormatter.ConstructionTypesPath <> "" Then
                'check for file
                If INIFileFormatter.ConstructionTypesPath = "." Then
                    ' Construction types follow the same resolution. For example, path "." with
                    ' DirectoryPath "C:\Proj" and file "ctypes.csv" gives "C:\Proj\ctypes.csv".
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ConstructionTypesFile
                Else
                    strFileName = INIFileFormatter.ConstructionTypesPath & "\" & INIFileFormatter.ConstructionTypesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblConstructionTypeWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblConstructionTypeWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtConstructionTypes.Text = strFileName

            'check foundation types
            If INIFileFormatter.FoundationTypesFile <> "" And INIFileFormatter.FoundationTypesPath <> "" Then
                'check for file
                If INIFileFormatter.FoundationTypesPath = "." Then
                    ' Foundation types resolve the same way. A non-"." path such as "E:\Inputs"
                    ' would give "E:\Inputs\" followed by the file name.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.FoundationTypesFile
                Else
                    strFileName = INIFileFormatter.FoundationTypesPath & "\" & INIFileFormatter.FoundationTypesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblFoundationTypeWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblFoundationTypeWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtFoundationTypes.Text = strFileName

            'check emergency nourishment alternatives
            If INIFileFormatter.EmergencyNourishmentAlternativesFile <> "" And INIFileFormatter.EmergencyNourishmentAlternativesPath <> "" Then
                'check for file
                If INIFileFormatter.EmergencyNourishmentAlternativesPath = "." Then
                    ' The emergency nourishment alternatives entry pairs with lblENAWarn and
                    ' txtEmergencyNourishmentAlts.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.EmergencyNourishmentAlternativesFile
                Else
                    strFileName = INIFileFormatter.EmergencyNourishmentAlternativesPath & "\" & INIFileFormatter.EmergencyNourishmentAlternativesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblENAWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblENAWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtEmergencyNourishmentAlts.Text = strFileName

            'check planned nourishment alternatives
            If INIFileFormatter.PlannedNourishmentAlternativesFile <> "" And INIFileFormatter.PlannedNourishmentAlternativesPath <> "" Then
                'check for file
                If INIFileFormatter.PlannedNourishmentAlternativesPath = "." Then
                    ' The planned nourishment alternatives entry pairs with lblPNAWarn and
                    ' txtPlannedNourishmentAlts.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.PlannedNourishmentAlternativesFile
                Else
                    strFileName = INIFileFormatter.PlannedNourishmentAlternativesPath & "\" & INIFileFormatter.PlannedNourishmentAlternativesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblPNAWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblPNAWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtPlannedNourishmentAlts.Text = strFileName

            'check blackout windows
            If INIFileFormatter.BlackoutWindowsFile <> "" AndAlso INIFileFormatter.BlackoutWindowsPath <> "" Then
                'check for file
                If INIFileFormatter.BlackoutWindowsPath = "." Then
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.BlackoutWindowsFile
                Else
                    strFileName = INIFileFormatter.BlackoutWindowsPath & "\" & INIFileFormatter.BlackoutWindowsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblBlackoutWindowsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblBlackoutWindowsWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' The blackout windows result goes to txtBlackoutWindows, with lblBlackoutWindowsWarn
            ' as its flag.
            Me.txtBlackoutWindows.Text = strFileName

            'check storm seasons
            If INIFileFormatter.StormSeasonsFile <> "" And INIFileFormatter.StormSeasonsPath <> "" Then
                'check for file
                If INIFileFormatter.StormSeasonsPath = "." Then
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.StormSeasonsFile
                Else
                    strFileName = INIFileFormatter.StormSeasonsPath & "\" & INIFileFormatter.StormSeasonsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblStormSeasonsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblStormSeasonsWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' The storm seasons result goes to txtStormSeasons.
            Me.txtStormSeasons.Text = strFileName

            'check output levels
            If INIFileFormatter.OutputLevelFile <> "" And INIFileFormatter.OutputLevelPath <> "" Then
                'check for file
                If INIFileFormatter.OutputLevelPath = "." Then
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.OutputLevelFile
                Else
                    strFileName = INIFileFormatter.OutputLevelPath & "\" & INIFileFormatter.OutputLevelFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblOutputLevelsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblOutputLevelsWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' The output level entry writes to txtOutputLevels, and its flag is
            ' lblOutputLevelsWarn.
            Me.txtOutputLevels.Text = strFileName

            'check configuration settings
            If INIFileFormatter.ConfigurationSettingsFile <> "" And INIFileFormatter.ConfigurationSettingsPath <> "" Then
                'check for file
                If INIFileFormatter.ConfigurationSettingsPath = "." Then
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ConfigurationSettingsFile
                Else
                    strFileName = INIFileFormatter.ConfigurationSettingsPath & "\" & INIFileFormatter.ConfigurationSettingsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblConfigurationSettingsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblConfigurationSettingsWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' The configuration settings entry writes to txtConfigurationSettings, and its flag is
            ' lblConfigurationSettingsWarn.
            Me.txtConfigurationSettings.Text = strFileName

            'check reach planned nourishment alternatives
            If INIFileFormatter.ReachPlannedNourishmentAlternativesFile <> "" And INIFileFormatter.ReachPlannedNourishmentAlternativesPath <> "" Then
                'check for file
                If INIFileFormatter.ReachPlannedNourishmentAlternativesPath = "." Then
                    ' Reach planned nourishment alternatives resolve like the others, but report
                    ' through lblReachPNAWarn and the short-named txtPNA. The non-reach planned
                    ' entry uses txtPlannedNourishmentAlts instead.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ReachPlannedNourishmentAlternativesFile
                Else
                    strFileName = INIFileFormatter.ReachPlannedNourishmentAlternativesPath & "\" & INIFileFormatter.ReachPlannedNourishmentAlternativesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblReachPNAWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblReachPNAWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' txtPNA holds the reach-level planned nourishment path, not the one checked earlier
            ' under lblPNAWarn.
            Me.txtPNA.Text = strFileName

            'check reach emergency nourishment alternatives
            If INIFileFormatter.ReachEmergencyNourishmentAlternativesFile <> "" And INIFileFormatter.ReachEmergencyNourishmentAlternativesPath <> "" Then
                'check for file
                If INIFileFormatter.ReachEmergencyNourishmentAlternativesPath = "." Then
                    ' Reach emergency nourishment alternatives report through lblReachENAWarn and
                    ' txtENA. This is kept separate from the earlier txtEmergencyNourishmentAlts
                    ' entry.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ReachEmergencyNourishmentAlternativesFile
                Else
                    strFileName = INIFileFormatter.ReachEmergencyNourishmentAlternativesPath & "\" & INIFileFormatter.ReachEmergencyNourishmentAlternativesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblReachENAWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblReachENAWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' txtENA holds the reach-level emergency nourishment path.
            Me.txtENA.Text = strFileName

            'check reach planform rates
            If INIFileFormatter.ReachPlanformRateFile <> "" And INIFileFormatter.ReachPlanformRatePath <> "" Then
                'check for file
                If INIFileFormatter.ReachPlanformRatePath = "." Then
                    ' The reach planform rate entry pairs with lblReachPlanformRateWarn and the
                    ' text box txtRPR.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ReachPlanformRateFile
                Else
                    strFileName = INIFileFormatter.ReachPlanformRatePath & "\" & INIFileFormatter.ReachPlanformRateFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblReachPlanformRateWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblReachPlanformRateWarn.Visible = True
                blnAllFilesExist = False
            End If
            ' txtRPR receives the reach planform rate path or an empty string.
            Me.txtRPR.Text = strFileName

            'check profiles
            If INIFileFormatter.ProfilesFile <> "" And INIFileFormatter.ProfilesPath <> "" Then
                'check for file
                If INIFileFormatter.ProfilesPath = "." Then
                    ' Profiles follow the same "." rule. Submerged profiles are a separate entry
                    ' checked last.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ProfilesFile
                Else
                    strFileName = INIFileFormatter.ProfilesPath & "\" & INIFileFormatter.ProfilesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblProfilesWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblProfilesWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtProfiles.Text = strFileName

            'check reaches
            If INIFileFormatter.ReachesFile <> "" And INIFileFormatter.ReachesPath <> "" Then
                'check for file
                If INIFileFormatter.ReachesPath = "." Then
                    ' The reaches entry is checked on its own, whatever the outcome of the
                    ' reach-level entries above.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ReachesFile
                Else
                    strFileName = INIFileFormatter.ReachesPath & "\" & INIFileFormatter.ReachesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblReachesWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblReachesWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtReaches.Text = strFileName

            'check lots
            If INIFileFormatter.LotsFile <> "" And INIFileFormatter.LotsPath <> "" Then
                'check for file
                If INIFileFormatter.LotsPath = "." Then
                    ' The lots entry pairs with lblLotsWarn and txtLots.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.LotsFile
                Else
                    strFileName = INIFileFormatter.LotsPath & "\" & INIFileFormatter.LotsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblLotsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblLotsWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtLots.Text = strFileName

            'check damage elements
            If INIFileFormatter.DamageElementsFile <> "" And INIFileFormatter.DamageElementsPath <> "" Then
                'check for file
                If INIFileFormatter.DamageElementsPath = "." Then
                    ' The damage elements entry pairs with lblDamageElementsWarn. It is separate
                    ' from damage element types, which were checked near the top.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.DamageElementsFile
                Else
                    strFileName = INIFileFormatter.DamageElementsPath & "\" & INIFileFormatter.DamageElementsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblDamageElementsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblDamageElementsWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtDamageElements.Text = strFileName

            'check storms
            If INIFileFormatter.StormsFile <> "" And INIFileFormatter.StormsPath <> "" Then
                'check for file
                If INIFileFormatter.StormsPath = "." Then
                    ' The storms entry pairs with lblStormsWarn and txtStorms.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.StormsFile
                Else
                    strFileName = INIFileFormatter.StormsPath & "\" & INIFileFormatter.StormsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblStormsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblStormsWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtStorms.Text = strFileName

            'check specific storm files
            If INIFileFormatter.SpecificStormsFile <> "" And INIFileFormatter.SpecificStormsPath <> "" Then
                'check for file
                If INIFileFormatter.SpecificStormsPath = "." Then
                    ' The specific storms entry is checked independently of the storms entry
                    ' above. One can be missing while the other is found.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.SpecificStormsFile
                Else
                    strFileName = INIFileFormatter.SpecificStormsPath & "\" & INIFileFormatter.SpecificStormsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblSpecificStormsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblSpecificStormsWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtSpecificStorms.Text = strFileName

            'check damage functions
            If INIFileFormatter.DamageFunctionsFile <> "" And INIFileFormatter.DamageFunctionsPath <> "" Then
                'check for file
                If INIFileFormatter.DamageFunctionsPath = "." Then
                    ' The damage functions entry pairs with lblDamageFunctionsWarn and
                    ' txtDamageFunctions.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.DamageFunctionsFile
                Else
                    strFileName = INIFileFormatter.DamageFunctionsPath & "\" & INIFileFormatter.DamageFunctionsFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblDamageFunctionsWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblDamageFunctionsWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtDamageFunctions.Text = strFileName

            'check damage function matrix
            If INIFileFormatter.DamageFunctionMatrixFile <> "" And INIFileFormatter.DamageFunctionMatrixPath <> "" Then
                'check for file
                If INIFileFormatter.DamageFunctionMatrixPath = "." Then
                    ' The damage function matrix is a separate entry from damage functions and has
                    ' its own label and text box.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.DamageFunctionMatrixFile
                Else
                    strFileName = INIFileFormatter.DamageFunctionMatrixPath & "\" & INIFileFormatter.DamageFunctionMatrixFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblDamageFunctionMatrixWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblDamageFunctionMatrixWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtDamageFunctionMatrix.Text = strFileName

            'check scenario file
            If INIFileFormatter.ScenariosFile <> "" And INIFileFormatter.ScenariosPath <> "" Then
                'check for file
                If INIFileFormatter.ScenariosPath = "." Then
                    ' The scenarios entry pairs with lblScenariosWarn and txtScenarios.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.ScenariosFile
                Else
                    strFileName = INIFileFormatter.ScenariosPath & "\" & INIFileFormatter.ScenariosFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblScenariosWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblScenariosWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtScenarios.Text = strFileName

            'check submerged profiles
            If INIFileFormatter.SubmergedProfilesFile <> "" And INIFileFormatter.SubmergedProfilesPath <> "" Then
                'check for file
                If INIFileFormatter.SubmergedProfilesPath = "." Then
                    ' Submerged profiles is the last entry checked. Its result goes to
                    ' txtSubmergedProfiles.
                    strFileName = INIFileFormatter.DirectoryPath & "\" & INIFileFormatter.SubmergedProfilesFile
                Else
                    strFileName = INIFileFormatter.SubmergedProfilesPath & "\" & INIFileFormatter.SubmergedProfilesFile
                End If
                If Not System.IO.File.Exists(strFileName) Then
                    strFileName = ""
                    Me.lblSubmergedProfilesWarn.Visible = True
                    blnAllFilesExist = False
                End If
            Else
                strFileName = ""
                Me.lblSubmergedProfilesWarn.Visible = True
                blnAllFilesExist = False
            End If
            Me.txtSubmergedProfiles.Text = strFileName

        Catch ex As Exception
            ' An exception stops the remaining blocks. Text boxes and labels for unchecked entries
            ' keep whatever they held before, and blnAllFilesExist stays True unless an earlier
            ' block had already cleared it. The error is passed to WriteUnhandledError with the
            ' routine and form names, and is not rethrown.
            WriteUnhandledError("PerformFileChecks", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes every label whose text is exactly "*" visible, whether or not its file was checked.
    ''' The match is by text alone, not by control name, so any label showing a single asterisk is
    ''' included.
    ''' </summary>
    Private Sub TurnOnAllWarningFlags()
        Try

            ' Walks only two levels: controls placed directly on the form, and controls placed
            ' directly inside a GroupBox. Labels inside a Panel, a TabControl or a nested GroupBox
            ' are not reached.
            For Each c As Control In Me.Controls
                If TypeOf c Is Label Then
                    ' The comparison is exact and case-sensitive on the whole text. A label
                    ' reading " *" or "**" is left as it is.
                    If CType(c, Label).Text = "*" Then
                        CType(c, Label).Visible = True
                    End If
                ElseIf TypeOf c Is GroupBox Then
                    ' Goes one level into each GroupBox. A label inside a container nested within
                    ' that GroupBox is not checked.
                    For Each d As Control In c.Controls
                        If TypeOf d Is Label Then
                            If CType(d, Label).Text = "*" Then
                                CType(d, Label).Visible = True
                            End If
                        End If
                    Next d
                End If
            Next c

        Catch ex As Exception
            ' Any exception is logged through the shared error routine and swallowed, so some
            ' labels may have been shown while others were not.
            WriteUnhandledError("TurnOnAllWarningFlags", Me.Name, ex, "")
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Handles the title-bar help button, which raises this event only when the form's HelpButton
    ''' is enabled.
    ''' </summary>
    Private Sub frmValidateRepairImportINIFile_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Passes the form and the identifier "50" to OpenHelpFile, which picks the help content to
        ' show.
        OpenHelpFile(Me, "50")
    End Sub

End Class
