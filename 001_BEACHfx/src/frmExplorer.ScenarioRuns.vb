' Validates and launches scenario simulations for each chosen sea level change level, adds and
' deletes scenario rows with their tree nodes, and opens the settings dialogs. A run first checks
' that no enabled output file is locked and that active specific storms have distinct dates inside
' the scenario's time window. Then, for each selected level, it stores that level's ID on the
' scenario, clears earlier results and runs the simulation thread to completion. The validation
' and count functions each open their own OleDb connection through connectToData, release it with
' disconnectFromData in Finally, and log errors through WriteUnhandledError rather than raising
' them. RunSingleScenario, cmdAdd_Click and cmdDelete_Click do nothing while the shared
' thrSimulation thread is alive.
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports Gigasoft.ProEssentials
Imports SBEACH
Imports SBeachImport

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

	' Declarations

	Private Sub RunSingleScenario(ByRef conn As System.Data.OleDb.OleDbConnection, _
                                  ByRef cmd As System.Data.OleDb.OleDbCommand, _
                                  ByRef rdr As System.Data.OleDb.OleDbDataReader, _
                                  ByVal scenarioId As Integer, _
                                  ByVal scenarioName As String, _
                                  ByVal blnLowSLC As Boolean, _
                                  ByVal blnIntermediateSLC As Boolean, _
                                  ByVal blnHighSLC As Boolean)
        ' Validates a run and then simulates the scenario once for each sea level change level
        ' whose flag is set, in the order Low, Intermediate, High. Only cmd is used, passed on to
        ' RunScenario, so it must already be attached to an open connection. Every validation
        ' failure shows a message and returns before any database change.
        Dim i As Integer
        Dim strOutputFileList As ArrayList
        Dim strCurrentProjectDirectoryPath As String

        Cursor = Cursors.WaitCursor

        ' A new run starts only when no simulation thread exists or the previous one has ended;
        ' otherwise the call does nothing.
        If IsNothing(thrSimulation) OrElse Not thrSimulation.IsAlive Then
            '* Check that none of the output files are locked
            strOutputFileList = GetOutputFileList()

            ' An empty list skips the lock check entirely, for example when no outputs are enabled
            ' or the lookup failed.
            If strOutputFileList.Count > 0 Then
                strCurrentProjectDirectoryPath = GetCurrentProjectDirectoryPath()

                For i = 0 To strOutputFileList.Count - 1
                    ' Each path is the project directory, a backslash, the scenario name and the
                    ' suffix; for scenario "Base" and suffix "_DESummary1.csv" the file checked is
                    ' Base_DESummary1.csv in the project directory. The first locked file stops
                    ' the run.
                    If FileIsOpen(CStr(strCurrentProjectDirectoryPath & "\" & scenarioName & strOutputFileList.Item(i))) Then
                        MessageBox.Show("One Or more output files are already In use.  Please " _
                                        & "close all output files And Try again.", "Attention", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Next
            End If
            ' Both storm checks run before anything is written, so a rejected scenario keeps its
            ' earlier results and its stored sea level change ID.
            If MultipleStormsHaveSameDate(scenarioId) Then
                MessageBox.Show("Active specific storms must have unique dates!  " _
                                & "Simulation Not run. ", "Attention", MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If StormDatesOutsideRange(scenarioId) Then
                MessageBox.Show("Active specific storms must have a Date within " _
                                & "the specified simulation timeframe.  Simultaion Not run.", _
                                "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' RunScenario joins its thread before returning, so the selected levels run strictly
            ' one after another, never in parallel.
            If blnLowSLC Then
                RunScenario(scenarioId, "Low", cmd)
            End If
            If blnIntermediateSLC Then
                RunScenario(scenarioId, "Intermediate", cmd)
            End If
            If blnHighSLC Then
                RunScenario(scenarioId, "High", cmd)
            End If
            ' Runs once after the level calls, even when no level flag was set.
            checkDatabase(-1)
        End If
    End Sub

    ''' <summary>
    ''' Writes the chosen level's ID onto the scenario row, removes that scenario's earlier results
    ''' for the level, then runs the simulation thread and waits for it. strSLC must exactly match a
    ''' SeaLevelChangeScenario value in tblSeaLevelChangeScenario, such as "Low".
    ''' </summary>
    Private Sub RunScenario(ByVal intScenarioId As Integer, ByVal strSLC As String, ByRef cmd As System.Data.OleDb.OleDbCommand)
        Dim strSQL As String = ""
        Dim intNewSLCId As Integer = 0

        strSQL = "Select t.SeaLevelChangeScenarioID FROM tblSeaLevelChangeScenario t WHERE SeaLevelChangeScenario = '" & strSLC & "'"
        cmd.CommandText = strSQL
        ' A missing row (Nothing) or a null ID shows a message and returns before the scenario is
        ' updated or any results are removed.
        If Not IsNothing(cmd.ExecuteScalar) AndAlso Not IsDBNull(cmd.ExecuteScalar) Then
            intNewSLCId = CInt(cmd.ExecuteScalar)

        Else
            MessageBox.Show("The seal level rise database ID could not be found.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The thread object below is given only the scenario ID, so the level reaches the run
        ' through this stored column.
        strSQL = "UPDATE tblScenario SET SeaLevelChangeScenarioID = " & intNewSLCId & " WHERE ScenarioID = " & intScenarioId & ";"
        cmd.CommandText = strSQL
        cmd.ExecuteNonQuery()

        'Remove previously run results
        modResultsControl.RemoveScenarioFromODB(intScenarioId, strSLC)
        ' Both removal calls take the scenario ID and the level name, and both finish before the
        ' new simulation thread is created.
        modResultsControl.RemoveScenarioRunFiles(intScenarioId, strSLC)

        ' A fresh thread object is created for every level. ScenarioID is set before Start, so the
        ' value is in place when RunSimulation begins.
        objSimulation = New clsSimulationThread
        thrSimulation = New System.Threading.Thread(AddressOf objSimulation.RunSimulation)
        objSimulation.ScenarioID = intScenarioId
        ' The main MDI window is disabled before the thread starts. Join then blocks the calling
        ' UI thread until RunSimulation returns.
        clsFormInstances.MdiAppWindow.Enabled = False
        thrSimulation.Start()
        thrSimulation.Join()
    End Sub

    ''' <summary>
    ''' Shows the add dialog and, if the user saved, inserts a scenario row with the entered name,
    ''' then adds a matching node to the navigation tree. Nothing happens while a simulation thread
    ''' is alive. The dialog is created before that check, so Finally disposes it on every path.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim strSQL As String = ""
        Dim oconConnection As Data.OleDb.OleDbConnection = Nothing
        Dim ocmdAdd As Data.OleDb.OleDbCommand = Nothing
        Dim ocmdSelect As Data.OleDb.OleDbCommand
        Dim rsData As Data.OleDb.OleDbDataReader
        Dim intScenarioID As Integer = 0
        Dim frmAddScenario As frmAddScenario = Nothing

        Try
            oconConnection = New Data.OleDb.OleDbConnection()
            ocmdAdd = New Data.OleDb.OleDbCommand()
            ocmdSelect = New Data.OleDb.OleDbCommand()
            frmAddScenario = New frmAddScenario
            If Not IsNothing(thrSimulation) AndAlso thrSimulation.IsAlive Then
                Exit Sub
            End If
            With frmAddScenario
                .ShowDialog()
                If .bolSaved Then
                    If connectToData(oconConnection, "") Then
                        ' With an empty description the literal 'New Scenario' is stored;
                        ' otherwise the typed description is bound as a parameter. Both branches
                        ' store base and start year 1900 and use alternative ID 1 for both
                        ' emergency and planned nourishment.
                        If .txtScenarioDescription.Text = "" Then
                            strSQL = _
                                "INSERT INTO tblScenario (" _
                                & " ScenarioName," _
                                & " ScenarioDescription," _
                                & " BaseYear," _
                                & " StartYear," _
                                & " EmergencyNourishmentAlternativeID," _
                                & " PlannedNourishmentAlternativeID )" _
                                & " Values (" _
                                & "@ScenarioName," _
                                & " 'New Scenario'," _
                                & " 1900," _
                                & " 1900," _
                                & " 1," _
                                & " 1" _
                                & ");"
                            ' OleDb binds parameters by position, so the AddWithValue calls must
                            ' follow the order in which the placeholders appear in the SQL.
                            ocmdAdd.Parameters.AddWithValue("@ScenarioName", .txtScenarioName.Text)
                        Else
                            strSQL = _
                                "INSERT INTO tblScenario (" _
                                & " ScenarioName," _
                                & " ScenarioDescription," _
                                & " BaseYear," _
                                & " StartYear," _
                                & " EmergencyNourishmentAlternativeID," _
                                & " PlannedNourishmentAlternativeID )" _
                                & " Values (" _
                                & "@ScenarioName," _
                                & "@ScenarioDescription," _
                                & " 1900," _
                                & " 1900," _
                                & " 1," _
                                & " 1" _
                                & ");"
                            ocmdAdd.Parameters.AddWithValue("@ScenarioName", .txtScenarioName.Text)
                            ocmdAdd.Parameters.AddWithValue("@ScenarioDescription", .txtScenarioDescription.Text)
                        End If
                        With ocmdAdd
                            .CommandText = strSQL
                            .Connection = oconConnection
                            .ExecuteNonQuery()
                        End With
                        ' @@IDENTITY gives the last identity created on this connection. It must
                        ' therefore run on the same connection straight after the insert to return
                        ' the new ScenarioID.
                        strSQL = "SELECT @@IDENTITY;"
                        ocmdSelect = New Data.OleDb.OleDbCommand(strSQL, oconConnection)
                        rsData = ocmdSelect.ExecuteReader()
                        rsData.Read()
                        intScenarioID = rsData.Item(0)
                        rsData.Close()

                        ' The tree node always gets "No Description", whatever was typed into the
                        ' dialog.
                        Dim objScenario As New clsScenario(tvNavigationTree, .txtScenarioName.Text, intScenarioID, "No Description")
                    End If
                End If
                ' Close runs whether or not the user saved, before Finally disposes the form.
                .Close()
            End With
        Catch ex As Exception
            ' Errors, including a failed insert, are logged and the tree is left unchanged.
            WriteUnhandledError("cmdAdd_Click", Name, ex, "")
        Finally
            disconnectFromData(oconConnection)
            ocmdAdd = Nothing
            If frmAddScenario IsNot Nothing Then frmAddScenario.Dispose()
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After the user confirms, deletes the scenario whose ID is shown in txtScenarioID. It removes
    ''' the scenario's files, its tblScenario row and its results, then reselects a node in the
    ''' tree. Nothing happens while a simulation thread is alive.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim strSQL As String = ""
        Dim intScenarioID As Integer = 0
        Dim conConnection As Data.OleDb.OleDbConnection = Nothing
        Dim cmdDelete As Data.OleDb.OleDbCommand = Nothing

        Try
            conConnection = New Data.OleDb.OleDbConnection()
            cmdDelete = New Data.OleDb.OleDbCommand()
            'Stop the running of scenarios while a simulation thread is running
            If Not IsNothing(thrSimulation) AndAlso thrSimulation.IsAlive Then : Exit Sub : End If
            ' The text is converted implicitly to Integer. A non-numeric value throws, and the
            ' Catch logs it before any deletion or prompt.
            intScenarioID = txtScenarioID.Text
            If connectToData(conConnection, "") Then
                Select Case MsgBox("Are you sure you want to delete the selected scenario?", _
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete Scenario?")
                    Case MsgBoxResult.Yes
                        ' The generated files are deleted first, while their scenario name can still
                        ' be looked up, then the database row, then the results. The tree node is
                        ' removed last, after all the work that uses the scenario ID.
                        RemoveAllScenarioGeneratedFiles(intScenarioID)
                        ' Delete * is the Access form of DELETE, and the row is matched on
                        ' ScenarioID alone.
                        strSQL = "Delete * From tblScenario Where ScenarioID = " & intScenarioID
                        With cmdDelete
                            .CommandText = strSQL
                            .Connection = conConnection
                            .ExecuteNonQuery()
                        End With
                        'Remove all sea level change versions of this scenario from the microsat
                        RemoveScenarioFromODB(intScenarioID)
                        'Now that we've done all of the things that we need to do with the 
                        '  values, remove the scenario node from the tree
                        tvNavigationTree.SelectedNodes.Item(0).Remove()
                        'After removing the Scenario Node, ensure that the Scenario Node says Scenarios by selecting the 
                        '  first child of the Scenario Node if there are Scenarios left in the project,
                        '  if not, select the Scenario Node itself.
                        If tvNavigationTree.GetNodeByKey("Scenario").Nodes.Count > 0 Then
                            tvNavigationTree.GetNodeByKey("Scenario").Nodes.Item(0).Selected = True
                        Else
                            tvNavigationTree.GetNodeByKey("Scenario").Selected = True
                        End If
                    Case MsgBoxResult.No
                        ' No jumps to the SkipDeletion label just before Catch, so nothing is
                        ' deleted and Finally still closes the connection.
                        GoTo SkipDeletion
                End Select
            End If

SkipDeletion:
        Catch ex As Exception
            WriteUnhandledError("cmdDelete_Click", Name, ex, "")
        Finally
            disconnectFromData(conConnection)
            conConnection = Nothing
            cmdDelete = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' ShowDialog is modal, so the sea level change and tide settings are reloaded only after the
    ''' configuration dialog closes, whether or not anything was changed in it.
    ''' </summary>
    Private Sub btnConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfiguration.Click
        Dim frmConfigurationForm As New frmConfigurationSettings

        With frmConfigurationForm
            .ShowDialog()
            ' Load the old SLC and Tide information from the Configuration database
            LoadSLCConfigurationSettings()
        End With
    End Sub

    ''' <summary>
    ''' Shown modally; the handler reads nothing back from the dialog after it closes.
    ''' </summary>
    Private Sub btnOutputs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputs.Click
        Dim frmOutputSettingsForm As New frmOutputSettings

        With frmOutputSettingsForm
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the scenario behind the right-clicked tree node after confirmation. Unlike
    ''' cmdDelete_Click, it does not check the simulation thread. It deletes through
    ''' DeleteSelectedRows with a one-element ID array.
    ''' </summary>
    Private Sub mnuDeleteScenario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteScenario.Click
        Dim strSQL As String = ""
        Dim conData As Data.OleDb.OleDbConnection
        Dim strTableName As String
        Dim strFieldName As String
        Dim intListOfItems(0) As Integer

        Try
            ' set up the data environment, database connection and table cursor
            Dim cmdData As New Data.OleDb.OleDbCommand()
            conData = New Data.OleDb.OleDbConnection

            Dim intAnswer As Integer
            intAnswer = MsgBox("Do you want to delete the selected item?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete Item")
            ' Answering No returns before any connection is opened.
            If intAnswer = MsgBoxResult.No Then Exit Sub

            If connectToData(conData, "") Then
                'Handle deletion for Scenario
                intListOfItems(0) = CType(tnRightClickSelectedNode, clsScenario).ScenarioID
                strTableName = "tblScenario"
                strFieldName = "ScenarioID"
                DeleteSelectedRows(strTableName, intListOfItems, strFieldName)

                ' If the deleted scenario's node is active, selecting its parent moves the
                ' selection off it. Otherwise, when the grid is showing scenarios and the tab at
                ' index 1 is not selected, the active header node refills the grid and the profile
                ' and plan views so the deleted row disappears.
                If tnRightClickSelectedNode.IsActive Then
                    tnRightClickSelectedNode.Parent.Selected = True
                ElseIf Not utcTabControl.Tabs(1).Selected AndAlso ugDataGrid.Tag = "Scenario" Then
                    'Refresh grid
                    With tvNavigationTree.ActiveNode
                        ' The scenario node's own Remove runs after this, once the selection and
                        ' grid have been updated.
                        CType(tvNavigationTree.ActiveNode, clsTreeNodeHeader).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView)
                    End With
                End If

                'Delete dependent objects
                CType(tnRightClickSelectedNode, clsScenario).Remove()
            End If

        Catch ex As Exception
            WriteUnhandledError("mnuDeleteScenario_Click", "frmExplorer", ex, strSQL)
        Finally
            disconnectFromData(conData)
            conData = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Adds a scenario with default values straight from the context menu, without a dialog, and
    ''' adds its tree node. When the grid is showing scenarios, the grid is refreshed and the new
    ''' row is selected.
    ''' </summary>
    Private Sub mnuAddScenario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddScenario.Click
        Dim strSQL As String = ""
        Dim cmdAdd As Data.OleDb.OleDbCommand = Nothing
        Dim cmdSelect As Data.OleDb.OleDbCommand
        Dim rdReader As Data.OleDb.OleDbDataReader = Nothing
        Dim intScenarioID As Integer = 0
        Dim conData As Data.OleDb.OleDbConnection = Nothing

        Try
            conData = New Data.OleDb.OleDbConnection
            cmdAdd = New Data.OleDb.OleDbCommand()
            cmdSelect = New Data.OleDb.OleDbCommand()

            Cursor = Cursors.WaitCursor

            If connectToData(conData, "") Then
                ' Name and description are both 'New Scenario', base and start year are 1900, and
                ' both nourishment alternative IDs are 1. The tree node is titled "New Scenario"
                ' with "No Description".
                strSQL = "INSERT INTO tblScenario " _
                            & "( ScenarioName," _
                            & " ScenarioDescription," _
                            & " BaseYear," _
                            & " StartYear," _
                            & " EmergencyNourishmentAlternativeID," _
                            & " PlannedNourishmentAlternativeID )" _
                        & " Values ('New Scenario', 'New Scenario', 1900, 1900, 1, 1);"
                With cmdAdd
                    .CommandText = strSQL
                    .Connection = conData
                    .ExecuteNonQuery()
                End With
                ' As in cmdAdd_Click, @@IDENTITY must run on conData right after the insert to
                ' return the new ID.
                strSQL = "SELECT @@IDENTITY;"
                cmdSelect = New Data.OleDb.OleDbCommand(strSQL, conData)
                rdReader = cmdSelect.ExecuteReader()
                rdReader.Read()
                intScenarioID = rdReader.Item(0)
                rdReader.Close()

                Dim objNewScenario As New clsScenario(tvNavigationTree, "New Scenario", intScenarioID, "No Description")

                If ugDataGrid.Tag = "Scenario" Then
                    RefreshGridAndGraph(True, True)
                    ' Rows are matched on their first cell as the ScenarioID. For example, a new
                    ' ID of 42 selects and activates the row whose first cell is 42 and deselects
                    ' the rest. Rows with a null first cell keep their selection state.
                    For Each uggrRow As UltraGridRow In ugDataGrid.Rows()
                        If Not IsDBNull(uggrRow.Cells.Item(0).Value) Then
                            If uggrRow.Cells.Item(0).Value = intScenarioID Then
                                ugDataGrid.ActiveRow = uggrRow
                                uggrRow.Selected = True
                            Else
                                uggrRow.Selected = False
                            End If
                        End If
                    Next uggrRow
                End If
            End If
        Catch ex As Exception
            WriteUnhandledError("mnuAddScenario_Click", "frmExplorer", ex, "")
        Finally
            disconnectFromData(conData)
            cmdAdd = Nothing
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds the list of output file suffixes whose files are checked for locks before a run.
    ''' There is one entry per enabled row in tblOutputControl, and two tags each expand into two
    ''' file names. The list is empty if nothing is enabled; after an error it holds whatever was
    ''' collected before it.
    ''' </summary>
    Private Function GetOutputFileList() As ArrayList
        GetOutputFileList = New ArrayList
        Dim dbCon As System.Data.OleDb.OleDbConnection = Nothing
        Dim oledbCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim oledbDr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""

        Try
            dbCon = New System.Data.OleDb.OleDbConnection()
            oledbCmd = New System.Data.OleDb.OleDbCommand()

            'Connection to the data base
            If connectToData(dbCon, "") Then
                With oledbCmd
                    .Connection = dbCon
                    strSQL = _
                        "SELECT Tag, FileSuffix" _
                        & " FROM(tblOutputControl)" _
                        & " WHERE OutputControlFlag=True;"
                    .CommandText = strSQL
                    oledbDr = .ExecuteReader()

                    While oledbDr.Read
                        ' A row with a null FileSuffix is skipped entirely, even if its tag is one
                        ' of the two expanded below.
                        If Not IsDBNull(oledbDr.Item("FileSuffix")) Then
                            '* Add different output files here
                            If Not IsDBNull(oledbDr.Item("Tag")) AndAlso CType(oledbDr.Item("Tag"), String).Trim = "MorphologyTimeLine" Then
                                '* Check both MorphologyTimeLine and MorphologyConstants files
                                GetOutputFileList.Add("_MorphologyTimeLine.csv")
                                GetOutputFileList.Add("_MorphologyConstants.csv")
                            ElseIf Not IsDBNull(oledbDr.Item("Tag")) AndAlso CType(oledbDr.Item("Tag"), String).Trim = "DESummary" Then
                                '* Check both DESummary1 and DESummary2 files
                                GetOutputFileList.Add("_DESummary1.csv")
                                GetOutputFileList.Add("_DESummary2.csv")
                            Else
                                ' Any other tag contributes its trimmed FileSuffix exactly as
                                ' stored.
                                GetOutputFileList.Add((CType(oledbDr.Item("FileSuffix"), String)).Trim)
                            End If
                        End If
                    End While
                    oledbDr.Close()
                End With
            End If
        Catch ex As Exception
            WriteUnhandledError("GetOutputFileList", "frmExplorer", ex, "")
        Finally
            disconnectFromData(dbCon)
            dbCon = Nothing
            oledbCmd = Nothing
            oledbDr = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when two or more active specific storms fall on the same date within the
    ''' scenario's simulation window. The scenario ID only sets the window; the storm query filters
    ''' on Active and date alone. Any error is logged and gives False.
    ''' </summary>
    Private Function MultipleStormsHaveSameDate(ByVal scenarioId As Integer) As Boolean
        Dim dbCon As System.Data.OleDb.OleDbConnection = Nothing
        Dim oledbCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim oledbDr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim blnFoundMultipleSpecificStorm As Boolean = False

        Try
            dbCon = New System.Data.OleDb.OleDbConnection()
            oledbCmd = New System.Data.OleDb.OleDbCommand()

            If modDataControl.connectToData(dbCon, "") Then
                oledbCmd.Connection = dbCon
                Dim intStartYear As Integer = 0
                Dim intStartMonth As Integer = 0
                Dim intDuration As Integer = 0
                Dim intStartDay As Integer = 1
                Dim dtmStartDate As DateTime
                Dim dtmEndDate As DateTime

                strSQL = "SELECT s.StartYear, s.StartMonth, s.Duration" _
                    & " FROM tblScenario s" _
                    & " WHERE s.ScenarioID = @ScenarioID;"
                oledbCmd.CommandText = strSQL
                oledbCmd.Parameters.Clear()
                oledbCmd.Parameters.AddWithValue("@ScenarioID", scenarioId)
                oledbDr = oledbCmd.ExecuteReader()

                If oledbDr.Read() Then
                    intStartYear = IIf(IsDBNull(oledbDr("StartYear")), 0, oledbDr("StartYear"))
                    intStartMonth = IIf(IsDBNull(oledbDr("StartMonth")), 0, oledbDr("StartMonth"))
                    intDuration = IIf(IsDBNull(oledbDr("Duration")), 0, oledbDr("Duration"))
                End If
                oledbDr.Close()

                ' The window starts on day 1 of StartMonth in StartYear and ends on the same month
                ' and day Duration years later; a Duration of 50 puts the end exactly 50 years
                ' after the start. A missing row, or a null year or month, leaves zeros that make
                ' the Date constructor throw, so the function returns False.
                dtmStartDate = New Date(intStartYear, intStartMonth, intStartDay)
                dtmEndDate = New Date(intStartYear + intDuration, intStartMonth, intStartDay)

                ' BETWEEN includes both ends of the window. Grouping on DateOfStorm counts storms
                ' per exact stored value, so two storms with the same stored date give a Total of
                ' 2 and stop the loop.
                strSQL = "SELECT ss.DateOfStorm, COUNT(SS.DateOfStorm) AS Total" _
                    & " FROM tblSpecificStorms ss" _
                    & " WHERE ss.Active = True" _
                    & " AND ss.DateOfStorm BETWEEN @StartDate AND @EndDate" _
                    & " GROUP BY ss.DateOfStorm;"
                oledbCmd.CommandText = strSQL
                oledbCmd.Parameters.Clear()
                ' Parameters are bound by position, so @StartDate must be added before @EndDate.
                oledbCmd.Parameters.AddWithValue("@StartDate", dtmStartDate)
                oledbCmd.Parameters.AddWithValue("@EndDate", dtmEndDate)
                oledbDr = oledbCmd.ExecuteReader()

                While oledbDr.Read()
                    If CInt(IIf(IsNothing(oledbDr("Total")), 0, oledbDr("Total"))) > 1 Then
                        blnFoundMultipleSpecificStorm = True
                        Exit While
                    End If
                End While
                oledbDr.Close()
            End If
        Catch ex As Exception
            WriteUnhandledError("MultipleStormsHaveSameDate", "frmExplorer", ex, "")
        Finally
            disconnectFromData(dbCon)
            dbCon = Nothing
            oledbCmd = Nothing
            oledbDr = Nothing
        End Try

        Return blnFoundMultipleSpecificStorm
    End Function

    ''' <summary>
    ''' Returns True when any active specific storm lies strictly before the start or after the end
    ''' of the scenario's window, which is built the same way as in MultipleStormsHaveSameDate.
    ''' Storms exactly on either boundary count as inside. Errors, including the zero year or month
    ''' case, are logged and give False.
    ''' </summary>
    Private Function StormDatesOutsideRange(ByVal scenarioId As Integer) As Boolean
        Dim dbCon As System.Data.OleDb.OleDbConnection = Nothing
        Dim oledbCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim oledbDr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim blnFoundStormOutsideRange As Boolean = False

        Try
            dbCon = New System.Data.OleDb.OleDbConnection()
            oledbCmd = New System.Data.OleDb.OleDbCommand()

            If modDataControl.connectToData(dbCon, "") Then
                oledbCmd.Connection = dbCon
                Dim intStartYear As Integer = 0
                Dim intStartMonth As Integer = 0
                Dim intDuration As Integer = 0
                Dim intStartDay As Integer = 1
                Dim dtmStartDate As DateTime
                Dim dtmEndDate As DateTime

                strSQL = "SELECT s.StartYear, s.StartMonth, s.Duration" _
                    & " FROM tblScenario s" _
                    & " WHERE s.ScenarioID = @ScenarioID;"
                oledbCmd.CommandText = strSQL
                oledbCmd.Parameters.Clear()
                oledbCmd.Parameters.AddWithValue("@ScenarioID", scenarioId)
                oledbDr = oledbCmd.ExecuteReader()

                If oledbDr.Read() Then
                    intStartYear = IIf(IsDBNull(oledbDr("StartYear")), 0, oledbDr("StartYear"))
                    intStartMonth = IIf(IsDBNull(oledbDr("StartMonth")), 0, oledbDr("StartMonth"))
                    intDuration = IIf(IsDBNull(oledbDr("Duration")), 0, oledbDr("Duration"))
                End If
                oledbDr.Close()

                dtmStartDate = New Date(intStartYear, intStartMonth, intStartDay)
                dtmEndDate = New Date(intStartYear + intDuration, intStartMonth, intStartDay)

                strSQL = "SELECT COUNT(ss.SpecificStormId) AS Total" _
                    & " FROM tblSpecificStorms ss" _
                    & " WHERE ss.Active = True" _
                    & " AND (ss.DateOfStorm < @StartDate OR ss.DateOfStorm > @EndDate);"
                oledbCmd.CommandText = strSQL
                oledbCmd.Parameters.Clear()
                oledbCmd.Parameters.AddWithValue("@StartDate", dtmStartDate)
                oledbCmd.Parameters.AddWithValue("@EndDate", dtmEndDate)

                ' COUNT returns a single value, so ExecuteScalar reads it directly. A single
                ' active storm outside the window is enough to block the run.
                If CInt(oledbCmd.ExecuteScalar()) > 0 Then
                    blnFoundStormOutsideRange = True
                End If
            End If
        Catch ex As Exception
            WriteUnhandledError("StormDatesOutsideRange", "frmExplorer", ex, "")
        Finally
            disconnectFromData(dbCon)
            dbCon = Nothing
            oledbCmd = Nothing
            oledbDr = Nothing
        End Try

        Return blnFoundStormOutsideRange
    End Function

    ''' <summary>
    ''' Shared check that tblStorm, tblProfile and tblReach each hold at least one row. The result
    ''' starts as True, so True is returned if the connection fails or an error occurs before the
    ''' final assignment.
    ''' </summary>
    Public Shared Function HasRequiredInformationForStormResponseImport() As Boolean
        Dim dbCon As System.Data.OleDb.OleDbConnection = Nothing
        Dim oledbCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim oledbDr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim blnHasRecords As Boolean = True
        Dim intStormRecordCount As Integer
        Dim intProfileRecordCount As Integer
        Dim intReachRecordCount As Integer

        Try
            dbCon = New System.Data.OleDb.OleDbConnection()
            oledbCmd = New System.Data.OleDb.OleDbCommand()

            If modDataControl.connectToData(dbCon, "") Then
                intStormRecordCount = 0
                intProfileRecordCount = 0
                intReachRecordCount = 0
                oledbCmd.Connection = dbCon

                strSQL = "SELECT COUNT(1) FROM tblStorm;"
                oledbCmd.CommandText = strSQL
                ' Execute the data reader
                oledbDr = oledbCmd.ExecuteReader()
                If oledbDr.Read Then
                    ' The count is read with GetInt32; if Read returns False, the count stays 0.
                    intStormRecordCount = oledbDr.GetInt32(0)
                    oledbDr.Close()
                End If
                strSQL = "SELECT COUNT(1) FROM tblProfile;"
                oledbCmd.CommandText = strSQL
                ' Execute the data reader
                oledbDr = oledbCmd.ExecuteReader()
                If oledbDr.Read Then
                    intProfileRecordCount = oledbDr.GetInt32(0)
                    oledbDr.Close()
                End If
                strSQL = "SELECT COUNT(1) FROM tblReach;"
                oledbCmd.CommandText = strSQL
                ' Execute the data reader
                oledbDr = oledbCmd.ExecuteReader()
                If oledbDr.Read Then
                    intReachRecordCount = oledbDr.GetInt32(0)
                    oledbDr.Close()
                End If

                ' And evaluates all three comparisons without short-circuiting, and every count
                ' must be positive for True. For example, 5 storms, 12 profiles and 0 reaches give
                ' False.
                blnHasRecords = (intStormRecordCount > 0) And (intProfileRecordCount > 0) And (intReachRecordCount > 0)
            End If
        Catch ex As Exception
            WriteUnhandledError("HasRequiredInformationForStormResponseImport", "frmExplorer", ex, "")
        Finally
            disconnectFromData(dbCon)
            dbCon = Nothing
            oledbCmd = Nothing
            oledbDr = Nothing
        End Try

        Return blnHasRecords
    End Function

End Class
