' Checks the schema versions of each project's Access databases, compacts the current project's
' databases, recovers database paths that no longer resolve, and runs the older chained upgrade of
' the input schema. CheckProjectVersions reads the highest version row from each of a project's
' three databases and marks each as current, behind or ahead of what this code expects.
' CheckDatabaseConnection asks the user for a missing file and stores the new path both in
' tblProjects and on the UpdateProjects object. The upgrade steps from 1.4 to 1.7 each change the
' schema through an ADOX catalog and, on success, call the next step.
Imports System.IO
Imports ADOX
Imports JRO

Partial Module modDataControl

    ''' <summary>
    ''' Fills the version and update-state properties of every UpdateProjects in the collection for
    ''' its input, SRD and output databases, in that order. A failure on one database is caught
    ''' locally, so the loop still checks the rest of that project and all later projects. The
    ''' function returns True only if every open and query succeeded. A database that failed keeps
    ''' whatever version and update state its object already held.
    ''' </summary>
    Private Function CheckProjectVersions(ByRef colProjects As Collection) As Boolean

        Dim connDB As OleDb.OleDbConnection = Nothing
        Dim cmdDB As OleDb.OleDbCommand = Nothing
        Dim objUpdateProjects As UpdateProjects = Nothing
        Dim strSelect As String = ""
        Dim strConnection As String = ""
        Dim sglDBVersion As Single = 0
        CheckProjectVersions = False
        Dim blnReturn As Boolean = False

        Try
            'open a single connection for the duration of this procedure
            connDB = New OleDb.OleDbConnection
            ' One command object is reused for all queries; its Connection and CommandText are set
            ' again before each query.
            cmdDB = New OleDb.OleDbCommand

            ' The file path is appended to this prefix for each database, so each path must be a
            ' full Jet-readable file path.
            strConnection = "PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA SOURCE="
            blnReturn = True

            For Each objUpdateProjects In colProjects

                'Get the current input schema version
                connDB.ConnectionString = strConnection & objUpdateProjects.Input_Path
                Try
                    connDB.Open()
                    strSelect = "SELECT Max(tblInputVersion.DatabaseVersion) AS " & _
                                "MaxOfVersion FROM tblInputVersion;"

                    cmdDB.Connection = connDB
                    cmdDB.CommandText = strSelect
                    ' Max over an empty version table gives a single Null row, which becomes 0
                    ' here. Version 0 is below any expected version, so that database is marked
                    ' Update_Needed.
                    sglDBVersion = IIf(Not IsDBNull(cmdDB.ExecuteScalar), cmdDB.ExecuteScalar, 0)
                    objUpdateProjects.InputVersion = sglDBVersion

                    ' Select Case True takes the first case whose comparison holds. For example,
                    ' version 1.6 against an expected 1.7 matches only the "<" case and gives
                    ' Update_Needed.
                    Select Case True
                        Case sglDBVersion = INPUT_OUTPUT_VERSION_SUPPORT_CURRENT
                            objUpdateProjects.InputUpdate = UpdateType.Update_Not_Needed
                        Case sglDBVersion < INPUT_OUTPUT_VERSION_SUPPORT_CURRENT
                            objUpdateProjects.InputUpdate = UpdateType.Update_Needed
                        Case sglDBVersion > INPUT_OUTPUT_VERSION_SUPPORT_CURRENT
                            objUpdateProjects.InputUpdate = UpdateType.Version_Newer_Than_UI_Expects
                    End Select
                Catch ex As Exception
                    ' Only the result flag is cleared, so the SRD and output checks for this
                    ' project still run.
                    blnReturn = False
                End Try

                ' The connection is closed before the next database so that the same object can
                ' take a new ConnectionString and be opened again.
                Call disconnectFromData(connDB)
                'Get the current SRD schema version
                connDB.ConnectionString = strConnection & objUpdateProjects.SRD_Path
                Try
                    connDB.Open()
                    strSelect = "SELECT Max(tblSRDVersion.DatabaseVersion) AS " & _
                                "MaxOfVersion FROM tblSRDVersion;"

                    cmdDB.Connection = connDB
                    cmdDB.CommandText = strSelect
                    sglDBVersion = IIf(Not IsDBNull(cmdDB.ExecuteScalar), cmdDB.ExecuteScalar, 0)
                    objUpdateProjects.SRDVersion = sglDBVersion

                    ' The SRD schema is expected at 1.2 here, not the shared input constant. For
                    ' example, 1.1 gives Update_Needed and 1.3 gives
                    ' Version_Newer_Than_UI_Expects.
                    Select Case True
                        Case sglDBVersion = 1.2F
                            objUpdateProjects.SRDUpdate = UpdateType.Update_Not_Needed
                        Case sglDBVersion < 1.2F
                            objUpdateProjects.SRDUpdate = UpdateType.Update_Needed
                        Case sglDBVersion > 1.2F
                            objUpdateProjects.SRDUpdate = UpdateType.Version_Newer_Than_UI_Expects
                    End Select

                Catch ex As Exception
                    blnReturn = False
                End Try

                Call disconnectFromData(connDB)

                'Get the current Output version
                connDB.ConnectionString = strConnection & objUpdateProjects.Output_Path
                Try
                    connDB.Open()
                    strSelect = "SELECT Max(tblOutputVersion.DatabaseVersion) AS " & _
                                    "MaxOfVersion FROM tblOutputVersion;"

                    cmdDB.Connection = connDB
                    cmdDB.CommandText = strSelect
                    sglDBVersion = IIf(Not IsDBNull(cmdDB.ExecuteScalar), cmdDB.ExecuteScalar, 0)
                    objUpdateProjects.OutputVersion = sglDBVersion

                    ' The output schema is expected at 1.8. A stored 1.8 matches the first case;
                    ' any lower value, including 0 from an empty table, needs an update.
                    Select Case True
                        Case sglDBVersion = 1.8F
                            objUpdateProjects.OutputUpdate = UpdateType.Update_Not_Needed
                        Case sglDBVersion < 1.8F
                            objUpdateProjects.OutputUpdate = UpdateType.Update_Needed
                        Case sglDBVersion > 1.8F
                            objUpdateProjects.OutputUpdate = UpdateType.Version_Newer_Than_UI_Expects
                    End Select

                Catch ex As Exception
                    blnReturn = False
                End Try

                Call disconnectFromData(connDB)

            Next

        Catch ex As Exception
            WriteUnhandledError("CheckProjectVersions", "modDataControl", ex, "")
            blnReturn = False
        Finally
            ' The result is set in Finally, so the caller gets False even when the outer Catch
            ' logged an error partway through the collection.
            CheckProjectVersions = blnReturn
        End Try

    End Function

    ' ********************************************************
    ' Compact and Repair the current project's Access databases
    ' and the project database.
    ' ********************************************************
    Public Sub CompactAndRepair()

        Dim strInputPath As String = ""
        Dim strOutputPath As String = ""
        Dim strSRDPath As String = ""
        Dim strSQL As String = ""
        Dim objConn As OleDb.OleDbConnection = Nothing
        Dim cmdDB As OleDb.OleDbCommand = Nothing
        Dim drData As OleDb.OleDbDataReader = Nothing

        Try

            ' Initialize variables for database connections
            objConn = New OleDb.OleDbConnection
            cmdDB = New OleDb.OleDbCommand

            ' Passing an empty path opens the project database. If that fails, the sub exits
            ' quietly and nothing is compacted.
            If Not connectToData(objConn, "") Then
                Exit Sub
            End If

            ' Only the row flagged as the current project is read. If no row is flagged, all three
            ' paths stay empty and only the project database is compacted.
            strSQL = "SELECT tblProjects.InputDatabasePath, tblProjects.OutputDatabasePath, " & _
                     "tblProjects.SRDPath FROM tblProjects WHERE (((tblProjects.CurrentProject)=True)); "
            cmdDB.Connection = objConn
            cmdDB.CommandText = strSQL
            drData = cmdDB.ExecuteReader()

            If drData.Read Then
                strInputPath = drData.Item("InputDatabasePath")
                strOutputPath = drData.Item("OutputDatabasePath")
                strSRDPath = drData.Item("SRDPath")
            End If

            drData.Close()
            ' The reader and connection are closed before any compaction starts, because Jet needs
            ' the project database free before it can rebuild it at the end.
            Call disconnectFromData(objConn)

            ' Compact and repair the input database
            If strInputPath <> "" Then

                ' Each file goes through the same steps: copy it to a .bak file, delete the
                ' original, compact the .bak back to the original name, then delete the .bak. The
                ' original has to be gone first because CompactDatabase writes a new file and
                ' needs its target name to be free.
                If File.Exists(strInputPath) = True Then
                    ' Making a copy of the file
                    FileCopy(strInputPath, strInputPath & ".bak")

                    ' Delete the original file
                    Kill(strInputPath)
                End If

                Dim objJro As jro.JetEngine

                objJro = New JetEngine

                ' If the file did not exist, no .bak was made, so this call raises and control
                ' jumps to the Catch. The databases still waiting to be compacted are then
                ' skipped.
                objJro.CompactDatabase _
                        ("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                         "Data Source=" & strInputPath & ".bak", _
                         "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                         "Data Source=" & strInputPath)

                ' Deleting backup copy of file, so only the repaired version remains
                Kill(strInputPath & ".bak")

            End If

            ' Compact and repair the output database
            If strOutputPath <> "" Then

                If File.Exists(strOutputPath) = True Then
                    ' Making a copy of the file
                    FileCopy(strOutputPath, strOutputPath & ".bak")

                    ' Delete the original file
                    Kill(strOutputPath)
                End If

                ' The output database follows the same copy, delete, compact and clean-up steps as
                ' the input database.
                With New JetEngine

                    .CompactDatabase _
                            ("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & strOutputPath & ".bak", _
                             "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & strOutputPath)
                End With

                ' Deleting backup copy of file, so only the repaired version remains
                Kill(strOutputPath & ".bak")
            End If

            ' Compact and repair the SRD database
            If strSRDPath <> "" Then

                If File.Exists(strSRDPath) = True Then

                    ' Making a copy of the file
                    FileCopy(strSRDPath, strSRDPath & ".bak")

                    ' Delete the original file
                    Kill(strSRDPath)

                End If

                ' The SRD database is compacted the same way. Each database uses its own engine
                ' instance, so a failure here leaves the earlier ones already compacted.
                With New JetEngine

                    .CompactDatabase _
                            ("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & strSRDPath & ".bak", _
                             "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & strSRDPath)
                End With

                ' Deleting backup copy of file, so only the repaired version remains
                Kill(strSRDPath & ".bak")

            End If

            ' Compact and repair the project database
            If strDatabaseFilePath <> "" Then

                ' The project database is compacted last because its paths had to be read first
                ' and its connection had to be closed.
                If File.Exists(strDatabaseFilePath) = True Then

                    ' Making a copy of the file
                    FileCopy(strDatabaseFilePath, strDatabaseFilePath & ".bak")

                    ' Delete the original file
                    Kill(strDatabaseFilePath)

                End If

                With New JetEngine

                    .CompactDatabase _
                            ("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & strDatabaseFilePath & ".bak", _
                             "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & strDatabaseFilePath)
                End With

                ' Deleting backup copy of file, so only the repaired version remains
                Kill(strDatabaseFilePath & ".bak")

            End If

            ' This message is reached only if none of the four compactions raised an error.
            MsgBox("Compact and Repair of database completed successfully.", _
                   MsgBoxStyle.Information, "Compact Complete")

        Catch ex As Exception
            WriteUnhandledError("SetupLinkedTables", "modDataControl", ex, "")
        Finally
            ' The connection is closed again in Finally, which covers the case where an error
            ' happened before the earlier disconnect.
            Call disconnectFromData(objConn)
            objConn = Nothing
            cmdDB = Nothing
            drData = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Resolves one database path for a project and writes the path that works onto
    ''' objUpdateProjects. If strDBPath cannot be opened, the user picks the right file in a dialog,
    ''' and tblProjects in the project database is updated to that file. Returns False, after
    ''' showing a warning, when the user cancels or any step throws. enumDBType picks the dialog
    ''' text, the file filter, the column to update and the property to set.
    ''' </summary>
    Private Function CheckDatabaseConnection(ByRef connOLEDB As OleDb.OleDbConnection, _
                                             ByRef objUpdateProjects As UpdateProjects, _
                                             ByVal strDBPath As String, _
                                             ByVal strProjectName As String, _
                                             ByVal enumDBType As DatabaseType) As Boolean

        Dim strDBName As String = ""
        Dim connTmp As OleDb.OleDbConnection = Nothing
        Dim comTmp As OleDb.OleDbCommand

        Dim blnReturn As Boolean = True
        ' The result starts as True, so reaching WrapUp without an error or a cancel reports
        ' success.
        CheckDatabaseConnection = True
        Try

            'Try to connect to the database.  If it fails fix the orphaned database issue.
            If Not connectToData(connOLEDB, strDBPath) Then

                ' The dialog opens in the folder given by the old path, so the user can look near
                ' where the file used to be.
                Dim ofdDB As New OpenFileDialog

                ofdDB.InitialDirectory = strDBPath

                Select Case enumDBType
                    Case DatabaseType.Input
                        ofdDB.Title = strProjectName & " Input Database Not Found! -- Please select .idb database"
                        ofdDB.Filter = "IDB (*.idb)|*.idb"
                    Case DatabaseType.Output
                        ofdDB.Title = strProjectName & " Output Database Not Found! -- Please select .odb database"
                        ofdDB.Filter = "ODB (*.odb)|*.odb"
                    Case DatabaseType.StormResponse
                        ofdDB.Title = strProjectName & " Storm Response Database Not Found! -- Please select .sdb database"
                        ofdDB.Filter = "SDB (*.sdb)|*.sdb"
                End Select

                Dim intDBFileLocResult As System.Windows.Forms.DialogResult

                ' The file name is kept only on OK. Cancel sets the result to False and skips the
                ' database update completely.
                intDBFileLocResult = ofdDB.ShowDialog()
                If intDBFileLocResult = Windows.Forms.DialogResult.OK Then
                    strDBName = ofdDB.FileName
                ElseIf intDBFileLocResult = Windows.Forms.DialogResult.Cancel Then
                    'Kill the current launch
                    blnReturn = False
                    ' The jump goes to WrapUp and then Exit Function inside the Try, so the
                    ' Finally block still runs, shows the warning and sets the False result.
                    GoTo WrapUp
                End If

                'Fixup the orphaned database issue
                connTmp = New OleDb.OleDbConnection

                ' The fix is written to the project database at strDatabaseFilePath, not to the
                ' database that could not be found.
                connTmp.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA SOURCE=" & _
                                           strDatabaseFilePath
                connTmp.Open()

                comTmp = New OleDb.OleDbCommand
                comTmp.Connection = connTmp

                ' The same enum value chooses both the tblProjects column to update and the object
                ' property to set, so the stored path and the in-memory path stay the same.
                Select Case enumDBType
                    Case DatabaseType.Input
                        comTmp.CommandText = "UPDATE tblProjects " & _
                        "SET tblProjects.InputDatabasePath = ? " & _
                        "WHERE tblProjects.ProjectName = ?;"
                        objUpdateProjects.Input_Path = strDBName
                    Case DatabaseType.Output
                        comTmp.CommandText = "UPDATE tblProjects " & _
                        "SET tblProjects.OutputDatabasePath = ? " & _
                        "WHERE tblProjects.ProjectName = ?;"
                        objUpdateProjects.Output_Path = strDBName
                    Case DatabaseType.StormResponse
                        comTmp.CommandText = "UPDATE tblProjects " & _
                        "SET tblProjects.SRDPath = ? " & _
                        "WHERE tblProjects.ProjectName = ?;"
                        objUpdateProjects.SRD_Path = strDBName
                End Select
                ' OleDb matches "?" placeholders by position, not by name, so the path must be
                ' added before the project name to follow the SET and WHERE order.
                comTmp.Parameters.AddWithValue("@DBPath", strDBName)
                comTmp.Parameters.AddWithValue("@ProjectName", strProjectName)
                comTmp.ExecuteNonQuery()

                Call disconnectFromData(connTmp)

            Else

                ' The path opened fine, so the given path is stored on the object unchanged.
                Select Case enumDBType
                    Case DatabaseType.Input           'Input
                        objUpdateProjects.Input_Path = strDBPath
                    Case DatabaseType.Output         'Output
                        objUpdateProjects.Output_Path = strDBPath
                    Case DatabaseType.StormResponse         'SRD
                        objUpdateProjects.SRD_Path = strDBPath
                End Select
            End If
WrapUp:
            Exit Function

        Catch ex As Exception
            WriteUnhandledError("CheckDatabaseConnection", "modDataControl", ex, "")
            blnReturn = False
        Finally
            ' Closes the temporary connection here so that it is also released when the update or
            ' the dialog threw an error.
            If connTmp IsNot Nothing Then
                Call disconnectFromData(connTmp)
            End If
            ' Any False result, from a cancel or an error, tells the user that the project has to
            ' be repaired before it can open.
            If Not blnReturn Then
                MsgBox("One or more of your project databases could not be accessed.  You will need to use the Project Manager to repair your project.", MsgBoxStyle.Exclamation, "Project cannot be opened!")
            End If
            CheckDatabaseConnection = blnReturn
        End Try
    End Function

    ''' <summary>
    ''' Moves the upgrade progress bar only while the flag says the progress form is showing, so
    ''' callers can call this whether or not the form is shown.
    ''' </summary>
    Private Sub IncrementProgressBar(ByVal intIncrementAmount As Integer)

        If blnUpgradeFormIsVisible Then
            frmUpgradeProgress.pbUpgradeProgress.Increment(intIncrementAmount)
            frmUpgradeProgress.Update()
        End If

    End Sub

    ''' <summary>
    ''' Runs the input upgrade step that matches the stored input version. The shown steps call the
    ''' next step themselves, so one call here can run through several versions. A version that is
    ''' not in this list leaves boolSuccess False, so nothing is run and the version is not stamped.
    ''' </summary>
    Private Function UpdateInputDatabase_OLD_METHOD(ByVal objProject As UpdateProjects) As Boolean

        Dim boolSuccess As Boolean
        UpdateInputDatabase_OLD_METHOD = False

        Try

            ' For example, a database at 1.5 starts at the 1.5-to-1.6 step, which adds the Active
            ' columns and then goes on to the 1.6 step.
            Select Case objProject.InputVersion
                Case 1.4F
                    boolSuccess = UpgradeInputDatabaseFromVersion1_4_to_1_5(objProject)
                Case 1.5F
                    boolSuccess = UpgradeInputDatabaseFromVersion1_5_to_1_6(objProject)
                Case 1.6F
                    boolSuccess = UpgradeInputDatabaseFromVersion1_6_to_1_7(objProject)
                Case 1.7F
                    boolSuccess = UpgradeInputDatabaseFromVersion1_7_to_1_8(objProject)
                Case 1.8F
                    boolSuccess = UpgradeInputDatabaseFromVersion1_8_to_1_9(objProject)
                Case 1.9F
                    boolSuccess = UpgradeInputDatabaseFromVersion1_9_to_2_0(objProject)
                Case 2.0F
                    boolSuccess = UpgradeInputDatabaseFromVersion2_0_to_2_1(objProject)
                Case 2.1F
                    boolSuccess = UpgradeInputDatabaseFromVersion2_1_to_2_2(objProject)
                Case 2.2F
                    boolSuccess = UpgradeInputDatabaseFromVersion2_2_to_2_3(objProject)
                Case 2.3F
                    boolSuccess = UpgradeInputDatabaseFromVersion2_3_to_2_4(objProject)
                Case 2.4F
                    boolSuccess = UpgradeInputDatabaseFromVersion2_4_to_2_5(objProject)
                Case 2.5F
                    boolSuccess = UpgradeInputDatabaseFromVersion2_5_to_2_6(objProject)
                Case 2.6F
                    boolSuccess = UpgradeInputDatabaseFromVersion2_6_to_2_7(objProject)
            End Select

            ' The input version is marked up to date only when the whole chain that started here
            ' reports success.
            If boolSuccess = True Then
                Call SetInputDatabaseVersionUpToDate(objProject.Input_Path)
            End If

        Catch ex As Exception
            WriteUnhandledError("UpdateInputDatabase", "modDataControl", ex, "")
        Finally
            UpdateInputDatabase_OLD_METHOD = boolSuccess
        End Try
    End Function

    ''' <summary>
    ''' First input upgrade step. It removes one named relationship from tblDamageFunctionLookup and
    ''' then, if that worked, runs the 1.5-to-1.6 step. The value it returns is the result of the
    ''' whole chain from here on.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion1_4_to_1_5(ByVal objProject As UpdateProjects) As Boolean
        'Delete the relationship named 'tblDamageElementInventorytblDamageFunctionLookup'
        Dim catTmp As ADOX.Catalog = Nothing
        Dim tblTmp As ADOX.Table = Nothing
        Dim connTmp As New OleDb.OleDbConnection
        Dim strDatabase As String = ""
        Dim intTableIndex As Integer = 0
        Dim blnReturn As Boolean = False

        Try

            catTmp = New ADOX.Catalog
            tblTmp = New ADOX.Table

            ' Define the database connection string
            strDatabase = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                          "Data Source=" & objProject.Input_Path

            catTmp.let_ActiveConnection(strDatabase)
            ' If tblDamageFunctionLookup does not exist, this lookup throws, so the step fails and
            ' the chain stops.
            tblTmp = catTmp.Tables("tblDamageFunctionLookup")

            'Need to delete the relationship based on the name
            For intTableIndex = 0 To tblTmp.Keys.Count - 1
                ' A missing relationship is not an error. The loop simply finds no match, and the
                ' step still succeeds.
                If tblTmp.Keys(intTableIndex).Name = "tblDamageElementInventorytblDamageFunctionLookup" Then
                    'Relationship exists so delete it
                    tblTmp.Keys.Delete("tblDamageElementInventorytblDamageFunctionLookup")
                    Exit For
                End If
            Next

            'Finished
            blnReturn = True

        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion1_4_to_1_5", "modDataControl", ex, "")
            blnReturn = False
        Finally
            ' Clearing ActiveConnection lets go of the catalog's hold on the input file before the
            ' next step opens it again.
            If catTmp IsNot Nothing Then catTmp.ActiveConnection = Nothing
            ' The next step is called from Finally only when this step succeeded, so a failure
            ' stops every later step.
            If blnReturn Then
                UpgradeInputDatabaseFromVersion1_4_to_1_5 = UpgradeInputDatabaseFromVersion1_5_to_1_6(objProject)
            Else
                UpgradeInputDatabaseFromVersion1_4_to_1_5 = blnReturn
            End If
        End Try
    End Function

    ''' <summary>
    ''' Adds the boolean flag columns ProfileActive, ReachActive, LotActive, DamageElementActive and
    ''' CalibrationRun, each only if it is missing. This makes the step safe to run again on a
    ''' database that was partly upgraded. It then runs SetAllItemsActive and, on success, goes on
    ''' to the 1.6-to-1.7 step.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion1_5_to_1_6(ByVal objProject As UpdateProjects) As Boolean
        'Add the Active field to the database tables
        Dim catTmp As ADOX.Catalog
        Dim tblTmp As ADOX.Table
        Dim colTmp As ADOX.Column
        Dim strDatabase As String = ""
        Dim boolExist As Boolean = False
        Dim blnReturn As Boolean = False
        UpgradeInputDatabaseFromVersion1_5_to_1_6 = False


        Try

            catTmp = New ADOX.Catalog
            tblTmp = New ADOX.Table

            ' Define the database connection string
            strDatabase = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                          "Data Source=" & objProject.Input_Path

            catTmp.let_ActiveConnection(strDatabase)

            tblTmp = catTmp.Tables("tblProfile")
            ' Column names are compared with a case-sensitive string equality. A match stops the
            ' scan and blocks the Append below.
            For Each colTmp In tblTmp.Columns
                If colTmp.Name = "ProfileActive" Then
                    boolExist = True
                    Exit For
                End If
            Next
            If boolExist = False Then
                colTmp = New ADOX.Column
                colTmp.ParentCatalog = catTmp
                colTmp.Name = "ProfileActive"
                colTmp.Type = DataTypeEnum.adBoolean
                ' New Active columns default to Yes. CalibrationRun defaults to No further down.
                colTmp.Properties("Default").Value = "Yes"
                tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            End If

            ' The flag is reset before each table, so a match in one table does not stop the
            ' column being added to the next.
            boolExist = False
            tblTmp = catTmp.Tables("tblReach")
            For Each colTmp In tblTmp.Columns
                If colTmp.Name = "ReachActive" Then
                    boolExist = True
                    Exit For
                End If
            Next
            If boolExist = False Then
                colTmp = New ADOX.Column
                colTmp.ParentCatalog = catTmp
                colTmp.Name = "ReachActive"
                colTmp.Type = DataTypeEnum.adBoolean
                colTmp.Properties("Default").Value = "Yes"
                tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            End If

            boolExist = False
            tblTmp = catTmp.Tables("tblLotInventory")
            For Each colTmp In tblTmp.Columns
                If colTmp.Name = "LotActive" Then
                    boolExist = True
                    Exit For
                End If
            Next
            If boolExist = False Then
                colTmp = New ADOX.Column
                colTmp.ParentCatalog = catTmp
                colTmp.Name = "LotActive"
                colTmp.Type = DataTypeEnum.adBoolean
                colTmp.Properties("Default").Value = "Yes"
                tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            End If

            boolExist = False
            tblTmp = catTmp.Tables("tblDamageElementInventory")
            For Each colTmp In tblTmp.Columns
                If colTmp.Name = "DamageElementActive" Then
                    boolExist = True
                    Exit For
                End If
            Next
            If boolExist = False Then
                colTmp = New ADOX.Column
                colTmp.ParentCatalog = catTmp
                colTmp.Name = "DamageElementActive"
                colTmp.Type = DataTypeEnum.adBoolean
                colTmp.Properties("Default").Value = "Yes"
                tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            End If

            boolExist = False
            tblTmp = catTmp.Tables("tblScenario")
            For Each colTmp In tblTmp.Columns
                If colTmp.Name = "CalibrationRun" Then
                    boolExist = True
                    Exit For
                End If
            Next
            If boolExist = False Then
                colTmp = New ADOX.Column
                colTmp.ParentCatalog = catTmp
                colTmp.Name = "CalibrationRun"
                colTmp.Type = DataTypeEnum.adBoolean
                colTmp.Properties("Default").Value = "No"
                tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            End If
            boolExist = False

            'now need to update all current records to be active.
            SetAllItemsActive()
            blnReturn = True

        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion1_5_to_1_6", "modDataControl", ex, "")
            blnReturn = False
        Finally
            If catTmp IsNot Nothing Then catTmp.ActiveConnection = Nothing
            ' Like the earlier step, a success here goes straight on to the next version's step. A
            ' failure stops the chain and returns False.
            If blnReturn Then
                UpgradeInputDatabaseFromVersion1_5_to_1_6 = UpgradeInputDatabaseFromVersion1_6_to_1_7(objProject)
            Else
                UpgradeInputDatabaseFromVersion1_5_to_1_6 = blnReturn
            End If
        End Try
    End Function

    ''' <summary>
    ''' Makes no schema change. It only opens the input database and looks up tblProject, so the
    ''' step fails if either of them is missing. On success it goes on to the 1.7-to-1.8 step and
    ''' returns that step's result.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion1_6_to_1_7(ByVal objProject As UpdateProjects) As Boolean
        Dim catSchema As ADOX.Catalog
        Dim tblTmp As ADOX.Table
        Dim strDatabase As String = ""
        Dim blnReturn As Boolean = False
        UpgradeInputDatabaseFromVersion1_6_to_1_7 = False

        Try

            catSchema = New ADOX.Catalog
            tblTmp = New ADOX.Table

            ' Define the database connection string
            strDatabase = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                          "Data Source=" & objProject.Input_Path

            catSchema.let_ActiveConnection(strDatabase)
            ' This lookup is the only check in the step. Its result is not used further, but an
            ' exception here sets the result to False.
            tblTmp = catSchema.Tables("tblProject")

            blnReturn = True

        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion1_6_to_1_7", "modDataControl", ex, "")
            blnReturn = False
        Finally
            If catSchema IsNot Nothing Then catSchema.ActiveConnection = Nothing
            ' The step passes the result from the 1.7-to-1.8 step back up the chain as its own
            ' return value.
            If blnReturn Then
                UpgradeInputDatabaseFromVersion1_6_to_1_7 = UpgradeInputDatabaseFromVersion1_7_to_1_8(objProject)
            Else
                UpgradeInputDatabaseFromVersion1_6_to_1_7 = blnReturn
            End If
        End Try
    End Function


End Module
