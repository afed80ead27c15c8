' Brings older output and SRD databases up to the current schema and records the new version,
' using Jet OLE DB connections and ADOX catalogs. The output steps up to 1.5 form a chain: each
' one connects through connectToData, inserts any missing statistic-type or unit rows,
' disconnects, and on success calls the next step from its Finally block, so a single call runs
' every later step. From 1.6 on, UpdateOutputDatabase loops over the version number and picks one
' step per pass; the SRD and governor updates use the same select-and-step pattern. A version row
' is appended only after the steps succeed, and every function logs errors through
' WriteUnhandledError instead of letting them escape.
Imports System.Data.OleDb
Imports ADOX

Partial Module modDataControl
#Region "Database Update and Access Enhancement Code"

#Region "Output Database Version Control Code"

    ''' <summary>
    ''' Ensures the TotalContents statistic type exists, then hands off to the 1.3 to 1.4 step. Its
    ''' result is the result of the whole chain through 1.5, so one call to this function runs all
    ''' three steps.
    ''' </summary>
    Private Function UpgradeOutputDatabaseFromVersion1_2_To_1_3(ByVal objProject As UpdateProjects) As Boolean

        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmADO As oleDb.OleDbCommand = Nothing
        Dim blnSuccess As Boolean = False

        Try

            cnADO = New OleDb.OleDbConnection
            cmADO = New oleDb.OleDbCommand()
            blnSuccess = False

            ' Nothing is run and blnSuccess stays False when connectToData fails, so the chain
            ' stops here and the function returns False.
            If connectToData(cnADO, objProject.Output_Path) = True Then

                'makesure Total Contents Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='TotalContents'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                ' ExecuteScalar returns Nothing when the SELECT finds no row, so the insert runs
                ' only for a missing type. Running the upgrade again on a database that is already
                ' upgraded therefore adds nothing.
                If cmADO.ExecuteScalar Is Nothing Then

                    ' INSERT ... SELECT takes the category and unit IDs by name from a cross join
                    ' of the two lookup tables. If either the 'AVERAGE' category or the '$' unit
                    ' is absent, the join yields zero rows and nothing is inserted, with no error.
                    ' If several rows match, one row is inserted for each pair.
                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticUnitsID ) SELECT tblStatisticCategory.StatisticCategoryID, 'TotalContents' AS Expr1, tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='$'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                ' Reached only when no SQL call threw, because an exception jumps to Catch and
                ' leaves this False.
                blnSuccess = True

            End If

        Catch ex As Exception

            WriteUnhandledError("UpgradeOutputDatabaseFromVersion1_2_To_1_3", "modDataControl", ex)

        Finally

            ' The connection is closed before the next step runs, because that step opens its own
            ' connection to the same output file.
            disconnectFromData(cnADO)
            cnADO = Nothing
            cmADO = Nothing

            ' The call to the next step sits in Finally, so it runs after both the success path
            ' and a caught error. It is only taken when blnSuccess was set, so a failure here
            ' returns False without trying later steps.
            If blnSuccess = True Then
                UpgradeOutputDatabaseFromVersion1_2_To_1_3 = UpgradeOutputDatabaseFromVersion1_3_To_1_4(objProject)
            Else
                UpgradeOutputDatabaseFromVersion1_2_To_1_3 = blnSuccess
            End If

        End Try

    End Function

    ''' <summary>
    ''' Adds three emergency-nourishment statistic types, each behind the same existence check, then
    ''' continues the chain to the 1.4 to 1.5 step. All three share one command object, with only
    ''' CommandText replaced between queries.
    ''' </summary>
    Private Function UpgradeOutputDatabaseFromVersion1_3_To_1_4(ByVal objProject As UpdateProjects) As Boolean

        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmADO As oleDb.OleDbCommand = Nothing
        Dim blnSuccess As Boolean = False

        Try

            cnADO = New OleDb.OleDbConnection
            cmADO = New oleDb.OleDbCommand()
            blnSuccess = False

            If connectToData(cnADO, objProject.Output_Path) = True Then

                'makesure EmergencyNourishmentCount Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='EmergencyNourishmentCount'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                ' Each check-then-insert pair is independent. A type that already exists is
                ' skipped while the others are still added, so a partly upgraded database is
                ' completed instead of duplicated.
                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID ) " & _
                   "SELECT tblStatisticCategory.StatisticCategoryID, 'EmergencyNourishmentCount' AS Expr1,'Count of Emergency Nourishments By Reach', tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='Count'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                'makesure EmergencyNourishmentCost Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='EmergencyNourishmentCost'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID ) " & _
                   "SELECT tblStatisticCategory.StatisticCategoryID, 'EmergencyNourishmentCost' AS Expr1,'$ emergency nourishment by reach', tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='$'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                'makesure TotalEmergencyNourishmentCost Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='TotalEmergencyNourishmentCost'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID ) " & _
                   "SELECT tblStatisticCategory.StatisticCategoryID, 'TotalEmergencyNourishmentCost' AS Expr1,'Total emergency nourishment cost', tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='$'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                ' Set only after all three checks and inserts have finished without an exception.
                ' An error part-way through leaves the earlier inserts in place and stops the
                ' chain.
                blnSuccess = True

            End If

        Catch ex As Exception

            WriteUnhandledError("UpgradeOutputDatabaseFromVersion1_2_To_1_3", "modDataControl", ex)

        Finally

            disconnectFromData(cnADO)

            ' As in the 1.2 to 1.3 step, the connection is closed before the next step is called,
            ' and that step's result becomes this function's result.
            If blnSuccess = True Then
                UpgradeOutputDatabaseFromVersion1_3_To_1_4 = UpgradeOutputDatabaseFromVersion1_4_To_1_5(objProject)
            Else
                UpgradeOutputDatabaseFromVersion1_3_To_1_4 = blnSuccess
            End If
            cnADO = Nothing
            cmADO = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Last link of the chain. It adds the CuYd unit and four statistic types and returns its own
    ''' result without calling any further step.
    ''' </summary>
    Private Function UpgradeOutputDatabaseFromVersion1_4_To_1_5(ByVal objProject As UpdateProjects) As Boolean

        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmADO As oleDb.OleDbCommand = Nothing
        Dim blnSuccess As Boolean = False

        Try

            cnADO = New OleDb.OleDbConnection
            cmADO = New oleDb.OleDbCommand()
            blnSuccess = False

            If connectToData(cnADO, objProject.Output_Path) = True Then

                'make sure CuYd exists
                strSQL = "SELECT tblStatisticsUnits.StatisticsUnitsID FROM tblStatisticsUnits " & _
                    "WHERE (((tblStatisticsUnits.StatisticsUnitsName)='CuYd'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                ' The CuYd unit must be inserted before the EmergencyNourishmentVolume type below,
                ' because that insert finds its unit ID by joining on the name 'CuYd'. If the
                ' order were reversed, the join would match nothing on a database that lacks the
                ' unit.
                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsUnits ( StatisticsUnitsName, StatisticsUnitsDescription ) VALUES('CuYd', 'Cubic Yards');"
                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                'makesure EmergencyNourishmentVolume Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='EmergencyNourishmentVolume'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                ' Rows inserted in this step use the 'CuYd' or 'Feet' units. If 'Feet' is not
                ' already in tblStatisticsUnits, the three width and height inserts add no rows.
                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID ) " & _
                   "SELECT tblStatisticCategory.StatisticCategoryID, 'EmergencyNourishmentVolume' AS Expr1,'emergency nourishment volume by reach', tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='CuYd'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                'makesure BermWidth Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='BermWidth'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID ) " & _
                   "SELECT tblStatisticCategory.StatisticCategoryID, 'BermWidth' AS Expr1,'Average berm width all iterations', tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='Feet'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                'makesure DuneWidth Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='DuneWidth'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID ) " & _
                   "SELECT tblStatisticCategory.StatisticCategoryID, 'DuneWidth' AS Expr1,'Average dune width all iterations', tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='Feet'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                'makesure DuneHeight Exists
                strSQL = "SELECT tblStatisticsType.StatisticTypeID FROM tblStatisticsType " & _
                    "WHERE (((tblStatisticsType.StatisticName)='DuneHeight'));"

                cmADO.Connection = cnADO
                cmADO.CommandText = strSQL

                If cmADO.ExecuteScalar Is Nothing Then

                    strSQL = "INSERT INTO tblStatisticsType ( StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID ) " & _
                   "SELECT tblStatisticCategory.StatisticCategoryID, 'DuneHeight' AS Expr1,'Average dune height all iterations', tblStatisticsUnits.StatisticsUnitsID " & _
                   "FROM tblStatisticCategory, tblStatisticsUnits WHERE (((tblStatisticCategory.StatisticCategory)='AVERAGE') AND ((tblStatisticsUnits.StatisticsUnitsName)='Feet'));"

                    cmADO.CommandText = strSQL
                    cmADO.ExecuteNonQuery()

                End If

                blnSuccess = True

            End If

        Catch ex As Exception

            WriteUnhandledError("UpgradeOutputDatabaseFromVersion1_4_To_1_5", "modDataControl", ex)

        Finally

            disconnectFromData(cnADO)
            ' The result is written directly here, which ends the chain of calls that began at
            ' whichever earlier step was called first.
            UpgradeOutputDatabaseFromVersion1_4_To_1_5 = blnSuccess

            cnADO = Nothing
            cmADO = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Works on a file path instead of a project object. It opens both an ADOX catalog, used for
    ''' schema changes, and an OleDbConnection, used for data changes and statistic inserts, on the
    ''' same Jet connection string.
    ''' </summary>
    Private Function UpgradeOutputDatabaseFromVersion1_6_to_1_7(ByVal strOutputDBPath As String) As Boolean

        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim strConn As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing

        Try

            'Create new ADOX object 
            objCatalog = New ADOX.Catalog()
            cnADO = New OleDb.OleDbConnection
            blnSuccess = False

            ' The path is appended to the connection string as it stands, so it must be a complete
            ' path to the output database file.
            strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strOutputDBPath
            objCatalog.ActiveConnection = strConn
            cnADO.ConnectionString = strConn

            cnADO.Open()
            If cnADO.State = ConnectionState.Open = False Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                GoTo Exit_HERE
            End If


            ' The renamed table is the one used by the column drops that follow, so the rename has
            ' to come first.
            RenameTable(objCatalog, "tblBeckyScenarios", "tblScenarios")

            ' Removes the six per-category output-level columns from tblScenarios, one call per
            ' column, all through the ADOX catalog.
            DeleteColumnFromTable(objCatalog, "tblScenarios", "EventOutputLevel")
            DeleteColumnFromTable(objCatalog, "tblScenarios", "DebugOutputLevel")
            DeleteColumnFromTable(objCatalog, "tblScenarios", "StormOutputLevel")
            DeleteColumnFromTable(objCatalog, "tblScenarios", "NourishmentOutputLevel")
            DeleteColumnFromTable(objCatalog, "tblScenarios", "StormResponseOutputLevel")
            DeleteColumnFromTable(objCatalog, "tblScenarios", "DamageOutputLevel")

            DeleteTable(objCatalog, "tblStatisticsTypeHold")

            ' UCase is applied to the stored value before it is compared with the upper-case
            ' literal, so the update matches that value in any mix of letter case.
            strSQL = "UPDATE tblApplicationType SET ApplicationType = 'Beachfx' WHERE UCase(ApplicationType) = 'BECKY';"
            Dim cmd As New OleDb.OleDbCommand(strSQL, cnADO)
            cmd.ExecuteNonQuery()

            ' The four planned-nourishment and mobilization statistic types are created only when
            ' the catalog reports a tblStatisticsType table. They go through the open
            ' OleDbConnection rather than the catalog.
            If objCatalog.Tables("tblStatisticsType") IsNot Nothing Then
                CreateNewStatisticsTypeRecord("AVERAGE", "PlannedNourishmentCount", "PlannedNourishmentCount", "", cnADO)
                CreateNewStatisticsTypeRecord("AVERAGE", "PlannedNourishmentCost", "PlannedNourishmentCost", "", cnADO)
                CreateNewStatisticsTypeRecord("AVERAGE", "PlannedNourishmentVolume", "PlannedNourishmentVolume", "", cnADO)
                CreateNewStatisticsTypeRecord("AVERAGE", "ENMobilizationCost", "ENMobilizationCost", "", cnADO)
            End If

            IncrementProgressBar(5)

            ' Reached only after every schema change, the update and the inserts above have
            ' completed. An exception in any of them moves to Catch, which sets the result to
            ' False.
            blnSuccess = True

Exit_HERE:


        Catch ex As Exception

            Call WriteUnhandledError("UpgradeOutputDatabaseFromVersion1_6_to_1_7", "modDataControl", ex, strSQL)
            blnSuccess = False

        Finally

            ' Both connections are released in Finally: the OleDbConnection is closed and
            ' disposed, and the catalog's ActiveConnection is cleared. This frees the file for the
            ' next upgrade step, which opens its own connections.
            disconnectFromData(cnADO)
            cnADO.Dispose()
            objCatalog.ActiveConnection = Nothing
            UpgradeOutputDatabaseFromVersion1_6_to_1_7 = blnSuccess

        End Try

    End Function

    ''' <summary>
    ''' Adds the sea-level-change scenario and rate columns to two tables. It combines the results
    ''' of four AddColumnToTable calls into one success flag.
    ''' </summary>
    Private Function UpgradeOutputDatabaseFromVersion1_7_to_1_8(ByVal strOutputDBPath As String) As Boolean

        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim strConn As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing

        Try

            'Create new ADOX object 
            objCatalog = New ADOX.Catalog()
            cnADO = New OleDb.OleDbConnection
            ' Starts as True so that each And below can only keep or clear it. A single False from
            ' any AddColumnToTable call makes the step fail.
            blnSuccess = True

            strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strOutputDBPath
            objCatalog.ActiveConnection = strConn
            cnADO.ConnectionString = strConn

            cnADO.Open()
            If cnADO.State = ConnectionState.Open = False Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                GoTo Exit_HERE
            End If

            ' VB's And evaluates both sides, so all four columns are still attempted after an
            ' earlier call returns False. Only the combined flag records the failure.
            blnSuccess = blnSuccess And AddColumnToTable(cnADO, objCatalog, "tblOutputScenarioRuns", "SeaLevelChangeScenario", "TEXT", 250, "")
            blnSuccess = blnSuccess And AddColumnToTable(cnADO, objCatalog, "tblOutputScenarioRuns", "SeaLevelChangeRate", "DOUBLE", 0, "0")
            blnSuccess = blnSuccess And AddColumnToTable(cnADO, objCatalog, "tblScenarios", "SeaLevelChangeScenario", "TEXT", 250, "")
            blnSuccess = blnSuccess And AddColumnToTable(cnADO, objCatalog, "tblScenarios", "SeaLevelChangeRate", "DOUBLE", 0, "0")

            IncrementProgressBar(5)

Exit_HERE:


        Catch ex As Exception

            Call WriteUnhandledError("UpgradeOutputDatabaseFromVersion1_7_to_1_8", "modDataControl", ex, strSQL)
            blnSuccess = False

        Finally

            disconnectFromData(cnADO)
            cnADO.Dispose()
            objCatalog.ActiveConnection = Nothing
            UpgradeOutputDatabaseFromVersion1_7_to_1_8 = blnSuccess

        End Try

    End Function

    ''' <summary>
    ''' Appends a version row for the output database at a project's Output_Path. This is the
    ''' project-based form of SetOutputDatabaseVersionUpToDate below, which takes a path instead.
    ''' </summary>
    Private Sub SetOutputDatabaseVersionUpToDate_OLD_METHOD(ByVal objProject As UpdateProjects)

        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmADO As oleDb.OleDbCommand = Nothing

        Try

            cnADO = New OleDb.OleDbConnection
            cmADO = New oleDb.OleDbCommand()

            If connectToData(cnADO, objProject.Output_Path) = True Then
                ' The Single 1.8 is turned into SQL text in the invariant number format, and
                ' Now() is evaluated by the database.
                strSQL = "INSERT INTO tblOutputVersion ( DatabaseVersion, ChangeHistory, ChangeDate ) " & _
                         "Values(" & 1.8F.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'Updated by system' , Now()) ;"
                cmADO.CommandText = strSQL
                cmADO.Connection = cnADO
                cmADO.ExecuteNonQuery()
            End If

        Catch ex As Exception

            WriteUnhandledError("SetDatabaseVersionUpToDate", "modDataControl", ex)

        Finally

            disconnectFromData(cnADO)

            cnADO = Nothing
            cmADO = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Steps an output database from its current version to 1.8, one tenth at a time, then records
    ''' 1.8. Only 1.6 and 1.7 have a step here. Any other starting version below 1.8 leaves
    ''' blnSuccess False on the first pass, shows the failure message and exits.
    ''' </summary>
    Private Function UpdateOutputDatabase(ByVal sglCurrentOutputDBVersion As Single, ByVal strOutputDBPath As String) As Boolean

        Dim blnSuccess As Boolean = False
        Try

            ' A database already at 1.8 or above never enters the loop, so blnSuccess keeps its
            ' initial False. No version row is written and the function returns False.
            While sglCurrentOutputDBVersion < 1.8F

                Select Case sglCurrentOutputDBVersion

                    Case Is = 1.6F
                        blnSuccess = UpgradeOutputDatabaseFromVersion1_6_to_1_7(strOutputDBPath)

                    Case Is = 1.7F
                        blnSuccess = UpgradeOutputDatabaseFromVersion1_7_to_1_8(strOutputDBPath)

                End Select

                ' Stops at the first failed step, so later steps never run on a database whose
                ' earlier step did not complete.
                If blnSuccess = False Then
                    MsgBox("Upgrade Failed.", MsgBoxStyle.Exclamation, "Attention")
                    Exit While
                End If

                ' The version is added in Decimal to avoid Single rounding drift. For example,
                ' CDec(1.6F) is 1.6, adding 0.1 gives 1.7, and CSng returns exactly 1.7F, which
                ' the Case 1.7F branch matches. The next pass gives 1.8F and ends the loop.
                sglCurrentOutputDBVersion = CSng(CDec(sglCurrentOutputDBVersion) + CDec(0.1))

            End While

            ' Only the final step's flag is tested, which is enough because any earlier failure
            ' has already left the loop with blnSuccess False.
            If blnSuccess = True Then
                SetOutputDatabaseVersionUpToDate(strOutputDBPath)
            End If

        Catch ex As Exception

            WriteUnhandledError("UpdateOutputDatabase", "modDataControl", ex)

        Finally

            ' Assigned in Finally, so the caller gets the flag even when an exception was caught
            ' and logged above.
            UpdateOutputDatabase = blnSuccess

        End Try

    End Function

    ''' <summary>
    ''' Each call appends a new row to tblOutputVersion instead of updating an existing one, so the
    ''' table keeps one row per upgrade, with the database filling ChangeDate from Now(). The
    ''' invariant culture makes the Single print as 1.8 with a period whatever the machine's locale,
    ''' keeping the SQL number literal valid.
    ''' </summary>
    Private Sub SetOutputDatabaseVersionUpToDate(ByVal strOutputDBPath As String)

        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmADO As oleDb.OleDbCommand = Nothing

        Try

            cnADO = New OleDb.OleDbConnection
            cmADO = New oleDb.OleDbCommand()

            If connectToData(cnADO, strOutputDBPath) = True Then
                strSQL = "INSERT INTO tblOutputVersion ( DatabaseVersion, ChangeHistory, ChangeDate ) " & _
                         "Values(" & 1.8F.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'Updated By System', Now());"
                cmADO.CommandText = strSQL
                cmADO.Connection = cnADO
                cmADO.ExecuteNonQuery()
            End If

        Catch ex As Exception

            WriteUnhandledError("SetOutputDatabaseVersionUpToDate", "modDataControl", ex, strSQL)

        Finally

            disconnectFromData(cnADO)

            cnADO = Nothing
            cmADO = Nothing

        End Try

    End Sub

#End Region

#Region " SRD Version Control Code "

    ''' <summary>
    ''' Chooses the SRD upgrade entry point from the project's SRDVersion. Version 1 runs 1.0 to
    ''' 1.1, which itself chains into 1.1 to 1.2, while 1.1F goes straight to 1.1 to 1.2. Any other
    ''' version matches no case, leaves blnSuccess False, and writes no version row.
    ''' </summary>
    Private Function UpdateSRDDatabase(ByVal objProject As UpdateProjects) As Boolean
        Dim blnSuccess As Boolean = False

        Try

            Select Case objProject.SRDVersion

                Case Is = 1
                    blnSuccess = UpgradeSRDatabaseFromVersion1_0_to_1_1(objProject)

                Case Is = 1.1F
                    blnSuccess = UpgradeSRDatabaseFromVersion1_1_to_1_2(objProject)

            End Select

            ' The 1.2 version row is written once, after the whole chain has returned success,
            ' whichever step the chain started from.
            If blnSuccess = True Then
                SetSRDatabaseVersionUpToDate(objProject)
            End If

        Catch ex As Exception

            WriteUnhandledError("UpdateSRDDatabase", "modDataControl", ex)

        Finally

            UpdateSRDDatabase = blnSuccess

        End Try
    End Function

    ''' <summary>
    ''' Adds two Double columns to tblStormResponse through ADOX when they are missing, then
    ''' continues to the 1.1 to 1.2 step. Its result is the result of both steps together.
    ''' </summary>
    Private Function UpgradeSRDatabaseFromVersion1_0_to_1_1(ByVal objProject As UpdateProjects) As Boolean

        Dim objCatalog As ADOX.Catalog = Nothing
        Dim objTable As ADOX.Table
        Dim objColumn As ADOX.Column
        Dim strConn As String
        Dim blnFound As Boolean
        Dim bln1_1Upgrade As Boolean = False

        Try
            objCatalog = New ADOX.Catalog()
            objTable = New ADOX.Table()
            blnFound = False
            bln1_1Upgrade = False

            'Open the catalog
            strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.SRD_Path

            objCatalog.ActiveConnection = strConn

            ' The catalog is opened on the SRD file and tblStormResponse is fetched by name. If
            ' the table is missing, the lookup throws and the step fails through Catch.
            objTable = objCatalog.Tables("tblStormResponse")

            ' Column names are compared with a case-sensitive string equality, and the loop stops
            ' at the first match.
            For Each objColumn In objTable.Columns
                If objColumn.Name = "PostStormUplandWidthChange" Then
                    blnFound = True
                    Exit For
                End If
            Next

            If blnFound = False Then

                objColumn = New ADOX.Column
                ' The new column is bound to this catalog before it is appended, and its Type is
                ' set to Double on the column object itself.
                objColumn.ParentCatalog = objCatalog
                objColumn.Name = "PostStormUplandWidthChange"
                objColumn.Type = ADOX.DataTypeEnum.adDouble

                objTable.Columns.Append(objColumn, ADOX.DataTypeEnum.adVarWChar, 0)

            End If

            ' blnFound is reset because the same flag is reused for the second column search.
            ' Without the reset, a found first column would stop the second column from being
            ' added.
            blnFound = False

            For Each objColumn In objTable.Columns
                If objColumn.Name = "ErodedVolumeAboveBerm" Then
                    blnFound = True
                    Exit For
                End If
            Next

            If blnFound = False Then

                objColumn = New ADOX.Column
                objColumn.ParentCatalog = objCatalog
                objColumn.Name = "ErodedVolumeAboveBerm"
                objColumn.Type = ADOX.DataTypeEnum.adDouble

                objTable.Columns.Append(objColumn, ADOX.DataTypeEnum.adVarWChar, 0)

            End If

            blnFound = False
            bln1_1Upgrade = True

        Catch ex As Exception

            WriteUnhandledError("UpgradeSRDatabaseFromVersion1_0_to_1_1", "modDataControl", ex)
            bln1_1Upgrade = False

        Finally

            ' The catalog's connection is released before the next step runs, because that step
            ' opens a fresh catalog on the same SRD file.
            If objCatalog IsNot Nothing Then
                objCatalog.ActiveConnection = Nothing
            End If

            ' As with the output chain, the next step is called from Finally only when this step
            ' succeeded, and its result becomes this function's return value.
            If bln1_1Upgrade = True Then
                UpgradeSRDatabaseFromVersion1_0_to_1_1 = UpgradeSRDatabaseFromVersion1_1_to_1_2(objProject)
            Else
                UpgradeSRDatabaseFromVersion1_0_to_1_1 = False
            End If

        End Try

    End Function

    ''' <summary>
    ''' Adds an Integer ResponseType column to tblStormResponse when it is missing. This is the last
    ''' SRD step, so it calls no further upgrade.
    ''' </summary>
    Private Function UpgradeSRDatabaseFromVersion1_1_to_1_2(ByVal objProject As UpdateProjects) As Boolean

        Dim objCatalog As ADOX.Catalog = Nothing
        Dim objTable As ADOX.Table
        Dim objColumn As ADOX.Column
        Dim strConn As String
        Dim blnFound As Boolean
        Dim blnSuccess As Boolean = False

        Try

            objCatalog = New ADOX.Catalog()
            objTable = New ADOX.Table()
            blnFound = False

            'Open the catalog
            strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.SRD_Path

            objCatalog.ActiveConnection = strConn
            objTable = objCatalog.Tables("tblStormResponse")

            'check whether the column already exists
            For Each objColumn In objTable.Columns
                If objColumn.Name = "ResponseType" Then
                    blnFound = True
                    Exit For
                End If
            Next

            'if not found create column and add it
            If blnFound = False Then

                objColumn = New ADOX.Column
                objColumn.ParentCatalog = objCatalog
                objColumn.Name = "ResponseType"
                objColumn.Type = ADOX.DataTypeEnum.adInteger

                objTable.Columns.Append(objColumn, ADOX.DataTypeEnum.adVarWChar, 0)

            End If

            ' Also reached when the column already existed, so running this step again on an
            ' upgraded file still reports success.
            blnSuccess = True

        Catch ex As Exception

            WriteUnhandledError("UpgradeSRDatabaseFromVersion1_1_to_1_2", "modDataControl", ex)
            blnSuccess = False

        Finally

            If objCatalog IsNot Nothing Then
                objCatalog.ActiveConnection = Nothing
            End If
            UpgradeSRDatabaseFromVersion1_1_to_1_2 = blnSuccess

        End Try

    End Function

    ''' <summary>
    ''' Appends a 1.2 row to tblSRDVersion at the project's SRD_Path. Unlike the output version
    ''' table, this insert sets no ChangeDate.
    ''' </summary>
    Private Sub SetSRDatabaseVersionUpToDate(ByVal objProject As UpdateProjects)

        Dim strSQL As String = ""
        Dim cnADO As OleDb.OleDbConnection = Nothing
        Dim cmADO As oleDb.OleDbCommand = Nothing

        Try

            cnADO = New OleDb.OleDbConnection
            cmADO = New oleDb.OleDbCommand()

            If connectToData(cnADO, objProject.SRD_Path) = True Then
                strSQL = "INSERT INTO tblSRDVersion ( DatabaseVersion, ChangeHistory ) " & _
                         "Values(" & 1.2F.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'Updated By System');"
                cmADO.CommandText = strSQL
                cmADO.Connection = cnADO
                cmADO.ExecuteNonQuery()
            End If

        Catch ex As Exception

            WriteUnhandledError("SetSRDatabaseVersionUpToDate", "modDataControl", ex)

        Finally

            disconnectFromData(cnADO)

            cnADO = Nothing
            cmADO = Nothing

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Steps the governor database from its current version up to 3.4, calling one upgrade per
    ''' tenth from 2.9 to 3.3. It uses the same Decimal increment, stop-on-failure and
    ''' record-on-success pattern as UpdateOutputDatabase.
    ''' </summary>
    Public Function UpdateGovernorDatabase(ByVal sglCurrentDBVersion As Single) As Boolean

        Dim blnSuccess As Boolean = False

        Try

            ' A starting version below 2.9, or one that matches no case, leaves blnSuccess False
            ' on the first pass, which shows the failure message and ends the loop. A version at
            ' 3.4 or above skips the loop and returns False.
            While sglCurrentDBVersion < 3.4F

                Select Case sglCurrentDBVersion

                    Case Is = 2.9F
                        blnSuccess = UpgradeGovernorDatabaseFromVersion2_9_To_3_0()

                    Case Is = 3.0F
                        blnSuccess = UpgradeGovernorDatabaseFromVersion3_0_To_3_1()

                    Case Is = 3.1F
                        blnSuccess = UpgradeGovernorDatabaseFromVersion3_1_To_3_2()

                    Case Is = 3.2F
                        blnSuccess = UpgradeGovernorDatabaseFromVersion3_2_To_3_3()

                    Case Is = 3.3F
                        blnSuccess = UpgradeGovernorDatabaseFromVersion3_3_to_3_4()

                End Select

                If blnSuccess = False Then
                    MsgBox("Upgrade Failed.", MsgBoxStyle.Exclamation, "Attention")
                    Exit While
                End If

                ' For example, 3.2F becomes CSng(3.2 + 0.1), which is exactly 3.3F and selects the
                ' 3.3 to 3.4 step. A plain Single addition could miss that Case value.
                sglCurrentDBVersion = CSng(CDec(sglCurrentDBVersion) + CDec(0.1))

            End While

            ' The governor version is recorded only when the loop ended with a successful step.
            If blnSuccess = True Then
                SetGovernorDatabaseVersionUpToDate()
            End If

        Catch ex As Exception

            WriteUnhandledError("UpdateInputDatabase", "modDataControl", ex)

        Finally

            UpdateGovernorDatabase = blnSuccess

        End Try

    End Function

#End Region


End Module
