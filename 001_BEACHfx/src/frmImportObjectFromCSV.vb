Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

''' <summary>
''' Imports one kind of object (importObject) from a CSV template through the matching
''' Import*FromCSV routine of modImportTemplates, appending to or replacing (Load/Reload) the
''' existing records. The shared steps (overwrite confirmation, log, summary) are also used by
''' frmImportProjectConfigurationData.
''' </summary>
Public Class frmImportObjectFromCSV

    ''' <summary>The shape shared by the Import*FromCSV routines.</summary>
    Friend Delegate Function CSVImporter(ByRef strCSVFilePath As String, ByRef blnOverwrite As Boolean, ByRef blnImportLog As Boolean, _
                                         ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

    Private m_strDescription As String      'The object's name in the title, summary and log
    Private m_fnImport As CSVImporter       'The importer of the object

    Public Sub New(ByVal eObject As importObject)
        MyBase.New()
        InitializeComponent()

        Select Case eObject
            Case importObject.DetailedProfiles
                m_strDescription = "Detailed Submerged Profile"
                m_fnImport = AddressOf ImportSubmergedProfilesFromCSV
            Case importObject.Storms
                m_strDescription = "Storm"
                m_fnImport = AddressOf ImportStormsFromCSV
            Case importObject.SpecificStorms
                m_strDescription = "Specific Storm"
                m_fnImport = AddressOf ImportSpecificStormsFromCSV
            Case importObject.Scenarios
                m_strDescription = "Scenario"
                m_fnImport = AddressOf ImportScenariosFromCSV
            Case importObject.DamageFunctions
                m_strDescription = "Damage Function"
                m_fnImport = AddressOf ImportDamageFunctionsFromCSV
            Case importObject.DamageFunctionMatrix
                m_strDescription = "Damage Function Matrix"
                m_fnImport = AddressOf ImportDamageFunctionMatrixFromCSV
        End Select
        Me.Text = "Import " & m_strDescription & " CSV Template"
    End Sub

#Region "Form Control Event Procedures"

    Private Sub cmdLocateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateFile.Click
        Try
            With Me.OpenFileDialog1
                .Title = "Choose " & m_strDescription & " Import Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                ' Cancel clears the path, which disables Import through TextChanged. The importers
                ' split the path at its last "\", so a path given with "/" (Mono's dialog) is turned.
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    Me.txtPath.Text = .FileName.Replace("/"c, "\"c)
                Else
                    Me.txtPath.Text = ""
                End If
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocateFile_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        Me.ToolTip1.SetToolTip(Me.txtPath, Me.txtPath.Text)
        Me.cmdImport.Enabled = (Me.txtPath.Text <> "")
    End Sub

    ''' <summary>
    ''' A caller preselects Load/Reload with rbOverwrite.Select() before showing the form; the
    ''' button takes the check when it gets the focus, as a radio button reached by the keyboard does.
    ''' </summary>
    Private Sub rbOverwrite_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOverwrite.Enter
        Me.rbOverwrite.Checked = True
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim swImportLog As StreamWriter = Nothing
        Dim strLogFile As String = ""
        Dim sbSummary As StringBuilder = Nothing
        Dim blnError As Boolean = False
        Dim intCount As Integer = 0

        Try
            If Me.rbOverwrite.Checked AndAlso Not ConfirmOverwrite() Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Me.cmdImport.Enabled = False
            If Me.chkCreateImportLog.Checked Then
                swImportLog = OpenImportLog("Import" & m_strDescription.Replace(" ", "") & "CSV", "Beach-fx " & m_strDescription & " Import (CSV)", _
                                            strLogFile, "Template File: " & Me.txtPath.Text)
            End If

            sbSummary = New StringBuilder("Import Summary:" & vbNewLine)
            intCount = RunImport(m_fnImport, Me.txtPath.Text, m_strDescription, Me.rbOverwrite.Checked, swImportLog, sbSummary, blnError)
        Catch ex As Exception
            WriteUnhandledError("cmdImport_Click", Me.Name, ex, "")
            blnError = True
        Finally
            ShowImportResult(sbSummary, blnError, swImportLog, strLogFile)
            Me.Cursor = Cursors.Default
            Me.cmdImport.Enabled = True
        End Try

        If intCount > 0 Then RebuildExplorer()
        ' After an error the form stays open so the file or method can be changed and tried again.
        If Not blnError Then Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

#End Region

#Region "Import Steps (shared with frmImportProjectConfigurationData)"

    ''' <summary>Asks before a Load/Reload removes the existing records; No is the default.</summary>
    Friend Shared Function ConfirmOverwrite() As Boolean
        Return MessageBox.Show("You have selected 'Load/Reload'.  All existing records for each selected item will be removed before " & _
                               "new data is imported.  Do you wish to continue?", "Confirm Overwrite", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' Opens a new log in the project's ImportLogs folder, named strName plus the date and a tick
    ''' count, and writes its header.
    ''' </summary>
    Friend Shared Function OpenImportLog(ByVal strName As String, ByVal strTitle As String, ByRef strLogFile As String, _
                                         ByVal ParamArray strLines() As String) As StreamWriter
        Dim strLogFolder As String = GetCurrentProjectDirectoryPath() & "\ImportLogs"
        If Not Directory.Exists(strLogFolder) Then Directory.CreateDirectory(strLogFolder)
        strLogFile = strLogFolder & "\" & strName & "_" & Now.Month & "_" & Now.Day & "_" & Now.Year & "_" & Now.ToFileTime & ".log"

        Dim swLog As New StreamWriter(strLogFile)
        swLog.WriteLine(strTitle)
        swLog.WriteLine("****************************************************************")
        swLog.WriteLine()
        swLog.WriteLine("Date: " & Now.ToShortDateString)
        swLog.WriteLine("Time: " & Now.ToShortTimeString)
        For Each strLine As String In strLines
            swLog.WriteLine(strLine)
        Next
        swLog.WriteLine("Database: " & strDatabaseFilePath)
        swLog.WriteLine("Project: " & strProjectName)
        Return swLog
    End Function

    ''' <summary>
    ''' Runs one importer, adds its count (a count of -1 means it aborted) and any error to the
    ''' summary, and sets blnError when the importer reports one. Returns the importer's count.
    ''' </summary>
    Friend Shared Function RunImport(ByVal fnImport As CSVImporter, ByVal strPath As String, ByVal strDescription As String, _
                                     ByVal blnOverwrite As Boolean, ByVal swLog As StreamWriter, ByVal sbSummary As StringBuilder, _
                                     ByRef blnError As Boolean) As Integer
        Dim blnImportError As Boolean = False
        Dim intCount As Integer = fnImport(strPath, blnOverwrite, swLog IsNot Nothing, swLog, blnImportError)

        sbSummary.Append(vbNewLine)
        If intCount <> INVALID_MINUS_ONE Then sbSummary.Append(intCount & " " & strDescription & " Record(s) Imported" & vbNewLine)
        If blnImportError Then
            sbSummary.Append("ERROR OCCURRED DURING " & strDescription.ToUpper & " IMPORT" & vbNewLine)
            blnError = True
        End If
        Return intCount
    End Function

    ''' <summary>
    ''' Shows the summary, closes the log and, after an error, shows the log in a frmCustormMsgBox.
    ''' Nothing is shown when the import never started (no summary).
    ''' </summary>
    Friend Shared Sub ShowImportResult(ByVal sbSummary As StringBuilder, ByVal blnError As Boolean, ByVal swLog As StreamWriter, ByVal strLogFile As String)
        If sbSummary IsNot Nothing Then
            If blnError Then
                MsgBox(sbSummary.ToString, MsgBoxStyle.Exclamation, "Import Completed With Errors")
            Else
                MsgBox(sbSummary.ToString, MsgBoxStyle.Information, "Import Successful")
            End If
        End If
        If swLog IsNot Nothing Then
            swLog.Close()
            If blnError Then
                Dim frmLog As New frmCustormMsgBox("Import Log", "Import Error Detail:", File.ReadAllText(strLogFile))
                frmLog.Show()
            End If
        End If
    End Sub

    ''' <summary>Rebuilds the explorer's tree and grid after records were imported.</summary>
    Friend Shared Sub RebuildExplorer()
        Try
            If clsFormInstances.Explorer Is Nothing Then Exit Sub
            LoadShorelineObjects(clsFormInstances.Explorer.tvNavigationTree, False)
            clsFormInstances.Explorer.RefreshGridAndGraph(True, True)
        Catch ex As Exception
            WriteUnhandledError("RebuildExplorer", "frmImportObjectFromCSV", ex, "")
        End Try
    End Sub

#End Region

End Class
