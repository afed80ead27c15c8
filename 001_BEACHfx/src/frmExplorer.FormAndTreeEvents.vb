Imports System.ComponentModel
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinTabControl
Imports FunctionTools
Imports PRIVERIO
Imports PRIVERIO.PRIVERIOReports
Imports PRIVERIO.Common
Imports PRIVERIO.GridTools
Imports PRIVERIO.GridDataTable
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.VisualBasic.Strings
Imports Infragistics.Win
Imports BEACHfx.DataUtility
Imports ADO_Tools
Imports PRIVERIO.EventManager
Imports SBeachImport.clsSBeachProject

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

#Region "Local Variables"

#End Region ' Local Functions

#Region "Controls"

#End Region

#Region "Form Control"

    '********** ugDataGrid_KeyDown **********
    Private Sub ugDataGrid_KeyDown(sender As Object, e As KeyEventArgs) Handles ugDataGrid.KeyDown
        Try

            'Allow an Excel like cell / container behavior
            'and performance of Cut Copy and Paste operations
            geGridEx.ExcelKeyNavigation(e, sender)
            geGridEx.CutCopyPasteCells(e, sender)

            'Trap here for Excel like navigation if the cell is the last on of the row and ((Tab, Enter) key) is pressed
            If e.KeyData = (Keys.Tab) OrElse e.KeyData = (Keys.Return) Then

                ' A key already consumed by the navigation or cut/copy/paste helpers must not also
                ' move to the next row.
                If e.Handled = True Then Exit Sub

                'Need to make sure processing is not occuring on a row being added through add new
                If ugDataGrid.ActiveCell Is Nothing OrElse ugDataGrid.ActiveRow Is Nothing Then Exit Sub

                'Go to the first active cell in the next row
                If ugDataGrid.ActiveCell.Column.Index = ugDataGrid.ActiveRow.Cells.Count - 1 AndAlso _
                   ugDataGrid.ActiveRow.DataChanged = True AndAlso _
                   ugDataGrid.ActiveRow.Index = ugDataGrid.Rows.Count - 1 Then

                    'Ensure the update is valide before updating, send Enum as a true value
                    If ugDataGrid.ActiveCell.IsInEditMode Then
                        ' An emptied cell reverts to its original value instead of committing an
                        ' empty entry.
                        If ugDataGrid.ActiveCell.Text = "" Then
                            ugDataGrid.ActiveCell.Value = ugDataGrid.ActiveCell.OriginalValue
                        ElseIf Not ugDataGrid.ActiveCell.ValueList Is Nothing Then
                            ' For value-list columns the value behind the selected item is
                            ' committed, not the display text.
                            ugDataGrid.ActiveCell.Value = ugDataGrid.ActiveCell.ValueList.GetValue(ugDataGrid.ActiveCell.ValueList.SelectedItemIndex)
                        ElseIf Not ugDataGrid.ActiveCell.ValueListResolved Is Nothing Then
                            ugDataGrid.ActiveCell.Value = ugDataGrid.ActiveCell.ValueListResolved.GetValue(ugDataGrid.ActiveCell.ValueListResolved.SelectedItemIndex)
                        Else
                            ugDataGrid.ActiveCell.Value = ugDataGrid.ActiveCell.Text
                        End If
                    End If

                    ' The move to the next row happens only if the row update succeeds. A failed
                    ' update leaves the user on the edited row.
                    If ugDataGrid.ActiveRow.Update Then

                        'This only works if Datasource is the Bindingsource
                        'And the Bindingsource Current Property is bound to the Datasource

                        'Trigger this event to add a new row to the end of the datasource
                        ugDataGrid.ActiveRow = ugDataGrid.Rows(ugDataGrid.ActiveRow.Index + 1)

                    End If

                    'Set the first adjustable  Cell
                    Dim cell As UltraGridCell
                    ' This wraps only from the last column of the last, changed row. Marking the
                    ' key handled stops the grid's own Tab/Enter handling from moving the cell
                    ' again.
                    For Each cell In ugDataGrid.ActiveRow.Cells
                        If cell.Column.IsFirstVisibleColumnOnLevel Then
                            cell.Activate()
                            ugDataGrid.PerformAction(UltraGridAction.EnterEditMode, False, False)
                            e.Handled = True
                            Exit For
                        End If
                    Next

                End If

            End If

            'This will allow concatination and the 
            If e.KeyData = (Keys.Escape) Then

                ' Edit mode is left without reverting the value, then the row is committed only if
                ' it changed.
                If Not ugDataGrid.ActiveCell Is Nothing Then
                    'This will exit the edit mode on the actual cell without revertsing the cell's original value
                    ugDataGrid.PerformAction(UltraGridAction.ExitEditMode, False, False)

                    'This will exit the edit mode on the actual cell's row, repaint the data and send the cusor to the activated cell
                    If ugDataGrid.ActiveCell.Row.DataChanged Then ugDataGrid.ActiveCell.Row.Update()
                    ugDataGrid.ActiveCell.Row.Activate()
                    ugDataGrid.ActiveRow.Selected = True

                ElseIf Not ugDataGrid.ActiveRow Is Nothing Then
                    ' With no active cell, Escape clears the row selection and moves focus out of
                    ' the grid.
                    ugDataGrid.ActiveRow.Selected = False

                    'Give focus to the graphic area
                    panGraphics.Select()
                End If

            End If

        Catch ex As Exception
            ' Errors are logged, not rethrown, so a failed key action never ends the key handling
            ' with an exception.
            WriteUnhandledError("ugDataGrid_KeyDown", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub frmExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            utcTabControl.Style = UltraTabControlStyle.VisualStudio2010

            'Show the grid without the ability to navigate by doing row updates.
            'Row update events will remain in effect unless both the grid is readonly and 
            ugDataGrid.RowUpdateCancelAction = RowUpdateCancelAction.RetainDataAndActivation

            'Enable the use of the tree
            'Assign the DrawFilter to the UltraTree control.
            Me.tvNavigationTree.DrawFilter = UltraTree_DropHightLight_DrawFilter

            'Tag the explorer is instantiated
            clsFormInstances.Explorer = Me

            'Set the right mouse cursor
            Me.Cursor = Cursors.WaitCursor

            'Initialize the string items for the scenario form
            InitializeScenarioComboBoxes()

            'Initialize the parts of the projects explorer that comes from db
            Call modProjectManager.InitializeExplorerDisplay()

            'Set this variable to false so check-in / check-out works correctly
            bolTreeViewDeletion = False

            'Restore previous session values
            Call RestorePreviousSessionVariables()

        Catch excep As Exception
            WriteUnhandledError("frmExplorer_Load", "frmExplorer", excep, "")
        Finally
            ' The cursor is reset even when initialization fails.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    'Initialize the objects holding list options in the scenario form
    Private Sub InitializeScenarioComboBoxes()
        Try

            'Event Output List
            Me.cboEventOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eEventOutputLevel.NO_OUTPUT), "No Output"))
            Me.cboEventOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eEventOutputLevel.OUTPUT), "Output"))
            ' Items are appended, so this runs once per form, from Load. Each list starts on its
            ' first entry, No Output or Minimum.
            Me.cboEventOutputLevel.SelectedIndex = 0

            'Debug Output List
            Me.cboDebugOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eDebugOutputLevel.MINIMUM), "Minimum"))
            Me.cboDebugOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eDebugOutputLevel.NORMAL), "Normal"))
            Me.cboDebugOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eDebugOutputLevel.MAXIMUM), "Maximum"))
            Me.cboDebugOutputLevel.SelectedIndex = 0

            'Storm Output List
            Me.cboStormOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eStormOutputLevel.NO_OUTPUT), "No Output"))
            Me.cboStormOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eStormOutputLevel.OUTPUT), "Output"))
            Me.cboStormOutputLevel.SelectedIndex = 0

            'Nourishment Output List
            Me.cboNourishmentOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eNourishmentOutputLevel.NO_OUTPUT), "No Output"))
            Me.cboNourishmentOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eNourishmentOutputLevel.OUTPUT), "Output"))
            Me.cboNourishmentOutputLevel.SelectedIndex = 0

            'Storm Response Output List
            Me.cboStormResponseOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eStormResponseOutputLevel.NO_OUTPUT), "No Output"))
            Me.cboStormResponseOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eStormResponseOutputLevel.OUTPUT), "Output"))
            Me.cboStormResponseOutputLevel.SelectedIndex = 0

            'Damage Output List
            Me.cboDamageOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eDamageOutputLevel.MINIMUM), "Minimum"))
            Me.cboDamageOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eDamageOutputLevel.NORMAL), "Normal"))
            Me.cboDamageOutputLevel.Items.Add(New clsItemData(CStr(SBeachEventManager.eDamageOutputLevel.MAXIMUM), "Maximum"))
            Me.cboDamageOutputLevel.SelectedIndex = 0

        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmExplorer_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' Clears the shared reference so nothing else treats the closed explorer as open.
            clsFormInstances.Explorer = Nothing

            With clsFormInstances.MdiAppWindow
                ' Menu items are re-enabled once the explorer is closed.
                EnabelDisableMenuItems(.UltraToolbarsManager1, True)
            End With
        Catch ex As Exception
            WriteUnhandledError("frmExplorer_Closed", "frmExplorer", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing the form validates as .NET does, the active control only. Mono's close validates
    ''' every box, also those of a scenario that is not shown, and so refused the close.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return Validate(True)
    End Function

    Private Sub frmExplorer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try

            'Update the datasource so it does not fire anything after the grid closes.
            Me.ugDataGrid.UpdateData()

            'Hide the form's visibility
            Me.Visible = False

            'Restore the form to its normal position in case it is opened up later
            Me.WindowState = FormWindowState.Normal

            'Save the sesion variables
            If UltraDockManager1.ControlPanes("Navigation").Pinned = True Then
                ' Pane states are kept as 1/0 flags and read back by
                ' RestorePreviousSessionVariables.
                intNavigationPanePinned = 1
            Else
                intNavigationPanePinned = 0
            End If
            If UltraDockManager1.ControlPanes("Graphics").Pinned = True Then
                intGraphicsPanePinned = 1
            Else
                intGraphicsPanePinned = 0
            End If
            ' Only the first selected node is remembered. With nothing selected, the previously
            ' saved key is kept.
            If tvNavigationTree.SelectedNodes.Count > 0 Then strLastSelectedNode = tvNavigationTree.SelectedNodes(0).Key

        Catch ex As Exception
            WriteUnhandledError("frmExplorer_Closing", "frmExplorer", ex, "")
        End Try

    End Sub

    Private Sub RestorePreviousSessionVariables()
        Dim nod As UltraTreeNode = Nothing

        Try

            'Restore common variables
            If intGraphicsPanePinned = 1 Then
                UltraDockManager1.PaneFromKey("Graphics").Pin()
            Else
                UltraDockManager1.PaneFromKey("Graphics").Unpin()
            End If
            If intNavigationPanePinned = 1 Then
                UltraDockManager1.PaneFromKey("Navigation").Pin()
            Else
                UltraDockManager1.PaneFromKey("Navigation").Unpin()
            End If


            'Select the last item that was selected
            nod = tvNavigationTree.GetNodeByKey(strLastSelectedNode)
            ' If the saved key no longer exists in the tree, nothing is selected.
            If Not nod Is Nothing Then
                nod.BringIntoView()
                nod.Selected = True
            End If

        Catch ex As Exception
            WriteUnhandledError("RestorePreviousSessionVariables", "frmExplorer", ex, "")
        Finally
            nod = Nothing
        End Try
    End Sub

    Private Sub frmExplorer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    Private Sub tvNavigationTree_BeforeActivate(sender As Object, e As CancelableNodeEventArgs) Handles tvNavigationTree.BeforeActivate
        Dim strSQL As String = ""
        Dim cnn As New OleDbConnection
        Dim cmd As New OleDbCommand
        Dim currentNode As UltraTreeNode
        ' Only read when the active node is a clsDamageFunctions.
        Dim DFID As Integer = -1

        'This needs to verify that each of the functions have a 0 y value (i.e. they are closed)
        'we make this check before switching to see if the OleDbCmd is allowed to be created.  
        Try
            ' The check runs on the node being left, not the one being activated, so leaving a
            ' damage function is blocked until its curves are closed. Cancelling keeps the user on
            ' the current node.
            currentNode = tvNavigationTree.ActiveNode
            If currentNode IsNot Nothing Then
                If TypeOf currentNode Is clsDamageFunctions Then
                    DFID = CType(currentNode, clsDamageFunctions).DFID
                    ' If the connection cannot be made, no check runs and the activation goes
                    ' ahead.
                    If connectToData(cnn, "") Then
                        'Need to check if each of the three functions in 
                        strSQL = "SELECT COUNT(1) FROM tblFunctionGrouped WHERE YMin = 0 AND FunctionDescriptionGroupID = ?;"

                        cmd.Connection = cnn
                        cmd.CommandText = strSQL
                        ' The same command is reused for all three queries, so the old parameter
                        ' must be cleared or a second one would be appended.
                        cmd.Parameters.Clear()
                        ' OLE DB binds the ? placeholder by position, so the parameter name here
                        ' is not used for matching.
                        cmd.Parameters.AddWithValue("@DFID", DFID)

                        ' Each of the three curves (YMin, YMostLikely, YMax) needs at least one
                        ' zero row in this group. For example, YMin values 0.2 and 0.5 with no
                        ' zero count 0, so the move is cancelled. The first curve to fail stops
                        ' the checks, so only one message is shown.
                        If Not cmd.ExecuteScalar >= 1 Then
                            MsgBox("All damage functions must be closed, meaning each Y value must be 0 for some X value.", MsgBoxStyle.Exclamation, "Function Not Closed")
                            e.Cancel = True
                            Exit Sub
                        End If

                        strSQL = "SELECT COUNT(1) FROM tblFunctionGrouped WHERE YMostLikely = 0 AND FunctionDescriptionGroupID = ?;"

                        cmd.Connection = cnn
                        cmd.CommandText = strSQL
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@DFID", DFID)

                        If Not cmd.ExecuteScalar >= 1 Then
                            MsgBox("All damage functions must be closed, meaning each Y value must be 0 for some X value.", MsgBoxStyle.Exclamation, "Function Not Closed")
                            e.Cancel = True
                            Exit Sub
                        End If

                        strSQL = "SELECT COUNT(1) FROM tblFunctionGrouped WHERE YMax = 0 AND FunctionDescriptionGroupID = ?;"

                        cmd.Connection = cnn
                        cmd.CommandText = strSQL
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@DFID", DFID)

                        If Not cmd.ExecuteScalar >= 1 Then
                            MsgBox("All damage functions must be closed, meaning each Y value must be 0 for some X value.", MsgBoxStyle.Exclamation, "Function Not Closed")
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            ' An exception is logged and does not cancel the move, so a failed check lets the node
            ' change.
            WriteUnhandledError("tvNavigationTree_BeforeActivate", Name, ex, "")
        Finally
            ' Runs on every exit path, including the early Exit Sub after a failed check.
            disconnectFromData(cnn)
            cnn = Nothing
            cmd = Nothing
        End Try
    End Sub

    Private Sub tvNavigationTree_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles tvNavigationTree.AfterSelect
        'We do not really want to enforce the selection algorithm on the navigation tree
        If e.NewSelections IsNot Nothing AndAlso
            e.NewSelections.Count > 0 Then
            ' Makes the first newly selected node the active one, so selection and activation stay
            ' on the same node.
            tvNavigationTree.ActiveNode = e.NewSelections(0)
        End If

        tnLastSelectedNode = tvNavigationTree.ActiveNode

        'Whenever the selection changes, turn off extra grid space calc
        ugDataGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None

        'Refresh the grid and graph by default using the current values
        Call RefreshGridAndGraph(False, True)

    End Sub

#End Region


End Class
