' Lets the user pick an Excel .xls template and import shoreline structure data from it. The
' browse button fills the path box and enables Import. Import asks for confirmation when
' overwriting, optionally opens a log beside the spreadsheet, then runs the profile, reach, lot
' and damage element imports in that fixed order. All four imports get the same path, overwrite
' flag and log writer. Each import returns a count, or -1 to stop the run, and the explorer's
' navigation tree is rebuilt in the Finally block once anything has been imported.
Imports System.IO
Public Class frmImportStructures
    Inherits System.Windows.Forms.Form

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", "frmImportStructures", ex, "")
        End Try
    End Sub

    Private Sub cmdLocateTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateTemplate.Click
        Try
            '----------------------------------------------------------
            'purpose: Opens the File Locator dialog box and puts the path
            '         in the textbox if the user selects a file
            '----------------------------------------------------------
            With OpenFileDialog1
                .Title = "Choose Storm Import Template"
                .Filter = "Excel Spreadsheet .xls File (*.xls)|*.xls"
                .FilterIndex = 1
                ' Any result other than Cancel counts as a chosen file. Cancelling clears the path
                ' and disables Import, so a stale template cannot be imported.
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    ' Slashes are normalised to backslashes because the log path below finds the
                    ' folder with LastIndexOf("\").
                    txtImportTemplate.Text = .FileName.Replace("/"c, "\"c)
                    cmdImport.Enabled = True
                Else
                    txtImportTemplate.Text = ""
                    cmdImport.Enabled = False
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateTemplate_Click", "frmImportStructures", ex, "")
        End Try
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        ' Counts start at 0. A value of -1 means the type was not selected or its import stopped
        ' the run, and only values above 0 reach the summary and the tree rebuild.
        Dim intProfiles As Integer = 0
        Dim intReaches As Integer = 0
        Dim intLots As Integer = 0
        Dim intDamageElements As Integer = 0
        Dim StrSummary As String = ""
        Dim swLog As StreamWriter = Nothing
        Dim strExcelFile As String = ""
        Try
            If optOverwrite.Checked Then
                ' Button2 makes No the default, so pressing Enter cancels the destructive reload.
                Dim DialogResult As DialogResult = MessageBox.Show("You have selected 'Load/Reload'.  All existing records for each selected structure, and their child records will be removed before new data is imported.  Do you wish to continue?", "Confirm Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If DialogResult = Windows.Forms.DialogResult.No Then Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            cmdImport.Enabled = False

            strExcelFile = txtImportTemplate.Text
            'create a logfile
            If chkCreateImportLog.Checked Then
                ' The log goes in the spreadsheet's folder, named
                ' Import_ShorelineStructures_<month>_<day>_<year>.log. A second import on the same
                ' day replaces that file because the writer does not append. A path with no
                ' backslash makes LastIndexOf return -1, and Substring then throws into the Catch
                ' below.
                swLog = New StreamWriter((strExcelFile.Substring(0, Len(strExcelFile.Substring(0, strExcelFile.LastIndexOf("\")))) & "\Import_ShorelineStructures_" & CStr(Now.Month) & "_" & CStr(Now.Day) & "_" & CStr(Now.Year) & ".log"))
                swLog.WriteLine("Beach-fx Shorline Structure Import")
                swLog.WriteLine("****************************************************************")
                swLog.WriteLine()
                swLog.WriteLine("Date: " & Now.ToShortDateString)
                swLog.WriteLine("Time: " & Now.ToShortTimeString)
                swLog.WriteLine("Excel File: " & strExcelFile)
                swLog.WriteLine("Database: " & strDatabaseFilePath)
                swLog.WriteLine("Project: " & strProjectName)
            End If
            If chkProfiles.Checked Then
                ' A -1 result ends the whole run, and later selected types are skipped. The
                ' Finally block still closes the log and restores the cursor and button.
                intProfiles = ImportProfiles(txtImportTemplate.Text, optOverwrite.Checked, chkCreateImportLog.Checked, swLog)
                If intProfiles = -1 Then Exit Sub
            Else
                ' Unselected types are set to -1 so they stay out of the summary and the rebuild
                ' check.
                intProfiles = -1
            End If
            If chkReaches.Checked = True Then
                intReaches = ImportReaches(txtImportTemplate.Text, optOverwrite.Checked, chkCreateImportLog.Checked, swLog)
                If intReaches = -1 Then Exit Sub
            Else
                intReaches = -1
            End If
            If chkLots.Checked = True Then
                intLots = ImportLots(txtImportTemplate.Text, optOverwrite.Checked, chkCreateImportLog.Checked, swLog)
                If intLots = -1 Then Exit Sub
            Else
                intLots = -1
            End If
            If chkDamageElements.Checked = True Then
                intDamageElements = ImportDamageElements(txtImportTemplate.Text, optOverwrite.Checked, chkCreateImportLog.Checked, swLog)
                If intDamageElements = -1 Then Exit Sub
            Else
                intDamageElements = -1
            End If

            ' If no type imported any rows, no message is shown, but the explorer still refreshes.
            If intProfiles > 0 Or intReaches > 0 Or intLots > 0 Or intDamageElements > 0 Then
                StrSummary = "Items Imported:" & vbCrLf
                If intProfiles > 0 Then StrSummary = StrSummary & intProfiles & " Profiles Imported" & vbCrLf
                If intReaches > 0 Then StrSummary = StrSummary & intReaches & " Reaches Imported" & vbCrLf
                If intLots > 0 Then StrSummary = StrSummary & intLots & " Lots Imported" & vbCrLf
                ' The last summary line needs no trailing line break.
                If intDamageElements > 0 Then StrSummary = StrSummary & intDamageElements & " Damage Elements Imported"
                MsgBox(StrSummary, MsgBoxStyle.Information, "Import Successful")
            End If
            ' The grid and graph are refreshed only when the explorer form exists.
            If Not clsFormInstances.Explorer Is Nothing Then clsFormInstances.Explorer.RefreshGridAndGraph(True, True)
        Catch ex As Exception
            WriteUnhandledError("cmdImport_Click", "frmImportStructures", ex, "")
            ' Exit Sub inside Catch still runs the Finally block.
            Exit Sub
        Finally
            ' The writer exists only when logging was checked, so both conditions guard the flush
            ' and close.
            If chkCreateImportLog.Checked Then
                If Not swLog Is Nothing Then
                    swLog.Flush()
                    swLog.Close()
                End If
            End If
            Me.Cursor = Cursors.Default
            cmdImport.Enabled = True
            ' Counts set before a later import returned -1 are kept, so a partial run still
            ' rebuilds the tree.
            If intProfiles > 0 Or intReaches > 0 Or intLots > 0 Or intDamageElements > 0 Then Call RebuildNavigationTree()
        End Try

    End Sub

    Private Sub txtImportTemplate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportTemplate.TextChanged
        '--------------------------------------------------
        'purpose: creates tool tip showing path and filename
        '--------------------------------------------------
        Try
            ToolTip1.SetToolTip(txtImportTemplate, txtImportTemplate.Text)
        Catch ex As Exception
            WriteUnhandledError("txtImportTemplate_TextChanged", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads shoreline objects into the explorer's tree. When the active node's key is "Study",
    ''' it hides the profile and plan views, which have nothing to show at that level.
    ''' </summary>
    Private Sub RebuildNavigationTree()

        Try
            If Not clsFormInstances.Explorer Is Nothing Then

                With clsFormInstances.Explorer
                    LoadShorelineObjects(.tvNavigationTree, False)
                End With

                If clsFormInstances.Explorer.tvNavigationTree.ActiveNode.Key = "Study" Then
                    clsFormInstances.Explorer.pgProfileView.Visible = False
                    clsFormInstances.Explorer.pgPlanView.Visible = False
                End If
            End If
        Catch ex As Exception
            WriteUnhandledError("RebuildNavigationTree", Me.Name, ex, "")
        End Try

    End Sub

    Private Sub frmImportStructures_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Opens the help file at the topic reference given as "47".
        Call OpenHelpFile(Me, "47")
    End Sub
End Class
