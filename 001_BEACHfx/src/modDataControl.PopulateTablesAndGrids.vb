' Seeds an OleDb database's output-control and configuration-settings tables with fixed default
' rows, and binds UltraGrid controls to freshly filled DataTables for damage elements, profiles,
' reaches, lots and scenarios. The two seeding routines first check that the connection is open,
' then delete every existing row, then insert each default through a per-row helper, so repeated
' runs do not pile up rows. Each grid routine clears the grid's data source, runs a SELECT
' (filtered by a parent ID where one is passed), and hands the new adapter back to the caller
' through a ByRef parameter. Where there is a parent, it also makes that parent's ID the default
' for new rows, then tags the grid with a string naming the table and parent. Every routine in the
' module catches its own exceptions and passes them to WriteUnhandledError instead of throwing to
' the caller. A small class at the end holds one export error as a line number, column header and
' message.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Partial Module modDataControl
    ''' <summary>
    ''' Explicit values 0, 1 and 2 keep each member's integer fixed regardless of declaration order,
    ''' so they can be compared or stored as plain numbers.
    ''' </summary>
    Private Enum DatabaseType
        Input = 0
        Output = 1
        StormResponse = 2
    End Enum

    ''' <summary>
    ''' Three possible outcomes, numbered explicitly from 0 so the integer for each stays fixed.
    ''' </summary>
    Private Enum UpdateType
        Update_Not_Needed = 0
        Update_Needed = 1
        Version_Newer_Than_UI_Expects = 2
    End Enum


#Region "Output Database Related Functions"
    ''' <summary>
    ''' Rebuilds tblOutputControl from scratch: the whole table is cleared, then one row per output
    ''' report is written through CreateNewOutputControlRecord in the order listed below.
    ''' </summary>
    Public Sub PopulateOutputControlTable(ByRef conn As OleDb.OleDbConnection)

        Dim strSql As String = ""
        ' One command object is used only for the delete; the inserts are issued inside
        ' CreateNewOutputControlRecord with the same connection.
        Dim cmdInsert As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Try
            ' Checked before anything is deleted, so a closed or broken connection leaves the
            ' existing table untouched and only shows a message.
            If conn.State <> ConnectionState.Open Then
                MsgBox("Database connection has been lost.", MsgBoxStyle.Critical, "Error")
                Exit Sub
            End If

            'delete table
            strSql = "DELETE * FROM tblOutputControl;"
            ' DELETE * is Access/Jet SQL syntax; clearing first is what keeps repeated calls from
            ' appending a second copy of every record. If this statement fails, the catch logs it
            ' and no records are added.
            cmdInsert.Connection = conn
            cmdInsert.CommandText = strSql
            cmdInsert.ExecuteNonQuery()

            'NOTE: always add most useful output control tags last so they displayed first in their datagrid
            CreateNewOutputControlRecord("Debug", _
                        "Debug file Information - not generally user-friendly", _
                        ".dbg", "Throughout simulation", _
                        "True", 99, conn)

            ' Each call passes a tag, a description, the output file suffix, a note on when the
            ' file is written, a flag given as the text "True" or "False" rather than a Boolean, a
            ' number, and the open connection.
            CreateNewOutputControlRecord("Echo", _
                        "Echo of input data", _
                        ".ech", "One time, after reading input data", _
                        "True", 20, conn)

            CreateNewOutputControlRecord("Event", _
                        "Event output", _
                        ".evn", "Within simulation on relevant events", _
                        "True", 80, conn)

            CreateNewOutputControlRecord("AnimationSetup ", _
                "Setup file for 3-d planform animation", _
                "_AnimationSetup.csv", "One time, after reading input data", _
                "False", 70, conn)

            CreateNewOutputControlRecord("CoordinateChecks ", _
                "Data Checking for Reach / Lot / Damage Element Coordinates", _
                "_CoordinateChecks.txt", "One time, after reading input data", _
                "False", 20, conn)

            CreateNewOutputControlRecord("DamageElementEcho", _
                "Echo of input damage element information", _
                "_DamageElementEcho.csv", "One time, after reading input data", _
                "False", 20, conn)

            CreateNewOutputControlRecord("DamageElementErrors", _
                "Error messages from coordinate checking for damage elements", _
                "_DamageElementErrors.csv", "One time, after reading input data", _
                "False", 20, conn)

            CreateNewOutputControlRecord("DECondemnation", _
                "Damage Element condemnation information", _
                "_DECondemnation.csv", "On event if condemnation takes place", _
                "False", 30, conn)

            ' A single record covers two output files here, so the suffix argument is descriptive
            ' text naming both rather than one suffix.
            CreateNewOutputControlRecord("DESummary", _
                "Value summaries by damage element type (DESummary1) and type and reach (DESummary2)", _
                "_DESummary1.csv and _DESummary2.csv", "One time, after reading input data", _
                "False", 20, conn)

            CreateNewOutputControlRecord("ENSummary", _
                "Emergency Nourishment Summary (volume, cost) by reach", _
                "_ENSummary.csv", "End of simulation statistics", _
                "True", 40, conn)

            CreateNewOutputControlRecord("LandLoss", _
                "End of Year Reach Locations, Dimensions, and Statistics", _
                "_LandLoss.csv", "End of year", _
                "False", 60, conn)

            CreateNewOutputControlRecord("LookupQuality", _
                "Report of shore response lookups that fall outside tolerances", _
                "_LookupQuality.csv", "Exception report on storm response event", _
                "False", 80, conn)

            CreateNewOutputControlRecord("LotCondemnation", _
                "Report of lots marked as unbuildable", _
                "_LotCondemnation.csv", "On event causing lot to be unbuildable", _
                "False", 30, conn)

            CreateNewOutputControlRecord("LotEcho", _
                "Echo of lot input information", _
                "_LotEcho.csv", "One time, after reading input data", _
                "False", 20, conn)

            CreateNewOutputControlRecord("LotErrors", _
                "Error report for lot location, area outside of tolerance limits", _
                "_LotErrors.csv", "One time, after reading input data", _
                "False", 20, conn)

            ' Like DESummary, this record's suffix text lists two files, and only the second
            ' carries the .csv extension.
            CreateNewOutputControlRecord("MorphologyTimeLine", _
                "Post-processing 2-D animation driver files", _
                "_MorphologyTimeLine and _MorphologyConstants.csv", "Within simulation on relevant events", _
                "True", 2, conn)

            CreateNewOutputControlRecord("Nourishment", _
                "Report of costs, volume for planned and emergency nourishment event", _
                "_Nourishment.csv", "Within simulation on planned or emergency nourishment events", _
                "True", 3, conn)

            CreateNewOutputControlRecord("ProfileResponse", _
                "Text output for reviewing details of storm-induced morphology change calculations", _
                "_ProfileResponse.dbg", "Within simulation on storm-induced morphology change event", _
                "True", 95, conn)

            CreateNewOutputControlRecord("Reach", _
                "Information by reach at constant times within simulation (can get very large)", _
                "_Reach.csv", "Within simulation at user-selectable report interval", _
                "False", 40, conn)

            CreateNewOutputControlRecord("Reach2", _
                "End of year report on reach profile", _
                "_Reach2.csv", "Within simulation, end of year", _
                "False", 50, conn)

            CreateNewOutputControlRecord("ReachChangeStatistics", _
                "Statistical Summary of Reach profile changes", _
                "_ReachChangeStatistics.csv", "End of simulation", _
                "False", 40, conn)

            CreateNewOutputControlRecord("ReachIteration", _
                "Totals by reach for damages, emergency nourishment, profile location at end of iteration", _
                "_ReachIteration.csv", "End of each iteration", _
                "False", 5, conn)

            CreateNewOutputControlRecord("ReachStatistics", _
                "End of simulation statistics on each reach (erosion, damages, emergency nourishment, etc.)", _
                "_ReachStatistics.csv", "End of simulation", _
                "False", 50, conn)

            CreateNewOutputControlRecord("Rebuilding", _
                "Report by damage element of initial and rebuilt structure and contents value", _
                "_Rebuilding.csv", "Within simulation on completion of rebuilding", _
                "False", 30, conn)

            CreateNewOutputControlRecord("StormGeneration", _
                "Information on each generated storm", _
                "_StormGeneration.csv", "Within Simulation on storm event", _
                "False", 10, conn)

            CreateNewOutputControlRecord("StormIteration", _
                "Statistics on number of storms by iteration, season, storm type", _
                "_StormIteration.csv", "End of iteration", _
                "False", 10, conn)

            ' Note: In original R module, AC and AD storm response was disabled (they were IEnumerable Nothing). It would appear that this report
            ' was in development and the existing code never had storm response or storm timeseries report calls.
            CreateNewOutputControlRecord("StormResponse", _
                "Pre and post-storm morphology information", _
                "_StormResponse.csv", "Within Simulation on storm event", _
                "True", 1, conn)

            ' Records from here on keep being added after the StormResponse entry; per the
            ' ordering note above, later entries show earlier in the grid.
            CreateNewOutputControlRecord("DamageValueHistory", _
                "Structure and Contents value by damage element over time", _
                "_DamageValueHistory.csv", "Within simulation on change in damage element value due to storm or rebuilding", _
                "False", 30, conn)

            CreateNewOutputControlRecord("ReachYearlyDamages", _
                "Structure and Contents damages by reach and year", _
                "_ReachYearlyDamages.csv", "Within simulation on year", _
                "False", 30, conn)

            CreateNewOutputControlRecord("ReachYearlyDamagesByType", _
                "Structure and Contents damages by reach,year, damage element type", _
                "_ReachYearlyDamagesByType.csv", "Within simulation on year when damages exist", _
                "False", 30, conn)

            CreateNewOutputControlRecord("Damage", _
                "Structure and Contents damage each damage occurrence", _
                "_Damage.csv", "Within simulation when damages exist", _
                "False", 30, conn)

            CreateNewOutputControlRecord("Damage2", _
                "Structure and Contents damage each damage occurrence alternate format", _
                "_Damage2.csv", "Within simulation when damages exist", _
                "False", 30, conn)

            CreateNewOutputControlRecord("PlannedNourishment", _
                "Information on Each Planned Nourishment Cycle", _
                "_PlannedNourishment.csv", "Within simulation on checking and ending reach nourishment", _
                "True", 10, conn)

            CreateNewOutputControlRecord("ReachPlannedNourishment", _
                "Information on Each Reach Planned Nourishment", _
                "_PlannedNourishmentReach.csv", "Within simulation", _
                "True", 10, conn)

            CreateNewOutputControlRecord("EmergencyNourishment", _
                "Detailed Information on Each Reach Emergency Nourishment", _
                "_EmergencyNourishment.csv", "Within simulation", _
                "True", 10, conn)

            CreateNewOutputControlRecord("NourishmentCalendar", _
                "Start and Finish of Planned and Emergency plus blackout windows", _
                "_NourishmentCalendar.csv", "Within simulation", _
                "True", 10, conn)

        Catch ex As Exception
            ' Any exception that reaches this point ends the routine, so records after the failing
            ' call are not written and the table can be left partly filled.
            Call WriteUnhandledError("PopulateOutputControlRecord", "modDataControl", ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one tag/description/value row into tblConfigurationSettings unless a row with that
    ''' tag already exists. Returns True when it finishes without an exception, whether or not a row
    ''' was inserted, and False only when an exception was caught and logged.
    ''' </summary>
    Private Function CreateNewConfigurationSettingsRecord(strTag As String, _
                                    strDescription As String, dblValue As Double, _
                                    ByRef conn As OleDb.OleDbConnection) As Boolean


        Dim strSql As String = ""
        Dim blnInsertRow As Boolean = False
        ' The same command object serves both the existence check and the insert, which is why its
        ' parameter list is cleared before each use.
        Dim cmdInsert As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim blnSuccess As Boolean = False
        Try

            'create the entry only if it does not exist
            strSql = "SELECT COUNT(1) FROM tblConfigurationSettings WHERE tblConfigurationSettings.[Tag] = ?;"
            ' OleDb uses positional ? placeholders, so the parameter name "@Tag" is only a label;
            ' what matters is that it is the first and only value added.
            cmdInsert.Connection = conn
            cmdInsert.CommandText = strSql
            cmdInsert.Parameters.Clear()
            cmdInsert.Parameters.AddWithValue("@Tag", strTag)

            ' ExecuteScalar returns an Object; Option Strict Off lets it be compared with 0
            ' through late-bound conversion. A count of 0 means the tag is new; 1 or more skips
            ' the insert, so a duplicate tag is silently left with its first value.
            If cmdInsert.ExecuteScalar() <= 0 Then
                strSql = "INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) " & _
                            " VALUES (?, ?, ?);"

                cmdInsert.Connection = conn
                cmdInsert.CommandText = strSql
                ' Without this Clear the @Tag value from the count query would stay first in the
                ' list, giving four values for three placeholders and shifting each one into the
                ' wrong column.
                cmdInsert.Parameters.Clear()
                cmdInsert.Parameters.AddWithValue("@Tag", strTag)
                cmdInsert.Parameters.AddWithValue("@Description", strDescription)
                cmdInsert.Parameters.AddWithValue("@Value", dblValue)
                cmdInsert.ExecuteNonQuery()
            End If
            ' Reached both when a row is inserted and when it already existed; the caller cannot
            ' tell the two apart from the return value.
            blnSuccess = True
        Catch ex As Exception
            Call WriteUnhandledError("CreateNewConfigurationSettingsRecord", "modDataControl", ex, strSql)
        Finally
            cmdInsert = Nothing
            ' Assigning the function name in Finally sets the return value on both the success and
            ' the exception paths.
            CreateNewConfigurationSettingsRecord = blnSuccess
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds tblConfigurationSettings with the default value for each simulation setting. After
    ''' the delete, each existence check inside the helper finds zero rows, so every tag below is
    ''' inserted once.
    ''' </summary>
    Public Sub PopulateConfigurationSettingsTable(ByRef conn As OleDb.OleDbConnection)

        Dim strSql As String = ""
        Dim cmdInsert As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Try
            ' Same guard as the output-control routine: nothing is deleted unless the connection
            ' is open.
            If conn.State <> ConnectionState.Open Then
                MsgBox("Database connection has been lost.", MsgBoxStyle.Critical, "Error")
                Exit Sub
            End If

            'delete table
            strSql = "DELETE * FROM tblConfigurationSettings;"
            ' Only this delete can raise an exception into this routine's catch; each
            ' CreateNewConfigurationSettingsRecord call traps its own errors and returns False.
            ' That means one failed setting does not stop the rest from being written, and the
            ' returned flags are not checked here.
            cmdInsert.Connection = conn
            cmdInsert.CommandText = strSql
            cmdInsert.ExecuteNonQuery()


            CreateNewConfigurationSettingsRecord(strTag:="TimeStep", _
                                    strDescription:="Time step for planform / historical adjustments, days", _
                                    dblValue:=7, conn:=conn)

            'legacy value of 14 has been updated first to 7 then to 21
            CreateNewConfigurationSettingsRecord(strTag:="StormRecoveryPeriod", _
                                    strDescription:="Time in days after storm for recovery to be applied", _
                                    dblValue:=21, conn:=conn)

            ' The distance tolerance is in feet, matching the foot-based lookup tolerances further
            ' down.
            CreateNewConfigurationSettingsRecord(strTag:="DamageElementDistanceTolerance", _
                                    strDescription:="Tolerance (feet) for damage element distance checks", _
                                    dblValue:=10, conn:=conn)

            ' Stored as 5 feet; the description caps recoverable scarping at that amount.
            CreateNewConfigurationSettingsRecord(strTag:="MaximumRecoverableScarping", _
                                    strDescription:="Maximum amount of scarping that can be recovered (feet)", _
                                    dblValue:=5, conn:=conn)

            'NOTE: This catches in the same year of the last EN or the next year (could be cross calendar year AFTER the last nourishment)
            'this is equivalent to an immediate response but we NEVER allow them in same time step so always next step at earliest
            'EN processing occurs before storm response in order to work with planned to interact correctly with planned nourishment during EN period
            CreateNewConfigurationSettingsRecord(strTag:="EmergencyNourishmentMobilizationTimeThreshold", _
                                    strDescription:="Time Window after end of last Emergency Nourishment at which mobilization must be applied", _
                                    dblValue:=20, conn:=conn) 'days

            'Berm width tolerance - the tolerance amount for the between lookup data exception report
            CreateNewConfigurationSettingsRecord(strTag:="LookupBermWidthExceptionReportTolerance", _
                                    strDescription:="Value in feet for flagging exception report on lookups for berm width", _
                                    dblValue:=20, conn:=conn)

            'Dune width tolerance - the tolerance amount for the between lookup data exception report
            CreateNewConfigurationSettingsRecord(strTag:="LookupDuneWidthExceptionReportTolerance", _
                                    strDescription:="Value in feet for flagging exception report on lookups for dune width", _
                                    dblValue:=20, conn:=conn)

            'Dune height tolerance - the tolerance amount for the between lookup data exception report
            CreateNewConfigurationSettingsRecord(strTag:="LookupDuneHeightExceptionReportTolerance", _
                                    strDescription:="Value in feet for flagging exception report on lookups for dune height", _
                                    dblValue:=20, conn:=conn)

            'armor lots toggle on/off; 1 = on, 0 = off
            CreateNewConfigurationSettingsRecord(strTag:="LotArmoringInEffect", _
                                    strDescription:="Lot Armoring In Effect if > 0", _
                                    dblValue:=-1, conn:=conn)

            'whether to use Barrow Flooding Approach (multi year condemnation approach) Flag, 1 = turn on, 0 = turn off
            'Note: backed off a bit on this feature, may be deprecated (4/2014)
            CreateNewConfigurationSettingsRecord(strTag:="BarrowFloodingFlag", _
                                    strDescription:="Use Barrow Flooding Approach if > 0", _
                                    dblValue:=-1, conn:=conn)

            'tolerance for assume no profile change (legacy tolerance = 0.1)
            CreateNewConfigurationSettingsRecord(strTag:="ToleranceNoProfileChange", _
                                    strDescription:="tolerance for assume no profile change (de minimis)", _
                                    dblValue:=0.1, conn:=conn)

            'if greater than zero then don't try to write anything to output database - just write local csv file (comma delimited file)
            'suggest use this option if you have an issue with Access.
            CreateNewConfigurationSettingsRecord(strTag:="NoWriteToDataBase", _
                                    strDescription:="Turn off writing to output data base if > 0 (used for testing)", _
                                    dblValue:=0, conn:=conn)

            ' By its description, 4 cubic yards of fill per foot is the density used for emergency
            ' nourishment volume.
            CreateNewConfigurationSettingsRecord(strTag:="EmergencyNourishmentFillDensitySpecification", _
                                    strDescription:="Cubic Yards/Foot Fill Density For Emergency Nourishment", _
                                    dblValue:=4, conn:=conn)

            ' By its description, a positive adjustment sets the trigger below the dune width by
            ' this amount. For example, a dune width of 30 with the stored adjustment of 1 gives a
            ' trigger of 29.
            CreateNewConfigurationSettingsRecord(strTag:="EmergencyNourishmentTriggerAdjustment", _
                                    strDescription:="Emergency Nourishment Trigger Adjustment > 0 set trigger less than dune width by amount", _
                                    dblValue:=1, conn:=conn)

            ' With the stored value 10, reports fall on every 10th time step; 0 turns reporting
            ' off and 1 reports every step, per the description.
            CreateNewConfigurationSettingsRecord(strTag:="TimeStepReportInterval", _
                                    strDescription:="Report every nth time step (0 = no report, 1 = every time step, 2= every 2nd time step, etc.", _
                                    dblValue:=10, conn:=conn)

            ' Lot sizes for the data-check flags are in acres, unlike the foot-based tolerances
            ' above.
            CreateNewConfigurationSettingsRecord(strTag:="DataCheckMinimumLotSize", _
                        strDescription:="Minimum Lot Size, in acres, for data check flag (lots below this size will be flagged)", _
                        dblValue:=0.1, conn:=conn)

            ' Paired with the minimum above, these two values bound which lot sizes get flagged
            ' during data checks.
            CreateNewConfigurationSettingsRecord(strTag:="DataCheckMaximumLotSize", _
                        strDescription:="Maximum Lot Size, in acres, for data check flag (lots above this size will be flagged)", _
                        dblValue:=0.1, conn:=conn)

            'If value is greater than zero then don't do morphology or damage calculations
            'use this to create storm files.
            CreateNewConfigurationSettingsRecord(strTag:="StormGenerationOnly", _
                        strDescription:="Storm Generation Run Only if > 0", _
                        dblValue:=0, conn:=conn)

            'two choices left to right
            '    1.)percent value added after condemnation for rebuild cost when  implement condemnation command is used
            '       i.e. building value was 100,000 now is condemned and cost to rebuild is 75%
            '            building rebuilding costs would be set to 75,000 once condemnation scheduled event occurs
            '    2.) percent value at rebuild of total value required to sustain rebuilding of that building
            'name entered in Description is legacy code -> CondemnDamageElementShortfall
            CreateNewConfigurationSettingsRecord(strTag:="CondemnationRatio", _
                        strDescription:="global condemnation ratio", _
                        dblValue:=0.5, conn:=conn)

            'CurrentScenario.UseProfile =0 then use planform 
            'note use of scenario setting overrides configuration setting UsePlanform
            CreateNewConfigurationSettingsRecord(strTag:="UsePlanform", _
                        strDescription:="if >=0 apply stored planform rates, if < 0 planform = 0 all reaches", _
                        dblValue:=1, conn:=conn) 'true

            ' The three Barrow flooding values below default to neutral settings. An amount of 0
            ' and a multiplier of 1 leave the returned water level unchanged whichever order they
            ' are applied in. A threshold of 0 zeroes only adjusted levels below 0.
            CreateNewConfigurationSettingsRecord(strTag:="BarrowFloodingReductionAmount", _
                        strDescription:="Amount to reduce the returned water level in Barrow flooding approach", _
                        dblValue:=0, conn:=conn)

            ' A multiplier of 1 keeps the returned water level as is; for example, 0.8 would turn
            ' a level of 5 into 4.
            CreateNewConfigurationSettingsRecord(strTag:="BarrowFloodingReductionMultiplier", _
                        strDescription:="Amount to multiply the returned water level in Barrow flooding approach", _
                        dblValue:=1, conn:=conn)

            ' Per the description, an adjusted value below this threshold is set to 0. With the
            ' default of 0, a level of 2 is kept and a level of -1 becomes 0.
            CreateNewConfigurationSettingsRecord(strTag:="BarrowFloodingReductionThreshold", _
                        strDescription:="If adjusted Barrow value < Threshold then set flooding value to 0", _
                        dblValue:=0, conn:=conn)

            ' A multiplier of 1 uses the entered depth of closure unchanged; 1.5 would turn an
            ' entered 20 into 30.
            CreateNewConfigurationSettingsRecord(strTag:="DepthOfClosureMultiplier", _
                        strDescription:="Multiplier on entered depth of closure for use in morphology change calculations", _
                        dblValue:=1, conn:=conn)

            ' By its description, the blackout window before a scheduled nourishment is this
            ' multiple of the reach's emergency nourishment mobilization. With the stored 2, a
            ' 30-day mobilization gives a 60-day window.
            CreateNewConfigurationSettingsRecord(strTag:="EmergencyNourishmentScheduledNourishmentBlackoutWindowMultiplier", _
                        strDescription:="Multiplier on reach emegency nourishment mobilization to set blackout window before scheduled", _
                        dblValue:=2, conn:=conn)

        Catch ex As Exception

            ' Only a failed delete, or an exception outside the helper calls, lands here, because
            ' each setting insert catches its own errors.
            Call WriteUnhandledError("PopulateConfigurationSettingsTable", "modDataControl", ex, "")

        End Try
    End Sub

    ''' <summary>
    ''' Adds one tblStatisticsType row, looking up the category ID and, when a unit name is given,
    ''' the units ID by name inside the same INSERT ... SELECT. If no category, or no unit, matches
    ''' the name, the SELECT returns nothing and no row is inserted, without any error.
    ''' </summary>
    Private Sub CreateNewStatisticsTypeRecord(strStatisticCategory As String, strStatisticName As String, _
                                            strStatisticDescription As String, strStatisticsUnitName As String, _
                                             ByRef conn As OleDb.OleDbConnection)

        Dim strSql As String = ""
        ' A fresh command per call, so its parameter list starts empty and needs no Clear.
        Dim cmdInsert As OleDb.OleDbCommand = New OleDb.OleDbCommand

        Try

            ' In Visual Basic a Nothing string compares equal to "", so a Nothing unit name also
            ' takes this branch and leaves StatisticUnitsID out of the insert.
            If strStatisticsUnitName = "" Then
                strSql = "INSERT INTO tblStatisticsType (StatisticCategoryID, StatisticName, StatisticDescription) " & _
                        " SELECT sc.StatisticCategoryID, ?, ?" & _
                        " FROM tblStatisticCategory sc" & _
                        " WHERE sc.StatisticCategory = ?;"
                ' Values are added in the same order as the ? placeholders (name, description,
                ' then category), because OleDb binds by position, not by the names given here.
                cmdInsert.Parameters.AddWithValue("@StatisticName", strStatisticName)
                cmdInsert.Parameters.AddWithValue("@StatisticDescription", strStatisticDescription)
                cmdInsert.Parameters.AddWithValue("@StatisticCategory", strStatisticCategory)
            Else

                ' The two lookup tables are cross-joined and filtered by name. One row is inserted
                ' for each matching unit and category pair, so duplicate names in either table
                ' produce duplicate statistic types.
                strSql = "INSERT INTO tblStatisticsType (StatisticCategoryID, StatisticName, StatisticDescription, StatisticUnitsID) " & _
                        " SELECT sc.StatisticCategoryID, ?, ?, su.StatisticUnitsID" & _
                        " FROM tblStatisticsUnits su, tblStatisticCategory sc" & _
                        " WHERE su.StatisticsUnitName = ?" & _
                                " AND sc.StatisticCategory = ?;"
                cmdInsert.Parameters.AddWithValue("@StatisticName", strStatisticName)
                cmdInsert.Parameters.AddWithValue("@StatisticDescription", strStatisticDescription)
                ' The unit name goes before the category because its placeholder comes first in
                ' the WHERE clause.
                cmdInsert.Parameters.AddWithValue("@StatisticsUnitName", strStatisticsUnitName)
                cmdInsert.Parameters.AddWithValue("@StatisticCategory", strStatisticCategory)
            End If

            ' Connection and command text can be set after the parameters because nothing runs
            ' until ExecuteNonQuery.
            cmdInsert.Connection = conn
            cmdInsert.CommandText = strSql
            cmdInsert.ExecuteNonQuery()


        Catch ex As Exception

            Call WriteUnhandledError("CreateNewStatisticsTypeRecord", "modDataControl", ex, strSql)

        Finally
            ' Clearing the local reference in Finally runs on both the success and failure paths.
            cmdInsert = Nothing
        End Try
    End Sub
#End Region

#Region "Damage Element Related"

    ''' <summary>
    ''' Loads every damage element for one lot into a new DataTable and binds it to the grid. The
    ''' adapter built for that query is returned through daData.
    ''' </summary>
    Public Sub PopulateDamageElementGrid(ByRef ugGrid As UltraGrid, ByRef connDB As OleDb.OleDbConnection, _
                  ByRef daData As OleDb.OleDbDataAdapter, ByVal intLotID As Integer, strGridText As String)


        Dim strSql As String = ""
        Try
            ' Unbinding first means that if the query fails, the grid is left empty rather than
            ' still showing the previous lot's rows.
            ugGrid.DataSource = Nothing
            ' Unlike the reach and lot grids, the column list is explicit, so the grid shows only
            ' these fields. The integer lot ID is written straight into the WHERE clause, and rows
            ' sort by description and then external ID.
            strSql = "SELECT tblDamageElementInventory.DamageElementID, tblDamageElementInventory.LotID, tblDamageElementInventory.DamageElementTypeID, " & _
                "tblDamageElementInventory.FoundationTypeID, tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, " & _
                "tblDamageElementInventory.DamageElementExternalID, tblDamageElementInventory.DEDescription, tblDamageElementInventory.Group, " & _
                "tblDamageElementInventory.StructureValueP1, tblDamageElementInventory.StructureValueP2, tblDamageElementInventory.StructureValueP3, " & _
                "tblDamageElementInventory.ContentsValueP1, tblDamageElementInventory.ContentsValueP2, tblDamageElementInventory.ContentsValueP3, " & _
                "tblDamageElementInventory.DepreciationFactor, tblDamageElementInventory.RepresentativePointNorthing, tblDamageElementInventory.RepresentativePointEasting, " & _
                "tblDamageElementInventory.DEWidth, tblDamageElementInventory.DELength, tblDamageElementInventory.DEFirstFloorElevationP1, " & _
                "tblDamageElementInventory.DEFirstFloorElevationP2, tblDamageElementInventory.DEFirstFloorElevationP3, " & _
                "tblDamageElementInventory.DENumberOfFloors, tblDamageElementInventory.TimeToRebuildP1, tblDamageElementInventory.TimeToRebuildP2, " & _
                "tblDamageElementInventory.TimeToRebuildP3, tblDamageElementInventory.NumberOfTimesRebuildingAllowed " & _
                "FROM(tblDamageElementInventory) WHERE (((tblDamageElementInventory.LotID)=" & intLotID & ")) " & _
                "ORDER BY tblDamageElementInventory.DEDescription, tblDamageElementInventory.DamageElementExternalID;"

            ' Replacing the caller's adapter ties it to this query and connection. The caller's
            ' previous adapter reference is dropped.
            daData = New OleDb.OleDbDataAdapter(strSql, connDB)
            Dim dt = New DataTable("tblDamageElementInventory")
            ' The table is named after the source table before filling; that same name is passed
            ' to SetupExtendedPropertiesForDatatable next.
            daData.Fill(dt)
            Call SetupExtendedPropertiesForDatatable(dt, "tblDamageElementInventory")
            ' Rows added in the grid take this lot ID by default, so new damage elements belong to
            ' the lot being shown without the user typing it.
            dt.Columns("LotID").DefaultValue = intLotID

            'Data grid general settings
            ugGrid.Name = "ugDataGrid"
            ' The caller supplies the grid caption, so the same routine serves any lot.
            ugGrid.Text = strGridText

            ' The tag joins a fixed prefix with the lot ID; for lot 12 it is "DE|Lot12".
            ugGrid.Tag = "DE|Lot" & intLotID
            ' Fill docking makes the grid take up the whole of its container.
            ugGrid.Dock = DockStyle.Fill  'Put grid in middle of tab page (that is default container)

            'Set the data source for the data grid.
            ugGrid.DataSource = dt
            ' Made visible only after binding succeeds; an exception above skips this line.
            ugGrid.Visible = True

        Catch ex As Exception

            Call WriteUnhandledError("PopulateDamageElementGrid", "modDataControl", ex, strSql)

        End Try

    End Sub
#End Region

#Region "Profile Location - Reach Related Functions"

    ''' <summary>
    ''' Loads all profiles, with no parent filter, ordered by profile number, and binds them to the
    ''' grid; the new adapter is returned through daData.
    ''' </summary>
    Public Sub PopulateProfileGrid(ByRef ugGrid As UltraGrid, ByRef connDB As OleDb.OleDbConnection, _
                    ByRef daData As OleDb.OleDbDataAdapter)

        Dim strSql As String = ""
        Try
            ' Unbinding first leaves the grid empty if the SELECT or Fill fails.
            ugGrid.DataSource = Nothing
            strSql = "SELECT ProfileID, ProfileNumber, ProfileDescription, DefaultDuneHeight, DefaultDuneWidth, DefaultBermWidth, " & _
                                "DefaultBermHeight, DuneSlope, ForeSlope, UplandElevation, DepthOfClosure, " & _
                                "DetailedSubmergedProfileFlag, SubmergedProfileParameter " & _
                        "FROM tblProfile ORDER BY ProfileNumber;"
            daData = New OleDb.OleDbDataAdapter(strSql, connDB)
            Dim dt = New DataTable("tblProfile")
            daData.Fill(dt)
            ' Called after Fill, when the table's columns exist.
            Call SetupExtendedPropertiesForDatatable(dt, "tblProfile")

            'Data grid general settings
            ugGrid.Name = "ugDataGrid"
            ugGrid.Text = "Profiles"  'hard code
            ugGrid.Tag = "Profile"  'reserved keyword - see Constants class; don't change
            ugGrid.Dock = DockStyle.Fill  'Put grid in middle of tab page (that is default container)

            'Set the data source for the data grid.
            ugGrid.DataSource = dt

            ' Only reached when loading and binding succeed.
            ugGrid.Visible = True

        Catch ex As Exception
            Call WriteUnhandledError("PopulateProfileGrid", "modDataControl", ex, strSql)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the reaches belonging to one profile, ordered by reach number, and binds them to the
    ''' grid; the new adapter is returned through daData.
    ''' </summary>
    Public Sub PopulateReachGrid(ByRef ugGrid As UltraGrid, ByRef connDB As OleDb.OleDbConnection, _
                    ByRef daData As OleDb.OleDbDataAdapter, ByVal intProfileID As Integer, strGridText As String)

        Dim strSql As String = ""
        Try
            ugGrid.DataSource = Nothing
            ' SELECT * means the grid's columns follow whatever tblReach contains. The integer
            ' profile ID is written straight into the WHERE clause.
            strSql = "SELECT * FROM tblReach WHERE (((tblReach.ProfileID)=" & intProfileID & ")) ORDER BY ReachNumber;"

            daData = New OleDb.OleDbDataAdapter(strSql, connDB)
            Dim dt = New DataTable("tblReach")
            daData.Fill(dt)
            Call SetupExtendedPropertiesForDatatable(dt, "tblReach")
            ' New reach rows entered in the grid default to the profile being shown.
            dt.Columns("ProfileID").DefaultValue = intProfileID

            'Data grid general settings
            ugGrid.Name = "ugDataGrid"
            ugGrid.Text = strGridText
            ' For profile 3 the tag is "Reach|PR3".
            ugGrid.Tag = "Reach|PR" & intProfileID
            ugGrid.Dock = DockStyle.Fill  'Put grid in middle of tab page (that is default container)

            'Set the data source for the data grid.
            ugGrid.DataSource = dt

            ' Made visible only after the data source is set without error.
            ugGrid.Visible = True

        Catch ex As Exception

            Call WriteUnhandledError("PopulateReachGrid", "modDataControl", ex, strSql)

        End Try

    End Sub
#End Region

#Region "Lot Location Related"

    ''' <summary>
    ''' Loads the lots belonging to one reach and binds them to the grid; the new adapter is
    ''' returned through daData.
    ''' </summary>
    Public Sub PopulateLotGrid(ByRef ugGrid As UltraGrid, ByRef connDB As OleDb.OleDbConnection, _
                   ByRef daData As OleDb.OleDbDataAdapter, ByVal intReachID As Integer, strGridText As String)

        Dim strSql As String = ""
        Try
            ugGrid.DataSource = Nothing
            ' Filters on the integer reach ID and sorts by lot description, then external ID, the
            ' same pattern as the damage-element grid.
            strSql = "SELECT * FROM(tblLotInventory) " & _
                                "WHERE (((tblLotInventory.ReachID)=" & intReachID & ")) " & _
                                "ORDER BY tblLotInventory.LotDescription, tblLotInventory.LotExternalID; "

            daData = New OleDb.OleDbDataAdapter(strSql, connDB)
            Dim dt = New DataTable("tblLotInventory")
            daData.Fill(dt)
            Call SetupExtendedPropertiesForDatatable(dt, "tblLotInventory")
            ' New lot rows entered in the grid take this reach ID by default.
            dt.Columns("ReachID").DefaultValue = intReachID

            'Data grid general settings
            ugGrid.Name = "ugDataGrid"
            ugGrid.Text = strGridText
            ' For reach 7 the tag is "Lot|R7".
            ugGrid.Tag = "Lot|R" & intReachID
            ugGrid.Dock = DockStyle.Fill  'Put grid in middle of tab page (that is default container)

            'Set the data source for the data grid.
            ugGrid.DataSource = dt

            ' Skipped when any step above throws, leaving the grid unbound.
            ugGrid.Visible = True
        Catch ex As Exception
            Call WriteUnhandledError("PopulateLotGrid", "modDataControl", ex, strSql)

        End Try
    End Sub
#End Region

#Region "Scenario Related Functions"

    ''' <summary>
    ''' Loads every scenario, sorted by name, and binds them to the grid; the new adapter is
    ''' returned through daData. There is no parent filter.
    ''' </summary>
    Public Sub PopulateScenarioGrid(ByRef ugGrid As UltraGrid, ByRef connDB As OleDb.OleDbConnection, _
                 ByRef daData As OleDb.OleDbDataAdapter)

        Dim strSql As String = ""
        Try
            ugGrid.DataSource = Nothing
            ' tblScenario.* returns every column of the scenario table.
            strSql = "SELECT tblScenario.* FROM tblScenario ORDER BY tblScenario.ScenarioName;"
            daData = New OleDb.OleDbDataAdapter(strSql, connDB)
            Dim dt = New DataTable("tblScenario")
            daData.Fill(dt)

            ' These defaults apply only to rows newly added in the grid; rows already loaded keep
            ' their stored years.
            dt.Columns("BaseYear").DefaultValue = 1901
            dt.Columns("StartYear").DefaultValue = 1900

            ' Called after the year defaults have been set on the table.
            Call SetupExtendedPropertiesForDatatable(dt, "tblScenario")
            'tblScenario: Column extended properties for dropdown cell editors is set in SetupExtendedPropertiesForDatatableColumn

            'Data grid general settings
            ugGrid.Name = "ugDataGrid"
            ugGrid.Text = "Scenarios"  'hard code
            ugGrid.Tag = "Scenario"  'reserved keyword - see Constants class; don't change
            ugGrid.Dock = DockStyle.Fill  'Put grid in middle of tab page (that is default container)

            'Set the data source for the data grid.
            ugGrid.DataSource = dt

            ' Only reached when every step above succeeds.
            ugGrid.Visible = True
        Catch ex As Exception

            Call WriteUnhandledError("PopulateScenarioGrid", "modDataControl", ex, strSql)

        End Try

    End Sub

#End Region


End Module

''' <summary>
''' Holds one export problem as the line number, column header and message text; its three
''' properties do nothing but read and write the matching private fields.
''' </summary>
Friend Class ExportError
    ''' <summary>
    ''' The fields start at 0 and Nothing until their properties are set.
    ''' </summary>
    Private m_intLineNumber As Integer
    Private m_strColumnHeader As String
    Private m_strErrorMsg As String

    Public Property LineNumber() As Integer
        Get
            LineNumber = m_intLineNumber
        End Get
        Set(ByVal Value As Integer)
            m_intLineNumber = Value
        End Set
    End Property
    Public Property ColumnHeader() As String
        Get
            ColumnHeader = m_strColumnHeader
        End Get
        Set(ByVal Value As String)
            m_strColumnHeader = Value
        End Set
    End Property
    Public Property ErrorMsg() As String
        Get
            ErrorMsg = m_strErrorMsg
        End Get
        Set(ByVal Value As String)
            m_strErrorMsg = Value
        End Set
    End Property

End Class
