Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

Partial Class frmExplorer

#Region "Grid support"

    ''' <summary>
    ''' Saves the row of an edited cell. The row's pending edit is committed first (BeforeRowUpdate
    ''' may refuse it); a row not yet in the table is inserted through InsertNewObjectRecordIntoGrid,
    ''' which also adds its tree node; any other row is written through the adapter. Returns True
    ''' when the row reached the database.
    ''' </summary>
    Private Function SaveUpdateData(ByVal sender As Object, ByVal vData As DataTable, ByVal e As CellEventArgs, ByVal strCollectionName As String) As Boolean
        ' The table name and key column are read from extended properties on the grid table's
        ' first column; a save cannot go ahead without both.
        Dim strPrimaryKey As String = CStr(vData.Columns(0).ExtendedProperties("PrimaryKey"))
        Dim strTableName As String = CStr(vData.Columns(0).ExtendedProperties("TableName"))
        Dim drRow As DataRow = Nothing
        ' Only the insert path below opens this connection, but the Finally hands it to
        ' disconnectFromData on every path, early Returns included.
        Dim dbConn As New OleDbConnection

        Try
            If strPrimaryKey = "" OrElse strTableName = "" Then Return False
            ' Row.Update pushes the grid row's pending cell edits into its bound DataRow and
            ' returns False when the update is cancelled, so nothing is saved then.
            If Not e.Cell.Row.Update() Then Return False

            ' A null key means the row has never been inserted, because the key value only exists
            ' once the database has assigned it.
            If IsDBNull(e.Cell.Row.Cells(strPrimaryKey).Value) Then
                ' For a grid bound to a DataTable the list object is a DataRowView, and its
                ' underlying DataRow is kept so its key can be checked after the insert.
                drRow = CType(e.Cell.Row.ListObject, DataRowView).Row
                If Not connectToData(dbConn, "") Then Return False
                ' The collection name is passed as its pieces split at each '|'. The insert counts
                ' as failed unless the key has also been written back to the DataRow.
                If InsertNewObjectRecordIntoGrid(vData, strTableName, strPrimaryKey, e.Cell.Row, dbConn, strCollectionName.Split("|"c)) = False _
                   OrElse IsDBNull(drRow(strPrimaryKey)) Then Return False
                ' The row is in the table now, so the adapter must only ever update it.
                drRow.AcceptChanges()
                ' Returning here keeps the freshly inserted row away from the adapter update
                ' below.
                Return True
            End If

            ' The row is found by key, e.g. key column LotID and value 42 give the filter "[LotID]
            ' = 42". CInt needs a numeric key, and an empty result makes the (0) index throw,
            ' which the Catch turns into False.
            drRow = vData.Select("[" & strPrimaryKey & "] = " & CInt(e.Cell.Row.Cells(strPrimaryKey).Value))(0)
            ' Without this, an Added row would reach the adapter's insert command and be inserted
            ' a second time.
            If drRow.RowState = DataRowState.Added Then
                ' Inserted by BeforeRowUpdate already: write the rest of its values as an update.
                drRow.AcceptChanges()
                ' AcceptChanges leaves the row Unchanged and SetModified then marks it Modified,
                ' so Update sends the adapter's update command for it.
                drRow.SetModified()
            End If
            ' No changed values means there is nothing to send, and skipping the adapter still
            ' counts as a successful save.
            If drRow.RowState = DataRowState.Unchanged Then Return True
            ' Passing a one-element array limits the adapter to this row; other pending rows of
            ' the table are left as they are.
            daData.Update(New DataRow() {drRow})
            Return True
        Catch ex As Exception
            ' Only a Modified row is rolled back to its original values. An Added row is left
            ' alone, because rejecting it would drop it from the table.
            If drRow IsNot Nothing AndAlso drRow.RowState = DataRowState.Modified Then drRow.RejectChanges()
            WriteUnhandledError("SaveUpdateData", Me.Name, ex, strTableName)
            Return False
        Finally
            ' The connection is released here on success, early exit and error alike.
            disconnectFromData(dbConn)
        End Try
    End Function

    ''' <summary>
    ''' Keeps one empty row at the bottom of the grid for the user to type a new record into; the
    ''' row reaches the table when its first cell is saved (SaveUpdateData).
    ''' </summary>
    Private Sub AddNewRowToBottomOfGrid(ByRef ugGrid As UltraGrid)
        ' Any data source that is not a DataTable becomes Nothing here and is ignored.
        Dim dtTable As DataTable = TryCast(ugGrid.DataSource, DataTable)

        Try
            If dtTable Is Nothing OrElse dtTable.Columns.Count = 0 Then Exit Sub
            If dtTable.Rows.Count > 0 Then
                Dim drLast As DataRow = dtTable.Rows(dtTable.Rows.Count - 1)
                ' When the last row is already an unsaved blank row (Added with a null first
                ' column), no second blank row is added beneath it.
                If drLast.RowState = DataRowState.Added AndAlso IsDBNull(drLast(0)) Then Exit Sub
            End If
            ' The new row stays in the Added state with every column null until SaveUpdateData
            ' inserts it.
            dtTable.Rows.Add(dtTable.NewRow())
        Catch ex As Exception
            WriteUnhandledError("AddNewRowToBottomOfGrid", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the reaches, lots and damage elements whose profile, reach or lot no longer exists,
    ''' so a deleted object goes with its children.
    ''' </summary>
    Private Sub DeleteOrphanedShorelineObjects(ByRef dbCMD As OleDbCommand)
        ' The order matters: removing orphan reaches first turns their lots into orphans for the
        ' second statement, and those lots' elements for the third. For example, deleting profile
        ' 3 removes its reach 10, then lot 50 of reach 10, then every element of lot 50.
        For Each strSQL As String In New String() { _
                "DELETE FROM tblReach WHERE ProfileID NOT IN (SELECT ProfileID FROM tblProfile)", _
                "DELETE FROM tblLotInventory WHERE ReachID NOT IN (SELECT ReachID FROM tblReach)", _
                "DELETE FROM tblDamageElementInventory WHERE LotID NOT IN (SELECT LotID FROM tblLotInventory)"}
            ' The command must already carry an open connection; when the loop ends its
            ' CommandText is left at the last DELETE.
            dbCMD.CommandText = strSQL
            dbCMD.ExecuteNonQuery()
        Next
    End Sub

#End Region

#Region "Tree context menu"

    ''' <summary>
    ''' Inserts a lot under the reach of the right-clicked node, then adds the lot's tree node and
    ''' its Damage Elements header.
    ''' </summary>
    Private Sub mnuAddLot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddLot.Click
        Dim conn As New OleDbConnection
        Dim ComAgent As New OleDbCommand
        Dim intReachID As Integer = 0
        Dim intProfileID As Integer = 0
        Dim tmpLotNode As clsLot = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor
            ' Select Case True runs the first case whose TypeOf test holds; any other node type
            ' leaves both IDs at 0.
            Select Case True
                Case TypeOf tnRightClickSelectedNode Is clsReach
                    intReachID = CType(tnRightClickSelectedNode, clsReach).ReachID
                    intProfileID = CType(tnRightClickSelectedNode, clsReach).ProfileID
                Case TypeOf tnRightClickSelectedNode Is clsLot
                    intReachID = CType(tnRightClickSelectedNode, clsLot).ReachID
                    intProfileID = CType(tnRightClickSelectedNode, clsLot).ProfileID
                Case TypeOf tnRightClickSelectedNode Is clsTreeNodeHeader
                    intReachID = CType(tnRightClickSelectedNode, clsTreeNodeHeader).ReachID
                    intProfileID = CType(tnRightClickSelectedNode, clsTreeNodeHeader).ProfileID
            End Select
            ' A reach ID of 0 means the node belongs to no reach, so no lot is inserted.
            If intReachID = 0 Then Exit Sub

            If connectToData(conn, "") Then
                ComAgent.Connection = conn
                ' OLE DB binds the ? marks by position, so the reach ID parameter has to be added
                ' before the external ID.
                ComAgent.CommandText = "INSERT INTO tblLotInventory ( ReachID, LotExternalID, LotDescription ) Values (?, ?, 'New Lot');"
                ComAgent.Parameters.AddWithValue("@ReachID", intReachID)
                ComAgent.Parameters.AddWithValue("@LotExternalID", CStr(GetNewExternalID("tblLotInventory", "LotExternalID")))
                ComAgent.ExecuteNonQuery()
                ' The INSERT parameters are cleared so none stay attached to the SELECT.
                ' @@IDENTITY returns the last autonumber generated on this same connection, which
                ' is the new lot's ID.
                ComAgent.Parameters.Clear()
                ComAgent.CommandText = "SELECT @@IDENTITY;"
                tmpLotNode = New clsLot(tvNavigationTree, "New Lot", CInt(ComAgent.ExecuteScalar), intReachID, intProfileID, True)
                ' The header carries the new lot's ID, so mnuAddDamageElement resolves a click on
                ' this header to the new lot.
                Dim tmpDENode As New clsTreeNodeHeader(tvNavigationTree, "Damage Elements", enuTreeNodeHeaderType.DamageElements, tmpLotNode.LotID, intReachID, intProfileID)

                'Show the new lot when the grid lists the lots of its reach
                If ugDataGrid.Tag = "Lot|R" & intReachID Then
                    ' The grid tag names the reach it lists, e.g. reach 5 gives "Lot|R5".
                    tmpLotNode.ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, True, True)
                End If
            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuAddLot_Click", "frmExplorer", excep, "")
        Finally
            disconnectFromData(conn)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a damage element under the lot of the right-clicked node and adds its tree node.
    ''' </summary>
    Private Sub mnuAddDamageElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddDamageElement.Click
        Dim conn As New OleDbConnection
        Dim ComAgent As New OleDbCommand
        Dim intLotID As Integer = 0
        Dim intReachID As Integer = 0
        Dim intProfileID As Integer = 0
        Dim tmpDENode As clsDamageElement = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor
            ' Lots, damage elements and headers all expose lot, reach and profile IDs; any other
            ' node type leaves the lot ID at 0, and the method then stops.
            Select Case True
                Case TypeOf tnRightClickSelectedNode Is clsLot
                    With CType(tnRightClickSelectedNode, clsLot)
                        intLotID = .LotID : intReachID = .ReachID : intProfileID = .ProfileID
                    End With
                Case TypeOf tnRightClickSelectedNode Is clsDamageElement
                    With CType(tnRightClickSelectedNode, clsDamageElement)
                        intLotID = .LotID : intReachID = .ReachID : intProfileID = .ProfileID
                    End With
                Case TypeOf tnRightClickSelectedNode Is clsTreeNodeHeader
                    With CType(tnRightClickSelectedNode, clsTreeNodeHeader)
                        intLotID = .LotID : intReachID = .ReachID : intProfileID = .ProfileID
                    End With
            End Select
            If intLotID = 0 Then Exit Sub

            If connectToData(conn, "") Then
                ComAgent.Connection = conn
                ' The lot ID parameter is added first to match the first ? mark.
                ComAgent.CommandText = "INSERT INTO tblDamageElementInventory ( LotID, DamageElementExternalID, DEDescription ) Values (?, ?, 'New DE');"
                ComAgent.Parameters.AddWithValue("@LotID", intLotID)
                ComAgent.Parameters.AddWithValue("@DamageElementExternalID", CStr(GetNewExternalID("tblDamageElementInventory", "DamageElementExternalID")))
                ComAgent.ExecuteNonQuery()
                ComAgent.Parameters.Clear()
                ComAgent.CommandText = "SELECT @@IDENTITY;"
                ' This constructor takes profile, reach and lot in that order, which differs from
                ' the clsLot constructor's reach-then-profile order.
                tmpDENode = New clsDamageElement(tvNavigationTree, "New DE", CInt(ComAgent.ExecuteScalar), intProfileID, intReachID, intLotID, True)

                'Show the new damage element when the grid lists the elements of its lot
                If ugDataGrid.Tag = "DE|Lot" & intLotID Then
                    ' The tag names the lot whose elements the grid lists, e.g. lot 50 gives
                    ' "DE|Lot50".
                    tmpDENode.ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, True, True)
                End If
            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuAddDamageElement_Click", "frmExplorer", excep, "")
        Finally
            disconnectFromData(conn)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the right-clicked lot or damage element with its children: through the grid rows when
    ''' the grid lists it (strGridTag), else through DeleteSelectedRows and the node's removal.
    ''' </summary>
    Private Sub DeleteShorelineNode(ByVal strTableName As String, ByVal strPrimaryKey As String, ByVal intID As Integer, ByVal strGridTag As String)
        ' The parent is captured before any removal so the active node can be moved onto it
        ' afterwards.
        Dim tnHeader As UltraTreeNode = tnRightClickSelectedNode.Parent
        Dim intIDs() As Integer = {intID}

        Try
            If MsgBox("Do you want to delete the selected item?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Delete Item") = MsgBoxResult.No Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            ' When the grid lists the node's siblings, deleting the grid row removes the record;
            ' otherwise it is deleted in the database directly and the node is removed from the
            ' tree.
            If ugDataGrid.Tag = strGridTag Then
                bolTreeViewDeletion = True
                For Each tmpRow As UltraGridRow In ugDataGrid.Rows
                    ' The IsDBNull test comes first, and AndAlso short-circuits, so the blank new
                    ' row with a null key is skipped before any comparison. Keys are unique, so
                    ' the loop stops at the first match.
                    If Not IsDBNull(tmpRow.Cells(strPrimaryKey).Value) AndAlso tmpRow.Cells(strPrimaryKey).Value = intID Then
                        tmpRow.Delete()
                        Exit For
                    End If
                Next
                tvNavigationTree.ActiveNode = tnHeader
                bolTreeViewDeletion = False
            Else
                DeleteSelectedRows(strTableName, intIDs, strPrimaryKey)
                ' The active node moves to the header before the removal whenever the deleted node
                ' or one of its descendants is active.
                If tnRightClickSelectedNode.IsActive OrElse tnRightClickSelectedNode.IsAncestorOf(tvNavigationTree.ActiveNode) Then
                    tvNavigationTree.ActiveNode = tnHeader
                    tnHeader.Selected = True
                End If
                tnRightClickSelectedNode.Remove()
            End If
        Catch excep As System.Exception
            WriteUnhandledError("DeleteShorelineNode", "frmExplorer", excep, strTableName)
        Finally
            ' The flag is reset here as well, so an exception between setting and clearing it
            ' cannot leave it True.
            bolTreeViewDeletion = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' CType throws when the right-clicked node is not a lot; this handler has no Try of its own.
    ''' </summary>
    Private Sub mnuDeleteLot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteLot.Click
        With CType(tnRightClickSelectedNode, clsLot)
            DeleteShorelineNode("tblLotInventory", "LotID", .LotID, "Lot|R" & .ReachID)
        End With
    End Sub

    Private Sub mnuDeleteDamageElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteDamageElement.Click
        With CType(tnRightClickSelectedNode, clsDamageElement)
            ' The key column is DamageElementID, while the node exposes the same value as DEID.
            DeleteShorelineNode("tblDamageElementInventory", "DamageElementID", .DEID, "DE|Lot" & .LotID)
        End With
    End Sub

    ''' <summary>Toggles the Active flag of the right-clicked profile, reach, lot or damage element.</summary>
    Private Sub mnuActive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuActive.Click
        Dim conn As New OleDbConnection
        Dim ComAgent As New OleDbCommand
        Dim strSQL As String = ""
        Dim intID As Integer = 0
        Dim blnActive As Boolean

        Try
            ' Case Else leaves the method for node types that have no Active flag.
            Select Case True
                Case TypeOf tnRightClickSelectedNode Is clsProfile
                    strSQL = "UPDATE tblProfile SET ProfileActive = ? WHERE ProfileID = ?"
                    intID = CType(tnRightClickSelectedNode, clsProfile).ProfileID
                    ' The new value is the negation of the node's cached flag, e.g. a node showing
                    ' True writes False.
                    blnActive = Not CType(tnRightClickSelectedNode, clsProfile).Active
                Case TypeOf tnRightClickSelectedNode Is clsReach
                    strSQL = "UPDATE tblReach SET ReachActive = ? WHERE ReachID = ?"
                    intID = CType(tnRightClickSelectedNode, clsReach).ReachID
                    blnActive = Not CType(tnRightClickSelectedNode, clsReach).Active
                Case TypeOf tnRightClickSelectedNode Is clsLot
                    strSQL = "UPDATE tblLotInventory SET LotActive = ? WHERE LotID = ?"
                    intID = CType(tnRightClickSelectedNode, clsLot).LotID
                    blnActive = Not CType(tnRightClickSelectedNode, clsLot).Active
                Case TypeOf tnRightClickSelectedNode Is clsDamageElement
                    strSQL = "UPDATE tblDamageElementInventory SET DamageElementActive = ? WHERE DamageElementID = ?"
                    intID = CType(tnRightClickSelectedNode, clsDamageElement).DEID
                    blnActive = Not CType(tnRightClickSelectedNode, clsDamageElement).Active
                Case Else
                    Exit Sub
            End Select

            If connectToData(conn, "") Then
                ComAgent.Connection = conn
                ComAgent.CommandText = strSQL
                ' The Active value is added before the ID to match the order of the two ? marks.
                ComAgent.Parameters.AddWithValue("@Active", blnActive)
                ComAgent.Parameters.AddWithValue("@ID", intID)
                ComAgent.ExecuteNonQuery()

                ' The node's flag changes only after ExecuteNonQuery succeeds; on an exception the
                ' node keeps its old state.
                Select Case True
                    Case TypeOf tnRightClickSelectedNode Is clsProfile : CType(tnRightClickSelectedNode, clsProfile).Active = blnActive
                    Case TypeOf tnRightClickSelectedNode Is clsReach : CType(tnRightClickSelectedNode, clsReach).Active = blnActive
                    Case TypeOf tnRightClickSelectedNode Is clsLot : CType(tnRightClickSelectedNode, clsLot).Active = blnActive
                    Case TypeOf tnRightClickSelectedNode Is clsDamageElement : CType(tnRightClickSelectedNode, clsDamageElement).Active = blnActive
                End Select
                ' The menu check mark mirrors the state just written.
                mnuActive.Checked = blnActive
            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuActive_Click", "frmExplorer", excep, strSQL)
        Finally
            disconnectFromData(conn)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the right-clicked damage function and its points under the name "Copy of" plus its
    ''' name, and adds the copy to the tree beside it.
    ''' </summary>
    Private Sub mnuCloneFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloneFunction.Click
        Dim conn As New OleDbConnection
        Dim ComAgent As New OleDbCommand
        ' This cast runs outside the Try, so a node of another type raises to the caller rather
        ' than being logged.
        Dim tnFunction As clsDamageFunctions = CType(tnRightClickSelectedNode, clsDamageFunctions)
        ' For example, a function named "Wave" is copied as "Copy of Wave".
        Dim strName As String = "Copy of " & tnFunction.DamageFunction
        Dim intNewID As Integer

        Try
            Me.Cursor = Cursors.WaitCursor
            If connectToData(conn, "") Then
                ComAgent.Connection = conn
                ' INSERT ... SELECT copies the type and description from the source row; only the
                ' name comes from a parameter.
                ComAgent.CommandText = "INSERT INTO tblFunctionDescriptionGroup ( FunctionTypeID, FunctionDescriptionGroupName, FunctionDescriptionGroupDescription )" & _
                                       " SELECT FunctionTypeID, ?, FunctionDescriptionGroupDescription FROM tblFunctionDescriptionGroup WHERE FunctionDescriptionGroupID = ?;"
                ComAgent.Parameters.AddWithValue("@Name", strName)
                ComAgent.Parameters.AddWithValue("@DFID", tnFunction.DFID)
                ComAgent.ExecuteNonQuery()
                ComAgent.Parameters.Clear()
                ComAgent.CommandText = "SELECT @@IDENTITY;"
                ' The new group's autonumber from this connection becomes the parent ID of the
                ' copied points.
                intNewID = CInt(ComAgent.ExecuteScalar)

                ' Every point of the source function is copied, with only its group ID replaced;
                ' the new ID parameter comes first because its ? is in the SELECT list, before the
                ' WHERE.
                ComAgent.CommandText = "INSERT INTO tblFunctionGrouped ( FunctionDescriptionGroupID, X, YMin, YMostLikely, YMax )" & _
                                       " SELECT ?, X, YMin, YMostLikely, YMax FROM tblFunctionGrouped WHERE FunctionDescriptionGroupID = ?;"
                ComAgent.Parameters.AddWithValue("@NewID", intNewID)
                ComAgent.Parameters.AddWithValue("@DFID", tnFunction.DFID)
                ComAgent.ExecuteNonQuery()

                ' The copy's node uses the source's function type ID, so it sits with functions of
                ' the same type.
                Dim tnCopy As New clsDamageFunctions(tvNavigationTree, strName, intNewID, tnFunction.FunctionTypeID)
                'The function type's grid lists the functions: show the copy there
                If ugDataGrid.Tag = "DamageFuncDescriptions" AndAlso TypeOf tnFunction.Parent Is clsFunctionType Then
                    ' The type's function list is reloaded so the copy appears in it.
                    CType(tnFunction.Parent, clsFunctionType).ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, True)
                End If
            End If
        Catch excep As System.Exception
            WriteUnhandledError("mnuCloneFunction_Click", "frmExplorer", excep, "")
        Finally
            disconnectFromData(conn)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Graph hot spots"

    ' The subtitle names the line and the point under the mouse.
    Private Sub ShowHotSpot(ByVal pgView As Gigasoft.ProEssentials.Pesgo, ByVal e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs)
        ' Str$ puts a leading space before non-negative numbers, e.g. X 12.5 and Y 3 give "Line:
        ' X =  12.5,  Y =  3".
        pgView.PeString.SubTitle = pgView.PeString.SubsetLabels(e.SubsetIndex) & ":  " & pgView.PeString.XAxisLabel & " = " & _
            Str$(pgView.PeData.X(e.SubsetIndex, e.PointIndex)) & ",  " & pgView.PeString.YAxisLabel & " = " & Str$(pgView.PeData.Y(e.SubsetIndex, e.PointIndex))
        ' The graph is redrawn so the new subtitle shows.
        pgView.PeFunction.ReinitializeResetImage()
    End Sub

    ''' <summary>
    ''' Both graphs share ShowHotSpot, each passing itself as the view to label.
    ''' </summary>
    Private Sub pgPlanView_PeDataHotSpot(sender As System.Object, e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs) Handles pgPlanView.PeDataHotSpot
        ShowHotSpot(pgPlanView, e)
    End Sub

    Private Sub pgProfileView_PeDataHotSpot(sender As System.Object, e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs) Handles pgProfileView.PeDataHotSpot
        ShowHotSpot(pgProfileView, e)
    End Sub

#End Region

End Class
