' Lets the user pick a stored scenario, view and edit its settings and its planned and emergency
' nourishment alternatives, add or delete scenarios, and start a simulation run on a worker
' thread. Data flows from FillComboBoxes, which loads the three combo lists, to the scenario
' combo's change handler. That handler reads the scenario row into the text boxes and selects the
' matching alternatives, and their own change handlers then load each alternative's details.
' SaveScenario writes the edited fields back with one positional UPDATE. Each database routine
' opens its own OleDb connection through connectToData and releases it through disconnectFromData
' in a Finally block. The thread field is shared by the button handlers and the closing handler,
' which ignore the request or cancel the close while a run is still alive.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.ComponentModel

''' <summary>
''' Form built around one selected scenario; the default selection made on load starts the chain of
''' change handlers that fills every field.
''' </summary>
Public Class frmSelectScenario

    ''' <summary>
    ''' Receives the status bar and image list by reference and keeps them in fields for the form's
    ''' lifetime; InitializeComponent runs first so the designer controls exist before anything else
    ''' touches them.
    ''' </summary>
    Public Sub New(ByRef ulStatBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar, ByRef imImageList As ImageList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ulStatusBar = ulStatBar
        imSaveStatusImageList = imImageList
    End Sub

#Region " *** PRIVATE AND MODULE LEVEL DECLARATIONS *** "

    Private ulStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Private imSaveStatusImageList As ImageList
    ''' <summary>
    ''' Worker thread of the latest simulation run; it is Nothing until the first run, and its
    ''' IsAlive flag is what the button handlers and the closing handler test before acting.
    ''' </summary>
    Private thrSimulation As Thread
    ''' <summary>
    ''' Set on load to the opposite of the global save-needed flag.
    ''' </summary>
    Private bolPreviousSaveStatus As Boolean
    ''' <summary>
    ''' The shown scenario's storm response output level. The form has no field for it, so a save
    ''' writes back the value it was loaded with.
    ''' </summary>
    Private intStormResponseOutputLevel As Integer

#End Region

#Region " *** MENU EVENT HANDLERS *** "


    ''' <summary>
    ''' Fills the lists before choosing an index, because setting SelectedIndex to 0 raises the
    ''' scenario combo's change handler, which reads that scenario and selects its alternatives;
    ''' with an empty scenario table nothing is selected and the fields stay blank.
    ''' </summary>
    Private Sub frmSelectScenario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'init previous save status
            bolPreviousSaveStatus = Not bolSaveNeeded

            'fill combos
            FillComboBoxes()

            'default to first scenario in list
            If cboScenarios.Items.Count > 0 Then
                cboScenarios.SelectedIndex = 0
            End If

        Catch exc As Exception
            ' Errors are logged and swallowed, so the form still opens with whatever was filled
            ' before the failure.
            WriteUnhandledError("frmSelectScenario_Load", Me.Name, exc, "")
        End Try


    End Sub

#End Region

#Region " *** VARIOUS COMMAND BUTTON EVENTS *** "

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            ' Ignored while a simulation thread is alive, so the row is not changed while a run is
            ' in progress.
            If Not IsNothing(thrSimulation) Then
                If thrSimulation.IsAlive Then
                    Exit Sub
                End If
            End If

            SaveScenario()

        Catch exc As Exception
            WriteUnhandledError("cmdSave_Click", Me.Name, exc, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes every editable field of the selected scenario back to tblScenario in one UPDATE keyed
    ''' by the scenario ID; a missing selection, a text box CDbl cannot convert or a database error
    ''' is caught and logged, and no update is sent.
    ''' </summary>
    Private Sub SaveScenario()
        Dim strSQL As String = ""
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim con As OleDb.OleDbConnection = Nothing
        Dim intScenarioID As Integer = 0
        Dim intPlannedNourishmentAlternativeID As Integer = 0
        Dim intEmergencyNourishmentAlternativeID As Integer = 0

        Try
            'create and connect to db
            con = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand

            'connect to the data
            If Not connectToData(con, "") Then
                ' Exit Sub inside Try still runs the Finally block, so disconnectFromData is
                ' called even when no connection was opened.
                Exit Sub
            End If

            'get selected scenario ID
            intScenarioID = CType(cboScenarios.SelectedItem, clsItemData).IDValue

            'get selected alternative IDs
            intPlannedNourishmentAlternativeID = CType(cboPlannedNourishment.SelectedItem, clsItemData).IDValue
            ' A combo with no selected item makes SelectedItem Nothing, and reading IDValue then
            ' throws, which is caught below before any command runs.
            intEmergencyNourishmentAlternativeID = CType(cboEmergencyNourishment.SelectedItem, clsItemData).IDValue

            'build update SQl
            strSQL = "UPDATE tblScenario SET tblScenario.ScenarioDescription = ?" & _
                            ", tblScenario.StartYear = ?" & _
                            ", tblScenario.StartMonth = ?" & _
                            ", tblScenario.BaseYear = ?" & _
                            ", tblScenario.Iterations = ?" & _
                            ", tblScenario.Duration = ?" & _
                            ", tblScenario.Interest = ?" & _
                            ", tblScenario.Seed = ?" & _
                            ", tblScenario.EventOutputLevel = ?" & _
                            ", tblScenario.DebugOutputLevel = ?" & _
                            ", tblScenario.StormOutputLevel = ?" & _
                            ", tblScenario.NourishmentOutputLevel = ?" & _
                            ", tblScenario.StormResponseOutputLevel = ?" & _
                            ", tblScenario.DamageOutputLevel = ?" & _
                            ", tblScenario.EmergencyNourishmentFlag = ?" & _
                            ", tblScenario.PlannedNourishmentAlternativeID = ?" & _
                            ", tblScenario.EmergencyNourishmentAlternativeID = ?" & _
                            ", tblScenario.StepFlag = ?" & _
                            ", tblScenario.ScarpingFlag = ?" & _
                            " WHERE (((tblScenario.ScenarioID)=?));"

            ' OleDb binds parameters by position, not by name, so these 20 additions must stay in
            ' the exact order of the 20 placeholders: the 19 SET columns followed by the
            ' ScenarioID of the WHERE clause. Adding a column means adding its parameter at the
            ' same position.
            cmd.Parameters.AddWithValue("?", txtScenarioDescription.Text)
            ' CDbl throws on empty or non-numeric text; the Validating handlers below revert such
            ' input when a box loses focus, so these conversions expect a number, e.g. "2020"
            ' becomes 2020.0.
            cmd.Parameters.AddWithValue("?", CDbl(txtStartYear.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtStartMonth.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtBaseYear.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtIterations.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtDuration.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtInterest.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtSeed.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtEventOutput.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtDebugOutput.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtStormOutput.Text))
            cmd.Parameters.AddWithValue("?", CDbl(txtNourishmenOutputLevel.Text))
            ' Taken from the field rather than a text box: the value loaded with the scenario, or
            ' 0 if that column was null.
            cmd.Parameters.AddWithValue("?", intStormResponseOutputLevel)
            cmd.Parameters.AddWithValue("?", CDbl(txtDamageOutput.Text))
            ' Check boxes pass their Boolean state straight through to the flag columns.
            cmd.Parameters.AddWithValue("?", chkEmergencyNourishmentFlag.Checked)
            cmd.Parameters.AddWithValue("?", intPlannedNourishmentAlternativeID)
            cmd.Parameters.AddWithValue("?", intEmergencyNourishmentAlternativeID)
            cmd.Parameters.AddWithValue("?", chkStep.Checked)
            cmd.Parameters.AddWithValue("?", chkScarping.Checked)
            ' Matches the WHERE placeholder, so only the selected scenario's row is updated.
            cmd.Parameters.AddWithValue("?", intScenarioID)

            'insert data into tblScenario
            cmd.CommandText = strSQL
            cmd.Connection = con
            ' The affected row count is not checked; if the ID no longer exists nothing changes
            ' and no error is raised.
            cmd.ExecuteNonQuery()

        Catch exc As Exception
            WriteUnhandledError("SaveScenario", Me.Name, exc, "")

        Finally
            'disconnect db
            disconnectFromData(con)
            con = Nothing
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected scenario's row into the text boxes, check boxes and the output-level
    ''' field, then points the two alternative combos at the IDs stored on that row. Moving those
    ''' combos raises their own change handlers, which show the alternatives' details.
    ''' </summary>
    Private Sub cboScenarios_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScenarios.SelectedIndexChanged
        Dim intScenarioID As Integer = 0
        Dim con As OleDb.OleDbConnection = Nothing
        Dim intPlannedNourishmentAlternativeID As Integer = 0
        Dim intEmergencyNourishmentAlternativeID As Integer = 0
        Dim strSQL As String = ""
        Dim intLoop As Integer = 0
        Dim cmd As OleDb.OleDbCommand = Nothing

        Try
            'create and connect to db
            con = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand

            'get selected scenario ID
            intScenarioID = CType(cboScenarios.SelectedItem, clsItemData).IDValue

            'make sure data is available
            If Not connectToData(con, "") Then
                ' A failed connection ends the handler with every field unchanged.
                Exit Sub
            End If

            'define sql to search for scenario
            strSQL = "SELECT * FROM tblScenario Where ScenarioID=" & intScenarioID

            'set properties of command object
            cmd.CommandText = strSQL
            ' The ID is an Integer, so concatenating it into the SQL yields only digits, e.g.
            ' ScenarioID=7.
            cmd.Connection = con

            'execute cmd
            Dim datreader As OleDbDataReader = cmd.ExecuteReader

            ' Only the first row is read; if no row matches, every control keeps its previous
            ' value and both alternative IDs stay 0.
            If datreader.Read Then

                'fill textboxes
                txtScenarioDescription.Text = IIf(Not IsDBNull(datreader.Item("ScenarioDescription")), datreader.Item("ScenarioDescription"), "")
                ' IIf evaluates both branches, which is harmless here since both only read the
                ' column; a null description or start year shows as an empty box, while the other
                ' numeric columns show 0.
                txtStartYear.Text = IIf(Not IsDBNull(datreader.Item("StartYear")), datreader.Item("StartYear"), "")
                txtStartMonth.Text = IIf(Not IsDBNull(datreader.Item("StartMonth")), datreader.Item("StartMonth"), 0)
                txtBaseYear.Text = IIf(Not IsDBNull(datreader.Item("BaseYear")), datreader.Item("BaseYear"), 0)
                txtIterations.Text = IIf(Not IsDBNull(datreader.Item("Iterations")), datreader.Item("Iterations"), 0)
                txtDuration.Text = IIf(Not IsDBNull(datreader.Item("Duration")), datreader.Item("Duration"), 0)
                txtSeed.Text = IIf(Not IsDBNull(datreader.Item("Seed")), datreader.Item("Seed"), 0)
                txtInterest.Text = IIf(Not IsDBNull(datreader.Item("Interest")), datreader.Item("Interest"), 0)
                txtEventOutput.Text = IIf(Not IsDBNull(datreader.Item("EventOutputLevel")), datreader.Item("EventOutputLevel"), 0)
                txtDebugOutput.Text = IIf(Not IsDBNull(datreader.Item("DebugOutputLevel")), datreader.Item("DebugOutputLevel"), 0)
                txtStormOutput.Text = IIf(Not IsDBNull(datreader.Item("StormOutputLevel")), datreader.Item("StormOutputLevel"), 0)
                txtDamageOutput.Text = IIf(Not IsDBNull(datreader.Item("DamageOutputLevel")), datreader.Item("DamageOutputLevel"), 0)
                txtNourishmenOutputLevel.Text = IIf(Not IsDBNull(datreader.Item("NourishmentOutputLevel")), datreader.Item("NourishmentOutputLevel"), 0)
                ' A null level becomes 0, and that is what SaveScenario later writes back.
                intStormResponseOutputLevel = IIf(Not IsDBNull(datreader.Item("StormResponseOutputLevel")), datreader.Item("StormResponseOutputLevel"), 0)
                ' The three flags and both alternative IDs are assigned without a null check, so a
                ' null in any of them throws; the error is logged and the combos below are not
                ' moved.
                chkEmergencyNourishmentFlag.Checked = datreader.Item("EmergencyNourishmentFlag")
                chkStep.Checked = datreader.Item("StepFlag")
                chkScarping.Checked = datreader.Item("ScarpingFlag")
                intPlannedNourishmentAlternativeID = datreader.Item("PlannedNourishmentAlternativeID")
                intEmergencyNourishmentAlternativeID = datreader.Item("EmergencyNourishmentAlternativeID")
            End If
            datreader = Nothing

            'set combos to right values
            For intLoop = 0 To cboPlannedNourishment.Items.Count - 1
                ' Finds the list position whose IDValue equals the stored alternative ID and stops
                ' at the first match; if none matches, e.g. an ID of 0 left by a missing row, the
                ' combo keeps its current selection. Assigning a different index raises the
                ' combo's change handler, but assigning the index it already has raises nothing,
                ' so its detail boxes are left as they were.
                If CType(cboPlannedNourishment.Items(intLoop), clsItemData).IDValue = intPlannedNourishmentAlternativeID Then
                    cboPlannedNourishment.SelectedIndex = intLoop
                    Exit For
                End If
            Next

            For intLoop = 0 To cboEmergencyNourishment.Items.Count - 1
                ' Same search for the emergency alternative.
                If CType(cboEmergencyNourishment.Items(intLoop), clsItemData).IDValue = intEmergencyNourishmentAlternativeID Then
                    cboEmergencyNourishment.SelectedIndex = intLoop
                    Exit For
                End If
            Next

        Catch exc As Exception
            WriteUnhandledError("cboScenarios_SelectedIndexChanged", Me.Name, exc, "")
        Finally
            'close db
            disconnectFromData(con)
            con = Nothing
            cmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Shows the six detail columns of the selected planned nourishment alternative, each null
    ''' column becoming an empty box.
    ''' </summary>
    Private Sub cboPlannedNourishment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlannedNourishment.SelectedIndexChanged
        Dim con As OleDb.OleDbConnection = Nothing
        Dim strSQL As String = ""
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim intID As Integer = 0

        Try
            'create and connect to db
            con = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand

            ' Read before connecting; an empty selection throws here and the handler logs it
            ' without touching the database.
            intID = CType(cboPlannedNourishment.SelectedItem, clsItemData).IDValue

            'make sure data is available
            If Not connectToData(con, "") Then
                Exit Sub
            End If

            'define sql to search for alternative
            strSQL = "SELECT tblPlannedNourishmentAlternative.* FROM(tblPlannedNourishmentAlternative) " & _
                        "WHERE (((tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID)=" & intID & "));"

            'set properties of command object
            cmd.CommandText = strSQL
            cmd.Connection = con

            'execute cmd
            Dim datreader As OleDbDataReader = cmd.ExecuteReader

            ' With no matching row the boxes keep whatever they showed before; with more than one,
            ' the last row's values remain.
            While datreader.Read
                'fill textboxes
                If Not IsDBNull(datreader.Item("PlannedNourishmentAlternativeDescription")) Then
                    txtPlannedNourishmentDescription.Text = datreader.Item("PlannedNourishmentAlternativeDescription")
                Else
                    txtPlannedNourishmentDescription.Text = ""
                End If

                If Not IsDBNull(datreader.Item("PlannedNourishmentStartDate")) Then
                    txtPlannedNourishmentStartDate.Text = datreader.Item("PlannedNourishmentStartDate")
                Else
                    txtPlannedNourishmentStartDate.Text = ""
                End If

                If Not IsDBNull(datreader.Item("NourishmentTimeIncrement")) Then
                    txtPlannedNourishmentTimeIncrement.Text = datreader.Item("NourishmentTimeIncrement")
                Else
                    txtPlannedNourishmentTimeIncrement.Text = ""
                End If

                If Not IsDBNull(datreader.Item("MobilizationCost")) Then
                    txtPlannedNourishmentMobilizationCost.Text = datreader.Item("MobilizationCost")
                Else
                    txtPlannedNourishmentMobilizationCost.Text = ""
                End If

                If Not IsDBNull(datreader.Item("DefaultBorrowToPlacementRatio")) Then
                    txtPlannedNourishmentBorrowToPlacementRatio.Text = datreader.Item("DefaultBorrowToPlacementRatio")
                Else
                    txtPlannedNourishmentBorrowToPlacementRatio.Text = ""
                End If

                If Not IsDBNull(datreader.Item("NourishmentMobilizationThreshold")) Then
                    txtPlannedNourishmentMobilizationThreshold.Text = datreader.Item("NourishmentMobilizationThreshold")
                Else
                    txtPlannedNourishmentMobilizationThreshold.Text = ""
                End If
            End While
            ' Closed explicitly before the Finally block releases the connection.
            datreader.Close()
            datreader = Nothing

        Catch exc As Exception
            WriteUnhandledError("cboPlannedNourishment_SelectedIndexChanged", Me.Name, exc, "")

        Finally
            'close db
            disconnectFromData(con)
            con = Nothing
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Emergency alternatives show only their description; the empty-selection and no-row behavior
    ''' is the same as in the planned handler.
    ''' </summary>
    Private Sub cboEmergencyNourishment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmergencyNourishment.SelectedIndexChanged
        Dim con As OleDb.OleDbConnection = Nothing
        Dim strSQL As String = ""
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim intID As Integer = 0

        Try
            'create and connect to db
            con = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand

            intID = CType(cboEmergencyNourishment.SelectedItem, clsItemData).IDValue

            'make sure data is available
            If Not connectToData(con, "") Then
                Exit Sub
            End If

            'define sql to search for alternative
            strSQL = "SELECT tblEmergencyNourishmentAlternative.* FROM(tblEmergencyNourishmentAlternative) " & _
                        "WHERE (((tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID)=" & intID & "));"

            'set properties of command object
            cmd.CommandText = strSQL
            cmd.Connection = con

            'execute cmd
            Dim datreader As OleDbDataReader = cmd.ExecuteReader

            ' A null description becomes an empty box; with no row the previous text stays.
            While datreader.Read
                'fill textboxes
                If Not IsDBNull(datreader.Item("EmergencyNourishmentAlternativeDescription")) Then
                    txtEmergencyNourishmentDescription.Text = datreader.Item("EmergencyNourishmentAlternativeDescription")
                Else
                    txtEmergencyNourishmentDescription.Text = ""
                End If
            End While
            datreader.Close()
            datreader = Nothing

        Catch exc As Exception
            WriteUnhandledError("cboPlannedNourishment_SelectedIndexChanged", Me.Name, exc, "")

        Finally
            'close db
            disconnectFromData(con)
            con = Nothing
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Close is ignored while a run is alive; the Closing handler applies the same rule to any
    ''' other close request.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            If Not IsNothing(thrSimulation) Then
                If thrSimulation.IsAlive Then
                    Exit Sub
                End If
            End If

            Me.Close()

        Catch exc As Exception
            WriteUnhandledError("cmdClose_Click", Me.Name, exc, "")
        End Try

    End Sub

    ''' <summary>
    ''' Starts a simulation of the selected scenario on a new thread after deleting that scenario's
    ''' previous results and generated files. The handler returns as soon as the thread starts, so
    ''' the wait cursor is reset in Finally right away, not when the run ends.
    ''' </summary>
    Private Sub cmdRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        Dim intScenarioID As Integer = 0
        Dim clsThread As clsSimulationThread

        Try
            ' Set before the guards; every exit path, including the early Exit Sub lines, passes
            ' through Finally, which restores the default cursor.
            Me.Cursor = Cursors.WaitCursor

            If Not IsNothing(thrSimulation) Then
                If thrSimulation.IsAlive Then
                    Exit Sub
                End If
            End If

            ' Stops with a message when there is no scenario to run.
            If cboScenarios.Items.Count = 0 Then
                MsgBox("You must create a scenario before running a simulation.", MsgBoxStyle.Critical, "Data Error")
                Exit Sub
            End If

            'get selected scenario ID
            intScenarioID = CType(cboScenarios.SelectedItem, clsItemData).IDValue

            'clear previous results.
            Call RemoveScenarioFromODB(intScenarioID)
            ' Both removals finish before the thread is created, so the old output is gone before
            ' the new run begins.
            Call RemoveAllScenarioGeneratedFiles(intScenarioID)

            'run the simulation
            clsThread = New clsSimulationThread
            ' The thread's entry point is the method of this clsSimulationThread instance, so the
            ' scenario ID must be set on that same object; setting it after constructing the
            ' Thread is fine because nothing runs until Start.
            thrSimulation = New Thread(AddressOf clsThread.RunSimulation)
            clsThread.ScenarioID = intScenarioID
            ' The reference stays in thrSimulation so the other handlers can test IsAlive while
            ' this run is in progress.
            thrSimulation.Start()

        Catch exc As Exception
            WriteUnhandledError("cmdRun_Click", Me.Name, exc, "")

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same running-thread and empty-list guards as the run button.
    ''' </summary>
    Private Sub cmdDataCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataCheck.Click
        Try
            If Not IsNothing(thrSimulation) Then
                If thrSimulation.IsAlive Then
                    Exit Sub
                End If
            End If

            If cboScenarios.Items.Count = 0 Then
                MsgBox("You must create a scenario before running the data validation check.", MsgBoxStyle.Critical, "Data Error")
                Exit Sub
            End If

        Catch exc As Exception
            WriteUnhandledError("cmdDataCheck_Click", Me.Name, exc, "")
        End Try


    End Sub

    ''' <summary>
    ''' Shows the add-scenario dialog, inserts a new tblScenario row from its name and optional
    ''' description, then reloads the lists and selects the new row, which loads its fields through
    ''' the scenario combo's change handler.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim strSQL As String = ""
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim con As OleDb.OleDbConnection = Nothing
        Dim cmd2 As OleDb.OleDbCommand = Nothing
        Dim intScenarioID As Integer = 0
        Dim frmAdd As frmAddScenario = Nothing
        Dim intLoop As Integer = 0

        Try
            'create and connect to db
            con = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand
            cmd2 = New OleDb.OleDbCommand

            'add scenario form
            frmAdd = New frmAddScenario

            'show dialog
            If Not IsNothing(thrSimulation) Then
                ' The dialog is created before this guard, so an early exit still reaches Finally,
                ' which disposes it.
                If thrSimulation.IsAlive Then
                    Exit Sub
                End If
            End If

            With frmAdd
                ' Modal: execution waits here until the dialog closes, after which its bolSaved
                ' flag tells whether the user confirmed.
                .ShowDialog()

                'get data
                If .bolSaved Then
                    'add data to db
                    If connectToData(con, "") Then
                        'define sql to insert the scenario
                        If .txtScenarioDescription.Text = "" Then
                            ' With an empty description only the name is inserted, so
                            ' ScenarioDescription gets whatever the table gives an unset column;
                            ' otherwise both values are bound in placeholder order, name first.
                            strSQL = "INSERT INTO tblScenario ( ScenarioName ) " & _
                                        "Values (?);"
                            cmd.Parameters.AddWithValue("?", .txtScenarioName.Text)
                        Else
                            strSQL = "INSERT INTO tblScenario ( ScenarioName,ScenarioDescription ) " & _
                                        "Values (?,?);"
                            cmd.Parameters.AddWithValue("?", .txtScenarioName.Text)
                            cmd.Parameters.AddWithValue("?", .txtScenarioDescription.Text)
                        End If

                        'insert data into tblScenario
                        cmd.CommandText = strSQL
                        cmd.Connection = con
                        ' If this throws, no ID is read and the lists are not reloaded; the error
                        ' is logged below.
                        cmd.ExecuteNonQuery()

                        'get ID for insert
                        strSQL = "SELECT @@IDENTITY;"
                        ' @@IDENTITY returns the last autonumber generated on this connection, so
                        ' it must run on the same con that executed the INSERT.
                        cmd2 = New OleDb.OleDbCommand(strSQL, con)
                        Dim idReader As OleDbDataReader = cmd2.ExecuteReader
                        idReader.Read()
                        ' This ID is what the loop below matches against once the lists have been
                        ' rebuilt.
                        intScenarioID = idReader(0)
                        idReader.Close()

                        'refill combo
                        FillComboBoxes()

                        'set combo box index to point at the new record
                        For intLoop = 0 To cboScenarios.Items.Count - 1
                            ' There is no Exit For, so the last matching item wins; selecting it
                            ' raises the change handler that loads the new scenario's fields.
                            If CType(cboScenarios.Items(intLoop), clsItemData).IDValue = intScenarioID Then
                                cboScenarios.SelectedIndex = intLoop
                            End If
                        Next
                    End If
                End If

                ' Closes the dialog; it is disposed in Finally whether or not the insert ran.
                .Close()
            End With

        Catch exc As Exception
            WriteUnhandledError("cmdAdd_Click", Me.Name, exc, "")

        Finally
            ' Called even when no connection was opened, e.g. when the dialog was cancelled.
            disconnectFromData(con)
            cmd = Nothing
            If Not IsNothing(frmAdd) Then
                frmAdd.Dispose()
            End If
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected scenario after a Yes/No confirmation, then rebuilds the lists and
    ''' selects the first remaining scenario.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim strSQL As String = ""
        Dim intID As Integer = 0
        Dim con As OleDb.OleDbConnection = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing

        Try
            'create and connect to db
            con = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand

            If Not IsNothing(thrSimulation) Then
                If thrSimulation.IsAlive Then
                    Exit Sub
                End If
            End If

            ' An empty list means there is nothing to delete, so the handler returns before
            ' connecting.
            If cboScenarios.Items.Count <> 0 Then
                intID = CType(cboScenarios.SelectedItem, clsItemData).IDValue
            Else
                Exit Sub
            End If

            'make sure data is available
            If connectToData(con, "") Then
                'ask if user wants to delete
                Select Case MsgBox("Are you sure you want to delete the selected scenario?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Delete Scenario?")
                    ' Any answer other than Yes matches no case, so nothing is deleted and only
                    ' the connection is released.
                    Case MsgBoxResult.Yes
                        'delete the generated files while the scenario's name can be looked up, then the record
                        Call RemoveAllScenarioGeneratedFiles(intID)
                        ' The Integer ID is concatenated into the SQL, e.g. ScenarioID = 7,
                        ' removing only the row with that ID.
                        strSQL = "Delete * From tblScenario Where ScenarioID = " & intID

                        'set properties of command object
                        cmd.CommandText = strSQL
                        cmd.Connection = con
                        cmd.ExecuteNonQuery()

                        'delete the associated result from the ODB database. 
                        Call RemoveScenarioFromODB(intID)

                        'reset list
                        FillComboBoxes()

                        ' The list may now be empty; the first scenario is selected, and its
                        ' fields loaded, only when one remains, and nothing in this handler clears
                        ' the text boxes.
                        If cboScenarios.Items.Count <> 0 Then
                            cboScenarios.SelectedIndex = 0
                        End If
                End Select
            End If
        Catch exc As Exception
            WriteUnhandledError("cmdDelete_Click", Me.Name, exc, "")

        Finally
            'close db
            disconnectFromData(con)
            con = Nothing
            cmd = Nothing
        End Try
    End Sub

#End Region

#Region " *** VARIOUS CONTROL EVENTS FOR DATA VALIDATION *** "

    ''' <summary>
    ''' Cancels any close request while the simulation thread is alive, so the form and its thread
    ''' reference stay in place until the run finishes.
    ''' </summary>
    Private Sub frmSelectScenario_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If Not IsNothing(thrSimulation) Then
                If thrSimulation.IsAlive Then
                    e.Cancel = True
                End If
            End If

        Catch exc As Exception
            WriteUnhandledError("frmSelectScenario_Closing", Me.Name, exc, "")

        End Try
    End Sub

    Private Sub txtScenarioDescription_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtScenarioDescription.Validating
    End Sub

    ''' <summary>
    ''' Non-numeric input is rejected by undoing the last edit; ClearUndo then stops a further Undo
    ''' from bringing the rejected text back. e.Cancel is not set, so focus still moves on.
    ''' </summary>
    Private Sub txtIterations_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIterations.Validating
        If Not IsNumeric(txtIterations.Text) Then
            txtIterations.Undo()
            txtIterations.ClearUndo()
        End If
    End Sub

    Private Sub txtDuration_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDuration.Validating
        If Not IsNumeric(txtDuration.Text) Then
            txtDuration.Undo()
            txtDuration.ClearUndo()
        End If
    End Sub

    Private Sub txtInterest_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtInterest.Validating
        If Not IsNumeric(txtInterest.Text) Then
            txtInterest.Undo()
            txtInterest.ClearUndo()
        End If
    End Sub

    Private Sub txtStartYear_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartYear.Validating
        ' AndAlso keeps the conversions from running on non-numeric text; the bounds are
        ' exclusive, so 1901 through 9998 pass while 1900 or 9999 are undone.
        If Not (IsNumeric(txtStartYear.Text) AndAlso _
            (CType(txtStartYear.Text, Double) > 1900 And _
            CType(txtStartYear.Text, Double) < 9999)) Then
            txtStartYear.Undo()
            txtStartYear.ClearUndo()
        End If
    End Sub

    Private Sub txtStartMonth_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartMonth.Validating
        ' Accepts values strictly between 0 and 13, so 1 to 12 pass and 0 or 13 are undone; a
        ' fraction such as 6.5 also passes, since the value is only compared as a Double.
        If Not (IsNumeric(txtStartMonth.Text) AndAlso _
            (CType(txtStartMonth.Text, Double) > 0 And _
            CType(txtStartMonth.Text, Double) < 13)) Then
            txtStartMonth.Undo()
            txtStartMonth.ClearUndo()
        End If
    End Sub

    Private Sub txtBaseYear_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBaseYear.Validating
        ' Same exclusive 1900 to 9999 bounds as the start year.
        If Not (IsNumeric(txtBaseYear.Text) AndAlso _
            (CType(txtBaseYear.Text, Double) > 1900 And _
            CType(txtBaseYear.Text, Double) < 9999)) Then
            txtBaseYear.Undo()
            txtBaseYear.ClearUndo()
        End If
    End Sub


    Private Sub txtSeed_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSeed.Validating
        If Not IsNumeric(txtSeed.Text) Then
            txtSeed.Undo()
            txtSeed.ClearUndo()
        End If
    End Sub

    Private Sub chkEmergencyNourishmentFlag_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles chkEmergencyNourishmentFlag.Validating
    End Sub

    ''' <summary>
    ''' The output-level boxes only require a numeric value with no range, so e.g. -1 or 2.5 is
    ''' accepted and later stored through CDbl.
    ''' </summary>
    Private Sub txtEventOutput_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEventOutput.Validating
        If Not IsNumeric(txtEventOutput.Text) Then
            txtEventOutput.Undo()
            txtEventOutput.ClearUndo()
        End If
    End Sub

    Private Sub txtDebugOutput_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDebugOutput.Validating
        If Not IsNumeric(txtDebugOutput.Text) Then
            txtDebugOutput.Undo()
            txtDebugOutput.ClearUndo()
        End If
    End Sub

    Private Sub txtStormOutput_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStormOutput.Validating
        If Not IsNumeric(txtStormOutput.Text) Then
            txtStormOutput.Undo()
            txtStormOutput.ClearUndo()
        End If
    End Sub

    Private Sub txtDamageOutput_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDamageOutput.Validating
        If Not IsNumeric(txtDamageOutput.Text) Then
            txtDamageOutput.Undo()
            txtDamageOutput.ClearUndo()
        End If
    End Sub

    Private Sub txtNourishmenOutputLevel_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNourishmenOutputLevel.Validating
        If Not IsNumeric(txtNourishmenOutputLevel.Text) Then
            txtNourishmenOutputLevel.Undo()
            txtNourishmenOutputLevel.ClearUndo()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the scenario, planned and emergency lists from their tables, each item carrying the
    ''' row's ID in IDValue and its name in DisplayValue. No ORDER BY is used, so each list follows
    ''' the order the provider returns.
    ''' </summary>
    Private Sub FillComboBoxes()
        Dim con As OleDb.OleDbConnection = Nothing
        Dim datReader As OleDb.OleDbDataReader = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim itmAlternative As clsItemData = Nothing
        Dim strSQL As String = ""

        Try
            'create and connect to db
            con = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand

            ' Cleared before connecting, so a failed connection leaves all three lists empty.
            cboScenarios.Items.Clear()
            cboPlannedNourishment.Items.Clear()
            cboEmergencyNourishment.Items.Clear()

            'make sure data is available
            If connectToData(con, "") Then
                'define sql
                strSQL = "SELECT ScenarioID, ScenarioName from tblScenario"

                'set properties of command object
                cmd.CommandText = strSQL
                cmd.Connection = con

                ' One command object serves all three queries; each reader is closed before the
                ' next ExecuteReader, because an OleDb connection allows only one open reader at a
                ' time.
                datReader = cmd.ExecuteReader

                With datReader
                    Do While .Read
                        'scan tbl
                        itmAlternative = New clsItemData
                        itmAlternative.IDValue = datReader.Item("ScenarioID")
                        itmAlternative.DisplayValue = datReader.Item("ScenarioName")
                        cboScenarios.Items.Add(itmAlternative)
                    Loop
                    datReader.Close()
                End With

                'get planned nourishment alternatives
                strSQL = "SELECT PlannedNourishmentAlternativeID, PlannedNourishmentAlternativeName FROM tblPlannedNourishmentAlternative;"
                cmd.CommandText = strSQL
                cmd.Connection = con
                ' Only CommandText has to change for the next query; the connection is the same
                ' con.
                datReader = cmd.ExecuteReader

                With datReader
                    Do While .Read
                        'scan tbl
                        itmAlternative = New clsItemData
                        itmAlternative.IDValue = datReader.Item("PlannedNourishmentAlternativeID")
                        itmAlternative.DisplayValue = datReader.Item("PlannedNourishmentAlternativeName")
                        cboPlannedNourishment.Items.Add(itmAlternative)
                    Loop
                    datReader.Close()
                End With

                'get emergency nourishment alternatives
                strSQL = "SELECT EmergencyNourishmentAlternativeID, EmergencyNourishmentAlternativeName FROM tblEmergencyNourishmentAlternative;"
                cmd.CommandText = strSQL
                cmd.Connection = con
                datReader = cmd.ExecuteReader

                With datReader
                    Do While .Read
                        'scan tbl
                        itmAlternative = New clsItemData
                        itmAlternative.IDValue = datReader.Item("EmergencyNourishmentAlternativeID")
                        itmAlternative.DisplayValue = datReader.Item("EmergencyNourishmentAlternativeName")
                        cboEmergencyNourishment.Items.Add(itmAlternative)
                    Loop
                    datReader.Close()
                End With
            End If

        Catch exc As Exception
            WriteUnhandledError("FillScenarioComboBox", Me.Name, exc, "")

        Finally
            'disconnect from the database
            disconnectFromData(con)
            con = Nothing
            cmd = Nothing
            datReader = Nothing

        End Try
    End Sub

    Private Sub SetupDataBindings()
    End Sub

    Private Sub chkEmergencyNourishmentFlag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEmergencyNourishmentFlag.Click
    End Sub

    Private Sub chkStep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStep.Click

    End Sub

    Private Sub chkScarping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScarping.Click

    End Sub
End Class
