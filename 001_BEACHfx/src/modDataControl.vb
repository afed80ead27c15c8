' Manages OLE DB connections to the Jet governor database and to each project's input (IDB),
' output (ODB) and storm response (SRD) databases, and checks and upgrades them before a project
' is opened. checkDatabase drives the flow. It opens the governor at strDatabaseFilePath, reads
' its version and looks up the chosen project row. It then validates the three project paths,
' reads the IDB and ODB version tables, runs upgrades in IDB, ODB, governor order, and ends by
' calling SetupLinkedTables. SetupLinkedTables and RemoveLinks use an ADOX catalog on the governor
' to drop its linked tables, and SetupLinkedTables recreates links from the ztblLink_ lists, while
' connectToData, disconnectFromData and dataIsOpen are the helpers they share. The two module
' fields hold the upgrade progress form and whether it is showing during one checkDatabase call.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices

Partial Module modDataControl
    ''' <summary>
    ''' Progress form for the upgrade path; checkDatabase creates a new one on each call and shows
    ''' it only when the user agrees to upgrade the governor.
    ''' </summary>
    Private frmUpgradeProgress As frmUpgradeDatabase
    ''' <summary>
    ''' Records whether frmUpgradeProgress was shown, so the Finally block of checkDatabase closes
    ''' it only in that case and then resets the flag for the next call.
    ''' </summary>
    Private blnUpgradeFormIsVisible As Boolean = False

    ''' <summary>
    ''' Returns True only when the connection's State is Open. A Nothing argument makes the State
    ''' access throw; the error is logged and the function falls back to its default result, False.
    ''' </summary>
    Public Function dataIsOpen(ByRef objTemp As OleDbConnection) As Boolean
        Try
            dataIsOpen = objTemp.State = ConnectionState.Open
        Catch ex As Exception
            WriteUnhandledError("dataIsOpen", "modDataControl", ex, "")
        End Try
    End Function

    ''' <summary>Tells the user that the project's linked files could not be reached.</summary>
    Private Sub ShowProjectFilesNotFound()
        MsgBox("There was a problem accessing the linked Project files." & ControlChars.NewLine &
               "This could be caused by moving and/or deleting any project files." & ControlChars.NewLine &
               "Please use the Project Manager to locate the missing files.", MsgBoxStyle.Critical, "Connection Error")
    End Sub

    ''' <summary>
    ''' Points the caller's connection object at a Jet database and opens it, returning True on
    ''' success. With no path it opens the governor at strDatabaseFilePath; otherwise it opens
    ''' strDatabasePath, which checkDatabase uses for the project's IDB and ODB. An OleDbException
    ''' returns False without a message so the caller can show its own; any other exception is
    ''' logged and also leaves the default False.
    ''' </summary>
    Public Function connectToData(ByRef connOLEDB As OleDbConnection, Optional ByVal strDatabasePath As String = "") As Boolean
        Dim tempConnString As String = ""

        Try
            ' An open connection is closed first because ADO.NET does not allow the
            ' ConnectionString of an open connection to be changed; this lets one connection
            ' object be reused for different files in turn.
            If dataIsOpen(connOLEDB) Then
                'If the database is connected, disconnect from it
                disconnectFromData(connOLEDB)
            End If

            'If a database path was specified use instead of global path
            If strDatabasePath = "" Then
                tempConnString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA SOURCE=" & strDatabaseFilePath
            Else
                tempConnString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA SOURCE=" & strDatabasePath
            End If

            connOLEDB.ConnectionString = tempConnString

            connOLEDB.Open()

            connectToData = True
        Catch ex As OleDbException
            connectToData = False
        Catch ex As Exception
            WriteUnhandledError("connectToData", "modDataControl", ex, "")
        End Try
    End Function

    ''' <summary>
    ''' Closes the connection only if it exists and is open, so a Nothing or already closed
    ''' connection is left alone; the cleanup code in checkDatabase relies on this to call it on
    ''' every connection without testing them first.
    ''' </summary>
    Public Sub disconnectFromData(ByRef connOLEDB As OleDbConnection)
        Try
            If Not connOLEDB Is Nothing Then
                If dataIsOpen(connOLEDB) Then connOLEDB.Close()
            End If
        Catch ex As Exception
            WriteUnhandledError("disconnectFromData", "modDataControl", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Validates and, if needed, upgrades the governor and the current project's databases,
    ''' returning False when the project must not be opened. An intProjectID of -1 selects the
    ''' project flagged CurrentProject in tblProjects; any other value selects that ProjectsID. When
    ''' strDatabaseFilePath is empty nothing is checked and True is returned. Each Exit Function
    ''' inside the Try still runs the Finally block, which copies retVal into the result, so retVal
    ''' has to be set before every exit.
    ''' </summary>
    Public Function checkDatabase(Optional ByVal intProjectID As Integer = -1) As Boolean
        Dim connInput As OleDbConnection = Nothing
        Dim conn As OleDbConnection = Nothing
        Dim cmdInputPath As OleDbCommand = Nothing
        Dim rsInputPath As OleDbDataReader = Nothing
        Dim rs As OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim needGovOfflineUpgrade As Boolean = False
        Dim needPossibleUpgrade As Boolean = False
        Dim retVal As Boolean = False
        Dim intMsgBoxResult As Integer = 0
        Dim boolUpgradeAttempted As Boolean = False
        Dim colUpdateData As Collection = Nothing
        Dim recProjectData As UpdateProjects = Nothing
        Dim iDBver As Single = 0
        Dim oDBver As Single = 0
        Dim globalVer As Single = 0

        Try
            ' Start from success; each failure branch below clears retVal before leaving.
            retVal = True
            needGovOfflineUpgrade = False
            needPossibleUpgrade = False
            boolUpgradeAttempted = False

            conn = New OleDbConnection
            cmdInputPath = New OleDbCommand
            colUpdateData = New Collection

            frmUpgradeProgress = New frmUpgradeDatabase
            blnUpgradeFormIsVisible = False

            'only check if the database file exists
            If strDatabaseFilePath <> "" Then
                If connectToData(conn) Then
                    ' Drops every linked table in the governor before any project file is checked
                    ' or upgraded; SetupLinkedTables rebuilds the links for the chosen project at
                    ' the end of this method.
                    RemoveLinks("PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA SOURCE=" & strDatabaseFilePath)
                    'Compare Version
                    strSQL = "SELECT Version FROM ztblVersion ORDER BY ztblVersion.Version DESC;"
                    cmdInputPath.CommandText = strSQL
                    cmdInputPath.Connection = conn
                    ' The query sorts descending, so the single Read lands on the highest version
                    ' recorded. Example: with rows 3.2 and 3.4, globalVer is 3.4 and no governor
                    ' upgrade is flagged; with 3.3 as the highest, it is flagged.
                    rs = cmdInputPath.ExecuteReader
                    rs.Read()
                    globalVer = CSng(rs("Version"))

                    Select Case globalVer
                        Case Is < 3.4F
                            needGovOfflineUpgrade = True
                        Case Else

                    End Select

                    rs.Close()
                Else
                    retVal = False
                    MsgBox("A connection to the database you specified could not be established.  " + ControlChars.NewLine + "Please ensure that the database you are connecting to is a valid Shoreline Protection database.", MsgBoxStyle.Critical, "Connection Failed")
                    Exit Function
                End If

                ' From here on, an OleDbException is handled by the outer Catch as a project
                ' problem that clears the CurrentProject flags, instead of only being reported as
                ' a failed connection.
                boolUpgradeAttempted = True

                ' Only the user's answer is taken here and the progress form shown; the governor
                ' upgrade itself runs after the IDB and ODB upgrades.
                If needGovOfflineUpgrade Then
                    intMsgBoxResult = MsgBox("Incorrect Governor Database Version. Would You Like To" + ControlChars.NewLine +
                                            "Upgrade Your Database Now? (Your IDB/ODB/SRD will also be upgraded if they are out of date)",
                                            CType(CInt(MsgBoxStyle.Critical) + CInt(MsgBoxStyle.YesNo) + CInt(MsgBoxStyle.Question), MsgBoxStyle), "Incorrect Database Version")
                    Select Case intMsgBoxResult
                        Case MsgBoxResult.Yes
                            'GOVERNOR is 5% of the progress bar
                            blnUpgradeFormIsVisible = True
                            frmUpgradeProgress.Show()
                            Call IncrementProgressBar(5)
                        Case MsgBoxResult.No
                            MsgBox("Full Functionality will not be available until you upgrade your database.", MsgBoxStyle.Exclamation, "Upgrade Not Performed")
                            ' Answering No makes the method return False but does not stop the
                            ' checks below; needGovOfflineUpgrade stays set, so the IDB and ODB
                            ' questions are not asked and the governor upgrade step is still
                            ' reached.
                            retVal = False
                        Case Else
                    End Select
                End If

                'GOVERNOR IS DONE.  The program will determine if the governor needs to be updated
                'anyway for efficiency below so there is no need to update the governor twice

                IncrementProgressBar(10)

                'What is the current project selected
                If intProjectID = -1 Then
                    ' With the default -1, the row whose CurrentProject flag is True is used; if
                    ' several rows are flagged, only the first one read is taken.
                    strSQL = "SELECT * FROM tblProjects" & vbTab & "WHERE tblProjects.CurrentProject = True;"
                Else
                    strSQL = "SELECT * FROM tblProjects WHERE tblProjects.ProjectsID = " & intProjectID & ";"
                End If

                cmdInputPath.CommandText = strSQL
                rsInputPath = cmdInputPath.ExecuteReader()
                ' No matching row, because there are no projects, none is flagged, or the ID is
                ' unknown, ends the check with False and an empty strProjectName.
                If rsInputPath.HasRows Then
                    rsInputPath.Read()
                    recProjectData = New UpdateProjects
                    recProjectData.ProjectID = CInt(rsInputPath("ProjectsID"))
                    recProjectData.ProjectName = CStr(rsInputPath("ProjectName"))
                    recProjectData.Input_Path = CStr(rsInputPath("InputDatabasePath"))
                    recProjectData.Output_Path = CStr(rsInputPath("OutputDatabasePath"))
                    recProjectData.SRD_Path = CStr(rsInputPath("SRDPath"))
                Else
                    MsgBox("There was a problem determining which project to open.  This could happen if no projects exist or if none are currently selected." & vbNewLine & _
                           "Please use the Project Manager to either create a new project or select the project you would like to open.", MsgBoxStyle.Information, "Current Project Not Found")
                    strProjectName = ""
                    retVal = False
                    Exit Function
                End If

                rsInputPath.Close()

                'We need to get the database paths so we can check their versions and update them if necessary
                'check to ensure the database path is still valid
                If Not CheckDatabaseConnection(conn, recProjectData, recProjectData.Input_Path, recProjectData.ProjectName, DatabaseType.Input) Then
                    ' The IDB, ODB and SRD paths are checked in that order with
                    ' CheckDatabaseConnection, and the first failure ends the check.
                    ' strProjectName is cleared only when clsFormInstances.Explorer is Nothing;
                    ' otherwise the current name is left as it is.
                    If clsFormInstances.Explorer Is Nothing Then strProjectName = ""
                    retVal = False
                    Exit Function
                End If

                If Not CheckDatabaseConnection(conn, recProjectData, recProjectData.Output_Path,
                    recProjectData.ProjectName, DatabaseType.Output) Then
                    If clsFormInstances.Explorer Is Nothing Then strProjectName = ""
                    retVal = False
                    Exit Function
                End If

                If Not CheckDatabaseConnection(conn, recProjectData, recProjectData.SRD_Path,
                    recProjectData.ProjectName, DatabaseType.StormResponse) Then
                    If clsFormInstances.Explorer Is Nothing Then strProjectName = ""
                    retVal = False
                    Exit Function
                End If

                colUpdateData.Add(recProjectData)

                'now we need to open a connection to the Input Path to check the DB and Versioning
                'information
                connInput = New OleDbConnection
                ' The IDB is opened on its own connection, connInput, which is later pointed at
                ' the ODB by the second connectToData call.
                If Not connectToData(connInput, recProjectData.Input_Path) Then
                    retVal = False
                    strProjectName = ""
                    Call ShowProjectFilesNotFound()
                    Exit Function
                End If

                strSQL = "SELECT DatabaseVersion FROM tblInputVersion ORDER BY DatabaseVersion DESC;"
                cmdInputPath.Connection = connInput
                cmdInputPath.CommandText = strSQL

                rs = cmdInputPath.ExecuteReader()
                ' A version table with no rows leaves iDBver at 0, so the file is compared against
                ' INPUT_OUTPUT_VERSION_SUPPORT_CURRENT as version zero.
                iDBver = 0
                If rs.HasRows Then
                    rs.Read()
                    iDBver = CSng(rs("DatabaseVersion"))
                End If

                'close the connection to the IDB
                rs.Close()
                ' The IDB connection is closed before the upgrade, which is handed only the file
                ' path and the version just read.
                disconnectFromData(connInput)

                needPossibleUpgrade = iDBver < INPUT_OUTPUT_VERSION_SUPPORT_CURRENT

                If needPossibleUpgrade Then
                    ' AndAlso short-circuits: when needGovOfflineUpgrade is set, this question is
                    ' not shown and the IDB upgrade goes ahead. Only a No answer stops the project
                    ' from opening.
                    If Not needGovOfflineUpgrade AndAlso MsgBox("The IDB you are attempting to open is an older version and may not be compatible with the current Governor.  Would you like to upgrade your IDB?  Your ODB and SRD will also be upgraded if required.", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Attention") = MsgBoxResult.No Then
                        MsgBox("Project cannot be opened by this version of Beach-fx until your IDB has been upgraded.", MsgBoxStyle.Information, "Unable to Open Project")
                        If clsFormInstances.Explorer Is Nothing Then strProjectName = ""
                        retVal = False
                        Exit Function
                    End If
                    ' A False result from the upgrade aborts the open with an empty
                    ' strProjectName.
                    If Not UpdateInputDatabase(iDBver, recProjectData.Input_Path) Then
                        MsgBox("An error occured while attempting to update the intput database.", MsgBoxStyle.Exclamation, "Update Error")
                        strProjectName = ""
                        retVal = False
                        Exit Function
                    End If
                End If 'needPossibleUpgrade

                'If the IDB was flagged for an upgrade in needPossibleUpgrade, the ODB
                'is upgraded without asking again.

                'now we need to open a connection to the Output Path to check the DB and Versioning
                'information
                If Not connectToData(connInput, recProjectData.Output_Path) Then
                    retVal = False
                    strProjectName = ""
                    Call ShowProjectFilesNotFound()
                    Exit Function
                End If

                ' Same pattern as the IDB: the highest DatabaseVersion wins, and an empty table
                ' gives 0.
                strSQL = "SELECT DatabaseVersion FROM tblOutputVersion ORDER BY DatabaseVersion DESC;"
                cmdInputPath.Connection = connInput
                cmdInputPath.CommandText = strSQL

                rs = cmdInputPath.ExecuteReader()
                oDBver = 0
                If rs.HasRows Then
                    rs.Read()
                    oDBver = CSng(rs("DatabaseVersion"))
                End If

                'close the connection to the ODB
                rs.Close()
                disconnectFromData(connInput)

                ' The ODB has its own threshold of 1.8 rather than the shared constant. Example:
                ' an oDBver of 1.7 is upgraded, while 1.8 or higher is left as it is. The question
                ' is asked only when neither the governor nor the IDB step has already committed
                ' to an upgrade.
                If oDBver < 1.8F Then
                    If (Not needGovOfflineUpgrade And Not needPossibleUpgrade) AndAlso MsgBox("The ODB you are attempting to open is an older version and may not be compatible with the current Governor.  Would you like to upgrade your ODB?  Your SRD will also be upgraded if required.", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Attention") = MsgBoxResult.No Then
                        MsgBox("Project cannot be opened by this version of Beach-fx until your ODB has been upgraded.", MsgBoxStyle.Information, "Unable to Open Project")
                        If clsFormInstances.Explorer Is Nothing Then strProjectName = ""
                        retVal = False
                        Exit Function
                    End If
                    If Not UpdateOutputDatabase(oDBver, recProjectData.Output_Path) Then
                        MsgBox("An error occured while attempting to update the output database.", MsgBoxStyle.Exclamation, "Update Error")
                        strProjectName = ""
                        retVal = False
                        Exit Function
                    End If
                End If

                ' Runs after the IDB and ODB upgrades. Its steps reach project tables (3.0 to 3.1
                ' updates tblFunctionType), so the links are made first and made again afterwards
                ' against the upgraded governor.
                If needGovOfflineUpgrade Then
                    SetupLinkedTables(recProjectData.ProjectID)
                    If Not UpdateGovernorDatabase(globalVer) Then
                        MsgBox("An error occured while attempting to update the governor database.", MsgBoxStyle.Critical, "Update Aborted")
                        ' Clearing strDatabaseFilePath marks the governor as unset; a later
                        ' checkDatabase call with an empty path skips every check.
                        strDatabaseFilePath = ""
                        retVal = False
                        Exit Function
                    End If
                End If

                ' Once every upgrade has succeeded, the links are rebuilt for the checked project,
                ' which also makes it the current project in tblProjects.
                SetupLinkedTables(recProjectData.ProjectID)

                IncrementProgressBar(100)
            End If

        Catch ex As OleDbException
            'something went wrong trying to open the current project
            'delete the reference to current project so that when we open the project manager it won't be pre-selected

            ' Granular error trapping to see if the application is creating the error.
            If boolUpgradeAttempted Then
                ' With every flag cleared, a later checkDatabase call with the default -1 finds no
                ' current project and shows the prompt pointing the user to the Project Manager.
                Try
                    strSQL = "UPDATE tblProjects SET tblProjects.CurrentProject = False;"
                    ' CheckDatabaseConnection left conn on a project file, so the governor is opened again.
                    Call connectToData(conn)
                    cmdInputPath.Connection = conn
                    cmdInputPath.CommandText = strSQL
                    cmdInputPath.ExecuteNonQuery()

                    strProjectName = ""
                    retVal = False

                    Call ShowProjectFilesNotFound()

                Catch exIgnore As Exception
                    'The governor database is unusable.
                    Call disconnectFromData(connInput)
                    Call disconnectFromData(conn)
                    connInput = Nothing
                    conn = Nothing

                    cmdInputPath = Nothing

                    If Not rsInputPath Is Nothing Then
                        If Not rsInputPath.IsClosed Then rsInputPath.Close()
                        rsInputPath = Nothing
                    End If

                    If Not rs Is Nothing Then
                        If Not rs.IsClosed Then rs.Close()
                        rs = Nothing
                    End If

                    Dim strNewGovFileName As String = ""
                    Dim strDate As String = Date.Now.ToString("yyyyMMddhhmmss")

                    strNewGovFileName = "Governor-corupt" + strDate + ".mdb"

                    ' Connections and readers are released above before the file is touched.
                    ' RenameFile takes only a new file name, so the damaged governor stays in its
                    ' folder, named Governor-corupt followed by a yyyyMMddhhmmss stamp. The
                    ' template from the application's Data\Gov folder is then copied to the
                    ' original path.
                    My.Computer.FileSystem.RenameFile(strDatabaseFilePath, strNewGovFileName)
                    FileCopy(System.Windows.Forms.Application.StartupPath & "\Data\Gov\Governor.mdb", strDatabaseFilePath)

                    MsgBox("A corrupted governor database has been found." & ControlChars.NewLine &
                           "This could be caused by renaming and/or deleting any tables." & ControlChars.NewLine &
                           "A new database has been created and the corrupted one has been archived.", MsgBoxStyle.Critical, "Connection Error")
                End Try
            Else
                ' Errors raised before boolUpgradeAttempted was set, such as reading ztblVersion,
                ' end up here and are reported as a failed connection.
                retVal = False

                MsgBox("A connection to the database you specified could not be established.  " + ControlChars.NewLine + "Please ensure that the database you are connecting to is a valid Shoreline Protection database.", MsgBoxStyle.Critical, "Connection Failed")
            End If

            Exit Function
        Catch ex As Exception
            ' Passing strSQL logs the last statement built, which shows which step failed.
            WriteUnhandledError("checkDatabase", "modDataControl", ex, strSQL)
            retVal = False
            Exit Function

        Finally
            ' Runs after every exit above, normal or not. It releases both connections and any
            ' open readers, publishes retVal as the result, and closes the progress form only if
            ' it was shown.
            Call disconnectFromData(connInput)
            Call disconnectFromData(conn)
            connInput = Nothing
            conn = Nothing

            cmdInputPath = Nothing

            If Not rsInputPath Is Nothing Then
                If Not rsInputPath.IsClosed Then rsInputPath.Close()
                rsInputPath = Nothing
            End If

            If Not rs Is Nothing Then
                If Not rs.IsClosed Then rs.Close()
                rs = Nothing
            End If

            checkDatabase = retVal

            If blnUpgradeFormIsVisible Then
                frmUpgradeProgress.Close()
            End If
            blnUpgradeFormIsVisible = False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the governor's linked tables for one project. It deletes every existing link, reads
    ''' the project's IDB, SRD and ODB paths from tblProjects, and checks that all three files
    ''' exist. It then creates one link per row of ztblLink_InputTables, ztblLink_SRDTables and
    ''' ztblLink_OutputTables, each pointing at the same-named table in the matching file, and
    ''' finally marks this project as the only current one. strProjectName is set to the project's
    ''' name, or cleared when a file is missing.
    ''' </summary>
    Public Sub SetupLinkedTables(ByRef intProjectID As Integer)
        Dim conn As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim rst As OleDbDataReader = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim cat As ADOX.Catalog = Nothing
        Dim strSQL As String = ""
        Dim strInputDatabasePath As String = ""
        Dim strSRDPath As String = ""
        Dim strOutputDatabasePath As String = ""
        Dim strTables() As String = New String(0) {}
        Dim intTables As Integer = 0
        Dim strError As String = ""

        Try
            cat = New ADOX.Catalog()
            tbl = New ADOX.Table()
            conn = New OleDbConnection
            cmd = New OleDbCommand
            'Open this database to grab information about the database
            If connectToData(conn) Then
                ' The ADOX catalog opens its own connection from the same connection string, while
                ' conn stays in use for the SQL reads below.
                cat.let_ActiveConnection(conn.ConnectionString)

                'Delete Any Existing Table Links.
                'NOTE: This will delete ALL linked tables including the information
                'about the input database, the output database, the SRD database.

                'Get a list of all the tables.  Check each one to see if it
                'is a linked table.  If it is a linked table, add the table name
                'to our list of table names to be deleted.

                For Each tbl In cat.Tables
                    If tbl.Type = "LINK" Then
                        ' strTables starts with one unused empty element at index 0, so names are
                        ' stored from index 1 and the delete loop starts there. Example: links A
                        ' and B give {"", A, B}, an upper bound of 2, and deletes at indexes 1 and
                        ' 2. Names are collected first so the Tables collection is not changed
                        ' while For Each walks it.
                        ReDim Preserve strTables(strTables.GetUpperBound(0) + 1)
                        strTables(strTables.GetUpperBound(0)) = tbl.Name
                    End If
                Next

                For intTables = 1 To strTables.GetUpperBound(0)
                    cat.Tables.Delete(strTables(intTables))
                Next

                strSQL = "SELECT InputDatabasePath, OutputDatabasePath, SRDPath, ProjectName " & _
                                "FROM tblProjects " & _
                                "WHERE (((tblProjects.ProjectsID)=" & intProjectID & "));"

                cmd.CommandText = strSQL
                cmd.Connection = conn
                rst = cmd.ExecuteReader

                ' A missing project row skips both the linking and the flag update, leaving the
                ' governor with no links at all.
                If rst.Read Then
                    strInputDatabasePath = rst("InputDatabasePath")
                    strSRDPath = rst("SRDPath")
                    strOutputDatabasePath = rst("OutputDatabasePath")
                    strProjectName = rst("ProjectName")

                    ' check if the database files still exist
                    If Not File.Exists(strInputDatabasePath) = True Then
                        ' The files are checked in the order IDB, SRD, ODB. The first missing one
                        ' is reported, and the method leaves with the old links already deleted
                        ' and CurrentProject unchanged; the Finally block still closes the
                        ' connection.
                        MsgBox("The Input database no longer exist at the following location: " & strInputDatabasePath & "." & vbCrLf & "If you have moved this file, please use the project manager to locate the file." & _
                            "If you have deleted this file, you will no longer be able to access this project.", MsgBoxStyle.Critical, "File Not Found")
                        strProjectName = ""
                        Exit Sub
                    ElseIf Not File.Exists(strSRDPath) = True Then
                        MsgBox("The Storm Response database no longer exist at the following location: " & strSRDPath & "." & vbCrLf & "If you have moved this file, please use the project manager to locate the file." & _
                            "If you have deleted this file, you will no longer be able to access this project.", MsgBoxStyle.Critical, "File Not Found")
                        strProjectName = ""
                        Exit Sub
                    ElseIf Not File.Exists(strOutputDatabasePath) = True Then
                        MsgBox("The Output database no longer exist at the following location: " & strOutputDatabasePath & "." & vbCrLf & "If you have moved this file, please use the project manager to locate the file." & _
                            "If you have deleted this file, you will no longer be able to access this project.", MsgBoxStyle.Critical, "File Not Found")
                        strProjectName = ""
                        Exit Sub
                    End If

                    rst.Close()

                    'Get the list of tables to link from the Input Database
                    strSQL = "SELECT * FROM ztblLink_InputTables"
                    cmd.CommandText = strSQL
                    rst = cmd.ExecuteReader

                    With rst
                        Do While rst.Read()
                            Try
                                ' Each link is created inside its own Try, so one missing remote
                                ' table is reported and the loop moves on to the next row.
                                ' ParentCatalog is set before the Jet OLEDB properties because
                                ' those provider properties become available only once the table
                                ' belongs to a catalog.
                                tbl = New ADOX.Table
                                tbl.Name = CStr(.Item("TableName"))
                                tbl.ParentCatalog = cat
                                tbl.Properties("Jet OLEDB:Create Link").Value = True
                                tbl.Properties("Jet OLEDB:Link Datasource").Value = strInputDatabasePath
                                tbl.Properties("Jet OLEDB:Remote Table Name").Value = .Item("TableName")
                                cat.Tables.Append(tbl)
                            Catch key_ex As COMException When key_ex.ErrorCode = &H80040E7C
                                strError = CStr("The current .IDB database does not have the table " + .Item("TableName") + " defined.")

                                ' tblOutputControl gets an extra hint telling the user to run a
                                ' scenario first.
                                If .Item("TableName") = "tblOutputControl" Then
                                    strError &= vbNewLine & "First run a specific scenario prior to viewing output options. " & _
                                        vbNewLine & "This will generate the required output structures."
                                End If
                                MessageBox.Show(strError, "Warning:  Missing data structure!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Catch ex As Exception
                                WriteUnhandledError("Linking IDB Tables", "modDataControl", ex, "")
                            End Try
                        Loop
                        .Close()
                    End With

                    'Get the list of tables to link from the SRD Database
                    strSQL = "SELECT * FROM ztblLink_SRDTables"
                    cmd.CommandText = strSQL
                    rst = cmd.ExecuteReader
                    tbl = New ADOX.Table

                    With rst
                        Do While rst.Read()
                            Try
                                tbl = New ADOX.Table
                                ' Same pattern as the IDB loop, with names from the SRDTable
                                ' column and links to the SRD file; a missing table is shown with
                                ' an error caption rather than a warning.
                                tbl.Name = CStr(.Item("SRDTable"))
                                tbl.ParentCatalog = cat
                                tbl.Properties("Jet OLEDB:Create Link").Value = True
                                tbl.Properties("Jet OLEDB:Link Datasource").Value = strSRDPath
                                tbl.Properties("Jet OLEDB:Remote Table Name").Value = .Item("SRDTable")
                                cat.Tables.Append(tbl)
                            Catch key_ex As COMException When key_ex.ErrorCode = &H80040E7C
                                strError = CStr("The current .SRD database does not have the table " + .Item("SRDTable") + " defined.")
                                MessageBox.Show(strError, "Error:  Missing data structure!")
                            Catch ex As Exception
                                WriteUnhandledError("Linking SRD Tables", "modDataControl", ex, "")
                            End Try
                        Loop
                        .Close()
                    End With


                    'Get the list of tables to link from the Output Database
                    strSQL = "SELECT * FROM ztblLink_OutputTables"
                    cmd.CommandText = strSQL
                    rst = cmd.ExecuteReader
                    tbl = New ADOX.Table

                    With rst
                        Do While rst.Read()
                            Try
                                tbl = New ADOX.Table
                                ' Same pattern again for the ODB, with names from the OutputTable
                                ' column and links to the output file.
                                tbl.Name = CStr(.Item("OutputTable"))
                                tbl.ParentCatalog = cat
                                tbl.Properties("Jet OLEDB:Create Link").Value = True
                                tbl.Properties("Jet OLEDB:Link Datasource").Value = strOutputDatabasePath
                                tbl.Properties("Jet OLEDB:Remote Table Name").Value = .Item("OutputTable")
                                cat.Tables.Append(tbl)
                            Catch key_ex As COMException When key_ex.ErrorCode = &H80040E7C
                                strError = CStr("The current .ODB database does not have the table " + .Item("OutputTable") + " defined.")
                                MessageBox.Show(strError, "Error:  Missing data structure!")
                            Catch ex As Exception
                                WriteUnhandledError("Linking Output Tables", "modDataControl", ex, "")
                            End Try
                        Loop
                        .Close()
                    End With

                    ' The comparison itself is the new value, so one statement sets True on the
                    ' project whose ID matches and False on every other row. Example: for ID 7,
                    ' row 7 becomes True and row 3 becomes False.
                    strSQL = "UPDATE tblProjects SET tblProjects.CurrentProject = [tblProjects].[ProjectsID]=" & intProjectID & ";"
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                End If
            End If

        Catch key_ex As COMException When key_ex.ErrorCode = &H80040E7C
            ' Reached when the same error code is raised outside the per-table loops; its message
            ' text is shown as it is.
            MessageBox.Show(key_ex.Message.ToString, "Linked Table Is Missing.")
        Catch ex As Exception
            WriteUnhandledError("SetupLinkedTables", "modDataControl", ex, "")
        Finally
            Call disconnectFromData(conn)
            conn = Nothing
            ' Clearing ActiveConnection releases the catalog's own connection to the governor,
            ' which closing conn does not cover.
            If cat IsNot Nothing Then cat.ActiveConnection = Nothing
            cat = Nothing
            tbl = Nothing
            cmd = Nothing
            rst = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every linked table from the database named by the connection string, collecting
    ''' names first and then deleting them, with index 0 of strTables as an unused placeholder.
    ''' checkDatabase calls it on the governor before any project file is checked.
    ''' </summary>
    Public Sub RemoveLinks(ByVal strConnectionString As String)
        Dim intTables As Integer = Nothing
        Dim cat As ADOX.Catalog = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim strTables() As String = New String(0) {}

        Try
            cat = New ADOX.Catalog()
            tbl = New ADOX.Table()
            cat.let_ActiveConnection(strConnectionString)

            For Each tbl In cat.Tables
                If tbl.Type = "LINK" Then
                    ReDim Preserve strTables(strTables.GetUpperBound(0) + 1)
                    strTables(strTables.GetUpperBound(0)) = tbl.Name
                End If
            Next

            For intTables = 1 To strTables.GetUpperBound(0)
                cat.Tables.Delete(strTables(intTables))
            Next

        Catch ex As Exception
            WriteUnhandledError("RemoveLinks", "modDataControl", ex, "")
        Finally
            ' The catalog's connection is closed in Finally, so the database file is released
            ' whether or not the deletes succeeded.
            DirectCast(cat.ActiveConnection, ADODB.Connection).Close()
        End Try

    End Sub

End Module
