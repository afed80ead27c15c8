Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

''' <summary>
''' Imports the project's configuration CSV templates (types, nourishment alternatives, blackout
''' windows, storm seasons, output levels, configuration settings): the import counterpart of
''' frmExportProjectInformation. Each checked item is imported, in the order of the project import,
''' by its Import*FromCSV routine.
''' </summary>
Public Class frmImportProjectConfigurationData

    ''' <summary>
    ''' m_strDescriptions and m_fnImports are parallel arrays: index i names a template and holds
    ''' its importer. The same index also sets the row of controls, the log lines and the import
    ''' order. Labels add "s" to the description, as in "Storm Seasons".
    ''' </summary>
    Private m_strDescriptions() As String = {"Armor Type", "Damage Element Type", "Construction Type", "Foundation Type", _
                                             "Emergency Nourishment Alternative", "Planned Nourishment Alternative", _
                                             "Nourishment Blackout Window", "Storm Season", "Output Level", "Configuration Setting"}
    ''' <summary>
    ''' Every entry has the CSVImporter shape of frmImportObjectFromCSV, so its shared RunImport can
    ''' run any of them.
    ''' </summary>
    Private m_fnImports() As frmImportObjectFromCSV.CSVImporter = { _
        AddressOf ImportArmorTypesFromCSV, AddressOf ImportDamageElementTypesFromCSV, AddressOf ImportConstructionTypesFromCSV, _
        AddressOf ImportFoundationTypesFromCSV, AddressOf ImportEmergencyNourishmentAlternativesFromCSV, _
        AddressOf ImportPlannedNourishmentAlternativesFromCSV, AddressOf ImportNourishmentBlackoutWindowsFromCSV, _
        AddressOf ImportStormSeasonsFromCSV, AddressOf ImportOutputLevelsFromCSV, AddressOf ImportConfigurationSettingsFromCSV}
    ''' <summary>
    ''' Bound 9 gives ten elements, indexes 0 to 9, one per description; a new template means
    ''' growing all five arrays together.
    ''' </summary>
    Private m_chkItems(9) As CheckBox       'One check box, path box and locate button per template
    Private m_txtFiles(9) As TextBox
    Private m_cmdLocate(9) As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Each row sits 28 pixels below the one before it; for row 3 the top is 22 + 28 * 3 = 106.
        ' The button starts one pixel higher and is two pixels taller, so it lines up with the
        ' text box. Its Tag holds the row index.
        For i As Integer = 0 To m_strDescriptions.Length - 1
            m_chkItems(i) = New CheckBox With {.Text = m_strDescriptions(i) & "s", .Location = New Point(12, 22 + 28 * i), .Size = New Size(204, 20)}
            m_txtFiles(i) = New TextBox With {.ReadOnly = True, .Location = New Point(220, 22 + 28 * i), .Size = New Size(310, 20)}
            m_cmdLocate(i) = New Button With {.Text = "...", .Tag = i, .Location = New Point(536, 21 + 28 * i), .Size = New Size(30, 22)}
            AddHandler m_chkItems(i).CheckedChanged, AddressOf chkItem_CheckedChanged
            AddHandler m_cmdLocate(i).Click, AddressOf cmdLocate_Click
            Me.gbTemplates.Controls.AddRange(New Control() {m_chkItems(i), m_txtFiles(i), m_cmdLocate(i)})
        Next
    End Sub

#Region "Form Control Event Procedures"

    ''' <summary>Unchecking an item clears its path, so a stale file is never imported.</summary>
    Private Sub chkItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' One handler serves every check box, so the sender's position in m_chkItems gives the
        ' row.
        Dim i As Integer = Array.IndexOf(m_chkItems, sender)
        If Not m_chkItems(i).Checked Then m_txtFiles(i).Text = ""
    End Sub

    ''' <summary>Choosing a file checks its item; cancelling clears and unchecks it.</summary>
    Private Sub cmdLocate_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The row comes from the Tag set in the constructor.
        Dim i As Integer = CInt(CType(sender, Button).Tag)
        Try
            With Me.OpenFileDialog1
                .Title = "Choose " & m_strDescriptions(i) & "s Template"
                .Filter = "CSV (Comma delimited) File (*.csv)|*.csv"
                .FilterIndex = 1
                ' Backslashes replace "/" as in frmImportObjectFromCSV. Checking the item after
                ' the path is set leaves the path alone, because only unchecking clears it; on
                ' Cancel, unchecking clears the path through chkItem_CheckedChanged.
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    m_txtFiles(i).Text = .FileName.Replace("/"c, "\"c)
                    m_chkItems(i).Checked = True
                Else
                    m_chkItems(i).Checked = False
                End If
                ' The tooltip shows the full path, which may be cut off in the box.
                Me.ToolTip1.SetToolTip(m_txtFiles(i), m_txtFiles(i).Text)
            End With
        Catch ex As Exception
            WriteUnhandledError("cmdLocate_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim swImportLog As StreamWriter = Nothing
        Dim strLogFile As String = ""
        Dim sbSummary As StringBuilder = Nothing
        Dim blnError As Boolean = False

        Try
            ' These checks run before anything is opened, so leaving early produces no log and no
            ' summary.
            If Not m_chkItems.Any(Function(chk) chk.Checked) Then
                MsgBox("No objects are selected for import.", MsgBoxStyle.Exclamation, "Attention")
                Exit Sub
            End If
            For i As Integer = 0 To m_chkItems.Length - 1
                ' An item can be checked by hand without a file, so a checked row with an empty
                ' path stops the whole import.
                If m_chkItems(i).Checked And m_txtFiles(i).Text = "" Then
                    MsgBox("No file specified for " & m_strDescriptions(i) & "s.", MsgBoxStyle.Exclamation, "Attention")
                    Exit Sub
                End If
            Next
            ' One confirmation covers every checked item.
            If Me.rbOverwrite.Checked AndAlso Not frmImportObjectFromCSV.ConfirmOverwrite() Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Me.cmdImport.Enabled = False
            If Me.chkCreateImportLog.Checked Then
                ' The log header gets one line per checked template, in row order.
                swImportLog = frmImportObjectFromCSV.OpenImportLog("ImportProjectConfigurationCSV", "Beach-fx Project Information Import", strLogFile, _
                    (From i In Enumerable.Range(0, m_chkItems.Length) Where m_chkItems(i).Checked _
                     Select m_strDescriptions(i) & "s Template File: " & m_txtFiles(i).Text).ToArray())
            End If

            sbSummary = New StringBuilder("Import Summary:" & vbNewLine)
            ' Checked items are imported in array order, all into the same log and summary.
            For i As Integer = 0 To m_chkItems.Length - 1
                If m_chkItems(i).Checked Then
                    ' An importer that aborts (-1) with an error stops the items after it.
                    If frmImportObjectFromCSV.RunImport(m_fnImports(i), m_txtFiles(i).Text, m_strDescriptions(i), Me.rbOverwrite.Checked, _
                                                        swImportLog, sbSummary, blnError) = INVALID_MINUS_ONE And blnError Then Exit For
                End If
            Next
        Catch ex As Exception
            WriteUnhandledError("cmdImport_Click", Me.Name, ex, "")
            blnError = True
        Finally
            frmImportObjectFromCSV.ShowImportResult(sbSummary, blnError, swImportLog, strLogFile)
            Me.Cursor = Cursors.Default
            Me.cmdImport.Enabled = True
        End Try

        ' A Nothing summary means no importer ran, because validation, the confirmation or an
        ' exception before the summary stopped it, so nothing is refreshed.
        If sbSummary Is Nothing Then Exit Sub
        If clsFormInstances.Explorer IsNot Nothing Then clsFormInstances.Explorer.RefreshGridAndGraph(True, True)
        ' After an error the form stays open so the files can be changed and the import tried
        ' again.
        If Not blnError Then Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

#End Region

End Class
