' Lists the output files written for one scenario run and opens the chosen file for viewing. The
' scenario combo feeds the sea level change combo, and changing either one reloads the file list
' through the category radio buttons. Each category helper turns the sea level change text into a
' file-name suffix and gets a list of candidate clsOutputFile entries. AddFilesToComboBox then
' keeps only those files that exist on disk. The "All" option chains every category into one list
' with spacer rows between the groups. While open, the form registers itself in
' clsFormInstances.FileViewer and clears that reference when it closes.
Imports System.Windows.Forms
Imports System
Imports System.IO
Imports Microsoft.Win32


Public Class frmScenarioFileViewer
    ''' <summary>
    ''' Display text of the separator rows in the "All" list. cboFileName_SelectedIndexChanged finds
    ''' spacers only by comparing display text with this value, so any row whose display name equals
    ''' it is also skipped over.
    ''' </summary>
    Private Const SPACER_STRING As String = "-------------------------------------------"
    '******************************************************************
    '   Form_Load:
    '
    '******************************************************************
    Private Sub frmScenarioFileViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Publishes this instance through the shared clsFormInstances.FileViewer slot; the
            ' Closed handler sets it back to Nothing so the slot never keeps a reference to a
            ' closed form.
            clsFormInstances.FileViewer = Me

            LoadScenarioCombo(cboScenario)
            ' With no scenarios there is nothing to list, so the view, remove and category
            ' controls are disabled and a placeholder row is shown instead of a blank combo.
            If cboScenario.Items.Count = 0 Then
                'Disable Buttons
                DisableButtons()
                Call Me.AddEmptyItemToComboBox(cboScenario)
            End If
        Catch ex As Exception
            WriteUnhandledError("frmScenarioFileViewer_Load", Name, ex, "")
        End Try

    End Sub

    '******************************************************************
    '   form_unload event:
    '
    '******************************************************************

    Private Sub frmScenarioFileViewer_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' Clearing the shared slot pairs with the assignment made in the Load handler.
            clsFormInstances.FileViewer = Nothing
        Catch ex As Exception
            WriteUnhandledError("frmReportBuilder_Closed", Name, ex, "")
        End Try
    End Sub

    '******************************************************************
    '   btnRemoveScenario_Click:
    '
    '******************************************************************

    Private Sub btnRemoveScenario_Click(sender As Object, e As EventArgs) Handles btnRemoveScenario.Click
        Dim result As DialogResult
        'Confirm from the user before proceeding with removing the scenario
        result = MessageBox.Show("Once a Scenario is removed from this list, output data for the Scenario cannot be viewed in a report or graph until the Scenario has been rerun.  Are you sure you want to remove it?", "Continue with Delete?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ' Button2 (No) is the default button, so pressing Enter on the prompt cancels the removal.
        If DialogResult.No = result Then Exit Sub

        Call RemoveAllScenarioGeneratedFiles(cboScenario)
        Call RemoveScenarioFromODB(cboScenario)
        ' Once the last scenario is removed, the file list is cleared and both combos get
        ' placeholder rows, leaving the form in the same state as a load with no scenarios.
        If cboScenario.Items.Count = 0 Then
            'Disable Buttons
            DisableButtons()
            cboFileName.Items.Clear()
            Call Me.AddEmptyItemToComboBox(cboScenario)
            Call Me.AddEmptyItemToComboBox(cboFileName)
        End If
    End Sub
    '******************************************************************
    '   cmdViewResults_Click:
    '
    '   DESCRIPTION:
    'The code is based on an example found here:
    'ttp://support.microsoft.com/kb/304295
    '******************************************************************
    Private Sub cmdViewResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewResults.Click
        ' Used only by the notepad fallback below; the first attempt goes through the shared
        ' Process.Start instead.
        Dim myProcess As New Process
        Dim strFile As String = ""
        Try
            ' The wait cursor is reset in the Finally block, so it is restored even when opening
            ' the file fails.
            Me.Cursor = Cursors.WaitCursor
            If cboFileName.Items.Count > 0 Then
                ' Key holds the full path for real file rows. Placeholder and spacer rows hold
                ' keys such as "EMPTY" or "SPACER_LOT", which fail the File.Exists test, so
                ' nothing is opened for them.
                strFile = CType(cboFileName.SelectedItem, clsListItemData).Key

                If File.Exists(strFile) = True Then
                    ' This outer handler catches a failure of the notepad fallback as well, so the
                    ' user gets one message and the error is not logged as unhandled.
                    Try
                        Try
                            'Try to open the file using the associated application
                            Process.Start(strFile)
                        Catch ex As Exception
                            'If that fails, default to notepad
                            myProcess.StartInfo.FileName = "notepad.exe"
                            myProcess.StartInfo.Arguments = strFile
                            myProcess.Start()
                        End Try
                    Catch ex As Exception
                        MessageBox.Show("The file could not be opened for viewing either because it is already in use or the extension is not associated with an appropriate windows application.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                End If
            End If
        Catch ex As Exception
            WriteUnhandledError("cmdViewResults_Click", Name, ex, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", Name, ex, "")
        End Try
    End Sub

    Private Sub cboFileName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFileName.SelectedIndexChanged
        ' Every row in this combo is added as clsListItemData, by AddFilesToComboBox,
        ' GetItemsForAllCategories or AddEmptyItemToComboBox, so the cast below holds for any
        ' selected row.
        If cboFileName.Items.Count > 0 Then
            If CType(cboFileName.SelectedItem, clsListItemData).DisplayValue = SPACER_STRING Then
                ' A spacer cannot be opened, so selection moves to the next row, or to the
                ' previous row when the spacer is the last row. Setting SelectedIndex raises this
                ' event again for that row. Two spacers are never adjacent, so this does not repeat.
                If cboFileName.SelectedIndex + 1 < cboFileName.Items.Count Then
                    cboFileName.SelectedIndex = (cboFileName.SelectedIndex + 1)
                Else
                    cboFileName.SelectedIndex = (cboFileName.SelectedIndex - 1)
                End If
            End If
        End If
    End Sub

    Private Sub rbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAll.CheckedChanged
        ' CheckedChanged fires on both the button being unchecked and the button being checked, so
        ' the list is rebuilt only for the newly checked button.
        If rbAll.Checked = True Then

            Dim strSLC As String = ""
            ' With no sea level change selected the text stays empty, which the category helpers
            ' map to an empty file-name suffix.
            If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
            Call Me.GetItemsForAllCategories(strSLC)

            ' An empty result gets a placeholder row and disables viewing, because the placeholder
            ' key is not a file.
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If

    End Sub

    Private Sub rbGeneral_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGeneral.CheckedChanged

        ' Same flow as rbAll_CheckedChanged, but it loads only one category, without spacer rows;
        ' the remaining radio handlers below repeat this for their own category.
        Dim strSLC As String = ""
        If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
        If rbGeneral.Checked = True Then
            Call Me.GetItemsForGeneralCategory(strSLC)
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If
    End Sub

    Private Sub rbDamage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDamage.CheckedChanged
        Dim strSLC As String = ""
        If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
        If rbDamage.Checked = True Then
            Call Me.GetItemsForDamageCategory(strSLC)
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If
    End Sub

    Private Sub rbStorm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStorm.CheckedChanged
        Dim strSLC As String = ""
        If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
        If rbStorm.Checked = True Then
            Call Me.GetItemsForStormCategory(strSLC)
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If
    End Sub

    Private Sub rbNourishment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNourishment.CheckedChanged
        Dim strSLC As String = ""
        If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
        If rbNourishment.Checked = True Then
            Call Me.GetItemsForNourishmentCategory(strSLC)
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If
    End Sub

    Private Sub rbReach_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbReach.CheckedChanged
        Dim strSLC As String = ""
        If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
        If rbReach.Checked = True Then
            Call Me.GetItemsForReachCategory(strSLC)
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If
    End Sub

    Private Sub rbLot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLot.CheckedChanged
        Dim strSLC As String = ""
        If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
        If rbLot.Checked = True Then
            Call Me.GetItemsForLotCategory(strSLC)
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If
    End Sub

    Private Sub rbDamageElement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDamageElement.CheckedChanged
        Dim strSLC As String = ""
        If cboSLC.SelectedIndex >= 0 Then strSLC = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
        If rbDamageElement.Checked = True Then
            Call Me.GetItemsForDamageElementCategory(strSLC)
            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disabling the group box also disables the category radio buttons inside it.
    ''' </summary>
    Private Sub DisableButtons()
        cmdViewResults.Enabled = False
        btnRemoveScenario.Enabled = False
        gbFileCategories.Enabled = False
    End Sub

    Private Sub AddEmptyItemToComboBox(ByRef cboBox As System.Windows.Forms.ComboBox)
        Try
            ' The "EMPTY" key is not a path, so cmdViewResults_Click ignores this row even if the
            ' button is enabled.
            cboBox.Items.Add(New clsListItemData("EMPTY", "-- EMPTY --"))
            ' Selecting the row raises the combo's SelectedIndexChanged. For cboScenario the
            ' handler ignores it, because the row is not a clsItemData.
            cboBox.SelectedIndex = 0
        Catch ex As Exception
            WriteUnhandledError("AddEmptyItemToComboBox", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Turns the candidate list into combo rows, keeping only files found on disk. With
    ''' blnClearList False the rows are appended, which is how GetItemsForAllCategories builds one
    ''' list from several categories.
    ''' </summary>
    Private Sub AddFilesToComboBox(ByRef alFiles As ArrayList, Optional ByVal blnClearList As Boolean = True)
        Dim i As Integer = 0
        Dim strScenarioLabel As String = ""
        Dim strScenarioFilePath As String = ""


        Dim objFile As clsOutputFile

        Try

            Dim strProjFilePath As String = GetCurrentProjectDirectoryPath()
            ' Reads the selected scenario's display label, not its ID, because the label is used
            ' as part of the file path.
            strScenarioLabel = CType(cboScenario.Items(cboScenario.SelectedIndex), clsItemData).DisplayValue

            'Get the full file path for the Scenario
            strScenarioFilePath = strProjFilePath & "\" & strScenarioLabel

            If blnClearList = True Then
                cboFileName.Items.Clear()
            End If

            ' Each entry is assigned to a clsOutputFile without an explicit cast, so the list must
            ' contain only that type.
            For i = 0 To alFiles.Count - 1
                objFile = alFiles(i)

                ' No separator is inserted between the scenario label and the base name, e.g.
                ' project directory C:\Proj, label Base, base name X and extension .txt give
                ' C:\Proj\BaseX.txt.
                If File.Exists(strScenarioFilePath & objFile.BaseFileName & objFile.Extension) Then


                    ' The full path is stored as the key, which cmdViewResults_Click later opens,
                    ' and the DisplayName is what the user sees.
                    cboFileName.Items.Add(New clsListItemData(strScenarioFilePath & objFile.BaseFileName & objFile.Extension, objFile.DisplayName))

                End If


            Next
            ' Row 0 is always a file, never a spacer, because spacers are only added after a group
            ' of files. When rows are appended and row 0 is already selected, no new selection
            ' event is raised.
            If cboFileName.Items.Count > 0 Then cboFileName.SelectedIndex = 0

        Catch ex As Exception
            WriteUnhandledError("AddFilesToComboBox", Me.Name, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' All seven GetItemsFor helpers share this pattern: map the sea level change text to a suffix,
    ''' fill alFiles from the matching GetScenarioFileNames routine, then hand the list to
    ''' AddFilesToComboBox.
    ''' </summary>
    Private Sub GetItemsForDamageElementCategory(ByVal strSLC As String, Optional ByVal blnClearList As Boolean = True)
        Dim alFiles As New ArrayList
        Try
            Dim strSeaLevelChangeFilePart As String = ""
            ' "Low", "Intermediate" and "High" become "_L", "_I" and "_H"; any other text,
            ' including an empty string, leaves the suffix empty.
            If strSLC = "Low" Then
                strSeaLevelChangeFilePart = "_L"
            ElseIf strSLC = "Intermediate" Then
                strSeaLevelChangeFilePart = "_I"
            ElseIf strSLC = "High" Then
                strSeaLevelChangeFilePart = "_H"
            End If

            ' alFiles starts empty and is filled by the called routine; only the entries whose
            ' files exist reach the combo.
            Call GetScenarioFileNamesForDamageElementCategory(alFiles, strSeaLevelChangeFilePart, False)
            AddFilesToComboBox(alFiles, blnClearList)
        Catch ex As Exception
            WriteUnhandledError("GetItemsForDamageElementCategory", Me.Name, ex, "")

        End Try

    End Sub

    ''' <summary>
    ''' Damage category; mapping and flow as in GetItemsForDamageElementCategory.
    ''' </summary>
    Private Sub GetItemsForDamageCategory(ByVal strSLC As String, Optional ByVal blnClearList As Boolean = True)
        Dim alFiles As New ArrayList
        Try
            Dim strSeaLevelChangeFilePart As String = ""
            If strSLC = "Low" Then
                strSeaLevelChangeFilePart = "_L"
            ElseIf strSLC = "Intermediate" Then
                strSeaLevelChangeFilePart = "_I"
            ElseIf strSLC = "High" Then
                strSeaLevelChangeFilePart = "_H"
            End If


            Call GetScenarioFileNamesForDamageCategory(alFiles, strSeaLevelChangeFilePart, False)
            AddFilesToComboBox(alFiles, blnClearList)
        Catch ex As Exception
            WriteUnhandledError("GetItemsForDamageCategory", Me.Name, ex, "")

        End Try

    End Sub


    ''' <summary>
    ''' Nourishment category; mapping and flow as in GetItemsForDamageElementCategory.
    ''' </summary>
    Private Sub GetItemsForNourishmentCategory(ByVal strSLC As String, Optional ByVal blnClearList As Boolean = True)
        Dim alFiles As New ArrayList
        Try
            Dim strSeaLevelChangeFilePart As String = ""
            If strSLC = "Low" Then
                strSeaLevelChangeFilePart = "_L"
            ElseIf strSLC = "Intermediate" Then
                strSeaLevelChangeFilePart = "_I"
            ElseIf strSLC = "High" Then
                strSeaLevelChangeFilePart = "_H"
            End If

            Call GetScenarioFileNamesForNourishmentCategory(alFiles, strSeaLevelChangeFilePart, False)
            AddFilesToComboBox(alFiles, blnClearList)
        Catch ex As Exception
            WriteUnhandledError("GetItemsForNourishmentCategory", Me.Name, ex, "")

        End Try

    End Sub

    ''' <summary>
    ''' Lot category; mapping and flow as in GetItemsForDamageElementCategory.
    ''' </summary>
    Private Sub GetItemsForLotCategory(ByVal strSLC As String, Optional ByVal blnClearList As Boolean = True)
        Dim alFiles As New ArrayList
        Try
            Dim strSeaLevelChangeFilePart As String = ""
            If strSLC = "Low" Then
                strSeaLevelChangeFilePart = "_L"
            ElseIf strSLC = "Intermediate" Then
                strSeaLevelChangeFilePart = "_I"
            ElseIf strSLC = "High" Then
                strSeaLevelChangeFilePart = "_H"
            End If

            Call GetScenarioFileNamesForLotCategory(alFiles, strSeaLevelChangeFilePart, False)
            AddFilesToComboBox(alFiles, blnClearList)
        Catch ex As Exception
            WriteUnhandledError("GetItemsForLotCategory", Me.Name, ex, "")

        End Try

    End Sub


    ''' <summary>
    ''' Storm category; mapping and flow as in GetItemsForDamageElementCategory.
    ''' </summary>
    Private Sub GetItemsForStormCategory(ByVal strSLC As String, Optional ByVal blnClearList As Boolean = True)
        Dim alFiles As New ArrayList
        Try
            Dim strSeaLevelChangeFilePart As String = ""
            If strSLC = "Low" Then
                strSeaLevelChangeFilePart = "_L"
            ElseIf strSLC = "Intermediate" Then
                strSeaLevelChangeFilePart = "_I"
            ElseIf strSLC = "High" Then
                strSeaLevelChangeFilePart = "_H"
            End If

            Call GetScenarioFileNamesForStormCategory(alFiles, strSeaLevelChangeFilePart, False)
            AddFilesToComboBox(alFiles, blnClearList)
        Catch ex As Exception
            WriteUnhandledError("GetItemsForStormCategory", Me.Name, ex, "")

        End Try

    End Sub


    ''' <summary>
    ''' Reach category; mapping and flow as in GetItemsForDamageElementCategory.
    ''' </summary>
    Private Sub GetItemsForReachCategory(ByVal strSLC As String, Optional ByVal blnClearList As Boolean = True)
        Dim alFiles As New ArrayList
        Try
            Dim strSeaLevelChangeFilePart As String = ""
            If strSLC = "Low" Then
                strSeaLevelChangeFilePart = "_L"
            ElseIf strSLC = "Intermediate" Then
                strSeaLevelChangeFilePart = "_I"
            ElseIf strSLC = "High" Then
                strSeaLevelChangeFilePart = "_H"
            End If

            Call GetScenarioFileNamesForReachCategory(alFiles, strSeaLevelChangeFilePart, False)
            AddFilesToComboBox(alFiles, blnClearList)
        Catch ex As Exception
            WriteUnhandledError("GetItemsForReachCategory", Me.Name, ex, "")

        End Try

    End Sub

    ''' <summary>
    ''' General category; mapping and flow as in GetItemsForDamageElementCategory.
    ''' </summary>
    Private Sub GetItemsForGeneralCategory(ByVal strSLC As String, Optional ByVal blnClearList As Boolean = True)
        Dim alFiles As New ArrayList
        Try
            Dim strSeaLevelChangeFilePart As String = ""
            If strSLC = "Low" Then
                strSeaLevelChangeFilePart = "_L"
            ElseIf strSLC = "Intermediate" Then
                strSeaLevelChangeFilePart = "_I"
            ElseIf strSLC = "High" Then
                strSeaLevelChangeFilePart = "_H"
            End If


            Call GetScenarioFileNamesForGeneralCategory(alFiles, strSeaLevelChangeFilePart, False)

            AddFilesToComboBox(alFiles, blnClearList)

        Catch ex As Exception
            WriteUnhandledError("GetItemsForGeneralCategory", Me.Name, ex, "")

        End Try

    End Sub

    ''' <summary>
    ''' Builds the combined list in a fixed order: General, Damage, Storm, Nourishment, Reach, Lot,
    ''' then DamageElement. Each helper appends to the list instead of clearing it.
    ''' </summary>
    Private Sub GetItemsForAllCategories(ByVal strSLC As String)

        Dim intLastCount As Integer = 0

        Try
            ' With no scenario row selected, the method returns before clearing, so the existing
            ' rows stay in place.
            If cboScenario.SelectedIndex < 0 Then Exit Sub

            cboFileName.Items.Clear()

            Call GetItemsForGeneralCategory(strSLC, False)
            ' A spacer follows a group only if that group added rows, and intLastCount includes
            ' the spacer. For example, General adds 2 (count 2, spacer, count 3), Damage adds 0
            ' (no spacer) and Storm adds 1 (count 4, spacer, count 5). If later groups add
            ' nothing, the list can end with a spacer.
            If cboFileName.Items.Count > intLastCount Then
                cboFileName.Items.Add(New clsListItemData("SPACER_GENERAL", SPACER_STRING))
                intLastCount = cboFileName.Items.Count
            End If

            Call GetItemsForDamageCategory(strSLC, False)
            If cboFileName.Items.Count > intLastCount Then
                cboFileName.Items.Add(New clsListItemData("SPACER_DAMAGE", SPACER_STRING))
                intLastCount = cboFileName.Items.Count
            End If

            Call GetItemsForStormCategory(strSLC, False)
            If cboFileName.Items.Count > intLastCount Then
                cboFileName.Items.Add(New clsListItemData("SPACER_STORM", SPACER_STRING))
                intLastCount = cboFileName.Items.Count
            End If

            Call GetItemsForNourishmentCategory(strSLC, False)
            If cboFileName.Items.Count > intLastCount Then
                cboFileName.Items.Add(New clsListItemData("SPACER_NOURISHMENT", SPACER_STRING))
                intLastCount = cboFileName.Items.Count
            End If

            Call GetItemsForReachCategory(strSLC, False)
            If cboFileName.Items.Count > intLastCount Then
                cboFileName.Items.Add(New clsListItemData("SPACER_REACH", SPACER_STRING))
                intLastCount = cboFileName.Items.Count
            End If

            Call GetItemsForLotCategory(strSLC, False)
            If cboFileName.Items.Count > intLastCount Then
                cboFileName.Items.Add(New clsListItemData("SPACER_LOT", SPACER_STRING))
                intLastCount = cboFileName.Items.Count
            End If

            ' DamageElement is the last group, so no spacer is added after it.
            Call GetItemsForDamageElementCategory(strSLC, False)
            If cboFileName.Items.Count > intLastCount Then
                intLastCount = cboFileName.Items.Count
            End If

        Catch ex As Exception
            WriteUnhandledError("GetItemsForAllCategories", Me.Name, ex, "")
        End Try

    End Sub

    Private Sub cboScenario_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScenario.SelectedIndexChanged

        'Make sure a scenario (not the placeholder or no row) is selected
        If TypeOf cboScenario.SelectedItem Is clsItemData Then

            'Load the sea level change options for the selected Scenario
            Call PopulateSeaLevelChangeDropDownForScenario(CType(cboScenario.SelectedItem, clsItemData).IDValue, cboSLC)

        End If

    End Sub

    Private Sub cboSLC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSLC.SelectedIndexChanged
        ' Reads the new sea level change for the direct reload below; rbAll_CheckedChanged reads
        ' cboSLC again itself.
        Dim strSLC As String = CType(cboSLC.SelectedItem, clsItemData).DisplayValue

        ' If another category is checked, clicking rbAll checks it, and rbAll_CheckedChanged then
        ' rebuilds the list. If rbAll is already checked, clicking it would raise no
        ' CheckedChanged, so the rebuild is done directly in the Else branch.
        If rbAll.Checked = False Then
            rbAll.PerformClick()
        Else

            Call Me.GetItemsForAllCategories(strSLC)

            If cboFileName.Items.Count = 0 Then
                Call Me.AddEmptyItemToComboBox(cboFileName)
                cmdViewResults.Enabled = False
            Else
                cmdViewResults.Enabled = True
            End If

        End If
    End Sub

    Private Sub frmScenarioFileViewer_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' HelpButtonClicked is raised by the caption help button, which WinForms shows only when
        ' HelpButton is set and the minimize and maximize boxes are hidden.
        Call OpenHelpFile(Me, "36")
    End Sub
End Class
