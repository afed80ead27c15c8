''' <summary>
''' Dialog that imports reaches, lots and damage elements from shape files the user picks into the
''' current project, either adding to existing records or replacing them. Each structure type has a
''' check box, a path text box and a browse button. Unchecking a type clears its path, and every
''' path change refreshes that text box's tooltip. The import button validates the choices, asks for
''' confirmation before an overwrite, and can open a log file. It then calls the reach, lot and
''' damage element import routines in that order and builds a summary as it goes. Afterwards it
''' shows the summary, shows the log if something failed, rebuilds the explorer's navigation tree if
''' anything was imported, and closes the dialog only when the run finished cleanly.
''' </summary>
Public Class frmImportStructuresFromShapeFile

    Private Sub chkReaches_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReaches.CheckedChanged
        ' Clearing the path when the box is unchecked means that checking it again requires a new
        ' file choice. The import only validates paths of checked types, so an empty path here
        ' does no harm while the box is unchecked.
        If Not (chkReaches.Checked) Then
            Me.txtImportReachesTemplate.Text = ""
        End If
    End Sub

    Private Sub chkLots_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLots.CheckedChanged
        ' Same rule as for reaches: an unchecked type keeps no path.
        If Not (chkLots.Checked) Then
            Me.txtImportLotsTemplate.Text = ""
        End If
    End Sub

    Private Sub chkDamageElements_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDamageElements.CheckedChanged
        ' Same rule as for reaches and lots.
        If Not (chkDamageElements.Checked) Then
            Me.txtImportDETemplate.Text = ""
        End If
    End Sub

    Private Sub txtImportReachesTemplate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportReachesTemplate.TextChanged
        Try
            ' The tooltip mirrors the full path, so a path cut off by the text box width can still
            ' be read. It also fires on the clearing done by the check box and browse handlers,
            ' which empties the tooltip.
            ttReachesPath.SetToolTip(txtImportReachesTemplate, txtImportReachesTemplate.Text)
        Catch ex As Exception
            Call WriteUnhandledError("txtImportReachesTemplate_TextChanged", Me.Name, ex)
        End Try
    End Sub

    Private Sub txtImportLotsTemplate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLotsTemplate.TextChanged
        Try
            ttLotsPath.SetToolTip(txtImportLotsTemplate, txtImportLotsTemplate.Text)
        Catch ex As Exception
            Call WriteUnhandledError("txtImportLotsTemplate_TextChanged", Me.Name, ex)
        End Try
    End Sub

    Private Sub txtImportDETemplate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportDETemplate.TextChanged
        Try
            ttDEPath.SetToolTip(txtImportDETemplate, txtImportDETemplate.Text)
        Catch ex As Exception
            Call WriteUnhandledError("txtImportDETemplate_TextChanged", Me.Name, ex)
        End Try
    End Sub

    Private Sub cmdLocateReachesTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateReachesTemplate.Click
        Try
            ' One OpenFileDialog is shared by all three browse buttons, so title, filter and
            ' filter index are set again on every click instead of keeping whatever the last use
            ' left.
            With Me.OpenFileDialog1
                .Title = "Choose Reaches Template"
                .Filter = "ESRI Shape File (*.shp)|*.shp"
                .FilterIndex = 1

                'Display the File Dialog and get the user selection
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    ' Forward slashes in the chosen path become backslashes, e.g. C:/data/r.shp
                    ' becomes C:\data\r.shp. Cancelling empties the box rather than keeping the
                    ' earlier choice.
                    Me.txtImportReachesTemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtImportReachesTemplate.Text = ""
                End If
            End With
        Catch ex As Exception
            Call WriteUnhandledError("cmdLocateReachesTemplate_Click", Me.Name, ex)
        End Try
    End Sub

    Private Sub cmdLocateLotsTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateLotsTemplate.Click
        Try
            With Me.OpenFileDialog1
                .Title = "Choose Lots Template"
                .Filter = "ESRI Shape File (*.shp)|*.shp"
                .FilterIndex = 1

                'Display the File Dialog and get the user selection
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    ' Same handling as the reaches path: slashes normalised on OK, box emptied on
                    ' Cancel.
                    Me.txtImportLotsTemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtImportLotsTemplate.Text = ""
                End If
            End With
        Catch ex As Exception
            Call WriteUnhandledError("cmdLocateLotsTemplate_Click", Me.Name, ex)
        End Try
    End Sub

    Private Sub cmdLocateDETemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateDETemplate.Click
        Try
            With Me.OpenFileDialog1
                .Title = "Choose Damage Elements Template"
                .Filter = "ESRI Shape File (*.shp)|*.shp"
                .FilterIndex = 1

                'Display the File Dialog and get the user selection
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    ' Same handling as the reaches and lots paths.
                    Me.txtImportDETemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtImportDETemplate.Text = ""
                End If
            End With
        Catch ex As Exception
            Call WriteUnhandledError("cmdLocateDETemplate_Click", Me.Name, ex)
        End Try
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        'This button typically serves as an OK button... this also means its being used to import data so we have to do some verifications

        Dim iReachCount As Integer = 0
        Dim iLotCount As Integer = 0
        Dim iDECount As Integer = 0
        Dim sbSummary As System.Text.StringBuilder = Nothing
        Dim swLogFile As System.IO.StreamWriter = Nothing
        ' The import routines receive this flag, and it is checked after each call. An error flag
        ' alone adds an error line to the summary; together with a -1 result it stops the run.
        Dim blImportError As Boolean = False
        ' Decides the summary's title, whether the log is shown afterwards, and whether the dialog
        ' closes at the end.
        Dim blExitBeforeCompletion As Boolean = False
        Dim iNumObjects As Integer = 0
        Dim strLogFilePath As String = ""

        Try
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            ' The button stays disabled until the Finally block turns it back on, so it cannot be
            ' clicked again while an import is running.
            cmdImport.Enabled = False

            'first we verify that at least one structure type is checked
            If Not (chkReaches.Checked Or chkLots.Checked Or _
                    chkDamageElements.Checked) Then
                ' Each validation failure leaves through Exit Sub. Finally still runs, but
                ' sbSummary is still Nothing, so no summary appears. The lines after End Try are
                ' skipped, so the dialog stays open with the user's choices intact.
                MsgBox("No objects are selected for import.", vbExclamation, "Attention")
                blExitBeforeCompletion = True
                Exit Sub
            End If

            'now we verify a valid import template is specified for every structure that is checked
            If chkReaches.Checked Then
                If Me.txtImportReachesTemplate.Text = "" Then
                    MsgBox("No file specified for Reaches.", vbExclamation, "Attention")
                    blExitBeforeCompletion = True
                    Exit Sub
                Else
                    ' Counts the types that will be imported; this count sizes the progress bar
                    ' step.
                    iNumObjects += 1
                End If
            End If

            If chkLots.Checked Then
                If Me.txtImportLotsTemplate.Text = "" Then
                    MsgBox("No file specified for Lots.", vbExclamation, "Attention")
                    blExitBeforeCompletion = True
                    Exit Sub
                Else
                    iNumObjects += 1
                End If
            End If

            If chkDamageElements.Checked Then
                If Me.txtImportDETemplate.Text = "" Then
                    MsgBox("No file specified for Damage Elements.", vbExclamation, "Attention")
                    blExitBeforeCompletion = True
                    Exit Sub
                Else
                    iNumObjects += 1
                End If
            End If

            If rbOverwrite.Checked Then
                'the user has selected to overwrite the project.  Be sure that this is really what they wanted to do.
                Dim response As System.Windows.Forms.DialogResult

                ' The default button is No (Button2), so pressing Enter declines. Answering No
                ' leaves the dialog open with nothing changed.
                response = System.Windows.Forms.MessageBox.Show("You have selected 'Load/Reload'.  " & _
                                                        "All existing records for each selected structure, and their child records will be removed before new data is imported.  " & _
                                                        "Do you wish to continue?", "Confirm Overwrite", System.Windows.Forms.MessageBoxButtons.YesNo, _
                                                        System.Windows.Forms.MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                If response = System.Windows.Forms.DialogResult.No Then
                    blExitBeforeCompletion = True
                    Exit Sub
                End If
            End If

            'if we have made it to this point then we
            'let everyone know whats going on.  This screen update might not be
            'readily apparent... but the call to 'Screen.Update' just has to happen
            Me.Refresh()

            'set up the import summary and log file
            pbImportProgress.Step = 100 / (iNumObjects + 3)      '3 extra 
            ' The bar gets one step per checked import plus three fixed steps: this one, the one
            ' after the summary is started, and the one after the lot section. With two types
            ' checked the step is 100 / 5 = 20, giving five steps of 20. Finally then sets the bar
            ' to 100 whatever the steps added up to.
            pbImportProgress.PerformStep()

            If chkCreateImportLog.Checked Then
                'setup the log file if requested
                Dim strDirectory As String = GetCurrentProjectDirectoryPath() & "\ImportLogs"
                If System.IO.Directory.Exists(strDirectory) = False Then
                    System.IO.Directory.CreateDirectory(strDirectory)
                End If
                ' The name carries month, day and year plus Now.ToFileTime, a count of
                ' 100-nanosecond ticks, so two imports on the same day get different names.
                strLogFilePath = strDirectory & "\Import_ShorelineStructuresShapefile_" & Now.Month & "_" & Now.Day & "_" & Now.Year & "_" & Now.ToFileTime & ".log"
                ' The writer stays open across all three import calls, which write their own
                ' entries to it, and is closed only in the Finally block.
                swLogFile = New System.IO.StreamWriter(strLogFilePath)

                swLogFile.WriteLine("Beach-fx Shoreline Structure Import")
                swLogFile.WriteLine("****************************************************************")
                swLogFile.WriteLine()
                swLogFile.WriteLine("Date: " & Now.ToShortDateString)
                swLogFile.WriteLine("Time: " & Now.ToShortTimeString)
                If chkReaches.Checked Then swLogFile.WriteLine("Reaches Template Shape File: " & Me.txtImportReachesTemplate.Text)
                If chkLots.Checked Then swLogFile.WriteLine("Lots Template Shape File: " & Me.txtImportLotsTemplate.Text)
                If chkDamageElements.Checked Then swLogFile.WriteLine("Damage Elements Template Shape File: " & Me.txtImportDETemplate.Text)
                swLogFile.WriteLine("Database: " & strDatabaseFilePath)
                swLogFile.WriteLine("Project: " & strProjectName)
            End If

            sbSummary = New System.Text.StringBuilder
            sbSummary.Append("Import Summary:" & vbNewLine)
            pbImportProgress.PerformStep()

            If chkReaches.Checked Then
                ' Each routine receives the path, the overwrite choice, the log flag and the
                ' writer. Its result is reported as the number imported, with -1 treated as giving
                ' no count. Only the error flag combined with -1 stops the run. For example, an
                ' error with a result of 3 still reports 3 and goes on to lots.
                iReachCount = ImportReachesFromShapefile(Me.txtImportReachesTemplate.Text, Me.rbOverwrite.Checked, Me.chkCreateImportLog.Checked, swLogFile, blImportError)
                pbImportProgress.PerformStep()
                sbSummary.Append(vbNewLine)
                If iReachCount <> -1 Then
                    sbSummary.Append(CStr(iReachCount) & " Reach(es) Imported" & vbNewLine)
                End If
                If blImportError Then
                    sbSummary.Append("ERROR OCCURRED DURING REACH IMPORT" & vbNewLine)
                    blExitBeforeCompletion = True
                    If iReachCount = -1 Then
                        ' Exiting here skips the lot and damage element imports. Finally still
                        ' shows the partial summary under the error title, and the dialog stays
                        ' open.
                        Exit Sub
                    End If
                End If
            Else
                iReachCount = 0
            End If

            If chkLots.Checked Then
                iLotCount = ImportLotsFromShapefile(Me.txtImportLotsTemplate.Text, Me.rbOverwrite.Checked, Me.chkCreateImportLog.Checked, swLogFile, blImportError)
                pbImportProgress.PerformStep()
                sbSummary.Append(vbNewLine)
                If iLotCount <> -1 Then
                    sbSummary.Append(CStr(iLotCount) & " Lot(s) Imported" & vbNewLine)
                End If
                If blImportError Then
                    sbSummary.Append("ERROR OCCURRED DURING LOT IMPORT" & vbNewLine)
                    blExitBeforeCompletion = True
                    If iLotCount = -1 Then
                        Exit Sub
                    End If
                End If
            Else
                iLotCount = 0
            End If
            ' Runs whether or not lots were checked; it is one of the three fixed steps counted
            ' when the step size was set.
            pbImportProgress.PerformStep()

            If chkDamageElements.Checked Then
                iDECount = ImportDamageElementsFromShapefile(Me.txtImportDETemplate.Text, Me.rbOverwrite.Checked, Me.chkCreateImportLog.Checked, swLogFile, blImportError)
                pbImportProgress.PerformStep()
                sbSummary.Append(vbNewLine)
                If iDECount <> -1 Then
                    sbSummary.Append(CStr(iDECount) & " Damage Element(s) Imported" & vbNewLine)
                End If
                If blImportError Then
                    sbSummary.Append("ERROR OCCURRED DURING DAMAGE ELEMENT IMPORT" & vbNewLine)
                    blExitBeforeCompletion = True
                    If iDECount = -1 Then
                        Exit Sub
                    End If
                End If
            Else
                iDECount = 0
            End If

        Catch ex As Exception
            Call WriteUnhandledError("cmdImport_Click", Me.Name, ex)
            blExitBeforeCompletion = True
        Finally
            ' Finally runs on every exit, including each Exit Sub and any caught exception, so the
            ' cursor and the import button are restored in all cases.
            pbImportProgress.Value = 100

            Me.Cursor = Windows.Forms.Cursors.Default

            ' A summary exists only once validation has passed. An early exit, a flagged error or
            ' an exception picks the warning title; otherwise the success title is used.
            If blExitBeforeCompletion And Not (sbSummary Is Nothing) Then
                MsgBox(sbSummary.ToString, vbExclamation, "Import Completed With Errors")
            ElseIf Not (sbSummary Is Nothing) Then
                MsgBox(sbSummary.ToString, vbInformation, "Import Successful")
            End If

            'wrap up the log file
            If chkCreateImportLog.Checked And Not (swLogFile Is Nothing) Then
                ' The writer is flushed and closed before the file is reopened for reading, so its
                ' buffered entries are on disk and the writer no longer holds the file.
                swLogFile.Flush()
                swLogFile.Close()
                If blExitBeforeCompletion Then
                    Dim swNewLogFile As System.IO.StreamReader = New System.IO.StreamReader(strLogFilePath)
                    Dim strLogEntries As String = swNewLogFile.ReadToEnd
                    If strLogEntries.Length > 0 Then
                        ' The whole log, header included, opens in a non-modal window via Show, so
                        ' the user can keep it open next to this dialog, which stays open after an
                        ' error.
                        Dim frmDiagMsg As New frmCustormMsgBox("Import Log", "Import Error Detail:", strLogEntries)
                        frmDiagMsg.Show()
                    End If
                    swNewLogFile.Close()
                End If
            End If

            'we enable the button again here
            cmdImport.Enabled = True

            ' The tree is rebuilt only when some type imported at least one record; results of 0
            ' or -1 leave it unchanged.
            If (iReachCount > 0) Or (iLotCount > 0) Or (iDECount > 0) Then
                Call RebuildNavigationTree()
            End If
        End Try

        ' Reached only when no Exit Sub was taken. The bar is reset, and the dialog closes unless
        ' an error was flagged or an exception was caught.
        pbImportProgress.Value = 0
        If Not (blExitBeforeCompletion) Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            Call WriteUnhandledError("cmdClose_Click", Me.Name, ex)
        End Try
    End Sub

    Private Sub RebuildNavigationTree()
        Try
            ' The explorer may not be open, in which case there is no tree to reload.
            If Not (clsFormInstances.Explorer Is Nothing) Then
                With clsFormInstances.Explorer
                    ' Reloads the shoreline objects into the explorer's navigation tree so the
                    ' newly imported structures appear in it.
                    Call LoadShorelineObjects(.tvNavigationTree, False)
                    ' The view panels are hidden only when the reloaded tree's active node has the
                    ' key Study; any other active node leaves them as they are.
                    If clsFormInstances.Explorer.tvNavigationTree.ActiveNode.Key = "Study" Then
                        'now because we have rebuilt the tree way below where I need visibility to
                        'turn on the scroll bars within the project control (since the active node
                        ' key represents a top level project factor folder) we have to make sure that
                        'the scroll bars come back now.
                        clsFormInstances.Explorer.pgProfileView.Visible = False
                        clsFormInstances.Explorer.pgPlanView.Visible = False
                    End If
                End With
            End If
        Catch ex As Exception
            Call WriteUnhandledError("RebuildNavigationTree", Me.Name, ex)
        End Try
    End Sub

    Private Sub frmImportStructuresFromShapeFile_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Call OpenHelpFile(Me, "45")
    End Sub

End Class
