' Handles a request to delete rows from the shared data grid. It reads the grid's Tag to work out
' which database table the grid shows. For each selected row that is not blank, it collects the
' row's primary key into the shared intIDsToDelete array, and for some tables it also removes the
' matching node from the navigation tree. It then passes all collected keys in one
' DeleteSelectedRows call. Two shared flags shape the run: bolTreeViewDeletion turns off the
' confirmation and refusal messages, and boolBlankRowSelected records that a blank row was part of
' the selection. Tree AfterSelect events are off from the Select Case until the Finally block
' turns them back on.
Option Strict Off
Option Explicit On

Imports ActiveReports
Imports Infragistics.Win.UltraWinTree
Imports Gigasoft.ProEssentials.Enums
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form

#Region " Deletion Code"



    ''' <summary>
    ''' This procedure checks to see if the row is blank and if not deletes the table rows
    ''' corresponding to the grid rows that users are requesting to be deleted
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>   
    ''' <remarks></remarks> 
    Private Sub ugDataGrid_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugDataGrid.BeforeRowsDeleted

        ' Every Case loop reuses this single row variable, and the Finally block releases it
        ' whether the handler finishes, exits early or fails.
        Dim row As UltraGridRow
        ' Each of these typed variables receives a tree node looked up by key. Option Strict is
        ' Off, so the node returned by GetNodeByKey is converted to the declared class at run
        ' time. A node of another class would throw, and the Catch block would then cancel the
        ' deletion.
        Dim scenario As clsScenario
        Dim profile As clsProfile
        Dim reach As clsReach
        Dim lot As clsLot
        Dim de As clsDamageElement
        Dim damageFxs As clsDamageFunctions
        Dim nodeHeader As clsTreeNodeHeader
        ' Only the DamageFunctions case sets this. It holds the FunctionDescriptionGroupID of the
        ' last non-blank row visited, and it stays 0 when every selected row is blank.
        Dim dfid As Integer
        Try
            ' Turns off the grid's own delete confirmation, so the only prompt the user sees is
            ' the custom one below, and only when bolTreeViewDeletion is False.
            e.DisplayPromptMsg = False

            'Warn users that are using the spreadsheet that they are deleting 
            'more than one record
            If bolTreeViewDeletion = False Then
                Dim result As System.Windows.Forms.DialogResult
                ' The count is the number of rows in the request, blank rows included. Deleting
                ' three rows shows "Deleting 3 row(s). Continue ?".
                result = MessageBox.Show("Deleting " & e.Rows.Length.ToString & " row(s). Continue ?", "Delete rows?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If DialogResult.No = result Then
                    ' Cancelling leaves every row in the grid. Exit Sub still runs the Finally
                    ' block, which switches AfterSelect events on again even though they were
                    ' never switched off on this path.
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            'Determine which grid was changed
            Dim dgCriteria() As String
            ' Tag is an Object, and Option Strict Off lets it be assigned straight to a String. If
            ' Tag is Nothing, the Split below throws and the Catch block cancels the deletion.
            Dim dtbName As String = ugDataGrid.Tag
            ' The "|" string is converted to a Char separator. Only the first element picks the
            ' Case: a Tag of "Reach|extra" selects Reach, and a Tag with no "|" gives a
            ' one-element array that holds the whole Tag.
            dgCriteria = dtbName.Split("|")
            'Reset the blank row flag in case it was set in a previous grid operation
            boolBlankRowSelected = False

            ' While this is off, making a parent node active and removing nodes in the cases below
            ' does not fire the tree's selection handling in the middle of the deletion.
            tvNavigationTree.EventManager.SetEnabled(TreeEventIds.AfterSelect, False)
            'Make sure that the row is not blank before deleting
            'And if not, delete it from the tblTable
            Select Case dgCriteria(0)
            'code to delete the data in the appropriate tables
                Case "Scenario"
                    ' The array is shared with the rest of the form, so it is reset here.
                    ' Otherwise keys from an earlier deletion would be passed again. Nothing means
                    ' no key has been collected yet.
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        ' A row counts as blank when its first cell is DBNull. Blank rows add no
                        ' key and only set the flag. e.Cancel is not set for them, so they still
                        ' leave the grid.
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ' This is the first key, so a one-element array is created.
                                ReDim intIDsToDelete(0)
                            Else
                                ' Each later key grows the array by one and keeps the existing
                                ' entries. After three non-blank rows the upper bound is 2.
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            ' The new key goes into the last slot. The blank test above looks at
                            ' cell index 0, but the key is read by column name.
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ScenarioID").Value, Integer)
                            ' Tree keys are the word "Scenario", a space and the ID, so ScenarioID
                            ' 12 is looked up as "Scenario 12".
                            scenario = tvNavigationTree.GetNodeByKey("Scenario " & row.Cells("ScenarioID").Value)
                            If Not scenario Is Nothing Then
                                ' The tree node is removed before the table rows are deleted. A
                                ' scenario with no matching node is still deleted from the table.
                                scenario.Remove()
                            End If
                        Else
                            ' This only records that a blank row was selected. The flag was reset
                            ' to False before the Select Case, so it reflects this request alone.
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        ' One call for the whole selection carries the table name, every collected
                        ' key and the key column. When every selected row was blank, the array
                        ' stays Nothing and no table call is made.
                        DeleteSelectedRows("tblScenario", intIDsToDelete, "ScenarioID")
                    End If


                ' Same collection pattern as Scenario, but with no tree node to remove.
                Case "SpecificStormList"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            ' Blank rows were already filtered out, so the cast only sees non-null
                            ' SpecificStormID values.
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("SpecificStormID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblSpecificStorms", intIDsToDelete, "SpecificStormID")
                    End If

                ' Storm rows have no tree nodes here, so only the table delete follows.
                Case "StormList"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("StormID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next
                    If Not intIDsToDelete Is Nothing Then
                        ' Keys in tblStorm are matched on the StormID column.
                        DeleteSelectedRows("tblStorm", intIDsToDelete, "StormID")
                    End If


                ' Planned nourishment alternatives have one protected entry. A row named "NULL" in
                ' any letter case is never added to the delete list.
                Case "PNA"

                    ' Reset so that a previous grid's keys cannot reach the
                    ' tblPlannedNourishmentAlternative delete.
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If Not IsDBNull(row.Cells("PlannedNourishmentAlternativeName").Value) Then
                                ' ToUpper makes the check case-insensitive, so "Null", "null" and
                                ' "NULL" are all protected. A message appears for each protected
                                ' row, its key is skipped, and e.Cancel is not set.
                                If CType(row.Cells("PlannedNourishmentAlternativeName").Value, String).ToUpper = "NULL" Then
                                    MsgBox("The Null Planned Nourishment Alternative Type cannot be deleted.", MsgBoxStyle.Critical, "Unable to Delete")
                                Else
                                    If intIDsToDelete Is Nothing Then
                                        ReDim intIDsToDelete(0)
                                    Else
                                        ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                    End If
                                    intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("PlannedNourishmentAlternativeID").Value, Integer)
                                End If
                            Else
                                ' A DBNull name is not the protected "NULL" text, so this row's
                                ' key is collected like any other.
                                If intIDsToDelete Is Nothing Then
                                    ReDim intIDsToDelete(0)
                                Else
                                    ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                End If
                                intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("PlannedNourishmentAlternativeID").Value, Integer)
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next
                    ' If the only selected rows were the protected entry or blank, no keys exist
                    ' and no table call is made.
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblPlannedNourishmentAlternative", intIDsToDelete, "PlannedNourishmentAlternativeID")
                    End If


                ' Same protected-name pattern as PNA, applied to emergency nourishment
                ' alternatives.
                Case "ENA"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If Not IsDBNull(row.Cells("EmergencyNourishmentAlternativeName").Value) Then
                                ' The comparison ignores case, so any spelling of "null" in the
                                ' name column keeps that row out of the delete.
                                If (CType(row.Cells("EmergencyNourishmentAlternativeName").Value, String)).ToUpper = "NULL" Then
                                    MsgBox("The Null Emergency Nourishment Alternative Type cannot be deleted.", MsgBoxStyle.Critical, "Unable to Delete")
                                Else
                                    If intIDsToDelete Is Nothing Then
                                        ReDim intIDsToDelete(0)
                                    Else
                                        ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                    End If
                                    intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("EmergencyNourishmentAlternativeID").Value, Integer)
                                End If
                            Else
                                ' An emergency alternative with no name is treated as an ordinary
                                ' row and deleted.
                                If intIDsToDelete Is Nothing Then
                                    ReDim intIDsToDelete(0)
                                Else
                                    ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                End If
                                intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("EmergencyNourishmentAlternativeID").Value, Integer)
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblEmergencyNourishmentAlternative", intIDsToDelete, "EmergencyNourishmentAlternativeID")
                    End If

                ' Blackout windows are plain table rows: the same key collection with no tree or
                ' name checks.
                Case "NourishmentBlackoutWindows"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("NourishmentBlackoutWindowID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next
                    If Not intIDsToDelete Is Nothing Then
                        ' The table name is plural while the key column is singular, and both must
                        ' match the database exactly.
                        DeleteSelectedRows("tblNourishmentBlackoutWindows", intIDsToDelete, "NourishmentBlackoutWindowID")
                    End If

                ' Profiles live both in the table and in the tree under a parent header node.
                Case "Profile"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ProfileID").Value, Integer)
                            ' Profile nodes use the key prefix "Pr ", so ProfileID 7 is looked up
                            ' as "Pr 7".
                            profile = tvNavigationTree.GetNodeByKey("Pr " & row.Cells("ProfileID").Value)
                            If Not profile Is Nothing Then
                                nodeHeader = profile.Parent
                                'When the last profile belonging to a reach is deleted
                                ' it chokes (inter alia) on the infragistics for setting the gridbags
                                ' and some other external infragistics stuff. However, when the parent
                                ' node is active this doesn't seem to happen?
                                tvNavigationTree.ActiveNode = nodeHeader
                                ' The node is removed only after its parent has been made active.
                                ' With several rows, the parent of each profile is activated in
                                ' turn before that profile's node goes.
                                profile.Remove()
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next
                    If Not intIDsToDelete Is Nothing Then
                        ' The table delete runs after every matching tree node has been removed.
                        DeleteSelectedRows("tblProfile", intIDsToDelete, "ProfileID")
                    End If

                ' Reaches follow the profile pattern: collect the key, make the parent active,
                ' then remove the node.
                Case "Reach"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ReachID").Value, Integer)
                            ' Reach nodes use the key prefix "Reach ", so ReachID 3 becomes "Reach
                            ' 3".
                            reach = tvNavigationTree.GetNodeByKey("Reach " & row.Cells("ReachID").Value)
                            If Not reach Is Nothing Then
                                nodeHeader = reach.Parent
                                'When the last reach belonging to a reach group is deleted
                                ' it chokes on the infragistics for setting the gridbags
                                ' For now make the parent node active
                                tvNavigationTree.ActiveNode = nodeHeader
                                ' A reach that has no tree node still has its key collected, so
                                ' its table row is deleted all the same.
                                reach.Remove()
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblReach", intIDsToDelete, "ReachID")
                    End If

                ' Lots are keyed by LotID in tblLotInventory and use the key prefix "Lot ".
                Case "Lot"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("LotID").Value, Integer)
                            lot = tvNavigationTree.GetNodeByKey("Lot " & row.Cells("LotID").Value)
                            If Not lot Is Nothing Then
                                nodeHeader = lot.Parent
                                'When the last lot belonging to a lot group is deleted
                                ' it chokes on the infragistics for setting the gridbags
                                ' For now make the parent node active
                                tvNavigationTree.ActiveNode = nodeHeader
                                ' Making the parent active first is done for every lot, not only
                                ' the last one in its group.
                                lot.Remove()
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If

                    Next
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblLotInventory", intIDsToDelete, "LotID")
                    End If


                ' Damage elements use the "DE " key prefix and are deleted from
                ' tblDamageElementInventory.
                Case "DE"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("DamageElementID").Value, Integer)
                            de = tvNavigationTree.GetNodeByKey("DE " & row.Cells("DamageElementID").Value)
                            If Not de Is Nothing Then
                                nodeHeader = de.Parent
                                'When the last de belonging to a DE group is deleted
                                ' it chokes on the infragistics for setting the gridbags
                                ' For now make the parent node active
                                tvNavigationTree.ActiveNode = nodeHeader
                                ' The tree node goes first, and the inventory row is deleted after
                                ' the loop.
                                de.Remove()
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If

                    Next
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblDamageElementInventory", intIDsToDelete, "DamageElementID")
                    End If

                ' No blank-row test is made here. For a blank row, the cast of a DBNull
                ' FunctionTypeID throws, and the Catch block cancels the whole deletion.
                Case "FunctionTypes"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If intIDsToDelete Is Nothing Then
                            ReDim intIDsToDelete(0)
                        Else
                            ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                        End If
                        ' Keys are gathered into the shared array in the same growth pattern as
                        ' the other cases.
                        intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("FunctionTypeID").Value, Integer)
                    Next


                ' Damage function description groups are matched to tree nodes by the prefix "DF
                ' ", so group 4 is "DF 4".
                Case "DamageFuncDescriptions"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("FunctionDescriptionGroupID").Value, Integer)
                            damageFxs = tvNavigationTree.GetNodeByKey("DF " & row.Cells("FunctionDescriptionGroupID").Value)
                            If Not damageFxs Is Nothing Then
                                ' Removing the description node happens before the group rows
                                ' leave tblFunctionDescriptionGroup.
                                damageFxs.Remove()
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblFunctionDescriptionGroup", intIDsToDelete, "FunctionDescriptionGroupID")
                    End If


                ' Links between reaches and planned alternatives exist only as table rows, so no
                ' tree node is looked up.
                Case "PNAReach"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ReachPlannedNourishmentAlternativeID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        ' Keys are ReachPlannedNourishmentAlternativeID values, not
                        ' PlannedNourishmentAlternativeID values.
                        DeleteSelectedRows("tblReachPlannedNourishmentAlternative", intIDsToDelete, "ReachPlannedNourishmentAlternativeID")
                    End If

                ' Reach planform rate rows are plain table rows with their own key column.
                Case "RPRReach"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ReachPlanformRateID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If

                    Next
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblReachPlanformRate", intIDsToDelete, "ReachPlanformRateID")
                    End If

                ' Storm seasons follow the same plain pattern, with keys from StormSeasonID.
                Case "StormSeasons"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("StormSeasonID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If

                    Next
                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblStormSeason", intIDsToDelete, "StormSeasonID")
                    End If

                ' Links between reaches and emergency alternatives are collected by their own link
                ' ID and removed from the link table.
                Case "ENAReach"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ReachEmergencyNourishmentAlternativeID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblReachEmergencyNourishmentAlternative", intIDsToDelete, "ReachEmergencyNourishmentAlternativeID")
                    End If


                ' Deleting function rows also refreshes the graphs of the description group they
                ' belong to.
                Case "DamageFunctions"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("FunctionGroupID").Value, Integer)
                            ' This is overwritten on each non-blank row, so only the last one
                            ' counts. Rows from groups 4 then 9 lead to a refresh of "DF 9".
                            dfid = CType(row.Cells("FunctionDescriptionGroupID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        ' The rows are deleted from tblFunctionGrouped before the graphs are
                        ' regenerated below.
                        DeleteSelectedRows("tblFunctionGrouped", intIDsToDelete, "FunctionGroupID")
                    End If

                    ' When every row was blank, dfid is still 0 and the lookup key is "DF 0".
                    damageFxs = tvNavigationTree.GetNodeByKey("DF " & dfid)
                    If Not damageFxs Is Nothing Then
                        ' refresh the top damage function after deletion
                        damageFxs.GenerateGraphs(pgProfileView, pgPlanView)
                    End If


                ' Combined damage functions are deleted by CombinedDamageFunctionID, with no tree
                ' update.
                Case "ComDamageFunction"

                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("CombinedDamageFunctionID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        ' A single table call covers every non-blank combined function row that
                        ' was selected.
                        DeleteSelectedRows("tblCombinedDamageFunction", intIDsToDelete, "CombinedDamageFunctionID")
                    End If



                ' Armor types protect the entry whose code is "NULL" in any letter case, just as
                ' the nourishment alternatives do.
                Case "ArmorTypes"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If Not IsDBNull(row.Cells("ArmorTypeCode").Value) Then
                                ' Here the code column is checked, not a name column. A blank code
                                ' is deleted normally.
                                If CType(row.Cells("ArmorTypeCode").Value, String).ToUpper = "NULL" Then
                                    MsgBox("The Null Armor Type cannot be deleted.", MsgBoxStyle.Critical, "Unable to Delete")
                                Else
                                    If intIDsToDelete Is Nothing Then
                                        ReDim intIDsToDelete(0)
                                    Else
                                        ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                    End If
                                    intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ArmorTypeID").Value, Integer)
                                End If
                            Else
                                If intIDsToDelete Is Nothing Then
                                    ReDim intIDsToDelete(0)
                                Else
                                    ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                End If
                                intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ArmorTypeID").Value, Integer)
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        ' Only unprotected, non-blank armor types reach tblArmorType.
                        DeleteSelectedRows("tblArmorType", intIDsToDelete, "ArmorTypeID")
                    End If

                ' Construction types use the same protected "NULL" code rule, checked on
                ' ConstructionTypeCode.
                Case "ConstructionType"

                    'Make sure that the row is not blank before deleting
                    'And if not, delete it from the tblTable
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If Not IsDBNull(row.Cells("ConstructionTypeCode").Value) Then
                                ' A protected row shows a critical message and adds no key. Other
                                ' selected rows are still collected.
                                If CType(row.Cells("ConstructionTypeCode").Value, String).ToUpper = "NULL" Then
                                    MsgBox("The Null Construction Type cannot be deleted.", MsgBoxStyle.Critical, "Unable to Delete")
                                Else
                                    If intIDsToDelete Is Nothing Then
                                        ReDim intIDsToDelete(0)
                                    Else
                                        ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                    End If
                                    intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ConstructionTypeID").Value, Integer)
                                End If
                            Else
                                If intIDsToDelete Is Nothing Then
                                    ReDim intIDsToDelete(0)
                                Else
                                    ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                End If
                                intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("ConstructionTypeID").Value, Integer)
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblConstructionType", intIDsToDelete, "ConstructionTypeID")
                    End If

                ' Damage element types protect the "NULL" code entry the same way.
                Case "DamageElementType"
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If Not IsDBNull(row.Cells("DamageElementTypeCode").Value) Then
                                ' The comparison ignores case, so a code of "null" is protected
                                ' too.
                                If CType(row.Cells("DamageElementTypeCode").Value, String).ToUpper = "NULL" Then
                                    MsgBox("The Null Damage Element Type cannot be deleted.", MsgBoxStyle.Critical, "Unable to Delete")
                                Else
                                    If intIDsToDelete Is Nothing Then
                                        ReDim intIDsToDelete(0)
                                    Else
                                        ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                    End If
                                    intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("DamageElementTypeID").Value, Integer)
                                End If
                            Else
                                If intIDsToDelete Is Nothing Then
                                    ReDim intIDsToDelete(0)
                                Else
                                    ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                End If
                                intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("DamageElementTypeID").Value, Integer)
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        DeleteSelectedRows("tblDamageElementType", intIDsToDelete, "DamageElementTypeID")
                    End If

                ' Foundation types are the last table with the protected "NULL" code rule.
                Case "FoundationType"
                    'Make sure that the row is not blank before deleting
                    'And if not, delete it from the tblTable
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If Not IsDBNull(row.Cells("FoundationTypeCode").Value) Then
                                If CType(row.Cells("FoundationTypeCode").Value, String).ToUpper = "NULL" Then
                                    MsgBox("The Null Foundation Type cannot be deleted.", MsgBoxStyle.Critical, "Unable to Delete")

                                Else
                                    If intIDsToDelete Is Nothing Then
                                        ReDim intIDsToDelete(0)
                                    Else
                                        ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                    End If
                                    intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("FoundationTypeID").Value, Integer)
                                End If
                            Else
                                If intIDsToDelete Is Nothing Then
                                    ReDim intIDsToDelete(0)
                                Else
                                    ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                                End If
                                intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("FoundationTypeID").Value, Integer)
                            End If
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next


                    If Not intIDsToDelete Is Nothing Then
                        ' tblFoundationType rows are matched on FoundationTypeID.
                        DeleteSelectedRows("tblFoundationType", intIDsToDelete, "FoundationTypeID")
                    End If

                ' LotTypes matches but runs nothing. No keys are collected, no table call is made,
                ' and e.Cancel is not set.
                Case "LotTypes"

                ' Submerged profiles are plain table rows keyed by SubmergedProfileID, with no
                ' tree node lookup.
                Case "SubPr"

                    'Make sure that the row is not blank before deleting
                    'And if not, delete it from the tblTable
                    intIDsToDelete = Nothing
                    For Each row In e.Rows
                        If Not IsDBNull(row.Cells(0).Value) Then
                            If intIDsToDelete Is Nothing Then
                                ReDim intIDsToDelete(0)
                            Else
                                ReDim Preserve intIDsToDelete(intIDsToDelete.GetUpperBound(0) + 1)
                            End If
                            intIDsToDelete(intIDsToDelete.GetUpperBound(0)) = CType(row.Cells("SubmergedProfileID").Value, Integer)
                        Else
                            boolBlankRowSelected = True
                        End If
                    Next

                    If Not intIDsToDelete Is Nothing Then
                        ' This is the last table-backed case. After it, any unlisted grid falls to
                        ' Case Else.
                        DeleteSelectedRows("tblSubmergedProfile", intIDsToDelete, "SubmergedProfileID")
                    End If


                ' A grid whose Tag prefix matches no case cannot have rows deleted. The rows are
                ' kept, and the message appears only when bolTreeViewDeletion is False.
                Case Else
                    e.Cancel = True
                    If bolTreeViewDeletion = False Then
                        MsgBox("Record(s) may not be deleted from this grid.", MsgBoxStyle.Exclamation, "Attention")
                    End If
            End Select

        Catch ex As Exception
            ' The exception is logged and not rethrown. e.Cancel is set so the grid keeps its
            ' rows, and tree nodes or table rows already removed before the error
            ' stay removed.
            e.Cancel = True
            ' The procedure and form names are passed as text so that the log shows where the
            ' failure happened.
            WriteUnhandledError("ugDataGrid_BeforeRowsDeleted", "frmExplorer", ex, "")
        Finally
            ' Finally runs on every path, including the early Exit Sub after the user declines and
            ' any exception.
            row = Nothing
            ' Switching AfterSelect back on here means a failed deletion cannot leave the tree
            ' deaf to selection changes.
            tvNavigationTree.EventManager.SetEnabled(TreeEventIds.AfterSelect, True)
        End Try
    End Sub


#End Region

End Class
