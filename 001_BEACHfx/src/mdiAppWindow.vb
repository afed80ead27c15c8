' Builds and runs the application's main MDI window: a shared entry point starts it, and its Load
' handler prepares table metadata, menus, settings and the working database before it opens the
' explorer child. Menus are assembled at runtime from tools already defined in the toolbar
' manager, and one ToolClick handler routes each menu key to a dialog or child window. Most
' actions check the shared strDatabaseFilePath and strProjectName, which Load and OpenDatabase
' set, and do nothing while either is empty. Closing saves settings and GIS layer settings, and
' the scenario windows switch the map-to-image item through ToggleSendMapToImageOption.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinExplorerBar

Imports System.IO
Imports System.Reflection
Imports System.Resources

Partial Public Class mdiAppWindow
  ''' <summary>
  ''' Holds the explorer child only when this window creates it (tool clicks or Load); otherwise it
  ''' stays Nothing.
  ''' </summary>
  Private frmShowExplorer As frmExplorer
  ''' <summary>
  ''' Backs ProjectManager; the project manager dialogs opened in this class are new local instances
  ''' and are never stored here.
  ''' </summary>
  Private frmManager As frmProjectManager

  ''' <summary>
  ''' Table metadata, filled in Load from an XML resource embedded in the assembly.
  ''' </summary>
  Public dsTableInfo As dsTableInformation

#Region " Windows Form Designer generated code "

  ''' <summary>
  ''' WinForms needs a single-threaded apartment. Application.Run takes the My.Forms default
  ''' instance, so that instance is the application's main window.
  ''' </summary>
  <STAThread()> _
  Public Shared Sub Main()
    Application.Run(My.Forms.mdiAppWindow)
  End Sub

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.
  End Sub

#End Region

#Region "PROPERTIES"
  ''' <summary>
  ''' Returns whatever frmShowExplorer holds, so it is Nothing until an explorer has been created
  ''' through this window.
  ''' </summary>
  Public Property FormExplorer() As frmExplorer
    Get
      Return frmShowExplorer
    End Get

    Set(ByVal Value As frmExplorer)
      frmShowExplorer = Value
    End Set
  End Property

  Public Property ProjectManager() As frmProjectManager
    Get
      Return frmManager
    End Get

    Set(ByVal Value As frmProjectManager)
      frmManager = Value
    End Set
  End Property

#End Region

#Region "prvt Subs & Handlers"
  ''' <summary>
  ''' Builds the File, Launch, Results, Window and Help popups. Each new popup is added to the
  ''' manager's root Tools collection before it is placed on the MainMenu toolbar or inside another
  ''' popup. The leaf tools are looked up by key, so each key must already exist in the manager. An
  ''' exception partway through goes to the Catch, and the popups after that point are left unbuilt.
  ''' </summary>
  Private Sub InitializeToolbarsManager()
    Try
      Dim toolbar As UltraToolbar
      toolbar = Me.UltraToolbarsManager1.Toolbars("MainMenu")
      Dim popFile As New PopupMenuTool("mnuFile")
      popFile.SharedProps.Caption = "&File"
      popFile.Settings.Appearance.BackColor = SystemColors.ControlDark
      popFile.Settings.Appearance.BackColor2 = SystemColors.Control
      popFile.Settings.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
      Me.UltraToolbarsManager1.Tools.Add(popFile)

      toolbar.Tools.Add(popFile)
      ' Menu order follows the order of the Add calls, so reordering these lines reorders the
      ' menu.
      popFile.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileProjectManager"))
      popFile.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuConfigurationSettings"))

      'get the import sub menu
      Dim importPopup As New PopupMenuTool("mnuFileImport")
      importPopup.SharedProps.Caption = "Import"
      importPopup.Settings.Appearance.BackColor = SystemColors.ControlDark
      importPopup.Settings.Appearance.BackColor2 = SystemColors.Control
      importPopup.Settings.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
      Me.UltraToolbarsManager1.Tools.Add(importPopup)

      'add activities to the import popup
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportDamageFunctionsCSV"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportDamageFunctionMatrixCSV"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportSubmergedProfilesCSV"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportNourishmentAltsForReaches"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportProject"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportProjectInformation"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportScenariosCSV"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportShorelineStructuresCSV"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportShorelineStructures"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportShorelineStructuresShapefile"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportSpecificStormsCSV"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportStormsCSV"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportStorms"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportStormResponse"))
      importPopup.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileImportStormResponseCShore"))

      'add the import popup to the file menu
      popFile.Tools.Add(importPopup)

      'get the file export popup
      Dim popExport As New PopupMenuTool("mnuFileExport")
      popExport.SharedProps.Caption = "Export"
      popExport.Settings.Appearance.BackColor = SystemColors.ControlDark
      popExport.Settings.Appearance.BackColor2 = SystemColors.Control
      popExport.Settings.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
      Me.UltraToolbarsManager1.Tools.Add(popExport)

      'add activities to the export popup
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportDamageFunctions"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportDamageFunctionMatrix"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportSubmergedProfiles"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportNourishmentAltsForReaches"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportProject"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportProjectInformation"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportScenarios"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportShorelineStructures"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportShorelineStructuresShape"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportSpecificStorms"))
      popExport.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExportStorms"))

      'add the export popup and the remaining tools to the file menu
      popFile.Tools.Add(popExport)
      popFile.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileSendMapToImage"))
      ' SharedProps is shared by every instance of a tool, so this disables map-to-image
      ' everywhere it appears until ToggleSendMapToImageOption enables it again.
      popFile.Tools("mnuFileSendMapToImage").SharedProps.Enabled = False
      popFile.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileExit"))
      ' InstanceProps affects only this placement: it starts a new group, which puts a separator
      ' above Exit in the File menu.
      popFile.Tools("mnuFileExit").InstanceProps.IsFirstInGroup = True

      Dim popExplorer As New PopupMenuTool("mnuLaunch")
      popExplorer.SharedProps.Caption = "&Launch"
      popExplorer.Settings.Appearance.BackColor = SystemColors.ControlDark
      popExplorer.Settings.Appearance.BackColor2 = SystemColors.Control
      popExplorer.Settings.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
      Me.UltraToolbarsManager1.Tools.Add(popExplorer)

      toolbar.Tools.Add(popExplorer)
      popExplorer.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuLaunchExplorer"))
      popExplorer.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuLaunchBatch"))
      popExplorer.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuLaunchLookupEditor"))
      popExplorer.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuLaunchScenarioManager"))

      Dim popResults As New PopupMenuTool("mnuResults")
      popResults.SharedProps.Caption = "&Results"
      popResults.Settings.Appearance.BackColor = SystemColors.ControlDark
      popResults.Settings.Appearance.BackColor2 = SystemColors.Control
      popResults.Settings.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
      Me.UltraToolbarsManager1.Tools.Add(popResults)

      toolbar.Tools.Add(popResults)
      popResults.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuResultsReports"))
      popResults.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuResultsGraphs"))
      popResults.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuFileViewer"))
      popResults.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuAnimation"))

      Dim popWindow As New PopupMenuTool("mnuWindow")
      popWindow.SharedProps.Caption = "&Window"
      popWindow.Settings.Appearance.BackColor = SystemColors.ControlDark
      popWindow.Settings.Appearance.BackColor2 = SystemColors.Control
      popWindow.Settings.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
      Me.UltraToolbarsManager1.Tools.Add(popWindow)

      toolbar.Tools.Add(popWindow)
      popWindow.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuWindows"))

      Dim popHelp As New PopupMenuTool("mnuHelp")
      popHelp.SharedProps.Caption = "&Help"
      popHelp.Settings.Appearance.BackColor = SystemColors.ControlDark
      popHelp.Settings.Appearance.BackColor2 = SystemColors.Control
      popHelp.Settings.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
      Me.UltraToolbarsManager1.Tools.Add(popHelp)

      toolbar.Tools.Add(popHelp)
      popHelp.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuHelpContents"))
      popHelp.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuHelpDoc"))
      popHelp.Tools.Add(Me.UltraToolbarsManager1.Tools("mnuHelpAbout"))

    Catch ex As Exception
      WriteUnhandledError("InitializeToolbarsManager", "mdiAppwindow", ex, "")
    End Try

  End Sub

  ''' <summary>
  ''' This Sub handles the toolbar events for the .Net Toolbar Control
  ''' </summary>
  ''' <param name="sender">the calling object, probably a toolbar menu or toolbar tool button</param>
  ''' <param name="e">UltraWinToolbar's ToolClickEventArgs</param>
  ''' <remarks>takes the event and calls the appropriate Subs to take actions</remarks>
  Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
    ' Every branch is keyed on e.Tool.Key, so a key renamed in the designer or in
    ' InitializeToolbarsManager must be renamed here too. A key that matches no Case does nothing.
    Try
      Select Case e.Tool.Key
        Case "mnuFileProjectManager"
          ' With no database path the project manager is not opened at all.
          If strDatabaseFilePath = "" Then Exit Sub

          Dim frmPM As New frmProjectManager
          frmPM.ShowDialog()

        Case "mnuFileExit"
          'give the apps exit routine the authority to close
          Me.Close()

        Case "mnuLaunchBatch"
          ' The explorer is created only when none is registered and a database and project are
          ' both set. Run(True) then happens whenever clsFormInstances.Explorer holds a form at
          ' that point, whether it was just created or was already there.
          If clsFormInstances.Explorer Is Nothing And strDatabaseFilePath <> "" And strProjectName <> "" Then
            Me.frmShowExplorer = New frmExplorer(Me.UltraStatusBar1, Me.ImageList1)
            frmShowExplorer.MdiParent = Me

            frmShowExplorer.Show()

            EnabelDisableMenuItems(Me.UltraToolbarsManager1, True)
          End If

          If clsFormInstances.Explorer IsNot Nothing Then clsFormInstances.Explorer.Run(True)

        Case "mnuLaunchExplorer"
          ' If an explorer is registered but not visible, neither branch runs and the click has no
          ' effect.
          If clsFormInstances.Explorer Is Nothing And strDatabaseFilePath <> "" And strProjectName <> "" Then
            Me.frmShowExplorer = New frmExplorer(Me.UltraStatusBar1, Me.ImageList1)
            frmShowExplorer.MdiParent = Me

            frmShowExplorer.Show()

            EnabelDisableMenuItems(Me.UltraToolbarsManager1, True)
          ElseIf clsFormInstances.Explorer IsNot Nothing AndAlso clsFormInstances.Explorer.Visible Then
            MsgBox("The Beachfx Explorer window is already open.", MsgBoxStyle.Information, "Requested Action Cancelled")
          End If

        Case "mnuHelpAbout"
          Dim frm As New frmAbout
          frm.ShowDialog()

        Case "mnuHelpContents"
          ' The help file is resolved relative to the executable's folder, under a Help subfolder.
          Help.ShowHelp(Me, Application.StartupPath & "\Help\BeachFX.chm")

        Case "mnuResultsReports"
          ' Each results window opens only if its clsFormInstances slot is empty. These windows
          ' are shown modeless and, unlike the explorer, are not made MDI children.
          If clsFormInstances.ReportBuilder Is Nothing Then
            Dim frm As New frmReportBuilder
            frm.Show()
          End If

        ' The Window menu key is listed but has no action here.
        Case "mnuWindows"

        Case "mnuResultsGraphs"
          If clsFormInstances.GraphBuilder Is Nothing Then
            Dim frm As New frmGraphBuilder
            frm.Show()
          End If

        Case "mnuFileViewer"
          If clsFormInstances.FileViewer Is Nothing Then
            Dim frm As New frmScenarioFileViewer
            frm.Show()
          End If

        Case "mnuAnimation"
          If clsFormInstances.AnimationViewer Is Nothing Then
            Dim frm As New frmAnimation
            frm.Show()
          End If

        Case "mnuFileImportStormResponse"

          ' Both storm-response imports use the same dialog and the same precondition check. Only
          ' the DatFileImportMode passed in differs.
          If strDatabaseFilePath <> "" And strProjectName <> "" Then

            ' The check is Shared and reads only the project's tables, so it runs whether or not
            ' frmShowExplorer was set (it is only when this window creates the explorer).
            If Me.frmShowExplorer.HasRequiredInformationForStormResponseImport = False Then
              MessageBox.Show(Me, "Profiles, Reaches, and Storms must be defined prior to importing SBeach files.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
              Exit Sub
            End If

            Dim frm As New frmImportSBeach(strDatabaseFilePath, SBeachImport.clsSBeachImport.DatFileImportMode.SBeach)
            frm.ShowDialog()
          End If

        Case "mnuFileImportStormResponseCShore"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then

            If Me.frmShowExplorer.HasRequiredInformationForStormResponseImport = False Then
              MessageBox.Show(Me, "Profiles, Reaches, and Storms must be defined prior to importing CShore files.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
              Exit Sub
            End If

            Dim frm As New frmImportSBeach(strDatabaseFilePath, SBeachImport.clsSBeachImport.DatFileImportMode.CShore)
            frm.ShowDialog()
          End If

        Case "mnuFileImportStorms"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportStorms
            frm.ShowDialog()
          End If

        Case "mnuFileImportShorelineStructures"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportStructures
            frm.ShowDialog()
          End If

        Case "mnuFileImportShorelineStructuresCSV"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportStructuresFromCSV
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportShorelineStructuresShapefile"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportStructuresFromShapeFile
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportSubmergedProfilesCSV"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            ' One CSV import dialog serves several kinds of data. The importObject value passed in
            ' chooses which kind it loads.
            Dim frm As New frmImportObjectFromCSV(importObject.DetailedProfiles)
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportStormsCSV"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportObjectFromCSV(importObject.Storms)
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportSpecificStormsCSV"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportObjectFromCSV(importObject.SpecificStorms)
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportScenariosCSV"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportObjectFromCSV(importObject.Scenarios)
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportDamageFunctionsCSV"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportObjectFromCSV(importObject.DamageFunctions)
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportDamageFunctionMatrixCSV"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportObjectFromCSV(importObject.DamageFunctionMatrix)
            ' Pre-selects the overwrite option before the dialog opens, so the damage function
            ' matrix import starts with overwrite chosen.
            frm.rbOverwrite.Select()
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportProject"

          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportProjectFromCSV
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportProjectInformation"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportProjectConfigurationData
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileImportNourishmentAltsForReaches"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmImportReachNourishmentAlternatives
            frm.Owner = Me
            frm.ShowDialog()
          End If

        Case "mnuFileExportDamageFunctions"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportObject(frmExportObject.Types.AllDamageFunctions, Nothing)
            frm.ShowDialog()
          End If

        Case "mnuFileExportDamageFunctionMatrix"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportObject(frmExportObject.Types.DamageFunctionMatrix, Nothing)
            frm.ShowDialog()
          End If

        Case "mnuFileExportNourishmentAltsForReaches"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm2 As New frmExportNourishmentAlternativesForAllReaches(-1)
            frm2.ShowDialog()
          End If

        Case "mnuFileExportShorelineStructures"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            ' Both structure exports use frmExportStructures with the same first two arguments;
            ' only ExportType differs (CSV or Shapefile).
            Dim frm As New frmExportStructures(0, Nothing, frmExportStructures.ExportType.CSV)
            frm.ShowDialog()
          End If

        Case "mnuFileExportShorelineStructuresShape"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportStructures(0, Nothing, frmExportStructures.ExportType.Shapefile)
            frm.ShowDialog()
          End If

        Case "mnuFileExportSubmergedProfiles"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportObject(frmExportObject.Types.AllSubmergedProfiles, Nothing)
            frm.ShowDialog()
          End If

        Case "mnuFileExportScenarios"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportObject(frmExportObject.Types.AllScenarios, Nothing)
            frm.ShowDialog()
          End If

        Case "mnuFileExportStorms"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportObject(frmExportObject.Types.Storms, Nothing)
            frm.ShowDialog()
          End If

        Case "mnuFileExportSpecificStorms"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportObject(frmExportObject.Types.SpecificStorms, Nothing)
            frm.ShowDialog()
          End If

        Case "mnuFileExportProjectInformation"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportProjectInformation(-1)
            frm.ShowDialog()
          End If

        Case "mnuFileExportProject"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmExportObject(frmExportObject.Types.Project, Nothing)
            frm.ShowDialog()
          End If

        Case "mnuFileSendMapToImage"
          ' The map-to-image tool starts disabled and is enabled only by
          ' ToggleSendMapToImageOption, which is called from the scenario windows.
          clsFormInstances.Explorer.SendMapToImage()

        Case "mnuLaunchLookupEditor"
          If strDatabaseFilePath <> "" And strProjectName <> "" Then
            Dim frm As New frmStatisticsEditor(Me.UltraStatusBar1, Me.ImageList1)
            frm.ShowDialog()
          End If

        Case "mnuLaunchScenarioManager"
          ' Unlike the other Launch items, the scenario selector opens without checking for a
          ' database or project.
          Dim frm As New frmSelectScenario(Me.UltraStatusBar1, Me.ImageList1)
          frm.ShowDialog()
      End Select

    Catch ex As Exception
      WriteUnhandledError("UltraToolbarsManager1_ToolClick", "mdiAppWindow", ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Steps run in order inside one Try. An exception at any step jumps to the Catch and skips every
  ''' step after it, including maximizing and opening the explorer.
  ''' </summary>
  Private Sub mdiAppWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try

      'for now lets read in that table information xml file
      dsTableInfo = New dsTableInformation
      Dim objAsm As Assembly = Assembly.GetExecutingAssembly
      ' Manifest resource names are the root namespace plus the file name. If this name does not
      ' match the embedded resource, no stream is found and loading fails at this step.
      dsTableInfo.ReadXml(objAsm.GetManifestResourceStream("BEACHfx.dsTableInformation.xml"))

      'maintain current window handle
      clsFormInstances.MdiAppWindow = Me

      ' The menus must exist before EnabelDisableMenuItems runs below and before any tool can be
      ' clicked.
      InitializeToolbarsManager()

      'display beach-fx version info in status bar
      UltraStatusBar1.Panels("AppVersion").Text = "Version: " & Application.ProductVersion

      Dim frmSplash As New frmSplash
      ' The splash is modal, so the settings and database steps below wait until it closes.
      frmSplash.ShowDialog()

      ' ReadSettings runs before the check below, which depends on strDatabaseFilePath. There are
      ' three cases. A saved path whose file exists is checked directly. A saved path whose file
      ' is gone leads to a file prompt. An empty path falls back to the shared Governor.mdb in the
      ' all-users data folder.
      ReadSettings()

      If strDatabaseFilePath <> "" Then
        If File.Exists(strDatabaseFilePath) Then
          ' A failed check clears only the project name; the path is kept, so the menu guards
          ' still see a database but no project.
          If checkDatabase(-1) = False Then
            strProjectName = ""
          End If
        Else
          ' If the user cancels this prompt, strDatabaseFilePath keeps the missing file's path.
          OpenDatabase()
        End If
      Else
        'Default to the database in the all users application data folder
        Dim strAllUserAppDataRoot As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

        Dim strAppDataFile As String = strAllUserAppDataRoot & "\Beachfx\Data\Governor.mdb"

        If Directory.Exists(strAllUserAppDataRoot & "\Beachfx\Data") = False Then
          Directory.CreateDirectory(strAllUserAppDataRoot & "\Beachfx\Data")
        End If

        'Note: Overwrite would be true here. But for monthly updates, we don't want to overwrite the users governor.mdb.
        If File.Exists(strAppDataFile) = False Then
          ' File.Copy without the overwrite flag throws if the target exists. The File.Exists
          ' guard avoids that and leaves the user's copy untouched.
          File.Copy(Application.StartupPath & "\Data\Gov\Governor.mdb", strAppDataFile)
        End If

        strDatabaseFilePath = strAppDataFile
        If checkDatabase(-1) = False Then
          strProjectName = ""
        End If
      End If

      ' The window is maximized only after a database has been settled on.
      Me.WindowState = FormWindowState.Maximized

      ' Runs after the database decision, so the status bar reflects the final path and project.
      setConnectionStatus(UltraStatusBar1, ImageList1)

      ' blnState is never changed, so EnabelDisableMenuItems is always passed True, whether or not
      ' an explorer was opened.
      Dim blnState As Boolean = True
      ' For example, a saved path whose check succeeds leaves a project name set, so the explorer
      ' opens at once. After a failed check the name is cleared, and the window starts with no
      ' explorer.
      If strDatabaseFilePath <> "" AndAlso strProjectName <> "" Then
        Me.frmShowExplorer = New frmExplorer(Me.UltraStatusBar1, Me.ImageList1)
        frmShowExplorer.MdiParent = Me
        frmShowExplorer.Show()
      End If

      EnabelDisableMenuItems(Me.UltraToolbarsManager1, blnState)

    Catch ex As Exception
      WriteUnhandledError("mdiAppWindow_Load", "mdiAppWindow", ex, "")
    End Try

  End Sub

  ''' <summary>
  ''' Closing validates as .NET does, the active control only. Mono's close validates every box of
  ''' every window, the explorer's hidden scenario boxes too, and so refused File > Exit.
  ''' </summary>
  Public Overrides Function ValidateChildren() As Boolean
    ' Validate(True) also respects the AutoValidate setting. A False result here lets a close be
    ' refused.
    Return Validate(True)
  End Function

  Private Sub mdiAppWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    Try
      ' Settings are written only when a database path is set, so a session with no database
      ' leaves the stored settings unchanged.
      If strDatabaseFilePath <> "" Then
        WriteSettings()
      End If

      ' GIS layer settings are saved only if objGISSettings was created somewhere else in the
      ' program.
      If Not objGISSettings Is Nothing Then objGISSettings.SaveGISLayerSettings()

      Me.Dispose()

    Catch ex As Exception
      WriteUnhandledError("mdiAppWindow_Closing", "mdiAppWindow", ex, "")
    End Try
  End Sub

  Private Sub UltraStatusBar1_PanelDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelClickEventArgs) Handles UltraStatusBar1.PanelDoubleClick
    Try
      ' Only the ProjectName panel responds to double-clicks. It opens the same project manager as
      ' the File menu, without the empty-path guard used there.
      If e.Panel.Key = "ProjectName" Then
        Dim frm As New frmProjectManager
        frm.ShowDialog()
      End If

    Catch ex As Exception
      WriteUnhandledError("UltraStatusBar1_PanelDoubleClick", Me.Name, ex, "")
    End Try
  End Sub
#End Region

#Region "mdiAppWindow Subs and Functions"

  ''' <summary>
  ''' Lets the user pick an .mdb file and makes it the working database. Cancelling leaves every
  ''' shared value as it was.
  ''' </summary>
  Private Sub OpenDatabase()
    Try
      With OpenFileDialog1
        .Title = "Choose Access Database"
        .Filter = "Access Database .mdb File (*.mdb)|*.mdb"
        .FilterIndex = 1
        If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
          'let it be
        Else
          'maintain path string
          strDatabaseFilePath = .FileName

          ' Cleared so the project name from the previous database is not carried over to the
          ' newly chosen file.
          strProjectName = ""

          If checkDatabase(-1) = False Then
            strProjectName = ""
          End If

        End If

      End With

    Catch ex As Exception
      WriteUnhandledError("mdiAppWindow", "OpenDatabase", ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' The scenario window handles this toolbar change request
  ''' insures that all scenario windows act the same way
  ''' </summary>
  ''' <param name="blnOnOff"></param>
  ''' <remarks></remarks>
  Public Sub ToggleSendMapToImageOption(ByVal blnOnOff As Boolean)
    ' Changing the SharedProps of the root tool reaches every instance of the tool, including the
    ' copy in the File menu.
    UltraToolbarsManager1.Tools("mnuFileSendMapToImage").SharedProps.Enabled = blnOnOff
  End Sub

#End Region

End Class
