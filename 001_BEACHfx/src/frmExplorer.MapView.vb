' Runs the explorer form's map pane, its layer list and a few data handlers. Toolbar clicks set
' CurrentProcess and the map control's cursor, and AxMap1_MouseDownEvent later reads
' CurrentProcess to zoom out, identify a shape or open the context menu. Checking a layer in
' lvItems looks it up in htLayers by the item's key, changes its visibility on the map, keeps the
' current view where it can, and tells the main window whether map export applies. SendMapToImage
' saves a snapshot of the current extents. Other handlers delete a damage function from the
' database and the tree, and turn newly inserted profile or reach rows into navigation tree nodes
' using the AutoNumber ID read back after the insert.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports MapWinGIS
Imports Infragistics.Win
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials
Imports Infragistics.Win.UltraWinTree
Imports System.ComponentModel

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements System.Collections.IComparer

    ' Define tree node and process

#Region "Toolbar"

    ''' <summary>
    ''' Each tool key sets CurrentProcess and the map cursor together, because the mouse-down
    ''' handler acts on CurrentProcess. Pan and zoom leave the clicks to the map control through
    ''' CursorMode. Identify and select set cmNone, so the control itself does nothing with a click
    ''' and only the form's handlers act.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Select Case e.Tool.Key
                Case "mnuPan"
                    CurrentProcess = Processes.Pan
                    AxMap1.MapCursor = MapWinGIS.tkCursor.crsrMapDefault
                    AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmPan
                Case "mnuZoomOut"
                    AxMap1.MapCursor = MapWinGIS.tkCursor.crsrMapDefault
                    CurrentProcess = Processes.ZoomOut
                    AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut
                Case "mnuZoomIn"
                    AxMap1.MapCursor = MapWinGIS.tkCursor.crsrMapDefault
                    CurrentProcess = Processes.ZoomIn
                    AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn
                Case "btnMoveLayerUp"
                    ' The Boolean gives the direction: True for the up button, False for the down
                    ' button.
                    MoveLayerInList(AxMap1, lvItems, True)

                Case "btnMoveLayerDown"
                    MoveLayerInList(AxMap1, lvItems, False)

                Case "btnLayerSettings"

                Case "sbtnMapInfo"
                    CurrentProcess = Processes.ID
                    AxMap1.CursorMode = tkCursorMode.cmNone

                Case "sbtnSelect"
                    CurrentProcess = Processes.Selct
                    AxMap1.MapCursor = tkCursor.crsrArrow
                    AxMap1.CursorMode = tkCursorMode.cmNone

                Case "sbtnAddDamageElement"
                    CurrentProcess = Processes.Add
                    ' Add mode does not set CursorMode, so the map control keeps whatever cursor
                    ' mode the previous tool left.
                    ShowRequiredLayers(lvItems)
                    AxMap1.MapCursor = tkCursor.crsrArrow

                Case "btnFullExtent"
                    ' Resets the view to the extents of all visible layers.
                    AxMap1.ZoomToMaxVisibleExtents()

                Case "mnuOverlay"
                    AxMap1.Refresh()

                Case "btnTransparency"
                    Me.UltraPopupControlContainer1.Show()

            End Select
        Catch ex As Exception
            ' Errors are logged with the handler and form name and not rethrown, so a failing tool
            ' never escapes the toolbar event.
            WriteUnhandledError("UltraToolbarsManager1_ToolClick", Name, ex)

        End Try
    End Sub

#End Region

#Region "List View"

    ''' <summary>
    ''' ItemCheck fires before the item's check state changes, so e.NewValue, not the item's Checked
    ''' property, gives the state being applied.
    ''' </summary>
    Private Sub lvItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvItems.ItemCheck
        Dim liLayers As clsListBoxItem = Nothing
        Dim lmwLayer As clsMapWindowLayer = Nothing
        Dim extTemp As MapWinGIS.Extents = Nothing

        Try
            'Exit if the Tree list has not been created yet
            If clsFormInstances.Explorer Is Nothing Then Exit Sub

            'Check if Number of layers is not zero to proceed:
            If AxMap1.NumLayers <= 0 Then Exit Sub

            'Get extents in memory if there are visible layers
            If MapHasVisibleLayers() = True Then
                ' The view is saved before the toggle so it can be restored afterwards. It is
                ' saved only when something is visible, because a blank map has no view worth
                ' keeping.
                extTemp = AxMap1.Extents
            End If

            'Get the selected item
            liLayers = lvItems.Items(e.Index)
            ' htLayers links the list item's key to its layer object. If the lookup or any later
            ' step throws, the Catch below logs the error.
            lmwLayer = htLayers(liLayers.Key)

            'Process layer visibility depending on checked state
            lmwLayer.Display = (e.NewValue = CheckState.Checked)
            ' The layer object's Display flag and the map control's visibility are kept in step,
            ' addressed by layer handle rather than list position.
            AxMap1.LayerVisible(lmwLayer.LayerHandle) = lmwLayer.Display

            'Set the current extents
            Dim boolMapVisibleLayers As Boolean = MapHasVisibleLayers()
            ' Example: A is visible and B is hidden. Checking B saves A's view and puts it back,
            ' so the map does not move. Unchecking A when it is the only visible layer leaves
            ' nothing visible, so the map zooms to max visible extents instead.
            If boolMapVisibleLayers = True Then
                If Not extTemp Is Nothing Then
                    AxMap1.Extents = extTemp
                End If
            Else
                AxMap1.ZoomToMaxVisibleExtents()
            End If

            ' Enables or disables send-to-image using the same visibility test that SendMapToImage
            ' checks before snapshotting.
            clsFormInstances.MdiAppWindow.ToggleSendMapToImageOption(boolMapVisibleLayers)

        Catch ex As Exception
            ' The layer name is added to the log only when the lookup got far enough to set
            ' lmwLayer.
            If lmwLayer Is Nothing Then
                WriteUnhandledError("lvItems_ItemCheck", Name, ex)
            Else
                WriteUnhandledError("lvItems_ItemCheck", Name, ex, "Layer Name: " & lmwLayer.ShortName)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Walks layer positions 0 to NumLayers-1 and turns each position into a handle, because
    ''' LayerVisible takes a handle, not a position. It stops at the first visible layer. With no
    ''' layers, or on an error, it returns False.
    ''' </summary>
    Public Function MapHasVisibleLayers() As Boolean

        ' Check to see that there is some visible data to display

        Dim blnReturn As Boolean = False
        Dim intCount As Integer = 0
        Dim intHandle As Integer = -1

        Try
            If AxMap1.NumLayers > 0 Then
                For intCount = 0 To AxMap1.NumLayers - 1
                    intHandle = AxMap1.LayerHandle(intCount)
                    If AxMap1.LayerVisible(intHandle) = True Then
                        blnReturn = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            WriteUnhandledError("MapHasVisibleLayers", Name, ex)

        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Identifies against the first selected list item. If nothing is selected, SelectedItems(0)
    ''' throws and the empty Catch ends the call silently. The click's pixel coordinates go to
    ''' Map_IdentifyShape, and their screen position places the result popup.
    ''' </summary>
    Private Sub DoIdentify(ByRef X As Single, ByRef Y As Single)
        Dim P As System.Drawing.Point
        Dim liTemp As clsListBoxItem
        Dim lyr As MapWindow.Interfaces.Layer

        Try
            liTemp = lvItems.SelectedItems(0)

            'Check the selected Item name, if the item name is a stand-alone damage function
            'then exit sub, identification of points does not apply here
            If htLayers(liTemp.Key).LayerFileName Is Nothing Then Exit Sub

            'Do a mouse to screen screen for pop up
            lyr = AxMap1.GetObject(lvItems.SelectedItems(0).Index)
            ' X and Y are Single, so Option Strict Off converts them implicitly to whole pixels
            ' for the Point.
            P = AxMap1.PointToScreen(New System.Drawing.Point(X, Y))
            ShowIdentifyResult(Map_IdentifyShape(AxMap1, htLayers(liTemp.Key).LayerHandle, X, Y), P)


        Catch ex As Exception
            'If layer name is not found in HT, it is not a shapefile the code needs to process

        End Try

    End Sub

#End Region

#Region "Map"

    ''' <summary>
    ''' Button code 2 is the right button. The context menu opens only while the arrow cursor is
    ''' set, which Select and Add mode use. Every other click is handled according to
    ''' CurrentProcess.
    ''' </summary>
    Private Sub AxMap1_MouseDownEvent(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_MouseDownEvent) Handles AxMap1.MouseDownEvent
        Dim temp As System.Drawing.Point

        Try

            ' If the mouse down event is a right-click with the arrow cursor, show the Map View context menu
            ' Otherwise, process the current map action
            If e.button = 2 Then
                If Me.AxMap1.MapCursor = tkCursor.crsrArrow Then
                    Dim theCMenu As ContextMenu
                    ' The form's own ContextMenu is saved, swapped for cmMapViewMenu and put back
                    ' after Show, so the form's normal menu is unchanged afterwards.
                    theCMenu = Me.ContextMenu
                    Me.ContextMenu = cmMapViewMenu
                    ' ContextMenu.Show takes a point relative to the control, so the cursor's
                    ' screen position is converted to form coordinates first.
                    temp = Me.PointToClient(Cursor.Position)
                    cmMapViewMenu.Show(Me, temp)
                    Me.ContextMenu = theCMenu
                End If
            Else
                ' Pan, Select and Add do nothing here. Zoom Out also passes 0.3 to the control's
                ' ZoomOut, and Identify hands the click position to DoIdentify.
                Select Case Me.CurrentProcess
                    Case Processes.Pan
                    Case Processes.Selct
                    Case Processes.Add
                    Case Processes.ZoomOut
                        AxMap1.ZoomOut(0.3)

                    Case Processes.ID
                        DoIdentify(e.x, e.y)

                End Select
            End If
        Catch ex As Exception
            WriteUnhandledError("frmExplorer", "AxMap1_MouseDownEvent", ex)
        End Try
    End Sub

    ''' <summary>
    ''' PixelToProj converts the pixel under the mouse into map projection coordinates. Y is shown
    ''' as Northing and X as Easting. There is no Try here, so an exception from the conversion
    ''' leaves through the event.
    ''' </summary>
    Private Sub AxMap1_MouseMoveEvent(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_MouseMoveEvent) Handles AxMap1.MouseMoveEvent
        Dim projectedX As Double
        Dim projectedY As Double

        AxMap1.PixelToProj(e.x, e.y, projectedX, projectedY)
        lblMapPoint.Text = "Northing: " & projectedY & "   Easting: " & projectedX

    End Sub

    Private Sub AxMap1_SelectBoxFinal(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_SelectBoxFinalEvent) Handles AxMap1.SelectBoxFinal
    End Sub

    ''' <summary>
    ''' Runs only when some layer is visible, and otherwise explains why not. The snapshot covers
    ''' the current extents, so the saved image matches what is on screen.
    ''' </summary>
    Public Sub SendMapToImage()
        Dim miImage As MapWinGIS.Image
        Dim strDirectoryPath As String

        If MapHasVisibleLayers() = True Then

            ' Create an image object
            miImage = New MapWinGIS.ImageClass()

            Try
                If AxMap1.Extents Is Nothing Then
                    ' Extents are set from the visible layers first, so SnapShot always gets a
                    ' region.
                    AxMap1.ZoomToMaxVisibleExtents()
                End If

                ' Grab the visible extents as a bitmap.
                miImage = AxMap1.SnapShot(AxMap1.Extents)

                If miImage IsNot Nothing Then

                    ' The dialog starts in the project directory when a database path is set, and
                    ' in the root of drive C otherwise.
                    strDirectoryPath = If(strDatabaseFilePath <> "", GetCurrentProjectDirectoryPath(), "C:\")

                    ' Set up the file dialog
                    With Me.SaveFileDialog1
                        .Title = "Save Image As"
                        ' FilterIndex is one-based, so 1 selects the Bitmap entry. AddExtension
                        ' appends the selected filter's extension when the user types a name
                        ' without one.
                        .Filter = "Bitmap (*.bmp)|*.bmp" & "|JPEG (*.jpg;*.jpeg;*.jpe;*.jfif)|*.jpg;*.jpeg;*.jpe;*.jfif" & "|GIF (*.gif)|*.gif" & "|All Supported Image Formats (*.bmp;*.jpg;*.jpeg;*.jpe;*.jfif;*.gif)|*.bmp;*.jpg;*.jpeg;*.jpe;*.jfif;*.gif"
                        .FilterIndex = 1
                        .InitialDirectory = strDirectoryPath
                        .AddExtension = True

                        ' Process the user's response
                        If .ShowDialog(Me) <> DialogResult.Cancel Then

                            ' Save the image
                            If Not miImage.Save(.FileName) Then
                                MsgBox("Save failed.")
                            End If

                        End If
                    End With

                End If

            Catch ex As Exception
                WriteUnhandledError("SendMapToImage", "frmExplorer", ex)
            End Try

        Else
            MsgBox("The map currently contains no visible layers.  Option not valid. ")

        End If

    End Sub

    Private Sub mnuSendMapToImage_Click(sender As System.Object, e As System.EventArgs) _
        Handles mnuSendMapToImage.Click

        ' The menu item and the main window's option share this one routine.
        SendMapToImage()

    End Sub

#End Region

#Region "Menu Choice Delete"

    ''' <summary>
    ''' Asks for confirmation, then deletes the right-clicked damage function's row from
    ''' tblFunctionDescriptionGroup by its DFID. The grid is refreshed only if it is showing damage
    ''' function descriptions, and then the tree node is removed. tnRightClickSelectedNode is a
    ''' shared field and must hold a clsDamageFunctions node whose parent is a clsFunctionType.
    ''' </summary>
    Private Sub mnuDeleteDamageFunction_Click(sender As System.Object, e As System.EventArgs) Handles mnuDeleteDamageFunction.Click
        Dim dbConn As OleDbConnection = Nothing
        Dim dbCmd As OleDbCommand = Nothing
        Dim intReturnCode As MsgBoxResult
        ' A one-element array holds the single ID, because DeleteSelectedRows takes an array of
        ' IDs.
        Dim intArray(0) As Integer
        Dim aDamageFunctionTypeNode As clsFunctionType = Nothing
        Dim nodeParent As UltraTreeNode = Nothing

        Try

            'Instantiate Data Connection object
            dbConn = New OleDbConnection
            dbCmd = New OleDbCommand

            intReturnCode = MsgBox("Do you want to delete the selected item?", _
                                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete Item")
            If intReturnCode = MsgBoxResult.No Then
                ' Exit Sub inside Try still runs Finally, so the objects created above are
                ' disposed when the user answers No too.
                Exit Sub
            End If

            ' connectToData gates the delete. DeleteSelectedRows is not given dbConn.
            If connectToData(dbConn) Then

                ' get id of selected node
                intArray(0) = (CType(tnRightClickSelectedNode, clsDamageFunctions)).DFID
                ' delete the damage function
                DeleteSelectedRows("tblFunctionDescriptionGroup", intArray, "FunctionDescriptionGroupID")

                ' update the form data to show changes
                aDamageFunctionTypeNode = CType(tnRightClickSelectedNode.Parent, clsFunctionType)

                ' ugDataGrid.Tag records what the grid is showing. ItemSelected reloads it through
                ' daData from the parent function type node.
                If ugDataGrid.Tag = "DamageFuncDescriptions" Then
                    aDamageFunctionTypeNode.ItemSelected(daData, ugDataGrid, pgProfileView, pgPlanView, True)
                End If

                ' The parent is read before Remove, while the node is still attached, so it can be
                ' selected once the active node is gone.
                nodeParent = tnRightClickSelectedNode.Parent

                ' remove the tree node
                If tnRightClickSelectedNode.IsActive Then
                    CType(tnRightClickSelectedNode, clsDamageFunctions).Remove()
                    nodeParent.Selected = True
                Else
                    CType(tnRightClickSelectedNode, clsDamageFunctions).Remove()
                End If
            End If

        Catch ex As Exception
            WriteUnhandledError("mnuDeleteDamageFunction_Click", "frmExplorer", ex)

        Finally
            ' Runs on every path, including the early exit and any exception.
            disconnectFromData(dbConn)
            dbConn.Dispose()
            dbCmd.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Deletes one tblDamageFunctionLookup row by ID. There is no Catch, so errors go to the
    ''' caller, but Finally still disconnects and disposes.
    ''' </summary>
    Private Sub DeleteDamageFunctionLookupRow(ByVal intDFID As Integer)
        Dim strQuery As String = ""
        Dim dbConn As OleDbConnection = New OleDbConnection
        Dim dbCmd As OleDbCommand = New OleDbCommand

        Try
            ' The ID is an Integer, so the SQL text is built by plain concatenation with no
            ' quoting.
            If connectToData(dbConn) Then
                strQuery = "DELETE FROM tblDamageFunctionLookup WHERE [ID]=" & intDFID
                dbCmd.Connection = dbConn
                dbCmd.CommandText = strQuery
                dbCmd.ExecuteNonQuery()
            End If

        Finally
            disconnectFromData(dbConn)
            dbConn.Dispose()
            dbCmd.Dispose()
        End Try
    End Sub

#End Region

    Private Sub frmExplorer_DockChanged(sender As Object, e As System.EventArgs) Handles Me.DockChanged

    End Sub

    Private Sub mnuSRDStatistics_Click(sender As System.Object, e As System.EventArgs) Handles mnuSRDStatistics.Click
        ' The wait cursor covers building and showing the modal form. Finally restores the arrow
        ' and disposes the form even if either step throws.
        Me.Cursor = Cursors.WaitCursor
        Dim temp As frmSRDStatistics = Nothing
        Try
            temp = New frmSRDStatistics
            temp.ShowDialog()
        Finally
            If temp IsNot Nothing Then temp.Dispose()
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' RowUpdated fires after each row is sent to the database. Only error-free inserts are
    ''' handled. The first part of ugDataGrid.Tag, split on "|", says whether the row is a Profile
    ''' or a Reach.
    ''' </summary>
    Private Sub daData_RowUpdated(ByVal sender As Object, _
            ByVal e As System.Data.OleDb.OleDbRowUpdatedEventArgs) Handles daData.RowUpdated
        Dim strQuery As String
        Dim dbConn As OleDbConnection = Nothing
        Dim dbCmd As OleDbCommand = Nothing

        Try
            dbConn = New OleDbConnection
            dbCmd = New OleDbCommand

            ' this event handles inserting a new tblProfile or tblReach row

            If e.StatementType = StatementType.Insert Then

                ' new row has been entered by user

                ' check to see that newly added data is valid
                If Not e.Errors Is Nothing Then

                    ' data invalid

                    Exit Sub

                Else

                    ' accept changes so ID is automatically generated
                    ' as AutoNumber type field
                    e.Row.AcceptChanges()

                    ' export the Profile or Reach ID primary key into 
                    ' the new row and the navigation tree

                    Dim temp As String() = CStr(ugDataGrid.Tag).Split("|"c)

                    ' The query runs on the adapter's update connection, the one that just
                    ' inserted the row, because @@IDENTITY returns the last AutoNumber generated
                    ' on that connection.
                    strQuery = "Select @@IDENTITY"
                    dbCmd.CommandText = strQuery
                    dbCmd.Connection = daData.UpdateCommand.Connection

                    ' ****************************************************************
                    ' ******************** Create new Profile ************************
                    ' ****************************************************************
                    Select Case temp(0)
                        Case "Profile"
                            ' A row whose ProfileID is already filled is skipped, so only a row
                            ' still waiting for its ID gets one and gets tree nodes.
                            If IsDBNull(e.Row("ProfileID")) Then

                                ' insert the new ProfileID into the row
                                e.Row("ProfileID") = dbCmd.ExecuteScalar

                                ' The instances are not stored. Passing tvNavigationTree to their
                                ' constructors places the profile and its Reaches header in the
                                ' tree, tied to the new ProfileID.
                                Dim dummyProfile As New clsProfile(tvNavigationTree, _
                                                                   e.Row("ProfileDescription"), _
                                                                   e.Row("ProfileID"), _
                                                                   True)

                                ' add reaches node
                                Dim dummyNode As New clsTreeNodeHeader(tvNavigationTree, _
                                                                       "Reaches", _
                                                                       enuTreeNodeHeaderType.Reaches, 0, 0, _
                                                                       CInt(e.Row("ProfileID")))

                                ' A missing or zero ProfileNumber gets the next number after the
                                ' highest in tblProfile from FindMaxNumberForNewRow.
                                If IsDBNull(e.Row("ProfileNumber")) OrElse e.Row("ProfileNumber") = 0 Then
                                    'give the new Profile Description the next available Description number 
                                    ' for consistency
                                    e.Row("ProfileNumber") = FindMaxNumberForNewRow( _
                                                                "tblProfile", "ProfileNumber", "ProfileID", _
                                                                CInt(e.Row("ProfileID")))
                                End If

                                'Accept changes
                                e.Row.AcceptChanges()

                                'Add new row to ultragrid
                                AddNewRowToBottomOfGrid(ugDataGrid)

                            End If

                        ' Each new reach gets the same three header nodes: Emergency Nourishment,
                        ' Planned Nourishment and Lots. All of them carry both ReachID and
                        ' ProfileID.
                        Case "Reach"
                            If IsDBNull(e.Row("ReachID")) Then
                                'Set the row's ReachID to the new ReachID
                                e.Row("ReachID") = dbCmd.ExecuteScalar
                                ' create a new Reach and any required child nodes
                                Dim dummyReach As New clsReach(tvNavigationTree, _
                                                               e.Row("ReachDescription"), _
                                                               e.Row("ReachID"), _
                                                               e.Row("ProfileID"), _
                                                               True)
                                ' add Emergency Nourishment Alternative Node
                                Dim dummyNode1 As New clsTreeNodeHeader(tvNavigationTree, _
                                                                        "Emergency Nourishment Alternative", enuTreeNodeHeaderType.ReachEmergencyNourishment, 0, _
                                                                        CInt(e.Row("ReachID")), _
                                                                        CInt(e.Row("ProfileID")))

                                ' add Planned Nourishment Alternative node
                                Dim dummyNode2 As New clsTreeNodeHeader(tvNavigationTree, _
                                                                        "Planned Nourishment Alternative", enuTreeNodeHeaderType.ReachPlannedNourishment, 0, _
                                                                        CInt(e.Row("ReachID")), _
                                                                        CInt(e.Row("ProfileID")))
                                ' add Lots node
                                Dim dummyNode3 As New clsTreeNodeHeader(tvNavigationTree, _
                                                                        "Lots", enuTreeNodeHeaderType.Lots, 0, _
                                                                        CInt(e.Row("ReachID")), _
                                                                        CInt(e.Row("ProfileID")))
                                'Add new row to ultragrid
                                AddNewRowToBottomOfGrid(ugDataGrid)


                            End If

                    End Select

                End If

            End If

        Catch ex As Exception
            WriteUnhandledError("SaveDamageFunctionLookupData", "frmExplorer", ex)

        Finally
            ' disconnectFromData gets the local connection, not the adapter's connection that
            ' ExecuteScalar used, so the adapter's connection is left as it is.
            disconnectFromData(dbConn)
            dbConn = Nothing
            dbCmd = Nothing
        End Try
    End Sub

End Class
