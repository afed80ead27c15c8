Option Strict Off
Option Explicit On

Partial Public Class frmValidateRepairImportINIFile
    Inherits System.Windows.Forms.Form

#Region "Control Event Handlers"

    ''' <summary>
    ''' Do any work that is needed when the text within the .ini file path textbox is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtINIFilePath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtINIFilePath.TextChanged

        ' A new formatter replaces the previous one each time the path text changes in repair
        ' mode. Any exception is logged and not rethrown, so a failure part way leaves the button
        ' state as it was before.
        Try

            'Is there text to process?
            If txtINIFilePath.Text = "" Then
                'The textbox have been cleared. Disable the write file button.
                cmdWriteFile.Enabled = False
            Else
                ' Only repair mode (1) reads the existing file here. In create mode (0) the path
                ' names a file yet to be written, so no formatter is built and nothing is checked.
                If CurrentFormType = FormType.RepairExisting Then
                    'Create a new INI File Formatter for the given path.
                    ffINIFileFormatter = New clsProjectImportInitializationDataFormatter(txtINIFilePath.Text)

                    'Check for any repair work that could be performed on the INI file.
                    PerformFileChecks()
                End If

                ' This check runs after PerformFileChecks so that any warning state that call
                ' changes is taken into account. Unlike the template handlers, this one also
                ' disables the button when warnings remain.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                Else
                    'At leas one warning flag is highlighted. Disable the write file button.
                    cmdWriteFile.Enabled = False
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttINIFile.SetToolTip(txtINIFilePath, txtINIFilePath.Text)
        Catch ex As Exception
            ' The tooltip update is skipped when an exception is raised above it, so the tooltip
            ' can lag behind the text.
            WriteUnhandledError("txtINIFilePath_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the txtArmorTypes textbox is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtArmorTypes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtArmorTypes.TextChanged

        ' An empty path disables the button at once without asking WarningFlagsDisplayed, since
        ' this category's own warning is being shown.
        Try

            'Is the text to process equal to ""
            If txtArmorTypes.Text = "" Then
                ' Only an empty string counts as missing. Whitespace, or a path to a file that
                ' does not exist, still counts as chosen.
                cmdWriteFile.Enabled = False
                'Turn on the Armor Types warning label.
                lblArmorTypeWarn.Visible = True
            Else
                'This indicates that a path exists for the Armor Types Template. 
                'Turn off the missing data source warning label.
                lblArmorTypeWarn.Visible = False

                ' The label is hidden first so that WarningFlagsDisplayed no longer counts this
                ' category. When other warnings remain, the button is left as it is rather than
                ' disabled here.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttArmorTypes.SetToolTip(txtArmorTypes, txtArmorTypes.Text)
        Catch ex As Exception
            ' Logged and swallowed; the label and button keep whatever state was set before the
            ' failure.
            WriteUnhandledError("txtArmorTypes_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the Construction Types textbox has been modified.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtConstructionTypes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConstructionTypes.TextChanged

        Try

            'Is the text to process equal to ""
            If txtConstructionTypes.Text = "" Then
                ' Empty means the Construction Types template is missing, so the button is
                ' disabled without further checks.
                cmdWriteFile.Enabled = False
                'Turn on the Construction Types warning label.
                lblConstructionTypeWarn.Visible = True
            Else
                'This indicates that a path exists for the Construction Types. 
                'Turn off the missing data source warning label.
                lblConstructionTypeWarn.Visible = False

                ' The label is already hidden, so this category no longer blocks the button. Other
                ' warnings still can.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttConstructionTypes.SetToolTip(txtConstructionTypes, txtConstructionTypes.Text)
        Catch ex As Exception
            WriteUnhandledError("txtConstructionTypes_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Damage Element Types textbox is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtDamageElementTypes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDamageElementTypes.TextChanged

        Try

            'Is the text to process equal to ""
            If txtDamageElementTypes.Text = "" Then
                ' Same rule as the other templates: an empty Damage Element Types path blocks
                ' writing.
                cmdWriteFile.Enabled = False
                'Turn on the Damage Element Types warning label.
                lblDETypeWarn.Visible = True
            Else
                'This indicates that a path exists for the Damage Element Types. 
                'Turn off the missing data source warning label.
                lblDETypeWarn.Visible = False

                ' Enabling depends on every other warning label as well, not just this one.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttDETypes.SetToolTip(txtDamageElementTypes, txtDamageElementTypes.Text)
        Catch ex As Exception
            WriteUnhandledError("txtDamageElementTypes_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Foundation types template has been changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtFoundationTypes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFoundationTypes.TextChanged

        Try

            'Is the text to process equal to ""
            If txtFoundationTypes.Text = "" Then
                ' An empty Foundation Types path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Foundation Types warning label.
                lblFoundationTypeWarn.Visible = True
            Else
                'This indicates that a path exists for the Foundation Types. 
                'Turn off the missing data source warning label.
                lblFoundationTypeWarn.Visible = False

                ' Hiding the label before this check keeps the Foundation Types warning from
                ' counting.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttFoundationTypes.SetToolTip(txtFoundationTypes, txtFoundationTypes.Text)
        Catch ex As Exception
            WriteUnhandledError("txtFoundationTypes_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Emergency Nourishment Template textbox is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtEmergencyNourishmentAlts_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmergencyNourishmentAlts.TextChanged

        Try

            'Is the text to process equal to ""
            If txtEmergencyNourishmentAlts.Text = "" Then
                ' An empty Emergency Nourishment path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Emergency Nourishment warning label.
                lblENAWarn.Visible = True
            Else
                'This indicates that a path exists for the Emergency Nourishment Template. 
                'Turn off the missing data source warning label.
                lblENAWarn.Visible = False

                ' Remaining warnings leave the button as it was.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttENA.SetToolTip(txtEmergencyNourishmentAlts, txtEmergencyNourishmentAlts.Text)
        Catch ex As Exception
            WriteUnhandledError("txtEmergencyNourishmentAlts_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Planned Nourishment Template textbox is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtPlannedNourishmentAlts_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPlannedNourishmentAlts.TextChanged

        Try

            'Is the text to process equal to ""
            If txtPlannedNourishmentAlts.Text = "" Then
                ' An empty Planned Nourishment path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Planned Nourishment warning label.
                lblPNAWarn.Visible = True
            Else
                'This indicates that a path exists for the Planned Nourishment Template. 
                'Turn off the missing data source warning label.
                lblPNAWarn.Visible = False

                ' Enabled only when no other warning label is showing.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttPNA.SetToolTip(txtPlannedNourishmentAlts, txtPlannedNourishmentAlts.Text)
        Catch ex As Exception
            WriteUnhandledError("txtPlannedNourishmentAlts_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Storm Seasons Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtStormSeasons_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStormSeasons.TextChanged

        Try

            'Is the text to process equal to ""
            If txtStormSeasons.Text = "" Then
                ' An empty Storm Seasons path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Storm Seasons warning label.
                lblStormSeasonsWarn.Visible = True
            Else
                'This indicates that a path exists for the Storm Seasons Template. 
                'Turn off the missing data source warning label.
                lblStormSeasonsWarn.Visible = False

                ' The Storm Seasons label is already hidden, so only other categories can block
                ' here.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttStormSeasons.SetToolTip(txtStormSeasons, txtStormSeasons.Text)
        Catch ex As Exception
            WriteUnhandledError("txtStormSeasons_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Output Levels Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtOutputLevels_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutputLevels.TextChanged

        Try

            'Is the text to process equal to ""
            If txtOutputLevels.Text = "" Then
                ' An empty Output Levels path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Output Levels warning label.
                lblOutputLevelsWarn.Visible = True
            Else
                'This indicates that a path exists for the Output Levels Template. 
                'Turn off the missing data source warning label.
                lblOutputLevelsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttOutputLevels.SetToolTip(txtOutputLevels, txtOutputLevels.Text)
        Catch ex As Exception
            WriteUnhandledError("txtOutputLevels_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Configuration Settings Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtConfigurationSettings_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConfigurationSettings.TextChanged

        Try

            'Is the text to process equal to ""
            If txtConfigurationSettings.Text = "" Then
                ' An empty Configuration Settings path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the ConfigurationSettings warning label.
                lblConfigurationSettingsWarn.Visible = True
            Else
                'This indicates that a path exists for the Configuration Settings Template. 
                'Turn off the missing data source warning label.
                lblConfigurationSettingsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttConfigurationSettings.SetToolTip(txtConfigurationSettings, txtConfigurationSettings.Text)
        Catch ex As Exception
            WriteUnhandledError("txtConfigurationSettings_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Planned Nourishment Alt worksheet in the Configuration Settings Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtPNA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPNA.TextChanged

        Try

            'Is the text to process equal to ""
            If txtPNA.Text = "" Then
                ' An empty reach Planned Nourishment worksheet entry disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Reach Planned Nourishment Alternative warning label.
                lblReachPNAWarn.Visible = True
            Else
                'This indicates that a path exists for the Reach Planned Nourishment Alternative Template. 
                'Turn off the missing data source warning label.
                lblReachPNAWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttReachPNA.SetToolTip(txtPNA, txtPNA.Text)
        Catch ex As Exception
            WriteUnhandledError("txtPNA_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Emergency Nourishment Alt worksheet in the Configuration Settings Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtENA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtENA.TextChanged

        Try

            'Is the text to process equal to ""
            If txtENA.Text = "" Then
                ' An empty reach Emergency Nourishment worksheet entry disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Reach Emergency Nourishment Alternative warning label.
                lblReachENAWarn.Visible = True
            Else
                'This indicates that a path exists for the Reach Emergency Nourishment Alternative Template. 
                'Turn off the missing data source warning label.
                lblReachENAWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttReachENA.SetToolTip(txtENA, txtENA.Text)
        Catch ex As Exception
            WriteUnhandledError("txtENA_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Reach Planform Rate worksheet in the Configuration Settings Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtRPR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRPR.TextChanged

        Try

            'Is the text to process equal to ""
            If txtRPR.Text = "" Then
                ' An empty Reach Planform Rate entry disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Reach Planform Rate warning label.
                lblReachPlanformRateWarn.Visible = True
            Else
                'This indicates that a path exists for the Reach Planform Rate Template. 
                'Turn off the missing data source warning label.
                lblReachPlanformRateWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttRPR.SetToolTip(txtRPR, txtRPR.Text)
        Catch ex As Exception
            WriteUnhandledError("txtRPR_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Profiles template has been changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtProfiles_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProfiles.TextChanged

        Try

            'Is the text to process equal to ""
            If txtProfiles.Text = "" Then
                ' An empty Profiles path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Profiles warning label.
                lblProfilesWarn.Visible = True
            Else
                'This indicates that a path exists for the Profiles Template. 
                'Turn off the missing data source warning label.
                lblProfilesWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttProfiles.SetToolTip(txtProfiles, txtProfiles.Text)
        Catch ex As Exception
            WriteUnhandledError("txtProfiles_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Reaches Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtReaches_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReaches.TextChanged

        Try

            'Is the text to process equal to ""
            If txtReaches.Text = "" Then
                ' An empty Reaches path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Reaches warning label.
                lblReachesWarn.Visible = True
            Else
                'This indicates that a path exists for the Reaches Template. 
                'Turn off the missing data source warning label.
                lblReachesWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttReaches.SetToolTip(txtReaches, txtReaches.Text)
        Catch ex As Exception
            WriteUnhandledError("txtReaches_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Lots template has been modified.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtLots_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLots.TextChanged

        Try

            'Is the text to process equal to ""
            If txtLots.Text = "" Then
                ' An empty Lots path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Lots warning label.
                lblLotsWarn.Visible = True
            Else
                'This indicates that a path exists for the Lots Template. 
                'Turn off the missing data source warning label.
                lblLotsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttLots.SetToolTip(txtLots, txtLots.Text)
        Catch ex As Exception
            WriteUnhandledError("txtLots_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Damage Element has been modified.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtDamageElements_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDamageElements.TextChanged

        Try

            'Is the text to process equal to ""
            If txtDamageElements.Text = "" Then
                ' An empty Damage Elements path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Damage Elements warning label.
                lblDamageElementsWarn.Visible = True
            Else
                'This indicates that a path exists for the Damage Elements Template. 
                'Turn off the missing data source warning label.
                lblDamageElementsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttDamageElements.SetToolTip(txtDamageElements, txtDamageElements.Text)
        Catch ex As Exception
            WriteUnhandledError("txtDamageElements_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Storms template has been modified.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtStorms_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStorms.TextChanged

        Try

            'Is the text to process equal to ""
            If txtStorms.Text = "" Then
                ' An empty Storms path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Storms warning label.
                lblStormsWarn.Visible = True
            Else
                'This indicates that a path exists for the Storms Template. 
                'Turn off the missing data source warning label.
                lblStormsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttStorms.SetToolTip(txtStorms, txtStorms.Text)
        Catch ex As Exception
            WriteUnhandledError("txtStorms_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Specific Storms template has been modified.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtSpecificStorms_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpecificStorms.TextChanged

        Try

            'Is the text to process equal to ""
            If txtSpecificStorms.Text = "" Then
                ' An empty Specific Storms path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Storms Specific warning label.
                lblSpecificStormsWarn.Visible = True
            Else
                'This indicates that a path exists for the Specific Storms Template. 
                'Turn off the missing data source warning label.
                lblSpecificStormsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttSpecificStorms.SetToolTip(txtSpecificStorms, txtSpecificStorms.Text)
        Catch ex As Exception
            WriteUnhandledError("txtSpecificStorms_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the DamageFunction template has been modified.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtDamageFunctions_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDamageFunctions.TextChanged

        Try

            'Is the text to process equal to ""
            If txtDamageFunctions.Text = "" Then
                ' An empty DamageFunctions path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the DamageFunctions warning label.
                lblDamageFunctionsWarn.Visible = True
            Else
                'This indicates that a path exists for the DamageFunction Template. 
                'Turn off the missing data source warning label.
                lblDamageFunctionsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttDamageFunctions.SetToolTip(txtDamageFunctions, txtDamageFunctions.Text)
        Catch ex As Exception
            WriteUnhandledError("txtDamageFunctions_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the DamageFunctionMatrix template has been modified.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtDamageFunctionMatrix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDamageFunctionMatrix.TextChanged

        Try

            'Is the text to process equal to ""
            If txtDamageFunctionMatrix.Text = "" Then
                ' An empty DamageFunctionMatrix path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the DamageFunctionMatrix warning label.
                lblDamageFunctionMatrixWarn.Visible = True
            Else
                'This indicates that a path exists for the DamageFunctionMatrix Template. 
                'Turn off the missing data source warning label.
                lblDamageFunctionMatrixWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttDamageFunctionMatrix.SetToolTip(txtDamageFunctionMatrix, txtDamageFunctionMatrix.Text)
        Catch ex As Exception
            WriteUnhandledError("txtDamageFunctionMatrix_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the Scenarios Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtScenarios_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtScenarios.TextChanged

        Try

            'Is the text to process equal to ""
            If txtScenarios.Text = "" Then
                ' An empty Scenarios path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the Scenarios warning label.
                lblScenariosWarn.Visible = True
            Else
                'This indicates that a path exists for the Scenarios Template. 
                'Turn off the missing data source warning label.
                lblScenariosWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttScenarios.SetToolTip(txtScenarios, txtScenarios.Text)
        Catch ex As Exception
            WriteUnhandledError("txtScenarios_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the SubmergedProfiles Template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtSubmergedProfiles_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubmergedProfiles.TextChanged

        Try

            'Is the text to process equal to ""
            If txtSubmergedProfiles.Text = "" Then
                ' An empty SubmergedProfiles path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the SubmergedProfiles warning label.
                lblSubmergedProfilesWarn.Visible = True
            Else
                'This indicates that a path exists for the SubmergedProfiles Template. 
                'Turn off the missing data source warning label.
                lblSubmergedProfilesWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttSubmergedProfiles.SetToolTip(txtSubmergedProfiles, txtSubmergedProfiles.Text)
        Catch ex As Exception
            WriteUnhandledError("txtSubmergedProfiles_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Do any work that is needed when the text within the BlackoutWindows template is changed.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub txtBlackoutWindows_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBlackoutWindows.TextChanged

        Try

            'Is the text to process equal to ""
            If txtBlackoutWindows.Text = "" Then
                ' An empty BlackoutWindows path disables writing at once.
                cmdWriteFile.Enabled = False
                'Turn on the BlackoutWindows warning label.
                lblBlackoutWindowsWarn.Visible = True
            Else
                'This indicates that a path exists for the BlackoutWindows Template. 
                'Turn off the missing data source warning label.
                lblBlackoutWindowsWarn.Visible = False

                ' Enabled only when no warning label remains visible.
                If WarningFlagsDisplayed() = False Then
                    'No warnings are flagged. Enabled the write file button.
                    cmdWriteFile.Enabled = True
                End If
            End If

            'Set the tooltip of the text box to the text held by the textbox.
            ttBlackoutWindows.SetToolTip(txtBlackoutWindows, txtBlackoutWindows.Text)
        Catch ex As Exception
            WriteUnhandledError("txtBlackoutWindows_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick where the import file lives. CurrentFormType 0 means create, where a
    ''' folder is chosen and a fixed file name is appended. 1 means repair, where an existing .ini
    ''' file is chosen. Any other value only shows an error message.
    ''' </summary>
    Private Sub cmdLocateINIFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateINIFile.Click
        Try
            If CurrentFormType = FormType.CreateNew Then
                'Let the user select the path in which the INI file will be created on the system.
                'Select the directory in which the INI file will be created.
                Dim dialog As OpenDirectoryDialog = New OpenDirectoryDialog("Please select the directory in which the file will be created:")
                ' Only an OK result is acted on. Any other result leaves the current path and
                ' warning flags as they were.
                Dim result As DialogResult = dialog.ShowBrowser()

                If result = DialogResult.OK Then
                    ' The file name is fixed and only the folder comes from the user. For example,
                    ' choosing C:\Projects\Coast gives C:\Projects\Coast\ProjectImportFile.ini.
                    txtINIFilePath.Text = dialog.Path & "\ProjectImportFile.ini"
                    'Set all warning flags to true.
                    TurnOnAllWarningFlags()
                End If

                ' Drops this form's reference to the folder dialog; a new one is built on every
                ' click.
                dialog = Nothing
            ElseIf CurrentFormType = FormType.RepairExisting Then

                ' OpenFileDialog1 is shared by every browse button on this form. Title, filter and
                ' filter index are therefore set on each use rather than once, since the previous
                ' click may have left a different setup behind.
                With OpenFileDialog1
                    'Set the control attributes
                    .Title = "Choose the .INI file to be repaired."
                    ' The filter text is a description and a pattern joined by "|". Only .ini
                    ' files are listed in repair mode.
                    .Filter = "INI (Initialization) File (*.ini)|*.ini"
                    ' FilterIndex counts from 1, so this selects the single filter entry.
                    .FilterIndex = 1

                    'show the dialog
                    If .ShowDialog(Me) <> DialogResult.Cancel Then txtINIFilePath.Text = .FileName.Replace("/"c, "\"c)
                End With
            Else
                ' Reached only when CurrentFormType is neither 0 nor 1. The path text box is left
                ' unchanged.
                MsgBox("Unable to determine the Current Form Type.", MsgBoxStyle.Critical, "Error: Missing form type")
            End If
        Catch ex As Exception
            ' Errors are logged with the handler and form names and swallowed, so the dialog stays
            ' open.
            WriteUnhandledError("cmdLocateINIFile_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Displays a file browser to the user and sets the value of txtArmorTypes to the selected .csv file.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub cmdLocateArmorTypesTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateArmorTypesTemplate.Click
        ' Every template browse handler follows this pattern, differing only in title and target
        ' text box.
        Try
            With OpenFileDialog1
                'Set the control attributes
                .Title = "Choose Armor Types Template"
                ' The filter is reset to CSV here because the shared dialog may still hold the
                ' .ini filter from the file-path button.
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                ' 1 selects the only entry in the filter string.
                .FilterIndex = 1

                'show the dialog
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    ' This handler touches only the text box. The warning label and the write
                    ' button are updated in txtArmorTypes_TextChanged.
                    txtArmorTypes.Text = .FileName.Replace("/"c, "\"c)
                Else
                    ' A cancelled dialog clears any path chosen before, so the category counts as
                    ' missing again. The .ini browse instead keeps its current path on cancel.
                    txtArmorTypes.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateArmorTypesTemplate_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Displays a file browser to the user and sets the value of txtConstructionTypes to the selected .csv file.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub cmdLocateConstructionTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateConstructionTypes.Click
        Try
            With OpenFileDialog1
                'Set the control attributes
                .Title = "Choose Construction Types Template"
                ' Reset to CSV because the shared dialog may still hold another filter.
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1

                'show the dialog
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    txtConstructionTypes.Text = .FileName.Replace("/"c, "\"c)
                Else
                    ' Cancelling clears the earlier Construction Types choice and marks it
                    ' missing.
                    txtConstructionTypes.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateConstructionTypes_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Displays a file browser to the user and sets the value of txtDamageElementTypes to the selected .csv file.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub cmdLocateDamageElementTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateDamageElementTypes.Click
        Try
            With OpenFileDialog1
                'Set the control attributes
                .Title = "Choose Damage Element Types Template"
                ' Reset to CSV because the shared dialog may still hold another filter.
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1

                'show the dialog
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    txtDamageElementTypes.Text = .FileName.Replace("/"c, "\"c)
                Else
                    ' Cancelling clears the earlier Damage Element Types choice and marks it
                    ' missing.
                    txtDamageElementTypes.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateDamageElementTypes_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Displays a file browser to the user and sets the value of txtFoundationTypes to the selected .csv file.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub cmdLocateFoundationTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateFoundationTypes.Click
        Try
            With OpenFileDialog1
                'Set the control attributes
                .Title = "Choose Foundation Types Template"
                ' Reset to CSV because the shared dialog may still hold another filter.
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1

                'show the dialog
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    txtFoundationTypes.Text = .FileName.Replace("/"c, "\"c)
                Else
                    ' Cancelling clears the earlier Foundation Types choice and marks it missing.
                    txtFoundationTypes.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateFoundationTypes_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Displays a file browser to the user and sets the value of txtEmergencyNourishmentAlts to the selected .csv file.
    ''' </summary>
    ''' <param name="sender">Control that fired this event.</param>
    ''' <param name="e">Any arguments that are associated with this event.</param>
    Private Sub cmdLocateEmergencyNourishmentAlts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateEmergencyNourishmentAlts.Click
        Try
            With OpenFileDialog1
                'Set the control attributes
                .Title = "Choose Emergency Nourishment Alternatives Template"
                ' Reset to CSV because the shared dialog may still hold another filter.
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1

                'show the dialog
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    txtEmergencyNourishmentAlts.Text = .FileName.Replace("/"c, "\"c)
                Else
                    ' Cancelling clears the earlier Emergency Nourishment choice and marks it
                    ' missing.
                    txtEmergencyNourishmentAlts.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateEmergencyNourishmentAlts_Click", Me.Name, ex, "")
        End Try
    End Sub

#End Region

End Class
