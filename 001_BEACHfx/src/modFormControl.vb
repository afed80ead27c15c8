' Keeps the main window's status bar and menu in step with the shared globals for database path
' and project name. setConnectionStatus sets the connection and project panels.
' EnabelDisableMenuItems enables menu tools for the current state, and when a database is set but
' no project is chosen, it opens the project manager modally. Both read those globals at call
' time, so they must run again after the globals change, and both send any exception to
' WriteUnhandledError.
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports System.Windows.Forms

Module modFormControl
    'Purpose: This is used to set the status bar
    Sub setConnectionStatus(ByVal ulStatusbar As UltraStatusBar, ByVal imImageList As ImageList)
        ' Panels are looked up by key and images by index, so the status bar needs panels keyed
        ' StudyDatabase and ProjectName and the image list needs at least four images; otherwise
        ' the error is logged.
        Try
            ' In VB a string set to Nothing compares equal to "", so an unset path also counts as
            ' disconnected.
            If strDatabaseFilePath <> "" Then
                ulStatusbar.Panels("StudyDatabase").Text = "Connected"
                ulStatusbar.Panels("StudyDatabase").Appearance.Image = imImageList.Images(2)

                ' The project name is shown only while connected; the disconnected branch always
                ' blanks it.
                If strProjectName <> "" Then
                    ulStatusbar.Panels("ProjectName").Text = "Project: " & strProjectName
                Else
                    ulStatusbar.Panels("ProjectName").Text = ""
                End If
            Else
                ulStatusbar.Panels("StudyDatabase").Text = "Disconnected"
                ulStatusbar.Panels("StudyDatabase").Appearance.Image = imImageList.Images(3)
                ulStatusbar.Panels("ProjectName").Text = ""
            End If
        Catch ex As Exception
            WriteUnhandledError("setConnectionStatus", "modFormControl", ex)
        End Try
    End Sub

    'Purpose: This is used to enable and disable menu items based on certain parameters
    Sub EnabelDisableMenuItems(ByRef mnuMenu As UltraToolbarsManager, Optional ByRef hasRequiredValues As Boolean = True)
        Try
            ' Select Case True runs only the first case whose condition holds, so order matters:
            ' the first case is a narrower form of the second and must come before it. The four
            ' cases cover every combination of empty and non-empty project name and database path,
            ' with Nothing counting as empty.
            Select Case True
                ' A project and a database are set but the Explorer form is not open. Launching is
                ' allowed but data tools stay off, and the scenario manager and lookup editor keep
                ' whatever state they had.
                Case strProjectName <> "" AndAlso strDatabaseFilePath <> "" AndAlso clsFormInstances.Explorer Is Nothing  'ProjectName, DatabaseName, Explorer
                    mnuMenu.Tools("mnuFileProjectManager").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuLaunchExplorer").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuHelpAbout").SharedProps.Enabled = True

                    mnuMenu.Tools("mnuFileImport").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileExport").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuResultsReports").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuResultsGraphs").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileViewer").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileSendMapToImage").SharedProps.Enabled = False
                ' Reached only when the Explorer is open; e.g. a project name and a path are both
                ' set and the Explorer is shown, so every tool listed here turns on.
                Case strProjectName <> "" AndAlso strDatabaseFilePath <> ""  'ProjectName, DatabaseName
                    mnuMenu.Tools("mnuFileProjectManager").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuLaunchExplorer").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuLaunchScenarioManager").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuLaunchLookupEditor").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuResultsReports").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuResultsGraphs").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuHelpAbout").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuFileViewer").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuFileImport").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuFileExport").SharedProps.Enabled = True
                    ' Send Map To Image is left as the explorer's map set it (ToggleSendMapToImageOption).
                Case strProjectName = "" AndAlso strDatabaseFilePath = ""  'Others
                    mnuMenu.Tools("mnuFileProjectManager").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuLaunchExplorer").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuLaunchScenarioManager").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuLaunchLookupEditor").SharedProps.Enabled = False

                    mnuMenu.Tools("mnuResultsReports").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuResultsGraphs").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuHelpAbout").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileViewer").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileImport").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileExport").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileSendMapToImage").SharedProps.Enabled = False
                ' A database is chosen but no project: of the listed tools, only the project
                ' manager stays enabled.
                Case strProjectName = "" AndAlso strDatabaseFilePath <> ""  'If DatabaseName is set then load project manager
                    mnuMenu.Tools("mnuFileProjectManager").SharedProps.Enabled = True
                    mnuMenu.Tools("mnuLaunchExplorer").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuLaunchScenarioManager").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuLaunchLookupEditor").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuResultsReports").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuResultsGraphs").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileViewer").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuHelpAbout").SharedProps.Enabled = False

                    mnuMenu.Tools("mnuFileImport").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileExport").SharedProps.Enabled = False
                    mnuMenu.Tools("mnuFileSendMapToImage").SharedProps.Enabled = False

                    ' A project manager is created and shown only while the main window holds
                    ' none, so it is not shown again while one is kept. ShowDialog blocks this
                    ' method until the form closes, so the menu state set above reflects the state
                    ' before any choice made in the dialog.
                    If clsFormInstances.MdiAppWindow.ProjectManager Is Nothing Then
                        clsFormInstances.MdiAppWindow.ProjectManager = New frmProjectManager
                        clsFormInstances.MdiAppWindow.ProjectManager.StartPosition = FormStartPosition.CenterParent
                        clsFormInstances.MdiAppWindow.ProjectManager.ShowDialog()
                    End If
            End Select


        Catch ex As Exception
            WriteUnhandledError("EnabelDisableMenuItems", "modFormControl", ex)
        End Try
    End Sub
End Module
