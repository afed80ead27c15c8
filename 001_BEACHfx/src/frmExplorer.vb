' Declares the controls and shared state of an explorer form: a docking layout, a navigation tree
' with a right-click menu, a data grid, two chart controls, tab controls, and a scenario editing
' panel of text boxes, check boxes and combo boxes. Because the class is Partial, these fields are
' visible to every other declaration of frmExplorer and are the state its methods share.
' Implementing IComparer obliges the class to supply a Compare method taking two Object arguments
' and returning an Integer. Option Strict On forbids implicit narrowing conversions and late
' binding, so every conversion from control text to a number must be explicit.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports System.Threading

Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar

Imports PRIVERIO.Common

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements System.Collections.IComparer

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets methods in any part of this partial class handle their
    ''' events with Handles clauses. The dock manager, the four unpinned tab areas and the auto-hide
    ''' control make up the docking frame at the edges of the form.
    ''' </summary>
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents _frmExplorerUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _frmExplorerUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _frmExplorerUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _frmExplorerUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _frmExplorerAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents panGraphics As System.Windows.Forms.Panel
    Friend WithEvents panDataGrid1 As System.Windows.Forms.Panel
    Friend WithEvents ilTreeView As System.Windows.Forms.ImageList
    ''' <summary>
    ''' The navigation tree and the grid are Infragistics controls, so their node, row and cell
    ''' members follow the UltraWinTree and UltraWinGrid object models rather than the standard
    ''' TreeView and DataGridView.
    ''' </summary>
    Friend WithEvents tvNavigationTree As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents ugDataGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    ''' <summary>
    ''' This is a classic ContextMenu with MenuItem entries, not a ContextMenuStrip, so each item
    ''' raises Click through MenuItem events.
    ''' </summary>
    Friend WithEvents cmTreeViewMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAddProfile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteProfile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddReach As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteReach As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddLot As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddDamageElement As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteLot As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteDamageElement As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Both chart fields use the same Gigasoft ProEssentials Pesgo graph type, so any settings
    ''' applied to one must be repeated on the other for the two to match.
    ''' </summary>
    Friend WithEvents pgProfileView As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents pgPlanView As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents mnuActive As System.Windows.Forms.MenuItem
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents WindowDockingArea1 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents DockableWindow1 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents WindowDockingArea2 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents WindowDockingArea3 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents DockableWindow2 As Infragistics.Win.UltraWinDock.DockableWindow
    ''' <summary>
    ''' This tab control owns the shared-controls page and the first two page controls declared
    ''' above it.
    ''' </summary>
    Friend WithEvents utcTabControl As Infragistics.Win.UltraWinTabControl.UltraTabControl
    ''' <summary>
    ''' The four buttons in the button panel are Infragistics UltraButtons, whose Click event is
    ''' raised like that of a standard button.
    ''' </summary>
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdDelete As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdAdd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRun As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' The scenario panel holds its numeric inputs, such as seed, years, month, interest, duration
    ''' and iterations, in plain TextBoxes. Their Text is always a String, so under Option Strict
    ''' each value needs an explicit parse or conversion, and text that does not parse must be
    ''' handled by the caller.
    ''' </summary>
    Friend WithEvents panScenario As System.Windows.Forms.Panel
    Friend WithEvents txtScenaroName As System.Windows.Forms.TextBox
    Friend WithEvents gbEmergencyNourishment As System.Windows.Forms.GroupBox
    Friend WithEvents txtEmergencyNourishmentDescription As System.Windows.Forms.TextBox
    Friend WithEvents cboEmergencyNourishment As System.Windows.Forms.ComboBox
    Friend WithEvents lblEmergencyNourishmentDescription As System.Windows.Forms.Label
    Friend WithEvents lblEmergencyNourishmentName As System.Windows.Forms.Label
    Friend WithEvents gbPlannedNourishment As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The planned nourishment threshold, ratio, cost, time increment and start date are also
    ''' free-text boxes, so nothing here constrains their format or range.
    ''' </summary>
    Friend WithEvents txtPlannedNourishmentMobilizationThreshold As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentBorrowToPlacementRatio As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentMobilizationCost As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentTimeIncrement As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentStartDate As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentDescription As System.Windows.Forms.TextBox
    Friend WithEvents cboPlannedNourishment As System.Windows.Forms.ComboBox
    Friend WithEvents lblPlannedNourishmentMobilizationThreshold As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentBorrowToPlacementRatio As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentMobilizationCost As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentTimeIncrement As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishment As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentDescription As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentName As System.Windows.Forms.Label
    Friend WithEvents gbOutputLevel As System.Windows.Forms.GroupBox
    Friend WithEvents lblNourishmentOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblDamageOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblStormOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblDebugOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblEventOutputLevel As System.Windows.Forms.Label
    Friend WithEvents gbScenarioData As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The flag and option check boxes expose their state through Checked, which is a Boolean.
    ''' </summary>
    Friend WithEvents chkScarping As System.Windows.Forms.CheckBox
    Friend WithEvents chkStep As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmergencyNourishmentFlag As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseYear As System.Windows.Forms.TextBox
    Friend WithEvents txtStartMonth As System.Windows.Forms.TextBox
    Friend WithEvents txtStartYear As System.Windows.Forms.TextBox
    Friend WithEvents txtInterest As System.Windows.Forms.TextBox
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox
    Friend WithEvents txtIterations As System.Windows.Forms.TextBox
    Friend WithEvents lblSeed As System.Windows.Forms.Label
    Friend WithEvents lblInterest As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblIterations As System.Windows.Forms.Label
    Friend WithEvents lblBaseYear As System.Windows.Forms.Label
    Friend WithEvents lblStartMonth As System.Windows.Forms.Label
    Friend WithEvents lblStartYear As System.Windows.Forms.Label
    Friend WithEvents txtScenarioDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblScenarioDescription As System.Windows.Forms.Label
    Friend WithEvents lblScenarioName As System.Windows.Forms.Label
    Friend WithEvents txtScenarioID As System.Windows.Forms.TextBox
    Friend WithEvents chkCalibrationRun As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The name is kept with this spelling, and any Handles clause or reference must use it exactly
    ''' as declared.
    ''' </summary>
    Friend WithEvents mnuSeperator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckData As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The second tab control owns its own shared-controls page and the three page controls
    ''' declared after it.
    ''' </summary>
    Friend WithEvents utcTabControlGraphics As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl

    ''' <summary>
    ''' At class level, Dim declares a Private field. Like the other Boolean flags below, it starts
    ''' as False.
    ''' </summary>
    Dim boolBlankRowSelected As Boolean

    ''' <summary>
    ''' The status bar and image list are not declared WithEvents, so a Handles clause cannot bind
    ''' their events, and any handler must be attached with AddHandler.
    ''' </summary>
    Private ulStatusBar As UltraStatusBar
    Private imSaveStatusImageList As ImageList
    ''' <summary>
    ''' This dynamic array is Nothing until it is allocated with ReDim or assigned, so reading its
    ''' Length or an element before then throws a NullReferenceException.
    ''' </summary>
    Private intIDsToDelete() As Integer


#End Region

    ''' <summary>
    ''' Both node references are Nothing until they are assigned, so code that reads them must check
    ''' for Nothing first.
    ''' </summary>
    Private tnRightClickSelectedNode As Infragistics.Win.UltraWinTree.UltraTreeNode
    Private tnLastSelectedNode As Infragistics.Win.UltraWinTree.UltraTreeNode

    ''' <summary>
    ''' Controls belong to the thread that created them. Code running on this thread must marshal
    ''' any access to the form's controls through Invoke or BeginInvoke instead of touching them
    ''' directly.
    ''' </summary>
    Private thrSimulation As Thread
    ''' <summary>
    ''' These flags default to False and carry state between event handlers, so each one set to True
    ''' must be reset for later events to behave normally.
    ''' </summary>
    Private bolTreeViewDeletion As Boolean

    Private bolValidating As Boolean
    Private bolUpdatingGrid As Boolean

    'Variables for keeping track of the current explorer process and whether the Scenario data is currently loading
    Private CurrentProcess As Processes
End Class
