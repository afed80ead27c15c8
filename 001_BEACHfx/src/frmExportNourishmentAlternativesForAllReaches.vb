''' <summary>
''' Lets the user pick which nourishment alternative data sets to export (planned, emergency, reach
''' planform rate) and a target folder, then passes those choices to
''' ExportNourishmentAlternativesForAllReaches. The constructor preselects checkboxes from an
''' optional Types value and proposes a dated folder name. The export button requires at least one
''' ticked checkbox, runs the export, shows the row count when it is above zero and closes the form.
''' Checkbox checks and toggles walk the form's top-level controls and the controls directly inside
''' each GroupBox.
''' </summary>
Public Class frmExportNourishmentAlternativesForAllReaches
#Region "Declarations"
    Private m_intObjectType As Integer
    Private m_strDefaultPath As String
    ''' <summary>
    ''' Values match the constructor's intObjectType argument; its default of -1 matches no member,
    ''' so no checkbox is preselected.
    ''' </summary>
    Public Enum Types
        All = 0
        AllPlannedAlternatives = 1
        AllEmergencyAlternatives = 2
        ReachPlanformRate = 3
    End Enum
#End Region

#Region "Form Methods, Functions, and Properties"
    Public Sub New(Optional ByVal intObjectType As Integer = -1)
        InitializeComponent()

        ' Month, day and year are joined by underscores without zero padding, so month 3, day 7
        ' gives "3_7_" followed by the year.
        Dim strAppend As String = Now.Month & "_" & Now.Day & "_" & Now.Year
        Dim strPath As String = ""

        ' Select Case True tests each condition in order and runs only the first one that is true;
        ' Types.All ticks every checkbox through ToggleAllCheckBoxes.
        Select Case True
            Case intObjectType = Types.All
                'toggle all checkboxes to true
                ToggleAllCheckBoxes(True)
            Case intObjectType = Types.AllPlannedAlternatives
                'toggle the planned checkbox to true
                chkPlanned.Checked = True
            Case intObjectType = Types.AllEmergencyAlternatives
                'toggle the emergency checkbox to true
                chkEmergency.Checked = True
            Case intObjectType = Types.ReachPlanformRate
                'toggle the reach planform rate checkbox to true
                chkReachPlanformRate.Checked = True
        End Select

        ' When strDatabaseFilePath is set, the folder goes under the current project directory;
        ' otherwise it falls back to the root of the C: drive.
        If strDatabaseFilePath <> "" Then
            strPath = GetCurrentProjectDirectoryPath() & "\" & "ObjectExports_" & strAppend
        Else
            strPath = "C:\ObjectExports_" & strAppend
        End If

        txtExportDirectory.Text = strPath

        ' The proposed path is never empty here, so Export can start enabled.
        cmdExport.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs when the close button is clicked
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch excep As Exception
            WriteUnhandledError("cmdClose_Click", Me.Name, excep, "")
        End Try
    End Sub
#End Region

#Region "Export Import Grid Events"
    ''' <summary>
    ''' Runs when the export button is clicked
    ''' </summary>
    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        Dim intTotalRowCount As Integer = 0
        Dim intRowCount As Integer = 0

        Try
            'Check that at least one checkbox has been selected
            If HasOptionsSelected() = False Then
                'the user needs to select at least one item
                MsgBox("No objects are selected for export.", MsgBoxStyle.Exclamation, "Attention")
                Exit Sub
            End If

            'Export the project data
            intRowCount = ExportNourishmentAlternativesForAllReaches(txtExportDirectory.Text, chkPlanned.Checked, chkEmergency.Checked, chkReachPlanformRate.Checked, False, Nothing)
            ' A result of -1 leaves the form open with no message, so the user can change options
            ' and try again.
            If intRowCount = -1 Then
                Exit Sub
            Else
                intTotalRowCount += intRowCount
            End If

            ' A zero row count shows no message, but the form still closes.
            If intTotalRowCount > 0 Then
                MsgBox("Successfully imported " & intTotalRowCount & " rows.", MsgBoxStyle.Information, "Import Successful")
            End If

            'close the form after an export
            Me.Close()

        Catch excep As Exception
            WriteUnhandledError("cmdExport_Click", Me.Name, excep, "")
        End Try
    End Sub
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        ' Select All is set to the value it already has, which raises no second CheckedChanged, so
        ' this does not loop.
        ToggleAllCheckBoxes(Me.chkSelectAll.Checked)
    End Sub
    Private Sub txtExportDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExportDirectory.TextChanged
        Try

            ' The tooltip shows the full path, so a path longer than the box stays readable.
            ToolTip1.SetToolTip(txtExportDirectory, txtExportDirectory.Text)

            ' An empty path disables Export, so no export can start without a folder.
            If txtExportDirectory.Text = "" Then
                cmdExport.Enabled = False
            Else
                cmdExport.Enabled = True
            End If

        Catch excep As Exception
            WriteUnhandledError("txtSBeachFileDirectory_TextChanged", Me.Name, excep, "")
        End Try
    End Sub
    Private Sub cmdLocateExportDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateExportDirectory.Click
        Dim strAppend As String = Now.Month & "_" & Now.Day & "_" & Now.Year

        Try
            Dim aBrowser As New OpenDirectoryDialog("Please select an export directory below:")

            ' The chosen path replaces the text only on OK; cancelling keeps the previous path.
            If aBrowser.ShowBrowser() = Windows.Forms.DialogResult.OK Then
                Me.txtExportDirectory.Text = aBrowser.Path
            End If

            ' Export is enabled after the dialog closes, whatever the dialog returned.
            Me.cmdExport.Enabled = True
            aBrowser = Nothing
        Catch excep As Exception
            WriteUnhandledError("cmdLocateExportDirectory_Click", Me.Name, excep, "")
        End Try
    End Sub
    ''' <summary>
    ''' Any ticked checkbox counts, Select All included, but only at the top level or one GroupBox
    ''' deep; a checkbox in any other container is not seen.
    ''' </summary>
    Private Function HasOptionsSelected() As Boolean

        'Returns true if any of the export options have been selected
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is CheckBox Then
                If DirectCast(ctl, CheckBox).Checked = True Then
                    Return True
                End If
            ElseIf TypeOf ctl Is GroupBox Then
                For Each gbctl As Control In ctl.Controls
                    If TypeOf gbctl Is CheckBox Then
                        If DirectCast(gbctl, CheckBox).Checked = True Then
                            Return True
                        End If
                    End If
                Next
            End If
        Next

        Return False

    End Function
    ''' <summary>
    ''' Each box whose value changes raises its own CheckedChanged, and the scope matches
    ''' HasOptionsSelected.
    ''' </summary>
    Private Sub ToggleAllCheckBoxes(ByVal blnOn As Boolean)
        ' Pardon the variable names here. I need to toggle the checked property of each checkbox in the control list.
        'blnOn is either true or false
        For Each ctlCBParent As Control In Me.Controls
            If TypeOf ctlCBParent Is CheckBox Then
                DirectCast(ctlCBParent, CheckBox).Checked = blnOn
            ElseIf TypeOf ctlCBParent Is GroupBox Then
                For Each ctlCBChild As Control In ctlCBParent.Controls
                    If TypeOf ctlCBChild Is CheckBox Then
                        DirectCast(ctlCBChild, CheckBox).Checked = blnOn
                    End If
                Next
            End If
        Next
    End Sub
    Private Sub frmExportNourishmentAlternativesForAllReaches_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        'Get the instance of the current form
        Dim frm As System.Windows.Forms.Control = Me

        ' The form and the topic key "42" are handed to OpenHelpFile.
        OpenHelpFile(frm, "42")
    End Sub
#End Region

End Class
