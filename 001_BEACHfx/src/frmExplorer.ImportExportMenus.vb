Option Strict Off
Option Explicit On

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form

#Region "Tree Menu: Imports and Exports"

    ' Each item opens what the File menu's matching case opens (mdiAppWindow), with the
    ' right-clicked node where the dialog takes one.

    Private Sub mnuImportObjectFromCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuImportSubmergedProfiles.Click, mnuImportStorms.Click, mnuImportSpecificStorms.Click, _
                mnuImportScenarios.Click, mnuImportDamageFunctions.Click, mnuImportDamageFunctionMatrixCSV.Click
        Dim eObject As importObject
        ' Select Case True runs the first Case whose sender Is test holds, comparing references to
        ' the menu items. Any sender not named falls to Case Else and imports the damage function
        ' matrix. Among the handled items, that is only mnuImportDamageFunctionMatrixCSV.
        Select Case True
            Case sender Is mnuImportSubmergedProfiles : eObject = importObject.DetailedProfiles
            Case sender Is mnuImportStorms : eObject = importObject.Storms
            Case sender Is mnuImportSpecificStorms : eObject = importObject.SpecificStorms
            Case sender Is mnuImportScenarios : eObject = importObject.Scenarios
            Case sender Is mnuImportDamageFunctions : eObject = importObject.DamageFunctions
            Case Else : eObject = importObject.DamageFunctionMatrix
        End Select

        ' The dialog is built for the one object kind chosen above, so a single handler serves all
        ' six import items, and unlike the export dialogs it is given no tree node.
        Dim frm As New frmImportObjectFromCSV(eObject)
        ' The matrix is imported by Load/Reload only.
        If eObject = importObject.DamageFunctionMatrix Then frm.rbOverwrite.Select()
        ' ShowDialog is modal, so this handler does not return until the user closes the import
        ' dialog.
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each of the following import handlers opens its own dialog with no arguments, so unlike the
    ''' export items it does not depend on the right-clicked node or on which item raised the click.
    ''' </summary>
    Private Sub mnuImportStormsExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportStormsExcel.Click
        Dim frm As New frmImportStorms
        frm.ShowDialog()
    End Sub

    Private Sub mnuImportShorelineStructures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportShorelineStructures.Click
        Dim frm As New frmImportStructuresFromCSV
        frm.ShowDialog()
    End Sub

    Private Sub mnuImportShorelineStructuresExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportShorelineStructuresExcel.Click
        Dim frm As New frmImportStructures
        frm.ShowDialog()
    End Sub

    Private Sub mnuImportShorelineStructuresShape_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportShorelineStructuresShape.Click
        Dim frm As New frmImportStructuresFromShapeFile
        frm.ShowDialog()
    End Sub

    Private Sub mnuImportReachNourishmentAltData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportReachNourishmentAltData.Click
        Dim frm As New frmImportReachNourishmentAlternatives
        frm.ShowDialog()
    End Sub

    Private Sub mnuImportProjectFromCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportProjectFromCSV.Click
        Dim frm As New frmImportProjectFromCSV
        frm.ShowDialog()
    End Sub

    Private Sub mnuImportProjectConfigurationData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportProjectConfigurationData.Click
        Dim frm As New frmImportProjectConfigurationData
        frm.ShowDialog()
    End Sub

    Private Sub mnuExportObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuExportDamageFunctions.Click, mnuExportFunctionType.Click, mnuExportSelectedDamageFunction.Click, _
                mnuExportSubmergedProfiles.Click, mnuExportSelectedSubmergedProfile.Click, mnuExportAllScenarios.Click, _
                mnuExportSelectedScenario.Click, mnuExportStorms.Click, mnuExportDamageFunctionMatrix.Click, _
                mnuExportSpecificStorms.Click, mnuExportProject.Click
        Dim eType As frmExportObject.Types
        ' This uses the same first-match selection as the import handler. Eleven menu items are
        ' handled and ten are named here, so the remaining one, mnuExportProject, reaches Case
        ' Else and exports the project.
        Select Case True
            Case sender Is mnuExportDamageFunctions : eType = frmExportObject.Types.AllDamageFunctions
            Case sender Is mnuExportFunctionType : eType = frmExportObject.Types.SelectedFunctionType
            Case sender Is mnuExportSelectedDamageFunction : eType = frmExportObject.Types.SelectedFunction
            Case sender Is mnuExportSubmergedProfiles : eType = frmExportObject.Types.AllSubmergedProfiles
            Case sender Is mnuExportSelectedSubmergedProfile : eType = frmExportObject.Types.SelectedSubmergedProfile
            Case sender Is mnuExportAllScenarios : eType = frmExportObject.Types.AllScenarios
            Case sender Is mnuExportSelectedScenario : eType = frmExportObject.Types.SelectedScenario
            Case sender Is mnuExportStorms : eType = frmExportObject.Types.Storms
            Case sender Is mnuExportDamageFunctionMatrix : eType = frmExportObject.Types.DamageFunctionMatrix
            Case sender Is mnuExportSpecificStorms : eType = frmExportObject.Types.SpecificStorms
            Case Else : eType = frmExportObject.Types.Project
        End Select

        ' The right-clicked node is handed over for every export type, including the All types
        ' that cover a whole collection; frmExportObject receives both and decides what to do with
        ' them.
        Dim frm As New frmExportObject(eType, tnRightClickSelectedNode)
        frm.ShowDialog()
    End Sub

    Private Sub mnuExportProjectInformation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportProjectInformation.Click
        ' The -1 argument is passed as it stands, and the nourishment alternatives export below is
        ' given the same value.
        Dim frm As New frmExportProjectInformation(-1)
        frm.ShowDialog()
    End Sub

    Private Sub mnuNourishmentAltsForReaches_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNourishmentAltsForReaches.Click
        Dim frm As New frmExportNourishmentAlternativesForAllReaches(-1)
        frm.ShowDialog()
    End Sub

    Private Sub mnuExportStructures_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuExportAllShorelineStructuresCSV.Click, mnuExportAllShorelineStructuresShapefile.Click, _
                mnuExportObjectRelatedDataCSV.Click, mnuExportObjectDataShapefile.Click
        ' The "All" items export every structure (0); the others the right-clicked node's (1).
        Dim intType As Integer = If(sender Is mnuExportAllShorelineStructuresCSV Or sender Is mnuExportAllShorelineStructuresShapefile, 0, 1)
        ' The two choices are made independently. The item decides all-versus-node through intType
        ' and CSV-versus-Shapefile through eType. For example, mnuExportObjectDataShapefile gives
        ' intType 1 with Shapefile, and mnuExportAllShorelineStructuresCSV gives 0 with CSV.
        Dim eType As frmExportStructures.ExportType = If(sender Is mnuExportAllShorelineStructuresCSV Or sender Is mnuExportObjectRelatedDataCSV, _
                                                         frmExportStructures.ExportType.CSV, frmExportStructures.ExportType.Shapefile)

        ' The right-clicked node is passed even when intType is 0.
        Dim frm As New frmExportStructures(intType, tnRightClickSelectedNode, eType)
        frm.ShowDialog()
    End Sub

#End Region

End Class
