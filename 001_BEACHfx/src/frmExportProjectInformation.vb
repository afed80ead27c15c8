' A dialog for choosing which categories of project data to export and the folder to write them
' to. Export calls one routine per selected group, adds up the row counts they return and reports
' the total. The constructor can take a Types value that pre-checks the matching boxes, and it
' proposes a dated default folder. Check boxes are searched for directly on the form and one level
' down inside group boxes, both to toggle them all and to test whether any is selected. The Export
' button is enabled only while the folder text is not empty.
Imports System.ComponentModel

Public Class frmExportProjectInformation

    ''' <summary>
    ''' Values passed as an Integer to the constructor to pre-select check boxes; the number 2 is
    ''' never assigned, because ArmorTypes starts explicitly at 3.
    ''' </summary>
    Public Enum Types
        AllProjectInformation
        AllDamageElementVariables
        ArmorTypes = 3
        ConstructionTypes = 4
        DamageElementTypes = 5
        FoundationTypes = 6
        AllNourishmentAlternatives = 7
        EmergencyNourishmentAlternatives = 8
        PlannedNourishmentAlternatives = 9
        CombinedDamageFunctions = 10
        StormSeasons = 11
        OutputLevel = 12
        ConfigurationSettings = 13
        NourishmentBlackoutWindows = 14
    End Enum

    ''' <summary>
    ''' Any value that matches no Case, including the default -1, leaves every check box in its
    ''' designer state.
    ''' </summary>
    Public Sub New(Optional ByVal intType As Integer = -1)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        Dim strFilePartName As String = Now.Month & "_" & Now.Day & "_" & Now.Year
        Dim strDefaultDirectory As String = ""

        Select Case intType
            Case Is = Types.AllProjectInformation
                Me.ToggleAllCheckBoxes(True)
            Case Is = Types.AllDamageElementVariables
                chkAmorTypes.Checked = True
                chkConstructionTypes.Checked = True
                chkDamageElementTypes.Checked = True
                chkFoundationTypes.Checked = True
            Case Is = Types.ArmorTypes
                chkAmorTypes.Checked = True
            Case Is = Types.ConstructionTypes
                chkConstructionTypes.Checked = True
            Case Is = Types.DamageElementTypes
                chkDamageElementTypes.Checked = True
            Case Is = Types.FoundationTypes
                chkFoundationTypes.Checked = True
            Case Is = Types.AllNourishmentAlternatives
                chkEmergencyNourishmentAlts.Checked = True
                chkPlannedNourishmentAlts.Checked = True
            Case Is = Types.EmergencyNourishmentAlternatives
                chkEmergencyNourishmentAlts.Checked = True
            Case Is = Types.PlannedNourishmentAlternatives
                chkPlannedNourishmentAlts.Checked = True
            Case Is = Types.NourishmentBlackoutWindows
                chkBlackoutWindows.Checked = True
            Case Is = Types.StormSeasons
                chkStormSeasons.Checked = True
            Case Is = Types.OutputLevel
                chkOutputLevel.Checked = True
            Case Is = Types.ConfigurationSettings
                chkConfigurationSettings.Checked = True
        End Select
        ' A non-empty strDatabaseFilePath means a project is open, so the default folder goes
        ' beside it; otherwise the default falls back to the root of drive C.
        If strDatabaseFilePath <> "" Then
            strDefaultDirectory = GetCurrentProjectDirectoryPath() & "\" & "ObjectExports_" & strFilePartName
        Else
            strDefaultDirectory = "C:\" & "ObjectExports_" & strFilePartName
        End If
        ' Assigning Text raises txtExportDirectory_TextChanged, which sets the tooltip and the
        ' Export button state before the next line enables the button again.
        txtExportDirectory.Text = strDefaultDirectory
        cmdExport.Enabled = True
    End Sub

    Private Sub txtExportDirectory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExportDirectory.TextChanged
        Try
            ' The tooltip always mirrors the current path text.
            Me.ToolTip1.SetToolTip(txtExportDirectory, txtExportDirectory.Text)

            ' An empty path disables Export; no other check is made on the text.
            If txtExportDirectory.Text = "" Then
                cmdExport.Enabled = False
            Else
                cmdExport.Enabled = True
            End If
        Catch ex As Exception
            WriteUnhandledError("txtSBeachFileDirectory_TextChanged", Me.Name, ex, "")
        End Try

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Drives every check box from the state of chkCheckAll, so unchecking it also clears any boxes
    ''' the user had checked one by one.
    ''' </summary>
    Private Sub chkCheckAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCheckAll.CheckedChanged
        ToggleAllCheckBoxes(chkCheckAll.Checked)
    End Sub

    Private Sub cmdLocateExportDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateExportDirectory.Click
        Dim strFilePartName As String = _
            Now.Month & "_" & Now.Day & "_" & Now.Year

        Try
            Dim browser As OpenDirectoryDialog = _
                 New OpenDirectoryDialog("Please select an export directory below:")
            ' The text box changes only on OK; cancelling keeps the previous path.
            If browser.ShowBrowser() = DialogResult.OK Then
                txtExportDirectory.Text = browser.Path
            End If
            cmdExport.Enabled = True

            browser = Nothing
        Catch ex As Exception
            WriteUnhandledError("cmdLocateExportDirectory_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each export routine returns a row count or -1. A -1 leaves this handler at once: later
    ''' groups are skipped, no total is shown and the form stays open. Rows counted before that
    ''' point are not reported.
    ''' </summary>
    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        Dim intTotal As Integer = 0
        Dim intCount As Integer = 0
        Try
            ' HasOptionsSelected counts any checked box, chkCheckAll included, so this guard
            ' passes whenever at least one box is ticked.
            If HasOptionsSelected() = False Then
                MsgBox("No objects are selected for export.", vbExclamation, "Attention")
                Exit Sub
            End If

            ' The four damage-element boxes share one call, and each flag tells that routine which
            ' of its tables to include.
            If chkAmorTypes.Checked _
                Or chkConstructionTypes.Checked _
                Or chkDamageElementTypes.Checked _
                Or chkFoundationTypes.Checked Then
                intCount = ExportDamageElementVariables(txtExportDirectory.Text, chkAmorTypes.Checked, chkConstructionTypes.Checked, _
                                                        chkDamageElementTypes.Checked, chkFoundationTypes.Checked, False, Nothing)
                If Not (intCount = -1) Then
                    intTotal += intCount
                Else
                    Exit Sub
                End If
            End If
            If chkEmergencyNourishmentAlts.Checked Or chkPlannedNourishmentAlts.Checked Then
                intCount = ExportNourishmentAlternatives(txtExportDirectory.Text, chkEmergencyNourishmentAlts.Checked, chkPlannedNourishmentAlts.Checked, False, Nothing)
                If Not (intCount = -1) Then
                    intTotal += intCount
                Else
                    Exit Sub
                End If
            End If
            If chkBlackoutWindows.Checked Then
                intCount = ExportNourishmentBlackoutWindows(txtExportDirectory.Text, False, Nothing)
                If Not (intCount = -1) Then
                    intTotal += intCount
                Else
                    Exit Sub
                End If
            End If
            If chkStormSeasons.Checked Then
                intCount = ExportStormSeasons(txtExportDirectory.Text, False, Nothing)
                If Not (intCount = -1) Then
                    intTotal += intCount
                Else
                    Exit Sub
                End If
            End If
            If chkOutputLevel.Checked Then
                intCount = ExportOutputLevel(txtExportDirectory.Text, False, Nothing)
                If Not (intCount = -1) Then
                    intTotal += intCount
                Else
                    Exit Sub
                End If
            End If
            If chkConfigurationSettings.Checked Then
                intCount = ExportConfigurationSettings(txtExportDirectory.Text, False, Nothing)
                If Not (intCount = -1) Then
                    intTotal += intCount
                Else
                    Exit Sub
                End If
            End If
            ' A total of zero shows no message, but the form still closes on the next line.
            If intTotal > 0 Then
                MsgBox("Successfully exported " & intTotal & " rows.", _
                    vbInformation, "Export Successful")
            End If
            Me.Close()

        Catch ex As Exception
            WriteUnhandledError("cmdExport_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first checked box it finds. Boxes nested deeper than one group box level are
    ''' not seen.
    ''' </summary>
    Private Function HasOptionsSelected() As Boolean
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                If CType(ctrl, CheckBox).Checked = True Then
                    Return True
                End If
            ElseIf TypeOf ctrl Is GroupBox Then
                For Each subCtrl As Control In ctrl.Controls
                    If TypeOf subCtrl Is CheckBox Then
                        If CType(subCtrl, CheckBox).Checked = True Then
                            Return True
                        End If
                    End If
                Next
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Reaches the same controls as HasOptionsSelected. If chkCheckAll is among them, setting it
    ''' raises its CheckedChanged, which calls this method again with the same value; that second
    ''' pass changes no box, so it raises no further events and the calls end.
    ''' </summary>
    Private Sub ToggleAllCheckBoxes(ByVal blnOn As Boolean)
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                CType(ctrl, CheckBox).Checked = blnOn
            ElseIf TypeOf ctrl Is GroupBox Then
                For Each subCtrl As Control In ctrl.Controls
                    If TypeOf subCtrl Is CheckBox Then
                        CType(subCtrl, CheckBox).Checked = blnOn
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub frmExportProjectInformation_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles MyBase.HelpButtonClicked
        ' Opens the help file at the topic identified by the string passed here, for the form's
        ' title-bar help button.
        OpenHelpFile(Me, "42")
    End Sub

End Class
