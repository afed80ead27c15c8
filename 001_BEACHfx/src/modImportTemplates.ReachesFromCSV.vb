' Imports reach records from a comma-delimited template into the project database's tblReach table
' and reports how many were added. It reads profile and reach lookups from the project database
' first. It then opens the CSV as a table through the Jet text driver and, inside one transaction,
' optionally empties the reach tables. Each CSV row is validated and either logged as an error or
' staged as a new DataRow. All staged rows are then written in one adapter update and committed.
' Per-row problems do not stop the import; only connection, template-open or unexpected failures
' abort it and return -1.
Partial Module modImportTemplates

#Region "Reaches"

#Region "Reaches CSV"

  ''' <summary>
  ''' Returns the number of rows inserted, or -1 when the import aborts; blnErrorsOccurred is set
  ''' True on abort or when any row was rejected. swOutputFile is written only when blnImportLog is
  ''' True. blnOverWrite decides whether existing reaches are deleted or kept and guarded against
  ''' duplicates.
  ''' </summary>
  Public Function ImportReachesFromCSV(ByRef strCSVFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As System.IO.StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

    'connect to the database
    'connect to the selected database
    'connect to the csv template
    'get profile ids for each profile number

    Dim strFolderPath As String = ""
    Dim strFileName As String = ""
    Dim strLine As String = ""
    Dim strTable As String = ""
    Dim strSQL As String = ""
    Dim rdrDataReader As OleDb.OleDbDataReader = Nothing
    Dim intRowCount As Integer
    Dim strConnectionString As String = ""
    ' Connection to the CSV folder, opened through the Jet text provider; cnnDBConnection2 below
    ' is the project database that receives the rows.
    Dim cnnDBConnection As OleDb.OleDbConnection = Nothing
    Dim cmdNonInsertCommand As OleDb.OleDbCommand = Nothing
    Dim cnnDBConnection2 As OleDb.OleDbConnection
    ' Stays Nothing until the transaction is begun, so the outer Catch only rolls back when there
    ' is something to roll back.
    Dim trnImport As OleDb.OleDbTransaction = Nothing
    Dim cmdInsertCommand As OleDb.OleDbCommand
    Dim cmdCurrencyUnitAdapter As OleDb.OleDbDataAdapter
    Dim cmbOleDbCommandBuilder As OleDb.OleDbCommandBuilder
    Dim dtbDataTable As DataTable
    Dim drwCurrencyUnitRow As DataRow
    ' objProfileIDList and objProfileNumberList are parallel: the ID at index i belongs to the
    ' profile number at index i, so an IndexOf on numbers gives the position of the matching ID.
    Dim objProfileIDList As ArrayList
    Dim objProfileNumberList As ArrayList
    ' Reach numbers already taken, either in the database (append mode) or by earlier rows of this
    ' file; used to reject duplicates.
    Dim objReachNumberList As ArrayList
    Dim intIndex As Integer
    ' Holds one error object per rejected CSV row; its count also feeds the row-number arithmetic
    ' in the read loop.
    Dim colErrors As Collection
    ' Despite its name this counts successfully staged reach rows, and it is the function's return
    ' value (-1 on abort).
    Dim intNextProfileID As Integer
    Dim dblAppliedErosionRate As Double
    Dim dblBermWidthRecoveryFactor As Double
    Dim dblUplandWidth As Double
    Dim dblFloodingThreshold As Double
    Dim intEconomicReachNumber As Integer
    Dim dblControlLineOffset As Double
    Dim varProfileID As Integer
    Dim intReachNumber As Integer
    Dim intProfileNumber As Integer

    Try

      'create collection for errors
      cnnDBConnection2 = New OleDb.OleDbConnection
      colErrors = New Collection

      blnErrorsOccurred = False

      'connect to the database to get profile ids
      If connectToData(cnnDBConnection2, "") Then
        ' Splits the path at its last backslash: the folder becomes the Jet Data Source and the
        ' file name becomes the table name queried later, e.g. "C:\T\Reaches.csv" gives folder
        ' "C:\T" and table "Reaches.csv".
        intIndex = strCSVFilePath.LastIndexOf("\")

        ' When the path ends in a backslash there is no file name, and both parts stay empty.
        If intIndex <> strCSVFilePath.Length - 1 Then
          strFolderPath = strCSVFilePath.Substring(0, intIndex)
          strFileName = strCSVFilePath.Substring(intIndex + 1)
        End If

        ' Called with the folder and file name before the text connection is opened, so whatever
        ' it prepares is in place when Jet reads the file.
        CreateCSVSchemaFile(strFolderPath, strFileName, ImportType.NotSpecified)

        ' With the text provider, Data Source is a folder and each file in it is a table; HDR=YES
        ' makes the first line supply column names, which is why fields are later read by name.
        strConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" _
            & "Data Source=" & strFolderPath & ";" _
            & "Extended Properties=""text;HDR=YES;FMT=Delimited"""

        cnnDBConnection = New OleDb.OleDbConnection(strConnectionString.Trim)

        cnnDBConnection.Open()

        cmdNonInsertCommand = New OleDb.OleDbCommand

        ' Non-query commands (the deletes) run against the project database, not the CSV
        ' connection.
        cmdNonInsertCommand.Connection = cnnDBConnection2

        objProfileIDList = New ArrayList
        objProfileNumberList = New ArrayList
        objReachNumberList = New ArrayList

        'create log file
        If blnImportLog = True Then
          swOutputFile.WriteLine()
          swOutputFile.WriteLine("*******************************************************")
          swOutputFile.WriteLine("Import Reaches")
          swOutputFile.WriteLine("*******************************************************")
          swOutputFile.WriteLine()
          swOutputFile.WriteLine()

          ' Records in the log which mode was used so the report shows whether earlier reaches
          ' were kept.
          If blnOverWrite = False Then
            swOutputFile.WriteLine("Appending to existing Reaches")
          Else
            swOutputFile.WriteLine("Overwriting existing Reaches")
          End If

        End If

        ' Null profile numbers are excluded so GetInt32 never meets a DBNull, and each remaining
        ' profile number can be looked up from the CSV.
        strSQL = "SELECT p.ProfileID, p.ProfileNumber FROM tblProfile p WHERE p.ProfileNumber IS NOT NULL"

        Dim cmdProfileCodeAdapter As New OleDb.OleDbCommand(strSQL, cnnDBConnection2)
        ' Opened before any transaction exists, so this command needs no Transaction assignment.
        Dim rdrProfileCodeReader As OleDb.OleDbDataReader = cmdProfileCodeAdapter.ExecuteReader()
        With rdrProfileCodeReader
          Do While .Read
            objProfileIDList.Add(rdrProfileCodeReader.GetInt32(0))
            objProfileNumberList.Add(rdrProfileCodeReader.GetInt32(1))
          Loop
          ' The reader must be closed before the same connection runs another command.
          .Close()
        End With


        ' Only in append mode are existing reach numbers loaded; when overwriting, tblReach is
        ' emptied below, so the list starts empty and only guards against duplicates within the
        ' file.
        If blnOverWrite = False Then
          strSQL = "SELECT DISTINCT r.ReachNumber FROM tblReach r WHERE r.ReachNumber IS NOT NULL"
          cmdProfileCodeAdapter.CommandText = strSQL
          cmdProfileCodeAdapter.Connection = cnnDBConnection2
          rdrProfileCodeReader = cmdProfileCodeAdapter.ExecuteReader()
          With rdrProfileCodeReader
            Do While .Read
              objReachNumberList.Add(rdrProfileCodeReader.GetInt32(0))
            Loop
            .Close()
          End With
        End If


        ' The file name is bracketed because it contains a dot and would otherwise not parse as a
        ' table name.
        strSQL = "SELECT * FROM [" & strFileName & "]"

        cmdInsertCommand = New OleDb.OleDbCommand

        cmdInsertCommand.CommandText = strSQL
        cmdInsertCommand.Connection = cnnDBConnection

        Try

          ' Opening the CSV happens before the transaction begins, so a wrong or malformed
          ' template aborts here without any table having been changed.
          rdrDataReader = cmdInsertCommand.ExecuteReader

        Catch ex As Exception

          Dim strError As String

          strError = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."

          MsgBox(strError, MsgBoxStyle.Critical, "Reach Import Aborted")

          If blnImportLog = True Then
            swOutputFile.WriteLine()
            swOutputFile.WriteLine("REACH IMPORT FAILED")
            swOutputFile.WriteLine(strError)
          End If

          ' Exit Function still runs the Finally block, which assigns this -1 as the return value.
          intNextProfileID = -1
          blnErrorsOccurred = True
          Exit Function

        End Try

        ' From here on, every command on cnnDBConnection2 must carry trnImport; ADO.NET rejects a
        ' command on a connection with a pending transaction if its Transaction is not set.
        trnImport = cnnDBConnection2.BeginTransaction()
        cmdNonInsertCommand.Transaction = trnImport
        ' Overwrite clears the three reach-dependent tables before tblReach itself, so the
        ' dependent rows are gone before the reach rows are deleted; all four deletes are undone
        ' if the transaction rolls back.
        If blnOverWrite = True Then

          strSQL = "DELETE * FROM tblReachEmergencyNourishmentAlternative"
          cmdNonInsertCommand.CommandText = strSQL
          cmdNonInsertCommand.ExecuteNonQuery()

          strSQL = "DELETE * FROM tblReachPlannedNourishmentAlternative"
          cmdNonInsertCommand.CommandText = strSQL
          cmdNonInsertCommand.ExecuteNonQuery()

          strSQL = "DELETE * FROM tblReachPlanformRate"
          cmdNonInsertCommand.CommandText = strSQL
          cmdNonInsertCommand.ExecuteNonQuery()

          strSQL = "DELETE * FROM tblReach"
          cmdNonInsertCommand.CommandText = strSQL
          cmdNonInsertCommand.ExecuteNonQuery()

        End If

        strSQL = "SELECT * FROM tblReach"
        ' Filling from SELECT * gives the DataTable the exact column schema of tblReach, and in
        ' append mode it also loads the existing rows (unchanged, so Update leaves them alone).
        cmdCurrencyUnitAdapter = New OleDb.OleDbDataAdapter(strSQL, cnnDBConnection2)
        cmdCurrencyUnitAdapter.SelectCommand.Transaction = trnImport
        dtbDataTable = New DataTable("tblReach")
        cmdCurrencyUnitAdapter.Fill(dtbDataTable)
        ' The command builder derives an INSERT from the SELECT; only Added rows exist after the
        ' loop, so the insert is the command that matters and it gets the transaction explicitly.
        cmbOleDbCommandBuilder = New OleDb.OleDbCommandBuilder(cmdCurrencyUnitAdapter)
        cmdCurrencyUnitAdapter.InsertCommand = cmbOleDbCommandBuilder.GetInsertCommand
        cmdCurrencyUnitAdapter.InsertCommand.Transaction = trnImport
        cmdCurrencyUnitAdapter.DeleteCommand = cmbOleDbCommandBuilder.GetDeleteCommand
        cmdCurrencyUnitAdapter.UpdateCommand = cmbOleDbCommandBuilder.GetUpdateCommand


        ' Both counters start at zero; assigning Nothing to an Integer also yields 0.
        intNextProfileID = 0
        intRowCount = 0
        intReachNumber = Nothing
        intProfileNumber = Nothing

        'this is basically a select query
        With rdrDataReader

          ' One CSV data row per pass; every pass ends by adding either one error or one staged
          ' row, which keeps intRowCount in step with the file.
          Do While .Read

            intRowCount = (intNextProfileID + colErrors.Count) + 1 + 1

            ' Select Case True takes the first matching case only, so a row with several bad
            ' fields reports just the first problem found in this order.
            Select Case True

            'check to see if value required
              Case IsDBNull(rdrDataReader("ReachNumber"))
                ' Required fields are tested for DBNull first, so the later IsNumeric cases never
                ' see a null in a required column.
                colErrors.Add(CreateValueRequiredError("ReachNumber", "Reach Number", intRowCount))
              Case IsDBNull(rdrDataReader("ReachDescription"))
                colErrors.Add(CreateValueRequiredError("ReachDescription", "Reach Description", intRowCount))
              Case IsDBNull(rdrDataReader("ProfileNumber"))
                colErrors.Add(CreateValueRequiredError("ProfileNumber", "Profile Number", intRowCount))
              ' IsNumeric accepts values such as "12.5" or " 7 ", so these checks allow any
              ' number, not only whole numbers.
              Case Not IsNumeric(rdrDataReader("ReachNumber"))
                colErrors.Add(CreateValueNotNumericError("ReachNumber", "Reach Number", rdrDataReader("ReachNumber"), intRowCount))
              Case Not IsNumeric(rdrDataReader("ProfileNumber"))
                colErrors.Add(CreateValueNotNumericError("ProfileNumber", "Profile Number", rdrDataReader("ProfileNumber"), intRowCount))

                '***Inserted to validate all BEACH-FX Number fields in all BEACH-FX Import Master Spreadsheets
              Case Not IsNumeric(rdrDataReader("Length")) AndAlso Not IsDBNull(rdrDataReader("Length"))
                ' Optional numeric fields may be empty: the Not IsDBNull half lets nulls pass,
                ' since IsNumeric returns False for DBNull and would otherwise flag them.
                colErrors.Add(CreateValueNotNumericError("Length", "Length", rdrDataReader("Length"), intRowCount))
              Case Not IsNumeric(rdrDataReader("AppliedErosionRate")) AndAlso Not IsDBNull(rdrDataReader("AppliedErosionRate"))
                colErrors.Add(CreateValueNotNumericError("AppliedErosionRate", "Applied Erosion Rate", rdrDataReader("AppliedErosionRate"), intRowCount))
              ' The coordinate pairs below are all required; each one is checked for null first
              ' and then for being numeric.
              Case IsDBNull(rdrDataReader("ReachStartPointEasting"))
                colErrors.Add(CreateValueRequiredError("ReachStartPointEasting", "Reach Start Point Easting", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachStartPointEasting")) AndAlso Not IsDBNull(rdrDataReader("ReachStartPointEasting"))
                colErrors.Add(CreateValueNotNumericError("ReachStartPointEasting", "Reach Start Point Easting", rdrDataReader("ReachStartPointEasting"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachStartPointNorthing"))
                colErrors.Add(CreateValueRequiredError("ReachStartPointNorthing", "Reach Start Point Northing", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachStartPointNorthing")) AndAlso Not IsDBNull(rdrDataReader("ReachStartPointNorthing"))
                colErrors.Add(CreateValueNotNumericError("ReachStartPointNorthing", "Reach Start Point Northing", rdrDataReader("ReachStartPointNorthing"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachEndPointEasting"))
                colErrors.Add(CreateValueRequiredError("ReachEndPointEasting", "Reach End Point Easting", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachEndPointEasting")) AndAlso Not IsDBNull(rdrDataReader("ReachEndPointEasting"))
                colErrors.Add(CreateValueNotNumericError("ReachEndPointEasting", "Reach End Point Easting", rdrDataReader("ReachEndPointEasting"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachEndPointNorthing"))
                colErrors.Add(CreateValueRequiredError("ReachEndPointNorthing", "Reach End Point Northing", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachEndPointNorthing")) AndAlso Not IsDBNull(rdrDataReader("ReachEndPointNorthing"))
                colErrors.Add(CreateValueNotNumericError("ReachEndPointNorthing", "Reach End Point Northing", rdrDataReader("ReachEndPointNorthing"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachShorewardStartPointEasting"))
                colErrors.Add(CreateValueRequiredError("ReachShorewardStartPointEasting", "Reach Shoreward Start Point Easting", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachShorewardStartPointEasting")) AndAlso Not IsDBNull(rdrDataReader("ReachShorewardStartPointEasting"))
                colErrors.Add(CreateValueNotNumericError("ReachShorewardStartPointEasting", "Reach Shoreward Start Point Easting", rdrDataReader("ReachShorewardStartPointEasting"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachShorewardStartPointNorthing"))
                colErrors.Add(CreateValueRequiredError("ReachShorewardStartPointNorthing", "Reach Shoreward Start Point Northing", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachShorewardStartPointNorthing")) AndAlso Not IsDBNull(rdrDataReader("ReachShorewardStartPointNorthing"))
                colErrors.Add(CreateValueNotNumericError("ReachShorewardStartPointNorthing", "Reach Shoreward Start Point Northing", rdrDataReader("ReachShorewardStartPointNorthing"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachShorewardEndPointEasting"))
                colErrors.Add(CreateValueRequiredError("ReachShorewardEndPointEasting", "Reach Shoreward End Point Easting", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachShorewardEndPointEasting")) AndAlso Not IsDBNull(rdrDataReader("ReachShorewardEndPointEasting"))
                colErrors.Add(CreateValueNotNumericError("ReachShorewardEndPointEasting", "Reach Shoreward EndPoint Easting", rdrDataReader("ReachShorewardEndPointEasting"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachShorewardEndPointNorthing"))
                colErrors.Add(CreateValueRequiredError("ReachShorewardEndPointNorthing", "Reach Shoreward End Point Northing", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachShorewardEndPointNorthing")) AndAlso Not IsDBNull(rdrDataReader("ReachShorewardEndPointNorthing"))
                colErrors.Add(CreateValueNotNumericError("ReachShorewardEndPointNorthing", "Reach Shoreward EndPoint Northing", rdrDataReader("ReachShorewardEndPointNorthing"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachSBeachLandwardBoundaryEasting"))
                colErrors.Add(CreateValueRequiredError("ReachSBeachLandwardBoundaryEasting", "Reach SBeach Landward Boundary Easting", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachSBeachLandwardBoundaryEasting")) AndAlso Not IsDBNull(rdrDataReader("ReachSBeachLandwardBoundaryEasting"))
                colErrors.Add(CreateValueNotNumericError("ReachSBeachLandwardBoundaryEasting", "Reach SBeach Landward Boundary Easting", rdrDataReader("ReachSBeachLandwardBoundaryEasting"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachSBeachLandwardBoundaryNorthing"))
                colErrors.Add(CreateValueRequiredError("ReachSBeachLandwardBoundaryNorthing", "Reach SBeach Landward Boundary Northing", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachSBeachLandwardBoundaryNorthing")) AndAlso Not IsDBNull(rdrDataReader("ReachSBeachLandwardBoundaryNorthing"))
                colErrors.Add(CreateValueNotNumericError("ReachSBeachLandwardBoundaryNorthing", "Reach SBeach Landward Boundary Northing", rdrDataReader("ReachSBeachLandwardBoundaryNorthing"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachSBeachSeawardBoundaryEasting"))
                colErrors.Add(CreateValueRequiredError("ReachSBeachSeawardBoundaryEasting", "Reach SBeach Seaward Boundary Easting", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachSBeachSeawardBoundaryEasting")) AndAlso Not IsDBNull(rdrDataReader("ReachSBeachSeawardBoundaryEasting"))
                colErrors.Add(CreateValueNotNumericError("ReachSBeachSeawardBoundaryEasting", "Reach SBeach Seaward Boundary Easting", rdrDataReader("ReachSBeachSeawardBoundaryEasting"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachSBeachSeawardBoundaryNorthing"))
                colErrors.Add(CreateValueRequiredError("ReachSBeachSeawardBoundaryNorthing", "Reach SBeach Seaward Boundary Northing", intRowCount))
              Case Not IsNumeric(rdrDataReader("ReachSBeachSeawardBoundaryNorthing")) AndAlso Not IsDBNull(rdrDataReader("ReachSBeachSeawardBoundaryNorthing"))
                colErrors.Add(CreateValueNotNumericError("ReachSBeachSeawardBoundaryNorthing", "Reach SBeach Seaward Boundary Northing", rdrDataReader("ReachSBeachSeawardBoundaryNorthing"), intRowCount))
              ' These optional fields are left null here and replaced with 0 when the row is
              ' built.
              Case Not IsNumeric(rdrDataReader("BermWidthRecoveryFactor")) AndAlso Not IsDBNull(rdrDataReader("BermWidthRecoveryFactor"))
                colErrors.Add(CreateValueNotNumericError("BermWidthRecoveryFactor", "Berm Width Recovery Factor", rdrDataReader("BermWidthRecoveryFactor"), intRowCount))
              Case Not IsNumeric(rdrDataReader("UplandWidth")) AndAlso Not IsDBNull(rdrDataReader("UplandWidth"))
                colErrors.Add(CreateValueNotNumericError("UplandWidth", "Upland Width", rdrDataReader("UplandWidth"), intRowCount))
              Case Not IsNumeric(rdrDataReader("FloodingThreshold")) AndAlso Not IsDBNull(rdrDataReader("FloodingThreshold"))
                colErrors.Add(CreateValueNotNumericError("FloodingThreshold", "Flooding Threshold", rdrDataReader("FloodingThreshold"), intRowCount))
              Case Not IsNumeric(rdrDataReader("EconomicReachNumber")) AndAlso Not IsDBNull(rdrDataReader("EconomicReachNumber"))
                colErrors.Add(CreateValueNotNumericError("EconomicReachNumber", "Economic Reach Number", rdrDataReader("EconomicReachNumber"), intRowCount))
              Case Not IsNumeric(rdrDataReader("ControlLineOffset")) AndAlso Not IsDBNull(rdrDataReader("ControlLineOffset"))
                colErrors.Add(CreateValueNotNumericError("ControlLineOffset", "Control Line Offset", rdrDataReader("ControlLineOffset"), intRowCount))

              ' Each of the four flags is required and must read TRUE or FALSE in any letter case;
              ' a null is reported as a non-boolean error with an empty value.
              Case IsDBNull(rdrDataReader("BackBayFloodingFlag"))
                colErrors.Add(CreateValueNotBooleanError("BackBayFloodingFlag", "Back Bay Flooding Flag", "", intRowCount))
              ' This compares the raw text without trimming, so a flag with surrounding spaces
              ' fails here even though the conversion below trims.
              Case Not IsDBNull(rdrDataReader("BackBayFloodingFlag")) AndAlso CStr(rdrDataReader("BackBayFloodingFlag")).ToUpper <> "TRUE" AndAlso CStr(rdrDataReader("BackBayFloodingFlag")).ToUpper <> "FALSE"
                colErrors.Add(CreateValueNotBooleanError("BackBayFloodingFlag", "Back Bay Flooding Flag", rdrDataReader("BackBayFloodingFlag"), intRowCount))
              Case IsDBNull(rdrDataReader("PlannedNourishmentFlag"))
                colErrors.Add(CreateValueNotBooleanError("PlannedNourishmentFlag", "PLanned Nourishment Flag", "", intRowCount))
              Case Not IsDBNull(rdrDataReader("PlannedNourishmentFlag")) AndAlso CStr(rdrDataReader("PlannedNourishmentFlag")).ToUpper <> "TRUE" AndAlso CStr(rdrDataReader("PlannedNourishmentFlag")).ToUpper <> "FALSE"
                colErrors.Add(CreateValueNotBooleanError("PlannedNourishmentFlag", "Planned Nourishment Flag", rdrDataReader("PlannedNourishmentFlag"), intRowCount))
              Case IsDBNull(rdrDataReader("EmergencyNourishmentFlag"))
                colErrors.Add(CreateValueNotBooleanError("EmergencyNourishmentFlag", "Emergency Nourishment Flag", "", intRowCount))
              Case Not IsDBNull(rdrDataReader("EmergencyNourishmentFlag")) AndAlso CStr(rdrDataReader("EmergencyNourishmentFlag")).ToUpper <> "TRUE" AndAlso CStr(rdrDataReader("EmergencyNourishmentFlag")).ToUpper <> "FALSE"
                colErrors.Add(CreateValueNotBooleanError("EmergencyNourishmentFlag", "Emergency Nourishment Flag", rdrDataReader("EmergencyNourishmentFlag"), intRowCount))
              Case IsDBNull(rdrDataReader("ReachActive"))
                colErrors.Add(CreateValueNotBooleanError("ReachActive", "Reach Active", "", intRowCount))
              Case Not IsDBNull(rdrDataReader("ReachActive")) AndAlso CStr(rdrDataReader("ReachActive")).ToUpper <> "TRUE" AndAlso CStr(rdrDataReader("ReachActive")).ToUpper <> "FALSE"
                colErrors.Add(CreateValueNotBooleanError("ReachActive", "Reach Active", rdrDataReader("ReachActive"), intRowCount))

              ' Reached only when every field check passed; duplicate reach numbers and unknown
              ' profile numbers are still rejected here.
              Case Else

                ' Late-bound conversion of the CSV value to Integer; it passed IsNumeric above.
                intReachNumber = rdrDataReader("ReachNumber")

                ' Boxed Integer values compare by value, so IndexOf finds a reach number that
                ' matches one loaded from the database or staged earlier.
                intIndex = objReachNumberList.IndexOf(intReachNumber)

                'check to make sure the reach number is not a duplicate
                If intIndex = -1 Then

                  varProfileID = Nothing

                  intProfileNumber = rdrDataReader("ProfileNumber")

                  intIndex = objProfileNumberList.IndexOf(intProfileNumber)

                  ' A profile number not present in tblProfile cannot be mapped to a ProfileID, so
                  ' the row is rejected as a missing parent.
                  If intIndex = -1 Then
                    colErrors.Add(CreateParentRecordNotFoundError("ProfileNumber", "Profile Number", rdrDataReader("ProfileNumber"), intRowCount))
                  Else

                    '***This section of code checks each value in the row and replaces any Null values for noellable fields with correct default vaules.  Non-Null values are left as is

                    dblAppliedErosionRate = IIf(IsDBNull(rdrDataReader("AppliedErosionRate")), 0, rdrDataReader("AppliedErosionRate"))
                    ' IIf evaluates both branches, which is harmless here because reading a field
                    ' does not throw; null optional values become 0, e.g. an empty UplandWidth is
                    ' stored as 0.
                    dblBermWidthRecoveryFactor = IIf(IsDBNull(rdrDataReader("BermWidthRecoveryFactor")), 0, rdrDataReader("BermWidthRecoveryFactor"))
                    dblUplandWidth = IIf(IsDBNull(rdrDataReader("UplandWidth")), 0, rdrDataReader("UplandWidth"))
                    dblFloodingThreshold = IIf(IsDBNull(rdrDataReader("FloodingThreshold")), 0, rdrDataReader("FloodingThreshold"))
                    intEconomicReachNumber = IIf(IsDBNull(rdrDataReader("EconomicReachNumber")), 0, rdrDataReader("EconomicReachNumber"))
                    dblControlLineOffset = IIf(IsDBNull(rdrDataReader("ControlLineOffset")), 0, rdrDataReader("ControlLineOffset"))


                    'Creates a new row with the appropriate Default value if the user  left these  fields Null
                    drwCurrencyUnitRow = dtbDataTable.NewRow

                    ' Same index as the profile number found above, by the parallel-list rule.
                    varProfileID = objProfileIDList(intIndex)
                    drwCurrencyUnitRow("ProfileID") = varProfileID
                    drwCurrencyUnitRow("ReachNumber") = intReachNumber
                    drwCurrencyUnitRow("ReachDescription") = rdrDataReader("ReachDescription")
                    ' Length has no default, so an empty CSV value is copied through as DBNull.
                    drwCurrencyUnitRow("Length") = rdrDataReader("Length")
                    ' The CSV's AppliedErosionRate column is stored in the table's
                    ' HistoricErosionRate column.
                    drwCurrencyUnitRow("HistoricErosionRate") = dblAppliedErosionRate
                    drwCurrencyUnitRow("ReachStartPointEasting") = rdrDataReader("ReachStartPointEasting")
                    drwCurrencyUnitRow("ReachStartPointNorthing") = rdrDataReader("ReachStartPointNorthing")
                    drwCurrencyUnitRow("ReachEndPointEasting") = rdrDataReader("ReachEndPointEasting")
                    drwCurrencyUnitRow("ReachEndPointNorthing") = rdrDataReader("ReachEndPointNorthing")
                    drwCurrencyUnitRow("ReachShorewardStartPointEasting") = rdrDataReader("ReachShorewardStartPointEasting")
                    drwCurrencyUnitRow("ReachShorewardStartPointNorthing") = rdrDataReader("ReachShorewardStartPointNorthing")
                    drwCurrencyUnitRow("ReachShorewardEndPointEasting") = rdrDataReader("ReachShorewardEndPointEasting")
                    drwCurrencyUnitRow("ReachShorewardEndPointNorthing") = rdrDataReader("ReachShorewardEndPointNorthing")
                    drwCurrencyUnitRow("ReachSBeachLandwardBoundaryEasting") = rdrDataReader("ReachSBeachLandwardBoundaryEasting")
                    drwCurrencyUnitRow("ReachSBeachLandwardBoundaryNorthing") = rdrDataReader("ReachSBeachLandwardBoundaryNorthing")
                    drwCurrencyUnitRow("ReachSBeachSeawardBoundaryEasting") = rdrDataReader("ReachSBeachSeawardBoundaryEasting")
                    drwCurrencyUnitRow("ReachSBeachSeawardBoundaryNorthing") = rdrDataReader("ReachSBeachSeawardBoundaryNorthing")
                    drwCurrencyUnitRow("BermWidthRecoveryFactor") = dblBermWidthRecoveryFactor
                    ' Validation already limited these to TRUE or FALSE, so the comparison yields
                    ' the stored Boolean.
                    drwCurrencyUnitRow("BackBayFloodingFlag") = (CStr(rdrDataReader("BackBayFloodingFlag")).Trim().ToUpper = "TRUE")
                    drwCurrencyUnitRow("PlannedNourishmentFlag") = (CStr(rdrDataReader("PlannedNourishmentFlag")).Trim.ToUpper = "TRUE")
                    drwCurrencyUnitRow("EmergencyNourishmentFlag") = (CStr(rdrDataReader("EmergencyNourishmentFlag")).Trim.ToUpper = "TRUE")

                    drwCurrencyUnitRow("UplandWidth") = dblUplandWidth
                    drwCurrencyUnitRow("FloodingThreshold") = dblFloodingThreshold
                    drwCurrencyUnitRow("EconomicReachNumber") = intEconomicReachNumber
                    drwCurrencyUnitRow("ControlLineOffset") = dblControlLineOffset
                    drwCurrencyUnitRow("ReachActive") = (CStr(rdrDataReader("ReachActive")).Trim.ToUpper = "TRUE")
                    ' These two columns have no CSV source and are always stored as 0.
                    drwCurrencyUnitRow("LandLossContourElevation") = 0
                    drwCurrencyUnitRow("LandLossCost") = 0

                    ' Adding the row marks it Added; nothing reaches the database until the
                    ' adapter Update after the loop.
                    dtbDataTable.Rows.Add(drwCurrencyUnitRow)

                    intNextProfileID += 1

                    ' Recording the number now makes a later row in the same file with this reach
                    ' number a duplicate.
                    objReachNumberList.Add(intReachNumber)

                  End If
                Else
                  colErrors.Add(CreateDuplicateRecordError("ReachNumber", "Reach Number", rdrDataReader("ReachNumber"), intRowCount))
                End If
            End Select
          Loop

          ' Closing the reader releases the CSV file before the update and commit.
          .Close()

        End With

        ' Inserts every staged row in one pass inside the transaction; a failure here jumps to the
        ' outer Catch, which rolls back the deletes too.
        cmdCurrencyUnitAdapter.Update(dtbDataTable)
        trnImport.Commit()
        ' Clearing the reference after Commit keeps the outer Catch from calling Rollback on a
        ' committed transaction if logging throws.
        trnImport = Nothing

        ' Row-level errors do not undo the import: valid rows stay committed and the caller is
        ' only told that some rows were rejected.
        blnErrorsOccurred = (colErrors.Count > 0)

        If blnImportLog = True Then
          ' The error list and the success count are written together so the log shows both what
          ' was imported and which lines were refused.
          WriteImportErrorsToLog(swOutputFile, colErrors, "Reach", intNextProfileID)
        End If

      Else

        ' Nothing was read or changed, so the import reports failure with -1.
        MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
        blnErrorsOccurred = True
        intNextProfileID = -1

        If blnImportLog = True Then
          swOutputFile.WriteLine()
          swOutputFile.WriteLine("REACH IMPORT FAILED")
          swOutputFile.WriteLine("Could not connect to the database.")
        End If

      End If

    Catch ex As Exception

      ' Any unexpected failure after the transaction started undoes the overwrite deletes and any
      ' inserts together.
      If Not trnImport Is Nothing Then trnImport.Rollback()
      WriteUnhandledError("ImportReachesFromCSV", "modImportTemplates", ex, "")
      blnErrorsOccurred = True
      intNextProfileID = -1

      If blnImportLog = True Then
        swOutputFile.WriteLine()
        swOutputFile.WriteLine("REACH IMPORT FAILED")
        swOutputFile.WriteLine("Error Message: " & ex.Message)
      End If

    Finally

      ' Runs on every path, including the early Exit Function, so both connections are always
      ' handed to disconnectFromData.
      disconnectFromData(cnnDBConnection2)
      disconnectFromData(cnnDBConnection)
      cnnDBConnection2 = Nothing
      cmdNonInsertCommand = Nothing
      drwCurrencyUnitRow = Nothing
      dtbDataTable = Nothing
      cmbOleDbCommandBuilder = Nothing
      cmdCurrencyUnitAdapter = Nothing
      cnnDBConnection = Nothing
      rdrDataReader = Nothing
      cmdInsertCommand = Nothing

      ' Assigning the function name inside Finally makes this the return value on every exit path:
      ' the staged-row count on success, or -1 after any abort.
      ImportReachesFromCSV = intNextProfileID

    End Try

  End Function

#End Region

#End Region

End Module
