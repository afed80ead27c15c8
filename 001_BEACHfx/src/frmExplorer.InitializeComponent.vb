#Region "Imports"
Imports Infragistics.Win.UltraWinTabControl
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports MapWinGIS
Imports AxMapWinGIS
Imports MapWinInterfaces
Imports GridTools
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
#End Region

Partial Public Class frmExplorer
	Inherits System.Windows.Forms.Form
    Implements IComparer

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExplorer))
        Dim OptionSet3 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("ZoomPan")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnMoveLayerUp")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnMoveLayerDown")
        Dim ZoomPan As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuPan", "ZoomPan")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuZoomOut", "ZoomPan")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuZoomIn", "ZoomPan")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnFullExtent")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("sbtnAddDamageElement", "ZoomPan")
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuOverlay", "")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnLayerSettings")
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("sbtnSelect", "ZoomPan")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnTransparency")
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuPan", "ZoomPan")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuZoomOut", "ZoomPan")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuZoomIn", "ZoomPan")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnMoveLayerUp")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnMoveLayerDown")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnLayerSettings")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool9 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("sbtnMapInfo", "ZoomPan")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool10 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("sbtnAddDamageElement", "ZoomPan")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnFullExtent")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool11 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuOverlay", "")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool12 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("sbtnSelect", "ZoomPan")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnTransparency")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Override2 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DockAreaPane1 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, New System.Guid("75771e11-b30d-4e23-bc08-6a4f712306ab"))
        Dim DockableControlPane1 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("d438766d-112a-4c13-8455-1d366148f54f"), New System.Guid("00000000-0000-0000-0000-000000000000"), -1, New System.Guid("75771e11-b30d-4e23-bc08-6a4f712306ab"), -1)
        Dim DockAreaPane2 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, New System.Guid("53c84db5-bb5e-456e-aab8-fa44134bb2e4"))
        Dim DockAreaPane3 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedTop, New System.Guid("c4de4c0e-eb04-46bc-87ee-5143a4e11863"))
        Dim DockableControlPane2 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("911897dd-eed3-4949-a3ad-dcd923636da0"), New System.Guid("53c84db5-bb5e-456e-aab8-fa44134bb2e4"), -1, New System.Guid("c4de4c0e-eb04-46bc-87ee-5143a4e11863"), 0)
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pgProfileView = New Gigasoft.ProEssentials.Pesgo
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pgPlanView = New Gigasoft.ProEssentials.Pesgo
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.panMapTab = New System.Windows.Forms.Panel
        Me.pnlTransparency = New System.Windows.Forms.Panel
        Me.lblTransparencyPercent = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbTransparency = New System.Windows.Forms.TrackBar
        Me.lblMapPoint = New System.Windows.Forms.Label
        Me.panMapTab_Fill_Panel = New System.Windows.Forms.Panel
        Me.AxMap1 = New AxMapWinGIS.AxMap
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lvItems = New System.Windows.Forms.ListView
        Me._panMapTab_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._panMapTab_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._panMapTab_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._panMapTab_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.tvNavigationTree = New Infragistics.Win.UltraWinTree.UltraTree
        Me.cmTreeViewMenu = New System.Windows.Forms.ContextMenu
        Me.mnuCheckData = New System.Windows.Forms.MenuItem
        Me.mnuSRDStatistics = New System.Windows.Forms.MenuItem
        Me.mnuCloneFunction = New System.Windows.Forms.MenuItem
        Me.mnuProjectManager = New System.Windows.Forms.MenuItem
        Me.mnuActive = New System.Windows.Forms.MenuItem
        Me.mnuSeperator = New System.Windows.Forms.MenuItem
        Me.mnuAdd = New System.Windows.Forms.MenuItem
        Me.mnuAddProfile = New System.Windows.Forms.MenuItem
        Me.mnuAddReach = New System.Windows.Forms.MenuItem
        Me.mnuAddLot = New System.Windows.Forms.MenuItem
        Me.mnuAddDamageElement = New System.Windows.Forms.MenuItem
        Me.mnuAddScenario = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.mnuDeleteProfile = New System.Windows.Forms.MenuItem
        Me.mnuDeleteReach = New System.Windows.Forms.MenuItem
        Me.mnuDeleteLot = New System.Windows.Forms.MenuItem
        Me.mnuDeleteDamageElement = New System.Windows.Forms.MenuItem
        Me.mnuDeleteDamageFunction = New System.Windows.Forms.MenuItem
        Me.mnuDeleteScenario = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.mnuExportSubmergedProfiles = New System.Windows.Forms.MenuItem
        Me.mnuExportSelectedSubmergedProfile = New System.Windows.Forms.MenuItem
        Me.mnuExportDamageFunctions = New System.Windows.Forms.MenuItem
        Me.mnuExportFunctionType = New System.Windows.Forms.MenuItem
        Me.mnuExportSelectedDamageFunction = New System.Windows.Forms.MenuItem
        Me.mnuExportAllScenarios = New System.Windows.Forms.MenuItem
        Me.mnuExportSelectedScenario = New System.Windows.Forms.MenuItem
        Me.mnuExportStorms = New System.Windows.Forms.MenuItem
        Me.mnuExportProjectInformation = New System.Windows.Forms.MenuItem
        Me.mnuExportDamageFunctionMatrix = New System.Windows.Forms.MenuItem
        Me.mnuExportSpecificStorms = New System.Windows.Forms.MenuItem
        Me.mnuNourishmentAltsForReaches = New System.Windows.Forms.MenuItem
        Me.mnuExportProject = New System.Windows.Forms.MenuItem
        Me.mnuExportAllShorelineStructuresCSV = New System.Windows.Forms.MenuItem
        Me.mnuExportAllShorelineStructuresShapefile = New System.Windows.Forms.MenuItem
        Me.mnuExportObjectRelatedDataCSV = New System.Windows.Forms.MenuItem
        Me.mnuExportObjectDataShapefile = New System.Windows.Forms.MenuItem
        Me.mnuImport = New System.Windows.Forms.MenuItem
        Me.mnuImportShorelineStructures = New System.Windows.Forms.MenuItem
        Me.mnuImportShorelineStructuresExcel = New System.Windows.Forms.MenuItem
        Me.mnuImportShorelineStructuresShape = New System.Windows.Forms.MenuItem
        Me.mnuImportSubmergedProfiles = New System.Windows.Forms.MenuItem
        Me.mnuImportStorms = New System.Windows.Forms.MenuItem
        Me.mnuImportStormsExcel = New System.Windows.Forms.MenuItem
        Me.mnuImportSpecificStorms = New System.Windows.Forms.MenuItem
        Me.mnuImportScenarios = New System.Windows.Forms.MenuItem
        Me.mnuImportDamageFunctions = New System.Windows.Forms.MenuItem
        Me.mnuImportProjectConfigurationData = New System.Windows.Forms.MenuItem
        Me.mnuImportReachNourishmentAltData = New System.Windows.Forms.MenuItem
        Me.mnuImportProjectFromCSV = New System.Windows.Forms.MenuItem
        Me.mnuImportDamageFunctionMatrixCSV = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.ilTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.panGraphics = New System.Windows.Forms.Panel
        Me.utcTabControlGraphics = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.panDataGrid1 = New System.Windows.Forms.Panel
        Me.uddDropDown = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.ugDataGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.panScenario = New System.Windows.Forms.Panel
        Me.btnOutputs = New System.Windows.Forms.Button
        Me.btnConfiguration = New System.Windows.Forms.Button
        Me.txtScenarioID = New System.Windows.Forms.TextBox
        Me.txtScenaroName = New System.Windows.Forms.TextBox
        Me.gbEmergencyNourishment = New System.Windows.Forms.GroupBox
        Me.txtEmergencyNourishmentDescription = New System.Windows.Forms.TextBox
        Me.cboEmergencyNourishment = New System.Windows.Forms.ComboBox
        Me.lblEmergencyNourishmentDescription = New System.Windows.Forms.Label
        Me.lblEmergencyNourishmentName = New System.Windows.Forms.Label
        Me.gbScenarioData = New System.Windows.Forms.GroupBox
        Me.chkBatchRun = New System.Windows.Forms.CheckBox
        Me.chkCalibrationRun = New System.Windows.Forms.CheckBox
        Me.chkScarping = New System.Windows.Forms.CheckBox
        Me.chkStep = New System.Windows.Forms.CheckBox
        Me.chkEmergencyNourishmentFlag = New System.Windows.Forms.CheckBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.txtBaseYear = New System.Windows.Forms.TextBox
        Me.txtStartMonth = New System.Windows.Forms.TextBox
        Me.txtStartYear = New System.Windows.Forms.TextBox
        Me.txtInterest = New System.Windows.Forms.TextBox
        Me.txtDuration = New System.Windows.Forms.TextBox
        Me.txtIterations = New System.Windows.Forms.TextBox
        Me.lblSeed = New System.Windows.Forms.Label
        Me.lblInterest = New System.Windows.Forms.Label
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblIterations = New System.Windows.Forms.Label
        Me.lblBaseYear = New System.Windows.Forms.Label
        Me.lblStartMonth = New System.Windows.Forms.Label
        Me.lblStartYear = New System.Windows.Forms.Label
        Me.txtScenarioDescription = New System.Windows.Forms.TextBox
        Me.lblScenarioDescription = New System.Windows.Forms.Label
        Me.lblScenarioName = New System.Windows.Forms.Label
        Me.gbPlannedNourishment = New System.Windows.Forms.GroupBox
        Me.txtPlannedNourishmentType = New System.Windows.Forms.TextBox
        Me.lblPlannedNourishmentType = New System.Windows.Forms.Label
        Me.txtPlannedNourishmentMobilizationThreshold = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentBorrowToPlacementRatio = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentMobilizationCost = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentTimeIncrement = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentStartDate = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentDescription = New System.Windows.Forms.TextBox
        Me.cboPlannedNourishment = New System.Windows.Forms.ComboBox
        Me.lblPlannedNourishmentMobilizationThreshold = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentBorrowToPlacementRatio = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentMobilizationCost = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentTimeIncrement = New System.Windows.Forms.Label
        Me.lblPlannedNourishment = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentDescription = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentName = New System.Windows.Forms.Label
        Me.cboSeaLevelChange = New System.Windows.Forms.ComboBox
        Me.gbOutputLevel = New System.Windows.Forms.GroupBox
        Me.cboStormResponseOutputLevel = New System.Windows.Forms.ComboBox
        Me.lblStormResponseOutputLevel = New System.Windows.Forms.Label
        Me.cboNourishmentOutputLevel = New System.Windows.Forms.ComboBox
        Me.cboDamageOutputLevel = New System.Windows.Forms.ComboBox
        Me.cboStormOutputLevel = New System.Windows.Forms.ComboBox
        Me.cboDebugOutputLevel = New System.Windows.Forms.ComboBox
        Me.cboEventOutputLevel = New System.Windows.Forms.ComboBox
        Me.lblNourishmentOutputLevel = New System.Windows.Forms.Label
        Me.lblDamageOutputLevel = New System.Windows.Forms.Label
        Me.lblStormOutputLevel = New System.Windows.Forms.Label
        Me.lblDebugOutputLevel = New System.Windows.Forms.Label
        Me.lblEventOutputLevel = New System.Windows.Forms.Label
        Me.gbSeaLevelChange = New System.Windows.Forms.GroupBox
        Me.lblVolumeOfErodedMaterialTT = New System.Windows.Forms.Label
        Me.lblVolumeOfErodedMaterial = New System.Windows.Forms.Label
        Me.txtVolumeOfErodedMaterial = New System.Windows.Forms.TextBox
        Me.rb10Year = New System.Windows.Forms.RadioButton
        Me.rb5Year = New System.Windows.Forms.RadioButton
        Me.rb1Year = New System.Windows.Forms.RadioButton
        Me.lblInducedErosionEncrementInterval = New System.Windows.Forms.Label
        Me.lblWidthOfActiveProfileTT = New System.Windows.Forms.Label
        Me.lblWidthOfActiveProfile = New System.Windows.Forms.Label
        Me.txtWidthOfActiveProfile = New System.Windows.Forms.TextBox
        Me.chkHigh = New System.Windows.Forms.CheckBox
        Me.chkIntermediate = New System.Windows.Forms.CheckBox
        Me.chkLow = New System.Windows.Forms.CheckBox
        Me.lblSeaLevelChangeRate = New System.Windows.Forms.Label
        Me.txtSeaLevelChangeRate = New System.Windows.Forms.TextBox
        Me.lblSeaLevelChange = New System.Windows.Forms.Label
        Me.panButtons = New System.Windows.Forms.Panel
        Me.cmdRunBatch = New Infragistics.Win.Misc.UltraButton
        Me.cmdDelete = New Infragistics.Win.Misc.UltraButton
        Me.cmdAdd = New Infragistics.Win.Misc.UltraButton
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton
        Me.cmdRun = New Infragistics.Win.Misc.UltraButton
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._frmExplorerUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._frmExplorerUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._frmExplorerUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._frmExplorerUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._frmExplorerAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl
        Me.DockableWindow1 = New Infragistics.Win.UltraWinDock.DockableWindow
        Me.DockableWindow2 = New Infragistics.Win.UltraWinDock.DockableWindow
        Me.utcTabControl = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.WindowDockingArea1 = New Infragistics.Win.UltraWinDock.WindowDockingArea
        Me.WindowDockingArea2 = New Infragistics.Win.UltraWinDock.WindowDockingArea
        Me.WindowDockingArea3 = New Infragistics.Win.UltraWinDock.WindowDockingArea
        Me.cmMapViewMenu = New System.Windows.Forms.ContextMenu
        Me.mnuSendMapToImage = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.UltraPopupControlContainer1 = New Infragistics.Win.Misc.UltraPopupControlContainer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl5.SuspendLayout()
        Me.panMapTab.SuspendLayout()
        Me.pnlTransparency.SuspendLayout()
        CType(Me.tbTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMapTab_Fill_Panel.SuspendLayout()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tvNavigationTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panGraphics.SuspendLayout()
        CType(Me.utcTabControlGraphics, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.utcTabControlGraphics.SuspendLayout()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.panDataGrid1.SuspendLayout()
        CType(Me.uddDropDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.panScenario.SuspendLayout()
        Me.gbEmergencyNourishment.SuspendLayout()
        Me.gbScenarioData.SuspendLayout()
        Me.gbPlannedNourishment.SuspendLayout()
        Me.gbOutputLevel.SuspendLayout()
        Me.gbSeaLevelChange.SuspendLayout()
        Me.panButtons.SuspendLayout()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockableWindow1.SuspendLayout()
        Me.DockableWindow2.SuspendLayout()
        CType(Me.utcTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.utcTabControl.SuspendLayout()
        Me.WindowDockingArea1.SuspendLayout()
        Me.WindowDockingArea3.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.pgProfileView)
        Me.UltraTabPageControl3.Controls.Add(Me.PictureBox1)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(1016, 293)
        '
        'pgProfileView
        '
        Me.pgProfileView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pgProfileView, "29")
        Me.HelpProvider1.SetHelpNavigator(Me.pgProfileView, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.pgProfileView, "")
        Me.pgProfileView.Location = New System.Drawing.Point(0, 0)
        Me.pgProfileView.Name = "pgProfileView"
        Me.HelpProvider1.SetShowHelp(Me.pgProfileView, True)
        Me.pgProfileView.Size = New System.Drawing.Size(1016, 293)
        Me.pgProfileView.TabIndex = 0
        Me.pgProfileView.Text = "Pesgo1"
        Me.pgProfileView.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.PictureBox1, "29")
        Me.HelpProvider1.SetHelpNavigator(Me.PictureBox1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox1, True)
        Me.PictureBox1.Size = New System.Drawing.Size(1016, 293)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.pgPlanView)
        Me.UltraTabPageControl4.Controls.Add(Me.PictureBox2)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(1016, 293)
        '
        'pgPlanView
        '
        Me.pgPlanView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pgPlanView, "29")
        Me.HelpProvider1.SetHelpNavigator(Me.pgPlanView, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.pgPlanView, "")
        Me.pgPlanView.Location = New System.Drawing.Point(0, 0)
        Me.pgPlanView.Name = "pgPlanView"
        Me.HelpProvider1.SetShowHelp(Me.pgPlanView, True)
        Me.pgPlanView.Size = New System.Drawing.Size(1016, 293)
        Me.pgPlanView.TabIndex = 2
        Me.pgPlanView.Text = "Pesgo1"
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.PictureBox2, "29")
        Me.HelpProvider1.SetHelpNavigator(Me.PictureBox2, System.Windows.Forms.HelpNavigator.TopicId)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox2, True)
        Me.PictureBox2.Size = New System.Drawing.Size(1016, 293)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.panMapTab)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(1016, 293)
        '
        'panMapTab
        '
        Me.panMapTab.AutoScroll = True
        Me.panMapTab.Controls.Add(Me.pnlTransparency)
        Me.panMapTab.Controls.Add(Me.lblMapPoint)
        Me.panMapTab.Controls.Add(Me.panMapTab_Fill_Panel)
        Me.panMapTab.Controls.Add(Me._panMapTab_Toolbars_Dock_Area_Left)
        Me.panMapTab.Controls.Add(Me._panMapTab_Toolbars_Dock_Area_Right)
        Me.panMapTab.Controls.Add(Me._panMapTab_Toolbars_Dock_Area_Top)
        Me.panMapTab.Controls.Add(Me._panMapTab_Toolbars_Dock_Area_Bottom)
        Me.panMapTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMapTab.Location = New System.Drawing.Point(0, 0)
        Me.panMapTab.Name = "panMapTab"
        Me.panMapTab.Size = New System.Drawing.Size(1016, 293)
        Me.panMapTab.TabIndex = 0
        '
        'pnlTransparency
        '
        Me.pnlTransparency.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTransparency.Controls.Add(Me.lblTransparencyPercent)
        Me.pnlTransparency.Controls.Add(Me.Label1)
        Me.pnlTransparency.Controls.Add(Me.tbTransparency)
        Me.pnlTransparency.Location = New System.Drawing.Point(336, 0)
        Me.pnlTransparency.Name = "pnlTransparency"
        Me.pnlTransparency.Size = New System.Drawing.Size(106, 157)
        Me.pnlTransparency.TabIndex = 19
        Me.pnlTransparency.Visible = False
        '
        'lblTransparencyPercent
        '
        Me.lblTransparencyPercent.Location = New System.Drawing.Point(29, 128)
        Me.lblTransparencyPercent.Name = "lblTransparencyPercent"
        Me.lblTransparencyPercent.Size = New System.Drawing.Size(48, 19)
        Me.lblTransparencyPercent.TabIndex = 20
        Me.lblTransparencyPercent.Text = "0%"
        Me.lblTransparencyPercent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 19)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Transparency"
        '
        'tbTransparency
        '
        Me.tbTransparency.Location = New System.Drawing.Point(25, 28)
        Me.tbTransparency.Maximum = 100
        Me.tbTransparency.Name = "tbTransparency"
        Me.tbTransparency.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbTransparency.Size = New System.Drawing.Size(56, 101)
        Me.tbTransparency.TabIndex = 18
        Me.tbTransparency.TickFrequency = 10
        Me.tbTransparency.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'lblMapPoint
        '
        Me.lblMapPoint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMapPoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapPoint.Location = New System.Drawing.Point(288, 9)
        Me.lblMapPoint.Name = "lblMapPoint"
        Me.lblMapPoint.Size = New System.Drawing.Size(723, 19)
        Me.lblMapPoint.TabIndex = 5
        Me.lblMapPoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panMapTab_Fill_Panel
        '
        Me.panMapTab_Fill_Panel.Controls.Add(Me.AxMap1)
        Me.panMapTab_Fill_Panel.Controls.Add(Me.Splitter1)
        Me.panMapTab_Fill_Panel.Controls.Add(Me.lvItems)
        Me.panMapTab_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.panMapTab_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMapTab_Fill_Panel.Location = New System.Drawing.Point(0, 27)
        Me.panMapTab_Fill_Panel.Name = "panMapTab_Fill_Panel"
        Me.panMapTab_Fill_Panel.Size = New System.Drawing.Size(1016, 266)
        Me.panMapTab_Fill_Panel.TabIndex = 0
        '
        'AxMap1
        '
        Me.AxMap1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxMap1.Enabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.AxMap1, "29")
        Me.HelpProvider1.SetHelpNavigator(Me.AxMap1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.AxMap1, "")
        Me.AxMap1.Location = New System.Drawing.Point(172, 0)
        Me.AxMap1.Name = "AxMap1"
        Me.AxMap1.OcxState = CType(resources.GetObject("AxMap1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HelpProvider1.SetShowHelp(Me.AxMap1, True)
        Me.AxMap1.Size = New System.Drawing.Size(844, 266)
        Me.AxMap1.TabIndex = 3
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Location = New System.Drawing.Point(162, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(10, 266)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'lvItems
        '
        Me.lvItems.AutoArrange = False
        Me.lvItems.CheckBoxes = True
        Me.lvItems.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvItems.HideSelection = False
        Me.lvItems.Location = New System.Drawing.Point(0, 0)
        Me.lvItems.MultiSelect = False
        Me.lvItems.Name = "lvItems"
        Me.lvItems.Size = New System.Drawing.Size(162, 266)
        Me.lvItems.TabIndex = 1
        Me.lvItems.UseCompatibleStateImageBehavior = False
        Me.lvItems.View = System.Windows.Forms.View.List
        '
        '_panMapTab_Toolbars_Dock_Area_Left
        '
        Me._panMapTab_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._panMapTab_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._panMapTab_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._panMapTab_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._panMapTab_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 27)
        Me._panMapTab_Toolbars_Dock_Area_Left.Name = "_panMapTab_Toolbars_Dock_Area_Left"
        Me._panMapTab_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 266)
        Me._panMapTab_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me.panMapTab
        OptionSet3.AllowAllUp = False
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet3)
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(193, 227)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(58, 21)
        ZoomPan.InstanceProps.IsFirstInGroup = True
        StateButtonTool4.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ZoomPan, StateButtonTool1, StateButtonTool2, ButtonTool3, StateButtonTool3, StateButtonTool4, ButtonTool4, StateButtonTool5, ButtonTool5})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.Hidden
        UltraToolbar1.Text = "UltraToolbar1"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.Hidden
        StateButtonTool6.OptionSetKey = "ZoomPan"
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        StateButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance1
        StateButtonTool6.SharedPropsInternal.Caption = "Pan"
        StateButtonTool7.OptionSetKey = "ZoomPan"
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        StateButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance2
        StateButtonTool7.SharedPropsInternal.Caption = "Zoom Out"
        StateButtonTool8.OptionSetKey = "ZoomPan"
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        StateButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance3
        StateButtonTool8.SharedPropsInternal.Caption = "Zoom In"
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        ButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        ButtonTool6.SharedPropsInternal.Caption = "Move Layer Up"
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance5
        ButtonTool7.SharedPropsInternal.Caption = "Move Layer Down"
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        ButtonTool8.SharedPropsInternal.Caption = "Layer Settings"
        ButtonTool8.SharedPropsInternal.Enabled = False
        ButtonTool8.SharedPropsInternal.Visible = False
        StateButtonTool9.OptionSetKey = "ZoomPan"
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        StateButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        StateButtonTool9.SharedPropsInternal.Caption = "Map Info"
        StateButtonTool10.OptionSetKey = "ZoomPan"
        Appearance8.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        StateButtonTool10.SharedPropsInternal.AppearancesSmall.Appearance = Appearance8
        StateButtonTool10.SharedPropsInternal.Caption = "Add"
        StateButtonTool10.SharedPropsInternal.Enabled = False
        StateButtonTool10.SharedPropsInternal.Visible = False
        Appearance9.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        ButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        ButtonTool9.SharedPropsInternal.Caption = "Full Extent"
        Appearance10.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        StateButtonTool11.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        StateButtonTool11.SharedPropsInternal.Caption = "Overlay"
        StateButtonTool11.SharedPropsInternal.Enabled = False
        StateButtonTool11.SharedPropsInternal.Visible = False
        StateButtonTool12.OptionSetKey = "ZoomPan"
        Appearance11.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        StateButtonTool12.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        Appearance12.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        ButtonTool10.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        ButtonTool10.SharedPropsInternal.Caption = "Transparency"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool6, StateButtonTool7, StateButtonTool8, ButtonTool6, ButtonTool7, ButtonTool8, StateButtonTool9, StateButtonTool10, ButtonTool9, StateButtonTool11, StateButtonTool12, ButtonTool10})
        '
        '_panMapTab_Toolbars_Dock_Area_Right
        '
        Me._panMapTab_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._panMapTab_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._panMapTab_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._panMapTab_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._panMapTab_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1016, 27)
        Me._panMapTab_Toolbars_Dock_Area_Right.Name = "_panMapTab_Toolbars_Dock_Area_Right"
        Me._panMapTab_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 266)
        Me._panMapTab_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_panMapTab_Toolbars_Dock_Area_Top
        '
        Me._panMapTab_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._panMapTab_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._panMapTab_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._panMapTab_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._panMapTab_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._panMapTab_Toolbars_Dock_Area_Top.Name = "_panMapTab_Toolbars_Dock_Area_Top"
        Me._panMapTab_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1016, 27)
        Me._panMapTab_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_panMapTab_Toolbars_Dock_Area_Bottom
        '
        Me._panMapTab_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._panMapTab_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._panMapTab_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._panMapTab_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._panMapTab_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 293)
        Me._panMapTab_Toolbars_Dock_Area_Bottom.Name = "_panMapTab_Toolbars_Dock_Area_Bottom"
        Me._panMapTab_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1016, 0)
        Me._panMapTab_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'tvNavigationTree
        '
        Me.tvNavigationTree.AllowDrop = True
        Me.tvNavigationTree.ContextMenu = Me.cmTreeViewMenu
        Me.HelpProvider1.SetHelpKeyword(Me.tvNavigationTree, "28")
        Me.HelpProvider1.SetHelpNavigator(Me.tvNavigationTree, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.tvNavigationTree, "")
        Me.tvNavigationTree.ImageList = Me.ilTreeView
        Me.tvNavigationTree.Location = New System.Drawing.Point(0, 19)
        Me.tvNavigationTree.Name = "tvNavigationTree"
        Me.tvNavigationTree.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        Appearance13.BackColor = System.Drawing.Color.Silver
        Override2.ActiveNodeAppearance = Appearance13
        Me.tvNavigationTree.Override = Override2
        Me.HelpProvider1.SetShowHelp(Me.tvNavigationTree, True)
        Me.tvNavigationTree.Size = New System.Drawing.Size(323, 799)
        Me.tvNavigationTree.TabIndex = 2
        '
        'cmTreeViewMenu
        '
        Me.cmTreeViewMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCheckData, Me.mnuSRDStatistics, Me.mnuCloneFunction, Me.mnuProjectManager, Me.mnuActive, Me.mnuSeperator, Me.mnuAdd, Me.mnuDelete, Me.mnuExport, Me.mnuImport, Me.mnuHelp})
        '
        'mnuCheckData
        '
        Me.mnuCheckData.Index = 0
        Me.mnuCheckData.Text = "Check Data"
        '
        'mnuSRDStatistics
        '
        Me.mnuSRDStatistics.Index = 1
        Me.mnuSRDStatistics.Text = "SRD Statistics"
        '
        'mnuCloneFunction
        '
        Me.mnuCloneFunction.Index = 2
        Me.mnuCloneFunction.Text = "Clone Function"
        '
        'mnuProjectManager
        '
        Me.mnuProjectManager.Index = 3
        Me.mnuProjectManager.Text = "Project Manager"
        '
        'mnuActive
        '
        Me.mnuActive.Index = 4
        Me.mnuActive.Text = "Active"
        '
        'mnuSeperator
        '
        Me.mnuSeperator.Index = 5
        Me.mnuSeperator.Text = "-"
        '
        'mnuAdd
        '
        Me.mnuAdd.Index = 6
        Me.mnuAdd.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddProfile, Me.mnuAddReach, Me.mnuAddLot, Me.mnuAddDamageElement, Me.mnuAddScenario})
        Me.mnuAdd.Text = "Add"
        '
        'mnuAddProfile
        '
        Me.mnuAddProfile.Index = 0
        Me.mnuAddProfile.Text = "New Profile"
        '
        'mnuAddReach
        '
        Me.mnuAddReach.Index = 1
        Me.mnuAddReach.Text = "New Reach"
        '
        'mnuAddLot
        '
        Me.mnuAddLot.Index = 2
        Me.mnuAddLot.Text = "New Lot"
        '
        'mnuAddDamageElement
        '
        Me.mnuAddDamageElement.Index = 3
        Me.mnuAddDamageElement.Text = "New Damage Element"
        '
        'mnuAddScenario
        '
        Me.mnuAddScenario.Index = 4
        Me.mnuAddScenario.Text = "New Scenario"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 7
        Me.mnuDelete.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDeleteProfile, Me.mnuDeleteReach, Me.mnuDeleteLot, Me.mnuDeleteDamageElement, Me.mnuDeleteDamageFunction, Me.mnuDeleteScenario})
        Me.mnuDelete.Text = "Delete"
        '
        'mnuDeleteProfile
        '
        Me.mnuDeleteProfile.Index = 0
        Me.mnuDeleteProfile.Text = "Profile"
        '
        'mnuDeleteReach
        '
        Me.mnuDeleteReach.Index = 1
        Me.mnuDeleteReach.Text = "Reach"
        '
        'mnuDeleteLot
        '
        Me.mnuDeleteLot.Index = 2
        Me.mnuDeleteLot.Text = "Lot"
        '
        'mnuDeleteDamageElement
        '
        Me.mnuDeleteDamageElement.Index = 3
        Me.mnuDeleteDamageElement.Text = "Damage Element"
        '
        'mnuDeleteDamageFunction
        '
        Me.mnuDeleteDamageFunction.Index = 4
        Me.mnuDeleteDamageFunction.Text = "Damage Function"
        '
        'mnuDeleteScenario
        '
        Me.mnuDeleteScenario.Index = 5
        Me.mnuDeleteScenario.Text = "Scenario"
        '
        'mnuExport
        '
        Me.mnuExport.Index = 8
        Me.mnuExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExportSubmergedProfiles, Me.mnuExportSelectedSubmergedProfile, Me.mnuExportDamageFunctions, Me.mnuExportFunctionType, Me.mnuExportSelectedDamageFunction, Me.mnuExportAllScenarios, Me.mnuExportSelectedScenario, Me.mnuExportStorms, Me.mnuExportProjectInformation, Me.mnuExportDamageFunctionMatrix, Me.mnuExportSpecificStorms, Me.mnuNourishmentAltsForReaches, Me.mnuExportProject, Me.mnuExportAllShorelineStructuresCSV, Me.mnuExportAllShorelineStructuresShapefile, Me.mnuExportObjectRelatedDataCSV, Me.mnuExportObjectDataShapefile})
        Me.mnuExport.Text = "Export"
        '
        'mnuExportSubmergedProfiles
        '
        Me.mnuExportSubmergedProfiles.Index = 0
        Me.mnuExportSubmergedProfiles.Text = "All Detailed Submerged Profiles (CSV)"
        '
        'mnuExportSelectedSubmergedProfile
        '
        Me.mnuExportSelectedSubmergedProfile.Index = 1
        Me.mnuExportSelectedSubmergedProfile.Text = "Selected Detailed Submerged Profile (CSV)"
        '
        'mnuExportDamageFunctions
        '
        Me.mnuExportDamageFunctions.Index = 2
        Me.mnuExportDamageFunctions.Text = "All Damage Functions (CSV)"
        '
        'mnuExportFunctionType
        '
        Me.mnuExportFunctionType.Index = 3
        Me.mnuExportFunctionType.Text = "All Functions With Selected Type (CSV)"
        '
        'mnuExportSelectedDamageFunction
        '
        Me.mnuExportSelectedDamageFunction.Index = 4
        Me.mnuExportSelectedDamageFunction.Text = "Selected Function (CSV)"
        '
        'mnuExportAllScenarios
        '
        Me.mnuExportAllScenarios.Index = 5
        Me.mnuExportAllScenarios.Text = "All Scenarios (CSV)"
        '
        'mnuExportSelectedScenario
        '
        Me.mnuExportSelectedScenario.Index = 6
        Me.mnuExportSelectedScenario.Text = "Selected Scenario (CSV)"
        '
        'mnuExportStorms
        '
        Me.mnuExportStorms.Index = 7
        Me.mnuExportStorms.Text = "Storms (CSV)"
        '
        'mnuExportProjectInformation
        '
        Me.mnuExportProjectInformation.Index = 8
        Me.mnuExportProjectInformation.Text = "Project Information (CSV)"
        '
        'mnuExportDamageFunctionMatrix
        '
        Me.mnuExportDamageFunctionMatrix.Index = 9
        Me.mnuExportDamageFunctionMatrix.Text = "Damage Function Matrix (CSV)"
        '
        'mnuExportSpecificStorms
        '
        Me.mnuExportSpecificStorms.Index = 10
        Me.mnuExportSpecificStorms.Text = "Specific Storms (CSV)"
        '
        'mnuNourishmentAltsForReaches
        '
        Me.mnuNourishmentAltsForReaches.Index = 11
        Me.mnuNourishmentAltsForReaches.Text = "Nourishment Alternatives For All Reaches (CSV)"
        '
        'mnuExportProject
        '
        Me.mnuExportProject.Index = 12
        Me.mnuExportProject.Text = "Project (CSV)"
        '
        'mnuExportAllShorelineStructuresCSV
        '
        Me.mnuExportAllShorelineStructuresCSV.Index = 13
        Me.mnuExportAllShorelineStructuresCSV.Text = "All Shoreline Structures (CSV)"
        '
        'mnuExportAllShorelineStructuresShapefile
        '
        Me.mnuExportAllShorelineStructuresShapefile.Index = 14
        Me.mnuExportAllShorelineStructuresShapefile.Text = "All Shoreline Structures (Shapefile)"
        '
        'mnuExportObjectRelatedDataCSV
        '
        Me.mnuExportObjectRelatedDataCSV.Index = 15
        Me.mnuExportObjectRelatedDataCSV.Text = "Object Data (CSV)"
        '
        'mnuExportObjectDataShapefile
        '
        Me.mnuExportObjectDataShapefile.Index = 16
        Me.mnuExportObjectDataShapefile.Text = "Object Data (Shapefile)"
        '
        'mnuImport
        '
        Me.mnuImport.Index = 9
        Me.mnuImport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportShorelineStructures, Me.mnuImportShorelineStructuresExcel, Me.mnuImportShorelineStructuresShape, Me.mnuImportSubmergedProfiles, Me.mnuImportStorms, Me.mnuImportStormsExcel, Me.mnuImportSpecificStorms, Me.mnuImportScenarios, Me.mnuImportDamageFunctions, Me.mnuImportProjectConfigurationData, Me.mnuImportReachNourishmentAltData, Me.mnuImportProjectFromCSV, Me.mnuImportDamageFunctionMatrixCSV})
        Me.mnuImport.Text = "Import"
        '
        'mnuImportShorelineStructures
        '
        Me.mnuImportShorelineStructures.Index = 0
        Me.mnuImportShorelineStructures.Text = "Shoreline Structures (CSV)"
        '
        'mnuImportShorelineStructuresExcel
        '
        Me.mnuImportShorelineStructuresExcel.Index = 1
        Me.mnuImportShorelineStructuresExcel.Text = "Shoreline Structures (Excel)"
        '
        'mnuImportShorelineStructuresShape
        '
        Me.mnuImportShorelineStructuresShape.Index = 2
        Me.mnuImportShorelineStructuresShape.Text = "Shoreline Structures (Shapefile)"
        '
        'mnuImportSubmergedProfiles
        '
        Me.mnuImportSubmergedProfiles.Index = 3
        Me.mnuImportSubmergedProfiles.Text = "Detailed Submerged Profiles (CSV)"
        '
        'mnuImportStorms
        '
        Me.mnuImportStorms.Index = 4
        Me.mnuImportStorms.Text = "Storms (CSV)"
        '
        'mnuImportStormsExcel
        '
        Me.mnuImportStormsExcel.Index = 5
        Me.mnuImportStormsExcel.Text = "Storms (Excel)"
        '
        'mnuImportSpecificStorms
        '
        Me.mnuImportSpecificStorms.Index = 6
        Me.mnuImportSpecificStorms.Text = "Specific Storms (CSV)"
        '
        'mnuImportScenarios
        '
        Me.mnuImportScenarios.Index = 7
        Me.mnuImportScenarios.Text = "Scenarios (CSV)"
        '
        'mnuImportDamageFunctions
        '
        Me.mnuImportDamageFunctions.Index = 8
        Me.mnuImportDamageFunctions.Text = "Damage Functions (CSV)"
        '
        'mnuImportProjectConfigurationData
        '
        Me.mnuImportProjectConfigurationData.Index = 9
        Me.mnuImportProjectConfigurationData.Text = "Project Imformation (CSV)"
        '
        'mnuImportReachNourishmentAltData
        '
        Me.mnuImportReachNourishmentAltData.Index = 10
        Me.mnuImportReachNourishmentAltData.Text = "Nourishment Alternatives For All Reaches (CSV)"
        '
        'mnuImportProjectFromCSV
        '
        Me.mnuImportProjectFromCSV.Index = 11
        Me.mnuImportProjectFromCSV.Text = "Project (CSV)"
        '
        'mnuImportDamageFunctionMatrixCSV
        '
        Me.mnuImportDamageFunctionMatrixCSV.Index = 12
        Me.mnuImportDamageFunctionMatrixCSV.Text = "Damage Function Matrix (CSV)"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 10
        Me.mnuHelp.Text = "Help"
        '
        'ilTreeView
        '
        Me.ilTreeView.ImageStream = CType(resources.GetObject("ilTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTreeView.Images.SetKeyName(0, "")
        Me.ilTreeView.Images.SetKeyName(1, "")
        Me.ilTreeView.Images.SetKeyName(2, "")
        Me.ilTreeView.Images.SetKeyName(3, "")
        Me.ilTreeView.Images.SetKeyName(4, "")
        Me.ilTreeView.Images.SetKeyName(5, "")
        Me.ilTreeView.Images.SetKeyName(6, "")
        Me.ilTreeView.Images.SetKeyName(7, "")
        Me.ilTreeView.Images.SetKeyName(8, "")
        Me.ilTreeView.Images.SetKeyName(9, "")
        Me.ilTreeView.Images.SetKeyName(10, "")
        Me.ilTreeView.Images.SetKeyName(11, "")
        Me.ilTreeView.Images.SetKeyName(12, "")
        '
        'panGraphics
        '
        Me.panGraphics.Controls.Add(Me.utcTabControlGraphics)
        Me.panGraphics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.panGraphics, "29")
        Me.HelpProvider1.SetHelpNavigator(Me.panGraphics, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.panGraphics, "")
        Me.panGraphics.Location = New System.Drawing.Point(0, 19)
        Me.panGraphics.Name = "panGraphics"
        Me.HelpProvider1.SetShowHelp(Me.panGraphics, True)
        Me.panGraphics.Size = New System.Drawing.Size(1020, 320)
        Me.panGraphics.TabIndex = 7
        '
        'utcTabControlGraphics
        '
        Me.utcTabControlGraphics.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.utcTabControlGraphics.Controls.Add(Me.UltraTabPageControl3)
        Me.utcTabControlGraphics.Controls.Add(Me.UltraTabPageControl4)
        Me.utcTabControlGraphics.Controls.Add(Me.UltraTabPageControl5)
        Me.utcTabControlGraphics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.utcTabControlGraphics.Location = New System.Drawing.Point(0, 0)
        Me.utcTabControlGraphics.Name = "utcTabControlGraphics"
        Me.utcTabControlGraphics.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.utcTabControlGraphics.Size = New System.Drawing.Size(1020, 320)
        Me.utcTabControlGraphics.TabIndex = 2
        UltraTab1.TabPage = Me.UltraTabPageControl3
        UltraTab1.Text = "Profile View"
        UltraTab2.TabPage = Me.UltraTabPageControl4
        UltraTab2.Text = "Plan View"
        UltraTab3.TabPage = Me.UltraTabPageControl5
        UltraTab3.Text = "Map View"
        Me.utcTabControlGraphics.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(1016, 293)
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.AutoScroll = True
        Me.UltraTabPageControl1.Controls.Add(Me.panDataGrid1)
        Me.HelpProvider1.SetHelpKeyword(Me.UltraTabPageControl1, "60")
        Me.HelpProvider1.SetHelpNavigator(Me.UltraTabPageControl1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.HelpProvider1.SetShowHelp(Me.UltraTabPageControl1, True)
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(1016, 447)
        '
        'panDataGrid1
        '
        Me.panDataGrid1.AutoScroll = True
        Me.panDataGrid1.Controls.Add(Me.uddDropDown)
        Me.panDataGrid1.Controls.Add(Me.ugDataGrid)
        Me.panDataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.panDataGrid1, "60")
        Me.HelpProvider1.SetHelpNavigator(Me.panDataGrid1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panDataGrid1.Location = New System.Drawing.Point(0, 0)
        Me.panDataGrid1.Name = "panDataGrid1"
        Me.HelpProvider1.SetShowHelp(Me.panDataGrid1, True)
        Me.panDataGrid1.Size = New System.Drawing.Size(1016, 447)
        Me.panDataGrid1.TabIndex = 8
        '
        'uddDropDown
        '
        Me.uddDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uddDropDown.Location = New System.Drawing.Point(0, 0)
        Me.uddDropDown.Name = "uddDropDown"
        Me.uddDropDown.PreferredDropDownSize = New System.Drawing.Size(0, 0)
        Me.uddDropDown.Size = New System.Drawing.Size(1016, 447)
        Me.uddDropDown.TabIndex = 2
        Me.uddDropDown.Visible = False
        '
        'ugDataGrid
        '
        Me.ugDataGrid.AllowDrop = True
        Me.ugDataGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
        Me.ugDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.ugDataGrid, "60")
        Me.HelpProvider1.SetHelpNavigator(Me.ugDataGrid, System.Windows.Forms.HelpNavigator.TopicId)
        Me.ugDataGrid.Location = New System.Drawing.Point(0, 0)
        Me.ugDataGrid.Name = "ugDataGrid"
        Me.HelpProvider1.SetShowHelp(Me.ugDataGrid, True)
        Me.ugDataGrid.Size = New System.Drawing.Size(1016, 447)
        Me.ugDataGrid.TabIndex = 1
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.panScenario)
        Me.UltraTabPageControl2.Controls.Add(Me.panButtons)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(1016, 447)
        '
        'panScenario
        '
        Me.panScenario.AutoScroll = True
        Me.panScenario.Controls.Add(Me.btnOutputs)
        Me.panScenario.Controls.Add(Me.btnConfiguration)
        Me.panScenario.Controls.Add(Me.txtScenarioID)
        Me.panScenario.Controls.Add(Me.txtScenaroName)
        Me.panScenario.Controls.Add(Me.gbEmergencyNourishment)
        Me.panScenario.Controls.Add(Me.gbScenarioData)
        Me.panScenario.Controls.Add(Me.txtScenarioDescription)
        Me.panScenario.Controls.Add(Me.lblScenarioDescription)
        Me.panScenario.Controls.Add(Me.lblScenarioName)
        Me.panScenario.Controls.Add(Me.gbPlannedNourishment)
        Me.panScenario.Controls.Add(Me.cboSeaLevelChange)
        Me.panScenario.Controls.Add(Me.gbOutputLevel)
        Me.panScenario.Controls.Add(Me.gbSeaLevelChange)
        Me.panScenario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.panScenario, "31")
        Me.HelpProvider1.SetHelpNavigator(Me.panScenario, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panScenario.Location = New System.Drawing.Point(0, 0)
        Me.panScenario.Name = "panScenario"
        Me.HelpProvider1.SetShowHelp(Me.panScenario, True)
        Me.panScenario.Size = New System.Drawing.Size(1016, 401)
        Me.panScenario.TabIndex = 14
        '
        'btnOutputs
        '
        Me.btnOutputs.Location = New System.Drawing.Point(518, 36)
        Me.btnOutputs.Name = "btnOutputs"
        Me.btnOutputs.Size = New System.Drawing.Size(106, 26)
        Me.btnOutputs.TabIndex = 27
        Me.btnOutputs.Text = "Output Level"
        '
        'btnConfiguration
        '
        Me.btnConfiguration.Location = New System.Drawing.Point(518, 8)
        Me.btnConfiguration.Name = "btnConfiguration"
        Me.btnConfiguration.Size = New System.Drawing.Size(106, 27)
        Me.btnConfiguration.TabIndex = 26
        Me.btnConfiguration.Text = "Configuration"
        '
        'txtScenarioID
        '
        Me.txtScenarioID.Location = New System.Drawing.Point(643, 18)
        Me.txtScenarioID.Name = "txtScenarioID"
        Me.txtScenarioID.Size = New System.Drawing.Size(39, 22)
        Me.txtScenarioID.TabIndex = 25
        Me.txtScenarioID.Visible = False
        '
        'txtScenaroName
        '
        Me.txtScenaroName.Location = New System.Drawing.Point(182, 9)
        Me.txtScenaroName.MaxLength = 20
        Me.txtScenaroName.Name = "txtScenaroName"
        Me.txtScenaroName.Size = New System.Drawing.Size(308, 22)
        Me.txtScenaroName.TabIndex = 24
        '
        'gbEmergencyNourishment
        '
        Me.gbEmergencyNourishment.Controls.Add(Me.txtEmergencyNourishmentDescription)
        Me.gbEmergencyNourishment.Controls.Add(Me.cboEmergencyNourishment)
        Me.gbEmergencyNourishment.Controls.Add(Me.lblEmergencyNourishmentDescription)
        Me.gbEmergencyNourishment.Controls.Add(Me.lblEmergencyNourishmentName)
        Me.gbEmergencyNourishment.Location = New System.Drawing.Point(355, 305)
        Me.gbEmergencyNourishment.Name = "gbEmergencyNourishment"
        Me.gbEmergencyNourishment.Size = New System.Drawing.Size(490, 92)
        Me.gbEmergencyNourishment.TabIndex = 23
        Me.gbEmergencyNourishment.TabStop = False
        Me.gbEmergencyNourishment.Text = "Emergency Nourishment"
        '
        'txtEmergencyNourishmentDescription
        '
        Me.txtEmergencyNourishmentDescription.Enabled = False
        Me.txtEmergencyNourishmentDescription.Location = New System.Drawing.Point(192, 54)
        Me.txtEmergencyNourishmentDescription.MaxLength = 100
        Me.txtEmergencyNourishmentDescription.Name = "txtEmergencyNourishmentDescription"
        Me.txtEmergencyNourishmentDescription.Size = New System.Drawing.Size(288, 22)
        Me.txtEmergencyNourishmentDescription.TabIndex = 3
        '
        'cboEmergencyNourishment
        '
        Me.cboEmergencyNourishment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmergencyNourishment.Location = New System.Drawing.Point(192, 27)
        Me.cboEmergencyNourishment.Name = "cboEmergencyNourishment"
        Me.cboEmergencyNourishment.Size = New System.Drawing.Size(288, 24)
        Me.cboEmergencyNourishment.TabIndex = 2
        '
        'lblEmergencyNourishmentDescription
        '
        Me.lblEmergencyNourishmentDescription.Location = New System.Drawing.Point(19, 54)
        Me.lblEmergencyNourishmentDescription.Name = "lblEmergencyNourishmentDescription"
        Me.lblEmergencyNourishmentDescription.Size = New System.Drawing.Size(173, 19)
        Me.lblEmergencyNourishmentDescription.TabIndex = 1
        Me.lblEmergencyNourishmentDescription.Text = "Description:"
        '
        'lblEmergencyNourishmentName
        '
        Me.lblEmergencyNourishmentName.Location = New System.Drawing.Point(19, 36)
        Me.lblEmergencyNourishmentName.Name = "lblEmergencyNourishmentName"
        Me.lblEmergencyNourishmentName.Size = New System.Drawing.Size(96, 18)
        Me.lblEmergencyNourishmentName.TabIndex = 0
        Me.lblEmergencyNourishmentName.Text = "Name:"
        '
        'gbScenarioData
        '
        Me.gbScenarioData.Controls.Add(Me.chkBatchRun)
        Me.gbScenarioData.Controls.Add(Me.chkCalibrationRun)
        Me.gbScenarioData.Controls.Add(Me.chkScarping)
        Me.gbScenarioData.Controls.Add(Me.chkStep)
        Me.gbScenarioData.Controls.Add(Me.chkEmergencyNourishmentFlag)
        Me.gbScenarioData.Controls.Add(Me.txtSeed)
        Me.gbScenarioData.Controls.Add(Me.txtBaseYear)
        Me.gbScenarioData.Controls.Add(Me.txtStartMonth)
        Me.gbScenarioData.Controls.Add(Me.txtStartYear)
        Me.gbScenarioData.Controls.Add(Me.txtInterest)
        Me.gbScenarioData.Controls.Add(Me.txtDuration)
        Me.gbScenarioData.Controls.Add(Me.txtIterations)
        Me.gbScenarioData.Controls.Add(Me.lblSeed)
        Me.gbScenarioData.Controls.Add(Me.lblInterest)
        Me.gbScenarioData.Controls.Add(Me.lblDuration)
        Me.gbScenarioData.Controls.Add(Me.lblIterations)
        Me.gbScenarioData.Controls.Add(Me.lblBaseYear)
        Me.gbScenarioData.Controls.Add(Me.lblStartMonth)
        Me.gbScenarioData.Controls.Add(Me.lblStartYear)
        Me.gbScenarioData.Location = New System.Drawing.Point(10, 74)
        Me.gbScenarioData.Name = "gbScenarioData"
        Me.gbScenarioData.Size = New System.Drawing.Size(307, 323)
        Me.gbScenarioData.TabIndex = 20
        Me.gbScenarioData.TabStop = False
        Me.gbScenarioData.Text = "Scenario Data"
        '
        'chkBatchRun
        '
        Me.chkBatchRun.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBatchRun.Location = New System.Drawing.Point(10, 290)
        Me.chkBatchRun.Name = "chkBatchRun"
        Me.chkBatchRun.Size = New System.Drawing.Size(278, 28)
        Me.chkBatchRun.TabIndex = 19
        Me.chkBatchRun.Text = "Queued for Batch Run:"
        '
        'chkCalibrationRun
        '
        Me.chkCalibrationRun.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCalibrationRun.Location = New System.Drawing.Point(10, 266)
        Me.chkCalibrationRun.Name = "chkCalibrationRun"
        Me.chkCalibrationRun.Size = New System.Drawing.Size(278, 28)
        Me.chkCalibrationRun.TabIndex = 18
        Me.chkCalibrationRun.Text = "Calibration Run:"
        '
        'chkScarping
        '
        Me.chkScarping.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkScarping.Location = New System.Drawing.Point(10, 241)
        Me.chkScarping.Name = "chkScarping"
        Me.chkScarping.Size = New System.Drawing.Size(278, 27)
        Me.chkScarping.TabIndex = 17
        Me.chkScarping.Text = "Handle Scarping:"
        '
        'chkStep
        '
        Me.chkStep.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkStep.Location = New System.Drawing.Point(10, 218)
        Me.chkStep.Name = "chkStep"
        Me.chkStep.Size = New System.Drawing.Size(278, 28)
        Me.chkStep.TabIndex = 16
        Me.chkStep.Text = "Start in step mode:"
        '
        'chkEmergencyNourishmentFlag
        '
        Me.chkEmergencyNourishmentFlag.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmergencyNourishmentFlag.Location = New System.Drawing.Point(10, 193)
        Me.chkEmergencyNourishmentFlag.Name = "chkEmergencyNourishmentFlag"
        Me.chkEmergencyNourishmentFlag.Size = New System.Drawing.Size(278, 28)
        Me.chkEmergencyNourishmentFlag.TabIndex = 15
        Me.chkEmergencyNourishmentFlag.Text = "Emergency Nourishment:"
        Me.chkEmergencyNourishmentFlag.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(173, 171)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(115, 22)
        Me.txtSeed.TabIndex = 14
        '
        'txtBaseYear
        '
        Me.txtBaseYear.Location = New System.Drawing.Point(173, 145)
        Me.txtBaseYear.Name = "txtBaseYear"
        Me.txtBaseYear.Size = New System.Drawing.Size(115, 22)
        Me.txtBaseYear.TabIndex = 13
        '
        'txtStartMonth
        '
        Me.txtStartMonth.Location = New System.Drawing.Point(173, 120)
        Me.txtStartMonth.Name = "txtStartMonth"
        Me.txtStartMonth.Size = New System.Drawing.Size(115, 22)
        Me.txtStartMonth.TabIndex = 12
        '
        'txtStartYear
        '
        Me.txtStartYear.Location = New System.Drawing.Point(173, 95)
        Me.txtStartYear.Name = "txtStartYear"
        Me.txtStartYear.Size = New System.Drawing.Size(115, 22)
        Me.txtStartYear.TabIndex = 11
        '
        'txtInterest
        '
        Me.txtInterest.Location = New System.Drawing.Point(173, 69)
        Me.txtInterest.Name = "txtInterest"
        Me.txtInterest.Size = New System.Drawing.Size(115, 22)
        Me.txtInterest.TabIndex = 10
        '
        'txtDuration
        '
        Me.txtDuration.Location = New System.Drawing.Point(173, 44)
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.Size = New System.Drawing.Size(115, 22)
        Me.txtDuration.TabIndex = 9
        '
        'txtIterations
        '
        Me.txtIterations.Location = New System.Drawing.Point(173, 18)
        Me.txtIterations.Name = "txtIterations"
        Me.txtIterations.Size = New System.Drawing.Size(115, 22)
        Me.txtIterations.TabIndex = 8
        '
        'lblSeed
        '
        Me.lblSeed.Location = New System.Drawing.Point(10, 173)
        Me.lblSeed.Name = "lblSeed"
        Me.lblSeed.Size = New System.Drawing.Size(96, 19)
        Me.lblSeed.TabIndex = 6
        Me.lblSeed.Text = "Seed:"
        '
        'lblInterest
        '
        Me.lblInterest.Location = New System.Drawing.Point(10, 73)
        Me.lblInterest.Name = "lblInterest"
        Me.lblInterest.Size = New System.Drawing.Size(96, 18)
        Me.lblInterest.TabIndex = 5
        Me.lblInterest.Text = "Interest:"
        '
        'lblDuration
        '
        Me.lblDuration.Location = New System.Drawing.Point(10, 48)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(96, 19)
        Me.lblDuration.TabIndex = 4
        Me.lblDuration.Text = "Duration:"
        '
        'lblIterations
        '
        Me.lblIterations.Location = New System.Drawing.Point(10, 23)
        Me.lblIterations.Name = "lblIterations"
        Me.lblIterations.Size = New System.Drawing.Size(96, 19)
        Me.lblIterations.TabIndex = 3
        Me.lblIterations.Text = "Iterations:"
        '
        'lblBaseYear
        '
        Me.lblBaseYear.Location = New System.Drawing.Point(10, 148)
        Me.lblBaseYear.Name = "lblBaseYear"
        Me.lblBaseYear.Size = New System.Drawing.Size(96, 18)
        Me.lblBaseYear.TabIndex = 2
        Me.lblBaseYear.Text = "Base Year:"
        '
        'lblStartMonth
        '
        Me.lblStartMonth.Location = New System.Drawing.Point(10, 123)
        Me.lblStartMonth.Name = "lblStartMonth"
        Me.lblStartMonth.Size = New System.Drawing.Size(96, 18)
        Me.lblStartMonth.TabIndex = 1
        Me.lblStartMonth.Text = "Start Month:"
        '
        'lblStartYear
        '
        Me.lblStartYear.Location = New System.Drawing.Point(10, 98)
        Me.lblStartYear.Name = "lblStartYear"
        Me.lblStartYear.Size = New System.Drawing.Size(96, 19)
        Me.lblStartYear.TabIndex = 0
        Me.lblStartYear.Text = "Start Year:"
        '
        'txtScenarioDescription
        '
        Me.txtScenarioDescription.Location = New System.Drawing.Point(182, 37)
        Me.txtScenarioDescription.MaxLength = 80
        Me.txtScenarioDescription.Name = "txtScenarioDescription"
        Me.txtScenarioDescription.Size = New System.Drawing.Size(308, 22)
        Me.txtScenarioDescription.TabIndex = 19
        '
        'lblScenarioDescription
        '
        Me.lblScenarioDescription.Location = New System.Drawing.Point(28, 42)
        Me.lblScenarioDescription.Name = "lblScenarioDescription"
        Me.lblScenarioDescription.Size = New System.Drawing.Size(134, 18)
        Me.lblScenarioDescription.TabIndex = 18
        Me.lblScenarioDescription.Text = "Description:"
        '
        'lblScenarioName
        '
        Me.lblScenarioName.Location = New System.Drawing.Point(28, 14)
        Me.lblScenarioName.Name = "lblScenarioName"
        Me.lblScenarioName.Size = New System.Drawing.Size(134, 18)
        Me.lblScenarioName.TabIndex = 16
        Me.lblScenarioName.Text = "Scenario Name:"
        '
        'gbPlannedNourishment
        '
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentType)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentType)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentMobilizationThreshold)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentBorrowToPlacementRatio)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentMobilizationCost)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentTimeIncrement)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentStartDate)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentDescription)
        Me.gbPlannedNourishment.Controls.Add(Me.cboPlannedNourishment)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentMobilizationThreshold)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentBorrowToPlacementRatio)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentMobilizationCost)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentTimeIncrement)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishment)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentDescription)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentName)
        Me.gbPlannedNourishment.Location = New System.Drawing.Point(355, 74)
        Me.gbPlannedNourishment.Name = "gbPlannedNourishment"
        Me.gbPlannedNourishment.Size = New System.Drawing.Size(490, 231)
        Me.gbPlannedNourishment.TabIndex = 22
        Me.gbPlannedNourishment.TabStop = False
        Me.gbPlannedNourishment.Text = "Planned Nourishment"
        '
        'txtPlannedNourishmentType
        '
        Me.txtPlannedNourishmentType.Enabled = False
        Me.txtPlannedNourishmentType.Location = New System.Drawing.Point(192, 203)
        Me.txtPlannedNourishmentType.Name = "txtPlannedNourishmentType"
        Me.txtPlannedNourishmentType.Size = New System.Drawing.Size(163, 22)
        Me.txtPlannedNourishmentType.TabIndex = 15
        '
        'lblPlannedNourishmentType
        '
        Me.lblPlannedNourishmentType.Location = New System.Drawing.Point(10, 203)
        Me.lblPlannedNourishmentType.Name = "lblPlannedNourishmentType"
        Me.lblPlannedNourishmentType.Size = New System.Drawing.Size(153, 18)
        Me.lblPlannedNourishmentType.TabIndex = 14
        Me.lblPlannedNourishmentType.Text = "Nourishment Type:"
        '
        'txtPlannedNourishmentMobilizationThreshold
        '
        Me.txtPlannedNourishmentMobilizationThreshold.Enabled = False
        Me.txtPlannedNourishmentMobilizationThreshold.Location = New System.Drawing.Point(192, 178)
        Me.txtPlannedNourishmentMobilizationThreshold.Name = "txtPlannedNourishmentMobilizationThreshold"
        Me.txtPlannedNourishmentMobilizationThreshold.Size = New System.Drawing.Size(163, 22)
        Me.txtPlannedNourishmentMobilizationThreshold.TabIndex = 13
        '
        'txtPlannedNourishmentBorrowToPlacementRatio
        '
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Enabled = False
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Location = New System.Drawing.Point(192, 153)
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Name = "txtPlannedNourishmentBorrowToPlacementRatio"
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Size = New System.Drawing.Size(163, 22)
        Me.txtPlannedNourishmentBorrowToPlacementRatio.TabIndex = 12
        '
        'txtPlannedNourishmentMobilizationCost
        '
        Me.txtPlannedNourishmentMobilizationCost.Enabled = False
        Me.txtPlannedNourishmentMobilizationCost.Location = New System.Drawing.Point(192, 128)
        Me.txtPlannedNourishmentMobilizationCost.Name = "txtPlannedNourishmentMobilizationCost"
        Me.txtPlannedNourishmentMobilizationCost.Size = New System.Drawing.Size(163, 22)
        Me.txtPlannedNourishmentMobilizationCost.TabIndex = 11
        '
        'txtPlannedNourishmentTimeIncrement
        '
        Me.txtPlannedNourishmentTimeIncrement.Enabled = False
        Me.txtPlannedNourishmentTimeIncrement.Location = New System.Drawing.Point(192, 102)
        Me.txtPlannedNourishmentTimeIncrement.Name = "txtPlannedNourishmentTimeIncrement"
        Me.txtPlannedNourishmentTimeIncrement.Size = New System.Drawing.Size(163, 22)
        Me.txtPlannedNourishmentTimeIncrement.TabIndex = 10
        '
        'txtPlannedNourishmentStartDate
        '
        Me.txtPlannedNourishmentStartDate.Enabled = False
        Me.txtPlannedNourishmentStartDate.Location = New System.Drawing.Point(192, 77)
        Me.txtPlannedNourishmentStartDate.Name = "txtPlannedNourishmentStartDate"
        Me.txtPlannedNourishmentStartDate.Size = New System.Drawing.Size(163, 22)
        Me.txtPlannedNourishmentStartDate.TabIndex = 9
        '
        'txtPlannedNourishmentDescription
        '
        Me.txtPlannedNourishmentDescription.Enabled = False
        Me.txtPlannedNourishmentDescription.Location = New System.Drawing.Point(192, 51)
        Me.txtPlannedNourishmentDescription.MaxLength = 100
        Me.txtPlannedNourishmentDescription.Name = "txtPlannedNourishmentDescription"
        Me.txtPlannedNourishmentDescription.Size = New System.Drawing.Size(288, 22)
        Me.txtPlannedNourishmentDescription.TabIndex = 8
        '
        'cboPlannedNourishment
        '
        Me.cboPlannedNourishment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlannedNourishment.Location = New System.Drawing.Point(192, 23)
        Me.cboPlannedNourishment.Name = "cboPlannedNourishment"
        Me.cboPlannedNourishment.Size = New System.Drawing.Size(288, 24)
        Me.cboPlannedNourishment.TabIndex = 7
        '
        'lblPlannedNourishmentMobilizationThreshold
        '
        Me.lblPlannedNourishmentMobilizationThreshold.Location = New System.Drawing.Point(10, 178)
        Me.lblPlannedNourishmentMobilizationThreshold.Name = "lblPlannedNourishmentMobilizationThreshold"
        Me.lblPlannedNourishmentMobilizationThreshold.Size = New System.Drawing.Size(153, 18)
        Me.lblPlannedNourishmentMobilizationThreshold.TabIndex = 6
        Me.lblPlannedNourishmentMobilizationThreshold.Text = "Mobilization Threshold:"
        '
        'lblPlannedNourishmentBorrowToPlacementRatio
        '
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Location = New System.Drawing.Point(10, 153)
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Name = "lblPlannedNourishmentBorrowToPlacementRatio"
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Size = New System.Drawing.Size(182, 19)
        Me.lblPlannedNourishmentBorrowToPlacementRatio.TabIndex = 5
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Text = "Borrow To Placement Ratio:"
        '
        'lblPlannedNourishmentMobilizationCost
        '
        Me.lblPlannedNourishmentMobilizationCost.Location = New System.Drawing.Point(10, 128)
        Me.lblPlannedNourishmentMobilizationCost.Name = "lblPlannedNourishmentMobilizationCost"
        Me.lblPlannedNourishmentMobilizationCost.Size = New System.Drawing.Size(120, 19)
        Me.lblPlannedNourishmentMobilizationCost.TabIndex = 4
        Me.lblPlannedNourishmentMobilizationCost.Text = "Mobiliazation Cost:"
        '
        'lblPlannedNourishmentTimeIncrement
        '
        Me.lblPlannedNourishmentTimeIncrement.Location = New System.Drawing.Point(10, 102)
        Me.lblPlannedNourishmentTimeIncrement.Name = "lblPlannedNourishmentTimeIncrement"
        Me.lblPlannedNourishmentTimeIncrement.Size = New System.Drawing.Size(105, 18)
        Me.lblPlannedNourishmentTimeIncrement.TabIndex = 3
        Me.lblPlannedNourishmentTimeIncrement.Text = "Time Increment:"
        '
        'lblPlannedNourishment
        '
        Me.lblPlannedNourishment.Location = New System.Drawing.Point(10, 77)
        Me.lblPlannedNourishment.Name = "lblPlannedNourishment"
        Me.lblPlannedNourishment.Size = New System.Drawing.Size(96, 19)
        Me.lblPlannedNourishment.TabIndex = 2
        Me.lblPlannedNourishment.Text = "Start Date:"
        '
        'lblPlannedNourishmentDescription
        '
        Me.lblPlannedNourishmentDescription.Location = New System.Drawing.Point(10, 51)
        Me.lblPlannedNourishmentDescription.Name = "lblPlannedNourishmentDescription"
        Me.lblPlannedNourishmentDescription.Size = New System.Drawing.Size(76, 19)
        Me.lblPlannedNourishmentDescription.TabIndex = 1
        Me.lblPlannedNourishmentDescription.Text = "Description:"
        '
        'lblPlannedNourishmentName
        '
        Me.lblPlannedNourishmentName.Location = New System.Drawing.Point(10, 23)
        Me.lblPlannedNourishmentName.Name = "lblPlannedNourishmentName"
        Me.lblPlannedNourishmentName.Size = New System.Drawing.Size(67, 18)
        Me.lblPlannedNourishmentName.TabIndex = 0
        Me.lblPlannedNourishmentName.Text = "Name:"
        '
        'cboSeaLevelChange
        '
        Me.cboSeaLevelChange.Location = New System.Drawing.Point(701, 597)
        Me.cboSeaLevelChange.Name = "cboSeaLevelChange"
        Me.cboSeaLevelChange.Size = New System.Drawing.Size(115, 24)
        Me.cboSeaLevelChange.TabIndex = 20
        Me.cboSeaLevelChange.Text = "ComboBox1"
        Me.cboSeaLevelChange.Visible = False
        '
        'gbOutputLevel
        '
        Me.gbOutputLevel.Controls.Add(Me.cboStormResponseOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblStormResponseOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.cboNourishmentOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.cboDamageOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.cboStormOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.cboDebugOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.cboEventOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblNourishmentOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblDamageOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblStormOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblDebugOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblEventOutputLevel)
        Me.gbOutputLevel.Location = New System.Drawing.Point(29, 592)
        Me.gbOutputLevel.Name = "gbOutputLevel"
        Me.gbOutputLevel.Size = New System.Drawing.Size(665, 99)
        Me.gbOutputLevel.TabIndex = 21
        Me.gbOutputLevel.TabStop = False
        Me.gbOutputLevel.Text = "Output Level"
        Me.gbOutputLevel.Visible = False
        '
        'cboStormResponseOutputLevel
        '
        Me.cboStormResponseOutputLevel.Location = New System.Drawing.Point(432, 68)
        Me.cboStormResponseOutputLevel.Name = "cboStormResponseOutputLevel"
        Me.cboStormResponseOutputLevel.Size = New System.Drawing.Size(154, 24)
        Me.cboStormResponseOutputLevel.TabIndex = 16
        Me.cboStormResponseOutputLevel.Text = "ComboBox5"
        Me.cboStormResponseOutputLevel.Visible = False
        '
        'lblStormResponseOutputLevel
        '
        Me.lblStormResponseOutputLevel.Location = New System.Drawing.Point(317, 74)
        Me.lblStormResponseOutputLevel.Name = "lblStormResponseOutputLevel"
        Me.lblStormResponseOutputLevel.Size = New System.Drawing.Size(115, 18)
        Me.lblStormResponseOutputLevel.TabIndex = 15
        Me.lblStormResponseOutputLevel.Text = "Storm Response"
        Me.lblStormResponseOutputLevel.Visible = False
        '
        'cboNourishmentOutputLevel
        '
        Me.cboNourishmentOutputLevel.Location = New System.Drawing.Point(432, 43)
        Me.cboNourishmentOutputLevel.Name = "cboNourishmentOutputLevel"
        Me.cboNourishmentOutputLevel.Size = New System.Drawing.Size(154, 24)
        Me.cboNourishmentOutputLevel.TabIndex = 14
        Me.cboNourishmentOutputLevel.Text = "ComboBox5"
        Me.cboNourishmentOutputLevel.Visible = False
        '
        'cboDamageOutputLevel
        '
        Me.cboDamageOutputLevel.Location = New System.Drawing.Point(432, 17)
        Me.cboDamageOutputLevel.Name = "cboDamageOutputLevel"
        Me.cboDamageOutputLevel.Size = New System.Drawing.Size(154, 24)
        Me.cboDamageOutputLevel.TabIndex = 13
        Me.cboDamageOutputLevel.Text = "ComboBox4"
        Me.cboDamageOutputLevel.Visible = False
        '
        'cboStormOutputLevel
        '
        Me.cboStormOutputLevel.Location = New System.Drawing.Point(134, 68)
        Me.cboStormOutputLevel.Name = "cboStormOutputLevel"
        Me.cboStormOutputLevel.Size = New System.Drawing.Size(154, 24)
        Me.cboStormOutputLevel.TabIndex = 12
        Me.cboStormOutputLevel.Text = "ComboBox3"
        Me.cboStormOutputLevel.Visible = False
        '
        'cboDebugOutputLevel
        '
        Me.cboDebugOutputLevel.Location = New System.Drawing.Point(134, 43)
        Me.cboDebugOutputLevel.Name = "cboDebugOutputLevel"
        Me.cboDebugOutputLevel.Size = New System.Drawing.Size(154, 24)
        Me.cboDebugOutputLevel.TabIndex = 11
        Me.cboDebugOutputLevel.Text = "ComboBox2"
        Me.cboDebugOutputLevel.Visible = False
        '
        'cboEventOutputLevel
        '
        Me.cboEventOutputLevel.Location = New System.Drawing.Point(134, 17)
        Me.cboEventOutputLevel.Name = "cboEventOutputLevel"
        Me.cboEventOutputLevel.Size = New System.Drawing.Size(154, 24)
        Me.cboEventOutputLevel.TabIndex = 10
        Me.cboEventOutputLevel.Text = "ComboBox1"
        Me.cboEventOutputLevel.Visible = False
        '
        'lblNourishmentOutputLevel
        '
        Me.lblNourishmentOutputLevel.Location = New System.Drawing.Point(317, 48)
        Me.lblNourishmentOutputLevel.Name = "lblNourishmentOutputLevel"
        Me.lblNourishmentOutputLevel.Size = New System.Drawing.Size(96, 19)
        Me.lblNourishmentOutputLevel.TabIndex = 9
        Me.lblNourishmentOutputLevel.Text = "Nourishment:"
        Me.lblNourishmentOutputLevel.Visible = False
        '
        'lblDamageOutputLevel
        '
        Me.lblDamageOutputLevel.Location = New System.Drawing.Point(317, 23)
        Me.lblDamageOutputLevel.Name = "lblDamageOutputLevel"
        Me.lblDamageOutputLevel.Size = New System.Drawing.Size(96, 19)
        Me.lblDamageOutputLevel.TabIndex = 3
        Me.lblDamageOutputLevel.Text = "Damage:"
        Me.lblDamageOutputLevel.Visible = False
        '
        'lblStormOutputLevel
        '
        Me.lblStormOutputLevel.Location = New System.Drawing.Point(19, 74)
        Me.lblStormOutputLevel.Name = "lblStormOutputLevel"
        Me.lblStormOutputLevel.Size = New System.Drawing.Size(96, 18)
        Me.lblStormOutputLevel.TabIndex = 2
        Me.lblStormOutputLevel.Text = "Storm:"
        Me.lblStormOutputLevel.Visible = False
        '
        'lblDebugOutputLevel
        '
        Me.lblDebugOutputLevel.Location = New System.Drawing.Point(19, 48)
        Me.lblDebugOutputLevel.Name = "lblDebugOutputLevel"
        Me.lblDebugOutputLevel.Size = New System.Drawing.Size(96, 19)
        Me.lblDebugOutputLevel.TabIndex = 1
        Me.lblDebugOutputLevel.Text = "Debug:"
        Me.lblDebugOutputLevel.Visible = False
        '
        'lblEventOutputLevel
        '
        Me.lblEventOutputLevel.Location = New System.Drawing.Point(19, 23)
        Me.lblEventOutputLevel.Name = "lblEventOutputLevel"
        Me.lblEventOutputLevel.Size = New System.Drawing.Size(96, 19)
        Me.lblEventOutputLevel.TabIndex = 0
        Me.lblEventOutputLevel.Text = "Event:"
        Me.lblEventOutputLevel.Visible = False
        '
        'gbSeaLevelChange
        '
        Me.gbSeaLevelChange.Controls.Add(Me.lblVolumeOfErodedMaterialTT)
        Me.gbSeaLevelChange.Controls.Add(Me.lblVolumeOfErodedMaterial)
        Me.gbSeaLevelChange.Controls.Add(Me.txtVolumeOfErodedMaterial)
        Me.gbSeaLevelChange.Controls.Add(Me.rb10Year)
        Me.gbSeaLevelChange.Controls.Add(Me.rb5Year)
        Me.gbSeaLevelChange.Controls.Add(Me.rb1Year)
        Me.gbSeaLevelChange.Controls.Add(Me.lblInducedErosionEncrementInterval)
        Me.gbSeaLevelChange.Controls.Add(Me.lblWidthOfActiveProfileTT)
        Me.gbSeaLevelChange.Controls.Add(Me.lblWidthOfActiveProfile)
        Me.gbSeaLevelChange.Controls.Add(Me.txtWidthOfActiveProfile)
        Me.gbSeaLevelChange.Controls.Add(Me.chkHigh)
        Me.gbSeaLevelChange.Controls.Add(Me.chkIntermediate)
        Me.gbSeaLevelChange.Controls.Add(Me.chkLow)
        Me.gbSeaLevelChange.Controls.Add(Me.lblSeaLevelChangeRate)
        Me.gbSeaLevelChange.Controls.Add(Me.txtSeaLevelChangeRate)
        Me.gbSeaLevelChange.Controls.Add(Me.lblSeaLevelChange)
        Me.gbSeaLevelChange.Location = New System.Drawing.Point(10, 406)
        Me.gbSeaLevelChange.Name = "gbSeaLevelChange"
        Me.gbSeaLevelChange.Size = New System.Drawing.Size(835, 161)
        Me.gbSeaLevelChange.TabIndex = 28
        Me.gbSeaLevelChange.TabStop = False
        Me.gbSeaLevelChange.Text = "Sea Level Change"
        '
        'lblVolumeOfErodedMaterialTT
        '
        Me.lblVolumeOfErodedMaterialTT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVolumeOfErodedMaterialTT.Location = New System.Drawing.Point(293, 89)
        Me.lblVolumeOfErodedMaterialTT.Name = "lblVolumeOfErodedMaterialTT"
        Me.lblVolumeOfErodedMaterialTT.Size = New System.Drawing.Size(513, 22)
        Me.lblVolumeOfErodedMaterialTT.TabIndex = 35
        Me.lblVolumeOfErodedMaterialTT.Text = "(volume of eroded material to yield unit volume of comparible material; must be >" & _
            "= 1.0)"
        '
        'lblVolumeOfErodedMaterial
        '
        Me.lblVolumeOfErodedMaterial.Location = New System.Drawing.Point(10, 88)
        Me.lblVolumeOfErodedMaterial.Name = "lblVolumeOfErodedMaterial"
        Me.lblVolumeOfErodedMaterial.Size = New System.Drawing.Size(153, 26)
        Me.lblVolumeOfErodedMaterial.TabIndex = 33
        Me.lblVolumeOfErodedMaterial.Text = "Vol. of Eroded Material:"
        '
        'txtVolumeOfErodedMaterial
        '
        Me.txtVolumeOfErodedMaterial.Location = New System.Drawing.Point(170, 85)
        Me.txtVolumeOfErodedMaterial.Name = "txtVolumeOfErodedMaterial"
        Me.txtVolumeOfErodedMaterial.Size = New System.Drawing.Size(116, 22)
        Me.txtVolumeOfErodedMaterial.TabIndex = 34
        '
        'rb10Year
        '
        Me.rb10Year.AutoSize = True
        Me.rb10Year.Location = New System.Drawing.Point(433, 122)
        Me.rb10Year.Name = "rb10Year"
        Me.rb10Year.Size = New System.Drawing.Size(86, 21)
        Me.rb10Year.TabIndex = 32
        Me.rb10Year.Tag = "10YEAR"
        Me.rb10Year.Text = "10 - year"
        Me.rb10Year.UseVisualStyleBackColor = True
        '
        'rb5Year
        '
        Me.rb5Year.AutoSize = True
        Me.rb5Year.Location = New System.Drawing.Point(331, 122)
        Me.rb5Year.Name = "rb5Year"
        Me.rb5Year.Size = New System.Drawing.Size(78, 21)
        Me.rb5Year.TabIndex = 31
        Me.rb5Year.Tag = "5YEAR"
        Me.rb5Year.Text = "5 - year"
        Me.rb5Year.UseVisualStyleBackColor = True
        '
        'rb1Year
        '
        Me.rb1Year.AutoSize = True
        Me.rb1Year.Checked = True
        Me.rb1Year.Location = New System.Drawing.Point(239, 122)
        Me.rb1Year.Name = "rb1Year"
        Me.rb1Year.Size = New System.Drawing.Size(78, 21)
        Me.rb1Year.TabIndex = 30
        Me.rb1Year.TabStop = True
        Me.rb1Year.Tag = "1YEAR"
        Me.rb1Year.Text = "1 - year"
        Me.rb1Year.UseVisualStyleBackColor = True
        '
        'lblInducedErosionEncrementInterval
        '
        Me.lblInducedErosionEncrementInterval.Location = New System.Drawing.Point(10, 125)
        Me.lblInducedErosionEncrementInterval.Name = "lblInducedErosionEncrementInterval"
        Me.lblInducedErosionEncrementInterval.Size = New System.Drawing.Size(226, 26)
        Me.lblInducedErosionEncrementInterval.TabIndex = 29
        Me.lblInducedErosionEncrementInterval.Text = "Induced Erosion Increment Interval:"
        '
        'lblWidthOfActiveProfileTT
        '
        Me.lblWidthOfActiveProfileTT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWidthOfActiveProfileTT.Location = New System.Drawing.Point(293, 62)
        Me.lblWidthOfActiveProfileTT.Name = "lblWidthOfActiveProfileTT"
        Me.lblWidthOfActiveProfileTT.Size = New System.Drawing.Size(420, 22)
        Me.lblWidthOfActiveProfileTT.TabIndex = 28
        Me.lblWidthOfActiveProfileTT.Text = "(horizontal distance in feet; seaward edge of berm to depth of closure)"
        '
        'lblWidthOfActiveProfile
        '
        Me.lblWidthOfActiveProfile.Location = New System.Drawing.Point(10, 58)
        Me.lblWidthOfActiveProfile.Name = "lblWidthOfActiveProfile"
        Me.lblWidthOfActiveProfile.Size = New System.Drawing.Size(153, 26)
        Me.lblWidthOfActiveProfile.TabIndex = 26
        Me.lblWidthOfActiveProfile.Text = "Width of Active Profile:"
        '
        'txtWidthOfActiveProfile
        '
        Me.txtWidthOfActiveProfile.Location = New System.Drawing.Point(170, 55)
        Me.txtWidthOfActiveProfile.Name = "txtWidthOfActiveProfile"
        Me.txtWidthOfActiveProfile.Size = New System.Drawing.Size(116, 22)
        Me.txtWidthOfActiveProfile.TabIndex = 27
        '
        'chkHigh
        '
        Me.chkHigh.Checked = True
        Me.chkHigh.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHigh.Location = New System.Drawing.Point(732, 21)
        Me.chkHigh.Name = "chkHigh"
        Me.chkHigh.Size = New System.Drawing.Size(58, 27)
        Me.chkHigh.TabIndex = 25
        Me.chkHigh.Text = "High"
        '
        'chkIntermediate
        '
        Me.chkIntermediate.Checked = True
        Me.chkIntermediate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIntermediate.Location = New System.Drawing.Point(605, 21)
        Me.chkIntermediate.Name = "chkIntermediate"
        Me.chkIntermediate.Size = New System.Drawing.Size(105, 27)
        Me.chkIntermediate.TabIndex = 24
        Me.chkIntermediate.Text = "Intermediate"
        '
        'chkLow
        '
        Me.chkLow.Checked = True
        Me.chkLow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLow.Location = New System.Drawing.Point(509, 21)
        Me.chkLow.Name = "chkLow"
        Me.chkLow.Size = New System.Drawing.Size(57, 27)
        Me.chkLow.TabIndex = 23
        Me.chkLow.Text = "Low"
        '
        'lblSeaLevelChangeRate
        '
        Me.lblSeaLevelChangeRate.Location = New System.Drawing.Point(10, 28)
        Me.lblSeaLevelChangeRate.Name = "lblSeaLevelChangeRate"
        Me.lblSeaLevelChangeRate.Size = New System.Drawing.Size(153, 26)
        Me.lblSeaLevelChangeRate.TabIndex = 21
        Me.lblSeaLevelChangeRate.Text = "Sea Level Change Rate:"
        '
        'txtSeaLevelChangeRate
        '
        Me.txtSeaLevelChangeRate.Location = New System.Drawing.Point(170, 25)
        Me.txtSeaLevelChangeRate.Name = "txtSeaLevelChangeRate"
        Me.txtSeaLevelChangeRate.Size = New System.Drawing.Size(116, 22)
        Me.txtSeaLevelChangeRate.TabIndex = 22
        '
        'lblSeaLevelChange
        '
        Me.lblSeaLevelChange.Location = New System.Drawing.Point(365, 28)
        Me.lblSeaLevelChange.Name = "lblSeaLevelChange"
        Me.lblSeaLevelChange.Size = New System.Drawing.Size(125, 26)
        Me.lblSeaLevelChange.TabIndex = 19
        Me.lblSeaLevelChange.Text = "Sea Level Change:"
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdRunBatch)
        Me.panButtons.Controls.Add(Me.cmdDelete)
        Me.panButtons.Controls.Add(Me.cmdAdd)
        Me.panButtons.Controls.Add(Me.cmdSave)
        Me.panButtons.Controls.Add(Me.cmdRun)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 401)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(1016, 46)
        Me.panButtons.TabIndex = 13
        '
        'cmdRunBatch
        '
        Me.cmdRunBatch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance14.BackColor = System.Drawing.SystemColors.Control
        Appearance14.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdRunBatch.Appearance = Appearance14
        Me.cmdRunBatch.Location = New System.Drawing.Point(599, 8)
        Me.cmdRunBatch.Name = "cmdRunBatch"
        Me.cmdRunBatch.Size = New System.Drawing.Size(100, 28)
        Me.cmdRunBatch.TabIndex = 14
        Me.cmdRunBatch.Text = "&Run Batch"
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance16.BackColor = System.Drawing.SystemColors.Control
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdDelete.Appearance = Appearance16
        Me.cmdDelete.Location = New System.Drawing.Point(853, 8)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(77, 28)
        Me.cmdDelete.TabIndex = 13
        Me.cmdDelete.Text = "&Delete"
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance15.BackColor = System.Drawing.SystemColors.Control
        Appearance15.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdAdd.Appearance = Appearance15
        Me.cmdAdd.Location = New System.Drawing.Point(776, 8)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(77, 28)
        Me.cmdAdd.TabIndex = 12
        Me.cmdAdd.Text = "&Add"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance17.BackColor = System.Drawing.SystemColors.Control
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdSave.Appearance = Appearance17
        Me.cmdSave.Location = New System.Drawing.Point(931, 8)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(77, 28)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "&Save"
        '
        'cmdRun
        '
        Me.cmdRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance18.BackColor = System.Drawing.SystemColors.Control
        Appearance18.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdRun.Appearance = Appearance18
        Me.cmdRun.Location = New System.Drawing.Point(699, 8)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(77, 28)
        Me.cmdRun.TabIndex = 11
        Me.cmdRun.Text = "&Run"
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.BorderStyleSplitterBars = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraDockManager1.DefaultPaneSettings.AllowClose = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraDockManager1.DefaultPaneSettings.AllowDragging = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraDockManager1.DefaultPaneSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraDockManager1.DefaultPaneSettings.AllowMaximize = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraDockManager1.DefaultPaneSettings.AllowMinimize = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraDockManager1.DefaultPaneSettings.DoubleClickAction = Infragistics.Win.UltraWinDock.PaneDoubleClickAction.Maximize
        DockAreaPane1.DockedBefore = New System.Guid("53c84db5-bb5e-456e-aab8-fa44134bb2e4")
        DockAreaPane1.Key = "Navigation"
        DockableControlPane1.Control = Me.tvNavigationTree
        DockableControlPane1.FlyoutSize = New System.Drawing.Size(352, -1)
        DockableControlPane1.Key = "Navigation"
        DockableControlPane1.OriginalControlBounds = New System.Drawing.Rectangle(232, 72, 120, 120)
        DockableControlPane1.Size = New System.Drawing.Size(100, 100)
        DockableControlPane1.Text = "Navigation Pane"
        DockAreaPane1.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane1})
        DockAreaPane1.Size = New System.Drawing.Size(323, 818)
        DockAreaPane2.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.TabGroup
        DockAreaPane2.DockedBefore = New System.Guid("c4de4c0e-eb04-46bc-87ee-5143a4e11863")
        DockAreaPane2.FloatingLocation = New System.Drawing.Point(408, 149)
        DockAreaPane2.Size = New System.Drawing.Size(380, 299)
        DockAreaPane3.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.TabGroup
        DockAreaPane3.FloatingLocation = New System.Drawing.Point(408, 149)
        DockAreaPane3.Key = "Graphics"
        DockableControlPane2.Control = Me.panGraphics
        DockableControlPane2.FlyoutSize = New System.Drawing.Size(-1, 292)
        DockableControlPane2.Key = "Graphics"
        DockableControlPane2.OriginalControlBounds = New System.Drawing.Rectangle(280, 40, 408, 168)
        DockableControlPane2.Size = New System.Drawing.Size(744, 434)
        DockableControlPane2.Text = "Graphics Pane"
        DockAreaPane3.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane2})
        DockAreaPane3.Size = New System.Drawing.Size(1020, 339)
        Me.UltraDockManager1.DockAreas.AddRange(New Infragistics.Win.UltraWinDock.DockAreaPane() {DockAreaPane1, DockAreaPane2, DockAreaPane3})
        Me.UltraDockManager1.HostControl = Me
        '
        '_frmExplorerUnpinnedTabAreaLeft
        '
        Me._frmExplorerUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._frmExplorerUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._frmExplorerUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 0)
        Me._frmExplorerUnpinnedTabAreaLeft.Name = "_frmExplorerUnpinnedTabAreaLeft"
        Me._frmExplorerUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._frmExplorerUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 818)
        Me._frmExplorerUnpinnedTabAreaLeft.TabIndex = 0
        '
        '_frmExplorerUnpinnedTabAreaRight
        '
        Me._frmExplorerUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._frmExplorerUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._frmExplorerUnpinnedTabAreaRight.Location = New System.Drawing.Point(1348, 0)
        Me._frmExplorerUnpinnedTabAreaRight.Name = "_frmExplorerUnpinnedTabAreaRight"
        Me._frmExplorerUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._frmExplorerUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 818)
        Me._frmExplorerUnpinnedTabAreaRight.TabIndex = 1
        '
        '_frmExplorerUnpinnedTabAreaTop
        '
        Me._frmExplorerUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._frmExplorerUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._frmExplorerUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 0)
        Me._frmExplorerUnpinnedTabAreaTop.Name = "_frmExplorerUnpinnedTabAreaTop"
        Me._frmExplorerUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._frmExplorerUnpinnedTabAreaTop.Size = New System.Drawing.Size(1348, 0)
        Me._frmExplorerUnpinnedTabAreaTop.TabIndex = 2
        '
        '_frmExplorerUnpinnedTabAreaBottom
        '
        Me._frmExplorerUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._frmExplorerUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._frmExplorerUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 818)
        Me._frmExplorerUnpinnedTabAreaBottom.Name = "_frmExplorerUnpinnedTabAreaBottom"
        Me._frmExplorerUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._frmExplorerUnpinnedTabAreaBottom.Size = New System.Drawing.Size(1348, 0)
        Me._frmExplorerUnpinnedTabAreaBottom.TabIndex = 3
        '
        '_frmExplorerAutoHideControl
        '
        Me._frmExplorerAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._frmExplorerAutoHideControl.Location = New System.Drawing.Point(0, 0)
        Me._frmExplorerAutoHideControl.Name = "_frmExplorerAutoHideControl"
        Me._frmExplorerAutoHideControl.Owner = Me.UltraDockManager1
        Me._frmExplorerAutoHideControl.Size = New System.Drawing.Size(428, 946)
        Me._frmExplorerAutoHideControl.TabIndex = 4
        '
        'DockableWindow1
        '
        Me.DockableWindow1.Controls.Add(Me.tvNavigationTree)
        Me.DockableWindow1.Location = New System.Drawing.Point(0, 0)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.Owner = Me.UltraDockManager1
        Me.DockableWindow1.Size = New System.Drawing.Size(323, 818)
        Me.DockableWindow1.TabIndex = 18
        '
        'DockableWindow2
        '
        Me.DockableWindow2.Controls.Add(Me.panGraphics)
        Me.DockableWindow2.Location = New System.Drawing.Point(0, 0)
        Me.DockableWindow2.Name = "DockableWindow2"
        Me.DockableWindow2.Owner = Me.UltraDockManager1
        Me.DockableWindow2.Size = New System.Drawing.Size(1020, 339)
        Me.DockableWindow2.TabIndex = 19
        '
        'utcTabControl
        '
        Me.utcTabControl.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.utcTabControl.Controls.Add(Me.UltraTabPageControl1)
        Me.utcTabControl.Controls.Add(Me.UltraTabPageControl2)
        Me.utcTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.utcTabControl, "31")
        Me.HelpProvider1.SetHelpNavigator(Me.utcTabControl, System.Windows.Forms.HelpNavigator.TopicId)
        Me.utcTabControl.Location = New System.Drawing.Point(328, 344)
        Me.utcTabControl.Name = "utcTabControl"
        Me.utcTabControl.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.HelpProvider1.SetShowHelp(Me.utcTabControl, True)
        Me.utcTabControl.Size = New System.Drawing.Size(1020, 474)
        Me.utcTabControl.TabIndex = 15
        UltraTab4.Key = "Grid"
        UltraTab4.TabPage = Me.UltraTabPageControl1
        UltraTab4.Text = "Grid"
        UltraTab5.Key = "Scenario"
        UltraTab5.TabPage = Me.UltraTabPageControl2
        UltraTab5.Text = "Scenario"
        Me.utcTabControl.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab4, UltraTab5})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1016, 447)
        '
        'WindowDockingArea1
        '
        Me.WindowDockingArea1.Controls.Add(Me.DockableWindow1)
        Me.WindowDockingArea1.Dock = System.Windows.Forms.DockStyle.Left
        Me.WindowDockingArea1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea1.Location = New System.Drawing.Point(0, 0)
        Me.WindowDockingArea1.Name = "WindowDockingArea1"
        Me.WindowDockingArea1.Owner = Me.UltraDockManager1
        Me.WindowDockingArea1.Size = New System.Drawing.Size(328, 818)
        Me.WindowDockingArea1.TabIndex = 16
        '
        'WindowDockingArea2
        '
        Me.WindowDockingArea2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WindowDockingArea2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea2.Location = New System.Drawing.Point(0, 0)
        Me.WindowDockingArea2.Name = "WindowDockingArea2"
        Me.WindowDockingArea2.Owner = Me.UltraDockManager1
        Me.WindowDockingArea2.Size = New System.Drawing.Size(380, 299)
        Me.WindowDockingArea2.TabIndex = 0
        '
        'WindowDockingArea3
        '
        Me.WindowDockingArea3.Controls.Add(Me.DockableWindow2)
        Me.WindowDockingArea3.Dock = System.Windows.Forms.DockStyle.Top
        Me.WindowDockingArea3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea3.Location = New System.Drawing.Point(328, 0)
        Me.WindowDockingArea3.Name = "WindowDockingArea3"
        Me.WindowDockingArea3.Owner = Me.UltraDockManager1
        Me.WindowDockingArea3.Size = New System.Drawing.Size(1020, 344)
        Me.WindowDockingArea3.TabIndex = 17
        '
        'cmMapViewMenu
        '
        Me.cmMapViewMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSendMapToImage})
        '
        'mnuSendMapToImage
        '
        Me.mnuSendMapToImage.Index = 0
        Me.mnuSendMapToImage.Text = "Send Map To Image"
        '
        'UltraPopupControlContainer1
        '
        Me.UltraPopupControlContainer1.PopupControl = Me.pnlTransparency
        Me.UltraPopupControlContainer1.PreferredDropDownSize = New System.Drawing.Size(0, 0)
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = ".\Help\BeachFX.chm"
        '
        'frmExplorer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1348, 818)
        Me.Controls.Add(Me._frmExplorerAutoHideControl)
        Me.Controls.Add(Me.utcTabControl)
        Me.Controls.Add(Me.WindowDockingArea3)
        Me.Controls.Add(Me.WindowDockingArea1)
        Me.Controls.Add(Me._frmExplorerUnpinnedTabAreaTop)
        Me.Controls.Add(Me._frmExplorerUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._frmExplorerUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._frmExplorerUnpinnedTabAreaRight)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmExplorer"
        Me.Text = "Study Explorer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.panMapTab.ResumeLayout(False)
        Me.pnlTransparency.ResumeLayout(False)
        Me.pnlTransparency.PerformLayout()
        CType(Me.tbTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMapTab_Fill_Panel.ResumeLayout(False)
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tvNavigationTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panGraphics.ResumeLayout(False)
        CType(Me.utcTabControlGraphics, System.ComponentModel.ISupportInitialize).EndInit()
        Me.utcTabControlGraphics.ResumeLayout(False)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.panDataGrid1.ResumeLayout(False)
        CType(Me.uddDropDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.panScenario.ResumeLayout(False)
        Me.panScenario.PerformLayout()
        Me.gbEmergencyNourishment.ResumeLayout(False)
        Me.gbEmergencyNourishment.PerformLayout()
        Me.gbScenarioData.ResumeLayout(False)
        Me.gbScenarioData.PerformLayout()
        Me.gbPlannedNourishment.ResumeLayout(False)
        Me.gbPlannedNourishment.PerformLayout()
        Me.gbOutputLevel.ResumeLayout(False)
        Me.gbSeaLevelChange.ResumeLayout(False)
        Me.gbSeaLevelChange.PerformLayout()
        Me.panButtons.ResumeLayout(False)
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockableWindow1.ResumeLayout(False)
        Me.DockableWindow2.ResumeLayout(False)
        CType(Me.utcTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.utcTabControl.ResumeLayout(False)
        Me.WindowDockingArea1.ResumeLayout(False)
        Me.WindowDockingArea3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
