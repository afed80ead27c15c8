' Imports storm records from the Storms sheet of an Excel template into the tblStorm table of the
' Access database. ImportStorms reads the sheet through the Jet OLE DB provider and checks each
' row in a fixed order. Rejected rows go into an error collection; accepted rows go into a
' DataTable that an adapter with command-builder commands writes in a single Update call. In
' overwrite mode the table deletes and that Update share one transaction. ImportStorms_BAD reaches
' the same table by driving Excel through COM, copying columns A to F without validation, and
' releasing the COM objects in its Finally block.
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.GC
Imports VB = Microsoft.VisualBasic


Partial Module modImportTemplates

    ''' <summary>
    ''' Only ImportStorms_BAD reads this constant: its data loop starts one row below it, so with
    ''' the value 1 it begins at sheet row 2.
    ''' </summary>
    Private Const mc_intColumnHeaderRow As Integer = 1

    ''' <summary>
    ''' Returns the number of storms inserted, or -1 if the database or the workbook could not be
    ''' opened or the import failed. blnErrorsOccurred is set when any row is rejected or the import fails, and the log
    ''' is written only when blnImportLog is True.
    ''' </summary>
    Public Function ImportStorms(ByRef strExcelFilePath As String, _
                                 ByRef blnOverWrite As Boolean, _
                                 ByRef blnImportLog As Boolean, _
                                 ByRef swOutputFile As StreamWriter, _
                                 ByRef blnErrorsOccurred As Boolean) As Integer

        '****************************************************************************
        'PURPOSE:   This function imports storm data into the tblStorm table in the
        '           Microsoft Access database, using the selected Excel template file.
        '****************************************************************************

        Dim dbError As OleDbException

        Dim oleImportConnection As OleDbConnection = Nothing
        Dim oleImportCommand As OleDbCommand = Nothing
        Dim oleDataTable As DataTable = Nothing
        Dim oleCommandBuilder As OleDbCommandBuilder = Nothing
        Dim oleDataAdapter As OleDbDataAdapter = Nothing
        ' Stays Nothing in append mode, so every adapter command below gets a Nothing transaction
        ' and both the Commit and Rollback branches are skipped.
        Dim oleTransaction As OleDbTransaction = Nothing
        Dim cnExcel As OleDbConnection = Nothing
        Dim drExcel As OleDbDataReader = Nothing
        Dim cmExcel As OleDbCommand = Nothing

        Dim strSQL As String = ""
        Dim intRecordCount As Integer = 0
        Dim oleDataRow As DataRow
        Dim colProcessingErrors As Collection

        ' Holds the StormIdentifier values already stored in tblStorm; it is filled only in append
        ' mode, so in overwrite mode the duplicate check can never match. Accepted rows are not
        ' added to it, so it only detects clashes with stored rows.
        Dim arlExistingIDs As ArrayList

        Dim dblStormNumber As Double = 0
        Dim dblRelativeProbability As Double = 0
        Dim dblPeakSurgePlusTide As Double = 0
        ' Reassigned for every accepted row, where an empty StormType cell becomes 1.
        Dim dblStormType As Double = 1

        Dim intLineNumber As Integer

        Try

            ' connectToData receives this connection object, and a True result is treated as an
            ' open connection that the commands below can run on.
            oleImportConnection = New OleDbConnection()
            oleImportCommand = New OleDbCommand()
            oleDataAdapter = New OleDbDataAdapter()
            oleCommandBuilder = New OleDbCommandBuilder()

            cnExcel = New OleDbConnection
            cmExcel = New OleDbCommand
            colProcessingErrors = New Collection

            'attempt to open a connection to the database
            If (connectToData(oleImportConnection, "") = True) Then

                ' Set the connection string

                cnExcel.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strExcelFilePath & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""

                ' The header and the mode line are written before any data is read, so a failed
                ' import still shows which mode was attempted.
                If (blnImportLog = True) Then

                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Storms")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()

                    If (blnOverWrite = False) Then

                        swOutputFile.WriteLine("Appending to existing Storms")

                    Else

                        swOutputFile.WriteLine("Overwriting existing Storms")

                    End If


                End If

                'build the array of existing storm records

                Dim dbCommand As OleDbCommand
                Dim dbReader As OleDbDataReader

                arlExistingIDs = New ArrayList

                If (blnOverWrite = False) Then

                    ' NULL identifiers are filtered out in SQL, so GetString(0) below never meets
                    ' DBNull; it does expect the column to hold text.
                    strSQL = "SELECT DISTINCT s.StormIdentifier FROM tblStorm s WHERE s.StormIdentifier IS NOT NULL;"
                    dbCommand = New OleDbCommand(strSQL, oleImportConnection)
                    dbReader = dbCommand.ExecuteReader

                    Do While dbReader.Read()

                        arlExistingIDs.Add(dbReader.GetString(0))

                    Loop

                    ' The reader must be closed before the same connection runs the delete and
                    ' fill commands.
                    dbReader.Close()
                    dbReader = Nothing

                End If


                'read existing records
                Try

                    ' HDR=YES makes the sheet's first row the column names used by drExcel("...")
                    ' below. IMEX=1 reads mixed-type columns as text, which is why values are
                    ' tested with IsNumeric and IsDate instead of by type. The WHERE filter drops
                    ' rows with a blank identifier before the loop, so those rows are neither
                    ' counted nor reported.
                    cnExcel.Open()

                    strSQL = "SELECT * From [Storms$] WHERE StormIdentifier IS NOT NULL"
                    cmExcel.CommandText = strSQL
                    cmExcel.Connection = cnExcel

                    drExcel = cmExcel.ExecuteReader()

                Catch dbError

                    Dim strTemp As String = "Error importing data: " & dbError.Message & "  Please ensure you have chosen the correct Excel template file and that it is not being used by another process."

                    MsgBox(strTemp, _
                           vbCritical + vbOKOnly, "Storm Import Aborted")
                    ' The -1 reaches the caller because the Finally block still runs after Exit
                    ' Function and assigns intRecordCount as the return value.
                    intRecordCount = -1

                    blnErrorsOccurred = True
                    If (blnImportLog = True) Then

                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("STORM IMPORT FAILED")
                        swOutputFile.WriteLine(strTemp)

                    End If

                    If (cnExcel.State = ConnectionState.Open) Then

                        cnExcel.Close()

                    End If

                    ' Leaving here skips the delete, so a workbook that cannot be opened or
                    ' queried never touches the stored storms.
                    Exit Function
                End Try

                'clear table first

                If (blnOverWrite = True) Then

                    ' The stored rows are deleted only after the spreadsheet opened successfully,
                    ' so an unreadable file leaves the existing storms in place. tblSpecificStorms
                    ' is cleared along with tblStorm. The deletes and the adapter update run in one
                    ' transaction, so a later failure keeps the existing storms.
                    strSQL = "DELETE * FROM tblStorm"
                    oleImportCommand.Connection = oleImportConnection
                    oleTransaction = oleImportConnection.BeginTransaction()
                    oleImportCommand.Transaction = oleTransaction
                    oleImportCommand.CommandText = strSQL
                    oleImportCommand.ExecuteNonQuery()

                    ' This command still carries the transaction set above, so both deletes commit
                    ' or roll back together.
                    strSQL = "DELETE * FROM tblSpecificStorms"
                    oleImportCommand.Connection = oleImportConnection
                    oleImportCommand.CommandText = strSQL
                    oleImportCommand.ExecuteNonQuery()

                End If

                'Get the import command
                strSQL = "SELECT * FROM tblStorm;"
                oleDataAdapter = New OleDbDataAdapter(strSQL, oleImportConnection)
                ' OleDb refuses to run a command on a connection with a pending local transaction
                ' unless the command is given that transaction. The assignment is therefore
                ' required in overwrite mode and harmless (Nothing) in append mode.
                oleDataAdapter.SelectCommand.Transaction = oleTransaction
                oleDataTable = New DataTable("tblStorm")
                ' Fill supplies the column schema that NewRow needs and that the command builder
                ' reads. In overwrite mode it runs inside the transaction, so it sees the table as
                ' already emptied.
                oleDataAdapter.Fill(oleDataTable)

                ' The builder derives its commands from the SELECT above. Each generated command
                ' must be given the transaction for the same reason as the select command. Only
                ' InsertCommand is used, because this method only adds rows.
                oleCommandBuilder = New OleDbCommandBuilder(oleDataAdapter)
                oleDataAdapter.InsertCommand = oleCommandBuilder.GetInsertCommand
                oleDataAdapter.DeleteCommand = oleCommandBuilder.GetDeleteCommand
                oleDataAdapter.UpdateCommand = oleCommandBuilder.GetUpdateCommand
                oleDataAdapter.InsertCommand.Transaction = oleTransaction
                oleDataAdapter.DeleteCommand.Transaction = oleTransaction
                oleDataAdapter.UpdateCommand.Transaction = oleTransaction

                intRecordCount = 0

                'Loop through the records
                intLineNumber = 0

                ' Rejected rows do not stop the loop; each bad row is recorded and reading
                ' continues with the next one.
                Do While (drExcel.Read())

                    ' Accepted plus rejected rows gives the rows already read; one is added for
                    ' the header row and one to move to the current row. Example: after 3 accepted
                    ' and 1 rejected, the next row is reported as 3 + 1 + 1 + 1 = 6, the fifth
                    ' data row, which sits on sheet row 6.
                    intLineNumber = intRecordCount + colProcessingErrors.Count + 1 + 1

                    'check for nulls

                    Select Case True

                        ' Select Case True takes the first case that evaluates to True, so each
                        ' row yields at most one error, and every later case can rely on the
                        ' earlier checks having passed.
                        Case IsDBNull(drExcel("StormIdentifier"))

                            colProcessingErrors.Add(CreateValueRequiredError("StormIdentifier", "Storm Identifier", intLineNumber))

                        Case IsDBNull(drExcel("StormNumber"))

                            colProcessingErrors.Add(CreateValueRequiredError("StormNumber", "Storm Number", intLineNumber))

                        ' StormNumber is both required and numeric; the raw cell text is converted
                        ' to String only for the error message.
                        Case (Not IsDBNull(drExcel("StormNumber")) And Not IsNumeric(drExcel("StormNumber")))

                            colProcessingErrors.Add(CreateValueNotNumericError("StormNumber", "Storm Number", CType(drExcel("StormNumber"), String), intLineNumber))

                        ' StormType, RelativeProbability and PeakSurgePlusTide may be blank, but a
                        ' non-blank value must pass IsNumeric.
                        Case (Not IsDBNull(drExcel("StormType")) And Not IsNumeric(drExcel("StormType")))

                            colProcessingErrors.Add(CreateValueNotNumericError("StormType", "Storm Type", CType(drExcel("StormType"), String), intLineNumber))

                        Case (Not IsDBNull(drExcel("RelativeProbability")) And Not IsNumeric(drExcel("RelativeProbability")))

                            colProcessingErrors.Add(CreateValueNotNumericError("RelativeProbability", "Relative Probability", CType(drExcel("RelativeProbability"), String), intLineNumber))

                        Case (Not IsDBNull(drExcel("PeakSurgePlusTide")) And Not IsNumeric(drExcel("PeakSurgePlusTide")))

                            colProcessingErrors.Add(CreateValueNotNumericError("PeakSurgePlusTide", "Peak Surge Plus Tide", CType(drExcel("PeakSurgePlusTide"), String), intLineNumber))

                        ' DateOfStorm is required and must also pass IsDate in the next case.
                        Case IsDBNull(drExcel("DateOfStorm"))

                            colProcessingErrors.Add(CreateValueRequiredError("DateOfStorm", "Date Of Storm", intLineNumber))

                        Case (Not IsDBNull(drExcel("DateOfStorm")) And Not IsDate(drExcel("DateOfStorm")))

                            colProcessingErrors.Add(CreateValueNotDateError("DateOfStorm", "Date Of Storm", CType(drExcel("DateOfStorm"), String), intLineNumber))

                        ' ArrayList.IndexOf compares with String.Equals, so the match is exact and
                        ' case-sensitive; "S1" and "s1" count as different storms.
                        Case arlExistingIDs.IndexOf(CType(drExcel("StormIdentifier"), String)) <> -1

                            colProcessingErrors.Add(CreateDuplicateRecordError("StormIdentifier", "StormIdentifier", CType(drExcel("StormIdentifier"), String), intLineNumber))

                        Case Else

                            'all values should be OK if we get here

                            dblRelativeProbability = CType(IIf(IsDBNull(drExcel("RelativeProbability")), 0, drExcel("RelativeProbability")), Double)
                            dblPeakSurgePlusTide = CType(IIf(IsDBNull(drExcel("PeakSurgePlusTide")), 0, drExcel("PeakSurgePlusTide")), Double)
                            dblStormType = CType(IIf(IsDBNull(drExcel("StormType")), 1, drExcel("StormType")), Double)

                            oleDataRow = oleDataTable.NewRow()

                            oleDataRow("StormIdentifier") = drExcel("StormIdentifier")

                            ' StormNumber is stored as the reader value, and the DataTable
                            ' column's own type does the conversion.
                            oleDataRow("StormNumber") = drExcel("StormNumber")
                            oleDataRow("StormType") = dblStormType
                            oleDataRow("RelativeProbability") = dblRelativeProbability
                            ' Fields that the template does not supply are set to 0, so every
                            ' inserted row has a value for them.
                            oleDataRow("PeakSurge") = 0
                            oleDataRow("PeakSurgePlusTide") = dblPeakSurgePlusTide
                            oleDataRow("DurationOfEffectiveSurge") = 0
                            oleDataRow("PeakWaveHeight") = 0
                            oleDataRow("AverageWaveHeight") = 0
                            oleDataRow("WavePeriod") = 0
                            oleDataRow("TideCycleID") = 0
                            oleDataRow("TideCycleOffsetAtPeakSurge") = 0

                            oleDataRow("DateOfStorm") = drExcel("DateOfStorm")

                            ' Rows.Add marks the row as Added, which makes Update issue an INSERT
                            ' for it; intRecordCount counts only these rows.
                            oleDataTable.Rows.Add(oleDataRow)
                            intRecordCount = intRecordCount + 1

                    End Select

                Loop

                drExcel.Close()
                drExcel = Nothing

                'write the inserts
                oleDataAdapter.Update(oleDataTable)
                ' Commit runs only after Update has succeeded, so the deletes and the inserts
                ' become permanent together.
                If oleTransaction IsNot Nothing Then
                    oleTransaction.Commit()
                    oleTransaction = Nothing
                End If

                ' Rows that were written still count as imported; this flag only reports that at
                ' least one row was rejected.
                blnErrorsOccurred = (colProcessingErrors.Count > 0)

                If (blnImportLog = True) Then

                    ' The collected row errors and the inserted count are written to the log
                    ' together after the database work is done.
                    WriteImportErrorsToLog(swOutputFile, colProcessingErrors, "Storm", intRecordCount)

                End If


            Else

                'cant connect to database
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical, Nothing)
                ' The database could not be opened, so nothing was read or changed.
                intRecordCount = -1
                blnErrorsOccurred = True

                If (blnImportLog = True) Then

                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("STORM IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")

                End If


            End If

        Catch exErr As Exception

            ' Any exception raised after BeginTransaction, including one from Update, rolls back
            ' the deletes, so the previously stored storms remain.
            If oleTransaction IsNot Nothing Then
                oleTransaction.Rollback()
                oleTransaction = Nothing
            End If
            'handle errors
            WriteUnhandledError("ImportStorms", _
                                 "modImportTemplates", _
                                 exErr, "")
            ' Unexpected exceptions are logged and reported to the caller as -1, the same value
            ' used for the other failures.
            intRecordCount = -1
            blnErrorsOccurred = True

        Finally

            'clean up
            disconnectFromData(oleImportConnection)
            ' Both connections are closed on every exit path, including the early Exit Function.
            ' The function's return value is also assigned in this block, so it reflects the last
            ' value set in intRecordCount.
            disconnectFromData(cnExcel)

            oleImportConnection = Nothing
            oleImportCommand = Nothing
            oleDataTable = Nothing
            oleCommandBuilder = Nothing
            oleDataAdapter = Nothing

            cnExcel = Nothing
            drExcel = Nothing
            cmExcel = Nothing

            'return
            ImportStorms = intRecordCount

        End Try

    End Function

    ''' <summary>
    ''' Returns the number of sheet rows added to tblStorm, -1 when Excel cannot be started, the
    ''' workbook or its Storms sheet cannot be opened, or an exception occurs. It returns 0 when the
    ''' database connection fails. No row values are checked before insertion.
    ''' </summary>
    Public Function ImportStorms_BAD(ByRef strExcelFilePath As String, _
                                     ByRef blnOverWrite As Boolean) As Integer

        '****************************************************************************
        'PURPOSE:   This function imports storm data into the tblStorm table in the
        '           Microsoft Access database, using the selected Excel template file.
        '****************************************************************************

        'connect to the MS Access DB
        'iterate through the data in Excel
        'for each row in the Excel file, create a new row in the recordset


        Dim oleImportConnection As OleDbConnection = Nothing
        Dim oleImportCommand As OleDbCommand = Nothing
        Dim oleDataRow As DataRow = Nothing
        Dim oleDataTable As DataTable = Nothing
        Dim oleCommandBuilder As OleDbCommandBuilder = Nothing
        Dim oleDataAdapter As OleDbDataAdapter = Nothing

        Dim strSQL As String = ""
        Dim intRecordCount As Integer = 0


        ' These COM objects are released in the Finally block from sheet to book to application;
        ' each release is guarded, so a partly completed setup is still cleaned up.
        Dim xlApp As excel.Application = Nothing
        Dim xlBook As excel.Workbook = Nothing
        Dim xlSheet As excel.Worksheet = Nothing
        Dim i As Integer = 0

        Try

            oleImportConnection = New OleDbConnection()
            oleImportCommand = New OleDbCommand()
            oleDataAdapter = New OleDbDataAdapter()
            oleCommandBuilder = New OleDbCommandBuilder()


            'attempt to open a connection to the database
            If (connectToData(oleImportConnection, "") = True) Then

                'Access the spreadsheet
                Try

                    ' Starting Excel through COM needs Excel installed. On failure, the Finally
                    ' block still runs and has no workbook or application to close.
                    xlApp = New excel.Application

                Catch exErr As Exception

                    MsgBox("Beach-fx failed to open the Excel object.  Please make sure you have Excel installed on your PC.", _
                            MsgBoxStyle.Exclamation, _
                            "Excel Object Creation failed")

                    intRecordCount = -1
                    Exit Function

                End Try

                Try

                    xlBook = xlApp.Workbooks.Open(strExcelFilePath)
                    ' Worksheets("Storms") throws when the workbook has no sheet of that name,
                    ' which is reported as a wrong template file.
                    xlSheet = xlBook.Worksheets("Storms")

                Catch dbError As Exception

                    MsgBox("Incorrect File. Please Choose The Correct Excel Template.", MsgBoxStyle.Critical, "Incorrect File")
                    intRecordCount = -1
                    Exit Function

                End Try

                'clear table first

                If (blnOverWrite = True) Then

                    ' Only tblStorm is cleared here, outside any transaction, so the deletion
                    ' stays in effect even if a later step fails.
                    strSQL = "DELETE * FROM tblStorm"
                    oleImportCommand.Connection = oleImportConnection
                    oleImportCommand.CommandText = strSQL
                    oleImportCommand.ExecuteNonQuery()

                End If


                strSQL = "SELECT * FROM tblStorm;"

                'Make sure you fill the DataAdapter with the Select command.
                oleDataAdapter = New OleDbDataAdapter(strSQL, oleImportConnection)

                'The CommandBuilder automatically generates the deletion, insert and update logic for the adapter.
                oleDataTable = New DataTable("tblStorm")
                ' Fill supplies the schema that NewRow and the command builder need.
                oleDataAdapter.Fill(oleDataTable)

                oleCommandBuilder = New OleDbCommandBuilder(oleDataAdapter)
                oleDataAdapter.InsertCommand = oleCommandBuilder.GetInsertCommand
                oleDataAdapter.DeleteCommand = oleCommandBuilder.GetDeleteCommand
                oleDataAdapter.UpdateCommand = oleCommandBuilder.GetUpdateCommand

                'Loop through the records
                intRecordCount = 0

                ' Rows.Count is the worksheet's full row capacity, not its used range. The loop
                ' stops early only at a column A value of "EOF" and skips rows whose column A is
                ' empty. Columns A to F fill StormIdentifier, StormNumber, StormType,
                ' RelativeProbability, PeakSurgePlusTide and DateOfStorm, and a blank cell leaves
                ' that field unset. All added rows are written by one Update after the loop.
                Dim intTotal As Integer = xlSheet.Rows.Count

                'Loop through all the rows on the Excel spreadsheet
                For i = mc_intColumnHeaderRow + 1 To intTotal

                    'If the row is empty, skip it
                    If xlSheet.Range("A" & i).Value <> Nothing Then

                        'If the row begins with "EOF", this will force this loop to end
                        If xlSheet.Range("A" & i).Value = "EOF" Then Exit For

                        'Add data for the most basic fields into the database

                        oleDataRow = oleDataTable.NewRow()

                        'Add the Storm Identifier to the record
                        oleDataRow("StormIdentifier") = xlSheet.Range("A" & i).Value

                        'Add the Storm Number to the record
                        If xlSheet.Range("B" & i).Value IsNot Nothing Then oleDataRow("StormNumber") = xlSheet.Range("B" & i).Value

                        'Add the Storm Type to the record
                        If xlSheet.Range("C" & i).Value IsNot Nothing Then oleDataRow("StormType") = xlSheet.Range("C" & i).Value

                        'Add the Relative Probability to the record
                        If xlSheet.Range("D" & i).Value IsNot Nothing Then oleDataRow("RelativeProbability") = xlSheet.Range("D" & i).Value

                        'Add the Peak Surge Plus Tide to the record
                        If xlSheet.Range("E" & i).Value IsNot Nothing Then oleDataRow("PeakSurgePlusTide") = xlSheet.Range("E" & i).Value

                        'Add the Date of the Storm to the record
                        If xlSheet.Range("F" & i).Value IsNot Nothing Then oleDataRow("DateOfStorm") = xlSheet.Range("F" & i).Value

                        'Increase the Import record count by 1
                        intRecordCount = intRecordCount + 1

                        'Add data to tblStorm
                        oleDataTable.Rows.Add(oleDataRow)

                    End If

                Next

                'write the inserts
                oleDataAdapter.Update(oleDataTable)

            End If

        Catch exErr As Exception

            'handle errors
            WriteUnhandledError("ImportStorms", _
                                 "modImportTemplates", _
                                 exErr, "")
            ' Any exception, including one from Update, makes the method return -1.
            intRecordCount = -1

        Finally

            'clean up
            disconnectFromData(oleImportConnection)

            ' The workbook is closed and Excel quit before the COM references are released, so the
            ' Excel process can end.
            If ((Not (xlSheet Is Nothing))) Then
                ReleaseComObject(xlSheet)
            End If
            If ((Not (xlBook Is Nothing))) Then
                xlBook.Close()
                ReleaseComObject(xlBook)
            End If
            If ((Not (xlApp Is Nothing))) Then
                xlApp.Quit()
                ReleaseComObject(xlApp)
            End If

            ' A forced collection finalizes any remaining COM wrappers, such as the workbooks
            ' collection, that were not released explicitly.
            Collect()
            ' Blocks until the finalizers queued by the collection have run, so the wrappers are
            ' gone before the method returns.
            WaitForPendingFinalizers()

            ' The return value is assigned later in this Finally block, so every exit path,
            ' including the early Exit Function calls, returns the current intRecordCount.
            oleImportConnection = Nothing
            oleImportCommand = Nothing
            oleDataRow = Nothing
            oleDataTable = Nothing
            oleCommandBuilder = Nothing
            oleDataAdapter = Nothing

            'return
            ImportStorms_BAD = intRecordCount

        End Try

    End Function

End Module
