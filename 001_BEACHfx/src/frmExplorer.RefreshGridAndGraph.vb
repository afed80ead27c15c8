' Keeps the explorer's graphs, data grid, tab selection and map highlights in step with what is
' selected in the navigation tree, updates tree node captions when descriptions are edited in the
' grid, and writes renames and deletions to the project database. Both refresh methods do nothing
' while the simulation thread is alive. Otherwise they raise bolUpdatingGrid and show a wait
' cursor for the whole update, and a Finally block always lowers the flag, repaints both graph
' views and restores the cursor, including on early exits and errors. The database methods open a
' connection through connectToData and always release it through disconnectFromData. Deleting
' function description groups can trigger a grid and graph refresh.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Threading
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

#Region "UI refresh"

    ''' <summary>
    ''' Redraws graphs for every node selected in the tree, not only the active one, and switches
    ''' tabs to match the node type. Unlike RefreshGridAndGraph, it does not touch the data grid or
    ''' the map.
    ''' </summary>
    Public Sub RefreshGraph()

        Dim ucNode As UltraTreeNode = Nothing

        ' The early Exit Sub for a running simulation still passes through the Finally block, so
        ' the graph views are repainted and bolUpdatingGrid ends up False even though no update
        ' was made.
        Try

            'if the simulation thread is active, then do no more
            If Not IsNothing(thrSimulation) AndAlso thrSimulation.IsAlive Then
                Exit Sub
            Else

                'indicate we are updating the grid
                bolUpdatingGrid = True
                Me.Cursor = Cursors.WaitCursor


                ' Every selected node draws into the same pair of graph controls, in the order
                ' they appear in SelectedNodes. With several nodes selected, each GenerateGraphs
                ' call works on the controls as the previous one left them.
                For Each ucNode In tvNavigationTree.SelectedNodes

                    ' Select Case True runs only the first case whose TypeOf test matches, so the
                    ' order of these cases decides which branch a node takes.
                    Select Case True

                        Case TypeOf ucNode Is clsReach
                            CType(ucNode, clsReach).GenerateGraphs(pgProfileView, pgPlanView)

                            utcTabControl.Tabs(0).Selected = True

                        Case TypeOf ucNode Is clsTreeNodeHeader
                            CType(ucNode, clsTreeNodeHeader).GenerateGraphs(pgProfileView, pgPlanView)

                            utcTabControl.Tabs(0).Selected = True

                        Case TypeOf ucNode Is clsScenario
                            ' Scenarios have no graphs. The second tab is brought forward and
                            ' their details are shown instead.
                            utcTabControl.Tabs(1).Selected = True
                            DisplayScenarioInformation(ucNode)

                        Case TypeOf ucNode Is clsProfile
                            CType(ucNode, clsProfile).GenerateGraphs(pgProfileView, pgPlanView)

                            utcTabControl.Tabs(0).Selected = True

                        Case TypeOf ucNode Is clsDamageElement
                            CType(ucNode, clsDamageElement).GenerateGraphs(pgProfileView, pgPlanView)

                            utcTabControl.Tabs(0).Selected = True

                        Case TypeOf ucNode Is clsLot
                            CType(ucNode, clsLot).GenerateGraphs(pgProfileView, pgPlanView)

                            utcTabControl.Tabs(0).Selected = True

                        Case TypeOf ucNode Is clsDamageFunctions
                            CType(ucNode, clsDamageFunctions).GenerateGraphs(pgProfileView, pgPlanView)

                            utcTabControl.Tabs(0).Selected = True
                            ' Damage function groups also force the first tab of the graphics tab
                            ' control, so their curves are visible.
                            utcTabControlGraphics.Tabs(0).Selected = True

                        Case TypeOf ucNode Is clsFunctionType
                            ' Function type nodes have no graph of their own, so both views are
                            ' hidden. The Finally block repaints them but does not make them
                            ' visible again.
                            pgProfileView.Visible = False
                            pgPlanView.Visible = False

                            utcTabControl.Tabs(0).Selected = True


                    End Select
                Next ucNode

            End If
            Exit Sub

        Catch ex As Exception
            WriteUnhandledError("RefreshGraph", "frmExplorer", ex)
            Exit Sub
        Finally
            ' The Finally block runs after every exit path, so the updating flag cannot stay set
            ' and the cursor cannot stay as a wait cursor after an exception.
            ucNode = Nothing
            bolUpdatingGrid = False
            pgProfileView.Refresh()
            pgPlanView.Refresh()
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Updates the grid and graph based on the current node
    ''' </summary>
    Public Sub RefreshGridAndGraph(Optional ByVal blnGridValuesChanged As Boolean = True, Optional ByVal blnSelectRow As Boolean = True)

        Dim ucNode As UltraTreeNode = Nothing

        Try

            'if the simulation thread is active, then do no more
            If Not IsNothing(thrSimulation) AndAlso thrSimulation.IsAlive Then
                Exit Sub
            Else

                'indicate we are updating the grid
                bolUpdatingGrid = True
                Me.Cursor = Cursors.WaitCursor

                ' The active node is used first. If there is none, the first selected node is
                ' used. If nothing is selected at all, the grid is hidden and the method leaves.
                ' The Finally block still resets the flag and cursor.
                ucNode = tvNavigationTree.ActiveNode

                If IsNothing(ucNode) Then
                    If tvNavigationTree.SelectedNodes.Count > 0 Then

                        ucNode = tvNavigationTree.SelectedNodes(0)
                    Else
                        ugDataGrid.Visible = False
                        Exit Sub
                    End If
                End If

                Select Case True

                    ' For a profile, the map is drawn for that profile, old highlights are
                    ' cleared, and then every reach in the profile is highlighted. The clear has
                    ' to come before the select, or earlier highlights would remain.
                    Case TypeOf ucNode Is clsProfile
                        CType(ucNode, clsProfile).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, blnGridValuesChanged, blnSelectRow)

                        utcTabControl.Tabs(0).Selected = True

                        'draw the profile on the map
                        DrawMapImage(AxMap1, CType(ucNode, clsProfile).ProfileID)
                        Map_ClearSelectedShapes(AxMap1)
                        Map_SelectReachesInProfile(AxMap1, CType(ucNode, clsProfile).ProfileID)

                    ' For a reach, the map is drawn for its profile with the reach given, and only
                    ' that one reach is highlighted.
                    Case TypeOf ucNode Is clsReach
                        CType(ucNode, clsReach).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, blnGridValuesChanged, blnSelectRow)

                        utcTabControl.Tabs(0).Selected = True

                        'draw the profile on the map
                        DrawMapImage(AxMap1, CType(ucNode, clsReach).ProfileID, CType(ucNode, clsReach).ReachID)
                        Map_ClearSelectedShapes(AxMap1)
                        Map_SelectReach(AxMap1, CType(ucNode, clsReach).ReachID)

                    ' A damage element highlights its whole chain of reach, then lot, then the
                    ' element itself, after clearing the selection. The map is scoped to the
                    ' element's profile and reach.
                    Case TypeOf ucNode Is clsDamageElement
                        CType(ucNode, clsDamageElement).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, blnGridValuesChanged, blnSelectRow)

                        utcTabControl.Tabs(0).Selected = True

                        'draw the profile on the map'
                        DrawMapImage(AxMap1, CType(ucNode, clsDamageElement).ProfileID, CType(ucNode, clsDamageElement).ReachID)
                        Map_ClearSelectedShapes(AxMap1)
                        Map_SelectReach(AxMap1, CType(ucNode, clsDamageElement).ReachID)
                        Map_SelectLot(AxMap1, CType(ucNode, clsDamageElement).LotID)
                        Map_SelectDamageElement(AxMap1, CType(ucNode, clsDamageElement).DEID)

                    Case TypeOf ucNode Is clsLot
                        CType(ucNode, clsLot).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, blnGridValuesChanged, blnSelectRow)

                        utcTabControl.Tabs(0).Selected = True

                        'draw the profile on the map'
                        DrawMapImage(AxMap1, CType(ucNode, clsLot).ProfileID, CType(ucNode, clsLot).ReachID)
                        Map_ClearSelectedShapes(AxMap1)
                        Map_SelectReach(AxMap1, CType(ucNode, clsLot).ReachID)
                        Map_SelectLot(AxMap1, CType(ucNode, clsLot).LotID)

                    ' Scenarios bring forward the second tab and clear map highlights. There is no
                    ' grid fill or map redraw here.
                    Case TypeOf ucNode Is clsScenario
                        utcTabControl.Tabs(1).Selected = True
                        DisplayScenarioInformation(ucNode)
                        Map_ClearSelectedShapes(AxMap1)

                    Case TypeOf ucNode Is clsDamageFunctions
                        ' Damage function and function type nodes call ItemSelected without
                        ' blnSelectRow, so that argument has no effect for them.
                        CType(ucNode, clsDamageFunctions).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, blnGridValuesChanged)

                        utcTabControl.Tabs(0).Selected = True
                        utcTabControlGraphics.Tabs(0).Selected = True
                        Map_ClearSelectedShapes(AxMap1)

                    Case TypeOf ucNode Is clsFunctionType
                        CType(ucNode, clsFunctionType).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, blnGridValuesChanged)

                        utcTabControl.Tabs(0).Selected = True
                        Map_ClearSelectedShapes(AxMap1)

                    ' Header nodes get no grid-change or row-selection flags. The header's
                    ' HeaderType decides how much of the map is redrawn and highlighted.
                    Case TypeOf ucNode Is clsTreeNodeHeader
                        CType(ucNode, clsTreeNodeHeader).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView)

                        'Clear selected shapes only if defines select type.
                        Select Case True
                            ' The four group header types only clear highlights and leave the
                            ' current map image as it is.
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.PROFILE_GROUP
                                Map_ClearSelectedShapes(AxMap1)
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.REACH_GROUP
                                Map_ClearSelectedShapes(AxMap1)
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.LOT_GROUP
                                Map_ClearSelectedShapes(AxMap1)
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.DAMAGE_ELEMENT_GROUP
                                Map_ClearSelectedShapes(AxMap1)
                            ' PROFILE_SELECTED passes -1 for both profile and reach to
                            ' DrawMapImage. Only the selection is cleared afterwards.
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.PROFILE_SELECTED
                                DrawMapImage(AxMap1, -1, -1)
                                Map_ClearSelectedShapes(AxMap1)
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.REACH_SELECTED
                                DrawMapImage(AxMap1, CType(ucNode, clsTreeNodeHeader).ProfileID)
                                Map_ClearSelectedShapes(AxMap1)
                                Map_SelectReachesInProfile(AxMap1, CType(ucNode, clsTreeNodeHeader).ProfileID)
                            ' LOT_SELECTED and DAMAGE_ELEMENT_SELECTED scope the map to the
                            ' header's profile and reach. They then highlight the parent items
                            ' plus every child in that reach or lot.
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.LOT_SELECTED
                                DrawMapImage(AxMap1, CType(ucNode, clsTreeNodeHeader).ProfileID, CType(ucNode, clsTreeNodeHeader).ReachID)
                                Map_ClearSelectedShapes(AxMap1)
                                Map_SelectReach(AxMap1, CType(ucNode, clsTreeNodeHeader).ReachID)
                                Map_SelectLotsInReach(AxMap1, CType(ucNode, clsTreeNodeHeader).ReachID)
                            Case CType(ucNode, clsTreeNodeHeader).HeaderType = HEADERCHILD_DETAILS.DAMAGE_ELEMENT_SELECTED
                                DrawMapImage(AxMap1, CType(ucNode, clsTreeNodeHeader).ProfileID, CType(ucNode, clsTreeNodeHeader).ReachID)
                                Map_ClearSelectedShapes(AxMap1)
                                Map_SelectReach(AxMap1, CType(ucNode, clsTreeNodeHeader).ReachID)
                                Map_SelectLot(AxMap1, CType(ucNode, clsTreeNodeHeader).LotID)
                                Map_SelectDamageElementsInLot(AxMap1, CType(ucNode, clsTreeNodeHeader).LotID)
                            Case Else
                                ' For any other header type, the selection is cleared only when
                                ' the htSelectedShapes table exists.
                                If Not htSelectedShapes Is Nothing Then
                                    Map_ClearSelectedShapes(AxMap1)
                                End If
                        End Select

                        utcTabControl.Tabs(0).Selected = True

                End Select
            End If
            Exit Sub

        Catch ex As Exception
            WriteUnhandledError("RefreshGridAndGraph", "frmExplorer", ex)
            Exit Sub
        Finally
            'set this back to False
            ucNode = Nothing
            bolUpdatingGrid = False

            pgProfileView.Refresh()
            pgPlanView.Refresh()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Copies an edited description cell into the caption of the matching tree node. strKey's text
    ''' before its first "|" names the entity type. The row's ID cell gives the node key. For
    ''' example, "Reach|..." with ReachID 7 looks up node "Reach 7". Only the description or name
    ''' column of each type changes a caption. Edits to other columns are ignored.
    ''' </summary>
    Public Sub UpdateKeyText(ByRef dtTable As DataTable, ByRef ucCell As UltraWinGrid.UltraGridCell, ByVal strKey As String)

        Dim intKey As Int32 = 0
        Dim strColumn As String = ""
        Dim strDataValue As String = ""

        Dim ucProfile As clsProfile = Nothing
        Dim ucReach As clsReach = Nothing
        Dim ucLot As clsLot = Nothing
        Dim ucDE As clsDamageElement = Nothing
        Dim ucScenario As clsScenario = Nothing
        Dim ucDF As clsDamageFunctions = Nothing

        Try

            Dim split() As String
            ' Split("|") returns the whole string as split(0) when there is no "|". A key without
            ' a recognised prefix falls through the Select Case and does nothing.
            split = strKey.Split("|")
            'get column and value updated
            strColumn = ucCell.Column.ToString
            Dim strPK As String = CType(dtTable.Columns(strColumn).ExtendedProperties("PrimaryKey"), String)
            ' A DBNull cell becomes an empty string, so clearing a description in the grid also
            ' blanks the node caption.
            If (IsDBNull(ucCell.Value)) Then
                strDataValue = ""
            Else
                strDataValue = CType(ucCell.Value, String)
            End If

            'get primary key value
            Select Case split(0)
                Case "Profile"
                    ' Rows whose ID is still DBNull are skipped, because there is no key yet to
                    ' build a node key from.
                    If Not IsDBNull(ucCell.Row.Cells("ProfileID").Value) Then
                        intKey = CType(ucCell.Row.Cells("ProfileID").Value, Int32)
                        ' Profile nodes use the key prefix "Pr " rather than the full type name.
                        ' For example, ProfileID 12 gives "Pr 12". If no node has that key, the
                        ' method returns without any change.
                        ucProfile = tvNavigationTree.GetNodeByKey("Pr " & intKey)
                        If IsNothing(ucProfile) Then
                            Exit Sub
                        End If
                        'change the node text
                        Select Case strColumn
                            Case "ProfileDescription"
                                ucProfile.Text = strDataValue
                        End Select
                    End If
                Case "Reach"
                    If Not IsDBNull(ucCell.Row.Cells("ReachID").Value) Then
                        intKey = CType(ucCell.Row.Cells("ReachID").Value, Int32)
                        ucReach = tvNavigationTree.GetNodeByKey("Reach " & intKey)
                        If IsNothing(ucReach) Then
                            Exit Sub
                        End If
                        'change the node text
                        Select Case strColumn
                            Case "ReachDescription"
                                ucReach.Text = strDataValue
                        End Select
                    End If
                Case "Lot"
                    If Not IsDBNull(ucCell.Row.Cells("LotID").Value) Then
                        intKey = CType(ucCell.Row.Cells("LotID").Value, Int32)
                        ucLot = tvNavigationTree.GetNodeByKey("Lot " & intKey)
                        If IsNothing(ucLot) Then
                            Exit Sub
                        End If
                        'change the node text
                        Select Case strColumn
                            Case "LotDescription"
                                ucLot.Text = strDataValue
                        End Select
                    End If
                Case "DE"
                    If Not IsDBNull(ucCell.Row.Cells("DamageElementID").Value) Then
                        intKey = CType(ucCell.Row.Cells("DamageElementID").Value, Int32)
                        ' Damage elements are keyed "DE " plus DamageElementID, and function
                        ' groups are keyed "DF " plus FunctionDescriptionGroupID. These prefixes
                        ' must match how the tree nodes were keyed when they were created.
                        ucDE = tvNavigationTree.GetNodeByKey("DE " & intKey)
                        If IsNothing(ucDE) Then
                            Exit Sub
                        End If
                        'change the node text
                        Select Case strColumn
                            Case "DEDescription"
                                ucDE.Text = strDataValue
                        End Select
                    End If
                Case "Scenario"
                    If Not IsDBNull(ucCell.Row.Cells("ScenarioID").Value) Then
                        intKey = CType(ucCell.Row.Cells("ScenarioID").Value, Int32)
                        ucScenario = tvNavigationTree.GetNodeByKey("Scenario " & intKey)
                        If IsNothing(ucScenario) Then
                            Exit Sub
                        End If
                        'change the node text
                        Select Case strColumn
                            Case "ScenarioName"
                                ucScenario.Text = strDataValue
                        End Select
                    End If
                Case "DamageFuncDescriptions"
                    If Not IsDBNull(ucCell.Row.Cells("FunctionDescriptionGroupID").Value) Then
                        intKey = CType(ucCell.Row.Cells("FunctionDescriptionGroupID").Value, Int32)
                        ucDF = tvNavigationTree.GetNodeByKey("DF " & intKey)
                        If IsNothing(ucDF) Then
                            Exit Sub
                        End If
                        'change the node text
                        Select Case strColumn
                            Case "FunctionDescriptionGroupName"
                                ucDF.Text = strDataValue
                        End Select
                    End If
            End Select

        Catch ex As Exception
            ' Any failure, including a missing ID column or a cast error on the cell value, is
            ' logged under the name SaveUpdateData rather than this method's name.
            WriteUnhandledError("SaveUpdateData", "frmExplorer", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes strNewName into one column of a single record, chosen by primary key. If the
    ''' connection cannot be opened, nothing is written and no error is raised.
    ''' </summary>
    Private Sub CreateDefaultName(ByVal strTableName As String, _
                                  ByVal strColumnName As String, _
                                  ByVal strPrimaryKey As String, _
                                  ByVal intRecordID As Int32, _
                                  ByVal strNewName As String)
        Dim strSQL As String = ""
        Dim dbConn As OleDbConnection = Nothing
        Dim dbCMD As OleDbCommand = Nothing

        Try
            dbConn = New OleDbConnection
            dbCMD = New OleDbCommand

            If connectToData(dbConn) Then

                ' The table, column and key names are inserted as text, and only the new name is a
                ' parameter. For example, tblReach, ReachDescription, ReachID and 7 give "UPDATE
                ' tblReach SET tblReach.ReachDescription = ? WHERE (((tblReach.ReachID)=7));".
                strSQL = "UPDATE " & strTableName & " SET " & strTableName & "." & strColumnName & " = ? WHERE (((" & strTableName & "." & strPrimaryKey & ")=" & intRecordID & "));"

                dbCMD.CommandText = strSQL
                ' OleDb binds ? placeholders by position, so this single parameter fills the one ?
                ' whatever its name.
                dbCMD.Parameters.AddWithValue("@NewName", strNewName)
                dbCMD.Connection = dbConn
                dbCMD.ExecuteNonQuery()
            End If
        Catch ex As Exception
            WriteUnhandledError("CreateDefaultName", "frmExplorer", ex)
            Exit Sub
        Finally
            ' Runs on success and failure alike, so the connection is closed and both objects are
            ' disposed even after an early exit from the Catch.
            disconnectFromData(dbConn)
            dbConn.Dispose()
            dbCMD.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes each listed ID from strTableName, then removes dependent rows in other tables
    ''' according to which table was named. All statements share one open connection and command. An
    ''' empty ID array runs no row deletes, but the orphan cleanup for shoreline tables still runs.
    ''' </summary>
    Private Sub DeleteSelectedRows(ByRef strTableName As String, ByVal intIDsToDelete() As Int32, ByRef strPrimaryKey As String)
        Dim strSQL As String = ""
        Dim dbConn As OleDbConnection = Nothing
        Dim dbCMD As OleDbCommand = Nothing
        Dim x As Int32 = 0

        'create connection to database and sql command

        Try
            x = 0

            dbConn = New OleDbConnection
            dbCMD = New OleDbCommand

            If connectToData(dbConn) Then
                dbCMD.Connection = dbConn

                ' A scenario's generated files are found through its name, so they go before its row.
                If strTableName = "tblScenario" Then Array.ForEach(intIDsToDelete, AddressOf RemoveAllScenarioGeneratedFiles)

                ' Each ID gets its own DELETE statement. An exception partway through leaves the
                ' earlier rows deleted and skips the rest, including the dependent-table cleanup
                ' below.
                For x = 0 To intIDsToDelete.Length - 1

                    strSQL = "Delete * from " & strTableName & " where " & strPrimaryKey & " = " & intIDsToDelete(x)
                    dbCMD.CommandText = strSQL
                    dbCMD.ExecuteNonQuery()
                Next x
                ' Orphan cleanup runs once, after all parent rows of a profile, reach or lot table
                ' are gone, so it can find everything those deletions left unowned.
                If strTableName = "tblProfile" OrElse strTableName = "tblReach" OrElse strTableName = "tblLotInventory" Then DeleteOrphanedShorelineObjects(dbCMD)

                If strTableName = "tblFunctionDescriptionGroup" Then
                    x = 0

                    'delete the functions in group table
                    For x = 0 To intIDsToDelete.Length - 1

                        ' The child tables are filtered on the same column name as the parent key.
                        ' For example, FunctionDescriptionGroupID 3 gives "DELETE FROM
                        ' tblFunctionGrouped WHERE FunctionDescriptionGroupID = 3", so that column
                        ' must exist in both group tables.
                        strSQL = "DELETE FROM tblFunctionGrouped WHERE " & strPrimaryKey & " = " & intIDsToDelete(x)
                        dbCMD.CommandText = strSQL
                        dbCMD.ExecuteNonQuery()
                    Next x

                    x = 0

                    'delete the damage functions in group table
                    For x = 0 To intIDsToDelete.Length - 1
                        strSQL = "DELETE FROM tblDamageFunctionLookupGrouped WHERE " & strPrimaryKey & " = " & intIDsToDelete(x)
                        dbCMD.CommandText = strSQL
                        dbCMD.ExecuteNonQuery()
                    Next x

                    'update map image 
                    If ugDataGrid.Tag = "DamageFunctionLookups" Then
                        RefreshGridAndGraph()
                    End If


                ElseIf strTableName = "tblProfile" Then
                    x = 0
                    For x = 0 To intIDsToDelete.Length - 1
                        ' Submerged profile rows are matched on strPrimaryKey, while storm
                        ' response rows are matched on their own fixed ProfileID column.
                        strSQL = "DELETE FROM tblSubmergedProfile WHERE " & strPrimaryKey & " = " & intIDsToDelete(x)
                        dbCMD.CommandText = strSQL
                        dbCMD.ExecuteNonQuery()

                        strSQL = "DELETE FROM tblStormResponse WHERE tblStormResponse.ProfileID = " & intIDsToDelete(x)
                        dbCMD.CommandText = strSQL
                        dbCMD.ExecuteNonQuery()

                    Next x

                ElseIf strTableName = "tblStorm" Then
                    x = 0
                    For x = 0 To intIDsToDelete.Length - 1
                        ' Deleting storms also removes their specific-storm entries and every
                        ' storm response tied to them.
                        strSQL = "DELETE FROM tblSpecificStorms WHERE StormID = " & intIDsToDelete(x)
                        dbCMD.CommandText = strSQL
                        dbCMD.ExecuteNonQuery()

                        strSQL = "DELETE FROM tblStormResponse WHERE tblStormResponse.StormID = " & intIDsToDelete(x)
                        dbCMD.CommandText = strSQL
                        dbCMD.ExecuteNonQuery()
                    Next x

                ElseIf strTableName = "tblScenario" Then

                    'delete scenario data from the old results database 
                    '(the generated scenario files went before the rows)
                    For Each id As Integer In intIDsToDelete
                        ' Scenario data is also held outside this database, so each ID is removed
                        ' from the results database. This runs only after every table delete above
                        ' has run.
                        RemoveScenarioFromODB(id)
                    Next

                End If

            End If

            ' The Finally block below runs after this exit and after the Catch exit, so the
            ' connection is always closed and both objects disposed.
            Exit Sub

        Catch ex As Exception
            WriteUnhandledError("DeleteSelectedRows", Me.Name, ex)
            Exit Sub
        Finally
            disconnectFromData(dbConn)
            dbConn.Dispose()
            dbCMD.Dispose()
        End Try
    End Sub

End Class
