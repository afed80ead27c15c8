Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Lists the governor's projects and creates, opens, clones, renames, deletes and relocates them.
''' </summary>
Public Class frmProjectManager

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Form Events "

    Private Sub frmProjectManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Registered however the form was opened, so EnabelDisableMenuItems does not open a second
        ' one while this one is up.
        If clsFormInstances.MdiAppWindow IsNot Nothing AndAlso clsFormInstances.MdiAppWindow.ProjectManager Is Nothing Then
            clsFormInstances.MdiAppWindow.ProjectManager = Me
        End If
        ' Runs before LoadProjects so the new-project boxes and buttons match whichever option
        ' button is checked when the form opens.
        EnableNewProjectFields()
        LoadProjects()
    End Sub

    ''' <summary>
    ''' Clears the registration only while it still points to this instance. Load registers a form
    ''' only when none is registered, so a second instance that never registered cannot wipe the
    ''' first one's entry when it closes.
    ''' </summary>
    Private Sub frmProjectManager_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If clsFormInstances.MdiAppWindow IsNot Nothing AndAlso clsFormInstances.MdiAppWindow.ProjectManager Is Me Then
            clsFormInstances.MdiAppWindow.ProjectManager = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Every change of selection, including the clear done by LoadProjects, refreshes the edit
    ''' boxes and the Open and Delete buttons.
    ''' </summary>
    Private Sub lvProjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProjects.SelectedIndexChanged
        ShowSelectedProject()
    End Sub

    ''' <summary>
    ''' Sends a double-click through the Open button's handler, which also returns early when no row
    ''' is selected.
    ''' </summary>
    Private Sub lvProjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProjects.DoubleClick
        cmdOpen.PerformClick()
    End Sub

    ''' <summary>
    ''' One handler serves all three option buttons. CheckedChanged fires on both the button being
    ''' cleared and the one being checked, so a switch runs EnableNewProjectFields twice. That does
    ''' no harm, because the method reads only rbExistingProject.
    ''' </summary>
    Private Sub rbNewProject_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles rbNewProject.CheckedChanged, rbCloneProject.CheckedChanged, rbExistingProject.CheckedChanged
        EnableNewProjectFields()
    End Sub

#End Region

#Region " Buttons "

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        ' The item's Tag holds the ProjectsID that LoadProjects stored, and every button handler
        ' reads it from there.
        Dim lviProject As ListViewItem = SelectedProject()
        If lviProject Is Nothing Then Exit Sub

        Try
            Me.Cursor = Cursors.WaitCursor
            ' The cursor is reset in both the Try and the Catch, since there is no Finally block.
            checkDatabase(CInt(lviProject.Tag))
            Me.Cursor = Cursors.Default

            ' SetupLinkedTables names the project it linked; any other name means the open failed.
            If strProjectName = lviProject.Text Then
                ' After a successful open, the status bar, explorer and menus are refreshed for
                ' that project before this form closes.
                setConnectionStatus(clsFormInstances.MdiAppWindow.UltraStatusBar1, clsFormInstances.MdiAppWindow.ImageList1)
                InitializeExplorerDisplay()
                EnabelDisableMenuItems(clsFormInstances.MdiAppWindow.UltraToolbarsManager1, True)
                Me.Close()
            Else
                ' After a failed open, the status bar is still refreshed, and the list reloads
                ' with the same project reselected by its name.
                setConnectionStatus(clsFormInstances.MdiAppWindow.UltraStatusBar1, clsFormInstances.MdiAppWindow.ImageList1)
                LoadProjects(lviProject.Text)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            WriteUnhandledError("cmdOpen_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub cmdCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        ' Only the name is trimmed. The location is used exactly as typed.
        Dim strName As String = txtNewProjectName.Text.Trim()
        Dim strLocation As String = txtLocation.Text
        Dim blnCloseForm As Boolean = False

        ' Passing Nothing means every listed project counts as a clash, so the new name must
        ' differ from all of them, ignoring case.
        If Not ProjectNameAccepted(strName, Nothing) Then Exit Sub

        ' In existing-project mode the location box is disabled, so only the three database files
        ' are checked. The GIS path goes on unchecked.
        If rbExistingProject.Checked Then
            If Not DatabaseFilesFound(txtNewInputDB, txtNewOutputDB, txtNewSRD) Then Exit Sub
            CreateProjectFromExisting(strName, txtNewInputDB.Text, txtNewOutputDB.Text, txtNewSRD.Text, txtNewGISPath.Text, blnCloseForm)
        ElseIf strLocation = "" OrElse Not Directory.Exists(strLocation) Then
            MsgBox("Please select the folder for the project's databases.", MsgBoxStyle.Exclamation, "Location")
            Exit Sub
        ElseIf rbCloneProject.Checked Then
            If SelectedProject() Is Nothing Then
                MsgBox("Please select the project to copy.", MsgBoxStyle.Exclamation, "Copy Project")
                Exit Sub
            End If
            ' SelectedProject is read again here. Its Tag gives the ProjectsID of the project to
            ' be copied.
            CloneProject(CInt(SelectedProject.Tag), strName, strLocation, blnCloseForm)
        Else
            CreateNewProject(strName, strLocation, blnCloseForm)
        End If

        ' While blnCloseForm is False the form stays open, the name box is cleared, and the list
        ' reloads with the new name selected.
        If blnCloseForm Then
            Me.Close()
        Else
            txtNewProjectName.Text = ""
            LoadProjects(strName)
        End If
    End Sub

    Private Sub cmdRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRename.Click
        Dim lviProject As ListViewItem = SelectedProject()
        Dim strName As String = txtProjectName.Text.Trim()

        ' The row being renamed is passed in so it may keep its own name. A change of case only,
        ' such as "Bay" to "bay", is accepted.
        If lviProject Is Nothing OrElse Not ProjectNameAccepted(strName, lviProject) Then Exit Sub

        If RenameProject(CInt(lviProject.Tag), strName) Then
            ' RenameProject refreshes the open name only while the explorer is up.
            If lviProject.Font.Bold AndAlso strProjectName = lviProject.Text Then
                strProjectName = strName
                setConnectionStatus(clsFormInstances.MdiAppWindow.UltraStatusBar1, clsFormInstances.MdiAppWindow.ImageList1)
            End If
            LoadProjects(strName)
        End If
    End Sub

    Private Sub cmdUpdateLocations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdateLocations.Click
        Dim lviProject As ListViewItem = SelectedProject()
        If lviProject Is Nothing Then Exit Sub

        ' Each box is compared with the sub-item it was filled from: 1 input, 2 output, 3 SRD, 4
        ' GIS. The compare is exact, so a change of case or an added space counts as a change.
        Dim blnDataBasePathsChanged As Boolean = txtInputDB.Text <> lviProject.SubItems(1).Text OrElse _
                                                 txtOutputDB.Text <> lviProject.SubItems(2).Text OrElse _
                                                 txtSRD.Text <> lviProject.SubItems(3).Text
        Dim blnGISPathChanged As Boolean = txtGISPath.Text <> lviProject.SubItems(4).Text

        If Not blnDataBasePathsChanged AndAlso Not blnGISPathChanged Then
            MsgBox("No location has been changed.", MsgBoxStyle.Information, "Update Locations")
            Exit Sub
        End If
        ' Only the database paths are checked as existing files. A changed GIS path on its own is
        ' passed on unchecked.
        If blnDataBasePathsChanged AndAlso Not DatabaseFilesFound(txtInputDB, txtOutputDB, txtSRD) Then Exit Sub

        ' Both flags are passed so the update is told which kind of location changed.
        UpdateDatabaseLocations(CInt(lviProject.Tag), txtInputDB.Text, txtOutputDB.Text, txtSRD.Text, txtGISPath.Text, _
                                blnGISPathChanged, blnDataBasePathsChanged)
        LoadProjects(lviProject.Text)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim lviProject As ListViewItem = SelectedProject()
        If lviProject Is Nothing Then Exit Sub

        ' Yes deletes the files too, No removes only the list entry, and Cancel or closing the box
        ' does nothing.
        Select Case MsgBox("Do you also want to delete the database files of the project '" & lviProject.Text & "'?" & vbCrLf & _
                           "Yes deletes the files, No only removes the project from the list.", _
                           MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Delete Project")
            Case MsgBoxResult.Yes
                DeleteProject(CInt(lviProject.Tag), True)
            Case MsgBoxResult.No
                DeleteProject(CInt(lviProject.Tag), False)
            Case Else
                Exit Sub
        End Select
        ' Reloads with no name given, so the bold current project is selected again if it is still
        ' listed.
        LoadProjects()
    End Sub

    Private Sub cmdCompact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCompact.Click
        Me.Cursor = Cursors.WaitCursor
        CompactAndRepair()
        Me.Cursor = Cursors.Default
        ' Reloads afterwards so the list and the Compact button reflect the databases as they
        ' stand after compacting.
        LoadProjects()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdLocateDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmdLocateInputDB.Click, cmdLocateOutputDB.Click, cmdLocateSRD.Click, _
                cmdLocateNewInputDB.Click, cmdLocateNewOutputDB.Click, cmdLocateNewSRD.Click
        ' One handler serves all six database buttons. LocateTarget picks the box that receives
        ' the chosen file.
        Dim txtTarget As TextBox = LocateTarget(sender)

        With OpenFileDialog1
            ' The text box's Tag holds its file filter.
            .Filter = CStr(txtTarget.Tag)
            ' Cleared so the dialog does not offer the file picked on the previous click.
            .FileName = ""
            ' Opens the dialog in the folder of the box's current path. An empty box leaves
            ' InitialDirectory as it was last set.
            If txtTarget.Text <> "" Then .InitialDirectory = Path.GetDirectoryName(txtTarget.Text)
            ' Cancelling leaves the box unchanged.
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then txtTarget.Text = .FileName
        End With
    End Sub

    Private Sub cmdLocateFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmdLocateGISPath.Click, cmdLocateLocation.Click, cmdLocateNewGISPath.Click
        Dim txtTarget As TextBox = LocateTarget(sender)
        ' Only the location button gets the databases prompt. The two GIS buttons share the GIS
        ' prompt.
        Dim dlgFolder As New OpenDirectoryDialog(If(sender Is cmdLocateLocation, "Please select the folder for the project's databases:", _
                                                                               "Please select the folder of the project's GIS data:"))

        If dlgFolder.ShowBrowser() = Windows.Forms.DialogResult.OK Then txtTarget.Text = dlgFolder.Path
    End Sub

#End Region

#Region " Subs and Functions "

    ''' <summary>
    ''' Fills the list from tblProjects, the open project in bold, and selects strSelectName (else
    ''' the open project).
    ''' </summary>
    Private Sub LoadProjects(Optional ByVal strSelectName As String = "")
        ' All three objects start as Nothing so that Finally can tell which of them were created.
        Dim cnt As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim rdr As OleDbDataReader = Nothing
        Dim strSQL As String = ""

        Try
            ' The list is cleared first. If the connection or the query fails, it stays empty or
            ' partly filled.
            lvProjects.Items.Clear()
            cnt = New OleDbConnection

            If connectToData(cnt, "") Then
                strSQL = "SELECT ProjectsID, ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath, GISPath, CurrentProject " & _
                         "FROM tblProjects ORDER BY ProjectName;"
                cmd = New OleDbCommand(strSQL, cnt)
                rdr = cmd.ExecuteReader

                Do While rdr.Read
                    ' Appending "" turns DBNull into an empty string before CStr, so null names
                    ' and paths show as blanks.
                    Dim lviProject As New ListViewItem(CStr(rdr("ProjectName") & ""))
                    lviProject.SubItems.Add(CStr(rdr("InputDatabasePath") & ""))
                    lviProject.SubItems.Add(CStr(rdr("OutputDatabasePath") & ""))
                    lviProject.SubItems.Add(CStr(rdr("SRDPath") & ""))
                    lviProject.SubItems.Add(CStr(rdr("GISPath") & ""))
                    lviProject.Tag = CInt(rdr("ProjectsID"))

                    ' A null CurrentProject counts as not current.
                    Dim blnCurrent As Boolean = Not IsDBNull(rdr("CurrentProject")) AndAlso CBool(rdr("CurrentProject"))
                    If blnCurrent Then lviProject.Font = New System.Drawing.Font(lvProjects.Font, System.Drawing.FontStyle.Bold)
                    lvProjects.Items.Add(lviProject)
                    ' With no name given, the current project's row is selected. With a name, only
                    ' a row whose text matches exactly, with the same case, is selected.
                    lviProject.Selected = If(strSelectName = "", blnCurrent, lviProject.Text = strSelectName)
                Loop
                rdr.Close()
            End If

        Catch ex As Exception
            WriteUnhandledError("LoadProjects", Me.Name, ex, strSQL)
        Finally
            ' Closes a reader left open when the loop throws, then disconnects whether or not the
            ' query succeeded.
            If rdr IsNot Nothing AndAlso Not rdr.IsClosed Then rdr.Close()
            disconnectFromData(cnt)
        End Try

        ' CompactAndRepair works on the current project's databases.
        cmdCompact.Enabled = CurrentProjectExist()
        ' Runs even after an error, so the edit boxes always match the list.
        ShowSelectedProject()
    End Sub

    Private Sub ShowSelectedProject()
        ' Empty boxes, together with a disabled group and disabled Open and Delete, mark that no
        ' row is selected.
        Dim lviProject As ListViewItem = SelectedProject()
        Dim blnSelected As Boolean = lviProject IsNot Nothing

        txtProjectName.Text = If(blnSelected, lviProject.Text, "")
        txtInputDB.Text = If(blnSelected, lviProject.SubItems(1).Text, "")
        txtOutputDB.Text = If(blnSelected, lviProject.SubItems(2).Text, "")
        txtSRD.Text = If(blnSelected, lviProject.SubItems(3).Text, "")
        txtGISPath.Text = If(blnSelected, lviProject.SubItems(4).Text, "")

        grpProject.Enabled = blnSelected
        cmdOpen.Enabled = blnSelected
        cmdDelete.Enabled = blnSelected
    End Sub

    Private Sub EnableNewProjectFields()
        ' Existing-project mode enables the four file boxes and their buttons and disables the
        ' location. New and clone modes do the reverse.
        Dim blnExisting As Boolean = rbExistingProject.Checked

        For Each ctl As Control In New Control() {txtNewInputDB, cmdLocateNewInputDB, txtNewOutputDB, cmdLocateNewOutputDB, _
                                                  txtNewSRD, cmdLocateNewSRD, txtNewGISPath, cmdLocateNewGISPath}
            ctl.Enabled = blnExisting
        Next
        txtLocation.Enabled = Not blnExisting
        cmdLocateLocation.Enabled = Not blnExisting
    End Sub

    Private Function SelectedProject() As ListViewItem
        ' Only the first selected item is returned.
        If lvProjects.SelectedItems.Count = 0 Then Return Nothing
        Return lvProjects.SelectedItems(0)
    End Function

    ''' <summary>
    ''' A project needs a name, and one no other project in the list has (lviRenamed is the project
    ''' being renamed, which may keep its own).
    ''' </summary>
    Private Function ProjectNameAccepted(ByVal strName As String, ByVal lviRenamed As ListViewItem) As Boolean
        ' The caller has already trimmed the name, so a name of spaces only is rejected here.
        If strName = "" Then
            MsgBox("Please enter a project name.", MsgBoxStyle.Exclamation, "Project Name")
            Return False
        End If

        For Each lviProject As ListViewItem In lvProjects.Items
            ' The row being renamed is skipped by reference, not by name. The compare ignores
            ' case, so "Bay" and "BAY" clash.
            If lviProject IsNot lviRenamed AndAlso String.Compare(lviProject.Text, strName, True) = 0 Then
                MsgBox("A project named '" & strName & "' already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Project Name")
                Return False
            End If
        Next
        Return True
    End Function

    Private Function DatabaseFilesFound(ByVal ParamArray txtPaths() As TextBox) As Boolean
        For Each txtPath As TextBox In txtPaths
            ' Stops at the first box that is empty or names a missing file, and shows that box's
            ' text in the message.
            If txtPath.Text = "" OrElse Not File.Exists(txtPath.Text) Then
                MsgBox("Please select the input, output and storm response databases of the project." & vbCrLf & _
                       "Not found: " & txtPath.Text, MsgBoxStyle.Exclamation, "Database Not Found")
                Return False
            End If
        Next
        Return True
    End Function

    Private Function LocateTarget(ByVal cmdLocate As Object) As TextBox
        ' Select Case True matches the sender by reference. Case Else returns txtNewGISPath for
        ' cmdLocateNewGISPath, and also for any sender not listed.
        Select Case True
            Case cmdLocate Is cmdLocateInputDB : Return txtInputDB
            Case cmdLocate Is cmdLocateOutputDB : Return txtOutputDB
            Case cmdLocate Is cmdLocateSRD : Return txtSRD
            Case cmdLocate Is cmdLocateGISPath : Return txtGISPath
            Case cmdLocate Is cmdLocateLocation : Return txtLocation
            Case cmdLocate Is cmdLocateNewInputDB : Return txtNewInputDB
            Case cmdLocate Is cmdLocateNewOutputDB : Return txtNewOutputDB
            Case cmdLocate Is cmdLocateNewSRD : Return txtNewSRD
            Case Else : Return txtNewGISPath
        End Select
    End Function

#End Region

End Class
