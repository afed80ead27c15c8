' Upgrades the Jet database file at strDatabaseFilePath one schema version at a time. The steps
' rewrite the SQL of saved queries, add or rename columns, and create missing tables, lookup
' queries and seed rows. Each step opens its own ADOX catalog on the file, and the 1.8 to 1.9 step
' also opens an OleDb connection for DDL and data statements. From 1.5 onward the steps form a
' chain: each calls the next only after its own work succeeds and returns that step's result, so a
' True from the 1.5 to 1.6 step means every later step, through the call into the 1.9 to 2.0 step,
' also reported success. Errors are logged through WriteUnhandledError and become a False return,
' and changes written before the failure stay in the file.
Imports System.Data.OleDb

Partial Module modDataControl

#Region " Database Maintenance "

    ''' <summary>
    ''' Replaces the SQL of five existing saved queries with their 1.5 definitions. Views.Item
    ''' throws for a name that is not in the file; the Catch then logs the error and the function
    ''' returns False, but queries rewritten before that point keep their new SQL. Unlike the later
    ''' steps, it does not call the next upgrade step.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion1_4_To_1_5() As Boolean
        Dim bSuccess As Boolean = False
        Dim cmd As ADODB.Command = Nothing
        Dim strConnection As String = ""
        Try
            Dim dbCat As New ADOX.Catalog
            Dim currTable As New ADOX.Table
            bSuccess = False
            ' Setting ActiveConnection with this Jet 4.0 connection string opens the catalog on
            ' the file named by the module-level strDatabaseFilePath.
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            dbCat.ActiveConnection = strConnection

            '1. tbl_ADO_Profile
            cmd = dbCat.Views.Item("qry_ADO_Profile").Command
            ' Returns only active profiles that also appear in qry_ADO_DistinctProfileUsed,
            ' because of the inner join. An active profile that no row of that query references is
            ' dropped. Results are ordered by ProfileID.
            cmd.CommandText = "SELECT tblProfile.ProfileID, tblProfile.ProfileNumber, tblProfile.ProfileDescription, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, tblProfile.DuneSlope, tblProfile.ForeSlope, tblProfile.UplandElevation, tblProfile.MaximumDepth, tblProfile.DepthOfClosure, tblProfile.HardBottomFlag, tblProfile.DetailedSubmergedProfileFlag, tblProfile.SubmergedProfileParameter, tblProfile.ProfileActive FROM tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = qry_ADO_DistinctProfileUsed.ProfileID WHERE(((tblProfile.ProfileActive) = True)) ORDER BY tblProfile.ProfileID;"
            dbCat.Views.Item("qry_ADO_Profile").Command = cmd

            '2. tbl_ADO_Reach
            cmd = dbCat.Views.Item("qry_ADO_Reach").Command
            ' Reaches join to nourishment data through a LEFT JOIN, so a reach with no row in
            ' qry_ADO_ReachNourishment still appears with null nourishment columns. The profile
            ' side is inner-joined to qry_ADO_DistinctProfileUsed, so a reach whose profile is not
            ' in that query drops out. Only active reaches are kept, ordered by ReachNumber.
            cmd.CommandText = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblReach.ReachDescription, tblReach.ProfileID, tblReach.Length, tblReach.HistoricErosionRate, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing, tblReach.ReachSBeachLandwardBoundaryEasting, tblReach.ReachSBeachLandwardBoundaryNorthing, tblReach.ReachSBeachSeawardBoundaryEasting, tblReach.ReachSBeachSeawardBoundaryNorthing, tblReach.DuneWidthRecoveryFactor, tblReach.DuneHeightRecoveryFactor, tblReach.BermWidthRecoveryFactor, tblReach.BackBayFloodingFlag, tblProfile.ProfileNumber, tblProfile.DefaultDuneHeight, tblProfile.DefaultDuneWidth, tblProfile.DefaultBermWidth, tblProfile.DefaultBermHeight, qry_ADO_ReachNourishment.UnitPlacementCost, qry_ADO_ReachNourishment.BorrowToPlacementRatio, qry_ADO_ReachNourishment.ProductionRate, qry_ADO_ReachNourishment.ProcessingOrder, qry_ADO_ReachNourishment.TemplateDuneHeight, qry_ADO_ReachNourishment.TemplateDuneWidth, qry_ADO_ReachNourishment.TemplateBermWidth, qry_ADO_ReachNourishment.BermWidthPlannedNourishmentTrigger, qry_ADO_ReachNourishment.DuneWidthPlannedNourishmentTrigger, qry_ADO_ReachNourishment.DuneHeightPlannedNourishmentTrigger, tblReach.UplandWidth, tblReach.LandLossContourElevation, tblReach.LandLossCost, tblReach.ReachActive FROM (tblProfile INNER JOIN qry_ADO_DistinctProfileUsed ON tblProfile.ProfileID = qry_ADO_DistinctProfileUsed.ProfileID) INNER JOIN (tblReach LEFT JOIN qry_ADO_ReachNourishment ON tblReach.ReachID = qry_ADO_ReachNourishment.ReachID) ON tblProfile.ProfileID = tblReach.ProfileID WHERE(((tblReach.ReachActive) = True)) ORDER BY tblReach.ReachNumber;"
            dbCat.Views.Item("qry_ADO_Reach").Command = cmd

            '3. tbl_ADO_LotsInReach
            cmd = dbCat.Views.Item("qry_ADO_LotsInReach").Command
            ' Keeps a lot only when both the lot and its reach are active. There is no ORDER BY,
            ' so the query does not fix the row order.
            cmd.CommandText = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, tblLotType.LotTypeCode, tblLotInventory.LotID, tblLotInventory.LotTypeID, tblLotInventory.LotExternalID, tblLotInventory.LotDescription, tblLotInventory.LotOverlayIndicator, tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, tblLotInventory.BoundingRectangleMaxNorthing, tblLotInventory.BoundingRectangleMaxEasting, tblLotInventory.BoundingRectangleMinNorthing, tblLotInventory.BoundingRectangleMinEasting, tblLotInventory.BoundingRectanglePolygonID, tblLotInventory.LotArea, tblLotInventory.LandValueP1, tblLotInventory.LandValueP2, tblLotInventory.LandValueP3, tblLotInventory.LandValueDate, tblLotInventory.MaximumElevation, tblLotInventory.MinimumElevation, tblLotInventory.LotSurfaceType, tblLotInventory.AttackAngleRatio, tblLotInventory.LotActive, tblReach.ReachActive FROM tblReach INNER JOIN (tblLotType INNER JOIN tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID) ON tblReach.ReachID = tblLotInventory.ReachID WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True));"
            dbCat.Views.Item("qry_ADO_LotsInReach").Command = cmd

            '4. tbl_ADO_DEDamageFunctionUsage
            cmd = dbCat.Views.Item("qry_ADO_DEDamageFunctionUsage").Command
            ' A damage element matches a lookup row only when all four IDs agree: armor,
            ' construction, foundation and damage element type. An element whose combination has
            ' no lookup row is left out. Rows are sorted by damage type number and then component
            ' number.
            cmd.CommandText = "SELECT tblDamageType.DamageTypeNumber, tblDamageComponent.DamageComponentNumber, tblDamageElementInventory.DamageElementID, tblDamageFunctionLookup.DamageComponentCodeID, tblDamageComponent.DamageComponentCode, tblDamageFunctionLookup.DamageTypeID, tblDamageType.DamageTypeCode, tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, tblDamageElementInventory.DEDescription, tblDamageFunctionLookup.FunctionDescriptionIDP1, tblDamageFunctionLookup.FunctionDescriptionIDP2, tblDamageFunctionLookup.FunctionDescriptionIDP3, tblDamageFunctionLookup.StormDamageParameter, tblDamageElementInventory.DamageElementActive FROM tblDamageType INNER JOIN (tblDamageComponent INNER JOIN (tblDamageElementInventory INNER JOIN tblDamageFunctionLookup ON (tblDamageElementInventory.ArmorTypeID = tblDamageFunctionLookup.ArmorTypeID) AND (tblDamageElementInventory.ConstructionTypeID = tblDamageFunctionLookup.ConstructionTypeID) AND (tblDamageElementInventory.FoundationTypeID = tblDamageFunctionLookup.FoundationTypeID) AND (tblDamageElementInventory.DamageElementTypeID = tblDamageFunctionLookup.DamageElementTypeID)) ON tblDamageComponent.DamageComponentID = tblDamageFunctionLookup.DamageComponentCodeID) ON tblDamageType.DamageTypeID = tblDamageFunctionLookup.DamageTypeID WHERE(((tblDamageElementInventory.DamageElementActive) = True)) ORDER BY tblDamageType.DamageTypeNumber, tblDamageComponent.DamageComponentNumber;"
            dbCat.Views.Item("qry_ADO_DEDamageFunctionUsage").Command = cmd

            '5. tbl_ADO_DamageElement
            cmd = dbCat.Views.Item("qry_ADO_DamageElement").Command
            ' The damage element type, construction and armor tables are LEFT joined, so a missing
            ' code gives nulls. Foundation type is INNER joined, so an element whose
            ' FoundationTypeID has no matching row is excluded. Rows require an active lot, reach
            ' and element, ordered by reach number, lot and element.
            cmd.CommandText = "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementType.DamageElementTypeCode, tblDamageElementType.DamageElementTypeNumber, tblDamageElementInventory.DamageElementID, tblFoundationType.FoundationTypeCode, tblFoundationType.FoundationTypeNumber, tblConstructionType.ConstructionTypeCode, tblConstructionType.ConstructionTypeNumber, tblArmorType.ArmorTypeCode, tblArmorType.ArmorTypeNumber, tblDamageElementInventory.DEDescription, tblDamageElementInventory.Group, tblDamageElementInventory.StructureValueP1, tblDamageElementInventory.StructureValueP2, tblDamageElementInventory.StructureValueP3, tblDamageElementInventory.ContentsValueP1, tblDamageElementInventory.ContentsValueP2, tblDamageElementInventory.ContentsValueP3, tblDamageElementInventory.DepreciationFactor, tblDamageElementInventory.AppraisalDate, tblDamageElementInventory.BoundingRectangleMaxNorthing, tblDamageElementInventory.BoundingRectangleMaxEasting, tblDamageElementInventory.BoundingRectangleMinNorthing, tblDamageElementInventory.BoundingRectangleMinEasting, tblDamageElementInventory.BoundingRectanglePolygonID, tblDamageElementInventory.DistanceFromReferenceLine, tblDamageElementInventory.DEWidth, tblDamageElementInventory.DELength, tblDamageElementInventory.DEFirstFloorElevationP1, tblDamageElementInventory.DEFirstFloorElevationP2, tblDamageElementInventory.DEFirstFloorElevationP3, tblDamageElementInventory.DEGroundElevation, tblDamageElementInventory.DEGroundElevationReferenceNorthing, tblDamageElementInventory.DEGroundElevationReferenceEasting, tblDamageElementInventory.ConditionIndicator, tblDamageElementInventory.DENumberOfFloors, tblDamageElementInventory.TimeToRebuildP1, tblDamageElementInventory.TimeToRebuildP2, tblDamageElementInventory.TimeToRebuildP3, tblDamageElementInventory.NumberOfTimesRebuildingAllowed, tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, tblLotInventory.LotActive, tblReach.ReachActive, tblDamageElementInventory.DamageElementActive FROM tblReach INNER JOIN (tblLotInventory INNER JOIN ((((tblDamageElementInventory LEFT JOIN tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = tblDamageElementType.DamageElementTypeID) LEFT JOIN tblConstructionType ON tblDamageElementInventory.ConstructionTypeID = tblConstructionType.ConstructionTypeID) LEFT JOIN tblArmorType ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) INNER JOIN tblFoundationType ON tblDamageElementInventory.FoundationTypeID = tblFoundationType.FoundationTypeID) ON tblLotInventory.LotID = tblDamageElementInventory.LotID) ON tblReach.ReachID = tblLotInventory.ReachID WHERE(((tblLotInventory.LotActive) = True) And ((tblReach.ReachActive) = True) And ((tblDamageElementInventory.DamageElementActive) = True)) ORDER BY tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementInventory.DamageElementID; "
            dbCat.Views.Item("qry_ADO_DamageElement").Command = cmd

            ' Reached only after all five views were reassigned without an exception.
            bSuccess = True
        Catch ex As System.Exception
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion1_4_To_1_5", "modDataControl", ex, "")
        Finally
            ' Assigning the result in Finally makes the function return bSuccess on both the
            ' normal path and the caught-exception path.
            UpgradeGovernorDatabaseFromVersion1_4_To_1_5 = bSuccess
        End Try

    End Function
    ''' <summary>
    ''' Adds a nullable ImageFilePath column to tblProjects when it is missing, then runs the 1.6 to
    ''' 1.8 step. It returns that step's result, so True means the whole chain after it also
    ''' succeeded.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion1_5_To_1_6() As Boolean
        Dim bSuccess As Boolean = False
        Dim currTable As ADOX.Table = Nothing
        Dim dbCat As ADOX.Catalog = Nothing
        Dim col As ADOX.Column = Nothing
        Dim bFieldFound As Boolean = False
        Dim strConnection As String = ""
        Try
            dbCat = New ADOX.Catalog
            currTable = New ADOX.Table
            bFieldFound = False
            bSuccess = False
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            dbCat.ActiveConnection = strConnection

            '1 . add ImageFilePath field to tblProjects
            currTable = dbCat.Tables.Item("tblProjects")
            ' Scanning the columns first keeps the step re-runnable. A second run finds the column
            ' and skips the append, which would otherwise try to add a duplicate name.
            For Each col In currTable.Columns
                If col.Name = "ImageFilePath" Then
                    bFieldFound = True
                    Exit For
                End If
            Next col

            If Not bFieldFound Then
                ' adLongVarWChar is long Unicode text. Making the column nullable lets existing
                ' rows keep no value.
                col = New ADOX.Column
                ' Binds the new column to the open catalog before it is appended to the table.
                col.ParentCatalog = dbCat
                col.Name = "ImageFilePath"
                col.Type = ADOX.DataTypeEnum.adLongVarWChar
                col.Attributes = ADOX.ColumnAttributesEnum.adColNullable
                currTable.Columns.Append(col)
            End If

            ' The next step is called inside the Try, so it does not run if reading or extending
            ' tblProjects throws.
            bSuccess = UpgradeGovernorDatabaseFromVersion1_6_To_1_8()
        Catch ex As System.Exception
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion1_5_To_1_6", "modDataControl", ex, "")
            bSuccess = False
        Finally
            UpgradeGovernorDatabaseFromVersion1_5_To_1_6 = bSuccess
        End Try

    End Function
    ''' <summary>
    ''' Renames ImageFilePath to GISPath and redefines qry_ADO_Profile over storm response data. It
    ''' calls the 1.8 to 1.9 step from Finally only when both changes succeeded.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion1_6_To_1_8() As Boolean

        Dim bSuccess As Boolean = False
        Dim currTable As ADOX.Table = Nothing
        Dim dbCat As ADOX.Catalog = Nothing
        Dim col As ADOX.Column = Nothing
        Dim cmd As ADODB.Command = Nothing
        Dim strConnection As String = ""
        Try
            dbCat = New ADOX.Catalog
            currTable = New ADOX.Table
            bSuccess = False
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            dbCat.ActiveConnection = strConnection

            '1 . Change the field name from ImageFilePath to GISPath
            currTable = dbCat.Tables.Item("tblProjects")
            ' When no ImageFilePath column exists, for example because an earlier run already
            ' renamed it, the loop finds nothing and the step continues without error.
            For Each col In currTable.Columns
                If col.Name = "ImageFilePath" Then
                    col.Name = "GISPath"
                    Exit For
                End If
            Next col
            '2. Add StormID to qry_ADO_Profile
            ' 2 . qry_ADO_Profile will be used in boths versions so that we can alter the table design at later dates without changint the names
            cmd = dbCat.Views.Item("qry_ADO_Profile").Command
            ' The new definition drops the profile columns set in the 1.5 step. It returns one row
            ' per storm response joined to its storm by StormID, ordered by ProfileID, so code
            ' reading qry_ADO_Profile sees storm response fields.
            cmd.CommandText = "SELECT tblStorm.StormID, tblStorm.StormNumber, tblStormResponse.ProfileID, tblStormResponse.StormResponseID, tblStormResponse.PreStormBermWidth, tblStormResponse.PreStormDuneWidth, tblStormResponse.PreStormDuneHeight, tblStormResponse.PostStormBermWidthChange, tblStormResponse.PostStormDuneWidthChange, tblStormResponse.PostStormDuneHeightChange, tblStormResponse.PostStormUplandWidthChange, tblStormResponse.ErodedVolumeAboveBerm, tblStormResponse.ResponseType FROM tblStorm INNER JOIN tblStormResponse ON tblStorm.StormID = tblStormResponse.StormID ORDER BY tblStormResponse.ProfileID;"
            dbCat.Views.Item("qry_ADO_Profile").Command = cmd

            bSuccess = True
        Catch ex As System.Exception
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion1_6_To_1_8", "modDataControl", ex, "")
            bSuccess = False
        Finally
            ' Chaining from Finally means the next step runs only after this step's Try body
            ' finished. A caught failure returns False and skips every later step.
            If (bSuccess) Then
                UpgradeGovernorDatabaseFromVersion1_6_To_1_8 = UpgradeGovernorDatabaseFromVersion1_8_To_1_9()
            Else
                UpgradeGovernorDatabaseFromVersion1_6_To_1_8 = bSuccess
            End If
        End Try

    End Function
    ''' <summary>
    ''' Adds the planned nourishment type table, three lookup queries, a configuration table with
    ''' two seed rows, a planned nourishment alternative query and two input-table entries, each
    ''' only if it is absent. On success it then runs the 1.9 to 2.0 step and returns its result.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion1_8_To_1_9() As Boolean

        Dim bSuccess As Boolean = False
        Dim strQuery As String = ""
        Dim dbCat As ADOX.Catalog = Nothing
        Dim cmd2 As ADODB.Command = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim conn As OleDbConnection = Nothing
        Dim strConnection As String = ""
        Dim bRecordFound As Boolean = False

        Try
            dbCat = New ADOX.Catalog
            tbl = New ADOX.Table
            ' The OleDb connection runs the CREATE TABLE, INSERT and SELECT statements, while the
            ' catalog is used for existence checks and appending views. It is disposed in Finally.
            conn = New OleDbConnection
            cmd = New OleDbCommand
            bSuccess = False
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath
            dbCat.ActiveConnection = strConnection
            conn.ConnectionString = strConnection
            conn.Open()

            'Check if PNT table are in the database; if they are not, then add them.
            Try
                ' Tables.Item throws when the table is absent, and that exception is what triggers
                ' creating it. Any other failure from Item also leads to the CREATE attempt, whose
                ' own error would reach the outer Catch.
                tbl = dbCat.Tables.Item("tblPlannedNourishmentType")
            Catch ex As System.Exception
                ' Jet DDL: an AUTOINCREMENT counter serves as the primary key through the PNT_PK
                ' constraint.
                strQuery = "CREATE TABLE tblPlannedNourishmentType ([PlannedNourishmentTypeID] AUTOINCREMENT, [PlannedNourishmentType] TEXT(20), [PlannedNourishmentTypeDescription] TEXT(255), [PlannedNourishmentTypeNumber] INTEGER, CONSTRAINT PNT_PK PRIMARY KEY(PlannedNourishmentTypeID))"
                cmd.CommandText = strQuery
                ' The connection is set here and again in later branches, because this Catch runs
                ' only when the table was missing.
                cmd.Connection = conn
                cmd.ExecuteNonQuery()
            End Try

            'use this to check the id a view or procedure exists
            bRecordFound = False
            ' A saved Jet query can be listed under Views or under Procedures. The name must be
            ' absent from both collections before a new view is appended with that name.
            For Each viewCheck As ADOX.View In dbCat.Views
                If viewCheck.Name = "qryLookupPlannedNourishmentType" Then
                    bRecordFound = True
                    Exit For
                End If
            Next

            'Check if a query has been created already; if not, then create them.
            If Not bRecordFound Then
                For Each procCheck As ADOX.Procedure In dbCat.Procedures
                    If procCheck.Name = "qryLookupPlannedNourishmentType" Then
                        bRecordFound = True
                        Exit For
                    End If
                Next
            End If

            If Not bRecordFound Then
                'qryLookupPlannedNourishmentType
                cmd2 = New ADODB.Command
                cmd2.CommandText = "SELECT tblPlannedNourishmentType.PlannedNourishmentTypeID, tblPlannedNourishmentType.PlannedNourishmentType, tblPlannedNourishmentType.PlannedNourishmentTypeDescription FROM tblPlannedNourishmentType;"
                ' Saved as a query that lists ID, type and description for every planned
                ' nourishment type, with no filter or ordering.
                dbCat.Views.Append("qryLookupPlannedNourishmentType", cmd2)
            End If

            ' Without this reset, a True left from the previous search would skip the next search
            ' and its query would never be created.
            bRecordFound = False        'resets status because we are looking for a different query

            'use this to check the id a view or procedure exists
            For Each viewCheck As ADOX.View In dbCat.Views
                If viewCheck.Name = "qryLookupStorms" Then
                    bRecordFound = True
                    Exit For
                End If
            Next

            'Check if a query has been created already; if not, then create them.
            If Not bRecordFound Then
                For Each procCheck As ADOX.Procedure In dbCat.Procedures
                    If procCheck.Name = "qryLookupStorms" Then
                        bRecordFound = True
                        Exit For
                    End If
                Next
            End If

            If Not bRecordFound Then
                'qryLookupStorms
                cmd2 = New ADODB.Command
                ' Lists ID, identifier and type for every storm, with no filter.
                cmd2.CommandText = "SELECT tblStorm.StormID, tblStorm.StormIdentifier, tblStorm.StormType FROM tblStorm;"
                dbCat.Views.Append("qryLookupStorms", cmd2)
            End If

            bRecordFound = False        'resets status because we are looking for a different query

            'use this to check the id a view or procedure exists
            For Each viewCheck As ADOX.View In dbCat.Views
                If viewCheck.Name = "qryLookupReach" Then
                    bRecordFound = True
                    Exit For
                End If
            Next

            'Check if a query has been created already; if not, then create them.
            If Not bRecordFound Then
                For Each procCheck As ADOX.Procedure In dbCat.Procedures
                    If procCheck.Name = "qryLookupReach" Then
                        bRecordFound = True
                        Exit For
                    End If
                Next
            End If

            If Not bRecordFound Then
                'qryLookupReach
                cmd2 = New ADODB.Command
                ' Lists ID and description for every reach, including inactive ones, because there
                ' is no ReachActive filter.
                cmd2.CommandText = "SELECT tblReach.ReachID, tblReach.ReachDescription FROM tblReach;"
                dbCat.Views.Append("qryLookupReach", cmd2)
            End If

            bRecordFound = False        'resets status because we are looking for a different table

            'Add new tables, tblConfiguration and add records....
            For Each CheckTable As ADOX.Table In dbCat.Tables
                If CheckTable.Name = "tblConfigurationSettings" Then
                    bRecordFound = True
                    Exit For
                End If
            Next

            If Not bRecordFound Then
                'add tblConfigurationSettings table
                strQuery = ("CREATE TABLE tblConfigurationSettings (ConfigurationSettingID AUTOINCREMENT, [Tag] TEXT(150), [Description] TEXT(225),[Value] DOUBLE, CONSTRAINT VERSION_PK PRIMARY KEY(ConfigurationSettingID))")
                cmd.CommandText = strQuery
                ' Set again because the earlier assignment sits in a Catch that may not have run.
                cmd.Connection = conn
                cmd.ExecuteNonQuery()
                'add records for storms
                strQuery = ("INSERT INTO tblConfigurationSettings ([Tag],[Description],[Value]) VALUES ('TimeStep','Time step for planform / historical adjustments, days',7);")
                cmd.CommandText = strQuery
                cmd.ExecuteNonQuery()
                strQuery = ("INSERT INTO tblConfigurationSettings ([Tag],[Description],[Value]) VALUES ('StormRecoveryPeriod','Time in days after storm for recovery to be applied',21);")
                cmd.CommandText = strQuery
                cmd.ExecuteNonQuery()
            End If

            ' Cleared again so the search for qry_ADO_PlannedNourishmentAlternative starts from
            ' False.
            bRecordFound = False        'resets status because we are looking for a different query

            'use this to check the id a view or procedure exists
            For Each viewCheck As ADOX.View In dbCat.Views
                If viewCheck.Name = "qry_ADO_PlannedNourishmentAlternative" Then
                    bRecordFound = True
                    Exit For
                End If
            Next

            'Check if a query has been created already; if not, then create them.
            If Not bRecordFound Then
                For Each procCheck As ADOX.Procedure In dbCat.Procedures
                    If procCheck.Name = "qry_ADO_PlannedNourishmentAlternative" Then
                        bRecordFound = True
                        Exit For
                    End If
                Next
            End If

            If Not bRecordFound Then
                'qry_ADO_PlannedNourishmentAlternative
                cmd2 = New ADODB.Command
                ' Inner join on PlannedNourishmentAlternativeType = PlannedNourishmentTypeID, so
                ' an alternative whose type ID has no row in tblPlannedNourishmentType is left
                ' out. Each alternative row is paired with its type name, number and description.
                cmd2.CommandText = "SELECT tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeID, tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeName, tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeDescription, tblPlannedNourishmentAlternative.PlannedNourishmentStartDate, tblPlannedNourishmentAlternative.NourishmentTimeIncrement, tblPlannedNourishmentAlternative.MobilizationCost, tblPlannedNourishmentAlternative.DefaultBorrowToPlacementRatio, tblPlannedNourishmentAlternative.NourishmentMobilizationThreshold, tblPlannedNourishmentType.PlannedNourishmentType, tblPlannedNourishmentType.PlannedNourishmentTypeNumber, tblPlannedNourishmentType.PlannedNourishmentTypeDescription FROM tblPlannedNourishmentAlternative INNER JOIN tblPlannedNourishmentType ON tblPlannedNourishmentAlternative.PlannedNourishmentAlternativeType = tblPlannedNourishmentType.PlannedNourishmentTypeID;"
                dbCat.Views.Append("qry_ADO_PlannedNourishmentAlternative", cmd2)
            End If

            'add to the loaded inputs (used for stale indicators)
            strQuery = "SELECT ztblLink_InputTables.InputTablesID, ztblLink_InputTables.TableName FROM ztblLink_InputTables WHERE (((ztblLink_InputTables.TableName)='tblReachPlanformRate'));"
            cmd.CommandText = strQuery
            ' Assigned unconditionally here because the earlier assignments all sat inside
            ' conditional branches.
            cmd.Connection = conn
            If cmd.ExecuteScalar() Is Nothing Then
                strQuery = "INSERT INTO ztblLink_InputTables ( TableName ) VALUES('tblReachPlanformRate')"
                cmd.CommandText = strQuery
                cmd.ExecuteNonQuery()
            End If

            'add to the loaded inputs (used for stale indicators)
            strQuery = "SELECT ztblLink_InputTables.InputTablesID, ztblLink_InputTables.TableName FROM ztblLink_InputTables WHERE (((ztblLink_InputTables.TableName)='tblSpecificStorms'));"
            cmd.CommandText = strQuery
            cmd.Connection = conn
            If cmd.ExecuteScalar() Is Nothing Then
                strQuery = "INSERT INTO ztblLink_InputTables ( TableName ) VALUES('tblSpecificStorms')"
                cmd.CommandText = strQuery
                cmd.ExecuteNonQuery()
            End If

            bSuccess = True
        Catch ex As System.Exception
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion1_8_To_1_9", "modDataControl", ex, "")
            bSuccess = False
        Finally
            ' The OleDb connection is released on every path, before the next step is called.
            If conn IsNot Nothing Then conn.Dispose()
            If (bSuccess) Then
                ' The return value becomes the 1.9 to 2.0 step's result, so a failure further down
                ' the chain surfaces here as False.
                UpgradeGovernorDatabaseFromVersion1_8_To_1_9 = UpgradeGovernorDatabaseFromVersion1_9_To_2_0()
            Else
                UpgradeGovernorDatabaseFromVersion1_8_To_1_9 = bSuccess
            End If
        End Try

    End Function

#End Region

End Module
