' Gathers a source directory and three elevation values, then hands them to an
' SBeachImport.clsSBeachImport instance that imports the directory's .dat files into the database
' at modGlobals.strDatabaseFilePath. The mode given to the constructor sets the captions and
' default elevations for SBeach (0) or CShore (1), and is later cast to the importer's
' DatFileImportMode. The process button stays disabled until the directory box holds text. The
' form lends its progress bars and file-name label to a fresh importer for one import, then
' releases it.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Public Class frmImportSBeach

    ''' <summary>
    ''' Replaced with a new instance at the start of each import and set to Nothing when it ends, so
    ''' it is only populated while ProcessDat runs.
    ''' </summary>
    Public objProcess As New SBeachImport.clsSBeachImport
    ''' <summary>
    ''' 0 means SBeach and 1 means CShore. Any other value keeps the SBeach defaults and leaves the
    ''' completion message empty.
    ''' </summary>
    Public datFileMode As Integer = 0 ' corresponds to DatFileImportMode enumeration

    Public Sub New(Optional ByVal strDatabasePath As String = "", Optional ByVal datFileMode As Integer = 0)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Stored on the form so that cmdProcessDat_Click later passes the same mode to the
        ' importer.
        Me.datFileMode = datFileMode
        ' Add any initialization after the InitializeComponent() call.
        Me.txtAltBermWidthElevation.Text = "3.5"
        ' Mode 1 gets 0.75 berm and dune elevations and CShore captions. Every other mode gets
        ' 0.5.
        If datFileMode = 1 Then
            Me.txtBermWidthElevation.Text = "0.75"
            Me.txtDuneWidthElevation.Text = "0.75"
            Me.Text = "CShore Importer"
            Me.lblChooseDirectory.Text = "Select Directory Containing CShore Files"
        Else
            Me.txtBermWidthElevation.Text = "0.5"
            Me.txtDuneWidthElevation.Text = "0.5"
        End If
        ' The directory box starts empty, so the button starts disabled. The TextChanged handler
        ' keeps it in step afterwards.
        Me.cmdProcessDat.Enabled = (Me.txtSBeachFileDirectory.Text <> "")

    End Sub

    Private Sub cmdLocateSBeachFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocateSBeachFiles.Click
        Dim objDirectoryDialog As New clsBrowseDirectory.BrowseForFoldersDialog

        Try

            objDirectoryDialog.Description = "Select A Directory"



            ' Only an OK result replaces the path. Cancelling keeps whatever text was already
            ' there.
            If objDirectoryDialog.ShowDialog = DialogResult.OK Then
                Me.txtSBeachFileDirectory.Text = objDirectoryDialog.Path
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: overwrite confirmation, directory, then each elevation. Every
    ''' Exit Sub still passes through Finally, which restores the UI.
    ''' </summary>
    Private Sub cmdProcessDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdProcessDat.Click
        Dim strDatDirectory As String
        Dim dblBeachWidth As Double = 0
        Dim dblDuneWidth As Double = 0
        Dim dblAltBermWidth As Double = 0
        Dim dblRecession As Double = 0
      
        Dim dblReactivationThreshold As Double = 0
        Dim bolCompletedOK As Boolean = True 'determines whether the SBeach dat file was processed without incident
        Dim bolImportStarted As Boolean = False 'determines whether the import was actually started
        'new overwrite code
        Try

            ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter declines the
            ' removal of existing records.
            If OptOverwrite.Checked = True Then
                Dim intReturnConfirm As DialogResult = MessageBox.Show("You have selected 'Load/Reload'.  All existing object records will be removed before new data is imported.  Do you wish to continue?", "Confirm Overwrite", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
                If intReturnConfirm = DialogResult.No Then
                    upbOverallProgress.Visible = False
                    Exit Sub
                End If
            End If

            If (Me.txtSBeachFileDirectory.Text = "") Then
                VB.MsgBox("You must first choose a Directory which contains the SBEACH .dat file to process", MsgBoxStyle.Exclamation, "SBEACH .dat file error")
                Exit Sub
            Else
                strDatDirectory = Me.txtSBeachFileDirectory.Text
            End If

            If (Me.txtBermWidthElevation.Text = "") Then
                VB.MsgBox("A value must be entered for Berm Width Elevation", MsgBoxStyle.Exclamation, "Berm Width")
                Exit Sub
            Else
                dblBeachWidth = Convert.ToDouble(Me.txtBermWidthElevation.Text)
            End If

            If (Me.txtDuneWidthElevation.Text = "") Then
                VB.MsgBox("A value must be entered for Dune Width Elevation", MsgBoxStyle.Exclamation, "Dune Width")
                Exit Sub
            Else
                dblDuneWidth = Convert.ToDouble(Me.txtDuneWidthElevation.Text)
            End If

            If (Me.txtAltBermWidthElevation.Text = "") Then
                VB.MsgBox("A value must be entered for Alternative Berm Width Elevation", MsgBoxStyle.Exclamation, "Alternative Berm Elevation")
                Exit Sub
            Else
                dblAltBermWidth = Convert.ToDouble(Me.txtAltBermWidthElevation.Text)
            End If

            Me.Cursor = Cursors.WaitCursor

            ' The controls are attached before ProcessDat so the importer can report per-file and
            ' overall progress on this form.
            objProcess = New SBeachImport.clsSBeachImport
            objProcess.upbFile = Me.upbFileProgress
            objProcess.upbOverall = Me.upbOverallProgress
            objProcess.lblFileName = Me.lblDatFileProcessing

            ' Lets the wait cursor and any pending repaints appear before the long synchronous
            ' import blocks the UI thread.
            Application.DoEvents()

            ' Set only after every check passes, so early exits produce no completion message.
            bolImportStarted = True
            ' Recession and reactivation threshold are always passed as 0. The integer mode is
            ' cast to the importer's enumeration.
            objProcess.ProcessDat(strDatDirectory, dblBeachWidth, dblDuneWidth, modGlobals.strDatabaseFilePath, Me.OptOverwrite.Checked, dblAltBermWidth, dblReactivationThreshold, dblRecession, CType(datFileMode, SBeachImport.clsSBeachImport.DatFileImportMode))
        Catch myEx As Exception
            modFileControl.WriteUnhandledError("cmdProcessDat_Click", "frmImportSBeach", myEx, "")
            bolCompletedOK = False

        Finally
            ' Runs on every path: success, exception, cancelled confirmation and failed
            ' validation.
            Me.Cursor = Cursors.Arrow
            lblDatFileProcessing.Visible = False
            upbFileProgress.Visible = False
            upbOverallProgress.Visible = False
            Dim successMsg As String = ""
            If datFileMode = 0 Then
                'SBeach
                successMsg = "Import of SBeach data completed successfully."
            ElseIf datFileMode = 1 Then
                'CShore
                successMsg = "Import of CShore data completed successfully."
            End If
            ' Example: a declined confirmation leaves OK True and started False, so no message
            ' appears. Any caught exception shows the error message.
            If (bolCompletedOK = True) Then
                If bolImportStarted Then
                    VB.MsgBox(successMsg, MsgBoxStyle.Information, "Import Complete")
                End If
            Else
                VB.MsgBox("Error(s) occurred during SBeach import.", MsgBoxStyle.Exclamation, "Import Complete With Error(s)")
            End If

            objProcess = Nothing
        End Try

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub txtSBeachFileDirectory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSBeachFileDirectory.TextChanged
        Try
            ToolTip1.SetToolTip(txtSBeachFileDirectory, txtSBeachFileDirectory.Text)
            ' Keeps the button usable only while a directory is present, whether it was typed in
            ' or chosen.
            Me.cmdProcessDat.Enabled = (Me.txtSBeachFileDirectory.Text <> "")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmImportSBeach_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmImportSBeach_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        ' Opens help with topic identifier "51" for this form.
        modUtilities.OpenHelpFile(Me, "51")
    End Sub
End Class
