' Imports profile records from an Excel sheet into tblProfile, and submerged-profile points from a
' CSV file into tblSubmergedProfile, through Jet OLE DB connections. Each import opens the Access
' database with connectToData and the source file with a second connection. It opens a reader on
' the source before any stored row is touched, then, when overwriting, deletes existing rows
' inside a transaction. Source rows are checked one at a time: valid ones are added to a DataTable
' filled from the target table, and rejected ones become ImportError entries. A single adapter
' Update writes the new rows and the transaction commits; the count of added rows is returned, or
' -1 on failure.
Imports System.Data.OleDb
Imports System.IO

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the number of points added, or -1 when the database connection, the CSV read or any
    ''' later step fails. blnErrorsOccurred is the only parameter assigned: it is True after a
    ''' failure, or when at least one CSV row was rejected.
    ''' </summary>
    Public Function ImportSubmergedProfilesFromCSV(ByRef strCSVFilePath As String, _
                                           ByRef blnOverWrite As Boolean, _
                                           ByRef blnImportLog As Boolean, _
                                           ByRef swOutputFile As StreamWriter, _
                                           ByRef blnErrorsOccurred As Boolean) As Integer

        ' strDirectory and strCSVFile keep these empty values when the path ends with a backslash,
        ' because the split below is skipped.
        Dim strDirectory As String = ""
        Dim strCSVFile As String = ""
        Dim objADODataReader As OleDbDataReader = Nothing
        Dim intRecordCount As Integer = 0
        Dim strSQL As String = ""

        Dim objADOConnectionText As OleDbConnection = Nothing
        Dim objADOCommandText As OleDbCommand = Nothing

        Dim objADOConnection As OleDbConnection = Nothing
        Dim objADOCommand As OleDbCommand = Nothing

        Dim objADODataAdapter As OleDbDataAdapter = Nothing
        Dim objADOCommandBuilder As OleDbCommandBuilder = Nothing
        Dim trnADO As OleDbTransaction = Nothing
        Dim objDataTable As DataTable = Nothing
        Dim objDataRow As DataRow = Nothing

        ' Parallel lists: the ID at a given index belongs to the profile number at the same index,
        ' so IndexOf on the numbers gives the position of the matching ID.
        Dim listProfileIDs As ArrayList = Nothing
        Dim listProfileNumbers As ArrayList = Nothing
        Dim profileIndex As Integer = 0

        Dim objImportError As ImportError = Nothing
        Dim colErrors As Collection = Nothing

        Try

            objADOConnection = New OleDbConnection
            colErrors = New Collection
            ' Cleared at the start so that a True left in the caller's variable from an earlier
            ' import does not carry over.
            blnErrorsOccurred = False
            'Connect to the MS Access Database
            If connectToData(objADOConnection) = True Then

                Dim intLastSlashIndex As Integer
                ' For C:\data\points.csv, the last backslash is at index 7, giving strDirectory
                ' "C:\data" and strCSVFile "points.csv". The directory becomes the Jet text data
                ' source and the file name becomes the table name in the CSV query.
                intLastSlashIndex = strCSVFilePath.LastIndexOf("\")
                If Not intLastSlashIndex = strCSVFilePath.Length - 1 Then
                    strDirectory = strCSVFilePath.Substring(0, intLastSlashIndex)
                    strCSVFile = strCSVFilePath.Substring(intLastSlashIndex + 1)
                End If

                ' Runs before the text connection is opened and queried, with the same directory
                ' and file name that the query uses.
                CreateCSVSchemaFile(strDirectory, strCSVFile, ImportType.DetailedSubmergedProfiles)

                ' open a connection to the db
                Dim strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDirectory & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""

                ' HDR=YES makes the first CSV line the column names, so ProfileNumber, X and Z are
                ' read by name and line numbers below add one for that header.
                objADOConnectionText = New OleDbConnection(strConnection.Trim)
                objADOConnectionText.Open()

                objADOCommand = New OleDbCommand
                objADOCommand.Connection = objADOConnection

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Detailed Submerged Profiles")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If blnOverWrite = False Then
                        swOutputFile.WriteLine("Appending to existing Detailed Submerged Profiles")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Detailed Submerged Profiles")
                    End If
                End If

                strSQL = "SELECT DISTINCT p.ProfileID, p.ProfileNumber" & _
                         " FROM tblProfile p"

                Dim objADODataReader_Profile As OleDbDataReader = Nothing
                ' Runs before any transaction exists on this connection, and is closed before the
                ' overwrite delete begins one.
                objADODataReader_Profile = New OleDbCommand(strSQL, objADOConnection).ExecuteReader

                listProfileIDs = New ArrayList
                listProfileNumbers = New ArrayList

                With objADODataReader_Profile
                    Do While .Read = True
                        ' GetInt32 needs both columns to hold non-null Int32 values; anything else
                        ' throws, and the outer Catch turns that into a -1 result.
                        listProfileIDs.Add(objADODataReader_Profile.GetInt32(0))
                        listProfileNumbers.Add(objADODataReader_Profile.GetInt32(1))
                    Loop
                    .Close()
                End With
                objADODataReader_Profile = Nothing

                ' Jet treats each file in the text data source directory as a table, so the file
                ' name in brackets is the table; the brackets allow the dot in the name.
                strSQL = "SELECT * FROM [" & strCSVFile & "]"

                objADOCommandText = New OleDbCommand
                objADOCommandText.CommandText = strSQL
                objADOCommandText.Connection = objADOConnectionText

                ' Only opening the reader is guarded here, so a wrong or unreadable file is
                ' reported as a template problem and no stored data has been changed yet.
                Try
                    ' execute the text reader
                    objADODataReader = objADOCommandText.ExecuteReader
                Catch ex As Exception
                    Dim errorMsg As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(errorMsg, vbCritical, "Detailed Submerged Profile Import Aborted")

                    disconnectFromData(objADOConnection)
                    disconnectFromData(objADOConnectionText)
                    ' Exit Function still runs the Finally block, which closes both connections
                    ' again and returns intRecordCount, here -1.
                    intRecordCount = -1
                    blnErrorsOccurred = True

                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("DETAILED SUBMERGED PROFILE IMPORT FAILED")
                        swOutputFile.WriteLine(errorMsg)
                    End If
                    Exit Function
                End Try

                ' Existing points are deleted only after the CSV reader has opened. A wrong or
                ' unreadable file therefore exits above with the table untouched. The delete and
                ' the adapter update run in one transaction, so a later failure keeps the points.
                If blnOverWrite = True Then
                    ' A transaction is begun only when overwriting; in append mode trnADO stays
                    ' Nothing and the adapter commands below run without one.
                    trnADO = objADOConnection.BeginTransaction()
                    objADOCommand.Transaction = trnADO
                    strSQL = "DELETE * FROM tblSubmergedProfile"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()
                End If

                strSQL = "SELECT * FROM tblSubmergedProfile;"

                'Establish a table adapter to update the database
                objADODataAdapter = New OleDbDataAdapter(strSQL, objADOConnection)
                ' A command on a connection with a pending local transaction must carry that
                ' transaction, so the select and each generated command get trnADO. Inside the
                ' transaction, Fill sees the table already emptied by the delete.
                objADODataAdapter.SelectCommand.Transaction = trnADO
                objDataTable = New DataTable("tblSubmergedProfile")
                ' Fill loads every stored point, so the duplicate check below catches both stored
                ' points and points added earlier in this run, because both are rows of
                ' objDataTable.
                objADODataAdapter.Fill(objDataTable)

                'Create the command builder - this will automatically generate the 
                'insert command for the DataAdapter - note that the command 
                'builder uses the SelectCommand property of the DataAdapter, so 
                'this must be set before adding additional rows to the DataTable
                objADOCommandBuilder = New OleDbCommandBuilder(objADODataAdapter)

                'Stuff the command builder commands into the DataAdapter commands
                objADODataAdapter.InsertCommand = objADOCommandBuilder.GetInsertCommand()
                objADODataAdapter.DeleteCommand = objADOCommandBuilder.GetDeleteCommand()
                objADODataAdapter.UpdateCommand = objADOCommandBuilder.GetUpdateCommand()
                objADODataAdapter.InsertCommand.Transaction = trnADO
                objADODataAdapter.DeleteCommand.Transaction = trnADO
                objADODataAdapter.UpdateCommand.Transaction = trnADO

                ' Every CSV row ends in exactly one of two places, intRecordCount or colErrors, so
                ' their sum is the number of data rows read so far.
                intRecordCount = 0
                Dim intRecordNumber As Integer = 0
                Dim profileNumber As Integer = 0

                With objADODataReader
                    Do While .Read = True
                        'increment record number
                        intRecordNumber = intRecordCount + colErrors.Count + 1 + 1 'hdr

                        ' The checks run in this order and only the first failure is recorded for
                        ' a row. A null X or Z passes, because only non-null values must be
                        ' numeric.
                        If IsDBNull(objADODataReader.Item("ProfileNumber")) = True Then
                            colErrors.Add(CreateValueRequiredError("ProfileNumber", "Profile Number", intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("X")) = False And _
                        Not IsNumeric(objADODataReader.Item("X")) Then
                            colErrors.Add(CreateValueNotNumericError("X", "X", objADODataReader.Item("X"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("Z")) = False And _
                        Not IsNumeric(objADODataReader.Item("Z")) Then
                            colErrors.Add(CreateValueNotNumericError("Z", "Z", objADODataReader.Item("Z"), intRecordNumber))
                        Else
                            ' The reader value is converted implicitly to Integer so that IndexOf
                            ' can match the boxed Int32 values stored in listProfileNumbers.
                            profileNumber = objADODataReader("ProfileNumber")
                            profileIndex = listProfileNumbers.IndexOf(profileNumber)
                            If profileIndex <> -1 Then
                                'Check db for the given row
                                Dim rows() As DataRow = objDataTable.Select("ProfileID  = " & listProfileIDs.Item(profileIndex) & " and " & PointFilterTerm("X", objADODataReader("X")) & " and " & PointFilterTerm("Z", objADODataReader("Z")))
                                If rows Is Nothing Or rows.Length = 0 Then
                                    objDataRow = objDataTable.NewRow()
                                    objDataRow.Item("ProfileID") = listProfileIDs.Item(profileIndex)
                                    objDataRow.Item("X") = objADODataReader("X")
                                    objDataRow.Item("Z") = objADODataReader("Z")
                                    objDataTable.Rows.Add(objDataRow)
                                    ' Only the in-memory table changes here; nothing reaches the
                                    ' database until the Update after the loop.
                                    intRecordCount += 1
                                Else
                                    objImportError = New ImportError
                                    ' This equals intRecordNumber from the top of this iteration,
                                    ' because neither count has changed since then.
                                    objImportError.LineNumber = intRecordCount + colErrors.Count + 2
                                    objImportError.ColumnHeader = "ProfileNumber, X, Z"
                                    ' The message reads ProfileDescription from the CSV row, so
                                    ' this branch needs that column to exist in the file.
                                    objImportError.ErrorMsg = "Datapoint already exists in database for Profile " & objADODataReader("ProfileDescription") & " (" & objADODataReader("ProfileNumber") & "): " & objADODataReader("X") & ", " & objADODataReader("Z")
                                    colErrors.Add(objImportError)
                                End If
                            Else
                                ' The profile number is not in tblProfile, so the point has no
                                ' ProfileID to attach to.
                                colErrors.Add(CreateParentRecordNotFoundError("ProfileNumber", "Profile Number", objADODataReader("ProfileNumber"), intRecordNumber))
                            End If
                        End If
                    Loop
                    .Close()
                End With
                objADODataReader = Nothing

                'Update the records in the table, to reflect the new table records
                objADODataAdapter.Update(objDataTable)
                ' Rejected rows do not roll anything back: when overwriting, the delete and the
                ' accepted inserts commit together even if some rows failed their checks.
                If trnADO IsNot Nothing Then
                    trnADO.Commit()
                    trnADO = Nothing
                End If

                ' This can be True alongside a positive return value, meaning some points were
                ' imported and others were rejected.
                blnErrorsOccurred = colErrors.Count > 0

                If blnImportLog = True Then
                    ' import log file
                    WriteImportErrorsToLog(swOutputFile, colErrors, "Detailed Submerged Profile", intRecordCount)
                End If

            Else
                ' Could Not connect To the database, alert the user And exit
                MsgBox("Could not connect to the database.", vbCritical)
                intRecordCount = -1
                blnErrorsOccurred = True

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("DETAILED SUBMERGED PROFILE IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch ex As Exception
            ' When overwriting, the rollback restores the deleted points. In append mode there is
            ' no transaction, so nothing is rolled back.
            If trnADO IsNot Nothing Then
                trnADO.Rollback()
                trnADO = Nothing
            End If
            ' Display an error message to the user
            WriteUnhandledError("ImportSubmergedProfilesFromCSV", "modImportTemplates", ex)
            intRecordCount = -1
            blnErrorsOccurred = True
            ' import log file
            If blnImportLog = True Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("DETAILED SUBMERGED PROFILE IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' The Finally block runs on every path, including both Exit Function calls, so the
            ' connections are always closed and the return value is always set here.
            disconnectFromData(objADOConnection)
            disconnectFromData(objADOConnectionText)
            objADOConnection = Nothing
            objADOCommand = Nothing
            objDataRow = Nothing
            objDataTable = Nothing
            objADOCommandBuilder = Nothing
            objADODataAdapter = Nothing
            objADOConnectionText = Nothing
            objADODataReader = Nothing
            objADOCommandText = Nothing

            ' Assigning to the function name sets the value returned: the count of added points,
            ' or -1 from any failure branch.
            ImportSubmergedProfilesFromCSV = intRecordCount
        End Try
    End Function

    ''' <summary>
    ''' Builds one comparison for a DataTable.Select filter. A DBNull cannot be written as a literal
    ''' after "=", so a null value becomes an IS NULL test instead. For example, ("X", 105) gives "X
    ''' = 105".
    ''' </summary>
    Private Function PointFilterTerm(ByVal strColumn As String, ByVal objValue As Object) As String
        If IsDBNull(objValue) Then
            Return strColumn & " IS NULL"
        End If
        Return strColumn & " = " & objValue
    End Function

    ''' <summary>
    ''' Returns the number of profiles added, or -1 for a wrong template or an unexpected error. If
    ''' connectToData fails, nothing is logged and the initial 0 is returned. Rejected rows appear
    ''' only in the log, because this function has no errors flag.
    ''' </summary>
    Public Function ImportProfiles(ByRef strExcelFilePath As String, _
                                           ByRef blnOverWrite As Boolean, _
                                           ByRef blnImportLog As Boolean, _
                                           ByRef swOutputFile As StreamWriter) As Integer

        Dim strSQL As String = ""

        Dim objADOConnection As OleDbConnection = Nothing
        Dim objADOCommand As OleDbCommand = Nothing
        Dim objDataRow As DataRow = Nothing
        Dim objDataTable As DataTable = Nothing
        Dim objADOCommandBuilder As OleDbCommandBuilder = Nothing
        Dim trnADO As OleDbTransaction = Nothing
        Dim objAdapterExcel As OleDbDataAdapter = Nothing
        Dim objConnectionExcel As OleDbConnection = Nothing
        Dim objADODataReader As OleDbDataReader = Nothing
        Dim objADOCommand_Excel As OleDbCommand = Nothing
        Dim intRecordCount As Integer = 0

        Dim objImportError As ImportError = Nothing
        Dim colErrors As Collection = Nothing
        Dim listProfileNumbers As ArrayList = Nothing

        Try
            objADOConnection = New OleDbConnection
            objADOCommand = New OleDbCommand
            objAdapterExcel = New OleDbDataAdapter
            objADOCommandBuilder = New OleDbCommandBuilder
            objConnectionExcel = New OleDbConnection
            objADOCommand_Excel = New OleDbCommand
            colErrors = New Collection

            'connect to the MS Access Database
            If connectToData(objADOConnection) = True Then


                ' Excel 8.0 opens the .xls format. HDR=YES takes the first sheet row as column
                ' names, and IMEX=1 has Jet read mixed-type columns as text.
                objConnectionExcel.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                                                       strExcelFilePath & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""

                objConnectionExcel.Open()

                Try

                    'Moved the data reader from where it was in the original code (since we needed it to check profile number duplicates).
                    'Moving it up here necessitated fiddling with a catch block (to mimic the way the original code functioned) but it works!

                    listProfileNumbers = New ArrayList
                    ' Stored numbers are loaded only in append mode. When overwriting, every
                    ' profile is about to be deleted, so the list starts empty and only catches
                    ' repeats within the sheet.
                    If blnOverWrite = False Then

                        strSQL = "SELECT DISTINCT p.ProfileNumber" & _
                                 " FROM tblProfile p" & _
                                 " WHERE p.ProfileNumber IS NOT NULL"

                        Dim objADODataReader_Profile As OleDbDataReader = Nothing
                        objADODataReader_Profile = New OleDbCommand(strSQL, objADOConnection).ExecuteReader

                        With objADODataReader_Profile
                            Do While .Read = True
                                listProfileNumbers.Add(objADODataReader_Profile.GetInt32(0))
                            Loop
                            .Close()
                        End With
                        objADODataReader_Profile = Nothing
                    End If

                    ' Reads the sheet named Profiles. Rows with a blank ProfileNumber are excluded
                    ' by the query, so they never reach the loop or add to the line numbers.
                    strSQL = "SELECT * From [Profiles$] WHERE ProfileNumber is not Null"
                    objADOCommand_Excel.CommandText = strSQL
                    objADOCommand_Excel.Connection = objConnectionExcel

                    objADODataReader = objADOCommand_Excel.ExecuteReader
                Catch ex As OleDbException
                    MsgBox("Incorrect File. Please Choose The Correct Excel Template.", vbCritical, "Incorrect File")
                    If blnImportLog = True Then
                        swOutputFile.WriteLine("Incorrect File. Please Choose The Correct Excel Template")
                        swOutputFile.WriteLine("Profile Import Aborted")
                    End If
                    intRecordCount = -1
                    Exit Function
                End Try

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Profiles")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                End If

                'remove existing records in database tables (if chosen to do.

                'create one command object to delete from all tables, using one connection
                If blnOverWrite = True Then
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Overwriting existing Profiles")
                    End If

                    ' One command object, with its Connection and Transaction set once, issues all
                    ' eight deletes below.
                    objADOCommand.Connection = objADOConnection
                    ' The deletes and the adapter update run in one transaction, so a later
                    ' failure keeps the existing data.
                    trnADO = objADOConnection.BeginTransaction()
                    objADOCommand.Transaction = trnADO

                    'note that records in joined tables must be deleted before 
                    'records in main table can be deleted
                    strSQL = "DELETE * FROM tblSubmergedProfile"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblDamageElementInventory"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblLotInventory"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachEmergencyNourishmentAlternative"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachPlannedNourishmentAlternative"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachPlanformRate"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReach"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblProfile"
                    objADOCommand.CommandText = strSQL
                    objADOCommand.ExecuteNonQuery()

                Else

                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Appending to existing Profiles")
                    End If
                End If

                strSQL = "SELECT * FROM tblProfile;"

                'Establish a table adapter to update the database
                objAdapterExcel = New OleDbDataAdapter(strSQL, objADOConnection)
                ' Commands on a connection with a pending transaction must carry it, so the select
                ' and each generated command get trnADO. With Nothing, as in append mode, they run
                ' outside any transaction.
                objAdapterExcel.SelectCommand.Transaction = trnADO
                objDataTable = New DataTable("tblProfile")
                ' After an overwrite, Fill returns no rows, so every row added below is a new
                ' profile and Update issues only inserts.
                objAdapterExcel.Fill(objDataTable)

                'Create the command builder - this will automatically generate the 
                'insert command for the DataAdapter - note that the command 
                'builder uses the SelectCommand property of the DataAdapter, so 
                'this must be set before adding additional rows to the DataTable
                objADOCommandBuilder = New OleDbCommandBuilder(objAdapterExcel)

                'Stuff the command builder commands into the DataAdapter commands
                objAdapterExcel.InsertCommand() = objADOCommandBuilder.GetInsertCommand()
                objAdapterExcel.DeleteCommand() = objADOCommandBuilder.GetDeleteCommand()
                objAdapterExcel.UpdateCommand() = objADOCommandBuilder.GetUpdateCommand()
                objAdapterExcel.InsertCommand.Transaction = trnADO
                objAdapterExcel.DeleteCommand.Transaction = trnADO
                objAdapterExcel.UpdateCommand.Transaction = trnADO

                intRecordCount = 0
                Dim intRecordNumber As Integer = 0

                With objADODataReader
                    Do While .Read = True
                        'increment record number
                        intRecordNumber = intRecordCount + colErrors.Count + 1 + 1
                        If IsDBNull(objADODataReader.Item("ProfileNumber")) = True Then
                            colErrors.Add(CreateValueRequiredError("ProfileNumber", "Profile Number", intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("ProfileDescription")) = True Then
                            colErrors.Add(CreateValueRequiredError("ProfileDescription", "Profile Description", intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("DefaultDuneHeight")) = False And _
                        Not IsNumeric(objADODataReader.Item("DefaultDuneHeight")) Then
                            colErrors.Add(CreateValueNotNumericError("DefaultDuneHeight", "Default Dune Height", objADODataReader.Item("DefaultDuneHeight"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("DefaultDuneWidth")) = False And _
                        Not IsNumeric(objADODataReader.Item("DefaultDuneWidth")) Then
                            colErrors.Add(CreateValueNotNumericError("DefaultDuneWidth", "Default Dune Width", objADODataReader.Item("DefaultDuneWidth"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("DefaultBermWidth")) = False And _
                        Not IsNumeric(objADODataReader.Item("DefaultBermWidth")) Then
                            colErrors.Add(CreateValueNotNumericError("DefaultBermWidth", "Default Berm Width", objADODataReader.Item("DefaultBermWidth"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("DefaultBermHeight")) = False And _
                        Not IsNumeric(objADODataReader.Item("DefaultBermHeight")) Then
                            colErrors.Add(CreateValueNotNumericError("DefaultBermHeight", "Default Berm Height", objADODataReader.Item("DefaultBermHeight"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("DuneSlope")) = False And _
                        Not IsNumeric(objADODataReader.Item("DuneSlope")) Then
                            colErrors.Add(CreateValueNotNumericError("DuneSlope", "Dune Slope", objADODataReader.Item("DuneSlope"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("ForeSlope")) = False And _
                        Not IsNumeric(objADODataReader.Item("ForeSlope")) Then
                            colErrors.Add(CreateValueNotNumericError("ForeSlope", "Fore Slope", objADODataReader.Item("ForeSlope"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("UplandElevation")) = False And _
                        Not IsNumeric(objADODataReader.Item("UplandElevation")) Then
                            colErrors.Add(CreateValueNotNumericError("UplandElevation", "Upland Elevation", objADODataReader.Item("UplandElevation"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("DepthOfClosure")) = False And _
                        Not IsNumeric(objADODataReader.Item("DepthOfClosure")) Then
                            colErrors.Add(CreateValueNotNumericError("DepthOfClosure", "Depth Of Closure", objADODataReader.Item("DepthOfClosure"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("DetailedSubmergedProfileFlag")) = False And _
                        Not TypeOf objADODataReader.Item("DetailedSubmergedProfileFlag") Is Boolean Then
                            colErrors.Add(CreateValueNotBooleanError("DetailedSubmergedProfileFlag", "Detailed Submerged Profile Flag", objADODataReader.Item("DetailedSubmergedProfileFlag"), intRecordNumber))
                        ElseIf IsDBNull(objADODataReader.Item("SubmergedProfileParameter")) = False And _
                        Not IsNumeric(objADODataReader.Item("SubmergedProfileParameter")) Then
                            colErrors.Add(CreateValueNotNumericError("SubmergedProfileParameter", "Submerged Profile Parameter", objADODataReader.Item("SubmergedProfileParameter"), intRecordNumber))
                        ElseIf Not IsNumeric(objADODataReader.Item("ProfileNumber")) Then
                            colErrors.Add(CreateValueNotNumericError("ProfileNumber", "Profile Number", objADODataReader.Item("ProfileNumber"), intRecordNumber))
                        ElseIf listProfileNumbers.IndexOf(CInt(objADODataReader.Item("ProfileNumber"))) > -1 Then
                            colErrors.Add(CreateDuplicateRecordError("ProfileNumber", "Profile Number", objADODataReader.Item("ProfileNumber"), intRecordNumber))
                        Else
                            ' The number is recorded before the row is built, so a later row in
                            ' the same sheet with the same number is rejected as a duplicate.
                            listProfileNumbers.Add(CInt(objADODataReader.Item("ProfileNumber")))

                            objDataRow = objDataTable.NewRow()
                            objDataRow.Item("ProfileNumber") = objADODataReader.Item("ProfileNumber")
                            objDataRow.Item("ProfileDescription") = objADODataReader.Item("ProfileDescription")

                            objDataRow.Item("DefaultDuneHeight") = objADODataReader.Item("DefaultDuneHeight")
                            objDataRow.Item("DefaultDuneWidth") = objADODataReader.Item("DefaultDuneWidth")

                            objDataRow.Item("DefaultBermWidth") = objADODataReader.Item("DefaultBermWidth")
                            objDataRow.Item("DefaultBermHeight") = objADODataReader.Item("DefaultBermHeight")

                            objDataRow.Item("DuneSlope") = objADODataReader.Item("DuneSlope")
                            objDataRow.Item("ForeSlope") = objADODataReader.Item("ForeSlope")
                            objDataRow.Item("UplandElevation") = objADODataReader.Item("UplandElevation")
                            objDataRow.Item("DepthOfClosure") = objADODataReader.Item("DepthOfClosure")
                            objDataRow.Item("DetailedSubmergedProfileFlag") = objADODataReader.Item("DetailedSubmergedProfileFlag")
                            objDataRow.Item("SubmergedProfileParameter") = objADODataReader.Item("SubmergedProfileParameter")
                            ' Every imported profile is stored as active, whatever the sheet
                            ' contains.
                            objDataRow.Item("ProfileActive") = True

                            objDataTable.Rows.Add(objDataRow)
                            intRecordCount += 1
                        End If
                    Loop
                    .Close()
                End With
                objADODataReader = Nothing

                'Update the records in the table, to reflect the new table records
                objAdapterExcel.Update(objDataTable)
                ' Rejected rows do not stop the commit: when overwriting, the deletes and the
                ' accepted profiles are saved together.
                If trnADO IsNot Nothing Then
                    trnADO.Commit()
                    trnADO = Nothing
                End If

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("Profile Import Complete")
                    swOutputFile.WriteLine(intRecordCount & " Profiles successfully imported")
                End If
                ' Errors are written inline here in the same layout for each entry: line number,
                ' column and message.
                If blnImportLog = True Then
                    'Write import errors (if any) to the swOutputFile file
                    If colErrors.Count > 0 Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("Profile Import Errors")
                        swOutputFile.WriteLine(colErrors.Count & " Errors Found")
                        swOutputFile.WriteLine("****************************************")
                        ' colErrors holds ImportError objects, and the existing objImportError
                        ' variable is reused as the loop variable.
                        For Each objImportError In colErrors
                            swOutputFile.WriteLine("Line Number: " & objImportError.LineNumber)
                            swOutputFile.WriteLine("Column: " & objImportError.ColumnHeader)
                            swOutputFile.WriteLine("Error Type: " & objImportError.ErrorMsg)
                            swOutputFile.WriteLine()
                        Next
                    Else
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("Profile Import Errors")
                        swOutputFile.WriteLine("****************************************")
                        swOutputFile.WriteLine("No errors found")
                    End If
                End If
            End If

        Catch ex As Exception
            ' When overwriting, the rollback restores all eight emptied tables; in append mode
            ' there is no transaction to undo.
            If trnADO IsNot Nothing Then
                trnADO.Rollback()
                trnADO = Nothing
            End If
            'display an error message to the user
            WriteUnhandledError("ImportProfiles", "modImportTemplates", ex)
            intRecordCount = -1
        Finally
            disconnectFromData(objADOConnection)
            disconnectFromData(objConnectionExcel)
            objADOConnection = Nothing
            objADOCommand = Nothing
            objDataRow = Nothing
            objDataTable = Nothing
            objADOCommandBuilder = Nothing
            objAdapterExcel = Nothing
            objConnectionExcel = Nothing
            objADODataReader = Nothing
            objADOCommand_Excel = Nothing
            ' Assigning to the function name sets the return value: the count of added profiles,
            ' or -1 from either failure branch.
            ImportProfiles = intRecordCount
        End Try
    End Function

End Module
