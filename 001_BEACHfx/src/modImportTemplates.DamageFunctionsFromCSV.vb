' Imports damage function definitions from a CSV file into the BeachFx database in two passes:
' first one description group row per distinct group name, then the X/Y point rows belonging to
' each added group. The CSV is read through the Jet text driver as a table named after the file.
' Existing function types, and in overwrite mode the linked groups, are first read into parallel
' ArrayLists as lookups. In overwrite mode both target tables are emptied inside one transaction.
' That transaction also covers the adapter inserts and a final remap of
' tblDamageFunctionLookupGrouped to the new group IDs, and it is committed at the end or rolled
' back by the outer Catch. Row-level problems are gathered in a Collection instead of stopping the
' import, then written to the log.
Imports System.IO
Imports System.Data.OleDb
Imports System.Collections.ObjectModel

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the number of description groups added, or -1 when the database connection, the CSV
    ''' query or any later step fails. blnErrorsOccurred is set by either a failure or row-level
    ''' validation errors, and swOutputFile is written only when blnImportLog is True.
    ''' </summary>
    Function ImportDamageFunctionsFromCSV(ByRef strCSVFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer
        Dim strDirectory As String = ""
        Dim strFileName As String = ""
        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim intReturnCode As Integer = 0
        Dim intRecordCount As Integer = 0
        Dim strSQL As String = ""

        Dim conDataFile As OleDbConnection = Nothing
        Dim cmdDataFile As OleDbCommand = Nothing

        Dim conBeachFx As OleDbConnection = Nothing
        Dim cmdBeachFx As OleDbCommand = Nothing
        Dim adAdapter As OleDbDataAdapter = Nothing
        Dim adAdapter2 As OleDbDataAdapter = Nothing
        Dim cbCommandBuilder As OleDbCommandBuilder = Nothing
        Dim trnBeachFx As OleDbTransaction = Nothing
        Dim tblFunctionDescriptionGroup As DataTable = Nothing
        Dim tblFunctionGrouped As DataTable = Nothing
        Dim drCurRow As DataRow = Nothing
        ' Parallel lists: type names and IDs share indexes, and so do the new group names in
        ' arlFunctionDescriptionNames and their CSV line numbers in arlRecordIDs.
        Dim arlFunctionTypeNames As ArrayList = Nothing
        Dim arlFunctionTypeIDs As ArrayList = Nothing
        Dim arlFunctionDescriptionNames As ArrayList = Nothing
        Dim arlRecordIDs As ArrayList = Nothing

        Dim intFunctionTypeID As Integer = -1
        Dim intFunctionTypeElementID As Integer = -1
        Dim j As Integer = 0
        Dim errCollection As Collection = Nothing
        ' Filled only in overwrite mode, with the old IDs and uppercased names of groups that
        ' tblDamageFunctionLookupGrouped refers to; a non-empty list is what triggers the
        ' remapping near the end.
        Dim arlFunctionDescriptionGroupIDs As New ArrayList
        Dim arlFunctionDescriptionGroupNames As New ArrayList

        Try
            conBeachFx = New OleDbConnection
            cmdBeachFx = New OleDbCommand
            adAdapter = New OleDbDataAdapter
            adAdapter2 = New OleDbDataAdapter
            cbCommandBuilder = New OleDbCommandBuilder
            errCollection = New Collection
            blnErrorsOccurred = False


            arlFunctionTypeNames = New ArrayList
            arlFunctionTypeIDs = New ArrayList
            arlFunctionDescriptionNames = New ArrayList
            arlFunctionDescriptionNames = New ArrayList
            arlRecordIDs = New ArrayList

            'Attempt to connect to the the Data Base file
            If connectToData(conBeachFx, "") Then

                'Split the CSV into Directory and File
                Dim indexOfLastSlash As Integer = strCSVFilePath.LastIndexOf("\")
                ' A path ending in a backslash leaves directory and file name empty. A path with
                ' no backslash gives -1, so Substring(0, -1) throws and the outer Catch reports
                ' the failure.
                If indexOfLastSlash <> strCSVFilePath.Length - 1 Then
                    strDirectory = strCSVFilePath.Substring(0, indexOfLastSlash)
                    strFileName = strCSVFilePath.Substring(indexOfLastSlash + 1)
                Else
                    'The last character in the path is "\"
                End If

                ' create the schema ini file
                CreateCSVSchemaFile(strDirectory, strFileName, ImportType.DamageFunctions)

                'Create a connection string to the File
                Dim strConnectionString As String = ("Provider=Microsoft.Jet.OLEDB.4.0;" + _
                                                     "Data Source=" + strDirectory + ";" + _
                                                     "Extended Properties=""text;" + _
                                                     "HDR=YES;FMT=Delimited"""
                                                     )
                'Open Connection to the CSV File
                conDataFile = New OleDbConnection(strConnectionString.Trim())
                ' With the text driver the directory is the data source and each file in it is a
                ' table, so the file name is later used in brackets as a table name; HDR=YES makes
                ' the first line supply the column names.
                conDataFile.Open()

                'Open Connection to the database with the command object that will perform the inserts
                cmdBeachFx = New OleDbCommand
                cmdBeachFx.Connection = conBeachFx

                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Damage Functions")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If Not blnOverWrite Then
                        swOutputFile.WriteLine("Appending to existing Damage Functions")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Damage Functions")
                    End If
                End If

                'Get lookup information from existing BeachFX data
                'Get the Function Types from the BeachFX database
                strSQL = "SELECT DISTINCT ft.FunctionTypeID, ft.FunctionTypeName FROM tblFunctionType ft WHERE ft.FunctionTypeName IS NOT NULL;"

                Dim curCommand As OleDbCommand = New OleDbCommand(strSQL, conBeachFx)
                Dim curReader As OleDbDataReader = curCommand.ExecuteReader()

                ' Names and IDs are added in step, so an index found by name in
                ' arlFunctionTypeNames picks the matching ID.
                While curReader.Read()
                    arlFunctionTypeIDs.Add(curReader.GetInt32(0))
                    arlFunctionTypeNames.Add(curReader.GetString(1))
                End While
                curReader.Close()
                curReader = Nothing

                If blnOverWrite Then
                    'Get the Function Description Group information from the BeachFX database
                    strSQL = "SELECT fdg.FunctionDescriptionGroupID, UCase(fdg.FunctionDescriptionGroupName) FROM tblFunctionDescriptionGroup fdg WHERE fdg.FunctionDescriptionGroupName IS NOT NULL " & _
                        "AND fdg.FunctionDescriptionGroupID IN (SELECT DISTINCT dflg.FunctionDescriptionGroupID FROM tblDamageFunctionLookupGrouped dflg);"
                    curCommand.CommandText = strSQL
                    ' Only groups already linked from tblDamageFunctionLookupGrouped are
                    ' remembered, because their links are the ones that must be moved to new IDs
                    ' after the delete.
                    curReader = curCommand.ExecuteReader

                    While curReader.Read
                        arlFunctionDescriptionGroupIDs.Add(curReader.GetInt32(0))
                        arlFunctionDescriptionGroupNames.Add(curReader.GetString(1))
                    End While
                    curReader.Close()
                    curReader = Nothing
                End If

                'Get recordset of damage function data from the CSV file
                strSQL = "SELECT DISTINCT b.FunctionTypeName, b.FunctionDescriptionGroupName, b.FunctionDescriptionGroupDescription, " & _
                    "(SELECT COUNT(1) FROM [" & strFileName & "] a WHERE b.FunctionDescriptionGroupName = a.FunctionDescriptionGroupName) " & _
                    "FROM [" & strFileName & "] b"

                'The function description group names can have a many->1 relationship to the function types, so filter out 
                'unique combinations.

                cmdDataFile = New OleDbCommand
                ' Each result row is one distinct type/name/description combination, plus the
                ' number of CSV lines sharing that group name; the first loop uses that count to
                ' step its line numbers past a group's other lines.
                cmdDataFile.CommandText = strSQL
                cmdDataFile.Connection = conDataFile

                Try
                    ' If the CSV lacks the columns the query names, ExecuteReader throws. Exit
                    ' Function still runs the Finally block, so both connections are closed and -1
                    ' is returned.
                    reader = cmdDataFile.ExecuteReader()
                Catch ex As Exception
                    Dim strMsg As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMsg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Damage Function Import Aborted")
                    intReturnCode = -1
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("DAMAGE FUNCTION IMPORT FAILED")
                        swOutputFile.WriteLine(strMsg)
                    End If
                    Exit Function
                End Try

                If blnOverWrite Then

                    ' Overwrite removes all groups and points. Links in
                    ' tblDamageFunctionLookupGrouped are not deleted; they are remapped at the
                    ' end. The deletes, the adapter updates and the remapping run in one
                    ' transaction, so if a later step throws, the existing data is kept.
                    strSQL = "DELETE * FROM tblFunctionDescriptionGroup"
                    cmdBeachFx.Connection = conBeachFx
                    ' A transaction exists only in overwrite mode. In append mode trnBeachFx stays
                    ' Nothing, every Transaction assignment below sets Nothing, and the commit
                    ' check at the end is skipped.
                    trnBeachFx = conBeachFx.BeginTransaction()
                    cmdBeachFx.Transaction = trnBeachFx
                    cmdBeachFx.CommandText = strSQL
                    cmdBeachFx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblFunctionGrouped"
                    cmdBeachFx.CommandText = strSQL
                    cmdBeachFx.ExecuteNonQuery()

                End If

                strSQL = "SELECT * FROM tblFunctionDescriptionGroup"
                adAdapter = New OleDbDataAdapter(strSQL, conBeachFx)
                ' ADO.NET requires every command on a connection with a pending transaction to
                ' carry that transaction, which is why the select and each builder-generated
                ' command are given trnBeachFx.
                adAdapter.SelectCommand.Transaction = trnBeachFx
                tblFunctionDescriptionGroup = New DataTable("tblFunctionDescriptionGroup")
                ' After the overwrite deletes, this table comes back empty, so every group name is
                ' new; in append mode it holds the existing groups, and a clash becomes a
                ' duplicate error.
                adAdapter.Fill(tblFunctionDescriptionGroup)

                cbCommandBuilder = New OleDbCommandBuilder(adAdapter)
                ' The generated commands are fetched explicitly so their Transaction property can
                ' be set.
                adAdapter.InsertCommand = cbCommandBuilder.GetInsertCommand
                adAdapter.DeleteCommand = cbCommandBuilder.GetDeleteCommand
                adAdapter.UpdateCommand = cbCommandBuilder.GetUpdateCommand
                adAdapter.InsertCommand.Transaction = trnBeachFx
                adAdapter.DeleteCommand.Transaction = trnBeachFx
                adAdapter.UpdateCommand.Transaction = trnBeachFx

                strSQL = "SELECT * FROM tblFunctionGrouped"
                adAdapter2 = New OleDbDataAdapter(strSQL, conBeachFx)
                adAdapter2.SelectCommand.Transaction = trnBeachFx
                tblFunctionGrouped = New DataTable("tblFunctionGrouped")
                adAdapter2.Fill(tblFunctionGrouped)

                ' The builder variable is reused for the points adapter; the first adapter keeps
                ' the commands already assigned to it.
                cbCommandBuilder = New OleDbCommandBuilder(adAdapter2)
                adAdapter2.InsertCommand = cbCommandBuilder.GetInsertCommand
                adAdapter2.DeleteCommand = cbCommandBuilder.GetDeleteCommand
                adAdapter2.UpdateCommand = cbCommandBuilder.GetUpdateCommand
                adAdapter2.InsertCommand.Transaction = trnBeachFx
                adAdapter2.DeleteCommand.Transaction = trnBeachFx
                adAdapter2.UpdateCommand.Transaction = trnBeachFx

                'Add records for each Function Type ID
                intRecordCount = 0 ' reset record count before table load
                Dim i As Integer = 0 'the number of records in the file
                Dim partialErrorRecordCount As Integer = 0

                While reader.Read()

                    'Set the record number to use when error messages are displayed
                    i = intRecordCount + errCollection.Count + 1    'set i for row in file including header row
                    i = i + 1                       'header row in file
                    i = i + partialErrorRecordCount


                    ' Select Case True takes the first case that holds, so at most one error is
                    ' recorded per distinct row, with the required fields checked in the listed
                    ' order.
                    Select Case True
                        Case IsDBNull(reader("FunctionTypeName"))
                            errCollection.Add(CreateValueRequiredError("FunctionTypeName", "Function Type Name", i))
                        Case IsDBNull(reader("FunctionDescriptionGroupName"))
                            errCollection.Add(CreateValueRequiredError("FunctionDescriptionGroupName", "Function Description Group Name", i))
                        Case IsDBNull(reader("FunctionDescriptionGroupDescription"))
                            errCollection.Add(CreateValueRequiredError("FunctionDescriptionGroupDescription", "Function Description Group Description", i))
                        Case Else
                            'determine the Function Type Name ID.
                            intFunctionTypeElementID = arlFunctionTypeNames.IndexOf(CStr(reader("FunctionTypeName")))
                            If intFunctionTypeElementID = -1 Then
                                errCollection.Add(CreateParentRecordNotFoundError("FunctionTypeName", "Function Type Name", CStr(reader("FunctionTypeName")), i))
                            Else
                                intFunctionTypeID = arlFunctionTypeIDs(intFunctionTypeElementID)

                                'Add a new record to the Function Description Group table
                                Dim drRows() As DataRow
                                'Select statement to determine if this rowID is already present in the datagrid
                                drRows = tblFunctionDescriptionGroup.Select("FunctionDescriptionGroupName = " & "'" & CStr(reader("FunctionDescriptionGroupName")).Replace("'", "''") & "'")
                                If drRows Is Nothing Or drRows.Length = 0 Then

                                    ' No FunctionDescriptionGroupID is set here; after Update the
                                    ' points loop reads the ID back from the database by name.
                                    drCurRow = tblFunctionDescriptionGroup.NewRow()
                                    drCurRow("FunctionTypeID") = intFunctionTypeID
                                    drCurRow("FunctionDescriptionGroupName") = reader("FunctionDescriptionGroupName")
                                    drCurRow("FunctionDescriptionGroupDescription") = reader("FunctionDescriptionGroupDescription")

                                    ' Only groups actually added are queued for the points pass,
                                    ' each with the line number its point errors will start from.
                                    arlFunctionDescriptionNames.Add(reader("FunctionDescriptionGroupName"))
                                    arlRecordIDs.Add(i)

                                    'Add the newly created data row to the datatable
                                    tblFunctionDescriptionGroup.Rows.Add(drCurRow)
                                    intRecordCount = intRecordCount + 1
                                Else
                                    errCollection.Add(CreateDuplicateRecordError("FunctionDescriptionGroupName", "Function Description Group Name", CStr(reader("FunctionDescriptionGroupName")), i))
                                End If
                            End If
                            ' Runs after success and after the type or duplicate errors, but not
                            ' in the null-field cases. A count of 3 adds 2, the group's other
                            ' lines, so later line numbers stay in step.
                            partialErrorRecordCount += (reader.GetInt32(3) - 1)
                    End Select
                End While

                reader.Close()
                reader = Nothing

                ' The return value counts groups added and is set before Update; if Update throws,
                ' the Catch resets it to -1.
                intReturnCode = intRecordCount
                adAdapter.Update(tblFunctionDescriptionGroup)

                'Add records for each Function Sub-Type in 'tblFunctionGrouped
                j = 0
                ' intRecordCount now counts point rows, and that count is what the log receives.
                intRecordCount = 0
                Dim dblYMin As Double = 0
                Dim dblYMostLikely As Double = 0
                Dim dblYMax As Double = 0
                Dim intDescriptionID As Integer = 0
                Dim errorcnt As Integer = 0

                ' j indexes both arlFunctionDescriptionNames and arlRecordIDs.
                While j < arlFunctionDescriptionNames.Count
                    errorcnt = 0

                    strSQL = "SELECT fdg.FunctionDescriptionGroupID FROM tblFunctionDescriptionGroup fdg WHERE fdg.FunctionDescriptionGroupName = ?"

                    curCommand = New OleDbCommand(strSQL, conBeachFx)
                    curCommand.Transaction = trnBeachFx
                    ' OleDb parameters are positional, so the "?" name is only a label and the
                    ' value binds to the single placeholder.
                    curCommand.Parameters.AddWithValue("?", arlFunctionDescriptionNames.Item(j))
                    ' The lookup runs in the same transaction, so it can see the groups just
                    ' inserted by Update.
                    curReader = curCommand.ExecuteReader()

                    If curReader.Read() Then
                        intDescriptionID = curReader.GetInt32(0)

                        ' Points come back sorted by X then YMin, so errorcnt offsets a line
                        ' number by the row's place in that order, not by its place in the file.
                        strSQL = "SELECT X, YMin, YMostLikely, YMax FROM [" & strFileName & "] WHERE FunctionDescriptionGroupName = ?" & " ORDER BY X, YMin"

                        cmdDataFile = New OleDbCommand
                        cmdDataFile.CommandText = strSQL
                        cmdDataFile.Connection = conDataFile
                        cmdDataFile.Parameters.AddWithValue("?", arlFunctionDescriptionNames.Item(j))

                        Dim readerLevels As OleDbDataReader = cmdDataFile.ExecuteReader()

                        While readerLevels.Read

                            Select Case True
                                Case IsDBNull(readerLevels("X"))
                                    ' errorcnt grows on every row, valid or not, so each error
                                    ' names the group's first line plus the row's offset.
                                    errCollection.Add(CreateValueRequiredError("X", "X", (arlRecordIDs(j) + errorcnt)))
                                Case Not IsNumeric(readerLevels("X"))
                                    errCollection.Add(CreateValueNotNumericError("X", "X", CStr(readerLevels("X")), arlRecordIDs.Item(j) + errorcnt))
                                Case IsDBNull(readerLevels("YMin"))
                                    errCollection.Add(CreateValueRequiredError("YMin", "YMin", arlRecordIDs.Item(j) + errorcnt))
                                Case Not IsNumeric(readerLevels("YMin"))
                                    errCollection.Add(CreateValueNotNumericError("YMin", "YMin", CStr(readerLevels("YMin")), arlRecordIDs.Item(j) + errorcnt))
                                Case IsDBNull(readerLevels("YMostLikely"))
                                    errCollection.Add(CreateValueRequiredError("YMostLikely", "YMostLikely", arlRecordIDs.Item(j) + errorcnt))
                                Case Not IsNumeric(readerLevels("YMostLikely"))
                                    errCollection.Add(CreateValueNotNumericError("YMostLikely", "YMostLikely", CStr(readerLevels("YMostLikely")), arlRecordIDs.Item(j) + errorcnt))
                                Case IsDBNull(readerLevels("YMax"))
                                    errCollection.Add(CreateValueRequiredError("YMax", "YMax", arlRecordIDs.Item(j) + errorcnt))
                                Case Not IsNumeric(readerLevels("YMax"))
                                    errCollection.Add(CreateValueNotNumericError("YMax", "YMax", CStr(readerLevels("YMax")), arlRecordIDs.Item(j) + errorcnt))

                                Case Else
                                    ' All four values passed the null and IsNumeric checks, so
                                    ' CDbl converts them without throwing.
                                    dblYMin = CDbl(readerLevels("YMin"))
                                    dblYMostLikely = CDbl(readerLevels("YMostLikely"))
                                    dblYMax = CDbl(readerLevels("YMax"))

                                    ' A valid triple needs YMin <= YMostLikely <= YMax: 1, 2, 3
                                    ' passes and 2, 1, 3 fails. A failing row is still added
                                    ' below, so the error is logged but the point is imported.
                                    If Not (dblYMin <= dblYMostLikely And dblYMostLikely <= dblYMax) Then
                                        errCollection.Add(CreateBad3PointDistributionError("YMin", "Y Min", "YMostLikely", "Y Most Likely", "YMax", "Y Max", dblYMin, dblYMostLikely, dblYMax, dblYMin, arlRecordIDs.Item(j) + errorcnt))
                                    End If


                                    drCurRow = tblFunctionGrouped.NewRow()
                                    drCurRow("FunctionDescriptionGroupID") = intDescriptionID
                                    ' X is stored as read from the file, without a CDbl
                                    ' conversion.
                                    drCurRow("X") = readerLevels("X")
                                    drCurRow("YMin") = dblYMin
                                    drCurRow("YMostLikely") = dblYMostLikely
                                    drCurRow("YMax") = dblYMax

                                    tblFunctionGrouped.Rows.Add(drCurRow)
                                    intRecordCount = intRecordCount + 1
                            End Select
                            errorcnt += 1
                        End While
                        readerLevels.Close()
                        readerLevels = Nothing
                    Else
                        ' No parent record was found for this description group, so log it and go to the next record
                        errCollection.Add(CreateParentRecordNotFoundError("FunctionDescriptionGroupName", "Function Description Group Name", arlFunctionDescriptionNames(j), arlRecordIDs.Item(j)))
                    End If
                    ' Closed on both branches, since the next pass opens a new reader on a new
                    ' command.
                    curReader.Close()
                    j = j + 1
                End While
                ' All point rows are inserted in one Update call after every group has been
                ' processed.
                adAdapter2.Update(tblFunctionGrouped)


                'Update tblDamageFunctionLookupGrouped FK if we overwrote data and the PK changed.
                If arlFunctionDescriptionGroupIDs.Count > 0 Then
                    Dim intOldDFGID As Integer = 0
                    Dim intNewDFGID As Integer = 0

                    j = 0
                    ' Old IDs and uppercased names were read in step, so j picks the name that
                    ' belongs to each old ID.
                    For Each item As Object In arlFunctionDescriptionGroupIDs
                        intOldDFGID = item
                        ' Integer.MinValue marks that no new group has this name; in that case the
                        ' lookup rows keep the old ID.
                        intNewDFGID = Integer.MinValue

                        ' UCase on both sides makes the match case-insensitive, so an old group
                        ' "Wall" is linked to a new "WALL".
                        strSQL = "SELECT fdg.FunctionDescriptionGroupID FROM tblFunctionDescriptionGroup fdg WHERE UCase(fdg.FunctionDescriptionGroupName) = ?;"
                        curCommand.Connection = conBeachFx
                        curCommand.Transaction = trnBeachFx
                        curCommand.CommandText = strSQL
                        ' curCommand may still hold a parameter from the points loop, so it is
                        ' cleared before the one placeholder is bound.
                        curCommand.Parameters.Clear()
                        curCommand.Parameters.AddWithValue("?", arlFunctionDescriptionGroupNames(j))
                        curReader = curCommand.ExecuteReader()

                        If curReader.Read() Then
                            intNewDFGID = curReader.GetInt32(0)
                        End If
                        curReader.Close()

                        If intNewDFGID <> Integer.MinValue Then

                            strSQL = "UPDATE tblDamageFunctionLookupGrouped SET FunctionDescriptionGroupID = " & intNewDFGID & " WHERE FunctionDescriptionGroupID = " & intOldDFGID

                            curCommand.CommandText = strSQL
                            ' The IDs are written into the UPDATE as numbers and it has no
                            ' placeholder, so the parameter list must be empty.
                            curCommand.Parameters.Clear()
                            curCommand.ExecuteNonQuery()
                        End If
                        j += 1
                    Next
                End If
                ' The commit comes only after groups, points and remapping have all succeeded;
                ' row-level validation errors do not prevent it.
                If trnBeachFx IsNot Nothing Then
                    trnBeachFx.Commit()
                    trnBeachFx = Nothing
                End If

                ' Validation errors still mark the import as having errors, even though the valid
                ' rows were saved.
                blnErrorsOccurred = errCollection.Count > 0
                If blnImportLog Then
                    WriteImportErrorsToLog(swOutputFile, errCollection, "Damage Function", intRecordCount)
                End If

            Else
                ' On a failed database connection nothing has been read or written.
                MsgBox("Could not connect to the database.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
                intReturnCode = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("DAMAGE FUNCTION IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch ex As Exception
            If trnBeachFx IsNot Nothing Then
                ' Undoes the deletes and any inserts, so in overwrite mode the previous groups and
                ' points remain.
                trnBeachFx.Rollback()
                trnBeachFx = Nothing
            End If
            ' strSQL holds the last statement assigned, which points to the step that failed.
            WriteUnhandledError("ImportDamageFunctionFromCSV", "modImportTemplates", ex, strSQL)
            intReturnCode = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("DAMAGE FUNCTION IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' Runs on every path, including the Exit Function after a failed CSV query;
            ' conDataFile is still Nothing if the failure came before it was created.
            disconnectFromData(conBeachFx)
            disconnectFromData(conDataFile)
            conBeachFx = Nothing
            cmdBeachFx = Nothing
            drCurRow = Nothing
            tblFunctionGrouped = Nothing
            tblFunctionDescriptionGroup = Nothing
            cbCommandBuilder = Nothing
            adAdapter2 = Nothing
            adAdapter = Nothing
            conDataFile = Nothing
            reader = Nothing
            cmdDataFile = Nothing

            ' Assigning the result in Finally makes intReturnCode the return value on every exit
            ' path.
            ImportDamageFunctionsFromCSV = intReturnCode

        End Try
    End Function

End Module
