' Imports damage element rows from the DamageElements sheet of an Excel workbook into
' tblDamageElementInventory in the project database, returns a count and can write a log.
' ImportDamageElements reads the sheet through a Jet OLE DB reader and checks each row in a fixed
' order. It turns lot and type codes into database IDs with FindKeyID and holds accepted rows in a
' DataTable until the whole sheet has been read. All database work, including the delete in
' overwrite mode and the final adapter update, runs inside one transaction on the project
' connection. Row problems are not thrown; they are gathered as ImportError objects in a
' collection and written to the log stream after the transaction ends.
Option Strict Off
Option Explicit On

Partial Module modImportTemplates

#Region "Damage Element Inventory"

    '****************************************************************************
    'DamElem:Import:Version 4
    '****************************************************************************
    Public Function ImportDamageElements(ByRef strExcelFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As IO.StreamWriter) As Integer
        Dim strSQL As String = ""
        Dim conImportData As OleDb.OleDbConnection = Nothing
        Dim comImportData As OleDb.OleDbCommand = Nothing
        Dim daDamElem As System.Data.DataTable = Nothing 'rs
        Dim cbDamElem As OleDb.OleDbCommandBuilder = Nothing
        Dim adpDamElem As OleDb.OleDbDataAdapter = Nothing
        Dim conExcelData As OleDb.OleDbConnection = Nothing
        Dim dtrExcelData As OleDb.OleDbDataReader = Nothing
        Dim cmdExcelData As OleDb.OleDbCommand = Nothing
        Dim trnImport As OleDb.OleDbTransaction = Nothing
        Dim dr As DataRow = Nothing 'rowData
        Dim intNumDamElements As Integer = 0
        ' The five intCurrent values hold the IDs found for the row being processed, and a value
        ' of 0 means no match was found.
        Dim intCurrentContent As Integer = 0
        Dim intCurrentLoc As Integer = 0
        Dim intCurrentFoundation As Integer = 0
        Dim intCurrentConst As Integer = 0
        Dim intCurrentArmor As Integer = 0
        Dim objImportError As ImportError = Nothing
        Dim colErrors As Collection = Nothing
        ' This list is the duplicate check. In append mode it holds the external IDs already in
        ' the table, and in both modes it gains each ID accepted from this sheet.
        Dim listImportedElements As ArrayList = Nothing
        ' Each triple below holds the P1, P2 and P3 values of one three-point field for the
        ' current row, with a blank cell read as 0.
        Dim dblStructureMinValue As Double = 0
        Dim dblStructureMostLikelyValue As Double = 0
        Dim dblStructureMaxValue As Double = 0
        Dim dblContentMinValue As Double = 0
        Dim dblContentMostLikelyValue As Double = 0
        Dim dblContentMaxValue As Double = 0
        Dim dblFirstFloorElevationMinValue As Double = 0
        Dim dblFirstFloorElevationMostLikelyValue As Double = 0
        Dim dblFirstFloorElevationMaxValue As Double = 0
        Dim dblTimeToRebuildMinValue As Double = 0
        Dim dblTimeToRebuildMostLikelyValue As Double = 0
        Dim dblTimeToRebuildMaxValue As Double = 0

        Try

            ' These objects are created up front so Finally can pass both connections to
            ' disconnectFromData even when connecting or reading fails early.
            conImportData = New OleDb.OleDbConnection
            comImportData = New OleDb.OleDbCommand
            adpDamElem = New OleDb.OleDbDataAdapter
            cbDamElem = New OleDb.OleDbCommandBuilder
            conExcelData = New OleDb.OleDbConnection
            cmdExcelData = New OleDb.OleDbCommand
            colErrors = New Collection


            'Make a database connection.
            If modDataControl.connectToData(conImportData, "") Then

                ' HDR=YES makes the first sheet row the column names used below. IMEX=1 reads
                ' mixed-type columns as text, so numeric columns are checked with IsNumeric before
                ' they are converted. Jet 4.0 with Excel 8.0 reads .xls workbooks.
                conExcelData.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strExcelFilePath & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
                ' A missing or locked workbook fails here, outside the inner Try, so it reaches
                ' the outer catch and the function returns 0, not -1.
                conExcelData.Open()

                'Check the worksheet has the correct schema for the import
                Try
                    ' The query itself drops rows with a blank LotNumber, so empty trailing rows
                    ' in the sheet are never read.
                    strSQL = "SELECT * From [DamageElements$] Where LotNumber is not Null"
                    cmdExcelData.CommandText = strSQL
                    cmdExcelData.Connection = conExcelData
                    ' Running the query is the schema check: a workbook without a DamageElements
                    ' sheet or without a LotNumber column raises an OleDbException here.
                    dtrExcelData = cmdExcelData.ExecuteReader()

                Catch ex As OleDb.OleDbException
                    'Try to warn the user that they probably chose the wrong file
                    MsgBox("Incorrect File. Please Choose The Correct Excel Template.", MsgBoxStyle.Critical, "Incorrect File")
                    WriteUnhandledError("ImportDamageElements", "modImportTemplates", ex, "")
                    ' -1 tells the caller the template was wrong, which is distinct from a result
                    ' of 0 rows imported.
                    intNumDamElements = -1
                    If blnImportLog Then
                        swOutputFile.WriteLine("Incorrect File. Please Choose The Correct Excel Template")
                        swOutputFile.WriteLine("Damage Element Import Aborted")
                    End If

                    ' No transaction has started yet, so leaving here needs no rollback, and
                    ' Finally still closes both connections.
                    Exit Function
                End Try

                comImportData.Connection = conImportData
                ' From here on, every command on the project connection must carry this
                ' transaction, because OleDb will not run a command without it while the
                ' transaction is pending.
                trnImport = conImportData.BeginTransaction()
                comImportData.Transaction = trnImport

                Dim cmdCommand As New OleDb.OleDbCommand
                Dim drReader As OleDb.OleDbDataReader
                'Check for Duplicates
                listImportedElements = New ArrayList
                ' In overwrite mode the list starts empty because the table is about to be
                ' emptied. It still collects IDs from the sheet, so an ID repeated within the
                ' sheet is still caught.
                If Not blnOverWrite Then
                    strSQL = "SELECT DISTINCT dei.DamageElementExternalID FROM tblDamageElementInventory dei WHERE dei.DamageElementExternalID IS NOT NULL"
                    cmdCommand.CommandText = strSQL
                    cmdCommand.Connection = conImportData
                    cmdCommand.Transaction = trnImport
                    drReader = cmdCommand.ExecuteReader()

                    With drReader
                        Do While .Read()
                            ' GetString expects a text column. IDs are later matched with
                            ' ArrayList.IndexOf, an exact and case-sensitive string match, so ABC
                            ' and abc count as different elements.
                            listImportedElements.Add(drReader.GetString(0))
                        Loop
                        ' The reader has to be closed before another command can run on this
                        ' connection.
                        .Close()
                    End With
                End If


                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Damage Elements")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                End If

                If blnOverWrite Then
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Overwriting existing Damage Elements")
                    End If
                    ' Overwrite empties the table before any sheet row is checked, inside the import
                    ' transaction. A sheet whose rows all fail validation, or a failure later on,
                    ' rolls the delete back. DELETE * is Access SQL syntax.
                    strSQL = "DELETE * FROM tblDamageElementInventory"
                    comImportData.CommandText = strSQL
                    comImportData.ExecuteNonQuery()
                Else
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Appending to existing Damage Elements")
                    End If
                End If


                strSQL = "SELECT * FROM tblDamageElementInventory;"
                adpDamElem = New OleDb.OleDbDataAdapter(strSQL, conImportData)
                adpDamElem.SelectCommand.Transaction = trnImport
                daDamElem = New DataTable("tblDamageElementInventory")
                ' The Fill runs after the delete, so in overwrite mode the DataTable starts empty.
                ' In append mode it loads every existing row, and Update leaves those rows alone
                ' because only added rows produce inserts.
                adpDamElem.Fill(daDamElem)
                ' The command builder builds the INSERT, UPDATE and DELETE statements from the
                ' SELECT. The brackets quote column names such as Group, which is a reserved word
                ' in Access SQL.
                cbDamElem = New OleDb.OleDbCommandBuilder(adpDamElem)
                cbDamElem.QuotePrefix = "["
                cbDamElem.QuoteSuffix = "]"
                adpDamElem.InsertCommand = cbDamElem.GetInsertCommand()
                adpDamElem.DeleteCommand = cbDamElem.GetDeleteCommand()
                adpDamElem.UpdateCommand = cbDamElem.GetUpdateCommand()
                ' The generated commands are created after BeginTransaction, so each one needs the
                ' transaction set explicitly.
                adpDamElem.InsertCommand.Transaction = trnImport
                adpDamElem.DeleteCommand.Transaction = trnImport
                adpDamElem.UpdateCommand.Transaction = trnImport

                intNumDamElements = 0
                ' curRow starts at 1 for the header row. It counts only rows the query returns, so
                ' a sheet row skipped for a blank LotNumber is not counted.
                Dim curRow As Integer = 1


                With dtrExcelData

                    Do While .Read()
                        'With Excel this will give the actual line number.  Counting starts at 1 for the header,
                        'so the first row read is row 2 in excel.
                        curRow = curRow + 1

                        ' Checking stops at the first failure, so a rejected row yields one error
                        ' even when several cells are wrong. Required text columns come first,
                        ' then numeric columns, where a blank cell passes and only non-numeric
                        ' text fails.
                        If IsDBNull(dtrExcelData("LotNumber")) = True Then
                            colErrors.Add(CreateValueRequiredError("LotNumber", "Lot Number", curRow))
                        ElseIf IsDBNull(dtrExcelData("DamageElementExternalID")) = True Then
                            colErrors.Add(CreateValueRequiredError("DamageElementExternalID", "Damage Element External ID", curRow))
                        ElseIf IsDBNull(dtrExcelData("DEDescription")) = True Then
                            colErrors.Add(CreateValueRequiredError("DEDescription", "Damage Element Description", curRow))
                        ElseIf IsDBNull(dtrExcelData("DamageElementTypeCode")) = True Then
                            colErrors.Add(CreateValueRequiredError("DamageElementTypeCode", "Damage Element Type Code", curRow))
                        ElseIf IsDBNull(dtrExcelData("ConstructionTypeCode")) = True Then
                            colErrors.Add(CreateValueRequiredError("ConstructionTypeCode", "Construction Type Code", curRow))
                        ElseIf IsDBNull(dtrExcelData("FoundationTypeCode")) = True Then
                            colErrors.Add(CreateValueRequiredError("FoundationTypeCode", "Foundation Type Code", curRow))
                        ElseIf IsDBNull(dtrExcelData("ArmorTypeCode")) = True Then
                            colErrors.Add(CreateValueRequiredError("ArmorTypeCode", "Armor Type Code", curRow))
                        ElseIf IsNumeric(dtrExcelData("StructureValueP1")) = False And IsDBNull(dtrExcelData("StructureValueP1")) = False Then
                            colErrors.Add(CreateValueNotNumericError("StructureValueP1", "Structure Value P1", CStr(dtrExcelData("StructureValueP1")), curRow))
                        ElseIf IsNumeric(dtrExcelData("StructureValueP2")) = False And IsDBNull(dtrExcelData("StructureValueP2")) = False Then
                            colErrors.Add(CreateValueNotNumericError("StructureValueP2", "Structure Value P2", CStr(dtrExcelData("StructureValueP2")), curRow))
                        ElseIf IsNumeric(dtrExcelData("StructureValueP3")) = False And IsDBNull(dtrExcelData("StructureValueP3")) = False Then
                            colErrors.Add(CreateValueNotNumericError("StructureValueP3", "Structure Value P3", CStr(dtrExcelData("StructureValueP3")), curRow))
                        ElseIf IsNumeric(dtrExcelData("ContentsValueP1")) = False And IsDBNull(dtrExcelData("ContentsValueP1")) = False Then
                            colErrors.Add(CreateValueNotNumericError("ContentsValueP1", "Contents Value P1", CStr(dtrExcelData("ContentsValueP1")), curRow))
                        ElseIf IsNumeric(dtrExcelData("ContentsValueP2")) = False And IsDBNull(dtrExcelData("ContentsValueP2")) = False Then
                            colErrors.Add(CreateValueNotNumericError("ContentsValueP2", "Contents Value P2", CStr(dtrExcelData("ContentsValueP2")), curRow))
                        ElseIf IsNumeric(dtrExcelData("ContentsValueP3")) = False And IsDBNull(dtrExcelData("ContentsValueP3")) = False Then
                            colErrors.Add(CreateValueNotNumericError("ContentsValueP3", "Contents Value P3", CStr(dtrExcelData("ContentsValueP3")), curRow))
                        ElseIf IsDBNull(dtrExcelData("RepresentativePointNorthing")) = True Then
                            colErrors.Add(CreateValueRequiredError("RepresentativePointNorthing", "Representative Point Northing", curRow))
                        ElseIf IsDBNull(dtrExcelData("RepresentativePointEasting")) = True Then
                            colErrors.Add(CreateValueRequiredError("RepresentativePointEasting", "Representative Point Easting", curRow))
                        ElseIf IsNumeric(dtrExcelData("RepresentativePointNorthing")) = False And IsDBNull(dtrExcelData("RepresentativePointNorthing")) = False Then
                            colErrors.Add(CreateValueNotNumericError("RepresentativePointNorthing", "Representative Point Northing", CStr(dtrExcelData("RepresentativePointNorthing")), curRow))
                        ElseIf IsNumeric(dtrExcelData("RepresentativePointEasting")) = False And IsDBNull(dtrExcelData("RepresentativePointEasting")) = False Then
                            colErrors.Add(CreateValueNotNumericError("RepresentativePointEasting", "Representative Point Easting", CStr(dtrExcelData("RepresentativePointEasting")), curRow))
                        ElseIf IsNumeric(dtrExcelData("DEWidth")) = False And IsDBNull(dtrExcelData("DEWidth")) = False Then
                            colErrors.Add(CreateValueNotNumericError("DEWidth", "DE Width", CStr(dtrExcelData("DEWidth")), curRow))
                        ElseIf IsNumeric(dtrExcelData("DELength")) = False And IsDBNull(dtrExcelData("DELength")) = False Then
                            colErrors.Add(CreateValueNotNumericError("DELength", "DE Length", CStr(dtrExcelData("DELength")), curRow))
                        ElseIf IsNumeric(dtrExcelData("DEFirstFloorElevationP1")) = False And IsDBNull(dtrExcelData("DEFirstFloorElevationP1")) = False Then
                            colErrors.Add(CreateValueNotNumericError("DEFirstFloorElevationP1", "DE First Floor Elevation P1", CStr(dtrExcelData("DEFirstFloorElevationP1")), curRow))
                        ElseIf IsNumeric(dtrExcelData("DEFirstFloorElevationP2")) = False And IsDBNull(dtrExcelData("DEFirstFloorElevationP2")) = False Then
                            colErrors.Add(CreateValueNotNumericError("DEFirstFloorElevationP2", "DE First Floor Elevation P2", CStr(dtrExcelData("DEFirstFloorElevationP2")), curRow))
                        ElseIf IsNumeric(dtrExcelData("DEFirstFloorElevationP3")) = False And IsDBNull(dtrExcelData("DEFirstFloorElevationP3")) = False Then
                            colErrors.Add(CreateValueNotNumericError("DEFirstFloorElevationP3", "DE First Floor Elevation P3", CStr(dtrExcelData("DEFirstFloorElevationP3")), curRow))
                        ElseIf IsNumeric(dtrExcelData("DENumberOfFloors")) = False And IsDBNull(dtrExcelData("DENumberOfFloors")) = False Then
                            colErrors.Add(CreateValueNotNumericError("DENumberOfFloors", "DE Number Of Floors", CStr(dtrExcelData("DENumberOfFloors")), curRow))
                        ElseIf IsNumeric(dtrExcelData("TimeToRebuildP1")) = False And IsDBNull(dtrExcelData("TimeToRebuildP1")) = False Then
                            colErrors.Add(CreateValueNotNumericError("TimeToRebuildP1", "Time To Rebuild P1", CStr(dtrExcelData("TimeToRebuildP1")), curRow))
                        ElseIf IsNumeric(dtrExcelData("TimeToRebuildP2")) = False And IsDBNull(dtrExcelData("TimeToRebuildP2")) = False Then
                            colErrors.Add(CreateValueNotNumericError("TimeToRebuildP2", "Time To Rebuild P2", CStr(dtrExcelData("TimeToRebuildP2")), curRow))
                        ElseIf IsNumeric(dtrExcelData("TimeToRebuildP3")) = False And IsDBNull(dtrExcelData("TimeToRebuildP3")) = False Then
                            colErrors.Add(CreateValueNotNumericError("TimeToRebuildP3", "Time To Rebuild P3", CStr(dtrExcelData("TimeToRebuildP3")), curRow))
                        ElseIf IsNumeric(dtrExcelData("NumberOfTimesRebuildingAllowed")) = False And IsDBNull(dtrExcelData("NumberOfTimesRebuildingAllowed")) = False Then
                            colErrors.Add(CreateValueNotNumericError("NumberOfTimesRebuildingAllowed", "Number Of Times Rebuilding Allowed", CStr(dtrExcelData("NumberOfTimesRebuildingAllowed")), curRow))
                        Else
                            ' The IDs are reset for each row so a value found for the previous row
                            ' cannot carry over into this row's parent checks.
                            intCurrentLoc = 0
                            intCurrentContent = 0
                            intCurrentFoundation = 0
                            intCurrentConst = 0
                            intCurrentArmor = 0

                            'Make sure the Damage Element doesn't already exist
                            If listImportedElements.IndexOf(CStr(dtrExcelData("DamageElementExternalID"))) < 0 Then
                                'Get Shared Foreign Key Values from the database
                                intCurrentLoc = FindKeyID(CStr(dtrExcelData("LotNumber")), IDType.LotID)

                                'These columns can be null
                                If IsDBNull(dtrExcelData("DamageElementTypeCode")) = False Then
                                    ' Rows with a null type code were already rejected above, so
                                    ' each of these lookups runs for every row that reaches this
                                    ' point.
                                    intCurrentContent = FindKeyID(CStr(dtrExcelData("DamageElementTypeCode")), IDType.DamageElementTypeID)
                                End If
                                If IsDBNull(dtrExcelData("FoundationTypeCode")) = False Then
                                    intCurrentFoundation = FindKeyID(CStr(dtrExcelData("FoundationTypeCode")), IDType.FoundationTypeID)
                                End If
                                If IsDBNull(dtrExcelData("ConstructionTypeCode")) = False Then
                                    intCurrentConst = FindKeyID(CStr(dtrExcelData("ConstructionTypeCode")), IDType.ConstructionTypeID)
                                End If
                                If IsDBNull(dtrExcelData("ArmorTypeCode")) = False Then
                                    intCurrentArmor = FindKeyID(CStr(dtrExcelData("ArmorTypeCode")), IDType.ArmorTypeID)
                                End If


                                'Check Foreign Key Values exist before any values are modified
                                If intCurrentLoc = 0 Then
                                    ' A FindKeyID result of 0 counts as no matching parent record.
                                    ' Only the first missing parent is reported, and the row is
                                    ' not added.
                                    colErrors.Add(CreateParentRecordNotFoundError("LotNumber", "Lot Number", CStr(dtrExcelData("LotNumber")), curRow))
                                ElseIf intCurrentContent = 0 Then
                                    colErrors.Add(CreateParentRecordNotFoundError("DamageElementTypeCode", "Damage Element Type Code", CStr(dtrExcelData("DamageElementTypeCode")), curRow))
                                ElseIf intCurrentFoundation = 0 Then
                                    colErrors.Add(CreateParentRecordNotFoundError("FoundationTypeCode", "Foundation Type Code", CStr(dtrExcelData("FoundationTypeCode")), curRow))
                                ElseIf intCurrentConst = 0 Then
                                    colErrors.Add(CreateParentRecordNotFoundError("ConstructionTypeCode", "Construction Type Code", CStr(dtrExcelData("ConstructionTypeCode")), curRow))
                                ElseIf intCurrentArmor = 0 Then
                                    colErrors.Add(CreateParentRecordNotFoundError("ArmorTypeCode", "Armor Type Code", CStr(dtrExcelData("ArmorTypeCode")), curRow))
                                Else 'Parent Loc record exists, okay to add record

                                    ' IsNumeric already passed for this cell, so CDbl can convert
                                    ' it, and IIf turns a blank cell into 0.
                                    dblStructureMinValue = CDbl(IIf(IsDBNull(dtrExcelData("StructureValueP1")), 0, dtrExcelData("StructureValueP1")))
                                    dblStructureMostLikelyValue = CDbl(IIf(IsDBNull(dtrExcelData("StructureValueP2")), 0, dtrExcelData("StructureValueP2")))
                                    dblStructureMaxValue = CDbl(IIf(IsDBNull(dtrExcelData("StructureValueP3")), 0, dtrExcelData("StructureValueP3")))

                                    ' The three values must not decrease. Example: P1 100, P2 50,
                                    ' P3 200 fails because 100 is greater than 50. A blank middle
                                    ' value also fails when P1 is above 0, since it reads as 0.
                                    ' The error is recorded, but the row is still added below.
                                    If Not (dblStructureMinValue <= dblStructureMostLikelyValue AndAlso dblStructureMostLikelyValue <= dblStructureMaxValue) Then
                                        colErrors.Add(CreateBad3PointDistributionError("StructureValueP1", "Structure Min", "StructureValueP2", "Structure Most Likely", "StructureValueP3", "Structure Max", dblStructureMinValue, dblStructureMostLikelyValue, dblStructureMaxValue, dblStructureMinValue, curRow))
                                    End If

                                    dblContentMinValue = CDbl(IIf(IsDBNull(dtrExcelData("ContentsValueP1")), 0, dtrExcelData("ContentsValueP1")))
                                    dblContentMostLikelyValue = CDbl(IIf(IsDBNull(dtrExcelData("ContentsValueP2")), 0, dtrExcelData("ContentsValueP2")))
                                    dblContentMaxValue = CDbl(IIf(IsDBNull(dtrExcelData("ContentsValueP3")), 0, dtrExcelData("ContentsValueP3")))

                                    ' The same ordering rule applies to contents. Equal values,
                                    ' such as 0, 0, 0 from an all-blank triple, pass.
                                    If Not (dblContentMinValue <= dblContentMostLikelyValue AndAlso dblContentMostLikelyValue <= dblContentMaxValue) Then
                                        colErrors.Add(CreateBad3PointDistributionError("ContentsValueP1", "Contents Min", "ContentsValueP2", "Contents Most Likely", "ContentsValueP3", "Contents Max", dblContentMinValue, dblContentMostLikelyValue, dblContentMaxValue, dblContentMinValue, curRow))
                                    End If

                                    '   DEFIRSTFLOORELEVATIONP values
                                    dblFirstFloorElevationMinValue = CDbl(IIf(IsDBNull(dtrExcelData("DEFirstFloorElevationP1")), 0, dtrExcelData("DEFirstFloorElevationP1")))
                                    dblFirstFloorElevationMostLikelyValue = CDbl(IIf(IsDBNull(dtrExcelData("DEFirstFloorElevationP2")), 0, dtrExcelData("DEFirstFloorElevationP2")))
                                    dblFirstFloorElevationMaxValue = CDbl(IIf(IsDBNull(dtrExcelData("DEFirstFloorElevationP3")), 0, dtrExcelData("DEFirstFloorElevationP3")))

                                    If Not (dblFirstFloorElevationMinValue <= dblFirstFloorElevationMostLikelyValue AndAlso dblFirstFloorElevationMostLikelyValue <= dblFirstFloorElevationMaxValue) Then
                                        colErrors.Add(CreateBad3PointDistributionError("DEFirstFloorElevationP1", "First Floor Elevation Min", "DEFirstFloorElevationP2", "First Floor Elevation Most Likely", "DEFirstFloorElevationP3", "First Floor Elevation Max", dblFirstFloorElevationMinValue, dblFirstFloorElevationMostLikelyValue, dblFirstFloorElevationMaxValue, dblFirstFloorElevationMinValue, curRow))
                                    End If

                                    '   TIMETOREBUILDP values
                                    dblTimeToRebuildMinValue = CDbl(IIf(IsDBNull(dtrExcelData("TimeToRebuildP1")), 0, dtrExcelData("TimeToRebuildP1")))
                                    dblTimeToRebuildMostLikelyValue = CDbl(IIf(IsDBNull(dtrExcelData("TimeToRebuildP2")), 0, dtrExcelData("TimeToRebuildP2")))
                                    dblTimeToRebuildMaxValue = CDbl(IIf(IsDBNull(dtrExcelData("TimeToRebuildP3")), 0, dtrExcelData("TimeToRebuildP3")))

                                    ' Rebuild times follow the same rule. A single row can collect
                                    ' up to four distribution errors here, one for each triple,
                                    ' unlike the single error from the checks above.
                                    If Not (dblTimeToRebuildMinValue <= dblTimeToRebuildMostLikelyValue AndAlso dblTimeToRebuildMostLikelyValue <= dblTimeToRebuildMaxValue) Then
                                        colErrors.Add(CreateBad3PointDistributionError("TimeToRebuildP1", "Time To Rebuild Min", "TimeToRebuildP2", "Time To Rebuild Most Likely", "TimeToRebuildP3", "Time To Rebuild Max", dblTimeToRebuildMinValue, dblTimeToRebuildMostLikelyValue, dblTimeToRebuildMaxValue, dblTimeToRebuildMinValue, curRow))
                                    End If

                                    'Add the Damage Element
                                    dr = daDamElem.NewRow()
                                    'set values in new row
                                    dr("LotID") = intCurrentLoc
                                    ' The external ID and description are stored exactly as the
                                    ' provider read them from the sheet.
                                    dr("DamageElementExternalID") = dtrExcelData("DamageElementExternalID")
                                    dr("DEDescription") = dtrExcelData("DEDescription")
                                    dr("DamageElementTypeID") = intCurrentContent
                                    dr("FoundationTypeID") = intCurrentFoundation
                                    dr("ConstructionTypeID") = intCurrentConst
                                    dr("ArmorTypeID") = intCurrentArmor

                                    ' The triples are stored as the converted doubles, so blank
                                    ' cells are saved as 0.
                                    dr("StructureValueP1") = dblStructureMinValue
                                    dr("StructureValueP2") = dblStructureMostLikelyValue
                                    dr("StructureValueP3") = dblStructureMaxValue
                                    dr("ContentsValueP1") = dblContentMinValue
                                    dr("ContentsValueP2") = dblContentMostLikelyValue
                                    dr("ContentsValueP3") = dblContentMaxValue
                                    ' Northing and Easting pass through as read, and the checks
                                    ' above have already made them non-null and numeric.
                                    dr("RepresentativePointNorthing") = dtrExcelData("RepresentativePointNorthing")
                                    dr("RepresentativePointEasting") = dtrExcelData("RepresentativePointEasting")
                                    dr("DEWidth") = dtrExcelData("DEWidth")
                                    dr("DELength") = dtrExcelData("DELength")
                                    dr("DEFirstFloorElevationP1") = dblFirstFloorElevationMinValue
                                    dr("DEFirstFloorElevationP2") = dblFirstFloorElevationMostLikelyValue
                                    dr("DEFirstFloorElevationP3") = dblFirstFloorElevationMaxValue
                                    dr("DENumberOfFloors") = dtrExcelData("DENumberOfFloors")
                                    dr("TimeToRebuildP1") = dblTimeToRebuildMinValue
                                    dr("TimeToRebuildP2") = dblTimeToRebuildMostLikelyValue
                                    dr("TimeToRebuildP3") = dblTimeToRebuildMaxValue
                                    dr("NumberOfTimesRebuildingAllowed") = dtrExcelData("NumberOfTimesRebuildingAllowed")
                                    dr("DamageElementActive") = True 'spreadsheet doesnt have these so we will set them with default values
                                    ' Group and DepreciationFactor are not in the template, so
                                    ' every imported row gets 0 for both.
                                    dr("Group") = 0
                                    dr("DepreciationFactor") = 0

                                    'Add the new row into the dataset.
                                    daDamElem.Rows.Add(dr)
                                    ' The counter goes up only for rows added to the DataTable. It
                                    ' becomes the saved count once the transaction commits.
                                    intNumDamElements = intNumDamElements + 1
                                    ' Recording the ID makes any later sheet row with the same ID
                                    ' fail as a duplicate.
                                    listImportedElements.Add(CStr(dtrExcelData("DamageElementExternalID")))
                                End If
                            Else
                                'Add Duplicate Record Error
                                colErrors.Add(CreateDuplicateRecordError("DamageElementExternalID", "Damage Element External ID", CStr(dtrExcelData("DamageElementExternalID")), curRow))
                            End If
                        End If
                    Loop

                    ' Closing the Excel reader here releases it before the project database is
                    ' updated.
                    .Close()
                End With

                'DA is updated at the end for performance reasons
                If blnOverWrite AndAlso intNumDamElements = 0 AndAlso colErrors.Count > 0 Then
                    'No row could be imported, so keep the existing Damage Elements
                    trnImport.Rollback()
                Else
                    ' All staged rows are inserted in one Update call inside the transaction. If
                    ' any insert fails, the exception skips Commit and the outer catch rolls back,
                    ' so none of the import is saved.
                    adpDamElem.Update(daDamElem)
                    trnImport.Commit()
                End If
                ' Clearing the reference stops the outer catch from rolling back a transaction
                ' that has already ended if the logging below throws.
                trnImport = Nothing


                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("Damage Element Import Complete")
                    ' The logged count is the number of rows added to the DataTable, which matches
                    ' the rows inserted once Update succeeds.
                    swOutputFile.WriteLine(CStr(intNumDamElements) & " Damage Element successfully imported")
                End If

                If blnImportLog Then

                    ' Errors are logged even when rows were imported, because a rejected row does
                    ' not stop the rest of the sheet.
                    If colErrors.Count > 0 Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("Damage Element Import Errors")
                        swOutputFile.WriteLine(CStr(colErrors.Count) & " Errors Found")
                        swOutputFile.WriteLine("****************************************")

                        ' Each ImportError carries the sheet row number taken from curRow, the
                        ' column header and a message.
                        For Each objImportError In colErrors
                            swOutputFile.WriteLine("Line Number: " & CStr(objImportError.LineNumber))
                            swOutputFile.WriteLine("Column: " & objImportError.ColumnHeader)
                            swOutputFile.WriteLine("Error Type: " & objImportError.ErrorMsg)
                            swOutputFile.WriteLine()
                        Next objImportError
                    Else
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("Damage Element Import Errors")
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("No errors found")
                    End If


                End If

            End If


        Catch ex As Exception
            ' This catch covers failures from opening the workbook through the update, commit and
            ' logging.
            WriteUnhandledError("ImportDamageElements", "modImportTemplates", ex, "")
            If trnImport IsNot Nothing Then
                ' trnImport is non-Nothing only between BeginTransaction and the end of the
                ' update, so this rollback runs only for a transaction that is still pending.
                trnImport.Rollback()
            End If
            ' Rows staged before the failure are discarded with the rollback, so the count is
            ' reset to 0.
            intNumDamElements = 0
        Finally
            ' Both connections are closed on every path, including the wrong-template exit and a
            ' failed connection.
            modDataControl.disconnectFromData(conImportData)
            modDataControl.disconnectFromData(conExcelData)

            '--- Clear objects
            strSQL = Nothing
            conImportData = Nothing
            comImportData = Nothing
            daDamElem = Nothing
            cbDamElem = Nothing
            adpDamElem = Nothing
            conExcelData = Nothing
            dtrExcelData = Nothing
            cmdExcelData = Nothing

            ' This runs on every exit, including Exit Function and the catch. The result is -1 for
            ' a wrong template and 0 if the project database did not connect. Otherwise it is the
            ' number of rows saved, or 0 when the catch ran.
            ImportDamageElements = intNumDamElements
        End Try

    End Function


#End Region

End Module
