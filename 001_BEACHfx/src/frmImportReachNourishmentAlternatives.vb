' Imports up to three kinds of reach data from CSV files: planned nourishment alternatives,
' emergency nourishment alternatives and planform rates. Each kind has a checkbox, a path box
' filled by a browse button, and a tooltip that follows the path; unchecking a box clears its
' path. The Import button checks the selections, asks for confirmation before an overwrite, and
' can open a timestamped log in the project's ImportLogs folder. It then runs the selected import
' functions in a fixed order, passing each one the same log writer and error flag variable. It
' then shows a summary, shows the log when something failed, and closes the form only when every
' step got through.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports System.IO.File
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel

Public Class frmImportReachNourishmentAlternatives

    ''' <summary>
    ''' Clearing the path on uncheck means re-checking the box needs a new browse; the Import button
    ''' reads the path only while the box is checked.
    ''' </summary>
    Private Sub chkPlanned_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPlanned.CheckedChanged
        If Not chkPlanned.Checked Then
            txtPNATemplate.Text = ""
        End If
    End Sub

    Private Sub chkEmergency_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEmergency.CheckedChanged
        If Not chkEmergency.Checked Then
            txtENATemplate.Text = ""
        End If
    End Sub

    Private Sub chkRPR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRPR.CheckedChanged
        If Not chkRPR.Checked Then
            txtRPRTemplate.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The tooltip text tracks the box contents, so hovering shows the whole path even when it is
    ''' wider than the box; the two sibling handlers below do the same for the other templates.
    ''' </summary>
    Private Sub txtPNATemplate_TextChanged(sender As Object, e As EventArgs) Handles txtPNATemplate.TextChanged
        Try
            ttPNATemplate.SetToolTip(txtPNATemplate, txtPNATemplate.Text)
        Catch ex As Exception
            WriteUnhandledError("txtPNATemplate_TextChanged", Me.Name, ex, "")

        End Try
    End Sub
    Private Sub txtENATemplate_TextChanged(sender As Object, e As EventArgs) Handles txtENATemplate.TextChanged
        Try
            ttENATemplate.SetToolTip(txtENATemplate, txtENATemplate.Text)
        Catch ex As Exception
            WriteUnhandledError("txtENATemplate_TextChanged", Me.Name, ex, "")
        End Try
    End Sub
    Private Sub txtRPRTemplate_TextChanged(sender As Object, e As EventArgs) Handles txtRPRTemplate.TextChanged
        Try
            ttRPRTemplate.SetToolTip(txtRPRTemplate, txtRPRTemplate.Text)
        Catch ex As Exception
            WriteUnhandledError("txtRPRTemplate_TextChanged", Me.Name, ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' All three browse handlers share one OpenFileDialog and reset its title and filter on each
    ''' use, so each dialog shows its own caption.
    ''' </summary>
    Private Sub cmdLocatePNATemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocatePNATemplate.Click
        Try
            With OpenFileDialog1
                .Title = "Choose Reach Planned Nourishment Alternative Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                ' Any result other than Cancel takes the chosen file. Forward slashes become
                ' backslashes so the path matches the Windows style used elsewhere. Cancelling
                ' blanks the box, so any earlier selection is lost.
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    txtPNATemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtPNATemplate.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocatePNATemplate_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub cmdLocateENATemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocateENATemplate.Click
        Try
            With OpenFileDialog1
                .Title = "Choose Reach Emergency Nourishment Alternative Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    txtENATemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtENATemplate.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateENATemplate_Click", Me.Name, ex, "")
        End Try
    End Sub
    Private Sub cmdLocateRPRTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocateRPRTemplate.Click
        Try
            With OpenFileDialog1
                .Title = "Choose Reach Planform Rate Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                If .ShowDialog(Me) <> DialogResult.Cancel Then
                    txtRPRTemplate.Text = .FileName.Replace("/"c, "\"c)
                Else
                    txtRPRTemplate.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateRPRTemplate_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Every early Exit Sub below still runs the Finally block. blnExit records that the form must
    ''' stay open. sbImportSummary stays Nothing until validation passes, and while it is Nothing no
    ''' summary box is shown.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        ' Each count holds the number of records an import function returns; -1 means the function
        ' gave no count and failed.
        Dim intCountPNA As Integer = 0
        Dim intCountENA As Integer = 0
        Dim intCountRPR As Integer = 0
        Dim sbImportSummary As System.Text.StringBuilder = Nothing
        Dim siSummaryLog As System.IO.StreamWriter = Nothing
        Dim blnError As Boolean = False
        Dim blnExit As Boolean = False
        Dim strLogName As String = ""
        Dim strLogFolder As String = ""
       
        Try
            Me.Cursor = Cursors.WaitCursor
            cmdImport.Enabled = False
            'check for objects selected on the form - allow program to continue if at least one object is checked
            If Not (chkPlanned.Checked Or chkEmergency.Checked Or chkRPR.Checked) Then
                MsgBox("No objects are selected for import.", MsgBoxStyle.Exclamation, "Attention")
                blnExit = True
                Exit Sub
            End If
            'check for valid filenames based on the object selected.  If the object is selected, its template must have a valid file.
            If (chkPlanned.Checked And txtPNATemplate.Text = "") Then
                MsgBox("No file specified for Planned Nourishment Alternatives.", MsgBoxStyle.Exclamation, "Attention")
                blnExit = True
                Exit Sub
            End If
            If (chkEmergency.Checked And txtENATemplate.Text = "") Then
                MsgBox("No file specified for Emergency Nourishment Alternatives.", MsgBoxStyle.Exclamation, "Attention")
                blnExit = True
                Exit Sub
            End If
            If (chkRPR.Checked And txtRPRTemplate.Text = "") Then
                MsgBox("No file specified for the Reach Planform Rate template.", MsgBoxStyle.Exclamation, "Attention")
                blnExit = True
                Exit Sub
            End If
            'confirmation message if rbOverwrite is checked - all existing project records will be removed
            If rbOverwrite.Checked Then
                Dim dlgMsg As DialogResult
                ' Button2 (No) is the default, so pressing Enter cancels the overwrite rather than
                ' deleting existing records.
                dlgMsg = MessageBox.Show("You have selected 'Load/Reload'.  All existing records for " & _
                "each selected item will be removed before new data is imported.  Do you wish to continue?", _
                "Confirm Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If DialogResult.No = dlgMsg Then
                    blnExit = True
                    Exit Sub
                End If
            End If
            'create log filename if checkbox is checked
            If chkCreateImportLog.Checked Then
                'create a folder for the log file if one does not exist - this does not check to see whether or not 
                'the directory contains files that presumably would be "logs" 
                strLogFolder = GetCurrentProjectDirectoryPath() & "\ImportLogs"
                ' CreateDirectory is called only when the folder is missing, and existing files in
                ' it are left alone.
                If Not System.IO.Directory.Exists(strLogFolder) Then System.IO.Directory.CreateDirectory(strLogFolder)

                'include timestamp in the logfile name - helps keep filenames unique and creates a historical record
                strLogName = strLogFolder & "\" & "Import_NourishmentAlternativesCSV_" & Now.Month & "_" & Now.Day & "_" & Now.Year & _
                    "_" & Now.ToFileTime & ".log"
                'try to create the file for imports
                siSummaryLog = New System.IO.StreamWriter(strLogName)
                'add header information to the log 
                siSummaryLog.WriteLine("Beach-fx Reach Nourishment Alternatives Import")
                siSummaryLog.WriteLine("****************************************************************")
                siSummaryLog.WriteLine()
                siSummaryLog.WriteLine("Date: " & Now.ToShortDateString)
                siSummaryLog.WriteLine("Time: " & Now.ToShortTimeString)
                'include filename for each selected import file to the import log
                If chkPlanned.Checked Then
                    siSummaryLog.WriteLine("Reach Planned Nourishment Alternatives Template File: " & txtPNATemplate.Text)
                End If
                If chkEmergency.Checked Then
                    siSummaryLog.WriteLine("Reach Emergency Nourishment Alternatives Template File: " & txtENATemplate.Text)
                End If
                If chkRPR.Checked Then
                    siSummaryLog.WriteLine("Reach Planform Rate Template File: " & txtRPRTemplate.Text)
                End If
                'include the name of the input WDB file in the log
                siSummaryLog.WriteLine("Database: " & strDatabaseFilePath)
                siSummaryLog.WriteLine("Project: " & strProjectName)
            End If
            'create a string for user notification at the end of import
            sbImportSummary = New System.Text.StringBuilder
            sbImportSummary.Append("Import Summary:" & vbNewLine)
            'call the numerous import functions
            If chkPlanned.Checked Then
                ' The log flag and writer are passed even when logging is off. In that case
                ' siSummaryLog is Nothing, and the import function must rely on the flag rather
                ' than the writer.
                intCountPNA = ImportReachPlannedNourishmentAlternativesFromCSV(txtPNATemplate.Text, rbOverwrite.Checked, _
                    chkCreateImportLog.Checked, siSummaryLog, blnError)
                sbImportSummary.Append(vbNewLine)
                ' A successful planned import of 12 rows adds a blank line and then "12 Reach
                ' Planned Nourishment Alternative Records Imported" after the "Import Summary:"
                ' header.
                If Not intCountPNA = -1 Then
                    sbImportSummary.Append(intCountPNA & _
                                " Reach Planned Nourishment Alternative Records Imported" & vbNewLine)
                End If
                ' blnError comes back from the import call. An error with a valid count is
                ' reported and the remaining kinds still run. An error with -1 stops here,
                ' skipping the emergency and planform imports, though Finally still shows the
                ' summary so far.
                If blnError Then
                    sbImportSummary.Append("ERROR OCCURRED DURING IMPORT" & vbNewLine)
                    blnExit = True
                    If intCountPNA = -1 Then Exit Sub
                End If
            Else
                intCountPNA = 0
            End If

            ' Same pattern as the planned import. It runs only if the planned step did not exit
            ' with -1.
            If chkEmergency.Checked Then
                intCountENA = ImportReachEmergencyNourishmentAlternativesFromCSV(txtENATemplate.Text, rbOverwrite.Checked, _
                    chkCreateImportLog.Checked, siSummaryLog, blnError)
                sbImportSummary.Append(vbNewLine)
                If Not intCountENA = -1 Then
                    sbImportSummary.Append(intCountENA & _
                                " Reach Emergency Nourishment Alternative Records Imported" & vbNewLine)
                End If
                If blnError Then
                    sbImportSummary.Append("ERROR OCCURRED DURING IMPORT" & vbNewLine)
                    blnExit = True
                    If intCountENA = -1 Then Exit Sub
                End If
            Else
                intCountENA = 0
            End If
           
           
            ' Planform rates are imported last, so a -1 failure in either nourishment import
            ' prevents them from loading.
            If chkRPR.Checked Then
                intCountRPR = ImportReachPlanformRatesFromCSV(txtRPRTemplate.Text, rbOverwrite.Checked, _
                    chkCreateImportLog.Checked, siSummaryLog, blnError)
                sbImportSummary.Append(vbNewLine)
                If Not intCountRPR = -1 Then
                    sbImportSummary.Append(intCountRPR & _
                                " Reach Planform Rate Records Imported" & vbNewLine)
                End If
                If blnError Then
                    sbImportSummary.Append("ERROR OCCURRED DURING IMPORT" & vbNewLine)
                    blnExit = True
                    If intCountRPR = -1 Then Exit Sub
                End If
            Else
                intCountRPR = 0
            End If
           
            ' The explorer grid and graph are refreshed only when the import sequence runs to the
            ' end without a -1 exit or an exception. The explorer may not be open, hence the
            ' Nothing check.
            If Not clsFormInstances.Explorer Is Nothing Then
                clsFormInstances.Explorer.RefreshGridAndGraph(True, True)
            End If

        Catch ex As Exception
            WriteUnhandledError("cmdImport_Click", Me.Name, ex, "")
            blnExit = True
        Finally
            'this is the one that should be called upon completion of import
            If blnExit And sbImportSummary IsNot Nothing Then
                MsgBox(sbImportSummary.ToString, MsgBoxStyle.Exclamation, "Import Completed With Errors")
            Else
                If sbImportSummary IsNot Nothing Then MsgBox(sbImportSummary.ToString, MsgBoxStyle.Information, "Import Successful")
            End If
            'close the log file and finish writing any open lines
            If chkCreateImportLog.Checked And Not siSummaryLog Is Nothing Then
                siSummaryLog.Flush()
                siSummaryLog.Close()
                'if there was an error, show the error summary
                If blnExit Then
                    ' The whole log is reopened, header included, and shown in a separate
                    ' non-modal window so the user can read the failure details alongside the
                    ' form.
                    Dim sr As New System.IO.StreamReader(strLogName)
                    Dim strMsg As String
                    strMsg = sr.ReadToEnd
                    If strMsg.Length > 0 Then
                        Dim frmMsgBox As New frmCustormMsgBox("Import Log", "Import Error Detail:", strMsg)
                        frmMsgBox.Show()
                    End If
                    sr.Close()
                End If
            End If
            ' Cursor and button are restored on every path, including validation exits and
            ' exceptions, so the form stays usable for another attempt.
            Me.Cursor = Cursors.Default
            cmdImport.Enabled = True
        End Try
        ' This runs after Finally. The form closes itself only after a fully successful run; after
        ' a failure or cancel it stays open with its selections intact.
        If Not blnExit Then
            Me.Close()
        End If

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", Me.Name, ex, "")
        End Try
    End Sub
    Private Sub frmImportReachNourishmentAlternatives_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        OpenHelpFile(Me, "46")
    End Sub

End Class
