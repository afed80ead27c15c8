' Lets the user pick an Excel .xls storm template and import its storms through
' modImportTemplates.ImportStorms, passing along whether existing records are to be replaced
' (optOverwrite). Picking a file enables the import button, while cancelling the picker clears the
' path and disables it. An import can open a log under the project's ImportLogs folder and hand
' the open writer to the import routine. Afterwards the form shows a summary, shows the log text
' if an error occurred, refreshes the explorer's grid and graph, and closes only when the import
' succeeded. Unhandled exceptions in each handler go to modFileControl.WriteUnhandledError.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.text

Public Class frmImportStorms
    Inherits System.Windows.Forms.Form

#Region "Form Control Event Procedures - Form Load and Exit"

#Region "cmdLocateTemplate_Click"
    Private Sub cmdLocateTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateTemplate.Click
        Try
            With Me.OpenFileDialog1
                .Title = "Choose Storm Import Template"
                .Filter = "Excel Spreadsheet .xls File (*.xls)|*.xls"
                .FilterIndex = 1

                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    ' Forward slashes are turned into backslashes so the stored path, the log
                    ' header and the tooltip all use Windows separators.
                    Me.txtStormImportTemplate.Text = .FileName.Replace("/"c, "\"c)
                    Me.cmdImport.Enabled = True
                Else
                    ' A cancelled choice clears the path and disables the import button, so a
                    ' stale template cannot be imported by mistake.
                    Me.txtStormImportTemplate.Text = ""
                    Me.cmdImport.Enabled = False
                End If
            End With
        Catch ex As Exception
            modFileControl.WriteUnhandledError("cmdLocateTemplate_Click", "frmImportStorms", ex, "")
        End Try
    End Sub
#End Region

#Region "cmdImport_Click"
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim intImportCount As Integer = 0 'Number of Profile points set inserted
        Dim sbMsg As StringBuilder = Nothing 'message to user
        Dim swImportLog As System.IO.StreamWriter = Nothing 'import file log file writer

        Dim bolImportError As Boolean = False   'set to true if error occurs during import
        Dim strImportLogFileName As String = "" 'Import log file name

        Try
            Dim vbReponse As System.Windows.Forms.DialogResult

            'Before we import, confirm the user wants to overwrite first if that is method they chose
            If Me.optOverwrite.Checked = True Then
                ' Button2 is the default, so pressing Enter answers No. Leaving here happens
                ' before sbMsg exists, so the Finally block shows no message and keeps the form
                ' open.
                vbReponse = MessageBox.Show("You have selected 'Load/Reload'.  All existing object records will be removed before new data is imported.  Do you wish to continue?", "Confirm Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If System.Windows.Forms.DialogResult.No = vbReponse Then
                    Exit Sub
                End If
            End If

            Me.Cursor = Cursors.WaitCursor
            ' The button stays disabled for the whole import to block a second click. The Finally
            ' block always enables it again.
            Me.cmdImport.Enabled = False

            'Open a log if required
            If Me.chkCreateImportLog.Checked = True Then
                Dim strLogLocation As String = modUtilities.GetCurrentProjectDirectoryPath & "\ImportLogs"
                If System.IO.Directory.Exists(strLogLocation) = False Then
                    System.IO.Directory.CreateDirectory(strLogLocation)
                End If
                ' The name joins month, day and year with Now.ToFileTime, so several imports on
                ' the same day each get their own log file.
                strImportLogFileName = strLogLocation & "\ImportStormDataExcel_" & Now.Month & "_" & Now.Day & "_" & Now.Year & "_" & Now.ToFileTime & ".log"
                swImportLog = New StreamWriter(strImportLogFileName)
                swImportLog.WriteLine("Beach-fx Storm Data Import (Excel)")
                swImportLog.WriteLine("****************************************************************")
                swImportLog.WriteLine()
                swImportLog.WriteLine("Date: " & Now.ToShortDateString)
                swImportLog.WriteLine("Time: " & Now.ToShortTimeString)
                swImportLog.WriteLine("Template File: " & Me.txtStormImportTemplate.Text)
                swImportLog.WriteLine("Database: " & strDatabaseFilePath)
                swImportLog.WriteLine("Project: " & strProjectName)

            End If

            sbMsg = New StringBuilder
            sbMsg.Append("Import Summary:" & vbNewLine)

            'Call the import module
            intImportCount = modImportTemplates.ImportStorms(Me.txtStormImportTemplate.Text, Me.optOverwrite.Checked, Me.chkCreateImportLog.Checked, swImportLog, bolImportError)

            ' A return of -1 means there is no count to report, so the "Storm(s) Imported" line is
            ' left out.
            If intImportCount <> -1 Then
                sbMsg.Append(intImportCount & " Storm(s) Imported" & vbNewLine)
            End If

            If bolImportError = True Then
                sbMsg.Append("ERROR OCCURRED DURING STORM IMPORT" & vbNewLine)
                ' With -1 and an error, this skips the explorer refresh. The Finally block still
                ' runs and shows the summary with the error line under the errors title.
                If intImportCount = -1 Then
                    Exit Sub
                End If
            End If

            ' The explorer form may not be open, so the refresh is done only when an instance
            ' exists.
            If clsFormInstances.Explorer IsNot Nothing Then
                clsFormInstances.Explorer.RefreshGridAndGraph(True, True)          'refreash the map if something was added
            End If

        Catch ex As Exception
            ' Setting the flag makes the Finally block use the errors title and keep the form
            ' open. If the exception came before sbMsg was created, no summary box appears.
            bolImportError = True
            modFileControl.WriteUnhandledError("cmdImport_Click", "frmImportStorms", ex, "")
        Finally
            'Show message that import has completed
            If bolImportError = True And sbMsg IsNot Nothing Then
                MsgBox(sbMsg.ToString, MsgBoxStyle.Exclamation, "Import Completed With Errors")
            ElseIf sbMsg IsNot Nothing Then
                MsgBox(sbMsg.ToString, MsgBoxStyle.Information, "Import Successful")
            End If
            ' The writer is flushed and closed before the file is read back, so the reader sees
            ' every line the import wrote.
            If Me.chkCreateImportLog.Checked = True And swImportLog IsNot Nothing Then
                swImportLog.Flush()
                swImportLog.Close()
                'Show any errors
                If bolImportError = True Then
                    ' The log is read back only after an error. An empty log produces no detail
                    ' window.
                    Dim srImportLog As New System.IO.StreamReader(strImportLogFileName)
                    Dim strLogText As String = srImportLog.ReadToEnd()
                    If strLogText.Length > 0 Then
                        ' The detail window is shown modelessly, so it stays open after this form
                        ' closes on a later successful import.
                        Dim frmNewReportMsg As New frmCustormMsgBox("Import Log", "Import Error Detail:", strLogText)
                        frmNewReportMsg.Show()
                    End If
                    srImportLog.Close()
                End If

            End If


            Me.Cursor = Cursors.Default
            Me.cmdImport.Enabled = True

            'If successful then close form
            If bolImportError = False And sbMsg IsNot Nothing Then
                ' After an error, or a declined Load/Reload (no summary yet), the form stays open so
                ' the user can change the file or method and try again.
                Me.Close()
            End If

        End Try
    End Sub
#End Region

#Region "cmdClose_Click"
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            modFileControl.WriteUnhandledError("cmdClose_Click", "frmImportStorms", ex, "")
        End Try
    End Sub

#End Region

#Region "txtStormImportTemplate_TextChanged"

    Private Sub txtStormImportTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStormImportTemplate.TextChanged
        Try
            ' When the app path is changed use its value for a tooltip
            Me.ToolTip1.SetToolTip(Me.txtStormImportTemplate, Me.txtStormImportTemplate.Text)

        Catch ex As Exception
            ' Me.Name is passed as the form name here, where the other handlers pass a literal.
            modFileControl.WriteUnhandledError("txtStormImportTemplate_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

#End Region

    Private Sub frmImportStorms_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Call OpenHelpFile(Me, "57")
    End Sub

#End Region


End Class
