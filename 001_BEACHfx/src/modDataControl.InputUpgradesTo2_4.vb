' Upgrades the schema of a Jet input database, the file at objProject.Input_Path, one version at a
' time from 1.7 up to 2.4, then passes control to the 2.4-to-2.5 step. Each step opens an ADOX
' catalog, used to read the schema and delete columns, and a separate OleDbConnection, used to run
' DDL. It adds or removes columns, tables and one saved query, then releases both connections in
' its Finally block. A step that succeeds returns the result of the next step, so calling any step
' applies it and every later one, and the caller gets True only if the rest of the chain succeeds.
' The first step that throws logs through WriteUnhandledError, returns False and stops the chain,
' and changes already written stay in the file.
Imports System.Data.OleDb
Imports ADODB
Imports ADOX.DataTypeEnum
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Infragistics.Win.UltraWinGrid

Partial Module modDataControl

#Region "WIP"

#Region "Upgrading Input Database"

    ''' <summary>
    ''' Adds a flag column to tblReach and a type column to tblPlannedNourishmentAlternative. It
    ''' adds four DOUBLE columns to tblReachEmergencyNourishmentAlternative and creates
    ''' tblReachPlanformRate and tblSpecificStorms. Each addition is skipped when its name is
    ''' already in the catalog, so a partly upgraded file only receives what it lacks.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion1_7_to_1_8(ByVal objProject As UpdateProjects) As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""
        Dim blnColumnExists As Boolean = False
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim objTable As ADOX.Table = Nothing
        Dim strConnection As String = ""
        Dim sqlCommand As OleDbCommand = Nothing
        Dim objConnection As OleDbConnection = Nothing

        Try

            ' The Table created here is never used as such; objTable is replaced by the catalog's
            ' own table object before any column is read.
            objCatalog = New ADOX.Catalog
            objTable = New ADOX.Table
            sqlCommand = New OleDbCommand
            objConnection = New OleDbConnection
            blnOK = False

            ' The same connection string drives both the catalog and the OleDb connection, so two
            ' connections stay open on one file for the whole step.
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path
            ' Assigning a string to ActiveConnection makes the catalog open its own connection,
            ' which is dropped again in the Finally block.
            objCatalog.ActiveConnection = strConnection
            objConnection.ConnectionString = strConnection
            ' Open is inside the Try, so a missing or locked file lands in the Catch and the chain
            ' stops with False.
            objConnection.Open()
            sqlCommand.Connection = objConnection

            'tblReach: EmergencyNourishmentFlag 
            objTable = objCatalog.Tables("tblReach")
            ' The flag is shared by every check in the step and must be cleared before each
            ' search; a leftover True would wrongly skip the next ALTER.
            blnColumnExists = False
            ' A linear scan of the table's columns that stops at the first name match; a table
            ' with no columns leaves the flag False, so the column is added.
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "EmergencyNourishmentFlag" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReach ADD COLUMN EmergencyNourishmentFlag YESNO"
                ' The ALTER runs through the OleDb command rather than the catalog; YESNO is the
                ' Jet DDL Boolean type.
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            'tblPlannedNourishmentAlternative: PlannedNourishmentAlternativeType
            objTable = objCatalog.Tables("tblPlannedNourishmentAlternative")
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "PlannedNourishmentAlternativeType" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblPlannedNourishmentAlternative ADD COLUMN PlannedNourishmentAlternativeType LONG"
                ' No DEFAULT is given, so rows that already exist get Null in the new LONG column.
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            'tblReachEmergencyNourishmentAlternative: EmergencyTemplateDuneHeight
            objTable = objCatalog.Tables("tblReachEmergencyNourishmentAlternative")
            ' objTable keeps pointing at tblReachEmergencyNourishmentAlternative until the
            ' table-existence loops below, and the next three column checks rely on that.
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "EmergencyTemplateDuneHeight" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN EmergencyTemplateDuneHeight DOUBLE"
                ' As with the other added columns, existing rows hold Null here until the program
                ' writes a value.
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            'EmergencyTemplateDuneWidth
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "EmergencyTemplateDuneWidth" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN EmergencyTemplateDuneWidth DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            'EmergencyTemplateBermWidth
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "EmergencyTemplateBermWidth" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN EmergencyTemplateBermWidth DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If
            'DuneHeightEmergencyNourishmentTrigger 
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "DuneHeightEmergencyNourishmentTrigger" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN DuneHeightEmergencyNourishmentTrigger DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            'tblReachPlanformRate
            blnColumnExists = False
            ' This loop checks table names, not column names. objTable is reused as the loop
            ' variable over the catalog's tables, and the flag now means the table already exists;
            ' afterwards objTable no longer refers to tblReachEmergencyNourishmentAlternative.
            For Each objTable In objCatalog.Tables
                If objTable.Name = "tblReachPlanformRate" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                ' AUTOINCREMENT gives the new table a counter column, and the named CONSTRAINT
                ' makes it the primary key in the same statement, so no separate index step is
                ' needed.
                strSQL = "CREATE TABLE tblReachPlanformRate (ReachPlanformRateID AUTOINCREMENT, [PlannedNourishmentAlternativeID] LONG, [ReachID] LONG," &
                    "[NourishmentCycle] INTEGER, [BermWidthChangeRate] DOUBLE, CONSTRAINT RPR_PK PRIMARY KEY(ReachPlanformRateID))"
                sqlCommand.CommandText = strSQL
                sqlCommand.Connection = objConnection
                sqlCommand.ExecuteNonQuery()
            End If

            'tblSpecificStorms
            blnColumnExists = False
            For Each objTable In objCatalog.Tables
                If objTable.Name = "tblSpecificStorms" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            ' Same table-name scan as above; the flag is reset first, and the table is created
            ' only when no catalog table has this name.
            If Not blnColumnExists Then
                strSQL = "CREATE TABLE tblSpecificStorms (SpecificStormID AUTOINCREMENT, [StormID] LONG, [DateOfStorm] DATETIME," &
                    "[Active] YESNO, CONSTRAINT SS_PK PRIMARY KEY(SpecificStormID))"
                sqlCommand.CommandText = strSQL
                sqlCommand.Connection = objConnection
                sqlCommand.ExecuteNonQuery()
            End If

            ' Reached only when every check and statement above ran without throwing; any
            ' exception jumps to the Catch with blnOK still False.
            blnOK = True

        Catch ex As Exception
            ' The exception is logged and swallowed, so callers learn of the failure only through
            ' the False return value.
            WriteUnhandledError("UpgradeInputDatabaseFromVersion1_7_to_1_8", "modDataControl", ex, "")
            blnOK = False
        Finally
            ' Finally runs on both paths, so the connection and the catalog are released before
            ' the next step reopens the same file.
            DisconnectFromData(objConnection)
            ' The null check covers the case where creating the catalog itself threw.
            If objCatalog IsNot Nothing Then objCatalog.ActiveConnection = Nothing

            ' The next step is called only after this step's connections are released, and its
            ' Boolean becomes this step's result. For example, if 1.7-to-1.8 succeeds but
            ' 2.0-to-2.1 throws, the caller of this step receives False.
            If blnOK = True Then
                UpgradeInputDatabaseFromVersion1_7_to_1_8 = UpgradeInputDatabaseFromVersion1_8_to_1_9(objProject)
            Else
                ' On failure the later steps are not attempted at all.
                UpgradeInputDatabaseFromVersion1_7_to_1_8 = blnOK
            End If
        End Try

    End Function

    ''' <summary>
    ''' Adds EmergencyMobilizationTime to tblReachEmergencyNourishmentAlternative when it is absent,
    ''' following the same pattern as the previous step: open, check, alter, release, then chain.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion1_8_to_1_9(ByVal objProject As UpdateProjects) As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""
        Dim blnColumnExists As Boolean = False
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim objTable As ADOX.Table = Nothing
        Dim strConnection As String = ""
        Dim sqlCommand As OleDbCommand = Nothing
        Dim objConnection As OleDbConnection = Nothing

        Try

            objCatalog = New ADOX.Catalog
            objTable = New ADOX.Table
            sqlCommand = New OleDbCommand
            objConnection = New OleDbConnection
            blnOK = False

            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path
            objCatalog.ActiveConnection = strConnection
            objConnection.ConnectionString = strConnection
            objConnection.Open()
            sqlCommand.Connection = objConnection

            'EmergencyMobilizationTime
            objTable = objCatalog.Tables("tblReachEmergencyNourishmentAlternative")
            ' Cleared before the scan so that a missing column is reported as missing.
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "EmergencyMobilizationTime" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN EmergencyMobilizationTime DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            ' Set only after the single ALTER has either run or been skipped.
            blnOK = True
        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion1_8_to_1_9", "modDataControl", ex, "")
            blnOK = False
        Finally
            DisconnectFromData(objConnection)
            If objCatalog IsNot Nothing Then objCatalog.ActiveConnection = Nothing

            If blnOK = True Then
                UpgradeInputDatabaseFromVersion1_8_to_1_9 = UpgradeInputDatabaseFromVersion1_9_to_2_0(objProject)
            Else
                UpgradeInputDatabaseFromVersion1_8_to_1_9 = blnOK
            End If
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Adds four DOUBLE columns to tblReachEmergencyNourishmentAlternative and drops
    ''' DuneHeightEmergencyNourismentRestorationFactor from it when present. It also adds a
    ''' mobilization cost column to tblEmergencyNourishmentAlternative.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion1_9_to_2_0(ByVal objProject As UpdateProjects) As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""
        Dim blnColumnExists As Boolean = False
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim objTable As ADOX.Table = Nothing
        Dim strConnection As String = ""
        Dim sqlCommand As OleDbCommand = Nothing
        Dim objConnection As OleDbConnection = Nothing

        Try

            objCatalog = New ADOX.Catalog
            objTable = New ADOX.Table
            sqlCommand = New OleDbCommand
            objConnection = New OleDbConnection
            blnOK = False

            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path
            objCatalog.ActiveConnection = strConnection
            objConnection.ConnectionString = strConnection
            objConnection.Open()
            sqlCommand.Connection = objConnection

            'DuneWidthEmergencyNourishmentTrigger 
            objTable = objCatalog.Tables("tblReachEmergencyNourishmentAlternative")
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "DuneWidthEmergencyNourishmentTrigger" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN DuneWidthEmergencyNourishmentTrigger DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If
            'BermWidthEmergencyNourishmentTrigger 
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "BermWidthEmergencyNourishmentTrigger" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN BermWidthEmergencyNourishmentTrigger DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            'ReachEmergencyMobilizationCost
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "ReachEmergencyMobilizationCost" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN ReachEmergencyMobilizationCost DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            'ReachEmergencyMobilizationTime
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "ReachEmergencyMobilizationTime" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblReachEmergencyNourishmentAlternative ADD COLUMN ReachEmergencyMobilizationTime DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If

            ' Looks for the restoration factor column under exactly this spelling; a column with
            ' any other spelling is left alone.
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "DuneHeightEmergencyNourismentRestorationFactor" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If blnColumnExists Then
                ' The column is removed through the ADOX catalog rather than an OleDb ALTER
                ' statement, and its data goes with it.
                objTable.Columns.Delete("DuneHeightEmergencyNourismentRestorationFactor")
            End If

            ' objTable switches here to a different table, and the flag is reset on the next line
            ' before its columns are scanned.
            objTable = objCatalog.Tables("tblEmergencyNourishmentAlternative")
            blnColumnExists = False

            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "EmergencyNourishmentAlternativeMobilizationCost" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            If Not blnColumnExists Then
                'Add Column
                strSQL = "ALTER TABLE tblEmergencyNourishmentAlternative ADD COLUMN EmergencyNourishmentAlternativeMobilizationCost DOUBLE"
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
            End If
            ' Success covers both tables; a failure on the second table after the first was
            ' altered still returns False.
            blnOK = True

        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion1_9_to_2_0", "modDataControl", ex, "")
            blnOK = False
        Finally
            DisconnectFromData(objConnection)
            If objCatalog IsNot Nothing Then objCatalog.ActiveConnection = Nothing

            If blnOK = True Then
                UpgradeInputDatabaseFromVersion1_9_to_2_0 = UpgradeInputDatabaseFromVersion2_0_to_2_1(objProject)
            Else
                UpgradeInputDatabaseFromVersion1_9_to_2_0 = blnOK
            End If
        End Try

    End Function

    ''' <summary>
    ''' Gives tblDamageElementInventory representative-point columns (northing, easting, location
    ''' type) and an azimuth, and gives tblLotInventory four corner points. Both tables lose their
    ''' five bounding-rectangle columns, and the lookup query
    ''' qryLookupRepresentativePointLocationType is created. Column work is handed to
    ''' AddColumnToTable, which takes the open connection and the catalog, and
    ''' DeleteColumnFromTable, which takes only the catalog.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion2_0_to_2_1(ByVal objProject As UpdateProjects) As Boolean
        Dim blnOK As Boolean = False
        Dim blnColumnExists As Boolean = False
        Dim strSQL As String = ""
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim strConnection As String
        Dim objTable As ADOX.Table = Nothing
        Dim objConnection As OleDbConnection = Nothing
        Dim objADODBComand As ADODB.Command = Nothing

        Try
            objCatalog = New ADOX.Catalog
            objTable = New ADOX.Table
            ' Declared inside the Try, so it is local to the block; it is wired to the connection,
            ' but no statement in this step executes it.
            Dim sqlCommand As OleDbCommand = New OleDbCommand
            objConnection = New OleDbConnection
            blnOK = False

            'tblLotInventory -> P1Northing [Double], P1Easting [Double], P2Easting [Double], P2Northing [Double],
            'P3Northing [Double], P3Easting [Double], P4Northing [Double], P4Easting [Double]

            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path
            ' The connection string is built just above and used for both the catalog and the
            ' OleDb connection, as in the earlier steps.
            objCatalog.ActiveConnection = strConnection
            objConnection.ConnectionString = strConnection
            objConnection.Open()
            sqlCommand.Connection = objConnection

            'tblDamageElementInventory: RepresentativePointNorthing
            AddColumnToTable(objConnection, objCatalog, "tblDamageElementInventory", "RepresentativePointNorthing", "DOUBLE", 0, "")

            'tblDamageElementInventory: RepresentativePointEasting
            AddColumnToTable(objConnection, objCatalog, "tblDamageElementInventory", "RepresentativePointEasting", "DOUBLE", 0, "")

            'tblDamageElementInventory: RepresentativePointLocationTypeID
            AddColumnToTable(objConnection, objCatalog, "tblDamageElementInventory", "RepresentativePointLocationTypeID", "LONG", 0, "")

            'tblDamageElementInventory: AzimuthAngle 
            AddColumnToTable(objConnection, objCatalog, "tblDamageElementInventory", "AzimuthAngle", "DOUBLE", 0, "")

            'tblDamageElementInventory: Remove BoundingRectangleMaxNorthing
            'tblDamageElementInventory: Remove BoundingRectangleMaxEasting
            'tblDamageElementInventory: Remove BoundingRectangleMinNorthing
            'tblDamageElementInventory: Remove BoundingRectangleMinEasting
            'tblDamageElementInventory: Remove BoundingRectanglePolygonID
            DeleteColumnFromTable(objCatalog, "tblDamageElementInventory", "BoundingRectangleMaxNorthing")
            ' The remaining bounding-rectangle columns are removed one call at a time in the same
            ' way as the first.
            DeleteColumnFromTable(objCatalog, "tblDamageElementInventory", "BoundingRectangleMaxEasting")
            DeleteColumnFromTable(objCatalog, "tblDamageElementInventory", "BoundingRectangleMinNorthing")
            DeleteColumnFromTable(objCatalog, "tblDamageElementInventory", "BoundingRectangleMinEasting")
            DeleteColumnFromTable(objCatalog, "tblDamageElementInventory", "BoundingRectanglePolygonID")

            'tblLotInventory: P1Northing
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P1Northing", "DOUBLE", 0, "")

            'tblLotInventory: P1Easting
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P1Easting", "DOUBLE", 0, "")

            'tblLotInventory: P2Easting
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P2Easting", "DOUBLE", 0, "")

            'tblLotInventory: P2Northing
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P2Northing", "DOUBLE", 0, "")

            'tblLotInventory: P3Easting
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P3Easting", "DOUBLE", 0, "")

            'tblLotInventory: P3Northing
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P3Northing", "DOUBLE", 0, "")

            'tblLotInventory: P4Easting
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P4Easting", "DOUBLE", 0, "")

            'tblLotInventory: P4Northing
            AddColumnToTable(objConnection, objCatalog, "tblLotInventory", "P4Northing", "DOUBLE", 0, "")

            'tblLotInventory: Remove BoundingRectangleMaxNorthing
            'tblLotInventory: Remove BoundingRectangleMaxEasting
            'tblLotInventory: Remove BoundingRectangleMinNorthing
            'tblLotInventory: Remove BoundingRectangleMinEasting
            'tblLotInventory: Remove BoundingRectanglePolygonID
            DeleteColumnFromTable(objCatalog, "tblLotInventory", "BoundingRectangleMaxNorthing")
            ' Applies the same five removals to tblLotInventory after its eight point columns have
            ' been requested.
            DeleteColumnFromTable(objCatalog, "tblLotInventory", "BoundingRectangleMaxEasting")
            DeleteColumnFromTable(objCatalog, "tblLotInventory", "BoundingRectangleMinNorthing")
            DeleteColumnFromTable(objCatalog, "tblLotInventory", "BoundingRectangleMinEasting")
            DeleteColumnFromTable(objCatalog, "tblLotInventory", "BoundingRectanglePolygonID")

            'Look Up tables
            'qryLookupRepresentativePointLocationType
            blnColumnExists = False

            ' Jet saved queries appear in the ADOX catalog as Views when they are plain
            ' row-returning selects and as Procedures otherwise, so both collections are searched.
            ' Here the flag means the query already exists.
            For Each v As ADOX.View In objCatalog.Views
                If v.Name = "qryLookupRepresentativePointLocationType" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next
            If Not blnColumnExists Then
                ' Runs only when no view matched, so a name already found among the views skips
                ' this second scan.
                For Each p As ADOX.Procedure In objCatalog.Procedures
                    If p.Name = "qryLookupRepresentativePointLocationType" Then
                        blnColumnExists = True
                        Exit For
                    End If
                Next
            End If
            ' The query is created only when neither collection holds it, so running this step
            ' again leaves the existing query as it is.
            If Not blnColumnExists Then
                objADODBComand = New ADODB.Command

                ' The ORDER BY uses RepresentativePointLocationNumber, a column the query does not
                ' return. The lookup therefore lists types in that numeric order while showing
                ' only type and description.
                objADODBComand.CommandText = "SELECT tblRepresentativePointLocationType.RepresentativePointLocationType, tblRepresentativePointLocationType.RepresentativePointLocationDescription" & _
                                             " FROM tblRepresentativePointLocationType ORDER BY tblRepresentativePointLocationType.RepresentativePointLocationNumber;"

                ' Views.Append saves the command text as a query in the file through the catalog's
                ' own connection, so the command needs no connection of its own.
                objCatalog.Views.Append("qryLookupRepresentativePointLocationType", objADODBComand)
            End If

            ' Reached only after every add, delete and the query check completed without an
            ' exception.
            blnOK = True
        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_0_to_2_1", "modDataControl", ex, "")
            blnOK = False
        Finally
            DisconnectFromData(objConnection)
            If objCatalog IsNot Nothing Then objCatalog.ActiveConnection = Nothing

            If blnOK = True Then
                ' Chains to the next step exactly as the earlier steps do.
                UpgradeInputDatabaseFromVersion2_0_to_2_1 = UpgradeInputDatabaseFromVersion2_1_to_2_2(objProject)
            Else
                UpgradeInputDatabaseFromVersion2_0_to_2_1 = blnOK
            End If
        End Try

    End Function
    ''' <summary>
    ''' Removes DuneHeightEmergencyNourismentRestorationFactor from
    ''' tblReachEmergencyNourishmentAlternative if it is still there. A file that went through the
    ''' 1.9-to-2.0 step has already lost that column, so here the scan finds nothing and the file is
    ''' unchanged.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion2_1_to_2_2(ByVal objProject As UpdateProjects) As Boolean
        Dim blnOK As Boolean = False
        Dim blnColumnExists As Boolean = False
        Dim strSQL As String = ""
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim strConnection As String
        Dim objTable As ADOX.Table = Nothing
        Dim objConnection As OleDbConnection = Nothing

        Try
            objCatalog = New ADOX.Catalog
            objTable = New ADOX.Table
            Dim sqlCommand As OleDbCommand = New OleDbCommand
            objConnection = New OleDbConnection
            blnOK = False

            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path
            objCatalog.ActiveConnection = strConnection
            objConnection.ConnectionString = strConnection
            objConnection.Open()
            sqlCommand.Connection = objConnection

            'Remove misspelled column: tblReachEmergencyNourishmentAlternative!DuneHeightEmergencyNourismentRestorationFactor
            objTable = objCatalog.Tables("tblReachEmergencyNourishmentAlternative")
            ' Cleared so that the delete below happens only when the scan actually finds the
            ' column.
            blnColumnExists = False
            For Each objColumn As ADOX.Column In objTable.Columns
                If objColumn.Name = "DuneHeightEmergencyNourismentRestorationFactor" Then
                    blnColumnExists = True
                    Exit For
                End If
            Next

            ' The delete runs only on a match, because deleting a column that does not exist would
            ' throw and end the chain with False.
            If blnColumnExists Then
                objTable.Columns.Delete("DuneHeightEmergencyNourismentRestorationFactor")
            End If

            blnOK = True
        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_1_to_2_2", "modDataControl", ex, "")
            blnOK = False
        Finally
            DisconnectFromData(objConnection)
            If objCatalog IsNot Nothing Then objCatalog.ActiveConnection = Nothing

            If blnOK = True Then
                ' Chains to the next step exactly as the earlier steps do.
                UpgradeInputDatabaseFromVersion2_1_to_2_2 = UpgradeInputDatabaseFromVersion2_2_to_2_3(objProject)
            Else
                UpgradeInputDatabaseFromVersion2_1_to_2_2 = blnOK
            End If
        End Try

    End Function
    ''' <summary>
    ''' Adds PriorityOrder as an INTEGER column to tblReachEmergencyNourishmentAlternative through
    ''' AddColumnToTable.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion2_2_to_2_3(ByVal objProject As UpdateProjects) As Boolean
        Dim blnOK As Boolean = False
        Dim blnColumnExists As Boolean = False
        Dim strSQL As String = ""
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim strConnection As String
        Dim objTable As ADOX.Table = Nothing
        Dim objConnection As OleDbConnection = Nothing

        Try
            objCatalog = New ADOX.Catalog
            objTable = New ADOX.Table
            Dim sqlCommand As OleDbCommand = New OleDbCommand
            objConnection = New OleDbConnection
            blnOK = False

            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path
            objCatalog.ActiveConnection = strConnection
            objConnection.ConnectionString = strConnection
            objConnection.Open()
            sqlCommand.Connection = objConnection

            'tlbReachEmergencyNourishmentAlternative: PriorityOrder
            AddColumnToTable(objConnection, objCatalog, "tblReachEmergencyNourishmentAlternative", "PriorityOrder", "INTEGER", 0, "")

            ' Set after the single helper call returns without throwing.
            blnOK = True
        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_2_to_2_3", "modDataControl", ex, "")
            blnOK = False
        Finally
            DisconnectFromData(objConnection)
            objConnection.Dispose()
            objCatalog.ActiveConnection = Nothing

            ' Success passes control to the 2.3-to-2.4 step; failure returns False to the previous
            ' step.
            If blnOK = True Then
                UpgradeInputDatabaseFromVersion2_2_to_2_3 = UpgradeInputDatabaseFromVersion2_3_to_2_4(objProject)
            Else
                UpgradeInputDatabaseFromVersion2_2_to_2_3 = blnOK
            End If
        End Try

    End Function

    ''' <summary>
    ''' Adds FloodingThreshold to tblReach through AddColumnToTable, then passes control to the
    ''' 2.4-to-2.5 step.
    ''' </summary>
    Private Function UpgradeInputDatabaseFromVersion2_3_to_2_4(ByVal objProject As UpdateProjects) As Boolean
        Dim blnOK As Boolean = False
        Dim blnColumnExists As Boolean = False
        Dim strSQL As String = ""
        Dim objCatalog As ADOX.Catalog = Nothing
        Dim strConnection As String
        Dim objTable As ADOX.Table = Nothing
        Dim objConnection As OleDbConnection = Nothing

        Try
            objCatalog = New ADOX.Catalog
            objTable = New ADOX.Table
            Dim sqlCommand As OleDbCommand = New OleDbCommand
            objConnection = New OleDbConnection
            blnOK = False

            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objProject.Input_Path
            objCatalog.ActiveConnection = strConnection
            objConnection.ConnectionString = strConnection
            objConnection.Open()
            sqlCommand.Connection = objConnection

            ' The type name is passed in a different letter case from the other calls; it is
            ' handed to the helper as it stands.
            AddColumnToTable(objConnection, objCatalog, "tblReach", "FloodingThreshold", "Double", 0, "")
            blnOK = True
        Catch ex As Exception
            WriteUnhandledError("UpgradeInputDatabaseFromVersion2_3_to_2_4", "modDataControl", ex, "")
            blnOK = False
        Finally
            DisconnectFromData(objConnection)
            objConnection.Dispose()
            objCatalog.ActiveConnection = Nothing

            If blnOK = True Then
                ' The result of this step, and so of every step before it, also depends on the
                ' 2.4-to-2.5 step and whatever that step chains to.
                UpgradeInputDatabaseFromVersion2_3_to_2_4 = UpgradeInputDatabaseFromVersion2_4_to_2_5(objProject)
            Else
                ' A failure here ends the chain, and False propagates back through every earlier
                ' step to the original caller.
                UpgradeInputDatabaseFromVersion2_3_to_2_4 = blnOK
            End If
        End Try
    End Function

#End Region

End Module
