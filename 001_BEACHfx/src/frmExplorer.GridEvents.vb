Imports System.Data.OleDb
Imports System.Text

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

    'A list object used to hold column names that need to be checked for new records
    'A boolean flag variable used to handle events while working programatically with the UltraGrid object.
    'The flag indicates we are populating the grid or updating its contents.

#Region "Delete		 Event Procedures"
    'AfterRowsDeleted	- [Event]
    'This event is triggered after any selected rows were deleted.
    '
    'This routine will be used to synchronize the navigation tree nodes and the 
    'grids.  Also this is the place to force the data manager to clean up relationships.  
    'In this case, All RELATED CHILD OBJECTS WILL BE DELETED!
    '
    'The 'Tag' property links the grid to the data record.  For this grid
    ' the property should be the objects initialization key. 
    Private Sub ugDataGrid_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugDataGrid.AfterRowsDeleted
        Dim adoConn As New OleDbConnection
        Dim adoComm As New OleDbCommand
        Dim adoReader As OleDbDataReader = Nothing
        Dim intFixID As Integer = 0
        Dim sb As New StringBuilder

        Try
            If connectToData(adoConn, "") Then
                ' The Tag is split on "|", and only the first part picks the cleanup. Types
                ' without a case here need no cleanup and fall through to the refresh.
                Dim astrTags() As String = CStr(Me.ugDataGrid.Tag).Split("|")

                boolBlankRowSelected = False

                Select Case astrTags(0)
                    Case "ArmorTypes"
                        sb.Length = 0
                        sb.Append("select distinct armor.ArmorTypeID from tblArmorType armor " & _
                            "where UCase(armor.ArmorTypeCode) = 'NULL'")
                        adoComm.CommandText = sb.ToString
                        adoComm.Connection = adoConn
                        ' Each lookup table holds one fixed record whose code reads NULL in any
                        ' letter case. Inventory rows that pointed at a deleted type are moved
                        ' onto that record.
                        adoReader = adoComm.ExecuteReader()
                        'Get the value for the fixed record of tblArmorType
                        If adoReader.Read() Then
                            ' GetInt32 requires the ID column to be a 32-bit integer.
                            intFixID = adoReader.GetInt32(0)
                            ' The reader must be closed before the update runs, because an OleDb
                            ' connection allows only one open reader. If no fixed record exists,
                            ' nothing is reassigned and the inventory rows keep the deleted ID.
                            adoReader.Close()
                            sb.Length = 0
                            sb.Append("update tblDamageElementInventory set ArmorTypeID = " & intFixID)
                            sb.Append(" where ArmorTypeID not in ( select armor2.ArmorTypeID from tblArmorType armor2 ) ")
                            adoComm.CommandText = sb.ToString
                            adoComm.Connection = adoConn
                            adoComm.ExecuteNonQuery()
                        Else
                            adoReader.Close()
                        End If

                    Case "ConstructionType"
                        sb.Length = 0
                        sb.Append("select distinct ct.ConstructionTypeID from tblConstructionType ct " & _
                            "where UCASE(ct.ConstructionTypeCode) = 'NULL'")
                        adoComm.CommandText = sb.ToString
                        adoComm.Connection = adoConn
                        adoReader = adoComm.ExecuteReader()
                        'Get the value for the fixed record of tblConstructionType
                        If adoReader.Read() Then
                            intFixID = adoReader.GetInt32(0)
                            adoReader.Close()
                            sb.Length = 0
                            sb.Append("update tblDamageElementInventory set ConstructionTypeID = " & intFixID)
                            sb.Append(" where ConstructionTypeID not in ( select ct.ConstructionTypeID from tblConstructionType ct ) ")
                            adoComm.CommandText = sb.ToString
                            adoComm.Connection = adoConn
                            adoComm.ExecuteNonQuery()
                        Else
                            adoReader.Close()
                        End If

                    Case "DamageElementType"
                        sb.Length = 0
                        sb.Append("select distinct de.DamageElementTypeID from tblDamageElementType de " & _
                            "where UCASE(de.DamageElementTypeCode) = 'NULL'")
                        adoComm.CommandText = sb.ToString
                        adoComm.Connection = adoConn
                        adoReader = adoComm.ExecuteReader()
                        'Get the value for the fixed record of tblDamageElementType
                        If adoReader.Read() Then
                            intFixID = adoReader.GetInt32(0)
                            adoReader.Close()
                            sb.Length = 0
                            sb.Append("update tblDamageElementInventory set DamageElementTypeID = " & intFixID)
                            sb.Append(" where DamageElementTypeID not in ( select de.DamageElementTypeID from tblDamageElementType de ) ")
                            adoComm.CommandText = sb.ToString
                            adoComm.Connection = adoConn
                            adoComm.ExecuteNonQuery()
                        Else
                            adoReader.Close()
                        End If

                    Case "FoundationType"
                        sb.Length = 0
                        sb.Append("select distinct ft.FoundationTypeID from tblFoundationType ft " & _
                            "where UCASE(ft.FoundationTypeCode) = 'NULL'")
                        adoComm.CommandText = sb.ToString
                        adoComm.Connection = adoConn
                        adoReader = adoComm.ExecuteReader()
                        'Get the value for the fixed record of tblFoundationType
                        If adoReader.Read() Then
                            intFixID = adoReader.GetInt32(0)
                            adoReader.Close()
                            sb.Length = 0
                            sb.Append("update tblDamageElementInventory set FoundationTypeID = " & intFixID)
                            sb.Append(" where FoundationTypeID not in ( select ft.FoundationTypeID from tblFoundationType ft ) ")
                            adoComm.CommandText = sb.ToString
                            adoComm.Connection = adoConn
                            adoComm.ExecuteNonQuery()
                        Else
                            adoReader.Close()
                        End If
                    ' Profile deletions also run this cleanup. Nourishment alternative and
                    ' planform rate rows whose ReachID no longer matches a reach are deleted, not
                    ' reassigned.
                    Case "Reach", "Profile"

                        sb.Length = 0
                        sb.Append("DELETE From tblReachPlannedNourishmentAlternative pna Where pna.ReachID not in ")
                        sb.Append("(select r.ReachID from tblReach r)")
                        adoComm.Connection = adoConn
                        adoComm.CommandText = sb.ToString
                        adoComm.ExecuteNonQuery()

                        sb.Length = 0
                        sb.Append("DELETE From tblReachEmergencyNourishmentAlternative ena Where ena.ReachID not in ")
                        sb.Append("(select r.ReachID from tblReach r)")
                        adoComm.Connection = adoConn
                        adoComm.CommandText = sb.ToString
                        adoComm.ExecuteNonQuery()

                        sb.Length = 0
                        sb.Append("DELETE From tblReachPlanformRate rpr Where rpr.ReachID not in ")
                        sb.Append("(select r.ReachID from tblReach r)")
                        adoComm.Connection = adoConn
                        adoComm.CommandText = sb.ToString
                        adoComm.ExecuteNonQuery()

                End Select
            End If 'If connectToData(adoConn) Then

            RefreshGridRowCounter()

            If boolBlankRowSelected = True Then
                'Add a blank row for new data
                AddNewRowToBottomOfGrid(Me.ugDataGrid)
            End If 'If boolBlankRowSelected = True Then
            ' Commits the deletions in the DataTable, so the removed rows are not held as pending
            ' deletes.
            CType(Me.ugDataGrid.DataSource, DataTable).AcceptChanges()
            'Set the current tree node to itself
            Me.tvNavigationTree.ActiveNode.Selected = True


            'Refresh the grid and graph etc.
            RefreshGridAndGraph(True, True)

        Catch ex As Exception
            WriteUnhandledError("AfterRowsDeleted", Me.Name, ex, "")
        Finally
            ' Runs on every path, including a failed connect or an exception.
            disconnectFromData(adoConn)
            adoConn.Dispose()
            adoComm.Dispose()
        End Try

    End Sub 'ugDataGrid_AfterRowsDeleted

#End Region 'Delete		 Event Procedures

#Region "Grid		 Event Procedures"
    'AfterSelectChange	- [Event]
    'This event is triggered after selection changes.  This includes selecting a cell
    'or selecting a row.
    '
    'This routine will be used to synchronize the navigation tree nodes and the 
    'grids.
    '
    'The 'Tag' property links the grid to the data record.  For this grid
    ' the property should be the objects initialization key. 
    Private Sub ugDataGrid_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugDataGrid.AfterSelectChange
        Dim astrTags() As String = Nothing
        Dim trnNode As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing
        Dim strKeyBuilder As String = ""

        Try
            'If the grid is the class initiated the function then leave.
            If bolUpdatingGrid = True Then Exit Try
            'Crack the Tag property of the grid to get the class type and Object Initialization Key
            astrTags = CStr(CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Tag).Split("|")

            ' Only whole-row selections sync the tree here; cell activation is handled in
            ' AfterCellActivate. When several rows are selected, the first one drives the tree.
            If e.Type Is GetType(Infragistics.Win.UltraWinGrid.UltraGridRow) Then
                'A new row has been selected
                If CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Selected.Rows.Count <> 0 Then
                    'Build the object initialization key
                    Select Case astrTags(0)
                        Case "Profile"
                            strKeyBuilder = "Pr " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Selected.Rows(0).Cells("ProfileID").Value
                        Case "Reach"
                            strKeyBuilder = "Reach " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Selected.Rows(0).Cells("ReachID").Value
                        Case "Lot"
                            strKeyBuilder = "Lot " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Selected.Rows(0).Cells("LotID").Value
                        Case "DE"
                            strKeyBuilder = "DE " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Selected.Rows(0).Cells("DamageElementID").Value
                    End Select
                    'Get the node of interest
                    trnNode = tvNavigationTree.GetNodeByKey(strKeyBuilder)
                    'If the node exists make it active and selected
                    If trnNode Is Nothing Then Exit Try
                    trnNode.BringIntoView()
                    trnNode.Selected = True
                    tvNavigationTree.ActiveNode = trnNode
                End If 'If the.ugDataGrid.Selected.Rows.Count<>0 Then
            End If 'If e.Type Is GetType(Infragistics.Win.UltraWinGrid.UltraGridRow) Then

        Catch ex As Exception
            WriteUnhandledError("ugDataGrid_AfterSelectChange", "frmExplorer", ex, "")
        End Try
    End Sub 'ugDataGrid_AfterSelectChange

    'BeforeEnterEditMode	- [Event]
    'This event is used to set the cell to read only, so that the user is unable to modify cells
    ' such as function types and the code of the Null armor type.  
    Private Sub ugDataGrid_BeforeEnterEditMode(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ugDataGrid.BeforeEnterEditMode
        Try
            Dim astrTags() As String = CStr(Me.ugDataGrid.Tag).Split("|")

            Select Case astrTags(0)
                Case "FunctionTypes"
                    'Don't let the user modify the function types.
                    e.Cancel = True
                Case "ArmorTypes"
                    'Don't let the user modify the ArmorTypeCode for the Null record.
                    If IsDBNull(Me.ugDataGrid.ActiveRow.Cells("ArmorTypeCode").Value) = False Then
                        If Me.ugDataGrid.ActiveRow.Cells("ArmorTypeCode").Value = "Null" Then
                            e.Cancel = True
                        End If
                    End If
            End Select 'Select Case astrTags(0)

        Catch ex As Exception
            WriteUnhandledError("ugDataGrid_BeforeEnterEditMode", "frmExplorer", ex, "")
        End Try
    End Sub 'ugDataGrid_BeforeEnterEditMode

    'BeforeRowUpdate	- [Event]
    'This event is triggered when the user signifies they want to save the record 
    'changes.  This events traps that input.
    '
    'Distribution columns that were changed are checked so that the minimum is not 
    'greater than the most likely value and the most likely value is not greater than 
    'the maximum.  Valid values are saved to the database; a new record is inserted 
    'first where needed.
    '
    'The 'Tag' property links the grid to the data record.  For this grid
    ' the property should be the objects initialization key. 
    Private Sub ugDataGrid_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles ugDataGrid.BeforeRowUpdate
        Dim astrTags() As String = Nothing
        Dim strTags As String = ""
        Dim rowActive As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing
        Dim tblDataTable As DataTable = Nothing
        Dim strSQLStatement As String = ""
        Dim dbConn As OleDbConnection = Nothing
        Dim dbComm As OleDbCommand = Nothing
        Dim strPrimaryKey As String = ""
        Dim strTableName As String = ""
        Dim intCounter As Integer = 0
        Dim dblColumnNameMin As Double = 0.0
        Dim dblColumnNameMostLikely As Double = 0.0
        Dim dblColumnNameMax As Double = 0.0
        Dim dblXValue As Double = 0.0
        Dim cellMin As Infragistics.Win.UltraWinGrid.UltraGridCell = Nothing
        Dim cellMostLikely As Infragistics.Win.UltraWinGrid.UltraGridCell = Nothing
        Dim cellMax As Infragistics.Win.UltraWinGrid.UltraGridCell = Nothing
        Dim cellX As Infragistics.Win.UltraWinGrid.UltraGridCell = Nothing
        'A boolean flag indicating whether a data element was new and entered into the database
        Dim bolDENewlyInserted As Boolean = False
        Dim strColumnNameRoot As String = ""

        Try
            'If the grid is the class initiated the function then leave.
            If bolUpdatingGrid = True Then Exit Try
            ' The connection and command are created after the guard, so a programmatic update
            ' opens no connection.
            dbConn = New OleDbConnection
            dbComm = New OleDbCommand
            tblDataTable = sender.DataSource
            'Crack the Tag property of the grid to get the class type and Object Initialization Key
            strTags = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Tag
            astrTags = strTags.Split("|")
            If connectToData(dbConn, "") = True Then

                If CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveRow Is Nothing = False Then
                    rowActive = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveRow

                    ' The table name and the key column name are stored as extended properties on
                    ' the first column of the bound table.
                    strPrimaryKey = tblDataTable.Columns(0).ExtendedProperties("PrimaryKey")
                    strTableName = tblDataTable.Columns(0).ExtendedProperties("TableName")
                    'Check if any of the cells have been changed but were not checked yet for a new data entry
                    intCounter = 0
                    ' intCounter never moves off 0. Each saved root is removed, which shifts the
                    ' next root into slot 0. The loop runs until the list is empty or an invalid
                    ' root cancels the update.
                    Do While alDistributionColsToCheck.Count > 0 AndAlso intCounter < alDistributionColsToCheck.Count

                        'Get the root name to test for
                        strColumnNameRoot = alDistributionColsToCheck.Item(intCounter)

                        ' This compares the whole Tag, so it matches only when the Tag carries no
                        ' "|" part.
                        If strTags = "DamageFunctions" Then
                            cellX = rowActive.Cells("X")
                            ' Blank cells count as 0, both for the order check and in the values
                            ' saved.
                            dblXValue = IIf(IsDBNull(cellX.Value), 0, cellX.Value)

                            cellMin = rowActive.Cells(strColumnNameRoot & "Min")
                            dblColumnNameMin = IIf(IsDBNull(cellMin.Value), 0, cellMin.Value)

                            cellMostLikely = rowActive.Cells(strColumnNameRoot & "MostLikely")
                            dblColumnNameMostLikely = IIf(IsDBNull(cellMostLikely.Value), 0, cellMostLikely.Value)

                            cellMax = rowActive.Cells(strColumnNameRoot & "Max")
                            dblColumnNameMax = IIf(IsDBNull(cellMax.Value), 0, cellMax.Value)
                        Else
                            cellMin = rowActive.Cells(strColumnNameRoot & "P1")
                            dblColumnNameMin = IIf(IsDBNull(cellMin.Value), 0, cellMin.Value)

                            cellMostLikely = rowActive.Cells(strColumnNameRoot & "P2")
                            dblColumnNameMostLikely = IIf(IsDBNull(cellMostLikely.Value), 0, cellMostLikely.Value)

                            cellMax = rowActive.Cells(strColumnNameRoot & "P3")
                            dblColumnNameMax = IIf(IsDBNull(cellMax.Value), 0, cellMax.Value)
                        End If

                        ' Example: 2, 5, 9 passes and 2, 1, 9 fails. Blank, 5, 9 passes and is
                        ' saved as 0, 5, 9. Equal values such as 4, 4, 4 pass.
                        If dblColumnNameMin <= dblColumnNameMostLikely And dblColumnNameMostLikely <= dblColumnNameMax Then
                            If IsDBNull(rowActive.Cells(strPrimaryKey).Value) = False Then
                                If strTags = "DamageFunctions" Then
                                    ' For damage functions the UPDATE always writes X, YMin,
                                    ' YMostLikely and YMax. The cell values were read using the
                                    ' root name.
                                    strSQLStatement = "UPDATE " & strTableName & " SET [X] = ?" & _
                                        ", [YMin] = ?" & _
                                        ", [YMostLikely] = ?" & _
                                        ", [YMax] = ?" & _
                                        " WHERE " & strPrimaryKey & " = ?"
                                Else
                                    strSQLStatement = "UPDATE " & strTableName & " SET [" & strColumnNameRoot & "P1] = ?" & _
                                        ", [" & strColumnNameRoot & "P2] = ?" & _
                                        ", [" & strColumnNameRoot & "P3] = ?" & _
                                        " WHERE " & strPrimaryKey & " = ?"
                                End If
                                dbComm.Connection = dbConn
                                dbComm.CommandText = strSQLStatement
                                ' OleDb binds "?" placeholders by position and ignores the
                                ' parameter names. The parameters must therefore be added in SET
                                ' order, followed by the key. X is added only for damage
                                ' functions, matching its placeholder.
                                dbComm.Parameters.Clear()
                                If strTags = "DamageFunctions" Then dbComm.Parameters.AddWithValue("@X", dblXValue)
                                dbComm.Parameters.AddWithValue("@Min", dblColumnNameMin)
                                dbComm.Parameters.AddWithValue("@MostLikely", dblColumnNameMostLikely)
                                dbComm.Parameters.AddWithValue("@Max", dblColumnNameMax)
                                dbComm.Parameters.AddWithValue("@Key", rowActive.Cells(strPrimaryKey).Value)
                                dbComm.ExecuteNonQuery()
                                ' A root is removed only after its values reach the database, so a
                                ' cancelled row keeps its pending roots for the next attempt.
                                alDistributionColsToCheck.RemoveAt(intCounter)
                                'A change has been made in the database so the graph may also be in need of refresh
                                bolDENewlyInserted = True
                            Else
                                'If the value is not there already then add it
                                If InsertNewObjectRecordIntoGrid(tblDataTable, _
                                   strTableName, _
                                   strPrimaryKey, _
                                   rowActive, _
                                   dbConn, _
                                   astrTags) = False Then
                                    ' A failed insert cancels the row update and leaves the
                                    ' remaining roots unchecked.
                                    dbConn.Close()
                                    e.Cancel = True
                                    Exit Sub
                                End If
                                If strTags = "DamageFunctions" Then
                                    strSQLStatement = "UPDATE " & strTableName & " SET [X] = ?" & _
                                        ", [YMin] = ?" & _
                                        ", [YMostLikely] = ?" & _
                                        ", [YMax] = ?" & _
                                        " WHERE " & strPrimaryKey & " = ?"
                                Else
                                    strSQLStatement = "UPDATE " & strTableName & " SET [" & strColumnNameRoot & "P1] = ?" & _
                                        ", [" & strColumnNameRoot & "P2] = ?" & _
                                        ", [" & strColumnNameRoot & "P3] = ?" & _
                                        " WHERE " & strPrimaryKey & " = ?"
                                End If
                                dbComm.Connection = dbConn
                                dbComm.CommandText = strSQLStatement
                                dbComm.Parameters.Clear()
                                If strTags = "DamageFunctions" Then dbComm.Parameters.AddWithValue("@X", dblXValue)
                                dbComm.Parameters.AddWithValue("@Min", dblColumnNameMin)
                                dbComm.Parameters.AddWithValue("@MostLikely", dblColumnNameMostLikely)
                                dbComm.Parameters.AddWithValue("@Max", dblColumnNameMax)
                                dbComm.Parameters.AddWithValue("@Key", rowActive.Cells(strPrimaryKey).Value)
                                dbComm.ExecuteNonQuery()
                                alDistributionColsToCheck.RemoveAt(intCounter)
                                'A change has been made in the database so the graph may also be in need of refresh
                                bolDENewlyInserted = True
                            End If
                        Else 'If dblColumnNameMin <= dblColumnNameMostLikely And dblColumnNameMostLikely <= dblColumnNameMax Then
                            'Reject the entry and warn the user about non-monotonic input of p1,p2,p3
                            If strTags = "DamageFunctions" Then
                                ' The message names the Y columns whatever the root.
                                MsgBox("YMin must be <= YMostLikely and YMostLikely must be <= YMax.  Values not entered.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                                rowActive.Cells("YMin").Selected = True
                                rowActive.Cells("YMostLikely").Selected = True
                                rowActive.Cells("YMax").Selected = True
                            Else
                                MsgBox(strColumnNameRoot + "P1 must be <= " + strColumnNameRoot + "P2 and " + strColumnNameRoot + "P2 must be <= " + strColumnNameRoot + "P3.  Data not saved.", MsgBoxStyle.Exclamation, "Invalid Data Entry")
                                rowActive.Cells(strColumnNameRoot + "P1").Selected = True
                                rowActive.Cells(strColumnNameRoot + "P2").Selected = True
                                rowActive.Cells(strColumnNameRoot + "P3").Selected = True
                            End If

                            ' Cancelling keeps the row's edits pending so the user can correct
                            ' them. Exit Sub still runs the Finally block, so the connection is
                            ' closed and the graph is redrawn if earlier roots were saved.
                            e.Cancel = True
                            Exit Sub
                        End If 'If dblColumnNameMin <= dblColumnNameMostLikely And dblColumnNameMostLikely <= dblColumnNameMax Then
                    Loop 'Do While alDistributionColsToCheck.Count > 0 AndAlso intCounter < alDistributionColsToCheck.Count
                End If 'End if not ActiveRow is nothing

            End If 'End If connectoToData(dbConn) = True then

        Catch ex As Exception
            WriteUnhandledError("ugDataGrid_BeforeRowUpdate", "frmExplorer", ex, strSQLStatement)
            ' A row whose save failed is not accepted by the grid.
            e.Cancel = True
        Finally
            ' Runs after every exit, including the early Exit Sub calls and the bolUpdatingGrid
            ' guard.
            disconnectFromData(dbConn)
            'Redraw the graph 
            If bolDENewlyInserted Then
                RefreshGraph()
            End If
        End Try
    End Sub 'ugDataGrid_BeforeRowUpdate


    'TextChanged	- [Event]
    Private Sub ugDataGrid_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugDataGrid.TextChanged
    End Sub 'ugDataGrid_TextChanged

    'AfterCellActivate	- [Event]
    'Synchronize the Tree with the Grid
    '
    Private Sub ugDataGrid_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugDataGrid.AfterCellActivate
        Dim astrTags() As String = Nothing
        Dim trnNode As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing
        Dim strKeyBuilder As String = ""
        Dim tblDataTable As DataTable = Nothing
        Dim cellActive As Infragistics.Win.UltraWinGrid.UltraGridCell = Nothing
        Dim strPrimaryKey As String = ""
        Dim strValue As String = ""

        Try
            'Get the data table behind the grid
            tblDataTable = sender.DataSource

            'Grab the grid cell of interest
            If CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell Is Nothing = False Then
                cellActive = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell
                ' The key column name comes from the extended properties of the active cell's
                ' column. A column without that property stops the sync.
                strPrimaryKey = tblDataTable.Columns(cellActive.Column.Key).ExtendedProperties("PrimaryKey")
                If strPrimaryKey Is Nothing Then Exit Try
                If strPrimaryKey = "" Then
                    strValue = ""
                Else
                    ' A blank key value becomes an empty string, so a new row compares equal to
                    ' the previous new row.
                    strValue = IIf(IsDBNull(cellActive.Row.Cells(strPrimaryKey).Value), "", cellActive.Row.Cells(strPrimaryKey).Value)
                End If
            End If 'If CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell Is Nothing = False Then

            'If the new ID is the same as the last ID then the selected node of the 
            'tree has NOT changed.  No update should be done.
            If strPreviousRecordID = strValue AndAlso strPreviousRecordPrimaryKey = strPrimaryKey Then Exit Sub
            ' The name and the value are compared as a pair, so the same ID under a different key
            ' column still resyncs. With no active cell, both are empty.
            strPreviousRecordPrimaryKey = strPrimaryKey
            strPreviousRecordID = strValue
            'Crack the Tag property of the grid to get the class type and Object Initialization Key
            astrTags = CStr(CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Tag).Split("|")
            If CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell Is Nothing = False Then
                'Build the object initialization key
                Select Case astrTags(0)
                    Case "Profile"
                        strKeyBuilder = "Pr " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell.Row.Cells("ProfileID").Value
                    Case "Reach"
                        strKeyBuilder = "Reach " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell.Row.Cells("ReachID").Value
                    Case "Lot"
                        strKeyBuilder = "Lot " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell.Row.Cells("LotID").Value
                    Case "DE"
                        strKeyBuilder = "DE " & CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell.Row.Cells("DamageElementID").Value
                End Select
                'Get the node of interest
                trnNode = tvNavigationTree.GetNodeByKey(strKeyBuilder)
                'If the node exists make it active and selected
                If trnNode Is Nothing Then Exit Try
                trnNode.BringIntoView()

                'Disable the tree events so we can synch the nodes & the grid without
                'firing a bunch of grid refresh null data events (which are expensive)
                tvNavigationTree.EventManager.SetEnabled(Infragistics.Win.UltraWinTree.TreeEventIds.AfterSelect, False)
                trnNode.Selected = True
                tvNavigationTree.ActiveNode = trnNode
                'Refresh the grid and graph (NOTE!! refresh the graph - false below)
                RefreshGridAndGraph(False, False)
                tvNavigationTree.EventManager.SetEnabled(Infragistics.Win.UltraWinTree.TreeEventIds.AfterSelect, True)
            End If 'If CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).ActiveCell Is Nothing = False Then

        Catch ex As Exception
            WriteUnhandledError("ugDataGrid_AfterCellActivate", "frmExplorer", ex, "")
        End Try
    End Sub 'ugDataGrid_AfterCellActivate

#End Region 'Grid		 Event Procedures

End Class 'frmExplorer
