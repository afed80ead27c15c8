Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Linq
Imports ADOX

Partial Module modDataControl


#Region "Upgrade Database Methods"

    ''' <summary>
    ''' Returns True only if this step and the chained later step both succeed. The result is
    ''' assigned in the Finally block, after the connection and catalog are released. Reads the
    ''' module-level strDatabaseFilePath, and the file must already hold every table named in the
    ''' SQL below.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion1_9_To_2_0() As Boolean

        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""
        Dim cat As ADOX.Catalog = Nothing
        Dim conn As OleDbConnection = Nothing
        ' Set when the named saved query already exists in the catalog, under either Views or
        ' Procedures.
        Dim blnFound As Boolean

        Try


            cat = New ADOX.Catalog

            'Table:
            Dim tbl As New ADOX.Table
            conn = New OleDbConnection
            Dim cmd As New OleDbCommand
            Dim comm As New OleDbCommand

            blnSuccess = False

            ' The same Jet 4.0 string feeds both ADOX and OleDb, so schema and data changes hit
            ' the same .mdb file; the Jet 4.0 provider is 32-bit, so the process must run as
            ' 32-bit for it to load.
            Dim strConnString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath

            cat.ActiveConnection = strConnString

            conn.ConnectionString = strConnString
            conn.Open()

            'Add one content
            strSQL = "SELECT * FROM tblPlannedNourishmentType"
            comm.CommandText = strSQL
            comm.Connection = conn

            ' ExecuteScalar returns the first column of the first row, or Nothing when the table
            ' has no rows, so this serves as an emptiness test; Option Strict Off lets the
            ' comparison below compile late-bound.
            Dim objResult As Object = comm.ExecuteScalar()

            ' Seeding only an empty table makes the step repeatable: rerunning it on a seeded
            ' database adds no duplicates. A table that already holds any row, even one unrelated
            ' to these six, gets none of them.
            If (objResult = Nothing) Then
                ' The type numbers 1 to 5 are fixed literals rather than generated values, so each
                ' name maps to the same number in every upgraded database.
                strSQL = "INSERT INTO tblPlannedNourishmentType ( PlannedNourishmentType, PlannedNourishmentTypeDescription, PlannedNourishmentTypeNumber ) " &
                    "VALUES ('Periodic-Tested','Test on regular cycle.(if there is no mobilization, then mobilization is not re-attempted until the next planned nourishment cycle.  Individual reach may or may not be nourished (depends on need)', 1);"

                ' Descriptions are inline SQL string literals, so an edit that adds an apostrophe
                ' must double it, or the INSERT fails and the whole upgrade returns False.
                comm.CommandText = strSQL
                comm.ExecuteNonQuery()


                strSQL = "INSERT INTO tblPlannedNourishmentType ( PlannedNourishmentType, PlannedNourishmentTypeDescription, PlannedNourishmentTypeNumber ) " &
                    "VALUES ('Periodic-Forced','Same as periodic-tested, but all reaches are done if mobilization takes place', 2);"

                comm.CommandText = strSQL
                comm.ExecuteNonQuery()


                strSQL = "INSERT INTO tblPlannedNourishmentType ( PlannedNourishmentType, PlannedNourishmentTypeDescription, PlannedNourishmentTypeNumber ) " &
                    "VALUES ('Mobilization-tested','User identifies start of first nourishment cycle, but cycle will not start until first mobilization, will continue after that under same conditions as periodic-tested', 3);"

                comm.CommandText = strSQL
                comm.ExecuteNonQuery()

                strSQL = "INSERT INTO tblPlannedNourishmentType ( PlannedNourishmentType, PlannedNourishmentTypeDescription, PlannedNourishmentTypeNumber ) " &
                    "VALUES ('Budget-tested','User inputs budget amount by year, mobilization is checked as before.  Nourish up to budget (by full reach, cannot do partial reach or partial template).  Report any excess funds (do not over-nourish, just report the excess', 4);"

                comm.CommandText = strSQL
                comm.ExecuteNonQuery()


                strSQL = "INSERT INTO tblPlannedNourishmentType ( PlannedNourishmentType, PlannedNourishmentTypeDescription, PlannedNourishmentTypeNumber ) " &
                    "VALUES ('Adaptive','Mobilization tests are done after every storm, based on projected post-recovery (not on post-storm profile)', 5);"

                comm.CommandText = strSQL
                comm.ExecuteNonQuery()

                'Adding NULL placeholder for 'place-holder' no selection value (-1;'NULL') which will be excluded from dropdowns - user can not select a null value.
                strSQL = "INSERT INTO tblPlannedNourishmentType ( PlannedNourishmentType, PlannedNourishmentTypeNumber ) " &
                "VALUES ('NULL',6);"

                ' This row leaves PlannedNourishmentTypeDescription unset and takes number 6,
                ' directly after the five real types.
                comm.CommandText = strSQL
                comm.ExecuteNonQuery()

            End If

            ' Through ADOX, Jet reports a plain SELECT query as a View and a query with parameters
            ' or action SQL as a Procedure, so both collections are searched before the query is
            ' treated as missing.
            blnFound = False

            For Each objView As ADOX.View In cat.Views
                If (objView.Name = "qry_ADO_ReachEmergencyNourishmentAlternative") Then
                    blnFound = True
                    Exit For
                End If
            Next


            ' The Procedures pass runs only when the Views pass found nothing.
            If (Not blnFound) Then
                For Each objProcedure As ADOX.Procedure In cat.Procedures
                    If (objProcedure.Name = "qry_ADO_ReachEmergencyNourishmentAlternative") Then
                        blnFound = True
                        Exit For

                    End If
                Next
            End If

            If (Not blnFound) Then
                ' Command is ADODB.Command from the imports. ADOX stores its CommandText as the
                ' query definition, and appending it under this fixed name saves it as a query in
                ' the .mdb.
                Dim cmdADOCreateViewCommand As Command = New Command()
                ' This SQL is repeated verbatim in both update branches below, and all three
                ' copies must stay identical. Otherwise the query's columns would depend on
                ' whether it was new, a View or a Procedure. The inner join on tblSelectedScenario
                ' limits rows to the reaches of scenarios listed there.
                cmdADOCreateViewCommand.CommandText = "SELECT tblScenario.ScenarioID, tblReachEmergencyNourishmentAlternative.ReachID, tblReachEmergencyNourishmentAlternative.UnitPlacementCost, tblReachEmergencyNourishmentAlternative.BorrowToPlacementRatio, tblReachEmergencyNourishmentAlternative.ProductionRate, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneHeight, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneWidth, tblReachEmergencyNourishmentAlternative.EmergencyTemplateBermWidth, tblReachEmergencyNourishmentAlternative.DuneHeightEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.DuneWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.BermWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationTime, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationCost FROM ((tblScenario INNER JOIN tblEmergencyNourishmentAlternative ON tblScenario.EmergencyNourishmentAlternativeID = tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblReachEmergencyNourishmentAlternative ON tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID = tblReachEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblSelectedScenario ON tblScenario.ScenarioID = tblSelectedScenario.ScenarioID;"

                cat.Views.Append("qry_ADO_ReachEmergencyNourishmentAlternative", cmdADOCreateViewCommand)

            Else
                'MUST Edit EXISTING QUERY object to add new fields:
                Try
                    ' Item throws when the query is stored as a Procedure rather than a View,
                    ' which sends control to the Catch that rewrites it through the Procedures
                    ' collection.
                    Dim objView As ADOX.View = cat.Views.Item("qry_ADO_ReachEmergencyNourishmentAlternative")

                    Dim cmdADOModViewCommand As Command = New Command()
                    cmdADOModViewCommand.CommandText = "SELECT tblScenario.ScenarioID, tblReachEmergencyNourishmentAlternative.ReachID, tblReachEmergencyNourishmentAlternative.UnitPlacementCost, tblReachEmergencyNourishmentAlternative.BorrowToPlacementRatio, tblReachEmergencyNourishmentAlternative.ProductionRate, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneHeight, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneWidth, tblReachEmergencyNourishmentAlternative.EmergencyTemplateBermWidth, tblReachEmergencyNourishmentAlternative.DuneHeightEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.DuneWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.BermWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationTime, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationCost FROM ((tblScenario INNER JOIN tblEmergencyNourishmentAlternative ON tblScenario.EmergencyNourishmentAlternativeID = tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblReachEmergencyNourishmentAlternative ON tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID = tblReachEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblSelectedScenario ON tblScenario.ScenarioID = tblSelectedScenario.ScenarioID;"

                    ' Assigning Command replaces the stored SQL in place; the query keeps its name
                    ' and only its definition changes.
                    objView.Command = cmdADOModViewCommand

                Catch axp As Exception

                    Dim exp As Exception = axp
                    'USE command procedure:
                    Dim objCommand As ADOX.Procedure = cat.Procedures.Item("qry_ADO_ReachEmergencyNourishmentAlternative")

                    'REFRESH SHAPE
                    Dim cmdADOModViewCommand As Command = New Command()
                    cmdADOModViewCommand.CommandText = "SELECT tblScenario.ScenarioID, tblReachEmergencyNourishmentAlternative.ReachID, tblReachEmergencyNourishmentAlternative.UnitPlacementCost, tblReachEmergencyNourishmentAlternative.BorrowToPlacementRatio, tblReachEmergencyNourishmentAlternative.ProductionRate, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneHeight, tblReachEmergencyNourishmentAlternative.EmergencyTemplateDuneWidth, tblReachEmergencyNourishmentAlternative.EmergencyTemplateBermWidth, tblReachEmergencyNourishmentAlternative.DuneHeightEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.DuneWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.BermWidthEmergencyNourishmentTrigger, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationTime, tblReachEmergencyNourishmentAlternative.ReachEmergencyMobilizationCost FROM ((tblScenario INNER JOIN tblEmergencyNourishmentAlternative ON tblScenario.EmergencyNourishmentAlternativeID = tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblReachEmergencyNourishmentAlternative ON tblEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID = tblReachEmergencyNourishmentAlternative.EmergencyNourishmentAlternativeID) INNER JOIN tblSelectedScenario ON tblScenario.ScenarioID = tblSelectedScenario.ScenarioID;"

                    ' If this lookup also fails, the exception leaves the inner Catch and reaches
                    ' the outer one, so the upgrade is logged and returns False.
                    objCommand.Command = cmdADOModViewCommand

                End Try

            End If

            ' Reached only after seeding and the query update both succeed.
            blnSuccess = True

        Catch ex As Exception

            ' The error is logged rather than rethrown, so the caller sees only the False result.
            modFileControl.WriteUnhandledError("UpgradeGovernorDatabaseFromVersion1_9_To_2_0", "modDataControl", ex, "")
            blnSuccess = False

        Finally

            ' The Nothing checks cover a failure while creating the catalog, which happens before
            ' conn is assigned.
            If (conn IsNot Nothing) Then
                conn.Close()
                conn.Dispose()
            End If
            ' Clearing ActiveConnection releases the catalog's own connection, so the file is not
            ' held through ADOX while the next upgrade step runs.
            If cat IsNot Nothing Then cat.ActiveConnection = Nothing
            ' Chaining from Finally means the 2.0-to-2.1 step starts only after both connections
            ' are released, and its result becomes this function's result; when this step failed,
            ' False is returned and no later step runs.
            If (blnSuccess) Then
                UpgradeGovernorDatabaseFromVersion1_9_To_2_0 = UpgradeGovernorDatabaseFromVersion2_0_To_2_1()
            Else
                UpgradeGovernorDatabaseFromVersion1_9_To_2_0 = blnSuccess
            End If

        End Try

    End Function


#End Region


End Module
