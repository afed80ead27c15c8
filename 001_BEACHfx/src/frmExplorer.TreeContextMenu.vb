' Builds the navigation tree's right-click menu so that only the commands that fit the clicked
' node are visible. On a right mouse press the handler finds the node under the pointer and calls
' HideMenuItems to reset the menu. It then shows items according to the node's class or, for
' header nodes, according to their header type. It records the node in tnRightClickSelectedNode
' and finally makes each submenu parent visible only if at least one of its children ended up
' visible. The order matters: the reset must run before the per-node choices, and the submenu pass
' must run after them.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinTree

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

    '**************************************************************************
    'Handles showing the Navigation Tree View context menu
    '**************************************************************************
    Private Sub tvNavigationTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvNavigationTree.MouseDown

        'Instantiate the object so that the object specific context menus can be shown
        Dim oTreeNode As UltraTreeNode

        ' Any exception while setting up the menu is caught below and written to the error log, so
        ' it does not reach the form's event loop. A failure partway through leaves the menu in
        ' whatever state it had reached.
        Try

            ' Only the right button prepares the menu. Left and middle presses return at once and
            ' leave both the menu and tnRightClickSelectedNode untouched.
            If e.Button <> System.Windows.Forms.MouseButtons.Right Then
                Exit Sub
            End If

            'Get the node that is selected
            oTreeNode = tvNavigationTree.GetNodeFromPoint(e.X, e.Y)

            'Must hide all the popup menu items before determining which should bee shown
            Call HideMenuItems()
            '****************************************************************************

            If (oTreeNode IsNot Nothing) Then
                ' When the click lands on blank space, oTreeNode is Nothing and this block is
                ' skipped. Every leaf item then stays hidden, the pass after the block hides each
                ' submenu parent, and tnRightClickSelectedNode keeps the node from the previous
                ' right-click. Help is shown for any node that is hit.
                mnuHelp.Visible = True

                'Proecess the node based on its type
                Select Case True
                    ' Select Case True tests each TypeOf in order and runs only the first branch
                    ' that matches. A node matching more than one test would therefore get the
                    ' menu of the earliest one. A scenario node offers adding, deleting, exporting
                    ' and importing scenarios.
                    Case TypeOf oTreeNode Is clsScenario
                        mnuAdd.Visible = True
                        mnuAddScenario.Visible = True

                        mnuDelete.Visible = True
                        mnuDeleteScenario.Visible = True

                        mnuExport.Visible = True
                        mnuExportAllScenarios.Visible = True
                        ' HideMenuItems resets only Visible, so Enabled must be set on every path
                        ' that shows this item. It is True here, where a single scenario was
                        ' clicked, and False under the Scenarios header, where none was.
                        mnuExportSelectedScenario.Enabled = True
                        mnuExportSelectedScenario.Visible = True

                        mnuImport.Visible = True
                        mnuImportScenarios.Visible = True
                    ' Profile, reach, lot and damage-element nodes share the same four export
                    ' items and the same shoreline-structure import items. They differ in their
                    ' Add and Delete children, and only profiles also get the submerged-profile
                    ' import and export.
                    Case TypeOf oTreeNode Is clsProfile


                        mnuAdd.Visible = True
                        mnuAddProfile.Visible = True
                        mnuAddReach.Visible = True

                        mnuDelete.Visible = True
                        mnuDeleteProfile.Visible = True

                        ' The Active item's check mark is copied from the node's own Active flag
                        ' each time the menu opens. It therefore reflects the clicked node rather
                        ' than whichever node was right-clicked before.
                        mnuActive.Checked = (CType(oTreeNode, clsProfile).Active)
                        mnuActive.Visible = True
                        mnuSeperator.Visible = True

                        mnuExport.Visible = True
                        mnuExportAllShorelineStructuresCSV.Visible = True
                        mnuExportObjectRelatedDataCSV.Visible = True
                        mnuExportAllShorelineStructuresShapefile.Visible = True
                        mnuExportObjectDataShapefile.Visible = True

                        mnuImport.Visible = True
                        mnuImportShorelineStructures.Visible = True
                        mnuImportShorelineStructuresShape.Visible = True
                        mnuImportShorelineStructuresExcel.Visible = True
                        mnuImportSubmergedProfiles.Visible = True

                        ' Enabled is not set on this path, so the item keeps whatever Enabled
                        ' value it last had. The only assignments shown, in the Profiles and
                        ' SubmergedProfiles header cases, set it to True.
                        mnuExportSubmergedProfiles.Visible = True

                    ' A reach node offers adding a reach or a lot, one step on from the profile
                    ' case, which offers a profile or a reach. It has no submerged-profile items.
                    Case TypeOf oTreeNode Is clsReach
                        mnuAdd.Visible = True
                        mnuAddReach.Visible = True
                        mnuAddLot.Visible = True

                        mnuDelete.Visible = True
                        mnuDeleteReach.Visible = True

                        mnuActive.Checked = (CType(oTreeNode, clsReach).Active)
                        mnuActive.Visible = True
                        mnuSeperator.Visible = True

                        mnuExport.Visible = True
                        mnuExportAllShorelineStructuresCSV.Visible = True
                        mnuExportObjectRelatedDataCSV.Visible = True
                        mnuExportAllShorelineStructuresShapefile.Visible = True
                        mnuExportObjectDataShapefile.Visible = True

                        'Import
                        mnuImportShorelineStructuresShape.Visible = True
                        mnuImportShorelineStructuresExcel.Visible = True
                        mnuImport.Visible = True
                        mnuImportShorelineStructures.Visible = True

                    ' A lot node offers adding a lot or a damage element. Its remaining items are
                    ' the same as the reach case, with Delete pointing at the lot.
                    Case TypeOf oTreeNode Is clsLot
                        mnuAdd.Visible = True
                        mnuAddLot.Visible = True
                        mnuAddDamageElement.Visible = True

                        mnuDelete.Visible = True
                        mnuDeleteLot.Visible = True

                        mnuActive.Checked = (CType(oTreeNode, clsLot).Active)
                        mnuActive.Visible = True
                        mnuSeperator.Visible = True

                        mnuExport.Visible = True
                        mnuExportAllShorelineStructuresCSV.Visible = True
                        mnuExportObjectRelatedDataCSV.Visible = True
                        mnuExportAllShorelineStructuresShapefile.Visible = True
                        mnuExportObjectDataShapefile.Visible = True

                        'Import
                        mnuImportShorelineStructuresShape.Visible = True
                        mnuImportShorelineStructuresExcel.Visible = True
                        mnuImport.Visible = True
                        mnuImportShorelineStructures.Visible = True

                    ' A damage-element node offers adding only another damage element. Its Active,
                    ' export and import items match those of lots and reaches.
                    Case TypeOf oTreeNode Is clsDamageElement
                        mnuAdd.Visible = True
                        mnuAddDamageElement.Visible = True

                        mnuDelete.Visible = True
                        mnuDeleteDamageElement.Visible = True

                        mnuActive.Checked = (CType(oTreeNode, clsDamageElement).Active)
                        mnuActive.Visible = True

                        mnuSeperator.Visible = True

                        mnuExport.Visible = True
                        mnuExportAllShorelineStructuresCSV.Visible = True
                        mnuExportObjectRelatedDataCSV.Visible = True
                        mnuExportAllShorelineStructuresShapefile.Visible = True
                        mnuExportObjectDataShapefile.Visible = True

                        'Import
                        mnuImport.Visible = True
                        mnuImportShorelineStructures.Visible = True
                        mnuImportShorelineStructuresExcel.Visible = True
                        mnuImportShorelineStructuresShape.Visible = True


                    ' Damage-function nodes show no Add children, so the submenu pass after the
                    ' cases hides mnuAdd. Clone sits next to Delete and is offered only here.
                    Case TypeOf oTreeNode Is clsDamageFunctions

                        mnuDelete.Visible = True
                        mnuDeleteDamageFunction.Visible = True
                        mnuCloneFunction.Visible = True

                        mnuExport.Visible = True
                        mnuExportDamageFunctions.Enabled = True
                        mnuExportDamageFunctions.Visible = True
                        mnuExportSelectedDamageFunction.Enabled = True
                        mnuExportSelectedDamageFunction.Visible = True
                        ' The function-type export is shown greyed out here and enabled in the
                        ' clsFunctionType case. The selected-function export is the reverse:
                        ' enabled here and greyed there. Each of these paths sets all three
                        ' Enabled values because an earlier click may have changed any of them.
                        mnuExportFunctionType.Enabled = False
                        mnuExportFunctionType.Visible = True

                        mnuImport.Visible = True
                        mnuImportDamageFunctions.Visible = True

                    Case TypeOf oTreeNode Is clsFunctionType

                        mnuExport.Visible = True
                        mnuExportDamageFunctions.Enabled = True
                        mnuExportDamageFunctions.Visible = True
                        mnuExportFunctionType.Enabled = True
                        mnuExportFunctionType.Visible = True
                        mnuExportSelectedDamageFunction.Enabled = False
                        mnuExportSelectedDamageFunction.Visible = True

                        mnuImport.Visible = True
                        mnuImportDamageFunctions.Visible = True

                    ' Header nodes group the tree's sections, and their menu depends on
                    ' HeaderType. A header type with no Case below gets only Help: no leaf item is
                    ' shown, and every submenu is hidden afterwards.
                    Case TypeOf oTreeNode Is clsTreeNodeHeader
                        Select Case CType(oTreeNode, clsTreeNodeHeader).HeaderType
                            Case enuTreeNodeHeaderType.Scenarios
                                mnuAdd.Visible = True
                                mnuAddScenario.Visible = True

                                mnuExport.Visible = True
                                mnuExportAllScenarios.Visible = True
                                ' Under the Scenarios header the selected-scenario export stays
                                ' visible but disabled, because no single scenario is the clicked
                                ' node.
                                mnuExportSelectedScenario.Enabled = False
                                mnuExportSelectedScenario.Visible = True

                                mnuImport.Visible = True
                                mnuImportScenarios.Visible = True

                            Case enuTreeNodeHeaderType.Profiles
                                mnuAdd.Visible = True
                                mnuAddProfile.Visible = True

                                mnuExport.Visible = True
                                mnuExportAllShorelineStructuresCSV.Visible = True
                                mnuExportObjectRelatedDataCSV.Visible = True
                                mnuExportAllShorelineStructuresShapefile.Visible = True
                                mnuExportObjectDataShapefile.Visible = True
                                ' The Profiles header enables and shows the submerged-profile
                                ' export alongside the shoreline-structure exports. It is one of
                                ' the two places that set this item's Enabled value.
                                mnuExportSubmergedProfiles.Enabled = True
                                mnuExportSubmergedProfiles.Visible = True

                                mnuImport.Visible = True
                                mnuImportShorelineStructures.Visible = True
                                mnuImportShorelineStructuresShape.Visible = True
                                mnuImportShorelineStructuresShape.Visible = True
                                mnuImportShorelineStructuresExcel.Visible = True
                                mnuImportSubmergedProfiles.Visible = True

                                mnuExportSubmergedProfiles.Visible = True

                            ' The Lots, Reaches and DamageElements headers each show only their
                            ' own Add child. Beyond that they share the four shoreline-structure
                            ' exports and the three shoreline-structure imports.
                            Case enuTreeNodeHeaderType.Lots
                                mnuAdd.Visible = True
                                mnuAddLot.Visible = True

                                mnuExport.Visible = True
                                mnuExportAllShorelineStructuresCSV.Visible = True
                                mnuExportObjectRelatedDataCSV.Visible = True
                                mnuExportAllShorelineStructuresShapefile.Visible = True
                                mnuExportObjectDataShapefile.Visible = True

                                mnuImport.Visible = True
                                mnuImportShorelineStructures.Visible = True
                                mnuImportShorelineStructuresShape.Visible = True
                                mnuImportShorelineStructuresExcel.Visible = True

                            Case enuTreeNodeHeaderType.Reaches
                                mnuAdd.Visible = True
                                mnuAddReach.Visible = True

                                mnuExport.Visible = True
                                mnuExportAllShorelineStructuresCSV.Visible = True
                                mnuExportObjectRelatedDataCSV.Visible = True
                                mnuExportAllShorelineStructuresShapefile.Visible = True
                                mnuExportObjectDataShapefile.Visible = True

                                mnuImport.Visible = True
                                mnuImportShorelineStructures.Visible = True
                                mnuImportShorelineStructuresShape.Visible = True
                                mnuImportShorelineStructuresExcel.Visible = True

                            Case enuTreeNodeHeaderType.DamageElements
                                mnuAdd.Visible = True
                                mnuAddDamageElement.Visible = True

                                mnuExport.Visible = True
                                mnuExportAllShorelineStructuresCSV.Visible = True
                                mnuExportObjectRelatedDataCSV.Visible = True
                                mnuExportAllShorelineStructuresShapefile.Visible = True
                                mnuExportObjectDataShapefile.Visible = True

                                'Import
                                mnuImport.Visible = True
                                mnuImportShorelineStructures.Visible = True
                                mnuImportShorelineStructuresShape.Visible = True
                                mnuImportShorelineStructuresExcel.Visible = True

                            ' The project header is the only node that shows the data-check,
                            ' statistics and project-manager items. It exports and imports the
                            ' whole project rather than a single section.
                            Case enuTreeNodeHeaderType.Project
                                mnuCheckData.Visible = True
                                mnuSRDStatistics.Visible = True

                                mnuExport.Visible = True
                                mnuExportProject.Visible = True


                                mnuImport.Visible = True
                                mnuImportProjectFromCSV.Visible = True

                                mnuProjectManager.Visible = True

                            ' Under the damage-functions header only the whole-set export is
                            ' enabled. The function-type and selected-function exports are shown
                            ' disabled because no single type or function was clicked.
                            Case enuTreeNodeHeaderType.DamageFunctions

                                mnuExport.Visible = True
                                mnuExportDamageFunctions.Enabled = True
                                mnuExportDamageFunctions.Visible = True
                                mnuExportFunctionType.Enabled = False
                                mnuExportFunctionType.Visible = True
                                mnuExportSelectedDamageFunction.Enabled = False
                                mnuExportSelectedDamageFunction.Visible = True

                                mnuImport.Visible = True
                                mnuImportDamageFunctions.Visible = True

                            ' The damage function matrix has its own export item and CSV import
                            ' item, separate from the damage-function items.
                            Case enuTreeNodeHeaderType.DamageFunctionMatrix

                                mnuExport.Visible = True
                                mnuExportDamageFunctionMatrix.Visible = True

                                mnuImport.Visible = True
                                mnuImportDamageFunctionMatrixCSV.Visible = True

                            ' The submerged-profiles header is the only place that shows the
                            ' selected-submerged-profile export, and it enables that item.
                            Case enuTreeNodeHeaderType.SubmergedProfiles
                                mnuExport.Visible = True
                                mnuExportSubmergedProfiles.Enabled = True
                                mnuExportSubmergedProfiles.Visible = True
                                mnuExportSelectedSubmergedProfile.Enabled = True
                                mnuExportSelectedSubmergedProfile.Visible = True

                                mnuImport.Visible = True
                                mnuImportSubmergedProfiles.Visible = True

                            ' General storms offer two import items, while specific storms have a
                            ' single import item and their own export.
                            Case enuTreeNodeHeaderType.Storms
                                mnuExport.Visible = True
                                mnuExportStorms.Visible = True

                                mnuImport.Visible = True
                                mnuImportStorms.Visible = True
                                mnuImportStormsExcel.Visible = True

                            Case enuTreeNodeHeaderType.SpecificStorms
                                mnuExport.Visible = True
                                mnuExportSpecificStorms.Visible = True

                                mnuImport.Visible = True
                                mnuImportSpecificStorms.Visible = True

                            ' From here through ProjectConfiguration every header maps to the same
                            ' project-information export and project-configuration import. A new
                            ' configuration header would need only another Case with the same four
                            ' assignments.
                            Case enuTreeNodeHeaderType.PlannedNourishmentAlternatives
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.EmergencyNourishmentAlternatives
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.NourishmentBlackoutWindows
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.ArmorTypes
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.ConstructionTypes
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.DamageElementTypes
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.FoundationTypes
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.LotTypes
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.DamageTypes
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.DamageComponents
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.StormSeasons
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.OutputControl
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.ConfigurationSettings
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            Case enuTreeNodeHeaderType.ProjectConfiguration
                                mnuExport.Visible = True
                                mnuExportProjectInformation.Visible = True

                                mnuImport.Visible = True
                                mnuImportProjectConfigurationData.Visible = True

                            ' These reach headers all map to the reach nourishment
                            ' alternative export and import. mnuNourishmentAltsForReaches is shown
                            ' together with the Export parent.
                            Case enuTreeNodeHeaderType.ReachPlannedNourishment
                                mnuExport.Visible = True
                                mnuNourishmentAltsForReaches.Visible = True

                                mnuImport.Visible = True
                                mnuImportReachNourishmentAltData.Visible = True

                            Case enuTreeNodeHeaderType.ReachNourishmentAlternatives
                                mnuExport.Visible = True
                                mnuNourishmentAltsForReaches.Visible = True

                                mnuImport.Visible = True
                                mnuImportReachNourishmentAltData.Visible = True

                            Case enuTreeNodeHeaderType.ReachEmergencyNourishment
                                mnuExport.Visible = True
                                mnuNourishmentAltsForReaches.Visible = True

                                mnuImport.Visible = True
                                mnuImportReachNourishmentAltData.Visible = True

                            Case enuTreeNodeHeaderType.ReachPlanformRate
                                mnuExport.Visible = True
                                mnuNourishmentAltsForReaches.Visible = True

                                mnuImport.Visible = True
                                mnuImportReachNourishmentAltData.Visible = True
                        End Select
                End Select

                'Set the node that was clicked as the selected note
                tnRightClickSelectedNode = oTreeNode
            End If

            ' A submenu shows when the node's case showed one of its items (see HideMenuItems).
            For Each oMenuItem As MenuItem In cmTreeViewMenu.MenuItems
                ' This pass runs after the node's choices, whether or not a node was hit. Each
                ' submenu parent becomes visible only when at least one direct child is visible,
                ' and top-level leaf items keep whatever the case set. For example, on a
                ' function-type node the Export children are shown, so Export stays visible, while
                ' no Add child is shown, so Add is hidden.
                If oMenuItem.MenuItems.Count > 0 Then oMenuItem.Visible = oMenuItem.MenuItems.Cast(Of MenuItem).Any(Function(oChild) oChild.Visible)
            Next


        Catch ex As Exception
            ' The log entry names this handler and the form, and the empty last argument adds no
            ' extra detail.
            Call modFileControl.WriteUnhandledError("tvNavigationTree_MouseDown", "frmExplorer", ex, "")
        Finally

            ' Releases the local reference. The clicked node stays reachable through
            ' tnRightClickSelectedNode.
            oTreeNode = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Resets the menu before each right-click. Every top-level leaf item is hidden, every submenu
    ''' parent is left visible, and every direct child of a submenu is hidden. Only Visible changes;
    ''' Checked and Enabled keep their last values, which is why the MouseDown cases set them
    ''' wherever they matter.
    ''' </summary>
    Private Sub HideMenuItems()

        'This shortcute works because all the popup menus have only one level of children,
        'meaning there are no sub children.
        For Each oMenuItem As MenuItem In cmTreeViewMenu.MenuItems
            ' Mono shows or hides all the items of a submenu whenever the submenu itself is shown
            ' or hidden, which would undo the node's choice. So a submenu is left visible here, and
            ' the MouseDown handler hides it afterwards when none of its items was chosen.
            oMenuItem.Visible = oMenuItem.MenuItems.Count > 0
            ' Only one level of children is visited. An item nested deeper would keep its previous
            ' visibility.
            For Each oMenuItemChild As MenuItem In oMenuItem.MenuItems
                oMenuItemChild.Visible = False
            Next
        Next

    End Sub

End Class
