' Upgrades a Jet .mdb database one version step at a time. ADOX inspects and redefines saved
' queries, and OleDb commands create tables and insert rows. Each upgrade function opens its own
' ADOX catalog and OleDb connection on the file named by strDatabaseFilePath, applies its sections
' in order, and releases both in its Finally block. On success it calls the next step's function
' and returns that result, so calling the 2.0 step also runs 2.1→2.2 and then 2.2→2.3. Any failure
' stops the chain and returns False.
Imports System.Data.OleDb
Imports ADOX
Imports DAO
Imports System.Math
Imports Microsoft.VisualBasic.ApplicationServices
Imports BEACHFX.frmDataInventory
Imports System.Drawing.Printing
Imports System.Drawing
Imports BEACHFX.frmMainMenu
Imports ctrGISFramework
Imports ctrGISFramework.Framework

Partial Module modDataControl

#Region "UpgradeGovernorDatabaseFromVersion2_0_To_2_1()"

    ''' <summary>
    ''' Brings a 2.0 database to 2.1. It adds and seeds the representative-point location type
    ''' lookup table and its lookup query. It then rewrites four saved queries so that lot corners
    ''' and damage-element representative points are derived from the bounding-rectangle fields. It
    ''' returns True only when this step and every later step in the chain succeed. The result is
    ''' assigned in Finally, after the connection has been disposed, so the chained call never
    ''' overlaps this step's connection.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion2_0_To_2_1() As Boolean

        ' Stays False until the last section finishes; the Finally block reads it to decide
        ' whether to continue the chain or return failure.
        Dim UpgradeDatabaseSuccessful As Boolean = False

        Dim StrSQL As String = ""
        Dim cat As ADOX.Catalog = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim cmd As ADODB.Command = Nothing

        Dim Connection As OleDbConnection = Nothing
        Dim Command As OleDbCommand = Nothing

        Dim DatabaseConnectionString As String = ""

        Dim boolExists As Boolean = False

        Dim SQLCommand As OleDbCommand = Nothing

        Try

            cat = New ADOX.Catalog
            tbl = New ADOX.Table

            Connection = New OleDbConnection
            Command = New OleDbCommand
            SQLCommand = New OleDbCommand

            UpgradeDatabaseSuccessful = False

            ' Both the ADOX catalog and the OleDb connection are built from this one string, so
            ' strDatabaseFilePath must already point at the database file before this function is
            ' called.
            DatabaseConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath

            ' ADOX opens its own connection from the string, separate from the OleDb connection
            ' opened below. Schema lookups and query definitions go through the catalog, while
            ' table creation and inserts go through the OleDb commands.
            cat.ActiveConnection = DatabaseConnectionString
            Connection.ConnectionString = DatabaseConnectionString
            Connection.Open()

            '================================================================================================================================
            'SECTION 1
            '================================================================================================================================
            ' 1.  Check if the 'tblRepresentativePointLocationType' table exists. Add tblRepresentativePointLocationType table if it 
            '     doesn't exists.
            '================================================================================================================================
            Try
                ' Item throws when the table is missing, so this lookup serves as the existence
                ' test and the Catch branch is the create path. Any exception raised by the lookup
                ' leads to the CREATE TABLE attempt.
                tbl = cat.Tables.Item("tblRepresentativePointLocationType")
            Catch ex As Exception
                ' The AUTOINCREMENT column is the key that
                ' tblDamageElementInventory.RepresentativePointLocationTypeID is joined to in
                ' section 10. RepresentativePointLocationNumber holds the fixed 1 to 9 number used
                ' for ordering and returned by that query.
                StrSQL = "CREATE TABLE " & _
                "tblRepresentativePointLocationType (" & _
                "[RepresentativePointLocationType] AUTOINCREMENT, " & _
                "[RepresentativePointLocationNumber] INTEGER, " & _
                "[RepresentativePointLocationDescription] TEXT(50), " & _
                "CONSTRAINT PNT_PK PRIMARY KEY(RepresentativePointLocationType))"
                Command.CommandText = StrSQL
                Command.Connection = Connection
                ' If the CREATE TABLE fails, the exception leaves this inner Catch and reaches the
                ' outer Catch, so the whole step reports failure.
                Command.ExecuteNonQuery()
            End Try

            '================================================================================================================================
            'SECTION 2
            '================================================================================================================================
            ' 2.  Add rows to the 'tblRepresentativePointLocationType' table if necessary
            '================================================================================================================================
            StrSQL = "SELECT * FROM tblRepresentativePointLocationType"
            SQLCommand.CommandText = StrSQL
            SQLCommand.Connection = Connection
            ' ExecuteScalar returns the first column of the first row, or Nothing when the table
            ' is empty. Seeding therefore happens only for an empty table; if even one row already
            ' exists, none of the nine rows are added.
            If (SQLCommand.ExecuteScalar = Nothing) Then
                ' The nine rows number the reference point: 1 is the center, 2 to 5 are the four
                ' corners and 6 to 9 are the four faces. The key values come from AUTOINCREMENT,
                ' not from these numbers.
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(1,'Center')"
                SQLCommand.CommandText = StrSQL
                ' Each insert reuses SQLCommand by swapping its CommandText; the connection
                ' assigned above stays attached for all nine statements.
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(2,'Inland Left Corner')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(3,'Inland Right Corner')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(4,'Seaward Right Corner')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(5,'Seaward Left Corner')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(6,'Inland Face')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(7,'Right Face')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(8,'Seaward Face')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
                StrSQL = "INSERT INTO tblRepresentativePointLocationType " & _
                         "( RepresentativePointLocationNumber, RepresentativePointLocationDescription) VALUES " & _
                         "(9,'Left Face')"
                SQLCommand.CommandText = StrSQL
                SQLCommand.ExecuteNonQuery()
            End If

            '================================================================================================================================
            'SECTION 3
            '================================================================================================================================
            '3.  Add the 'qryLookupRepresentativePointLocationType' query if necessary
            '================================================================================================================================
            boolExists = False
            ' loop through the views to see if the query exists
            For Each view As ADOX.View In cat.Views
                ' Jet lists parameterless select queries under Views and action or parameter
                ' queries under Procedures. The name is therefore searched in both collections
                ' before the query is treated as absent.
                If view.Name = "qryLookupRepresentativePointLocationType" Then
                    boolExists = True
                    Exit For
                End If
            Next
            If Not boolExists Then
                'now make a procedure/view in case we're an access data project
                For Each proc As ADOX.Procedure In cat.Procedures
                    If proc.Name = "qryLookupRepresentativePointLocationType" Then
                        boolExists = True
                        Exit For
                    End If
                Next
            End If
            ' Appending through cat.Views saves a new select query in the file. It returns the key
            ' and description ordered by the 1 to 9 number, so lists built from it show Center
            ' first whatever the key values are.
            If Not boolExists Then
                cmd = New ADODB.Command
                cmd.CommandText = "SELECT tblRepresentativePointLocationType.RepresentativePointLocationType, tblRepresentativePointLocationType.RepresentativePointLocationDescription FROM tblRepresentativePointLocationType ORDER BY tblRepresentativePointLocationType.RepresentativePointLocationNumber;"
                cat.Views.Append("qryLookupRepresentativePointLocationType", cmd)
            End If

            '================================================================================================================================
            'SECTION 4
            '================================================================================================================================
            '4.  Modify the UPDATE query 'qupdFixLotInventoryCoordinates'
            '================================================================================================================================
            Try
                ' cat.Views(name) throws when no view of that name exists, which sends control to
                ' the Procedures attempt below. Jet lists UPDATE queries under Procedures, so that
                ' branch is the usual path here.
                Dim v As ADOX.View = cat.Views("qupdFixLotInventoryCoordinates")
                cmd = New ADODB.Command
                ' Corners run clockwise from the north-west. For a rectangle with eastings 100 to
                ' 200 and northings 50 to 80, this gives P1=(80,100), P2=(80,200), P3=(50,200) and
                ' P4=(50,100) as (northing, easting).
                cmd.CommandText = "UPDATE tblLotInventory SET tblLotInventory.P1Northing = [BoundingRectangleMaxNorthing], " & _
                "tblLotInventory.P1Easting = [BoundingRectangleMinEasting], " & _
                "tblLotInventory.P2Northing = [BoundingRectangleMaxNorthing], " & _
                "tblLotInventory.P2Easting = [BoundingRectangleMaxEasting], " & _
                "tblLotInventory.P3Northing = [BoundingRectangleMinNorthing], " & _
                "tblLotInventory.P3Easting = [BoundingRectangleMaxEasting], " & _
                "tblLotInventory.P4Northing = [BoundingRectangleMinNorthing], " & _
                "tblLotInventory.P4Easting = [BoundingRectangleMinEasting];"
                ' Assigning a new Command replaces the saved SQL of the query; it does not execute
                ' the update.
                v.Command = cmd
            Catch ex As Exception
                'now make a procedure/view in case we're an access data project
                Try
                    ' If the query is in neither collection, the empty Catch below swallows the
                    ' error. The query then stays absent and the step still goes on to succeed.
                    Dim p As ADOX.Procedure = cat.Procedures("qupdFixLotInventoryCoordinates")
                    cmd = New ADODB.Command
                    cmd.CommandText = "UPDATE tblLotInventory SET tblLotInventory.P1Northing = [BoundingRectangleMaxNorthing], " & _
                    "tblLotInventory.P1Easting = [BoundingRectangleMinEasting], " & _
                    "tblLotInventory.P2Northing = [BoundingRectangleMaxNorthing], " & _
                    "tblLotInventory.P2Easting = [BoundingRectangleMaxEasting], " & _
                    "tblLotInventory.P3Northing = [BoundingRectangleMinNorthing], " & _
                    "tblLotInventory.P3Easting = [BoundingRectangleMaxEasting], " & _
                    "tblLotInventory.P4Northing = [BoundingRectangleMinNorthing], " & _
                    "tblLotInventory.P4Easting = [BoundingRectangleMinEasting];"
                    p.Command = cmd
                Catch
                End Try
            End Try

            '================================================================================================================================
            'SECTION 5
            '================================================================================================================================
            '5.  Modify the UPDATE query 'qupdDamageElementInfo'
            '================================================================================================================================
            Try
                Dim v As ADOX.View = cat.Views("qupdDamageElementInfo")
                cmd = New ADODB.Command
                ' With no WHERE clause, running this query resets every damage element. The
                ' representative point becomes the rectangle's center: northings 50 and 80 give
                ' 65, and eastings 100 and 200 give 150. The location type ID becomes 1 and the
                ' azimuth becomes 0. That ID is the autoincrement key, so a matching
                ' tblRepresentativePointLocationType row is needed for the element to appear in
                ' qry_ADO_DamageElement.
                cmd.CommandText = _
                    "UPDATE tblDamageElementInventory SET " & _
                    "tblDamageElementInventory.RepresentativePointNorthing = ([BoundingRectangleMaxNorthing]+[BoundingRectangleMinNorthing])/2, " & _
                    "tblDamageElementInventory.RepresentativePointEasting = ([BoundingRectangleMaxEasting]+[BoundingRectangleMinEasting])/2, " & _
                    "tblDamageElementInventory.RepresentativePointLocationTypeID = 1, " & _
                    "tblDamageElementInventory.AzimuthAngle = 0;"
                v.Command = cmd
            Catch ex As Exception
                'now make a procedure/view in case we're an access data project
                Try
                    ' As in section 4, a query missing from both collections is swallowed by the
                    ' empty Catch and does not stop the upgrade.
                    Dim p As ADOX.Procedure = cat.Procedures("qupdDamageElementInfo")
                    cmd = New ADODB.Command
                    cmd.CommandText = _
                        "UPDATE tblDamageElementInventory SET " & _
                        "tblDamageElementInventory.RepresentativePointNorthing = ([BoundingRectangleMaxNorthing]+[BoundingRectangleMinNorthing])/2, " & _
                        "tblDamageElementInventory.RepresentativePointEasting = ([BoundingRectangleMaxEasting]+[BoundingRectangleMinEasting])/2, " & _
                        "tblDamageElementInventory.RepresentativePointLocationTypeID = 1, " & _
                        "tblDamageElementInventory.AzimuthAngle = 0;"
                    p.Command = cmd
                Catch
                End Try
            End Try

            '================================================================================================================================
            'SECTION 10
            '================================================================================================================================
            'Modify the 'qry_ADO_DamageElement' query
            '================================================================================================================================
            Try
                Dim v As ADOX.View = cat.Views("qry_ADO_DamageElement")
                cmd = New ADODB.Command
                ' The INNER JOINs to tblRepresentativePointLocationType and tblFoundationType drop
                ' any damage element whose location type ID or foundation type ID has no matching
                ' row. The LEFT JOINs keep elements with no damage element, construction or armor
                ' type, returning nulls for those codes. Only active reaches, lots and elements
                ' are returned, ordered by reach number, then lot, then element.
                cmd.CommandText = _
                    "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementType.DamageElementTypeCode, " & _
                    "tblDamageElementType.DamageElementTypeNumber, tblDamageElementInventory.DamageElementID, tblFoundationType.FoundationTypeCode, " & _
                    "tblFoundationType.FoundationTypeNumber, tblConstructionType.ConstructionTypeCode, tblConstructionType.ConstructionTypeNumber, " & _
                    "tblArmorType.ArmorTypeCode, tblArmorType.ArmorTypeNumber, tblDamageElementInventory.DEDescription, " & _
                    "tblDamageElementInventory.Group, tblDamageElementInventory.StructureValueP1, tblDamageElementInventory.StructureValueP2, " & _
                    "tblDamageElementInventory.StructureValueP3, tblDamageElementInventory.ContentsValueP1, tblDamageElementInventory.ContentsValueP2, " & _
                    "tblDamageElementInventory.ContentsValueP3, tblDamageElementInventory.DepreciationFactor, tblDamageElementInventory.AppraisalDate, " & _
                    "tblDamageElementInventory.BoundingRectanglePolygonID, tblDamageElementInventory.DistanceFromReferenceLine, tblDamageElementInventory.DEWidth, " & _
                    "tblDamageElementInventory.DELength, tblDamageElementInventory.DEFirstFloorElevationP1, tblDamageElementInventory.DEFirstFloorElevationP2, " & _
                    "tblDamageElementInventory.DEFirstFloorElevationP3, tblDamageElementInventory.DEGroundElevation, tblDamageElementInventory.DEGroundElevationReferenceNorthing, " & _
                    "tblDamageElementInventory.DEGroundElevationReferenceEasting, tblDamageElementInventory.ConditionIndicator, tblDamageElementInventory.DENumberOfFloors, " & _
                    "tblDamageElementInventory.TimeToRebuildP1, tblDamageElementInventory.TimeToRebuildP2, tblDamageElementInventory.TimeToRebuildP3, " & _
                    "tblDamageElementInventory.NumberOfTimesRebuildingAllowed, tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, " & _
                    "tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, tblDamageElementInventory.RepresentativePointNorthing, " & _
                    "tblDamageElementInventory.RepresentativePointEasting, tblDamageElementInventory.RepresentativePointLocationTypeID, tblDamageElementInventory.AzimuthAngle, " & _
                    "tblRepresentativePointLocationType.RepresentativePointLocationNumber " & _
                    "FROM tblReach INNER JOIN (tblLotInventory INNER JOIN (tblRepresentativePointLocationType INNER JOIN " & _
                    "((((tblDamageElementInventory LEFT JOIN tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = tblDamageElementType.DamageElementTypeID) " & _
                    "LEFT JOIN tblConstructionType ON tblDamageElementInventory.ConstructionTypeID = tblConstructionType.ConstructionTypeID) LEFT JOIN tblArmorType " & _
                    "ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) INNER JOIN tblFoundationType ON tblDamageElementInventory.FoundationTypeID = " & _
                    "tblFoundationType.FoundationTypeID) ON tblRepresentativePointLocationType.RepresentativePointLocationType = " & _
                    "tblDamageElementInventory.RepresentativePointLocationTypeID) ON tblLotInventory.LotID = tblDamageElementInventory.LotID) ON tblReach.ReachID = " & _
                    "tblLotInventory.ReachID " & _
                    "WHERE(((tblLotInventory.LotActive) = True) And ((tblReach.ReachActive) = True) And ((tblDamageElementInventory.DamageElementActive) = True)) " & _
                    "ORDER BY tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementInventory.DamageElementID;"
                v.Command = cmd

            Catch ex As Exception
                'now make a procedure/view in case we're an access data project
                Dim p As ADOX.Procedure = cat.Procedures("qry_ADO_DamageElement")
                cmd = New ADODB.Command
                cmd.CommandText = _
                    "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementType.DamageElementTypeCode, " & _
                    "tblDamageElementType.DamageElementTypeNumber, tblDamageElementInventory.DamageElementID, tblFoundationType.FoundationTypeCode, " & _
                    "tblFoundationType.FoundationTypeNumber, tblConstructionType.ConstructionTypeCode, tblConstructionType.ConstructionTypeNumber, " & _
                    "tblArmorType.ArmorTypeCode, tblArmorType.ArmorTypeNumber, tblDamageElementInventory.DEDescription, " & _
                    "tblDamageElementInventory.Group, tblDamageElementInventory.StructureValueP1, tblDamageElementInventory.StructureValueP2, " & _
                    "tblDamageElementInventory.StructureValueP3, tblDamageElementInventory.ContentsValueP1, tblDamageElementInventory.ContentsValueP2, " & _
                    "tblDamageElementInventory.ContentsValueP3, tblDamageElementInventory.DepreciationFactor, tblDamageElementInventory.AppraisalDate, " & _
                    "tblDamageElementInventory.BoundingRectanglePolygonID, tblDamageElementInventory.DistanceFromReferenceLine, tblDamageElementInventory.DEWidth, " & _
                    "tblDamageElementInventory.DELength, tblDamageElementInventory.DEFirstFloorElevationP1, tblDamageElementInventory.DEFirstFloorElevationP2, " & _
                    "tblDamageElementInventory.DEFirstFloorElevationP3, tblDamageElementInventory.DEGroundElevation, tblDamageElementInventory.DEGroundElevationReferenceNorthing, " & _
                    "tblDamageElementInventory.DEGroundElevationReferenceEasting, tblDamageElementInventory.ConditionIndicator, tblDamageElementInventory.DENumberOfFloors, " & _
                    "tblDamageElementInventory.TimeToRebuildP1, tblDamageElementInventory.TimeToRebuildP2, tblDamageElementInventory.TimeToRebuildP3, " & _
                    "tblDamageElementInventory.NumberOfTimesRebuildingAllowed, tblDamageElementInventory.DamageElementTypeID, tblDamageElementInventory.FoundationTypeID, " & _
                    "tblDamageElementInventory.ConstructionTypeID, tblDamageElementInventory.ArmorTypeID, tblDamageElementInventory.RepresentativePointNorthing, " & _
                    "tblDamageElementInventory.RepresentativePointEasting, tblDamageElementInventory.RepresentativePointLocationTypeID, tblDamageElementInventory.AzimuthAngle, " & _
                    "tblRepresentativePointLocationType.RepresentativePointLocationNumber " & _
                    "FROM tblReach INNER JOIN (tblLotInventory INNER JOIN (tblRepresentativePointLocationType INNER JOIN " & _
                    "((((tblDamageElementInventory LEFT JOIN tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = tblDamageElementType.DamageElementTypeID) " & _
                    "LEFT JOIN tblConstructionType ON tblDamageElementInventory.ConstructionTypeID = tblConstructionType.ConstructionTypeID) LEFT JOIN tblArmorType " & _
                    "ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) INNER JOIN tblFoundationType ON tblDamageElementInventory.FoundationTypeID = " & _
                    "tblFoundationType.FoundationTypeID) ON tblRepresentativePointLocationType.RepresentativePointLocationType = " & _
                    "tblDamageElementInventory.RepresentativePointLocationTypeID) ON tblLotInventory.LotID = tblDamageElementInventory.LotID) ON tblReach.ReachID = " & _
                    "tblLotInventory.ReachID " & _
                    "WHERE(((tblLotInventory.LotActive) = True) And ((tblReach.ReachActive) = True) And ((tblDamageElementInventory.DamageElementActive) = True)) " & _
                    "ORDER BY tblReach.ReachNumber, tblLotInventory.LotID, tblDamageElementInventory.DamageElementID;"
                p.Command = cmd
            End Try
            
            '================================================================================================================================
            'SECTION 12
            '================================================================================================================================
            'Modify the 'qry_ADO_LotsInReach' query
            '================================================================================================================================
            Try
                Dim v As ADOX.View = cat.Views("qry_ADO_LotsInReach")
                cmd = New ADODB.Command
                ' Returns each active lot in an active reach, with its lot type and the four
                ' corner coordinates written by the section 4 update query. The inner join to
                ' tblLotType drops lots whose LotTypeID has no matching type row.
                cmd.CommandText = _
                    "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, tblLotType.LotTypeCode, " & _
                    "tblLotInventory.LotID, tblLotInventory.LotTypeID, tblLotInventory.LotExternalID, " & _
                    "tblLotInventory.LotDescription, tblLotInventory.LotOverlayIndicator, " & _
                    "tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, tblLotInventory.BoundingRectanglePolygonID, " & _
                    "tblLotInventory.LotArea, tblLotInventory.LandValueP1, tblLotInventory.LandValueP2, tblLotInventory.LandValueP3, " & _
                    "tblLotInventory.LandValueDate, tblLotInventory.MaximumElevation, tblLotInventory.MinimumElevation, " & _
                    "tblLotInventory.LotSurfaceType, tblLotInventory.AttackAngleRatio, tblLotInventory.P1Northing, " & _
                    "tblLotInventory.P1Easting, tblLotInventory.P2Northing, tblLotInventory.P2Easting, tblLotInventory.P3Northing, " & _
                    "tblLotInventory.P3Easting, tblLotInventory.P4Northing, tblLotInventory.P4Easting " & _
                    "FROM tblReach INNER JOIN (tblLotType INNER JOIN tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID) ON " & _
                    "tblReach.ReachID = tblLotInventory.ReachID " & _
                    "WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True)); "
                v.Command = cmd
            Catch ex As Exception
                'now make a procedure/view in case we're an access data project
                Dim p As ADOX.Procedure = cat.Procedures("qry_ADO_LotsInReach")
                cmd = New ADODB.Command
                cmd.CommandText = _
                    "SELECT tblReach.ReachID, tblReach.ReachNumber, tblLotType.LotTypeNumber, tblLotType.LotTypeCode, " & _
                    "tblLotInventory.LotID, tblLotInventory.LotTypeID, tblLotInventory.LotExternalID, " & _
                    "tblLotInventory.LotDescription, tblLotInventory.LotOverlayIndicator, " & _
                    "tblLotInventory.LotOwnershipType, tblLotInventory.LandUseType, tblLotInventory.BoundingRectanglePolygonID, " & _
                    "tblLotInventory.LotArea, tblLotInventory.LandValueP1, tblLotInventory.LandValueP2, tblLotInventory.LandValueP3, " & _
                    "tblLotInventory.LandValueDate, tblLotInventory.MaximumElevation, tblLotInventory.MinimumElevation, " & _
                    "tblLotInventory.LotSurfaceType, tblLotInventory.AttackAngleRatio, tblLotInventory.P1Northing, " & _
                    "tblLotInventory.P1Easting, tblLotInventory.P2Northing, tblLotInventory.P2Easting, tblLotInventory.P3Northing, " & _
                    "tblLotInventory.P3Easting, tblLotInventory.P4Northing, tblLotInventory.P4Easting " & _
                    "FROM tblReach INNER JOIN (tblLotType INNER JOIN tblLotInventory ON tblLotType.LotTypeID = tblLotInventory.LotTypeID) ON " & _
                    "tblReach.ReachID = tblLotInventory.ReachID " & _
                    "WHERE (((tblLotInventory.LotActive)=True) AND ((tblReach.ReachActive)=True)); "
                p.Command = cmd
            End Try

            ' Reached only when every section above ran without an uncaught exception; Exit Try
            ' then passes control to Finally.
            UpgradeDatabaseSuccessful = True
            Exit Try

        Catch ex As Exception

            ' The error is logged through WriteUnhandledError with this function and module name
            ' and is not rethrown. Callers see only the False result.
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion2_0_To_2_1", "modDataControl", ex, "")
            UpgradeDatabaseSuccessful = False

        Finally

            ' Both the OleDb connection and the ADOX connection are released before the next step
            ' runs, because that step opens its own catalog and connection on the same file.
            If Connection IsNot Nothing Then Connection.Dispose()
            If cat IsNot Nothing Then cat.ActiveConnection = Nothing

            ' Assigning the function name inside Finally sets the return value. On success the
            ' result is whatever the next step returns, so True means the whole remaining chain
            ' succeeded.
            If UpgradeDatabaseSuccessful Then
                UpgradeGovernorDatabaseFromVersion2_0_To_2_1 = UpgradeGovernorDatabaseFromVersion2_1_To_2_2()
            Else
                UpgradeGovernorDatabaseFromVersion2_0_To_2_1 = UpgradeDatabaseSuccessful
            End If

        End Try

    End Function

#End Region

#Region "UpgradeGovernorDatabaseFromVersion2_1_To_2_2()"

    ''' <summary>
    ''' Brings a 2.1 database to 2.2. It adds the DamageElementDistanceTolerance configuration row
    ''' when that row is missing, and redefines qry_ADO_FoundationType to also return the critical
    ''' erosion amount. It follows the same pattern as the 2.0 step: open, apply sections in order,
    ''' release in Finally, then return the result of the 2.2 to 2.3 step on success or False on any
    ''' uncaught error.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion2_1_To_2_2() As Boolean

        Dim UpgradeDatabaseSuccessful As Boolean = False

        Dim StrSQL As String = ""
        Dim cat As ADOX.Catalog = Nothing
        Dim tbl As ADOX.Table = Nothing
        Dim cmd As ADODB.Command = Nothing
        Dim Connection As OleDbConnection = Nothing
        Dim Command As OleDbCommand = Nothing
        Dim DatabaseConnectionString As String = ""

        Try

            cat = New ADOX.Catalog
            tbl = New ADOX.Table
            Connection = New OleDbConnection
            Command = New OleDbCommand
            ' SQLCommand is declared inside the Try, so it is scoped to the sections below. It
            ' only tests for the setting, while Command performs the insert.
            Dim SQLCommand As New OleDbCommand

            UpgradeDatabaseSuccessful = False

            ' The same Jet provider string is shared by the catalog and the OleDb connection, as
            ' in the 2.0 step.
            DatabaseConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath

            cat.ActiveConnection = DatabaseConnectionString
            Connection.ConnectionString = DatabaseConnectionString
            Connection.Open()

            '================================================================================================================================
            'SECTION 1
            '================================================================================================================================
            ' 1.  Confirm configuration setting exists (2.3.13) [moved from old logic upgradeDB sub 1/11/2012
            '================================================================================================================================
            StrSQL = "SELECT tblConfigurationSettings.ConfigurationSettingID, tblConfigurationSettings.Tag FROM tblConfigurationSettings WHERE (((tblConfigurationSettings.Tag)='DamageElementDistanceTolerance'));"
            SQLCommand.CommandText = StrSQL
            SQLCommand.Connection = Connection
            ' ExecuteScalar yields the ConfigurationSettingID of the first row with this tag, or
            ' Nothing when there is none. The setting is therefore inserted at most once, however
            ' often the step is rerun.
            If (SQLCommand.ExecuteScalar = Nothing) Then
                ' Value 10 is the default tolerance, and the description gives its unit as feet.
                ' Tag is the lookup key tested by the SELECT above.
                StrSQL = "INSERT INTO tblConfigurationSettings " _
                       & "([Tag],[Description],[Value]) VALUES " _
                       & "('DamageElementDistanceTolerance','Tolerance (feet) for damage element distance checks',10);"
                Command.CommandText = StrSQL
                Command.Connection = Connection
                Command.ExecuteNonQuery()

            End If

            '================================================================================================================================
            'SECTION 2
            '================================================================================================================================
            'Modify the 'qry_ADO_FoundationType' query ['qry_ADO_FoundationType' now has (Foundation of slab on grade, pier, piling, 
            'matt, or grade beam?) disabled from datainventory foundation field]
            '================================================================================================================================
            Try
                ' The select query is looked up under Views first; if that lookup throws, the
                ' Catch tries the Procedures collection.
                Dim v As ADOX.View = cat.Views("qry_ADO_FoundationType")
                cmd = New ADODB.Command
                ' FoundationTypeCriticalErosionAmount is added to the returned columns, and rows
                ' are ordered by FoundationTypeNumber rather than by key.
                cmd.CommandText = _
                    "SELECT tblFoundationType.FoundationTypeID, tblFoundationType.FoundationTypeCode, " & _
                    "tblFoundationType.FoundationTypeDescription, tblFoundationType.FoundationTypeNumber, " & _
                    "tblFoundationType.FoundationTypeCriticalErosionAmount " & _
                    "FROM tblFoundationType ORDER BY tblFoundationType.FoundationTypeNumber;"
                v.Command = cmd
            Catch ex As Exception
                'now make a procedure/view in case we're an access data project
                Dim p As ADOX.Procedure = cat.Procedures("qry_ADO_FoundationType")
                cmd = New ADODB.Command
                cmd.CommandText = _
                    "SELECT tblFoundationType.FoundationTypeID, tblFoundationType.FoundationTypeCode, " & _
                    "tblFoundationType.FoundationTypeDescription, tblFoundationType.FoundationTypeNumber, " & _
                    "tblFoundationType.FoundationTypeCriticalErosionAmount " & _
                    "FROM tblFoundationType ORDER BY tblFoundationType.FoundationTypeNumber;"
                p.Command = cmd
            End Try

            ' Set only after both sections complete; Exit Try then moves straight to Finally,
            ' where this flag decides whether the chain continues.
            UpgradeDatabaseSuccessful = True
            Exit Try

        Catch ex As Exception

            ' Logged under this function's name; the exception is not rethrown, so the only signal
            ' to the caller is the False return.
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion2_1_To_2_2", "modDataControl", ex, "")
            UpgradeDatabaseSuccessful = False

        Finally

            ' Releases both connections before chaining, so the 2.2 to 2.3 step can open the same
            ' file without this step still holding it.
            If Connection IsNot Nothing Then Connection.Dispose()
            If cat IsNot Nothing Then cat.ActiveConnection = Nothing

            ' On success this step's result is whatever the 2.2 to 2.3 step returns, which carries
            ' back through the 2.0 step to the original caller.
            If UpgradeDatabaseSuccessful Then
                UpgradeGovernorDatabaseFromVersion2_1_To_2_2 = UpgradeGovernorDatabaseFromVersion2_2_To_2_3()
            Else
                UpgradeGovernorDatabaseFromVersion2_1_To_2_2 = UpgradeDatabaseSuccessful
            End If

        End Try

    End Function

#End Region

End Module
