' Manages the project rows in tblProjects and the three database files behind each project (.idb,
' .sdb, .odb), then refreshes the study explorer. Each record routine opens its own connection
' through connectToData, does all its reads and writes on that connection, and releases it in a
' Finally block; errors go to WriteUnhandledError. The creating routines insert a row and read its
' new ID with SELECT @@IDENTITY on that same connection. They can then open the project through
' checkDatabase or SetupLinkedTables before InitializeExplorerDisplay redraws the explorer. The
' routines share the global project name, the GIS path and the Explorer form, and whether a
' project is current decides which refresh steps run.
Imports System.Data.OleDb
Imports System.IO
Imports BEACHfx.clsFormInstances
Module modProjectManager


    ''' <summary>
    ''' Refuses a project that is open, optionally deletes its three files, then deletes the row.
    ''' The Finally block assigns the return value, so every exit returns bolReturn, including the
    ''' early Exit Function and any caught error. bolReturn is True only after the DELETE has run.
    ''' An ID with no matching row still returns True, because the DELETE simply affects nothing.
    ''' </summary>
    Public Function DeleteProject(ByVal intProjectID As Integer, ByVal bolRemoveFromSystem As Boolean) As Boolean
        'Purpose:       To remove a project from BEACH or delete its associated files
        '               from the computer.
        'Parameters:    intProjectID: ID number of project to delete.
        '               bolRemoveFromSystem: If false, only unlinks the project
        '                                    If true, also deletes the associated database files
        'Returns:       Success/Failure of the operation

        'Local variables
        Dim str_SQL As String = ""
        Dim cnt As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim rdr As OleDbDataReader = Nothing
        Dim strInputDBPath As String = ""
        Dim strODBPath As String = ""
        Dim strSRDPath As String = ""

        Dim bolReturn As Boolean = False

        Try

            cnt = New OleDbConnection
            cmd = New OleDbCommand

            bolReturn = False

            If connectToData(cnt, "") Then
                cmd.Connection = cnt
                'Make sure project to be deleted is not open
                str_SQL = "SELECT tblProjects.CurrentProject FROM(tblProjects) WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"
                cmd.CommandText = str_SQL
                rdr = cmd.ExecuteReader
                Do While rdr.Read
                    ' CBool on a null CurrentProject throws, which goes to the Catch and returns
                    ' False without deleting anything.
                    If CBool(rdr("CurrentProject")) Then
                        MsgBox("You can not delete a project which is currently open." & vbCrLf & "Open a different project, then try again.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Attention")
                        ' Exit Function still runs Finally, which disconnects, closes the reader
                        ' still open here, and returns False.
                        Exit Function
                    End If
                Loop
                rdr.Close()

                ' Kill raises an error for a missing file, hence the File.Exists guards. Files are
                ' removed before the row, so if a Kill throws (for example on a locked file), the
                ' DELETE is skipped and the function returns False. Any files already killed stay
                ' gone.
                If bolRemoveFromSystem Then
                    'he wants to delete the files as well

                    'Get the file paths in tblProjects
                    str_SQL = "SELECT tblProjects.InputDatabasePath, tblProjects.OutputDatabasePath, tblProjects.SRDPath FROM(tblProjects) WHERE (((tblProjects.ProjectsID)=" & intProjectID & ")); "
                    cmd.CommandText = str_SQL
                    rdr = cmd.ExecuteReader
                    ' With no matching row the three paths stay empty, File.Exists returns False
                    ' for them, and no file is removed.
                    Do While rdr.Read
                        strInputDBPath = CStr(rdr("InputDatabasePath"))
                        strODBPath = CStr(rdr("OutputDatabasePath"))
                        strSRDPath = CStr(rdr("SRDPath"))
                    Loop
                    rdr.Close()

                    'Make sure the files exist before we try to kill them
                    If File.Exists(strInputDBPath) Then Kill(strInputDBPath)
                    If File.Exists(strODBPath) Then Kill(strODBPath)
                    If File.Exists(strSRDPath) Then Kill(strSRDPath)

                End If

                str_SQL = "DELETE * FROM tblProjects WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"
                cmd.CommandText = str_SQL
                cmd.ExecuteNonQuery()

                bolReturn = True

            End If

        Catch ex As Exception
            WriteUnhandledError("DeleteProject", "modProjectManager", ex, str_SQL)
        Finally
            disconnectFromData(cnt)
            cnt = Nothing
            If rdr IsNot Nothing AndAlso rdr.IsClosed = False Then rdr.Close()
            rdr = Nothing
            DeleteProject = bolReturn
        End Try

    End Function

    ''' <summary>
    ''' Builds three file paths from the project name with its spaces removed, copies the template
    ''' databases there, registers the project in tblProjects and optionally opens it. blnCloseForm
    ''' is set True only when the user chooses to open the new project; every other outcome leaves
    ''' it unchanged.
    ''' </summary>
    Public Sub CreateNewProject(ByRef strNewProjectName As String, ByRef strProjectLocation As String, Optional ByRef blnCloseForm As Boolean = False)

        'Local variable declarations
        Dim str_SQL As String = ""
        Dim cmd As OleDbCommand = Nothing
        Dim cnt As OleDbConnection = Nothing
        Dim i As Integer = 0
        Dim dlgResponse As Integer = 0
        Dim intProject_ID As Integer = 0
        Dim strSplitNewProjectName() As String = Nothing
        Dim strInputDBPath As String = ""
        Dim strSRDPath As String = ""
        Dim strOutputDBPath As String = ""
        Dim strJustFileName As String = ""
        ' Snapshot of the global current project name, compared after checkDatabase to tell
        ' whether opening the new project changed it.
        Dim strLocationForCurrentProject As String = strProjectName

        Try

            cnt = New OleDbConnection
            cmd = New OleDbCommand
            ' Spaces are removed by splitting and rejoining. For example, "My New Project" splits
            ' into My, New, Project and becomes MyNewProject, giving location\MyNewProject.idb.
            ' Consecutive spaces produce empty pieces that join away. An empty name yields one
            ' empty piece, so the file is named just .idb. Only the space character is removed.
            strSplitNewProjectName = strNewProjectName.Split(" "c)

            'This is so that if the projectname contains spaces, need to remove them.
            If strSplitNewProjectName.GetLength(0) <= 1 Then
                strJustFileName = strSplitNewProjectName(0)
            Else
                For i = 0 To strSplitNewProjectName.GetUpperBound(0)
                    strJustFileName = strJustFileName & strSplitNewProjectName(i)
                Next
            End If

            strInputDBPath = strProjectLocation & "\" & strJustFileName & ".idb"
            strSRDPath = strProjectLocation & "\" & strJustFileName & ".sdb"
            strOutputDBPath = strProjectLocation & "\" & strJustFileName & ".odb"

            ' Only the .idb decides whether the name is taken. On Yes, all three files are
            ' deleted, and File.Delete does not raise an error for a missing .sdb or .odb.
            If File.Exists(strInputDBPath) Then
                'Database already exist 

                dlgResponse = MsgBox("A Project With The Same Name Already Exist. Do You Want To Overwrite This Project?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "File Already Exist")
                If dlgResponse = MsgBoxResult.Yes Then
                    'User wanted to overwite the file
                    File.Delete(strInputDBPath)
                    File.Delete(strOutputDBPath)
                    File.Delete(strSRDPath)
                ElseIf dlgResponse = MsgBoxResult.No Then
                    'User does not want to overwrite file
                    Exit Sub
                End If
            End If

            ' File.Copy does not overwrite. So an .sdb or .odb left behind without its .idb makes
            ' the copy throw, the error is logged, and no row is inserted.
            If connectToData(cnt, "") = True Then
                'Create a copy of the database
                File.Copy(Application.StartupPath & "\Data\Template\InputTemplate.idb", strInputDBPath)
                File.Copy(Application.StartupPath & "\Data\Template\SRDTemplate.sdb", strSRDPath)
                File.Copy(Application.StartupPath & "\Data\Template\OutputTemplate.odb", strOutputDBPath)

                ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls
                ' must stay in the column order of the INSERT.
                str_SQL = "INSERT INTO tblProjects ( ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath ) VALUES (?, ?, ?, ?);"
                cmd.CommandText = str_SQL
                cmd.Connection = cnt
                cmd.Parameters.AddWithValue("ProjectName", strNewProjectName)
                cmd.Parameters.AddWithValue("InputDatabasePath", strInputDBPath)
                cmd.Parameters.AddWithValue("OutputDatabasePath", strOutputDBPath)
                cmd.Parameters.AddWithValue("SRDPath", strSRDPath)
                cmd.ExecuteNonQuery()


                ' @@IDENTITY returns the autonumber generated on this connection, so it must run
                ' on cnt before the Finally disconnects it. A fresh command is used so the INSERT
                ' parameters are not carried along.
                str_SQL = "SELECT @@IDENTITY;"

                cmd = New OleDbCommand(str_SQL, cnt)
                Dim reader As OleDbDataReader = cmd.ExecuteReader()

                reader.Read()
                intProject_ID = CInt(reader.Item(0))

                reader.Close()

                dlgResponse = MsgBox("Would You Like To Open The New Project Now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Open Project")
                ' On Yes, checkDatabase opens the project by its new ID. The status bar, explorer
                ' and menus are refreshed only when the global project name now differs from the
                ' snapshot taken on entry. blnCloseForm is set either way.
                If dlgResponse = MsgBoxResult.Yes Then
                    'User wants to open project
                    checkDatabase(intProject_ID)
                    If Not strLocationForCurrentProject = strProjectName Then
                        setConnectionStatus(MdiAppWindow.UltraStatusBar1, MdiAppWindow.ImageList1)
                        InitializeExplorerDisplay()
                        EnabelDisableMenuItems(MdiAppWindow.UltraToolbarsManager1, True)
                    End If

                    blnCloseForm = True
                ElseIf dlgResponse = MsgBoxResult.No Then
                    'User does not wants to open new project
                End If
            End If

            Exit Sub

        Catch ex As Exception
            WriteUnhandledError("cmdCreate_Click", "modProjectManager", ex, str_SQL)
        Finally
            disconnectFromData(cnt)
            cnt = Nothing
            cmd = Nothing
            strSplitNewProjectName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Registers a project over database files that already exist, without copying anything. The
    ''' GISPath column and its parameter are included only when strGISDirectory is non-empty. VB
    ''' treats Nothing as equal to "", so a Nothing directory takes the four-column form. Null name
    ''' and path arguments are stored as empty strings. Reading the new ID and the optional open
    ''' follow the same steps as CreateNewProject.
    ''' </summary>
    Public Sub CreateProjectFromExisting(ByRef strNewProjectName As String, ByRef strInputDBPath As String, _
                                         ByRef strODBPath As String, ByRef strSRDPath As String, _
                                         ByRef strGISDirectory As String, Optional ByRef blnCloseForm As Boolean = False)

        Dim strSQL As String = ""
        Dim cnt As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim intProjectID As Integer = 0
        Dim currentProject As String = strProjectName

        Try

            cnt = New OleDbConnection()
            cmd = New OleDbCommand()
            Dim command As New OleDbCommand()

            If connectToData(cnt, "") = True Then
                'See if this is a GIS Project
                If Not strGISDirectory = "" Then
                    'Currently opened project contains GIS Data
                    strSQL = "INSERT INTO tblProjects ( ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath, GISPath ) " & _
                             "VALUES(?, ?, ?, ?, ?); "
                Else
                    strSQL = "INSERT INTO tblProjects ( ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath) " & _
                             "VALUES(?, ?, ?, ?); "

                End If

                cmd.Connection = cnt
                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("ProjectName", If(strNewProjectName, ""))
                cmd.Parameters.AddWithValue("InputDatabasePath", If(strInputDBPath, ""))
                cmd.Parameters.AddWithValue("OutputDatabasePath", If(strODBPath, ""))
                cmd.Parameters.AddWithValue("SRDPath", If(strSRDPath, ""))
                ' Added last because its ? is the fifth placeholder; the number of parameters must
                ' match whichever SQL was chosen above.
                If Not strGISDirectory = "" Then cmd.Parameters.AddWithValue("GISPath", strGISDirectory)
                cmd.ExecuteNonQuery()

                strSQL = "SELECT @@IDENTITY;"

                command = New OleDbCommand(strSQL, cnt)
                Dim reader As OleDbDataReader = command.ExecuteReader

                reader.Read()
                intProjectID = CInt(reader.Item(0))
                reader.Close()

                ' 36 is MsgBoxStyle.Question (32) plus MsgBoxStyle.YesNo (4), the same dialog the
                ' other routines build by name.
                Select Case MsgBox("Would You Like To Open The New Project Now?", 36, "Open Project")
                    Case MsgBoxResult.Yes
                        'User wants to open new project
                        checkDatabase(intProjectID)

                        If Not currentProject = strProjectName Then
                            setConnectionStatus(MdiAppWindow.UltraStatusBar1, MdiAppWindow.ImageList1)
                            InitializeExplorerDisplay()
                            EnabelDisableMenuItems(MdiAppWindow.UltraToolbarsManager1, True)
                        End If

                        blnCloseForm = True
                    Case MsgBoxResult.No
                        'User does not want to open new project            
                End Select
            End If

        Catch ex As Exception
            WriteUnhandledError("CreateProjectFromExisting", "modProjectManager", ex, strSQL)
        Finally
            disconnectFromData(cnt)
            cnt = Nothing
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the new name to tblProjects. If the explorer is open, it then checks whether the
    ''' renamed project is the current one and, if so, updates the global name, the Study node text
    ''' and the status bar. The result is True once the UPDATE has run, even when no row matched the
    ''' ID. A Nothing name is stored as an empty string.
    ''' </summary>
    Public Function RenameProject(ByRef intProjectID As Integer, ByRef strNewProjectName As String) As Boolean
        'Purpose:      To rename a BEACH project.
        'Parameters:   intProjectID:  ID of the project to rename
        '              strNewProjectName: What to call the project
        'Returns:      Success/Failure of the operation

        'Local variables
        Dim str_SQL As String = ""
        Dim cnt As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim bolReturn As Boolean = False

        Try

            cmd = New OleDbCommand
            cnt = New OleDbConnection
            bolReturn = False


            If connectToData(cnt, "") = True Then
                'Update the project information 
                str_SQL = "UPDATE tblProjects SET tblProjects.ProjectName = ? WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"

                cmd.CommandText = str_SQL
                cmd.Connection = cnt
                cmd.Parameters.AddWithValue("ProjectName", If(strNewProjectName, ""))
                cmd.ExecuteNonQuery()
                ' Cleared because cmd is reused for the SELECT below, which has no placeholders.
                cmd.Parameters.Clear()

                'Refresh the name of the project in explorer if this project is currently open
                If Not Explorer Is Nothing Then
                    ' When the explorer is closed this lookup is skipped, so the global project
                    ' name stays unchanged even if the renamed project is the current one.
                    str_SQL = "SELECT tblProjects.CurrentProject FROM tblProjects WHERE tblProjects.ProjectsID = " & intProjectID
                    cmd.CommandText = str_SQL
                    Dim reader As OleDbDataReader = cmd.ExecuteReader
                    If reader.Read() Then
                        If CBool(reader("CurrentProject")) Then
                            strProjectName = strNewProjectName
                            If Explorer IsNot Nothing Then
                                Explorer.tvNavigationTree.GetNodeByKey("Study").Text = strProjectName
                            End If

                            setConnectionStatus(MdiAppWindow.UltraStatusBar1, MdiAppWindow.ImageList1)
                        End If
                    End If
                    reader.Close()
                End If

                bolReturn = True

            End If
        Catch ex As Exception
            WriteUnhandledError("RenameProject", "modProjectManager", ex, str_SQL)
        Finally
            disconnectFromData(cnt)
            cnt = Nothing
            cmd = Nothing
            RenameProject = bolReturn
        End Try

    End Function

    ''' <summary>
    ''' Reads whether the project is current, then writes the GIS path and/or the three database
    ''' paths according to the two flags, and finally reconnects or redraws. With both flags False,
    ''' nothing is written, yet the success message still shows and the result is True. Finally
    ''' assigns the result, so each early Exit Function and any caught error returns False.
    ''' </summary>
    Public Function UpdateDatabaseLocations(ByRef intProjectID As Integer, ByRef strInputDB As String, _
                                            ByRef strODB As String, ByRef strSRD As String, ByRef strImageFile As String, _
                                            ByVal bolGISPathChanged As Boolean, ByVal bolDataBasePathsChanged As Boolean) As Boolean
        'Purpose:      To Update the database locations stored in tblProjects.
        'Parameters:   intProjectID: The ProjectID
        '              strInputDB: New location for InputDatabase
        '              strODB: New location for OutputDatabase
        '              strSRD:  new location for SRDDatabase
        '              strImageFile:  New location for the spatial data
        '              bolGISPathChanged: True if the spatial data location has changed for the project
        '              bolDataBasePathsChanged: True if one of the database paths changed
        'Returns:      Success/Failure of the operation

        'Local variables   
        Dim str_SQL As String = ""
        Dim cnt As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim reader As OleDbDataReader = Nothing
        Dim bolReturn As Boolean = False
        Dim bolOpen As Boolean = False

        Try

            cnt = New OleDbConnection
            cmd = New OleDbCommand
            bolReturn = False

            If connectToData(cnt, "") Then
                cmd.Connection = cnt
                str_SQL = "SELECT tblProjects.CurrentProject FROM(tblProjects) WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"
                cmd.CommandText = str_SQL
                reader = cmd.ExecuteReader
                If reader.Read Then
                    ' Implicit conversion of the stored flag. bolOpen later decides whether
                    ' database paths may change and which refresh branch runs.
                    bolOpen = reader("CurrentProject")
                    reader.Close()
                Else
                    MsgBox("Project Not Found.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Application Error")
                    reader.Close()
                    ' An unknown ID ends here with False before anything is written.
                    Exit Function
                End If
                'Update the gis path if changed
                If bolGISPathChanged = True Then
                    ' This update runs before the open-project check below. So when that check
                    ' refuses a database-path change, the new GIS path is already saved, although
                    ' the function returns False.
                    str_SQL = "UPDATE tblProjects SET tblProjects.GISPath=? WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"
                    cmd.CommandText = str_SQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("GISPath", If(strImageFile, ""))
                    cmd.ExecuteNonQuery()
                End If
                'Update the database paths if changed
                If bolDataBasePathsChanged = True Then
                    ' Paths of the current project can change only while the explorer is closed.
                    ' As a result, whenever the reconnect prompt is reached with bolOpen True,
                    ' Explorer was Nothing.
                    If (bolOpen = True) AndAlso (Not (Explorer Is Nothing)) Then
                        MsgBox("You can not change the database locations for a project which is currenlty open." & vbCrLf & "Either close the Study Explorer or open a different project, then try again.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error")
                        Exit Function
                    Else
                        str_SQL = "UPDATE tblProjects SET tblProjects.InputDatabasePath = ?, tblProjects.OutputDatabasePath = ?, tblProjects.SRDPath = ? WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"
                        cmd.CommandText = str_SQL
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("InputDatabasePath", If(strInputDB, ""))
                        cmd.Parameters.AddWithValue("OutputDatabasePath", If(strODB, ""))
                        cmd.Parameters.AddWithValue("SRDPath", If(strSRD, ""))
                        cmd.ExecuteNonQuery()
                    End If
                End If

                MsgBox("File location(s) successfully updated.", MsgBoxStyle.OkOnly, "Complete")
                'Reconnect
                If bolDataBasePathsChanged = True Then
                    Select Case MsgBox("Would you like to open the updated project now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Open Project")
                        Case MsgBoxResult.Yes
                            'Reconnect
                            checkDatabase(intProjectID)
                            setConnectionStatus(MdiAppWindow.UltraStatusBar1, MdiAppWindow.ImageList1)
                            InitializeExplorerDisplay()
                            EnabelDisableMenuItems(MdiAppWindow.UltraToolbarsManager1, True)
                        Case MsgBoxResult.No
                            If bolOpen = True Then
                                checkDatabase(True)
                                If strProjectName = "" Then
                                    setConnectionStatus(MdiAppWindow.UltraStatusBar1, MdiAppWindow.ImageList1)
                                    MsgBox("One or more of the databases entered could not be connected to.  You will need " & vbCrLf & "to use the Project Manager to repair your project.", vbExclamation + vbOKOnly, "Attention")
                                    EnabelDisableMenuItems(MdiAppWindow.UltraToolbarsManager1, True)
                                End If
                            End If
                    End Select
                ElseIf bolGISPathChanged = True Then
                    ' A GIS-only change needs just a map redraw. It happens only when the project
                    ' is current and the explorer is open, because RefreshMapDisplay reads the
                    ' Explorer form.
                    If bolOpen = True Then
                        If Not Explorer Is Nothing Then
                            Call RefreshMapDisplay()
                        End If
                    End If
                End If

                bolReturn = True

            End If

            Exit Function

        Catch ex As Exception
            WriteUnhandledError("UpdateDatabaseLocations", "modProjectManager", ex, str_SQL)
            Exit Function
        Finally
            disconnectFromData(cnt)
            cnt = Nothing
            cmd = Nothing
            UpdateDatabaseLocations = bolReturn
        End Try

    End Function

    ''' <summary>
    ''' Copies an existing project's three database files to new names under strProjectLocation and
    ''' registers the copies as a new project; the source's GIS path is not carried over. The file
    ''' name is derived from strNewProjectName exactly as in CreateNewProject. Unlike the create
    ''' routines, opening uses SetupLinkedTables with the new ID and always refreshes the explorer,
    ''' status bar and menus.
    ''' </summary>
    Public Function CloneProject(ByVal intProjectID As Integer, ByVal strNewProjectName As String, ByVal strProjectLocation As String, _
                                 Optional ByRef blnCloseForm As Boolean = False) As Boolean

        Dim cnt As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim str_SQL As String = ""
        Dim strInputDBPath As String = ""
        Dim strODBPath As String = ""
        Dim strSRDPath As String = ""
        Dim strSplitNewProjectName() As String = Nothing
        Dim strJustFileName As String = ""
        Dim intLoop As Integer = 0
        Dim bolReturn As Boolean = False
        Dim strInputDB As String = ""
        Dim strODB As String = ""
        Dim strSRD As String = ""
        Dim intNewProjectID As Integer = 0

        Try
            cnt = New OleDbConnection()
            cmd = New OleDbCommand()
            bolReturn = False

            'Get the file paths

            strSplitNewProjectName = strNewProjectName.Split(" "c)

            'This is so that if the projectname contains spaces, need to remove them.
            If strSplitNewProjectName.GetLength(0) <= 1 Then
                strJustFileName = strSplitNewProjectName(0)
            Else
                For intLoop = 0 To strSplitNewProjectName.GetUpperBound(0)
                    strJustFileName = strJustFileName & strSplitNewProjectName(intLoop)
                Next
            End If

            strInputDBPath = strProjectLocation & "\" & strJustFileName & ".idb"
            strODBPath = strProjectLocation & "\" & strJustFileName & ".odb"
            strSRDPath = strProjectLocation & "\" & strJustFileName & ".sdb"

            ' As in CreateNewProject, only the .idb is checked. On Yes, all three target files are
            ' deleted before the source row is looked up.
            If File.Exists(strInputDBPath) Then
                'Database already exists
                Select Case MsgBox("A Project With The Same Name Already Exist. Do You Want To Overwrite This Project?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "File Already Exist")
                    Case MsgBoxResult.Yes
                        'User wanted to overwite the file
                        File.Delete(strInputDBPath)
                        File.Delete(strODBPath)
                        File.Delete(strSRDPath)
                    Case MsgBoxResult.No
                        Exit Function
                End Select
            End If

            If connectToData(cnt, "") = True Then

                str_SQL = "SELECT tblProjects.InputDatabasePath, tblProjects.OutputDatabasePath, tblProjects.SRDPath FROM(tblProjects) WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"
                cmd.CommandText = str_SQL
                cmd.Connection = cnt

                Dim objReader As OleDbDataReader = cmd.ExecuteReader
                If objReader.Read Then
                    strInputDB = CStr(objReader("InputDatabasePath"))
                    strODB = CStr(objReader("OutputDatabasePath"))
                    strSRD = CStr(objReader("SRDPath"))

                Else
                    bolReturn = False
                    Exit Function
                End If

                objReader.Close()
                objReader = Nothing

                ' The stored source paths are copied as they are. A missing source file, or an
                ' existing target file (File.Copy does not overwrite), throws; the error is logged
                ' and no row is inserted.
                File.Copy(strInputDB, strInputDBPath)
                File.Copy(strODB, strODBPath)
                File.Copy(strSRD, strSRDPath)

                str_SQL = "INSERT INTO tblProjects ( ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath ) VALUES (?, ?, ?, ?);"
                cmd.CommandText = str_SQL
                cmd.Connection = cnt
                ' The Parameters collection is still empty here because the SELECT above used
                ' none, and the order must follow the placeholders.
                cmd.Parameters.AddWithValue("ProjectName", strNewProjectName)
                cmd.Parameters.AddWithValue("InputDatabasePath", strInputDBPath)
                cmd.Parameters.AddWithValue("OutputDatabasePath", strODBPath)
                cmd.Parameters.AddWithValue("SRDPath", strSRDPath)
                cmd.ExecuteNonQuery()

                ' Set as soon as the row exists. If reading the new ID or opening the project then
                ' fails, the error is logged but the function still returns True.
                bolReturn = True

                str_SQL = "SELECT @@IDENTITY;"

                cmd = New OleDbCommand(str_SQL, cnt)
                Dim rdrIdentity As OleDbDataReader = cmd.ExecuteReader()

                rdrIdentity.Read()
                intNewProjectID = CInt(rdrIdentity.Item(0))

                rdrIdentity.Close()

                Select Case MsgBox("Would You Like To Open The New Project Now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Open Project")
                    Case MsgBoxResult.Yes
                        'User wants to open project
                        SetupLinkedTables(intNewProjectID)
                        setConnectionStatus(MdiAppWindow.UltraStatusBar1, MdiAppWindow.ImageList1)
                        InitializeExplorerDisplay()
                        EnabelDisableMenuItems(MdiAppWindow.UltraToolbarsManager1, True)
                        blnCloseForm = True
                    Case MsgBoxResult.No
                        'User does not want to open project
                End Select
            End If

        Catch ex As Exception
            WriteUnhandledError("CloneProject", "modProjectManager", ex, str_SQL)
        Finally
            disconnectFromData(cnt)
            cnt = Nothing
            cmd = Nothing
            CloneProject = bolReturn
        End Try

    End Function
    ''' <summary>
    ''' Draws/Initializes the explorer for study
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitializeExplorerDisplay()
        ' A project counts as loaded only when both the database path and the project name are
        ' set. Otherwise any open explorer is closed and its reference cleared.
        If strDatabaseFilePath <> "" And strProjectName <> "" Then
            If Explorer Is Nothing Then
                ' A new explorer form is created only when none exists; an existing one is reset
                ' in place instead.
                Dim frmNewExplorer As New frmExplorer(MdiAppWindow.UltraStatusBar1, MdiAppWindow.ImageList1)
                frmNewExplorer.MdiParent = MdiAppWindow
                frmNewExplorer.Show()
            Else
                LoadShorelineObjects(Explorer.tvNavigationTree, True)
                Explorer.AxMap1.RemoveAllLayers()
                Explorer.ugDataGrid.Text = ""
                ' The slider holds 100 minus the saved transparency. For example, a saved 30 gives
                ' a slider value of 70, which RefreshMapDisplay turns back into a transparency of
                ' 30.
                Explorer.tbTransparency.Value = 100 - My.Settings.MapTransparency

                ' Must follow RemoveAllLayers and the slider reset, since RefreshMapDisplay adds
                ' the layers again and applies transparency read from the slider.
                RefreshMapDisplay()

                Explorer.pgProfileView.Visible = False
                Explorer.pgPlanView.Visible = False
                ' So is the Scenario tab's scenario, until a scenario of this project is shown.
                Explorer.panScenario.Visible = False
                Explorer.txtScenarioID.Text = ""
            End If
        ElseIf Not Explorer Is Nothing Then
            Explorer.Close()
            Explorer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Retrieves all the latest layers and refresh the map with these layers.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshMapDisplay()
        ' Requires Explorer to be set, since both branches dereference it; the callers in this
        ' module call it only while the explorer is open. When RetrieveAvailableLayers reports
        ' layers, the list view is filled first, because AddLayersToMap takes that list to decide
        ' what goes on the map.
        If RetrieveAvailableLayers() Then
            ' A new settings object replaces the shared objGISSettings on each refresh, so it
            ' reads from the current global strGISPath.
            objGISSettings = New clsGISSettings(strGISPath)
            objGISSettings.ReadGISLayerSettings()
            AddLayersToListBox(Explorer.lvItems)
            AddLayersToMap(Explorer.AxMap1, Explorer.lvItems)
            Explorer.AxMap1.ZoomToMaxVisibleExtents()
            Explorer.UltraToolbarsManager1.Enabled = True
            Explorer.AxMap1.Enabled = True
            Explorer.lvItems.Enabled = True
            ' Converts the slider back to transparency, for example slider 70 applies 30.
            SetTransparency(Explorer.AxMap1, 100 - Explorer.tbTransparency.Value)

            'Set Cursor to Arrow by Default.
            Explorer.AxMap1.MapCursor = MapWinGIS.tkCursor.crsrArrow
            Explorer.AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmNone

        Else
            'No GIS Layers Available.
            Explorer.UltraToolbarsManager1.Enabled = False
            ' With no layers, the toolbar, map and list are disabled and the list emptied; layers
            ' already on the map are not removed here.
            Explorer.AxMap1.Enabled = False
            Explorer.lvItems.Enabled = False
            Explorer.lvItems.Items.Clear()
        End If
    End Sub
End Module
