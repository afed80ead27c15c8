' A Windows Forms dialog that imports shoreline structures (profiles, reaches, lots and damage
' elements) from CSV template files into the current project. Browse buttons fill one path text
' box per structure type, and changing a path text box updates that box's tooltip. cmdImport_Click
' checks that at least one type is selected and has a file, and asks for confirmation when
' Load/Reload is chosen. It then optionally opens a log file and calls the matching import
' function for each checked type, in order: profiles, reaches, lots, damage elements. It shares
' the log writer and error flag with each import, then shows a summary, reloads the explorer
' navigation tree when anything was imported, and closes the form only if no error occurred.
Imports System.IO
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' Error handling throughout sends exceptions to WriteUnhandledError with the handler name and form
''' name, so no handler lets an exception escape to the UI.
''' </summary>
Public Class frmImportStructuresFromCSV


    ''' <summary>
    ''' The four Locate handlers share OpenFileDialog1 and differ only in title and target text box;
    ''' cancelling the dialog clears the target path instead of keeping the old one.
    ''' </summary>
    Private Sub cmdLocateDETemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocateDETemplate.Click
        Try
            With OpenFileDialog1
                .Title = "Choose Damage Elements Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If (.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel) Then
                    ' Forward slashes are turned into backslashes so the stored path uses one
                    ' separator style.
                    Me.txtImportDETemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtImportDETemplate.Text = ""
                End If
            End With
            Exit Sub
        Catch ex As Exception
            Call WriteUnhandledError("cmdLocateDETemplate_Click", Me.Name, ex, "")
        End Try
    End Sub
    Private Sub cmdLocateLotsTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocateLotsTemplate.Click
        Try
            With OpenFileDialog1
                .Title = "Choose Lots Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If (.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel) Then
                    Me.txtImportLotsTemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtImportLotsTemplate.Text = ""
                End If
            End With
            Exit Sub
        Catch ex As Exception
            Call WriteUnhandledError("cmdLocateLotsTemplate_Click", Me.Name, ex, "")
        End Try
    End Sub
    Private Sub cmdLocateProfilesTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocateProfilesTemplate.Click
        Try
            With OpenFileDialog1
                .Title = "Choose Profiles Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If (.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel) Then
                    Me.txtImportProfilesTemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtImportProfilesTemplate.Text = ""
                End If
            End With

            Exit Sub
        Catch ex As Exception
            Call WriteUnhandledError("cmdLocateProfilesTemplate_Click", Me.Name, ex, "")
        End Try
    End Sub
    Private Sub cmdLocateReachesTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocateReachesTemplate.Click
        Try
            With OpenFileDialog1
                .Title = "Choose Reaches Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If (.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel) Then
                    Me.txtImportReachesTemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtImportReachesTemplate.Text = ""
                End If
            End With

            Exit Sub
        Catch ex As Exception
            Call WriteUnhandledError("cmdLocateReachesTemplate_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip mirrors the full path so a long path cut off by the box width can still be read;
    ''' the other three TextChanged handlers do the same for their own boxes.
    ''' </summary>
    Private Sub txtImportDETemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportDETemplate.TextChanged
        Try
            Me.ttDEPath.SetToolTip(Me.txtImportDETemplate, Me.txtImportDETemplate.Text)
        Catch ex As Exception
            Call WriteUnhandledError("txtImportDETemplate_TextChanged", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub txtImportLotsTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLotsTemplate.TextChanged
        Try
            Me.ttLotsPath.SetToolTip(Me.txtImportLotsTemplate, Me.txtImportLotsTemplate.Text)
        Catch ex As Exception
            Call WriteUnhandledError("txtImportLotsTemplate_TextChanged", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub txtImportProfilesTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportProfilesTemplate.TextChanged
        Try
            Me.ttProfilesPath.SetToolTip(Me.txtImportProfilesTemplate, Me.txtImportProfilesTemplate.Text)
        Catch ex As Exception
            Call WriteUnhandledError("txtImportProfilesTemplate_TextChanged", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub txtImportReachesTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportReachesTemplate.TextChanged
        Try
            Me.ttReachesPath.SetToolTip(Me.txtImportReachesTemplate, Me.txtImportReachesTemplate.Text)
        Catch ex As Exception
            Call WriteUnhandledError("txtImportReachesTemplate_TextChanged", Me.Name, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Closing goes through the normal form close, so any FormClosing handling still runs.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
            Exit Sub
        Catch ex As Exception
            Call WriteUnhandledError("cmdClose_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole import. Any Exit Sub inside the Try still runs the Finally block, which
    ''' restores the cursor and the Import button, but skips the two lines after End Try. Because of
    ''' that, the form stays open on every early exit.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        '2016-06-22 (version 1.1.12.0) use proper counts during summary reporting

        Dim lProfilesCount As Integer = 0
        ' Per-type counts stay 0 for unchecked types; a result of -1 from an import function is
        ' treated as having no count to report and stops the sequence.
        Dim lReachesCount As Integer = 0
        Dim lLotsCount As Integer = 0
        Dim lDECount As Integer = 0
        Dim sb As System.Text.StringBuilder = Nothing
        Dim oLogWriter As StreamWriter = Nothing
        ' Passed to every import call and checked after each one to detect a failure in that step.
        Dim bImportError As Boolean = False
        ' True on any validation stop, cancelled confirmation, import error or exception; it
        ' selects the error-style summary, triggers the log display, and keeps the form open.
        Dim bExitTool As Boolean = False
        Dim sImportLogName As String = ""
        ' Number of checked types that have a file; it sizes the progress bar steps.
        Dim lFileCount As Integer = 0        'count of file imports
        Try
            Me.pbImportProgress.Value = 0  'initialize progress bar
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            ' Disabled while importing so the import cannot be started twice; the Finally block
            ' re-enables it.
            Me.cmdImport.Enabled = False
            '(1) Ensure one template has been specified
            If Not (Me.chkProfiles.Checked Or Me.chkReaches.Checked Or Me.chkLots.Checked Or Me.chkDamageElements.Checked) Then
                ' At this point sb is still Nothing, so the Finally block shows no summary box for
                ' validation stops.
                MsgBox("No objects are selected for import.", MsgBoxStyle.Exclamation, "Attention")
                bExitTool = True
                Exit Sub
            End If
            With Me
                If .chkProfiles.Checked Then
                    ' Only checked types need a path. Each accepted type adds one to lFileCount,
                    ' e.g. profiles and lots checked gives 2.
                    If .txtImportProfilesTemplate.Text = "" Then
                        MsgBox("No file specified for Profiles.", MsgBoxStyle.Exclamation, "Attention")
                        bExitTool = True
                        Exit Sub
                    Else
                        lFileCount += 1
                    End If
                End If
                If .chkReaches.Checked Then
                    If .txtImportReachesTemplate.Text = "" Then
                        MsgBox("No file specified for Reaches.", MsgBoxStyle.Exclamation, "Attention")
                        bExitTool = True
                        Exit Sub
                    Else
                        lFileCount += 1
                    End If
                End If
                If .chkLots.Checked Then
                    If .txtImportLotsTemplate.Text = "" Then
                        MsgBox("No file specified for Lots.", MsgBoxStyle.Exclamation, "Attention")
                        bExitTool = True
                        Exit Sub
                    Else
                        lFileCount += 1
                    End If
                End If
                If .chkDamageElements.Checked Then
                    If .txtImportDETemplate.Text = "" Then
                        MsgBox("No file specified for Damage Elements.", MsgBoxStyle.Exclamation, "Attention")
                        bExitTool = True
                        Exit Sub
                    Else
                        lFileCount += 1
                    End If
                End If
                If .rbOverwrite.Checked Then
                    ' Button2 (No) is the default button, so pressing Enter declines the
                    ' destructive reload.
                    Dim overwriteResult As DialogResult = MessageBox.Show("You have selected 'Load/Reload'.  All existing records for each selected structure, and their child records will be removed before new data is imported.  Do you wish to continue?", "Confirm Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    If overwriteResult = DialogResult.No Then
                        bExitTool = True
                        Exit Sub
                    End If
                End If
            End With
            ' Repaints the form after the message boxes close and before the long-running imports
            ' start.
            Call Me.Refresh()

            '(2) Prepare progress bar
            With Me.pbImportProgress
                ' One step per file plus three fixed steps: setup, summary start and the beach
                ' volume step. For example, 2 files give 100 / 5 = 20 per step, and 3 files give
                ' 100 / 6 = 16.67, which CInt rounds to 17.
                Dim dStepSize As Double = 100 / (lFileCount + 3)   'include steps for setup, summary and beach volume

                .Step = CInt(dStepSize)

            End With
            ' Setup step; the remaining steps follow the log and summary setup, each import and
            ' the beach volume point.
            Me.pbImportProgress.PerformStep() 'step 1

            '(3) Prepare import log
            With Me

                ' The writer is only created when logging is checked; otherwise oLogWriter stays
                ' Nothing and is passed that way to each import.
                If .chkCreateImportLog.Checked Then
                    Dim sLogFolder As String = GetCurrentProjectDirectoryPath() & "\ImportLogs"
                    If Not Directory.Exists(sLogFolder) Then Call Directory.CreateDirectory(sLogFolder)
                    ' The file name combines the month, day and year with Now.ToFileTime, so two
                    ' imports on the same day still get separate log files.
                    sImportLogName = sLogFolder & "\" & "Import_ShorelineStructuresCSV_" & Now.Month & "_" & Now.Day & "_" & Now.Year & "_" & Now.ToFileTime & ".log"
                    ' The header lists only the templates that are checked, plus the database path
                    ' and project name, ahead of whatever the import functions write.
                    oLogWriter = New StreamWriter(sImportLogName)
                    Call oLogWriter.WriteLine("Beach-fx Shoreline Structure Import")
                    Call oLogWriter.WriteLine("****************************************************************")
                    Call oLogWriter.WriteLine()
                    Call oLogWriter.WriteLine("Date: " & Now.ToShortDateString)
                    Call oLogWriter.WriteLine("Time: " & Now.ToShortTimeString)
                    If .chkProfiles.Checked Then
                        Call oLogWriter.WriteLine("Profiles Template File: " & .txtImportProfilesTemplate.Text)
                    End If
                    If .chkReaches.Checked Then
                        Call oLogWriter.WriteLine("Reaches Template File: " & .txtImportReachesTemplate.Text)
                    End If
                    If .chkLots.Checked Then
                        Call oLogWriter.WriteLine("Lots Template File: " & .txtImportLotsTemplate.Text)
                    End If
                    If .chkDamageElements.Checked Then
                        Call oLogWriter.WriteLine("Damage Elements Template File: " & .txtImportDETemplate.Text)
                    End If
                    Call oLogWriter.WriteLine("Database: " & strDatabaseFilePath)
                    Call oLogWriter.WriteLine("Project: " & strProjectName)
                End If

                '(3) Begin message list
                sb = New System.Text.StringBuilder
                ' The summary is created only once validation has passed; from here on the Finally
                ' block always shows it.
                Call sb.Append("Import Summary:" & vbCrLf)

            End With
            Me.pbImportProgress.PerformStep() 'step 2

            '(4) Load Profiles
            If Me.chkProfiles.Checked Then
                ' Profiles go first because the later steps depend on them: reaches need profiles,
                ' and lots and damage elements need reaches.
                lProfilesCount = ImportProfilesFromCSV(Me.txtImportProfilesTemplate.Text, Me.rbOverwrite.Checked, Me.chkCreateImportLog.Checked, oLogWriter, bImportError)
                Me.pbImportProgress.PerformStep() 'step 3
                Call sb.Append(vbCrLf)
                ' A count of -1 is left out of the summary; any other value, including 0, is
                ' reported.
                If lProfilesCount <> -1 Then Call sb.Append(lProfilesCount & " Profile(s) Imported" & vbCrLf)
                If bImportError Then
                    Call sb.Append("ERROR OCCURRED DURING PROFILE IMPORT" & vbCrLf)
                    bExitTool = True
                    ' An error with a usable count still lets the later types import; only a -1
                    ' result stops the sequence here.
                    If lProfilesCount = -1 Then Exit Sub
                End If
            Else
                lProfilesCount = 0
            End If
            '(5) Load Reaches
            '   NOTE: Reaches require profiles
            If Me.chkReaches.Checked Then
                ' Same pattern as profiles: import, step the bar, append the count, then check the
                ' error flag.
                lReachesCount = ImportReachesFromCSV(Me.txtImportReachesTemplate.Text, Me.rbOverwrite.Checked, Me.chkCreateImportLog.Checked, oLogWriter, bImportError)
                Me.pbImportProgress.PerformStep() 'step 4
                Call sb.Append(vbCrLf)
                If lReachesCount <> -1 Then Call sb.Append(lReachesCount & " Reach(es) Imported" & vbCrLf)
                If bImportError Then
                    Call sb.Append("ERROR OCCURRED DURING REACH IMPORT" & vbCrLf)
                    bExitTool = True
                    If lReachesCount = -1 Then Exit Sub
                End If
            Else
                lReachesCount = 0
            End If
            '(6) Load Lots
            '   NOTE: Lots require reaches
            If Me.chkLots.Checked Then
                ' Lots follow reaches in the same pattern.
                lLotsCount = ImportLotsFromCSV(Me.txtImportLotsTemplate.Text, Me.rbOverwrite.Checked, Me.chkCreateImportLog.Checked, oLogWriter, bImportError)
                Me.pbImportProgress.PerformStep() 'step 4
                Call sb.Append(vbCrLf)
                If lLotsCount <> -1 Then Call sb.Append(lLotsCount & " Lot(s) Imported" & vbCrLf)
                If bImportError Then
                    Call sb.Append("ERROR OCCURRED DURING LOT IMPORT" & vbCrLf)
                    bExitTool = True
                    If lLotsCount = -1 Then Exit Sub
                End If
            Else
                lLotsCount = 0
            End If

            'added step for beach volume
            Me.pbImportProgress.PerformStep() 'step 4

            '(7) Load Damage Elements
            '    NOTE: Damage Elements require reaches
            If Me.chkDamageElements.Checked Then

                ' Damage elements come after the beach volume progress step and are the last type
                ' imported.
                lDECount = ImportDamageElementsFromCSV(Me.txtImportDETemplate.Text, Me.rbOverwrite.Checked, Me.chkCreateImportLog.Checked, oLogWriter, bImportError)
                Me.pbImportProgress.PerformStep() 'step 5
                Call sb.Append(vbCrLf)
                If lDECount <> -1 Then Call sb.Append(lDECount & " Damage Element(s) Imported" & vbCrLf)
                If bImportError Then
                    Call sb.Append("ERROR OCCURRED DURING DAMAGE ELEMENT IMPORT" & vbCrLf)
                    bExitTool = True
                    If lDECount = -1 Then Exit Sub
                End If
            Else
                lDECount = 0
            End If

        Catch ex As Exception
            ' An exception is logged and marked as an error, so the form stays open and the
            ' summary built so far is shown with the error title.
            Call WriteUnhandledError("cmdImport_Click", Me.Name, ex, "")
            bExitTool = True
        Finally
            ' Forces the bar to full whatever the rounded step sizes added up to.
            Me.pbImportProgress.Value = 100
            Me.Cursor = Windows.Forms.Cursors.Default
            '(9) Finally, send the summary message
            If bExitTool And Not sb Is Nothing Then
                MsgBox(sb.ToString, MsgBoxStyle.Exclamation, "Import Completed With Errors")
            ElseIf Not sb Is Nothing Then
                MsgBox(sb.ToString, MsgBoxStyle.Information, "Import Successful")
            End If

            ' The writer is flushed and closed before the log is reopened for reading, so the file
            ' holds all entries and is not held open by the writer.
            If Me.chkCreateImportLog.Checked And Not oLogWriter Is Nothing Then
                Call oLogWriter.Flush()
                Call oLogWriter.Close()
                If bExitTool Then
                    ' The log is shown only after errors, in a non-modal custom message box, and
                    ' only if it has any content.
                    Dim oLogReader As New StreamReader(sImportLogName)
                    Dim sLogContents As String = oLogReader.ReadToEnd
                    If sLogContents.Length > 0 Then
                        Dim oMsgBox As New frmCustormMsgBox("Import Log", "Import Error Detail:", sLogContents)
                        Call oMsgBox.Show()
                    End If
                    Call oLogReader.Close()
                End If
            End If
            Me.cmdImport.Enabled = True
            ' Only positive counts trigger a rebuild, so a run that imported nothing or only
            ' returned -1 leaves the tree untouched.
            If lProfilesCount > 0 Or lReachesCount > 0 Or lLotsCount > 0 Or lDECount > 0 Then
                Call Me.RebuildNavigationTree()
            End If
        End Try
        ' Reached only when no Exit Sub ran; it resets the bar for the next import.
        Me.pbImportProgress.Value = 0
        ' A fully successful run closes the form; after errors the form stays open so the user can
        ' adjust and retry.
        If Not bExitTool Then Call Me.Close()

    End Sub

    ''' <summary>
    ''' Unchecking a type clears its path; the four CheckedChanged handlers do this for their own
    ''' boxes, so re-checking a type requires choosing a file again.
    ''' </summary>
    Private Sub chkDamageElements_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDamageElements.CheckedChanged
        If Not Me.chkDamageElements.Checked Then Me.txtImportDETemplate.Text = ""
    End Sub
    Private Sub chkLots_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLots.CheckedChanged
        If Not Me.chkLots.Checked Then Me.txtImportLotsTemplate.Text = ""
    End Sub
    Private Sub chkReaches_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReaches.CheckedChanged
        If Not Me.chkReaches.Checked Then Me.txtImportReachesTemplate.Text = ""
    End Sub
    Private Sub chkProfiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProfiles.CheckedChanged
        If Not Me.chkProfiles.Checked Then Me.txtImportProfilesTemplate.Text = ""
    End Sub

    ''' <summary>
    ''' Reloads the shoreline objects into the explorer's navigation tree so newly imported
    ''' structures show up.
    ''' </summary>
    Private Sub RebuildNavigationTree()
        Try

            ' The explorer form may not exist, in which case there is no tree to refresh.
            If clsFormInstances.Explorer Is Nothing Then Exit Sub
            With clsFormInstances.Explorer
                Call LoadShorelineObjects(.tvNavigationTree, False)
                ' When the active node is the study root, the profile and plan view pages are
                ' hidden.
                If clsFormInstances.Explorer.tvNavigationTree.ActiveNode.Key = "Study" Then
                    clsFormInstances.Explorer.pgProfileView.Visible = False
                    clsFormInstances.Explorer.pgPlanView.Visible = False
                End If
            End With
            Exit Sub
        Catch ex As Exception
            Call WriteUnhandledError("RebuildNavigationTree", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the help topic for this form through OpenHelpFile, passing the topic key it uses.
    ''' </summary>
    Private Sub frmImportStructuresFromCSV_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        Call OpenHelpFile(Me, "48")   'Import shoreline structures
    End Sub
End Class
