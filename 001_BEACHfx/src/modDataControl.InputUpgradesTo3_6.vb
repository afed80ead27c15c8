Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.OleDb

Partial Module modDataControl

#Region " Update Project File, Input and Output Database "

    '********************************************************************************************************************************
    '   Updates the output database for the selected project.
    '********************************************************************************************************************************

    '********************************************************************************************************************************
    '** BEGIN INPUT DATABASE UPGRADE ROUTINES
    '********************************************************************************************************************************

    Private Function UpgradeInputDatabaseFromVersion2_9_to_3_0(ByVal strInputDBPath As String) As Boolean

        ' Upgrades an input database from schema 2.9 to 3.0. It adds the ArmorStatus output
        ' record, relabels the MorphologyTimeLine output suffix, collapses duplicate
        ' ToleranceNoProfileChange settings to one row, and adds the sea level and project armor
        ' default settings. Returns False if the connection does not open, if any record helper
        ' reports failure, or on any exception.
        Dim bSuccess As Boolean = False
        Dim strSQLCmd As String = ""
        Dim objCat As ADOX.Catalog = Nothing
        Dim strConnection As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objComand As OleDbCommand = Nothing

        ' GoTo ExitProc lands on a label that is still inside this Try, so the Finally block below
        ' still closes the connection and releases the catalog on the early-exit path.
        Try

            ' create the adox catalog which is used to alter DB schema
            objCat = New ADOX.Catalog

            ' create the ADO connection to the input DB
            objConnection = New OleDbConnection()
            objComand = New OleDbCommand()

            ' The flag starts True here and every later step is combined into it with And, so one
            ' failed step makes the whole upgrade report False.
            bSuccess = True
            ' Establish connection to database
            ' define and format the connection string
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & strInputDBPath

            ' set the catalog connection string using ADOX so that we can
            ' modify the schema of this database
            objCat.ActiveConnection = strConnection

            ' set the ADO connection string
            objConnection.ConnectionString = strConnection

            ' open the connection
            objConnection.Open()

            ' test to see if connection open succeeded
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                bSuccess = False
                GoTo ExitProc
            End If

            '********************************************************************************************************************************
            '   tblOutputControl
            '********************************************************************************************************************************

            If Not objCat.Tables("tblOutputControl") Is Nothing Then

                ' add a new record for Armor Status output
                bSuccess = bSuccess And CreateNewOutputControlRecord("ArmorStatus", _
                                                                     "Information on Lot Armoring Status", _
                                                                     "_ArmorStatus.csv", _
                                                                     "Within simulation", _
                                                                     "-1", _
                                                                     "10", _
                                                                     objConnection)

                ' decomission the MorphologyTimeline output and add dummy time line for Morphology Constants
                strSQLCmd = "UPDATE tblOutputControl " & _
                            "SET tblOutputControl.[FileSuffix] = '_MorphologyTimeLine and _MorphologyConstants.csv' " & _
                            "WHERE tblOutputControl.[Tag] = 'MorphologyTimeLine';"
                ' This method does not bind the command to the connection after opening it, so the
                ' connection is assigned here, right before first use; the duplicate check below
                ' reuses the same command.
                With objComand
                    .Connection = objConnection
                    .CommandText = strSQLCmd
                    .ExecuteNonQuery()
                End With

            End If

            '********************************************************************************************************************************
            '   tblConfigurationSettings
            '********************************************************************************************************************************

            If Not objCat.Tables("tblConfigurationSettings") Is Nothing Then

                ' verify that the tblRunConfiguration only has one row for ToleranceNoProfileChange; 
                ' due to a bug in the erosion calculations (which determine if the likely beach profile 
                ' has changed) the ToleranceNoProfileChange configuration was duplicated for each reach 
                ' (they should only be in tblConfigurationSettings). delete all duplicate ToleranceNoProfileChange
                ' records until there is only one row for the tag.

                strSQLCmd = "SELECT COUNT(1) FROM tblConfigurationSettings " & _
                            "WHERE tblConfigurationSettings.[Tag] = 'ToleranceNoProfileChange';"

                With objComand
                    .Connection = objConnection
                    .CommandText = strSQLCmd
                    ' COUNT always returns one row, so the scalar is a number even when no row
                    ' carries the tag.
                    Dim iRowCount As Integer = CInt(.ExecuteScalar())

                    ' we know there should be one record; if more, delete the extras.
                    If iRowCount > 1 Then

                        ' Keeps only the row with the lowest ConfigurationSettingsID and deletes
                        ' the rest. For example, rows with IDs 4, 9 and 12 leave only row 4.
                        ' Because of the count check above, this runs only when duplicates exist;
                        ' with zero or one row nothing is deleted.
                        strSQLCmd = "DELETE * FROM tblConfigurationSettings cs1 " & _
                                    "WHERE cs1.[Tag] = 'ToleranceNoProfileChange' " & _
                                    "AND cs1.[ConfigurationSettingsID] > ( " & _
                                    "SELECT MIN(cs2.[ConfigurationSettingsID]) " & _
                                    "FROM tblConfigurationSettings cs2 " & _
                                    "WHERE cs2.[Tag] = 'ToleranceNoProfileChange'" & _
                                    " );"
                        ' The DELETE reuses the command and connection already set for the count.
                        .CommandText = strSQLCmd
                        .ExecuteNonQuery()

                    End If
                End With

                ' Add new configuration settings table records

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("SeaLevelRiseRate", _
                                                                             "Feet Per Year Sea Level Rise", _
                                                                             0, _
                                                                             objConnection)


                ' VB's And does not short-circuit, so each helper call still runs after an earlier
                ' one has returned False; the flag only records that something failed.
                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectArmorConstructionCostPerFoot", _
                                                                             "Default Armor Construction Cost Per Foot", _
                                                                             100, _
                                                                             objConnection)

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectArmorConstructionMobilizationTime", _
                                                                             "Default Armor Construction Mobilization Time", _
                                                                             20, _
                                                                             objConnection)

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectArmorConstructionTimePerFoot", _
                                                                             "Default Armor Construction Time Per Foot", _
                                                                             0.2, _
                                                                             objConnection)

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectDistanceTriggerForArmorConstruction", _
                                                                             "Default Distance Trigger For Armor Construction", _
                                                                             50, _
                                                                             objConnection)

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectErosionArmorFailureThreshold", _
                                                                             "Default Armor Failure Threshold Value (feet) for Erosion", _
                                                                             2, _
                                                                             objConnection)

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectFloodingArmorFailureThreshold", _
                                                                             "Default Armor Failure Threshold Value (feet) for Flooding", _
                                                                             3, _
                                                                             objConnection)

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectWaveDamageArmorFailureThreshold", _
                                                                             "Default Armor Failure Threshold Value (feet) for WaveDamage", _
                                                                             4, _
                                                                             objConnection)

                bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("ProjectArmorConstructionMobilizationCost", _
                                                                             "Default Lot Armor Construction Mobilization Cost", _
                                                                             100, _
                                                                             objConnection)

            End If

' Reached either by falling through or by the GoTo after a failed open; in both cases bSuccess
' already holds the result.
ExitProc:
        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_9_to_3_0", "modDataControl", ex, strSQLCmd)
            ' Statements that ran before the exception stay written to the database, and the ones
            ' after it are skipped; no transaction wraps this step.
            bSuccess = False

        Finally
            ' Disconnect from data and close database connection
            disconnectFromData(objConnection)

            ' Reset connection control
            objConnection.Dispose()

            ' set the catalog connection to nothing
            objCat.ActiveConnection = Nothing

            ' set the function return value
            UpgradeInputDatabaseFromVersion2_9_to_3_0 = bSuccess

        End Try

    End Function

    ''' <summary>
    ''' Upgrades an input database from 3.0 to 3.1. It adds the mobilization cost column to
    ''' tblReachPlannedNourishmentAlternative, PlannedNourishmentFlag to tblReach, and the two
    ''' season-overlap day columns to tblStormSeason. No SQL is built directly in this method, so
    ''' strSQLCmd is empty in any error log it writes.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion3_0_to_3_1(ByVal strInputDBPath As String) As Boolean

        Dim bSuccess As Boolean = False
        Dim strSQLCmd As String = ""
        Dim objCat As ADOX.Catalog = Nothing
        Dim strConnection As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objComand As OleDbCommand = Nothing

        Try

            ' create the adox catalog which is used to alter DB schema
            objCat = New ADOX.Catalog

            ' create the ADO connection to the input DB
            objConnection = New OleDbConnection()
            objComand = New OleDbCommand()

            bSuccess = True
            ' Establish connection to database
            ' define and format the connection string
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & strInputDBPath

            ' set the catalog connection string using ADOX so that we can
            ' modify the schema of this database
            objCat.ActiveConnection = strConnection

            ' set the ADO connection string
            objConnection.ConnectionString = strConnection

            ' open the connection
            objConnection.Open()

            ' test to see if connection open succeeded
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                bSuccess = False
                GoTo ExitProc
            End If

            '********************************************************************************************************************************
            '   tblReachPlannedNourishmentAlternative
            '********************************************************************************************************************************

            ' add a new column for move berm mobilization cost
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblReachPlannedNourishmentAlternative", _
                                                                    "ReachPlannedNourishmentMobilizationCost", _
                                                                    "DOUBLE", _
                                                                    0, _
                                                                    "0")

            '********************************************************************************************************************************
            '   tblReach
            '********************************************************************************************************************************

            ' add a new column for planned nourishment triggering passive
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblReach", _
                                                                    "PlannedNourishmentFlag", _
                                                                    "BIT", _
                                                                    0, _
                                                                    "1")

            '********************************************************************************************************************************
            '   tblStormSeason
            '********************************************************************************************************************************

            ' add a set of new column for this table
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblStormSeason", _
                                                                    "PreviousSeasonOverlapDays", _
                                                                    "INTEGER", _
                                                                    0, _
                                                                    "0")
            ' Both overlap columns are attempted even if the first call fails, because And
            ' evaluates both sides.
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblStormSeason", _
                                                                    "NextSeasonOverlapDays", _
                                                                    "INTEGER", _
                                                                    0, _
                                                                    "0")

ExitProc:
        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeInputDatabaseFromVersion3_0_to_3_1", "modDataControl", ex, strSQLCmd)
            bSuccess = False

        Finally
            ' Disconnect from data and close database connection
            disconnectFromData(objConnection)

            ' Reset connection control
            objConnection.Dispose()

            ' set the catalog connection to nothing
            objCat.ActiveConnection = Nothing

            ' set the function return value
            UpgradeInputDatabaseFromVersion3_0_to_3_1 = bSuccess

        End Try

    End Function

    ''' <summary>
    ''' Upgrades from 3.1 to 3.2. It removes the SeaLevelRiseRate setting that the 2.9 to 3.0 step
    ''' added, adds the SeaLevelChange output record, and adds the scenario-level sea level columns
    ''' to tblScenario.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion3_1_to_3_2(ByVal strInputDBPath As String) As Boolean

        Dim bSuccess As Boolean = False
        Dim strSQLCmd As String = ""
        Dim objCat As ADOX.Catalog = Nothing
        Dim strConnection As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objComand As OleDbCommand = Nothing

        Try

            ' create the adox catalog which is used to alter DB schema
            objCat = New ADOX.Catalog

            ' create the ADO connection to the input DB
            objConnection = New OleDbConnection()
            objComand = New OleDbCommand()

            bSuccess = True
            ' Establish connection to database
            ' define and format the connection string
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & strInputDBPath

            ' set the catalog connection string using ADOX so that we can
            ' modify the schema of this database
            objCat.ActiveConnection = strConnection

            ' set the ADO connection string
            objConnection.ConnectionString = strConnection

            ' open the connection
            objConnection.Open()
            ' The command is bound to the connection once here and reused for every statement in
            ' this step.
            objComand.Connection = objConnection

            ' test to see if connection open succeeded
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                bSuccess = False
                GoTo ExitProc
            End If

            '********************************************************************************************************************************
            ' delete the erosion scenario parameters from the configuration table
            strSQLCmd = "DELETE * FROM tblConfigurationSettings cs " & _
                        "WHERE cs.[Tag] = 'SeaLevelRiseRate' ;"
            ' A DELETE that matches no row still succeeds, so a database that never had
            ' SeaLevelRiseRate passes this step unchanged.
            objComand.CommandText = strSQLCmd
            objComand.ExecuteNonQuery()

            '********************************************************************************************************************************
            ' add a new record for Sea Level Change by Event output
            bSuccess = bSuccess And CreateNewOutputControlRecord("SeaLevelChange", _
                                                                 "Information on Sea Level Change By Event", _
                                                                 "_SeaLevelChange.csv", _
                                                                 "Within simulation", _
                                                                 "-1", _
                                                                 "10", _
                                                                 objConnection)

            ' add new columns for sea level change analysis selection to the tblScenario
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblScenario", _
                                                                    "SeaLevelChangeScenarioID", _
                                                                    "LONG", _
                                                                    0, _
                                                                    "1")
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblScenario", _
                                                                    "SeaLevelChangeRate", _
                                                                    "DOUBLE", _
                                                                    0, _
                                                                    "0")

ExitProc:
        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeInputDatabaseFromVersion3_1_to_3_2", "modDataControl", ex, strSQLCmd)
            bSuccess = False

        Finally
            ' Disconnect from data and close database connection
            disconnectFromData(objConnection)

            ' Reset connection control
            objConnection.Dispose()

            ' set the catalog connection to nothing
            objCat.ActiveConnection = Nothing

            ' set the function return value
            UpgradeInputDatabaseFromVersion3_1_to_3_2 = bSuccess

        End Try

    End Function

    ''' <summary>
    ''' Upgrades from 3.2 to 3.3 by adding the LowSLCSelected, IntermediateSLCSelected and
    ''' HighSLCSelected flags to tblScenario.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion3_2_to_3_3(ByVal strInputDBPath As String) As Boolean

        Dim bSuccess As Boolean = False
        Dim strSQLCmd As String = ""
        Dim objCat As ADOX.Catalog = Nothing
        Dim strConnection As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objComand As OleDbCommand = Nothing

        Try

            ' create the adox catalog which is used to alter DB schema
            objCat = New ADOX.Catalog

            ' create the ADO connection to the input DB
            objConnection = New OleDbConnection()
            objComand = New OleDbCommand()

            bSuccess = True
            ' Establish connection to database
            ' define and format the connection string
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & strInputDBPath

            ' set the catalog connection string using ADOX so that we can
            ' modify the schema of this database
            objCat.ActiveConnection = strConnection

            ' set the ADO connection string
            objConnection.ConnectionString = strConnection

            ' open the connection
            objConnection.Open()
            objComand.Connection = objConnection

            ' test to see if connection open succeeded
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                bSuccess = False
                GoTo ExitProc
            End If

            '********************************************************************************************************************************

            ' add new columns for new sea level change cases to the tblScenario
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblScenario", _
                                                                    "LowSLCSelected", _
                                                                    "BIT", _
                                                                    0, _
                                                                    "1")
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblScenario", _
                                                                    "IntermediateSLCSelected", _
                                                                    "BIT", _
                                                                    0, _
                                                                    "1")
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblScenario", _
                                                                    "HighSLCSelected", _
                                                                    "BIT", _
                                                                    0, _
                                                                    "1")

ExitProc:
        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeInputDatabaseFromVersion3_2_to_3_3", "modDataControl", ex, strSQLCmd)
            bSuccess = False

        Finally
            ' Disconnect from data and close database connection
            disconnectFromData(objConnection)

            ' Reset connection control
            objConnection.Dispose()

            ' set the catalog connection to nothing
            objCat.ActiveConnection = Nothing

            ' set the function return value
            UpgradeInputDatabaseFromVersion3_2_to_3_3 = bSuccess

        End Try
    End Function

    ''' <summary>
    ''' Upgrades from 3.3 to 3.4. It removes the SeaLevelChangeRate and SeaLevelChangeScenario
    ''' settings, then adds the output-window bounds and three erosion settings. SLCErosionRatio
    ''' defaults to 1, the lowest value its own description allows. AppliedErosionAdjustmentInterval
    ''' defaults to 5, one of the whole-number choices its description lists.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion3_3_to_3_4(ByVal strInputDBPath As String) As Boolean

        Dim bSuccess As Boolean = False
        Dim strSQLCmd As String = ""
        Dim objCat As ADOX.Catalog = Nothing
        Dim strConnection As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objComand As OleDbCommand = Nothing

        Try

            ' create the adox catalog which is used to alter DB schema
            objCat = New ADOX.Catalog

            ' create the ADO connection to the input DB
            objConnection = New OleDbConnection()
            objComand = New OleDbCommand()

            bSuccess = True
            ' Establish connection to database
            ' define and format the connection string
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & strInputDBPath

            ' set the catalog connection string using ADOX so that we can
            ' modify the schema of this database
            objCat.ActiveConnection = strConnection

            ' set the ADO connection string
            objConnection.ConnectionString = strConnection

            ' open the connection
            objConnection.Open()
            objComand.Connection = objConnection

            ' test to see if connection open succeeded
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                bSuccess = False
                GoTo ExitProc
            End If

            '********************************************************************************************************************************
            ' delete the erosion scenario parameters from the configuration table
            '********************************************************************************************************************************
            ' delete sea level change rate from config settings
            strSQLCmd = "DELETE * FROM tblConfigurationSettings cs " & _
                        "WHERE cs.[Tag] = 'SeaLevelChangeRate' ;"
            ' Both deletes match by tag only, so every row carrying either tag is removed, however
            ' many there are, and a missing tag is not an error.
            objComand.CommandText = strSQLCmd
            objComand.ExecuteNonQuery()

            ' delete sea level change name from config settings
            strSQLCmd = "DELETE * FROM tblConfigurationSettings cs " & _
                        "WHERE cs.[Tag] = 'SeaLevelChangeScenario' ;"
            objComand.CommandText = strSQLCmd
            objComand.ExecuteNonQuery()

            '********************************************************************************************************************************
            ' Add new configuration settings.
            '********************************************************************************************************************************

            ' add iteration output window setting
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("OutputWindowIterationBegin", _
                                                                         "Start Iteration Number for Output Window", _
                                                                         -1, _
                                                                         objConnection)

            ' The iteration window defaults to -1 through 10000000, and the duration window below
            ' defaults to -1 through 1000000.
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("OutputWindowIterationEnd", _
                                                                         "End Iteration Number for Output Window", _
                                                                         10000000, _
                                                                         objConnection)

            ' add duration time output window
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("OutputWindowDurationBegin", _
                                                                         "Start Duration Time for Output Window", _
                                                                         -1, _
                                                                         objConnection)

            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("OutputWindowDurationEnd", _
                                                                         "End Duration Time for Output Window", _
                                                                         1000000, _
                                                                         objConnection)

            ' add new configuration term used by the ShoreFor ErosionCalculator
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("BermCrestToDepthOfClosureDistance", _
                                                                         "Horizontal Width of Active Profile (Representative Distance Between Berm Crest and Depth of Closure, feet)", _
                                                                         900, _
                                                                         objConnection)

            ' add factor relating volume of sand required to fill erosion foot print
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("SLCErosionRatio", _
                                                                         "factor relating the volume of eroded material required to yield a unit volume of compatible beach sand (overfill ratio, accounts for fines/organics embedded in the eroded beach).  must be >= 1.0", _
                                                                         1, _
                                                                         objConnection)

            ' add number of years to do forward-looking adjustment for sea level change
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("AppliedErosionAdjustmentInterval", _
                                                                         "Number of years to do forward-looking adjustment for sea level change (1, 5, 10) - note, must be whole number", _
                                                                         5, _
                                                                         objConnection)

ExitProc:
        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeInputDatabaseFromVersion3_3_to_3_4", "modDataControl", ex, strSQLCmd)
            bSuccess = False

        Finally
            ' Disconnect from data and close database connection
            disconnectFromData(objConnection)

            ' Reset connection control
            objConnection.Dispose()

            ' set the catalog connection to nothing
            objCat.ActiveConnection = Nothing

            ' set the function return value
            UpgradeInputDatabaseFromVersion3_3_to_3_4 = bSuccess

        End Try

    End Function

    ''' <summary>
    ''' Upgrades from 3.4 to 3.5. It adds the three armor failure fraction columns to
    ''' tblLotInventory, rewrites qry_ADO_LotsInReach to select them, and adds two debug output
    ''' records and two armor failure settings.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion3_4_to_3_5(ByVal strInputDBPath As String) As Boolean

        Dim bSuccess As Boolean = False
        Dim strSQLCmd As String = ""
        Dim objCat As ADOX.Catalog = Nothing
        Dim strConnection As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objComand As OleDbCommand = Nothing

        Try

            ' create the adox catalog which is used to alter DB schema
            objCat = New ADOX.Catalog

            ' create the ADO connection to the input DB
            objConnection = New OleDbConnection()
            objComand = New OleDbCommand()

            bSuccess = True
            ' Establish connection to database
            ' define and format the connection string
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & strInputDBPath

            ' set the catalog connection string using ADOX so that we can
            ' modify the schema of this database
            objCat.ActiveConnection = strConnection

            ' set the ADO connection string
            objConnection.ConnectionString = strConnection

            ' open the connection
            objConnection.Open()
            objComand.Connection = objConnection

            ' test to see if connection open succeeded
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                bSuccess = False
                GoTo ExitProc
            End If

            '********************************************************************************************************************************
            ' changes to lot inventory table: add armor failure fraction columns for each lot point

            ' add ArmorFailureFractionP1
            strSQLCmd = "ALTER TABLE tblLotInventory ADD COLUMN ArmorFailureFractionP1 DOUBLE "
            ' Unlike the AddColumnToTable steps, these columns are added with plain ALTER TABLE
            ' and no default, so existing lot rows hold Null in them. If a column already exists,
            ' Jet raises an error; the Catch then returns False and every later statement in this
            ' step is skipped.
            objComand.CommandText = strSQLCmd
            objComand.ExecuteNonQuery()

            ' add ArmorFailureFractionP2
            strSQLCmd = "ALTER TABLE tblLotInventory ADD COLUMN ArmorFailureFractionP2 DOUBLE "
            objComand.CommandText = strSQLCmd
            objComand.ExecuteNonQuery()

            ' add ArmorFailureFractionP3
            strSQLCmd = "ALTER TABLE tblLotInventory ADD COLUMN ArmorFailureFractionP3 DOUBLE "
            objComand.CommandText = strSQLCmd
            objComand.ExecuteNonQuery()

            '********************************************************************************************************************************
            ' revise the qry_ADO_LotsInReach table

            strSQLCmd = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, tblLotType.LotTypeCode, " & _
                        "tblLotInventory.LotID, tblLotInventory.LotTypeID, tblLotInventory.LotExternalID, tblLotInventory.LotDescription, " & _
                        "tblLotInventory.LotOverlayIndicator, tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, tblLotInventory.LotArea, " & _
                        "tblLotInventory.LandValueP1, tblLotInventory.LandValueP2, tblLotInventory.LandValueP3, tblLotInventory.LotSurfaceType, " & _
                        "tblLotInventory.P1Northing, tblLotInventory.P1Easting, tblLotInventory.P2Northing, tblLotInventory.P2Easting, " & _
                        "tblLotInventory.P3Northing, tblLotInventory.P3Easting, tblLotInventory.P4Northing, tblLotInventory.P4Easting, " & _
                        "tblLotInventory.ArmoringStatus, tblLotInventory.DistanceTriggerForArmorConstruction, tblLotInventory.ErosionArmorFailureThreshold, " & _
                        "tblLotInventory.FloodingArmorFailureThreshold, tblLotInventory.WaveDamageArmorFailureThreshold, tblLotInventory.ArmorConstructedLength, " & _
                        "tblLotInventory.ArmorConstructionMobilizationCost, tblLotInventory.ArmorConstructionCostPerFoot, " & _
                        "tblLotInventory.ArmorConstructionMobilizationTime, tblLotInventory.ArmorConstructionTimePerFoot, " & _
                        "tblLotInventory.ArmorFailureFractionP1, tblLotInventory.ArmorFailureFractionP2, tblLotInventory.ArmorFailureFractionP3 " & _
                        "FROM tblReach INNER JOIN (tblLotType INNER JOIN tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID)" & _
                        " ON tblReach.ReachID = tblLotInventory.ReachID " & _
                        "WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True));"

            ' The rewritten query selects the three columns added above, so it follows the ALTER
            ' TABLE statements. It returns only active lots in active reaches. Its outcome is not
            ' combined into bSuccess.
            AlterProcedure(objCat, "qry_ADO_LotsInReach", strSQLCmd)


            '********************************************************************************************************************************
            ' add new output debug file for Emergency Nourishment that is user-friendly (as the FF is gnarly)
            bSuccess = bSuccess And CreateNewOutputControlRecord("EmergencyNourishmentDebug", _
                                                                 "EN Debug file Information - not generally user-friendly", _
                                                                 "_EmergencyNourishment.dbg", _
                                                                 "Throughout simulation", _
                                                                 "-1", _
                                                                 "99", _
                                                                 objConnection)

            ' add new output debug file for planform change in time based such that we can easily tabulate at the 
            ' level of different types of lots
            bSuccess = bSuccess And CreateNewOutputControlRecord("PlanformDebug", _
                                                                 "Planform Debug Information - can be large", _
                                                                 "_PlanformDebug.csv", _
                                                                 "Throughout simulation at time step", _
                                                                 "-1", _
                                                                 "99", _
                                                                 objConnection)

            ' add a new configuration setting for fractional lot armor damage triggering
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("FractionalLotArmoringThreshold", _
                                                                         "Fractional armor damage threshold - if damage >= value, armor is considered failed", _
                                                                         0.5, _
                                                                         objConnection)

            ' add a new configuration setting for determining which profile to use for armor failure triggering
            bSuccess = bSuccess And CreateNewConfigurationSettingsRecord("UseUnshiftedProfileForArmorFailureTriggering", _
                                                                         "If >=0 use unshifted profile for armor failure triggering calculations, if < 0 use shifted profile", _
                                                                         1, _
                                                                         objConnection)

ExitProc:
        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeInputDatabaseFromVersion3_4_to_3_5", "modDataControl", ex, strSQLCmd)
            bSuccess = False

        Finally
            ' Disconnect from data and close database connection
            disconnectFromData(objConnection)

            ' Reset connection control
            objConnection.Dispose()

            ' set the catalog connection to nothing
            objCat.ActiveConnection = Nothing

            ' set the function return value
            UpgradeInputDatabaseFromVersion3_4_to_3_5 = bSuccess

        End Try
    End Function

    ''' <summary>
    ''' Upgrades from 3.5 to 3.6 by adding the BatchRun flag to tblScenario.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion3_5_to_3_6(ByVal strInputDBPath As String) As Boolean

        Dim bSuccess As Boolean = False
        Dim strSQLCmd As String = ""
        Dim objCat As ADOX.Catalog = Nothing
        Dim strConnection As String = ""
        Dim objConnection As OleDbConnection = Nothing
        Dim objComand As OleDbCommand = Nothing

        Try

            ' create the adox catalog which is used to alter DB schema
            objCat = New ADOX.Catalog

            ' create the ADO connection to the input DB
            objConnection = New OleDbConnection()
            objComand = New OleDbCommand()

            bSuccess = True
            ' Establish connection to database
            ' define and format the connection string
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & strInputDBPath

            ' set the catalog connection string using ADOX so that we can
            ' modify the schema of this database
            objCat.ActiveConnection = strConnection

            ' set the ADO connection string
            objConnection.ConnectionString = strConnection

            ' open the connection
            objConnection.Open()
            objComand.Connection = objConnection

            ' test to see if connection open succeeded
            If objConnection.State <> ConnectionState.Open Then
                MsgBox("Failed to connect to Database.", MsgBoxStyle.Exclamation, "Connection Error")
                bSuccess = False
                GoTo ExitProc
            End If

            '********************************************************************************************************************************
            ' changes to scenario table

            ' add column for batch run
            bSuccess = bSuccess And modDataControl.AddColumnToTable(objConnection, _
                                                                    objCat, _
                                                                    "tblScenario", _
                                                                    "BatchRun", _
                                                                    "BIT", _
                                                                    0, _
                                                                    "0")
ExitProc:
        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeInputDatabaseFromVersion3_5_to_3_6", "modDataControl", ex, strSQLCmd)
            bSuccess = False

        Finally
            ' Disconnect from data and close database connection
            disconnectFromData(objConnection)

            ' Reset connection control
            objConnection.Dispose()

            ' set the catalog connection to nothing
            objCat.ActiveConnection = Nothing

            ' set the function return value
            UpgradeInputDatabaseFromVersion3_5_to_3_6 = bSuccess

        End Try
    End Function

    ''' <summary>
    ''' Applies the single-version upgrades in sequence, from the stored input version up to
    ''' INPUT_OUTPUT_VERSION_SUPPORT_CURRENT. Each step opens and closes its own connection, so a
    ''' failure partway leaves the earlier steps applied and no new history row is written. Returns
    ''' False when no step runs, as when the database is already at or above the current version.
    ''' </summary>
    Private Function UpdateInputDatabase(ByVal sglCurrentInputDBVersion As Single, _
                                         ByVal strInputDBPath As String) As Boolean

        Dim bSuccess As Boolean = False

        Try

            ' loop until input version is upgraded to latest version, executing a different update
            ' procedure for each increment to the version number
            Do Until sglCurrentInputDBVersion >= INPUT_OUTPUT_VERSION_SUPPORT_CURRENT

                ' Select Case compares Single values exactly, so the version must be stepped in a
                ' way that lands exactly on these literals.
                Select Case sglCurrentInputDBVersion

                    ' start with the current version; 
                    ' if another version of the database is created, start with latest version below; 
                    ' execute all following upgrade routines to bring database version current


                    ' upgrade from 2.8 and update and thereafter
                    Case 2.8F
                        bSuccess = UpgradeInputDatabaseFromVersion2_8_to_2_9(strInputDBPath)

                    Case 2.9F
                        bSuccess = UpgradeInputDatabaseFromVersion2_9_to_3_0(strInputDBPath)

                    Case 3.0F
                        bSuccess = UpgradeInputDatabaseFromVersion3_0_to_3_1(strInputDBPath)

                    Case 3.1F
                        bSuccess = UpgradeInputDatabaseFromVersion3_1_to_3_2(strInputDBPath)

                    Case 3.2F
                        bSuccess = UpgradeInputDatabaseFromVersion3_2_to_3_3(strInputDBPath)

                    Case 3.3F
                        bSuccess = UpgradeInputDatabaseFromVersion3_3_to_3_4(strInputDBPath)

                    Case 3.4F
                        bSuccess = UpgradeInputDatabaseFromVersion3_4_to_3_5(strInputDBPath)

                    Case 3.5F
                        bSuccess = UpgradeInputDatabaseFromVersion3_5_to_3_6(strInputDBPath)

                End Select

                ' A version with no matching Case keeps bSuccess from the previous pass. On the
                ' first pass that value is False, so an unlisted starting version stops here with
                ' "Upgrade Failed".
                If Not bSuccess Then
                    MsgBox("Upgrade Failed.", MsgBoxStyle.Exclamation, "Attention")
                    Exit Do
                End If

                ' increment version number
                sglCurrentInputDBVersion = CSng(Decimal.Add(CDec(sglCurrentInputDBVersion), CDec(0.1)))

            Loop

            ' The history row is written once, after all steps have succeeded. It records
            ' INPUT_OUTPUT_VERSION_SUPPORT_CURRENT, not the last step reached.
            If bSuccess Then

                ' add a record to the input version history to provide an audit trail for the 
                ' update procedure for input DBs
                SetInputDatabaseVersionUpToDate(strInputDBPath)

            End If

ExitProc:

        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpdateInputDatabase", "modDataControl", ex, "")

        Finally
            ' set the return value
            UpdateInputDatabase = bSuccess

        End Try

    End Function

    ''' <summary>
    ''' Appends a tblInputVersion row stamped with INPUT_OUTPUT_VERSION_SUPPORT_CURRENT and the
    ''' insert time. Errors are logged but not returned, so the caller cannot tell whether the row
    ''' was written. If connectToData returns False, nothing is inserted and nothing is logged here.
    ''' </summary>
    Private Sub SetInputDatabaseVersionUpToDate(ByVal strInputDBPath As String)

        Dim strSQL As String = ""
        Dim objConnection As System.Data.OleDb.OleDbConnection = Nothing
        Dim objCommand As System.Data.OleDb.OleDbCommand = Nothing

        Try

            ' Open connection to data
            objConnection = New OleDbConnection()
            objCommand = New OleDbCommand()

            If connectToData(objConnection, strInputDBPath) Then

                ' The version is concatenated into the SQL as text, and Now() is evaluated by Jet,
                ' so the date is the moment the insert executes.
                strSQL = "INSERT INTO tblInputVersion ( DatabaseVersion, ChangeHistory, ChangeDate ) " & _
                         "Values(" & INPUT_OUTPUT_VERSION_SUPPORT_CURRENT.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'Updated By System', Now());"
                objCommand.CommandText = strSQL
                objCommand.Connection = objConnection
                objCommand.ExecuteNonQuery()

            End If

        Catch ex As Exception
            WriteUnhandledError("SetInputDatabaseVersionUpToDate", "modDataControl", ex, strSQL)
        Finally

            ' Disconnect from data
            disconnectFromData(objConnection)

            ' Reset connection control and relate pointers
            objConnection = Nothing
            objCommand = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Performs the same insert as SetInputDatabaseVersionUpToDate but takes the path from an
    ''' UpdateProjects object. Its errors are logged under the same routine name, so log entries
    ''' from the two cannot be told apart.
    ''' </summary>
    Private Sub SetInputDatabaseVersionUpToDate_OLD_METHOD(ByVal objProject As UpdateProjects)

        Dim strSQL As String = ""
        Dim objConnection As System.Data.OleDb.OleDbConnection = Nothing
        Dim objCommand As System.Data.OleDb.OleDbCommand = Nothing

        Try

            ' Open connectin to data
            objConnection = New OleDbConnection()
            objCommand = New OleDbCommand()

            If connectToData(objConnection, objProject.Input_Path) Then

                strSQL = "INSERT INTO tblInputVersion ( DatabaseVersion, ChangeHistory, ChangeDate ) " & _
                         "Values(" & INPUT_OUTPUT_VERSION_SUPPORT_CURRENT.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'Updated By System', Now());"
                objCommand.CommandText = strSQL
                objCommand.Connection = objConnection
                objCommand.ExecuteNonQuery()

            End If

        Catch ex As Exception
            WriteUnhandledError("SetInputDatabaseVersionUpToDate", "modDataControl", ex, strSQL)
        Finally

            ' Disconnect from data
            disconnectFromData(objConnection)

            ' Reset connectin control and relate pointers
            objConnection = Nothing
            objCommand = Nothing

        End Try

    End Sub

    '********************************************************************************************************************************
    '** END INPUT DATABASE UPGRADE ROUTINES
    '********************************************************************************************************************************


    '***************************************************************************************************************
    '** BEGIN OUTPUT DATABASE UPGRADE ROUTINES NOW IN OLD FILE
    '***************************************************************************************************************
    Private Function UpdateOutputDatabase_OLD_METHOD(ByVal objProject As UpdateProjects) As Boolean

        ' Runs one legacy output upgrade, chosen by the stored output version. The 1.1 step calls
        ' the 1.2 step itself from its Finally block, so a 1.1 database goes through both from one
        ' Case. A version with no Case leaves bSuccess False, so nothing is written and False is
        ' returned.
        Dim bSuccess As Boolean

        Try
            bSuccess = False

            ' OutputVersion is a Single compared exactly, so it must hold exactly one of these
            ' literals to be upgraded.
            Select Case objProject.OutputVersion

                Case 1.1F
                    bSuccess = UpgradeOutputDatabaseFromVersion1_1_To_1_2(objProject)

                Case 1.2F
                    bSuccess = UpgradeOutputDatabaseFromVersion1_2_To_1_3(objProject)

                Case 1.3F
                    bSuccess = UpgradeOutputDatabaseFromVersion1_3_To_1_4(objProject)

                Case 1.4F
                    bSuccess = UpgradeOutputDatabaseFromVersion1_4_To_1_5(objProject)

            End Select

            ' The stored output version changes only when the chosen upgrade succeeds; after a
            ' failure the same Case is picked again on the next run.
            If bSuccess Then

                ' Update the database version
                SetOutputDatabaseVersionUpToDate(objProject.Output_Path)

            End If

ExitProc:

        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpdateOutputDatabase", "modDataControl", ex, "")

        Finally
            ' set the return value
            UpdateOutputDatabase_OLD_METHOD = bSuccess

        End Try

    End Function

    ''' <summary>
    ''' Adds a nullable integer ProjectsID column to tblOutputScenarioRuns when it is missing, then
    ''' hands off to the 1.2 to 1.3 upgrade. The return value is that later step's result, or False
    ''' if this step failed.
    ''' </summary>
    Private Function UpgradeOutputDatabaseFromVersion1_1_To_1_2(ByVal objProject As UpdateProjects) As Boolean

        Dim objConnection As OleDbConnection = Nothing
        Dim bSuccess As Boolean = False

        ' ADOX objects
        Dim adoxTable As ADOX.Table = Nothing
        Dim adoxCatalog As ADOX.Catalog = Nothing
        Dim adoxColumn As ADOX.Column = Nothing
        ' True when tblOutputScenarioRuns already has ProjectsID. In that case the append is
        ' skipped, so the step can run again on a table that was already upgraded.
        Dim bInvalidField As Boolean = False

        Try
            objConnection = New OleDbConnection
            Dim objCommand As New OleDbCommand

            ' Create the base object
            adoxCatalog = New ADOX.Catalog
            adoxTable = New ADOX.Table

            bInvalidField = False
            bSuccess = False

            ' *******************************************************************************************
            ' Connect to the input database and check if the ProjectID Exists
            If connectToData(objConnection, objProject.Output_Path) Then

                ' Set the active connection
                adoxCatalog.ActiveConnection = objConnection.ConnectionString

                ' Set to the tblOutputScenarioRuns Table
                adoxTable = adoxCatalog.Tables("tblOutputScenarioRuns")

                ' Check for ProjectsID field to determine if the table is the old Version 1 table
                For Each adoxColumn In adoxTable.Columns

                    ' The loop does not stop on a match; it only sets the flag.
                    If adoxColumn.Name = "ProjectsID" Then
                        ' we found the version 1.2 table
                        bInvalidField = True
                    End If

                Next

                ' Skipping the append when the column already exists avoids a duplicate-column
                ' error on a table that was already upgraded.
                If Not bInvalidField Then
                    ' We need to append the new ProjectID field to the existing table
                    adoxColumn = New ADOX.Column
                    adoxColumn.ParentCatalog = adoxCatalog
                    adoxColumn.Name = "ProjectsID"
                    adoxColumn.Type = ADOX.DataTypeEnum.adInteger
                    ' Nullable, so rows already in the table take Null for ProjectsID instead of
                    ' needing a value.
                    adoxColumn.Attributes = ADOX.ColumnAttributesEnum.adColNullable
                    adoxTable.Columns.Append(adoxColumn, ADOX.DataTypeEnum.adVarWChar, 0)

                End If

                ' set success flag to execute the next update
                bSuccess = True

            End If

ExitProc:

        Catch ex As Exception

            ' write unhandled error 
            WriteUnhandledError("UpgradeOutputDatabaseFromVersion1_1_To_1_2", "modDataControl", ex, "")

        Finally
            ' Disconnect from data
            disconnectFromData(objConnection)

            ' Reset connection control and reled pointers
            objConnection = Nothing

            ' set the return value
            If bSuccess Then
                ' The chained upgrade runs from Finally after this step's connection is closed, so
                ' it opens its own. An exception before the flag is set leaves bSuccess False and
                ' skips the chain.
                UpgradeOutputDatabaseFromVersion1_1_To_1_2 = UpgradeOutputDatabaseFromVersion1_2_To_1_3(objProject)
            Else
                UpgradeOutputDatabaseFromVersion1_1_To_1_2 = bSuccess
            End If

        End Try

    End Function

    ' ***************************************************************************************************************


#End Region

End Module
