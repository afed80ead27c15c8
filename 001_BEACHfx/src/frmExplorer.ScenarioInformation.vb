Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinTree

Partial Class frmExplorer

    ''' <summary>
    ''' Fills the scenario tab from the scenario's tblScenario row, the inverse of SaveScenario. The
    ''' alternative and sea level change lists are read again, since the grid may have changed them.
    ''' </summary>
    Private Sub DisplayScenarioInformation(ByVal tnNode As UltraTreeNode)
        Dim cnData As OleDbConnection = Nothing
        Dim cmdData As OleDbCommand = Nothing
        Dim rdData As OleDbDataReader = Nothing
        ' The node must be a clsScenario. The cast runs before the Try, so any other node type
        ' raises to the caller instead of reaching WriteUnhandledError.
        Dim intScenarioID As Integer = CType(tnNode, clsScenario).ScenarioID

        Try
            ' No configuration setting is written, and the text checks let the stored values show.
            blnScenarioDataLoading = True
            bolValidating = True

            cnData = New OleDbConnection
            ' If no connection opens, nothing in the tab changes. The Finally still resets
            ' bolValidating, and the sea level change settings are still loaded afterwards.
            If connectToData(cnData, "") Then
                ' The lists are refilled before the row is read so that SelectScenarioComboItem
                ' matches stored IDs against the current rows. Each refill clears the list, which
                ' also drops its previous selection.
                FillScenarioComboBox(cnData, cboPlannedNourishment, "SELECT PlannedNourishmentAlternativeID, PlannedNourishmentAlternativeName FROM tblPlannedNourishmentAlternative ORDER BY PlannedNourishmentAlternativeID;")
                FillScenarioComboBox(cnData, cboEmergencyNourishment, "SELECT EmergencyNourishmentAlternativeID, EmergencyNourishmentAlternativeName FROM tblEmergencyNourishmentAlternative ORDER BY EmergencyNourishmentAlternativeID;")
                FillScenarioComboBox(cnData, cboSeaLevelChange, "SELECT SeaLevelChangeScenarioID, SeaLevelChangeScenario FROM tblSeaLevelChangeScenario ORDER BY SeaLevelChangeScenarioID;")
                ' The alternatives' handlers leave these as they were when their row has no match.
                For Each txtBox As TextBox In New TextBox() {txtPlannedNourishmentDescription, txtPlannedNourishmentStartDate, txtPlannedNourishmentTimeIncrement, txtPlannedNourishmentMobilizationCost, txtPlannedNourishmentBorrowToPlacementRatio, txtPlannedNourishmentMobilizationThreshold, txtPlannedNourishmentType, txtEmergencyNourishmentDescription}
                    ' Only these detail boxes are blanked here. The scenario fields below are
                    ' overwritten only when a tblScenario row is found.
                    txtBox.Text = ""
                Next

                ' OleDb binds parameters by position, so the name given to AddWithValue is not
                ' used. The single placeholder takes the scenario ID.
                cmdData = New OleDbCommand("SELECT * FROM tblScenario WHERE ScenarioID = ?;", cnData)
                cmdData.Parameters.AddWithValue("@ScenarioID", intScenarioID)
                rdData = cmdData.ExecuteReader

                ' With no matching row, the panel's visibility is left alone and the scenario text
                ' boxes keep whatever they last held.
                If rdData.Read Then
                    panScenario.Visible = True
                    txtScenarioID.Text = CStr(intScenarioID)
                    txtScenaroName.Text = FieldText(rdData("ScenarioName"))
                    txtScenarioDescription.Text = FieldText(rdData("ScenarioDescription"))
                    txtBaseYear.Text = FieldText(rdData("BaseYear"))
                    txtStartYear.Text = FieldText(rdData("StartYear"))
                    txtStartMonth.Text = FieldText(rdData("StartMonth"))
                    txtDuration.Text = FieldText(rdData("Duration"))
                    txtIterations.Text = FieldText(rdData("Iterations"))
                    txtInterest.Text = FieldText(rdData("Interest"))
                    txtSeed.Text = FieldText(rdData("Seed"))
                    txtSeaLevelChangeRate.Text = FieldText(rdData("SeaLevelChangeRate"))

                    ' A null flag column reads as unticked, because FieldFlag returns False for
                    ' DBNull.
                    chkEmergencyNourishmentFlag.Checked = FieldFlag(rdData("EmergencyNourishmentFlag"))
                    chkStep.Checked = FieldFlag(rdData("StepFlag"))
                    chkScarping.Checked = FieldFlag(rdData("ScarpingFlag"))
                    chkCalibrationRun.Checked = FieldFlag(rdData("CalibrationRun"))
                    chkBatchRun.Checked = FieldFlag(rdData("BatchRun"))

                    ' The ticked boxes are set first: the handlers refuse to leave all three clear.
                    Dim chkSLC() As CheckBox = {chkLow, chkIntermediate, chkHigh}
                    ' For example, if Low is ticked on screen and the row stores False, True,
                    ' False, the first loop ticks Intermediate. The second loop then clears Low
                    ' and High, so at no step are all three clear.
                    Dim bolSLC() As Boolean = {FieldFlag(rdData("LowSLCSelected")), FieldFlag(rdData("IntermediateSLCSelected")), FieldFlag(rdData("HighSLCSelected"))}
                    For intIndex As Integer = 0 To 2
                        If bolSLC(intIndex) Then chkSLC(intIndex).Checked = True
                    Next
                    For intIndex As Integer = 0 To 2
                        If Not bolSLC(intIndex) Then chkSLC(intIndex).Checked = False
                    Next

                    ' A null column leaves the combo as it is. For the three lists refilled above,
                    ' that means no selection. The output level combos are not refilled here, so
                    ' they keep their existing items and must hold clsItemData entries with
                    ' integer IDs.
                    SelectScenarioComboItem(cboPlannedNourishment, rdData("PlannedNourishmentAlternativeID"))
                    SelectScenarioComboItem(cboEmergencyNourishment, rdData("EmergencyNourishmentAlternativeID"))
                    SelectScenarioComboItem(cboSeaLevelChange, rdData("SeaLevelChangeScenarioID"))
                    SelectScenarioComboItem(cboEventOutputLevel, rdData("EventOutputLevel"))
                    SelectScenarioComboItem(cboDebugOutputLevel, rdData("DebugOutputLevel"))
                    SelectScenarioComboItem(cboStormOutputLevel, rdData("StormOutputLevel"))
                    SelectScenarioComboItem(cboNourishmentOutputLevel, rdData("NourishmentOutputLevel"))
                    SelectScenarioComboItem(cboStormResponseOutputLevel, rdData("StormResponseOutputLevel"))
                    SelectScenarioComboItem(cboDamageOutputLevel, rdData("DamageOutputLevel"))
                End If
                rdData.Close()

                ' An Undo in the checks must not bring back the previous scenario's values.
                For Each txtBox As TextBox In New TextBox() {txtScenaroName, txtScenarioDescription, txtBaseYear, txtStartYear, txtStartMonth, txtDuration, txtIterations, txtInterest, txtSeed, txtSeaLevelChangeRate}
                    txtBox.ClearUndo()
                Next
            End If

        Catch ex As Exception
            ' The error is logged, not rethrown, so control still reaches
            ' LoadSLCConfigurationSettings below.
            WriteUnhandledError("DisplayScenarioInformation", Me.Name, ex, "")
        Finally
            disconnectFromData(cnData)
            cnData = Nothing
            cmdData = Nothing
            ' Resetting in Finally re-enables the text checks even after an exception.
            ' blnScenarioDataLoading stays set, because the method called next clears it.
            bolValidating = False
        End Try

        ' LoadSLCConfigurationSettings runs after the Try, whether or not the scenario row loaded.
        ' It sets blnScenarioDataLoading again and clears it in its own Finally, which ends the
        ' loading state that began at the top of this method.
        LoadSLCConfigurationSettings()

    End Sub

    ''' <summary>
    ''' Shows the sea level change settings of tblConfigurationSettings in the scenario tab, the read
    ''' side of UpdateSLCConfigurationSettings. Nothing is written back while the boxes are set.
    ''' </summary>
    Private Sub LoadSLCConfigurationSettings()
        Dim cnData As OleDbConnection = Nothing
        Dim cmdData As OleDbCommand = Nothing
        Dim rdData As OleDbDataReader = Nothing

        Try
            blnScenarioDataLoading = True

            cnData = New OleDbConnection
            If connectToData(cnData, "") Then
                ' The three placeholders are filled by position from the three AddWithValue calls,
                ' in that order. A tag with no row in the table leaves its control unchanged.
                cmdData = New OleDbCommand("SELECT [Tag], [Value] FROM tblConfigurationSettings WHERE [Tag] IN (?, ?, ?);", cnData)
                cmdData.Parameters.AddWithValue("@Tag1", "AppliedErosionAdjustmentInterval")
                cmdData.Parameters.AddWithValue("@Tag2", "BermCrestToDepthOfClosureDistance")
                cmdData.Parameters.AddWithValue("@Tag3", "SLCErosionRatio")
                rdData = cmdData.ExecuteReader

                While rdData.Read
                    ' A null Value is skipped, so the matching control keeps its previous content.
                    If Not IsDBNull(rdData("Value")) Then
                        Select Case CStr(rdData("Tag"))
                            Case "AppliedErosionAdjustmentInterval"
                                ' Only 1, 5 and 10 select a button. For example, a stored 5 ticks
                                ' rb5Year, while 3 leaves the radio buttons as they were. A
                                ' non-numeric value makes CInt throw, which skips any rows not yet
                                ' read.
                                Select Case CInt(rdData("Value"))
                                    Case 1 : rb1Year.Checked = True
                                    Case 5 : rb5Year.Checked = True
                                    Case 10 : rb10Year.Checked = True
                                End Select
                            Case "BermCrestToDepthOfClosureDistance"
                                txtWidthOfActiveProfile.Text = CStr(rdData("Value"))
                            Case "SLCErosionRatio"
                                txtVolumeOfErodedMaterial.Text = CStr(rdData("Value"))
                        End Select
                    End If
                End While
                rdData.Close()
            End If

        Catch ex As Exception
            WriteUnhandledError("LoadSLCConfigurationSettings", Me.Name, ex, "")
        Finally
            disconnectFromData(cnData)
            cnData = Nothing
            cmdData = Nothing
            ' Clearing the flag here also ends the loading state set by
            ' DisplayScenarioInformation.
            blnScenarioDataLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Lists the rows of an ID, name query in a combo box as clsItemData items.
    ''' </summary>
    Private Sub FillScenarioComboBox(ByRef cnData As OleDbConnection, ByVal cboBox As ComboBox, ByVal strSQL As String)
        ' The query must return the ID in column 0 and the display name in column 1. Its ORDER BY
        ' sets the order of the list.
        Dim rdList As OleDbDataReader = New OleDbCommand(strSQL, cnData).ExecuteReader

        cboBox.Items.Clear()
        While rdList.Read
            ' The ID is stored as text, and a null name shows as an empty entry.
            cboBox.Items.Add(New clsItemData(CStr(rdList(0)), FieldText(rdList(1))))
        End While
        rdList.Close()
    End Sub

    ''' <summary>
    ''' Selects the item whose IDValue is the stored value; with none, the selection stays.
    ''' </summary>
    Private Sub SelectScenarioComboItem(ByVal cboBox As ComboBox, ByVal objID As Object)
        If IsDBNull(objID) Then Exit Sub
        For intIndex As Integer = 0 To cboBox.Items.Count - 1
            ' Both sides are compared as integers. For example, an item with IDValue "3" matches a
            ' stored 3. Every item must be a clsItemData with a numeric IDValue, or the cast or
            ' CInt throws. Only the first matching item is selected.
            If CInt(CType(cboBox.Items(intIndex), clsItemData).IDValue) = CInt(objID) Then
                cboBox.SelectedIndex = intIndex
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Converts a database field for a text box, turning DBNull into an empty string instead of
    ''' letting CStr fail on it.
    ''' </summary>
    Private Function FieldText(ByVal objValue As Object) As String
        If IsDBNull(objValue) Then Return ""
        Return CStr(objValue)
    End Function

    ''' <summary>
    ''' AndAlso stops before CBool when the field is DBNull, so a null reads as False.
    ''' </summary>
    Private Function FieldFlag(ByVal objValue As Object) As Boolean
        Return Not IsDBNull(objValue) AndAlso CBool(objValue)
    End Function

    Private Sub mnuCheckData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckData.Click
        Try
            ' ShowDialog blocks until the check form closes. An error while creating or showing it
            ' is logged under this form's name.
            Dim frmCheck As New frmValidityCheck
            frmCheck.ShowDialog()
        Catch ex As Exception
            WriteUnhandledError("mnuCheckData_Click", "frmExplorer", ex, "")
        End Try
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        ' The tree's own help topic, the one its F1 help shows.
        OpenHelpFile(Me, HelpProvider1.GetHelpKeyword(tvNavigationTree))
    End Sub

End Class
