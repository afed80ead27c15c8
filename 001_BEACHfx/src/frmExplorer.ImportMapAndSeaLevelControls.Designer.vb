Partial Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements System.Collections.IComparer

#Region "Component Designer generated Methods and Declarations"

    Friend WithEvents mnuImportProjectFromCSV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportDamageFunctionMatrixCSV As System.Windows.Forms.MenuItem
    Friend WithEvents mapWin As MapWinGIS.Map
    Friend WithEvents AxMap1 As AxMapWinGIS.AxMap
    Friend WithEvents mnuImportShorelineStructuresShape As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportObjectRelatedDataCSV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportAllShorelineStructuresCSV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportAllShorelineStructuresShapefile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportObjectDataShapefile As System.Windows.Forms.MenuItem
    Friend WithEvents cmMapViewMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSendMapToImage As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuProjectManager As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportShorelineStructuresExcel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportStormsExcel As System.Windows.Forms.MenuItem
    Friend WithEvents UltraPopupControlContainer1 As Infragistics.Win.Misc.UltraPopupControlContainer
    Friend WithEvents tbTransparency As System.Windows.Forms.TrackBar
    Friend WithEvents pnlTransparency As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTransparencyPercent As System.Windows.Forms.Label
    Friend WithEvents lblSeaLevelChange As System.Windows.Forms.Label
    Friend WithEvents cboSeaLevelChange As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeaLevelChangeRate As System.Windows.Forms.Label
    Friend WithEvents txtSeaLevelChangeRate As System.Windows.Forms.TextBox
    Friend WithEvents gbSeaLevelChange As System.Windows.Forms.GroupBox
    Friend WithEvents chkLow As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntermediate As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents rb10Year As System.Windows.Forms.RadioButton
    Friend WithEvents rb5Year As System.Windows.Forms.RadioButton
    Friend WithEvents rb1Year As System.Windows.Forms.RadioButton
    Friend WithEvents lblInducedErosionEncrementInterval As System.Windows.Forms.Label
    Friend WithEvents lblWidthOfActiveProfileTT As System.Windows.Forms.Label
    Friend WithEvents lblWidthOfActiveProfile As System.Windows.Forms.Label
    Friend WithEvents txtWidthOfActiveProfile As System.Windows.Forms.TextBox
    Friend WithEvents lblVolumeOfErodedMaterialTT As System.Windows.Forms.Label
    Friend WithEvents lblVolumeOfErodedMaterial As System.Windows.Forms.Label
    Friend WithEvents txtVolumeOfErodedMaterial As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentType As System.Windows.Forms.TextBox
    Friend WithEvents lblPlannedNourishmentType As System.Windows.Forms.Label
    Friend WithEvents chkBatchRun As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRunBatch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkHigh As System.Windows.Forms.CheckBox

#End Region
End Class
