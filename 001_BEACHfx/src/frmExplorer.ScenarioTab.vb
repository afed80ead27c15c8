' Handles the scenario tab of the explorer form. It fills the description boxes when a nourishment
' alternative is picked, checks year and numeric entries as they are typed or validated, writes
' the edited scenario back to tblScenario, and runs either the selected scenario or every
' batch-flagged one. Each database handler builds its own OleDb connection, proceeds only when
' connectToData returns True, and releases it in Finally through disconnectFromData, so no
' connection outlives an event. Several members share form-level state: the selected clsScenario
' node in tvNavigationTree, the bolValidating re-entry flag, and the thrSimulation thread that
' blocks saving while it is alive.
Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

    ''' <summary>
    ''' Looks up the chosen planned-nourishment alternative, joined to its type table for the type
    ''' name, and copies each column into its text box; a null column blanks the box. The ID is read
    ''' from the clsItemData in the combo. If nothing is selected, reading IDValue throws, and the
    ''' error goes through WriteUnhandledError in the Catch.
    ''' </summary>
    Private Sub cboPlannedNourishment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlannedNourishment.SelectedIndexChanged

        Dim dbconnection As OleDb.OleDbConnection = Nothing
        Dim dbcmd As OleDb.OleDbCommand = Nothing
        Dim strSQL As String = ""
        Dim intPlannedAlternativeID As Integer = 0

        Try

            dbconnection = New System.Data.OleDb.OleDbConnection
            dbcmd = New System.Data.OleDb.OleDbCommand

            Dim strDBPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\\" & "Beachfx\" & "\" & "Data\\" & "Governor.mdb"

            Dim dbreader As OleDb.OleDbDataReader = Nothing
            intPlannedAlternativeID = CType(cboPlannedNourishment.SelectedItem, clsItemData).IDValue

            ' The query runs only when connectToData reports success; otherwise the text boxes
            ' keep whatever they showed before.
            If connectToData(dbconnection, "") = True Then
                ' The alternative ID is concatenated into the WHERE clause as an integer. With no
                ' matching row the loop body never runs and the boxes are left unchanged. With
                ' several rows, each one overwrites the boxes, so the last row wins.
                strSQL = "SELECT tblPlannedNourishmentAlternative.*, " & _
                " tblPlannedNourishmentType.PlannedNourishmentType" & _
                " FROM(tblPlannedNourishmentAlternative) INNER JOIN tblPlannedNourishmentType ON tblPlannedNourishmentType.PlannedNourishmentTypeID = tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeType" & _
                " WHERE (((tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID)=" & intPlannedAlternativeID & "));"

                dbcmd.CommandText = strSQL
                dbcmd.Connection = dbconnection

                dbreader = dbcmd.ExecuteReader

                While dbreader.Read

                    If IsDBNull(dbreader.Item("PlannedNourishmentAlternativeDescription")) = False Then
                        txtPlannedNourishmentDescription.Text = CType(dbreader.Item("PlannedNourishmentAlternativeDescription"), String)
                    Else
                        txtPlannedNourishmentDescription.Text = ""
                    End If

                    If IsDBNull(dbreader.Item("PlannedNourishmentStartDate")) = False Then
                        txtPlannedNourishmentStartDate.Text = CType(dbreader.Item("PlannedNourishmentStartDate"), String)
                    Else
                        txtPlannedNourishmentStartDate.Text = ""
                    End If

                    If IsDBNull(dbreader.Item("NourishmentTimeIncrement")) = False Then
                        txtPlannedNourishmentTimeIncrement.Text = CType(dbreader.Item("NourishmentTimeIncrement"), String)
                    Else
                        txtPlannedNourishmentTimeIncrement.Text = ""
                    End If

                    If IsDBNull(dbreader.Item("MobilizationCost")) = False Then
                        txtPlannedNourishmentMobilizationCost.Text = CType(dbreader.Item("MobilizationCost"), String)
                    Else
                        txtPlannedNourishmentMobilizationCost.Text = ""
                    End If

                    If IsDBNull(dbreader.Item("DefaultBorrowToPlacementRatio")) = False Then
                        txtPlannedNourishmentBorrowToPlacementRatio.Text = CType(dbreader.Item("DefaultBorrowToPlacementRatio"), String)
                    Else
                        txtPlannedNourishmentBorrowToPlacementRatio.Text = ""
                    End If

                    If IsDBNull(dbreader.Item("NourishmentMobilizationThreshold")) = False Then
                        txtPlannedNourishmentMobilizationThreshold.Text = CType(dbreader.Item("NourishmentMobilizationThreshold"), String)
                    Else
                        txtPlannedNourishmentMobilizationThreshold.Text = ""
                    End If

                    ' The null test is on the type foreign key, but the text shown is the
                    ' PlannedNourishmentType name that the INNER JOIN brings in.
                    If IsDBNull(dbreader.Item("PlannedNourishmentAlternativeType")) = False Then
                        txtPlannedNourishmentType.Text = CType(dbreader.Item("PlannedNourishmentType"), String)
                    Else
                        txtPlannedNourishmentType.Text = ""
                    End If

                End While

                ' The reader is closed before Finally disconnects, so the connection is not
                ' released with a reader still open on it.
                dbreader.Close()
                dbreader = Nothing

            End If

        Catch ex As Exception
            WriteUnhandledError("cboPlannedNourishment_SelectedIndexChanged", Me.Name, ex, "")

        Finally

            ' Finally runs after both success and failure, so a read error still releases the
            ' connection.
            disconnectFromData(dbconnection)
            dbconnection = Nothing
            dbcmd = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the planned handler, but reads one table with no join and copies
    ''' only the description column.
    ''' </summary>
    Private Sub cboEmergencyNourishment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmergencyNourishment.SelectedIndexChanged

        Dim dbconnection As OleDb.OleDbConnection = Nothing
        Dim dbcmd As OleDb.OleDbCommand = Nothing
        Dim strSQL As String = ""
        Dim intEmergencyAlternativeID As Integer = 0

        Try

            dbconnection = New System.Data.OleDb.OleDbConnection
            dbcmd = New System.Data.OleDb.OleDbCommand

            Dim dbreader As OleDb.OleDbDataReader = Nothing
            intEmergencyAlternativeID = CType(cboEmergencyNourishment.SelectedItem, clsItemData).IDValue

            If connectToData(dbconnection, "") = True Then
                strSQL = "SELECT tblEmergencyNourishmentAlternative.*" & _
                " FROM(tblEmergencyNourishmentAlternative)" & _
                " WHERE (((tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID)=" & intEmergencyAlternativeID & "));"

                dbcmd.CommandText = strSQL
                dbcmd.Connection = dbconnection

                dbreader = dbcmd.ExecuteReader

                While dbreader.Read

                    If IsDBNull(dbreader.Item("EmergencyNourishmentAlternativeDescription")) = False Then
                        txtEmergencyNourishmentDescription.Text = CType(dbreader.Item("EmergencyNourishmentAlternativeDescription"), String)
                    Else
                        txtEmergencyNourishmentDescription.Text = ""
                    End If

                End While

                dbreader.Close()
                dbreader = Nothing

            End If

        Catch ex As Exception
            WriteUnhandledError("cboPlannedNourishment_SelectedIndexChanged", Me.Name, ex, "")

        Finally

            disconnectFromData(dbconnection)
            dbconnection = Nothing
            dbcmd = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Rejects an empty, non-numeric or out-of-range base year by setting e.Cancel, which keeps
    ''' focus in the box. RefusedAgain and NoteRefusal get the same control and event args around
    ''' the checks. When RefusedAgain returns True, the handler leaves before any message is shown.
    ''' The conversion rounds, so "1999.6" passes IsNumeric, becomes 2000 and is accepted, while
    ''' "1850" is refused.
    ''' </summary>
    Private Sub txtBaseYear_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBaseYear.Validating

        Try

            Dim intBaseYear As Integer = 0
            If RefusedAgain(txtBaseYear, e) Then Exit Sub

            If txtBaseYear.Text = "" Then
                MsgBox("The base year cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                e.Cancel = True
            ElseIf IsNumeric(txtBaseYear.Text) = False Then
                MsgBox("The value entered for the base year is not a valid year.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                e.Cancel = True
            ElseIf IsNumeric(txtBaseYear.Text) = True Then
                intBaseYear = CType(txtBaseYear.Text, Integer)
                If intBaseYear < 1900 Or intBaseYear > 9999 Then
                    MsgBox("The base year must be between 1900 and 9999.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                    e.Cancel = True
                End If
            End If
            NoteRefusal(txtBaseYear, e)

            'If user cancels midway(Press Esc), Undo all changes to the field
            If e.Cancel = True Then
                ' TextBox.Undo toggles between the current and previous text. Clearing the buffer
                ' right after stops a second Undo from bringing the rejected value back.
                txtBaseYear.Undo()
                txtBaseYear.ClearUndo()
            End If

        Catch ex As Exception
            WriteUnhandledError("txtBaseYear_Validating", Me.Name, ex, "")

        End Try

    End Sub

    ''' <summary>
    ''' Applies the same rules and messages as the base-year check. The rule that the start year
    ''' must precede the base year is enforced only when saving, in SaveScenario.
    ''' </summary>
    Private Sub txtStartYear_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartYear.Validating

        Try

            Dim intStartYear As Integer = 0
            If RefusedAgain(txtStartYear, e) Then Exit Sub

            If txtStartYear.Text = "" Then
                MsgBox("The start year cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                e.Cancel = True
            ElseIf IsNumeric(txtStartYear.Text) = False Then
                MsgBox("The value entered for the start year is not a valid year.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                e.Cancel = True
            ElseIf IsNumeric(txtStartYear.Text) = True Then
                intStartYear = CType(txtStartYear.Text, Integer)
                If intStartYear < 1900 Or intStartYear > 9999 Then
                    MsgBox("The start year must be between 1900 and 9999.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                    e.Cancel = True
                End If
            End If
            NoteRefusal(txtStartYear, e)

            'If user cancels midway(Press Esc), Undo all changes to the field
            If e.Cancel = True Then
                txtStartYear.Undo()
                txtStartYear.ClearUndo()
            End If
        Catch ex As Exception
            WriteUnhandledError("txtStartYear_Validating", Me.Name, ex, "")

        End Try

    End Sub

    Private Sub chkEmergencyNourishmentFlag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEmergencyNourishmentFlag.Click


    End Sub

    Private Sub chkStep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStep.Click


    End Sub

    Private Sub chkScarping_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScarping.Click


    End Sub

    Private Sub txtIterations_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIterations.TextChanged

        Try

            ' Undo changes Text, which raises TextChanged again; the flag makes that nested call
            ' skip its check. bolValidating is one form-level field shared by all these
            ' TextChanged handlers, so while any of them is running the others pass straight
            ' through. Typing "12a" fails IsNumeric and Undo restores "12". Clearing the box also
            ' fails IsNumeric, so an empty box is reverted too.
            If bolValidating = False Then ' Avoid recursive call
                bolValidating = True

                If Not IsNumeric(txtIterations.Text) Then
                    txtIterations.Undo()
                    txtIterations.ClearUndo()
                End If
                bolValidating = False
            End If

        Catch ex As Exception
            WriteUnhandledError("txtIterations_TextChanged", Me.Name, ex, "")

        End Try

    End Sub

    Private Sub txtDuration_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDuration.TextChanged

        Try

            ' Uses the same guard and revert-on-non-numeric rule as txtIterations.
            If bolValidating = False Then ' Avoid recursive call
                bolValidating = True

                If Not IsNumeric(txtDuration.Text) Then
                    txtDuration.Undo()
                    txtDuration.ClearUndo()
                End If
                bolValidating = False
            End If

        Catch ex As Exception
            WriteUnhandledError("txtDuration_TextChanged", Me.Name, ex, "")

        End Try


    End Sub

    Private Sub txtInterest_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterest.TextChanged

        Try

            ' Uses the same guard and revert-on-non-numeric rule as txtIterations; decimals such
            ' as "4.5" pass IsNumeric and are kept.
            If bolValidating = False Then ' Avoid recursive call
                bolValidating = True

                If Not IsNumeric(txtInterest.Text) Then
                    txtInterest.Undo()
                    txtInterest.ClearUndo()
                End If
                bolValidating = False
            End If

        Catch ex As Exception
            WriteUnhandledError("txtInterest_TextChanged", Me.Name, ex, "")

        End Try

    End Sub

    Private Sub txtStartMonth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartMonth.TextChanged

        Try


            If bolValidating = False Then ' Avoid recursive call
                bolValidating = True

                ' OrElse makes sure CDbl runs only on numeric text. The month must lie strictly
                ' between 0 and 13: "12" stays, "0" and "13" are undone, and "6.5" passes because
                ' the text is compared as a Double.
                If (Not IsNumeric(txtStartMonth.Text)) OrElse (Not (CDbl(txtStartMonth.Text) > 0 And CDbl(txtStartMonth.Text) < 13)) Then
                    txtStartMonth.Undo()
                    txtStartMonth.ClearUndo()
                End If
                bolValidating = False
            End If


        Catch ex As Exception
            WriteUnhandledError("txtStartMonth_TextChanged", Me.Name, ex, "")

        End Try

    End Sub

    Private Sub txtSeed_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeed.TextChanged

        Try

            ' Uses the same guard and revert-on-non-numeric rule as txtIterations.
            If bolValidating = False Then ' Avoid recursive call
                bolValidating = True

                If Not IsNumeric(txtSeed.Text) Then
                    txtSeed.Undo()
                    txtSeed.ClearUndo()
                End If
                bolValidating = False
            End If


        Catch ex As Exception
            WriteUnhandledError("txtSeed_TextChanged", Me.Name, ex, "")

        End Try

    End Sub

    Private Sub txtScenaroName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScenaroName.TextChanged

        ' Expects the first selected tree node to be a clsScenario. The typed name is staged in
        ' NewName on every keystroke, while SaveScenario decides from the text box itself whether
        ' the name column is written.
        CType(tvNavigationTree.SelectedNodes(0), clsScenario).NewName = txtScenaroName.Text

    End Sub

    Private Sub chkCalibrationRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalibrationRun.Click


    End Sub


    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Try
            ' A save request is ignored, with no message, while the simulation thread is still
            ' alive.
            If Not IsNothing(thrSimulation) Then
                If thrSimulation.IsAlive Then
                    Exit Sub
                End If
            End If

            SaveScenario()

        Catch ex As Exception
            WriteUnhandledError("cmdSave_Click", Me.Name, ex, "")

        End Try


    End Sub

    ''' <summary>
    ''' Checks the year order, gathers the combo IDs, builds a single UPDATE for the scenario row
    ''' whose ID is shown in txtScenarioID, runs it, then refreshes the tree node and clears every
    ''' field's undo buffer. Nothing is written if the year check fails or connectToData returns
    ''' False.
    ''' </summary>
    Private Sub SaveScenario()

        Dim strSQL As String = ""
        Dim dbcmd As OleDb.OleDbCommand = Nothing
        Dim dbconnection As OleDb.OleDbConnection = Nothing
        Dim intScenarioID As Integer = 0
        Dim intPlannedAlternativeID As Integer = 0
        Dim intEmergencyAlternativeID As Integer = 0
        Dim intSeaLevelChangeID As Integer = 0
        Dim node As clsScenario = Nothing
        Dim strOldName As String = ""
        Dim bolChangeName As Boolean = False
        Dim intStartYear As Integer = 0
        Try

            node = CType(tvNavigationTree.SelectedNodes(0), clsScenario)
            strOldName = node.ScenarioName

            '##### Check that the start year precedes the base year

            Dim intBaseYear As Integer = CType(txtBaseYear.Text, Integer)
            intStartYear = CType(txtStartYear.Text, Integer)

            ' The start year must be strictly earlier than the base year. For example, base 2020
            ' with start 2020 is refused, while base 2020 with start 2019 saves. Only the boxes
            ' whose Modified flag is set are rolled back.
            If intBaseYear <= intStartYear Then

                MsgBox("The start year must precede the base year.  Data not saved!", MsgBoxStyle.Exclamation, "Invalid Data")
                If txtBaseYear.Modified = True And txtStartYear.Modified = True Then
                    txtBaseYear.Undo()
                    txtStartYear.Undo()
                ElseIf txtBaseYear.Modified = True Then
                    txtBaseYear.Undo()
                ElseIf txtStartYear.Modified = True Then
                    txtStartYear.Undo()
                End If

                Exit Sub

            End If

            dbconnection = New System.Data.OleDb.OleDbConnection
            dbcmd = New System.Data.OleDb.OleDbCommand

            If connectToData(dbconnection, "") = True Then

                intScenarioID = CInt(txtScenarioID.Text)

                ' A value of -1 stands for "no selection" and decides below which nourishment
                ' clauses go into the UPDATE.
                If Not cboPlannedNourishment.SelectedItem Is Nothing Then
                    intPlannedAlternativeID = CType(cboPlannedNourishment.SelectedItem, clsItemData).IDValue
                Else
                    intPlannedAlternativeID = -1
                End If

                If Not cboEmergencyNourishment.SelectedItem Is Nothing Then
                    intEmergencyAlternativeID = CType(cboEmergencyNourishment.SelectedItem, clsItemData).IDValue
                Else
                    intEmergencyAlternativeID = -1
                End If

                ' This combo has no Nothing check like the two above. An empty sea-level selection
                ' therefore raises here and ends in the Catch before anything is written.
                intSeaLevelChangeID = CType(cboSeaLevelChange.SelectedItem, clsItemData).IDValue

                ' A blank description leaves the column out of the SET list and puts the node's
                ' stored description back in the box, so the database value is kept.
                If txtScenarioDescription.Text = "" Or txtScenarioDescription.Text.Trim = "" Then
                    strSQL = "UPDATE tblScenario SET "
                    txtScenarioDescription.Text = node.ScenarioDescription
                Else
                    ' The text passes through getFormattedTextString before it is placed between
                    ' the single quotes of the SQL literal.
                    strSQL = "UPDATE tblScenario SET " & "tblScenario.ScenarioDescription = '" & getFormattedTextString(txtScenarioDescription.Text) & "', "

                End If

                ' The name is written only when it is non-blank and its trimmed form differs from
                ' the stored name. For example, with stored name "Base", typing "Base  " trims to
                ' an equal value, so the box is reset and bolChangeName stays False.
                If txtScenaroName.Text = "" Or txtScenaroName.Text.Trim = "" Or txtScenaroName.Text.Trim = strOldName Then
                    txtScenaroName.Text = node.ScenarioName
                Else
                    bolChangeName = True
                    strSQL = strSQL & "tblScenario.ScenarioName = '" & getFormattedTextString(txtScenaroName.Text) & "', "
                End If

                ' Every optional fragment ends in ", ", so it can be prepended without leaving a
                ' stray comma; only the final HighSLCSelected clause runs straight into WHERE.
                ' Booleans concatenate as True or False, and numbers go through CDbl first. When
                ' there is no emergency selection, the flag column is skipped but
                ' EmergencyNourishmentAlternativeID is still set to -1. When there is no planned
                ' selection, PlannedNourishmentAlternativeID is left untouched.
                strSQL = strSQL & _
                              "tblScenario.StartYear = " & CDbl(txtStartYear.Text) & ", " & _
                              "tblScenario.StartMonth = " & CDbl(txtStartMonth.Text) & ", " & _
                              "tblScenario.BaseYear = " & CDbl(txtBaseYear.Text) & ", " & _
                              "tblScenario.Iterations = " & CDbl(txtIterations.Text) & ", " & _
                              "tblScenario.Duration = " & CDbl(txtDuration.Text) & ", " & _
                              "tblScenario.Interest = " & CDbl(txtInterest.Text) & ", " & _
                              "tblScenario.Seed = " & CDbl(txtSeed.Text) & ", " & _
                              IIf(intEmergencyAlternativeID <> -1, "tblScenario.EmergencyNourishmentFlag = " & chkEmergencyNourishmentFlag.Checked & ", ", " ") & _
                              IIf(intPlannedAlternativeID <> -1, "tblScenario.PlannedNourishmentAlternativeID = " & intPlannedAlternativeID & ", ", " ") & _
                              "tblScenario.EmergencyNourishmentAlternativeID = " & intEmergencyAlternativeID & ", " & _
                              "tblScenario.StepFlag = " & chkStep.Checked & ", " & _
                              "tblScenario.ScarpingFlag = " & chkScarping.Checked & ", " & _
                              "tblScenario.CalibrationRun = " & chkCalibrationRun.Checked & ", " & _
                              "tblScenario.BatchRun = " & chkBatchRun.Checked & ", " & _
                              "tblScenario.SeaLevelChangeScenarioID = " & intSeaLevelChangeID & ", " & _
                              "tblScenario.SeaLevelChangeRate = " & CDbl(txtSeaLevelChangeRate.Text) & ", " & _
                              "tblScenario.LowSLCSelected = " & chkLow.Checked & ", " & _
                              "tblScenario.IntermediateSLCSelected = " & chkIntermediate.Checked & ", " & _
                              "tblScenario.HighSLCSelected = " & chkHigh.Checked & " WHERE (((tblScenario.ScenarioID)=" & intScenarioID & "));"

                dbcmd.CommandText = strSQL
                dbcmd.Connection = dbconnection

                dbcmd.ExecuteNonQuery()

                ' The confirmation appears once ExecuteNonQuery returns without throwing; the
                ' affected-row count is not read.
                MessageBox.Show("Scenario saved successfully.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' The node's name and description, and the tree label looked up by the key
                ' "Scenario " plus the ID, change only when the name itself was written. A
                ' description-only edit leaves node.ScenarioDescription as it was.
                If bolChangeName Then
                    node.ScenarioName = txtScenaroName.Text
                    node.ScenarioDescription = txtScenarioDescription.Text
                    tvNavigationTree.GetNodeByKey("Scenario " & intScenarioID).Text = txtScenaroName.Text
                End If

                ' With the saved values as the new baseline, a later refused validation's Undo
                ' cannot roll a field back past what was saved.
                txtScenarioDescription.ClearUndo()
                txtScenaroName.ClearUndo()
                txtStartYear.ClearUndo()
                txtStartMonth.ClearUndo()
                txtBaseYear.ClearUndo()
                txtIterations.ClearUndo()
                txtDuration.ClearUndo()
                txtInterest.ClearUndo()
                txtSeed.ClearUndo()
                txtSeaLevelChangeRate.ClearUndo()

            End If

        Catch ex As Exception
            WriteUnhandledError("SaveScenario", Me.Name, ex, "")

        Finally
            ' Finally releases the connection and drops the node reference whether the save
            ' succeeded, failed or exited early on the year check.
            disconnectFromData(dbconnection)
            dbconnection = Nothing
            dbcmd = Nothing
            node = Nothing

        End Try

    End Sub


    Private Sub cmdRunBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRunBatch.Click

        ' Batch mode runs every scenario whose BatchRun flag is set and shows a progress window.
        Run(True)

    End Sub

    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click

        'Run selected scenario
        Run(False)

    End Sub

    ''' <summary>
    ''' Run the selected or all scenarios in batch mode.
    ''' </summary>
    Public Sub Run(ByVal blnBatch As Boolean)

        Dim dbconnection As OleDb.OleDbConnection = Nothing
        Dim dbcmd As OleDb.OleDbCommand = Nothing
        Dim dbreader As OleDb.OleDbDataReader = Nothing
        Dim bolIsLow As Boolean = False
        Dim bolIsInt As Boolean = False
        Dim bolIsHigh As Boolean = False
        Dim intScenario As Integer = 0
        Dim strScenario As String = ""

        Try

            dbconnection = New System.Data.OleDb.OleDbConnection
            dbcmd = New System.Data.OleDb.OleDbCommand

            ' Scenario rows are buffered here first, so the reader can be closed before any
            ' simulation starts.
            Dim listScenarioData As List(Of Dictionary(Of String, Object)) = New List(Of Dictionary(Of String, Object))

            'Open a connection to the database
            If connectToData(dbconnection, "") = True Then

                ' setup command object
                dbcmd.Connection = dbconnection

                ' populate dbcmd with query text
                If blnBatch Then
                    ' BatchRun is tested as non-zero rather than equal to a particular true value,
                    ' so any non-zero stored flag selects the scenario.
                    dbcmd.CommandText = "SELECT s.ScenarioID, s.ScenarioName, s.LowSLCSelected, s.IntermediateSLCSelected, s.HighSLCSelected" & _
                                       " FROM tblScenario s" & _
                                       " WHERE s.BatchRun <> 0;"
                Else
                    ' Single mode takes the ID from txtScenarioID, so it runs the scenario
                    ' currently shown on the tab.
                    dbcmd.CommandText = "SELECT s.ScenarioID, s.ScenarioName, s.LowSLCSelected, s.IntermediateSLCSelected, s.HighSLCSelected" & _
                                         " FROM tblScenario s" & _
                                         " WHERE s.ScenarioID = " & CInt(txtScenarioID.Text) & ";"
                End If

                ' query db and iterate over each returned record
                dbreader = dbcmd.ExecuteReader

                ' Each row becomes a dictionary keyed by column name. The reader is then closed,
                ' which leaves the shared connection and command free for RunSingleScenario to
                ' reuse.
                While dbreader.Read

                    ' store info on current scenario record
                    Dim dictScenarioData As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

                    dictScenarioData.Add("ScenarioID", dbreader.Item("ScenarioID"))
                    dictScenarioData.Add("ScenarioName", dbreader.Item("ScenarioName"))
                    dictScenarioData.Add("LowSLCSelected", dbreader.Item("LowSLCSelected"))
                    dictScenarioData.Add("IntermediateSLCSelected", dbreader.Item("IntermediateSLCSelected"))
                    dictScenarioData.Add("HighSLCSelected", dbreader.Item("HighSLCSelected"))

                    ' add current scenario info to list
                    listScenarioData.Add(dictScenarioData)

                End While

                ' done reading records, release resources
                dbreader.Close()

            Else

                ' connection failure
                MessageBox.Show("Connection To the database failed.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Exit Sub inside the Try still runs Finally, so the cursor reset and the
                ' application re-enable happen after a connection failure too.
                Exit Sub

            End If


            ' The progress window exists only in batch mode; every later use of frmBS is guarded
            ' by the same blnBatch test.
            Dim frmBS As frmBatchStatus = Nothing
            If blnBatch Then
                frmBS = New frmBatchStatus
                frmBS.Text = "Batch Processing Status"
                frmBS.pbBatchProgress.Value = 0
                frmBS.pbBatchProgress.Text = "Initializing..."
                frmBS.pbBatchProgress.Refresh()
                frmBS.Owner = Me
                frmBS.Show()
            End If

            ' process each scenario in the list using the RunSingleScenario method
            For i As Integer = 0 To listScenarioData.Count - 1

                ' populate local vars with item from list
                intScenario = CType(listScenarioData.Item(i).Item("ScenarioID"), Integer)
                strScenario = CType(listScenarioData.Item(i).Item("ScenarioName"), String)
                ' The three sea-level flags come straight from the buffered row and are passed
                ' unchanged to RunSingleScenario along with the scenario ID and name.
                bolIsLow = CType(listScenarioData.Item(i).Item("LowSLCSelected"), Boolean)
                bolIsInt = CType(listScenarioData.Item(i).Item("IntermediateSLCSelected"), Boolean)
                bolIsHigh = CType(listScenarioData.Item(i).Item("HighSLCSelected"), Boolean)

                ' update batch progress status
                If blnBatch Then
                    ' The label shows a 1-based position, for example "Processing 2 of 5 (name)".
                    frmBS.pbBatchProgress.Text = "Processing " & i + 1 & " of " & listScenarioData.Count & " (" & strScenario & ")"
                    frmBS.pbBatchProgress.Refresh()
                End If

                ' run simulation for each scenario
                RunSingleScenario(dbconnection, dbcmd, dbreader, intScenario, strScenario, bolIsLow, bolIsInt, bolIsHigh)

                ' update batch progress status
                If blnBatch Then
                    ' Each scenario adds CInt(100 / count) percent. With 3 scenarios that is 33
                    ' each, reaching 99; with 7 it is 14 each, reaching 98. The bar is therefore
                    ' forced to 100 afterwards. With no rows the loop never runs, so no division
                    ' happens.
                    frmBS.pbBatchProgress.IncrementValue(CInt(100 / listScenarioData.Count))
                    frmBS.pbBatchProgress.Refresh()
                End If

            Next

            ' complete batch progress status
            If blnBatch Then
                frmBS.pbBatchProgress.Text = "Processing complete."
                frmBS.pbBatchProgress.Value = 100
                frmBS.pbBatchProgress.Refresh()
                frmBS.Close()
            End If

        Catch ex As Exception
            WriteUnhandledError("Run", Me.Name, ex, "")

        Finally
            ' The cursor and connection are reset whatever happened in the loop.
            Me.Cursor = Cursors.Default
            disconnectFromData(dbconnection)
            dbconnection = Nothing
            dbcmd = Nothing
            dbreader = Nothing

            ' enable app
            Try
                ' This has its own Try so that a failure here is logged without hiding an error
                ' already reported by the outer Catch.
                clsFormInstances.MdiAppWindow.Enabled = True
            Catch ex As Exception
                WriteUnhandledError("Run", Me.Name, ex, "")
            End Try


        End Try


    End Sub

End Class
