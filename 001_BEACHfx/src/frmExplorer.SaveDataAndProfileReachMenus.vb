' Writes grid edits back to the OleDb database and handles the tree menu commands that add or
' delete profile and reach records. Saving pushes the grid's bound DataTable through the shared
' data adapter. It then asks the selected tree node to reload the grid and redraw the profile and
' plan graphs. The add commands insert a row, read its new key with SELECT @@IDENTITY on the same
' connection, and build the matching tree node and its header children. The delete commands use
' tnRightClickSelectedNode, set by the tree's right-click handling, as their target and shared
' state. Each handler opens its own connection through connectToData and closes it in Finally.
Imports System.Data.OleDb
Imports System.Drawing.Graphics
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinExplorerBar
Imports Gigasoft.ProEssentials
Imports GridTools


Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form

#Region "frmExplorer Level Variables"
    'Global Variables for Current Instance of Form

#End Region

#Region "frmExplorer Control Declarations"

#End Region

    ''' <summary>
    ''' Saves every pending change in the grid's DataTable through daData, clears the
    ''' change-tracking collections, then re-selects the current tree node so that the grid and both
    ''' graphs show what the database now holds.
    ''' </summary>
    Private Sub cmdSaveData_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs)
        Dim dtTable As DataTable = Nothing, _
                iDeleteRow As Integer = 0, _
                tnTempTreeNode As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing

        Try
            'Set the Mouse Pointer
            Me.Cursor = Cursors.WaitCursor

            'Extract dataset from grid
            dtTable = CType(ugDataGrid.DataSource, DataTable)
            ' Exit Sub inside Try still runs Finally, so the wait cursor is reset even when the
            ' grid has no bound table.
            If dtTable Is Nothing Then Exit Sub

            'Update database
            daData.ContinueUpdateOnError = True
            ' With ContinueUpdateOnError set, ADO.NET does not throw on a row that fails to save.
            ' It records a row error on that row and goes on to the next, so one bad row does not
            ' stop the others from being written.
            daData.Update(dtTable)

            ' The node is captured once here so that the reload step below works on the selection
            ' as it stood right after the update.
            If tvNavigationTree.SelectedNodes.Count > 0 Then tnTempTreeNode = tvNavigationTree.SelectedNodes(0)

            'Removed the changed rows from the collection
            For iDeleteRow = 1 To colTypeChanged.Count
                ' Removing index 1 once for each item counted at loop start empties the one-based
                ' collection. For example, a count of 3 gives three removals of the current first
                ' item.
                colTypeChanged.Remove(1)
            Next

            'Removed the changed rows from the collection
            For iDeleteRow = 1 To colYAxisChanged.Count
                colYAxisChanged.Remove(1)
            Next

            'Removed the changed rows from the collection
            For iDeleteRow = 1 To colYAxisChanged.Count
                colYAxisChanged.Remove(1)
            Next
            ' Select Case True runs the first Case whose TypeOf test is true, which dispatches to
            ' the ItemSelected overload of the node's class. Header, damage-function and
            ' function-type nodes take fewer flags than the others.
            If Not tnTempTreeNode Is Nothing Then
                Select Case True
                    Case TypeOf tnTempTreeNode Is clsProfile
                        CType(tnTempTreeNode, clsProfile).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, False, True)
                    Case TypeOf tnTempTreeNode Is clsReach
                        CType(tnTempTreeNode, clsReach).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, False, True)
                    Case TypeOf tnTempTreeNode Is clsTreeNodeHeader
                        CType(tnTempTreeNode, clsTreeNodeHeader).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView)
                    Case TypeOf tnTempTreeNode Is clsDamageElement
                        CType(tnTempTreeNode, clsDamageElement).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, False, True)
                    Case TypeOf tnTempTreeNode Is clsLot
                        CType(tnTempTreeNode, clsLot).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, False, True)
                    Case TypeOf tnTempTreeNode Is clsDamageFunctions
                        CType(tnTempTreeNode, clsDamageFunctions).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, False)
                    Case TypeOf tnTempTreeNode Is clsFunctionType
                        CType(tnTempTreeNode, clsFunctionType).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, False)
                End Select
            End If

            ' After the grid is reloaded, the same kind of dispatch rebuilds pgProfileView and
            ' pgPlanView for the selected node. Node types not listed here leave the graphs
            ' untouched.
            If tvNavigationTree.SelectedNodes.Count > 0 Then
                Select Case True
                    Case TypeOf tvNavigationTree.SelectedNodes(0) Is clsProfile
                        CType(tvNavigationTree.SelectedNodes(0), clsProfile).GenerateGraphs(pgProfileView, pgPlanView)
                    Case TypeOf tvNavigationTree.SelectedNodes(0) Is clsReach
                        CType(tvNavigationTree.SelectedNodes(0), clsReach).GenerateGraphs(pgProfileView, pgPlanView)
                    Case TypeOf tvNavigationTree.SelectedNodes(0) Is clsTreeNodeHeader
                        CType(tvNavigationTree.SelectedNodes(0), clsTreeNodeHeader).GenerateGraphs(pgProfileView, pgPlanView)
                    Case TypeOf tvNavigationTree.SelectedNodes(0) Is clsDamageElement
                        CType(tvNavigationTree.SelectedNodes(0), clsDamageElement).GenerateGraphs(pgProfileView, pgPlanView)
                    Case TypeOf tvNavigationTree.SelectedNodes(0) Is clsLot
                        CType(tvNavigationTree.SelectedNodes(0), clsLot).GenerateGraphs(pgProfileView, pgPlanView)
                    Case TypeOf tvNavigationTree.SelectedNodes(0) Is clsDamageFunctions
                        CType(tvNavigationTree.SelectedNodes(0), clsDamageFunctions).GenerateGraphs(pgProfileView, pgPlanView)
                End Select
            End If
        Catch excep As Exception
            ' Errors are logged rather than rethrown, so a failed save leaves the form open with
            ' whatever rows the grid still holds.
            WriteUnhandledError("cmdSaveData.Click", "frmExplorer", excep, "")
        Finally

            'Reset the Mouse Pointer
            Me.Cursor = Cursors.Default
            dtTable = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Writes the row of one edited cell to tblDamageFunctionLookupGrouped. A row with an ID is
    ''' updated one column at a time. A row without an ID is inserted only once
    ''' FunctionDescriptionGroupID has a value. Returns True unless an exception was caught. Because
    ''' conn is ByRef, the caller's connection variable is closed and set to Nothing when this
    ''' returns.
    ''' </summary>
    Private Function SaveDamageFunctionLookupData(ByRef ugCell As UltraGridCell, _
                                                  ByRef dtTable As DataTable, _
                                                  ByRef conn As OleDbConnection) As Boolean
        Dim strSql As String = ""

        Dim CMD As New OleDbCommand
        Dim blnReturnValue As Boolean = True

        Try
            'Check whether this is a new record.
            If Not IsDBNull(ugCell.Row.Cells("ID").Value) Then
                'Need to update the table for changes
                strSql = "UPDATE tblDamageFunctionLookupGrouped Set " & ugCell.Column.ToString & _
                        "=?" & " Where " & "ID=?"

                ' The SQL column name is taken from the grid column's text, so this path depends
                ' on the grid column keys matching the table's column names.
                CMD.Connection = conn
                CMD.CommandText = strSql
                ' OleDb binds "?" placeholders by position, not by name. The value must therefore
                ' be added before the ID to match "col=? Where ID=?".
                CMD.Parameters.AddWithValue("@Value", ugCell.Value)
                CMD.Parameters.AddWithValue("@ID", ugCell.Row.Cells("ID").Value)
                CMD.ExecuteNonQuery()

                'Reset the color of pink back to white on successful update.
                ugCell.Appearance.BackColor = COLOR_NORMAL_ROWS
            Else 'This is an update to a new row
                'Only save the row upon the completion of a full row.

                If Not IsDBNull(ugCell.Row.Cells("FunctionDescriptionGroupID").Value) Then
                    ' The seven parameters added below must follow the order of this column list,
                    ' since OleDb ignores the parameter names.
                    strSql = "INSERT INTO tblDamageFunctionLookupGrouped ( DamageTypeID, " & _
                            "DamageElementTypeID, DamageComponentCodeID, FoundationTypeID, " & _
                            "ConstructionTypeID, ArmorTypeID, FunctionDescriptionGroupID) " & _
                            "VALUES (?, ?, ?, ?, ?, ?, ?);"

                    CMD.CommandText = strSql    'Work with the same function and connection in this subroutine
                    CMD.Connection = conn
                    CMD.Parameters.AddWithValue("@DamageTypeID", ugCell.Row.Cells("DamageTypeID").Value)
                    CMD.Parameters.AddWithValue("@DamageElementTypeID", ugCell.Row.Cells("DamageElementTypeID").Value)
                    CMD.Parameters.AddWithValue("@DamageComponentCodeID", ugCell.Row.Cells("DamageComponentCodeID").Value)
                    CMD.Parameters.AddWithValue("@FoundationTypeID", ugCell.Row.Cells("FoundationTypeID").Value)
                    CMD.Parameters.AddWithValue("@ConstructionTypeID", ugCell.Row.Cells("ConstructionTypeID").Value)
                    CMD.Parameters.AddWithValue("@ArmorTypeID", ugCell.Row.Cells("ArmorTypeID").Value)
                    CMD.Parameters.AddWithValue("@FunctionDescriptionGroupID", ugCell.Row.Cells("FunctionDescriptionGroupID").Value)
                    CMD.ExecuteNonQuery()
                    ' The insert's parameters are cleared so that the identity query below runs
                    ' with none attached.
                    CMD.Parameters.Clear()

                    'Get the generated ID for the new row.
                    CMD.CommandText = "SELECT @@IDENTITY;"
                    ' @@IDENTITY returns the last key generated on this connection, which is the
                    ' row just inserted. Storing it in the ID cell sends later edits of this row
                    ' down the UPDATE branch.
                    ugCell.Row.Cells("ID").Value = CMD.ExecuteScalar

                    'Reset the color of pink back to white on successful update.
                    ugCell.Appearance.BackColor = COLOR_NORMAL_ROWS

                End If


                ' AcceptChanges marks every row of the table as unchanged. A later adapter Update
                ' on this table will therefore send nothing for rows edited before this point. It
                ' runs even when the incomplete new row was not inserted.
                dtTable.AcceptChanges()

                'Now set the grid datasource to the table and update the grid
                'from the data source
                ugDataGrid.DataSource = dtTable
                ugDataGrid.UpdateData()

            End If
        Catch excep As Exception
            WriteUnhandledError("SaveDamageFunctionLookupData", "frmExplorer", excep, "")
            blnReturnValue = False
        Finally
            ' Finally runs on success and failure alike, so the connection is released and the
            ' return value is set in both cases.
            Call disconnectFromData(conn)
            conn = Nothing
            CMD = Nothing
            SaveDamageFunctionLookupData = blnReturnValue
        End Try
    End Function

    ''' <summary>
    ''' Adds a profile with the next ProfileNumber, builds its tree node and its two header
    ''' children, and refreshes the grid if the grid is showing profiles.
    ''' </summary>
    Private Sub mnuAddProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddProfile.Click
        Dim strSQL As String = ""
        Dim conn As OleDbConnection = Nothing
        Dim reader As OleDbDataReader = Nothing
        Dim ComAgent As OleDbCommand = Nothing
        Dim lngInsertID As Integer = 0
        Dim tmpProfileNode As clsProfile = Nothing
        Dim lngMaxSortOrder As Integer = 0
        Try
            'Create Data Access Objects
            conn = New OleDbConnection
            ComAgent = New OleDbCommand
            Dim ComTemp As New OleDbCommand

            Me.Cursor = Cursors.WaitCursor

            ' All database work is skipped when connectToData returns False. Finally still
            ' disconnects and resets the cursor.
            If connectToData(conn, "") Then
                'Insert Profile in the database
                strSQL = "SELECT MAX(ProfileNumber) AS MaxPRNumber FROM tblProfile"
                ComAgent.CommandText = strSQL
                ComAgent.Connection = conn

                ' MAX over an empty table returns DBNull, so the first profile gets number 1.
                ' Otherwise the query runs a second time and one is added. For example, a maximum
                ' of 4 gives 5.
                If IsDBNull(ComAgent.ExecuteScalar) Then
                    lngMaxSortOrder = 1
                Else
                    lngMaxSortOrder = ComAgent.ExecuteScalar + 1
                End If

                ' The number is concatenated into the SQL text. The description and the
                ' submerged-profile flag are fixed literals.
                strSQL = "INSERT INTO tblProfile ( ProfileNumber, ProfileDescription, DetailedSubmergedProfileFlag ) " & _
                         "Values (" & lngMaxSortOrder & ",'New Profile', True);"
                ComAgent.CommandText = strSQL
                ComAgent.Connection = conn
                ComAgent.ExecuteNonQuery()

                'Get the ID for the profile
                strSQL = "SELECT @@IDENTITY;"
                ' The identity query runs on the same connection as the insert, which is what
                ' makes @@IDENTITY return the new ProfileID.
                ComTemp = New OleDbCommand(strSQL, conn)
                reader = ComTemp.ExecuteReader
                reader.Read()
                lngInsertID = reader.Item(0)
                reader.Close()
                ' The new node carries the database key, which the header nodes below take through
                ' tmpProfileNode.ProfileID.
                tmpProfileNode = New clsProfile(tvNavigationTree, "New Profile", lngInsertID, True)

                'Refresh Data Grid and graphs
                If ugDataGrid.Tag = "Profile" Then
                    tmpProfileNode.ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, True, True)
                End If

                Dim tmpDetailedSubmergedNode As clsTreeNodeHeader = Nothing
                ' Zero is passed for the two arguments before the profile ID. The reach headers
                ' built in mnuAddReach pass the reach ID in the second of them.
                tmpDetailedSubmergedNode = New clsTreeNodeHeader(tvNavigationTree, "Detailed Submerged Profile", enuTreeNodeHeaderType.SubmergedProfiles, 0, 0, tmpProfileNode.ProfileID)
                Dim tmpProfileReachNode As clsTreeNodeHeader = Nothing
                tmpProfileReachNode = New clsTreeNodeHeader(tvNavigationTree, "Reaches", enuTreeNodeHeaderType.Reaches, 0, 0, tmpProfileNode.ProfileID)
            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuAddProfile_Click", "frmExplorer", excep, "")
        Finally
            Call disconnectFromData(conn)
            tmpProfileNode = Nothing
            ComAgent = Nothing
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            reader = Nothing

            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the right-clicked profile. When the grid lists profiles, it does so by deleting the
    ''' matching grid rows. Otherwise it issues SQL deletes, cleans up reach-dependent rows, and
    ''' removes the tree node. In both cases the profile's submerged-profile rows are then deleted.
    ''' </summary>
    Private Sub mnuDeleteProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteProfile.Click
        Dim strSql As String = "" _
                , ComAgent As OleDbCommand = Nothing _
                , conn As OleDbConnection = Nothing _
                , tmpRow As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing _
                , lngProfileID As Integer = 0 _
                , tnHeader As clsTreeNodeHeader = Nothing _
                , bResponse As MsgBoxResult

        Try
            conn = New OleDbConnection
            ComAgent = New OleDbCommand

            bResponse = MsgBox("Do you want to delete the selected item?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Delete Item")

            ' Answering No leaves through Finally, which calls disconnectFromData on a connection
            ' that was never opened.
            If bResponse = MsgBoxResult.No Then
                Exit Sub
            End If

            ' The right-clicked node is cast to clsProfile and its parent to clsTreeNodeHeader. A
            ' node of any other shape throws, and the error is logged by the Catch.
            If connectToData(conn, "") Then
                'db edit
                lngProfileID = CType(tnRightClickSelectedNode, clsProfile).ProfileID
                tnHeader = CType(tnRightClickSelectedNode.Parent, clsTreeNodeHeader)
                ' bolTreeViewDeletion is True only while the grid rows of this profile are deleted
                ' and the active node is moved to the parent header. It is reset to False after
                ' both steps.
                If ugDataGrid.Tag = "Profile" Then
                    bolTreeViewDeletion = True
                    For Each tmpRow In ugDataGrid.Rows
                        ' The IsDBNull check comes first so that the comparison never runs on a
                        ' row without a ProfileID, such as an unsaved new row.
                        If Not IsDBNull(tmpRow.Cells("ProfileID").Value) AndAlso tmpRow.Cells("ProfileID").Value = lngProfileID Then
                            tmpRow.Delete()
                        End If
                    Next
                    tvNavigationTree.ActiveNode = tnHeader
                    bolTreeViewDeletion = False
                Else
                    'Delete the profile from tblprofile
                    strSql = "DELETE * From tblProfile Where ProfileID=" & lngProfileID
                    ' The command object is reused for every statement in this branch. Each one
                    ' re-sets the connection and text before running.
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()
                    ' The cleanup helper receives the same command, so it runs on this open
                    ' connection.
                    DeleteOrphanedShorelineObjects(ComAgent)

                    'Delete the planned nourishment alternatives whose reach
                    'no longer exists
                    strSql = "DELETE From tblReachPlannedNourishmentAlternative pna " & _
                             "Where pna.ReachID not in (select r.ReachID from tblReach r)"
                    ' These three deletes select rows whose ReachID is no longer in tblReach,
                    ' rather than naming the profile's reaches. They remove whatever
                    ' reach-dependent rows have lost their reach by this point.
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()

                    'Delete the emergency nourishment alternatives whose reach
                    'no longer exists
                    strSql = "DELETE From tblReachEmergencyNourishmentAlternative ena " & _
                             "Where ena.ReachID not in (select r.ReachID from tblReach r)"
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()

                    'Delete the planform rates whose reach
                    'no longer exists
                    strSql = "DELETE From tblReachPlanformRate rpr " & _
                             "Where rpr.ReachID not in (select r.ReachID from tblReach r)"
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()

                    ' The active node is moved to the header before the profile node is removed,
                    ' so it never points into the removed subtree, the profile itself included.
                    If tnRightClickSelectedNode Is tvNavigationTree.ActiveNode OrElse tnRightClickSelectedNode.IsAncestorOf(tvNavigationTree.ActiveNode) Then
                        tvNavigationTree.ActiveNode = tnHeader
                        tvNavigationTree.ActiveNode.Selected = True
                    End If
                    CType(tnRightClickSelectedNode, clsProfile).Remove()
                    ' Grids tagged as listing alternatives or rates for all reaches are reloaded,
                    ' since the deletes above changed the tables they show.
                    If ugDataGrid.Tag = "ENAReachAll" Or ugDataGrid.Tag = "PNAReachAll" Or ugDataGrid.Tag = "RPRReachAll" Then
                        RefreshGridAndGraph(True, True)
                    End If
                End If


                'Delete Profile from Submerged Profile table
                strSql = "delete * from tblSubmergedProfile where ProfileID=" & lngProfileID
                ' This delete sits outside the If, so it runs in both the grid-row branch and the
                ' SQL branch.
                ComAgent.Connection = conn
                ComAgent.CommandText = strSql
                ComAgent.ExecuteNonQuery()
            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuDeleteProfile_Click", "frmExplorer", excep, "")
        Finally
            Call disconnectFromData(conn)
            conn = Nothing
            ComAgent = Nothing
            tmpRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds a reach under the profile implied by the right-clicked node. It gives the reach the
    ''' next ReachNumber and creates its node with four header children for emergency nourishment,
    ''' planned nourishment, planform rate and lots.
    ''' </summary>
    Private Sub mnuAddReach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddReach.Click
        Dim strSQL As String = ""
        Dim conn As OleDbConnection = Nothing
        Dim reader As OleDbDataReader = Nothing
        Dim ComAgent As OleDbCommand = Nothing
        Dim lngInsertID As Integer = 0
        Dim intProfileID As Integer = 0
        Dim tmpReachNode As clsReach = Nothing
        Dim lngMaxSortOrder As Integer = 0

        Try
            conn = New OleDbConnection
            ComAgent = New OleDbCommand
            Dim ComTemp As New OleDbCommand

            Me.Cursor = Cursors.WaitCursor
            If connectToData(conn, "") Then
                'Insert Reach in the database
                strSQL = "SELECT MAX(ReachNumber) AS MaxPRNumber FROM tblReach"
                ComAgent.CommandText = strSQL
                ComAgent.Connection = conn

                If IsDBNull(ComAgent.ExecuteScalar) Then
                    lngMaxSortOrder = 1
                Else
                    lngMaxSortOrder = ComAgent.ExecuteScalar + 1
                End If

                ' The profile ID is read from whichever node type was right-clicked. If none of
                ' the three types matches, intProfileID stays 0 and the reach is inserted with
                ' ProfileID 0.
                Select Case True
                    Case TypeOf tnRightClickSelectedNode Is clsProfile
                        intProfileID = CType(tnRightClickSelectedNode, clsProfile).ProfileID
                    Case TypeOf tnRightClickSelectedNode Is clsReach
                        intProfileID = CType(tnRightClickSelectedNode, clsReach).ProfileID
                    Case TypeOf tnRightClickSelectedNode Is clsTreeNodeHeader
                        intProfileID = CType(tnRightClickSelectedNode, clsTreeNodeHeader).ProfileID
                End Select

                ' ReachNumber is numbered across the whole of tblReach, not within the profile,
                ' because the MAX query above has no ProfileID filter.
                strSQL = "INSERT INTO tblReach ( ReachNumber, ReachDescription, ProfileID ) " & _
                         "Values (" & lngMaxSortOrder & ",'New Reach', " & _
                         intProfileID & ");"
                ComAgent.CommandText = strSQL
                ComAgent.Connection = conn
                ComAgent.ExecuteNonQuery()

                'Get the ID for the reach
                strSQL = "SELECT @@IDENTITY;"
                ' This query reads the new ReachID on the same connection, as in
                ' mnuAddProfile_Click.
                ComTemp = New OleDbCommand(strSQL, conn)
                reader = ComTemp.ExecuteReader
                reader.Read()
                lngInsertID = reader.Item(0)
                reader.Close()
                tmpReachNode = New clsReach(tvNavigationTree, "New Reach", lngInsertID, intProfileID, True)

                Dim tmpENATreeNodeHeader As clsTreeNodeHeader
                ' Each header gets the reach ID and profile ID of the new reach node, which ties
                ' it to that reach's child records.
                tmpENATreeNodeHeader = New clsTreeNodeHeader(tvNavigationTree, "Emergency Nourishment Alternative", enuTreeNodeHeaderType.ReachEmergencyNourishment, 0, tmpReachNode.ReachID, tmpReachNode.ProfileID)

                Dim tmpPNATreeNodeHeader As clsTreeNodeHeader
                tmpPNATreeNodeHeader = New clsTreeNodeHeader(tvNavigationTree, "Planned Nourishment Alternative", enuTreeNodeHeaderType.ReachPlannedNourishment, 0, tmpReachNode.ReachID, tmpReachNode.ProfileID)

                Dim tmpRPRTreeNodeHeader As clsTreeNodeHeader
                tmpRPRTreeNodeHeader = New clsTreeNodeHeader(tvNavigationTree, "Reach Planform Rate", enuTreeNodeHeaderType.ReachPlanformRate, 0, tmpReachNode.ReachID, tmpReachNode.ProfileID)

                Dim tmpLotTreeNodeHeader As clsTreeNodeHeader
                tmpLotTreeNodeHeader = New clsTreeNodeHeader(tvNavigationTree, "Lots", enuTreeNodeHeaderType.Lots, 0, tmpReachNode.ReachID, tmpReachNode.ProfileID)

                ' The grid tag names the profile whose reaches it lists. For example, "Reach|PR7"
                ' shows profile 7. The new reach is loaded into the grid only when that profile is
                ' showing.
                If ugDataGrid.Tag = "Reach|PR" & intProfileID Then
                    tmpReachNode.ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, True, True)
                End If
            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuAddReach_Click", "frmExplorer", excep, "")
        Finally
            Call disconnectFromData(conn)
            ComAgent = Nothing
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            reader = Nothing

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the right-clicked reach. When the grid lists the reaches of its profile, this is
    ''' done through grid row deletion. Otherwise it deletes the reach and its alternatives and
    ''' planform rates by ReachID, then removes its tree node.
    ''' </summary>
    Private Sub mnuDeleteReach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteReach.Click
        Dim strSql As String = "" _
                , ComAgent As OleDbCommand = Nothing _
                , conn As OleDbConnection = Nothing _
                , tmpRow As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing _
                , lngReachID As Integer = 0 _
                , tnHeader As clsTreeNodeHeader = Nothing _
                , bResponse As MsgBoxResult

        Try
            conn = New OleDbConnection
            ComAgent = New OleDbCommand

            bResponse = MsgBox("Do you want to delete the selected item?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Delete Item")

            ' On No, Exit Sub skips the wait cursor but still runs Finally.
            If bResponse = MsgBoxResult.No Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            If connectToData(conn, "") Then
                lngReachID = CType(tnRightClickSelectedNode, clsReach).ReachID
                tnHeader = CType(tnRightClickSelectedNode.Parent, clsTreeNodeHeader)
                ' The tag test compares against the reach's own ProfileID, so only a grid listing
                ' this reach's profile takes the row-deletion path.
                If ugDataGrid.Tag = "Reach|PR" & CType(tnRightClickSelectedNode, clsReach).ProfileID Then
                    bolTreeViewDeletion = True
                    For Each tmpRow In ugDataGrid.Rows
                        If Not IsDBNull(tmpRow.Cells("ReachID").Value) AndAlso tmpRow.Cells("ReachID").Value = lngReachID Then
                            tmpRow.Delete()
                        End If
                    Next
                    tvNavigationTree.ActiveNode = tnHeader
                    bolTreeViewDeletion = False
                Else
                    'Delete the reach from tblReach
                    strSql = "DELETE * From tblReach Where ReachID=" & lngReachID
                    ' Only the reach row itself is deleted first. The dependent tables are cleared
                    ' by ReachID in the statements that follow.
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()
                    ' The orphan cleanup runs right after the reach row is gone and before its
                    ' alternatives and rates are deleted, on the same command and connection.
                    DeleteOrphanedShorelineObjects(ComAgent)

                    'Delete the planned nourishment alternatives of the reach

                    strSql = "DELETE From tblReachPlannedNourishmentAlternative pna Where pna.ReachID=" & lngReachID
                    ' Unlike the profile deletion, these deletes name the reach directly, because
                    ' its ID is known here.
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()

                    'Delete the emergency nourishment alternatives of the reach
                    strSql = "DELETE From tblReachEmergencyNourishmentAlternative ena Where ena.ReachID=" & lngReachID
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()

                    'Delete the planform rates of the reach
                    strSql = "DELETE From tblReachPlanformRate rpr Where rpr.ReachID=" & lngReachID
                    ComAgent.Connection = conn
                    ComAgent.CommandText = strSql
                    ComAgent.ExecuteNonQuery()

                    ' The active node is moved to the header before the reach node is removed, so
                    ' it never points into the removed subtree, the reach itself included.
                    If tnRightClickSelectedNode Is tvNavigationTree.ActiveNode OrElse tnRightClickSelectedNode.IsAncestorOf(tvNavigationTree.ActiveNode) Then
                        tvNavigationTree.ActiveNode = tnHeader
                        tvNavigationTree.ActiveNode.Selected = True
                    End If
                    CType(tnRightClickSelectedNode, clsReach).Remove()

                    ' The grid is reloaded only after the node is removed, so a grid listing all
                    ' reaches no longer includes the deleted reach's rows.
                    If ugDataGrid.Tag = "ENAReachAll" Or ugDataGrid.Tag = "PNAReachAll" Or ugDataGrid.Tag = "RPRReachAll" Then
                        RefreshGridAndGraph(True, True)
                    End If
                End If

            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuDeleteReach_Click", "frmExplorer", excep, "")
        Finally
            Call disconnectFromData(conn)
            conn = Nothing
            ComAgent = Nothing
            tmpRow = Nothing

            Me.Cursor = Cursors.Default
        End Try

    End Sub


End Class
