Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO

Partial Module modImportTemplates
    ''' <summary>
    ''' Returns the number of rows added, or -1 when the import aborts. blnErrorsOccurred is set on
    ''' every path, and swOutputFile is only written when blnImportLog is True.
    ''' </summary>
    Public Function ImportPlannedNourishmentAlternativesFromCSV(ByRef strCSVFilePath As String, _
                                                     ByRef blnOverwrite As Boolean, _
                                                     ByRef blnImportLog As Boolean, _
                                                     ByRef swOutputFile As StreamWriter, _
                                                     ByRef blnErrorsOccurred As Boolean) As Integer
        '********************************************************************************************************
        'Purpose: Imports data from a CSV file into tblPlannedNourishmentAlternative table based on CSV template
        '********************************************************************************************************
        Dim strCSVFileFolder As String = "" '-Folder path location of the CSV file minus file name
        Dim strCSVFileName As String = ""   '-CSV file name (final substring)
        Dim trdImport As OleDbDataReader = Nothing
        '-OleDataReader used to step thru CSV file
        Dim intRecordsImported As Integer = 0
        '-used to track number of records imported
        Dim strSql As String = ""
        '-string containing SQL statement
        Dim objCSVConnection As OleDbConnection = Nothing
        '-connection object to the CSV file
        Dim cmdCSVExecute As OleDbCommand = Nothing
        '-object used for executing queries against the CSV file
        Dim cnPondDB As OleDbConnection = Nothing
        Dim cmdPondDBExecute As OleDbCommand = Nothing
        '-Ponds database connection and command objects
        Dim daPondData As OleDb.OleDbDataAdapter
        '-Planned Nourishment Alternatives data adapter
        Dim cbPondData As OleDb.OleDbCommandBuilder
        '-Command builder for building insert/update/delete commands
        Dim dtPondData As DataTable = Nothing
        '-Data table for Planned Nourishment Alternatives
        Dim drNewRow As DataRow = Nothing
        '-Indicates row we are adding in to data table
        Dim alExistingAlternativeNames As ArrayList
        '-List of existing planned nourishment alternatives
        Dim alAlternativeTypeIDs As ArrayList
        '-List of planned nourishment type ids
        Dim alAlternativeTypeNames As ArrayList
        '-List of planned nourishment type names
        Dim intFnd As Integer = 0
        '-Found VBArray index id
        Dim colCSVErrors As Collection = Nothing
        '-Collection of errors encountered in CSV file
        Try
            '**********************************************************************************
            'Instantiate dao member variables and initialize import error collection
            '**********************************************************************************
            cnPondDB = New System.Data.OleDb.OleDbConnection
            cmdPondDBExecute = New System.Data.OleDb.OleDbCommand
            daPondData = New System.Data.OleDb.OleDbDataAdapter
            cbPondData = New System.Data.OleDb.OleDbCommandBuilder
            colCSVErrors = New Collection
            '-Initialize error flag to false
            blnErrorsOccurred = False

            '***********************************************************************************
            'Connect to the Beach Data Base
            '***********************************************************************************
            If connectToData(cnPondDB, "") Then
                '*******************************************************************************
                'Break up CSV path and filename
                '*******************************************************************************
                Dim li As Integer = strCSVFilePath.LastIndexOf("\")
                ' For "C:\data\alt.csv" this gives the folder "C:\data" and the name "alt.csv". A
                ' path ending in a backslash leaves both empty. A path with no backslash gives li
                ' = -1, so Substring throws and the outer Catch handles it.
                If li <> strCSVFilePath.Length - 1 Then
                    strCSVFileFolder = strCSVFilePath.Substring(0, li)
                    strCSVFileName = strCSVFilePath.Substring(li + 1)
                End If
                '*******************************************************************************
                'Create the schema file for this CSV (identifies column type in each field)
                '*******************************************************************************
                CreateCSVSchemaFile(strCSVFileFolder, strCSVFileName, ImportType.NotSpecified)
                '******************************************************************************************************************************
                'Create a connection to the CSV file (check connectionstrings.com for examples of text driver strings that allow headers)
                '******************************************************************************************************************************
                Dim strCSVConnection As String
                ' For the Jet text driver, Data Source is the folder and each file in it acts as a
                ' table, queried below by file name. HDR=YES takes column names from the first
                ' line, which is what lets fields be read by name.
                strCSVConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                    "Data Source=" & strCSVFileFolder & ";" & _
                                    "Extended Properties=""text;HDR=YES;FMT=Delimited"""
                objCSVConnection = New OleDbConnection(strCSVConnection.Trim)
                objCSVConnection.Open()
                cmdPondDBExecute = New OleDb.OleDbCommand
                cmdPondDBExecute.Connection = cnPondDB

                '******************************************************************************************************
                'Write header to log
                '******************************************************************************************************
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Planned Nourishment Alternatives")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If Not blnOverwrite Then
                        swOutputFile.WriteLine("Appending to existing Planned Nourishment Alternatives")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Planned Nourishment Alternatives")
                    End If
                End If
                '******************************************************************************************************
                'Create collections of existing alternatives names and planned nourishment type ids and names
                '******************************************************************************************************
                alExistingAlternativeNames = New ArrayList
                alAlternativeTypeIDs = New ArrayList
                alAlternativeTypeNames = New ArrayList
                ' UCase and Trim here pair with ToUpper on the CSV value below, so type names
                ' match regardless of case. The ID and name lists are filled together, so the same
                ' index in both refers to the same type.
                strSql = "SELECT pnt.PlannedNourishmentTypeID, UCase(pnt.PlannedNourishmentType) " & _
                    "FROM tblPlannedNourishmentType pnt " & _
                    "WHERE pnt.PlannedNourishmentType IS NOT NULL;"
                Dim cmdSeaLevelData As New System.Data.OleDb.OleDbCommand(strSql, cnPondDB)
                Dim trdPlannedNourishmentTypes As System.Data.OleDb.OleDbDataReader = cmdSeaLevelData.ExecuteReader
                While trdPlannedNourishmentTypes.Read()
                    'Load All Planned Nourishment Types in PlannedNourishmentTypes made available at the datareader
                    alAlternativeTypeIDs.Add(CInt(trdPlannedNourishmentTypes.GetValue(0)))
                    alAlternativeTypeNames.Add(CStr(trdPlannedNourishmentTypes.GetValue(1)).Trim())
                End While
                ' The reader is closed before cmdSeaLevelData is reused for the next query on the
                ' same connection.
                trdPlannedNourishmentTypes.Close()
                trdPlannedNourishmentTypes = Nothing
                ' Existing names are only loaded when appending. When overwriting, the list starts
                ' empty, so no CSV row is rejected as a duplicate of old data.
                If Not blnOverwrite Then
                    'Load existing alternative names from the tblPlannedNourishmentAlternative Table
                    strSql = "SELECT DISTINCT UCase(pna.PlannedNourishmentAlternativeName) " & _
                        "FROM tblPlannedNourishmentAlternative pna " & _
                        "WHERE pna.PlannedNourishmentAlternativeName IS NOT NULL;"
                    cmdSeaLevelData.CommandText = strSql
                    trdPlannedNourishmentTypes = cmdSeaLevelData.ExecuteReader
                    While trdPlannedNourishmentTypes.Read()
                        'if we aren't overwriting, then load existing names into an array
                        'so we may identify duplicates later
                        alExistingAlternativeNames.Add(CStr(trdPlannedNourishmentTypes.GetValue(0)).Trim())
                    End While
                    trdPlannedNourishmentTypes.Close()
                    trdPlannedNourishmentTypes = Nothing
                End If
                '******************************************************************************************************************
                'Select contents of the csv file into the reader
                '******************************************************************************************************************
                strSql = "SELECT * FROM [" & strCSVFileName & "]"
                cmdCSVExecute = New OleDbCommand
                cmdCSVExecute.CommandText = strSql
                cmdCSVExecute.Connection = objCSVConnection
                ' The CSV is opened as a reader before the overwrite DELETE below. A wrong or
                ' unreadable template therefore aborts here while the existing alternatives are
                ' still in place.
                Try
                    trdImport = cmdCSVExecute.ExecuteReader()
                Catch ex As Exception
                    'Error acquiring data from csv file into readers (likely incorrect CSV file for template)
                    'Inform user, quit importing
                    Dim strMsg As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMsg, MsgBoxStyle.Critical, "Planned Nourishment Alternative Import Aborted")
                    ' -1 marks an aborted import, so callers can tell it apart from a file that
                    ' imported 0 rows.
                    intRecordsImported = -1
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("PLANNED NOURISHMENT ALTERNATIVE IMPORT FAILED")
                        swOutputFile.WriteLine(strMsg)
                    End If
                    ' Leaving from inside the outer Try still runs the Finally block, which closes
                    ' both connections and returns the -1 set above.
                    Exit Function
                End Try
                '********************************************************************************************************************
                'Load Planned Nourishment Alternative table with csv file data
                '********************************************************************************************************************
                strSql = "SELECT * FROM tblPlannedNourishmentAlternative;"
                daPondData = New System.Data.OleDb.OleDbDataAdapter(strSql, cnPondDB)
                '-Load Ponds Ware House Data Table with Comma Delimited File Data
                dtPondData = New DataTable("tblPlannedNourishmentAlternative")
                ' The command builder takes its insert, update and delete statements from this
                ' SELECT's schema, so the adapter's commands follow the table's current columns.
                daPondData.Fill(dtPondData)
                cbPondData = New System.Data.OleDb.OleDbCommandBuilder(daPondData)
                daPondData.InsertCommand = cbPondData.GetInsertCommand
                daPondData.DeleteCommand = cbPondData.GetDeleteCommand
                daPondData.UpdateCommand = cbPondData.GetUpdateCommand
                intRecordsImported = 0
                '*******************************************************************************************************************
                'Load/Validate Data From CSV Data Reading into the Pond Data Table
                '*******************************************************************************************************************
                Dim intRowNumber As Integer = 1
                While trdImport.Read()
                    '*******************************************************************************************************
                    'Since trdImport reader may come from an external source other than BEACHFx we must validate the Template data for each record
                    'If row is valid, then imported else add the information about the error to the import error collection
                    '*******************************************************************************************************
                    intRowNumber = intRowNumber + 1
                    ' Only the first matching Case runs, so a row reports at most one validation
                    ' error. The null-name check must stay ahead of the length check, because CStr
                    ' on DBNull would throw.
                    Select Case True
                        Case IsDBNull(trdImport("PlannedNourishmentAlternativeName")) = True
                            'If PlannedNourishmentAlternativeName is Null, add this to the error list and skip to next record
                            colCSVErrors.Add(CreateValueRequiredError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", intRowNumber))
                        ' Values longer than 15 characters are rejected rather than cut short.
                        Case CStr(trdImport("PlannedNourishmentAlternativeName")).Length > 15
                            'If Length of PlannedNourishmentAlternativeName exceeds 15 chars, add this to the error list and skip to next record
                            colCSVErrors.Add(CreateValueTooLongError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", CStr(trdImport("PlannedNourishmentAlternativeName")), 15, intRowNumber))
                        ' An empty date passes. Only a value that is present but not a date is
                        ' rejected.
                        Case IsDBNull(trdImport("PlannedNourishmentStartDate")) = False And IsDate(trdImport("PlannedNourishmentStartDate")) = False
                            'If PlannedNourishmentStartDate is not a date data type, add this to the error list and skip to next record
                            colCSVErrors.Add(CreateValueNotDateError("PlannedNourishmentStartDate", "Planned Nourishment Start Date", CStr(trdImport("PlannedNourishmentStartDate")), intRowNumber))
                        ' As with the date, empty numeric fields pass and only non-numeric text is
                        ' rejected. The same rule applies to the three checks that follow.
                        Case IsDBNull(trdImport("NourishmentTimeIncrement")) = False And IsNumeric(trdImport("NourishmentTimeIncrement")) = False
                            'If NourishmentTimeIncrement field is not numeric, add this to the error list and skip to next record
                            colCSVErrors.Add(CreateValueNotNumericError("NourishmentTimeIncrement", "Nourishment Time Increment", CStr(trdImport("NourishmentTimeIncrement")), intRowNumber))
                        Case IsDBNull(trdImport("MobilizationCost")) = False And IsNumeric(trdImport("MobilizationCost")) = False
                            'If MobilizationCost field is not numeric, add this to the error list and skip to next record
                            colCSVErrors.Add(CreateValueNotNumericError("MobilizationCost", "Mobilization Cost", CStr(trdImport("MobilizationCost")), intRowNumber))
                        Case IsDBNull(trdImport("DefaultBorrowToPlacementRatio")) = False And IsNumeric(trdImport("DefaultBorrowToPlacementRatio")) = False
                            'If DefaultBorrowToPlacementRatio field is not numeric, add this to the error list and skip to next record
                            colCSVErrors.Add(CreateValueNotNumericError("DefaultBorrowToPlacementRatio", "Default Borrow To Placement Ratio", CStr(trdImport("DefaultBorrowToPlacementRatio")), intRowNumber))
                        Case IsDBNull(trdImport("NourishmentMobilizationThreshold")) = False And IsNumeric(trdImport("NourishmentMobilizationThreshold")) = False
                            'If NourishmentMobilizationThreshold field is not numeric, add this to the error list and skip to next record
                            colCSVErrors.Add(CreateValueNotNumericError("NourishmentMobilizationThreshold", "Nourishment Mobilization Threshold", CStr(trdImport("NourishmentMobilizationThreshold")), intRowNumber))
                        Case Else
                            '*******************************************************************************************************
                            'Identify if the New Data in memory already is in the PlannedNourishmentAlternative table
                            '*******************************************************************************************************
                            intFnd = alExistingAlternativeNames.IndexOf(CStr(trdImport("PlannedNourishmentAlternativeName")).ToUpper)
                            If intFnd = -1 Then
                                'Make sure the pnt type in consistent with tblPlannedNourishmentType
                                'Pull in ID from alAlternativeTypeIDs collection corresponding to the index of the AlternativeType name
                                drNewRow = dtPondData.NewRow
                                If IsDBNull(trdImport("PlannedNourishmentType")) = False Then
                                    intFnd = alAlternativeTypeNames.IndexOf(CStr(trdImport("PlannedNourishmentType")).ToUpper)
                                    If intFnd <> -1 Then
                                        drNewRow("PlannedNourishmentAlternativeType") = alAlternativeTypeIDs.Item(intFnd)
                                    Else
                                        ' The list holds uppercase names, so the literal must be
                                        ' uppercase to match.
                                        intFnd = alAlternativeTypeNames.IndexOf("NULL")
                                        If intFnd <> -1 Then
                                            colCSVErrors.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeType", _
                                                                                                 "Planned Nourishment Alternative Type", _
                                                                                                 CStr(trdImport("PlannedNourishmentType")), _
                                                                                                 "NULL", _
                                                                                                 intRowNumber))
                                            drNewRow("PlannedNourishmentAlternativeType") = alAlternativeTypeIDs.Item(intFnd)
                                        Else
                                            colCSVErrors.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeType", _
                                                                                                 "Planned Nourishment Alternative Type", _
                                                                                                 CStr(trdImport("PlannedNourishmentType")), "", intRowNumber))
                                        End If
                                    End If
                                Else
                                    intFnd = alAlternativeTypeNames.IndexOf("NULL")
                                    If intFnd <> -1 Then
                                        colCSVErrors.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeType", _
                                                                                             "Planned Nourishment Alternative Type", "", _
                                                                                             "NULL", intRowNumber))
                                        drNewRow("PlannedNourishmentAlternativeType") = alAlternativeTypeIDs.Item(intFnd)
                                    Else
                                        colCSVErrors.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeType", _
                                                                                             "Planned Nourishment Alternative Type", "", "", intRowNumber))
                                    End If
                                End If
                                ' Values are copied as read from the CSV. Empty fields arrive as
                                ' DBNull and are stored as null, since the checks above only
                                ' reject non-empty values of the wrong kind.
                                drNewRow("PlannedNourishmentAlternativeName") = trdImport("PlannedNourishmentAlternativeName")
                                drNewRow("PlannedNourishmentAlternativeDescription") = trdImport("PlannedNourishmentAlternativeDescription")
                                drNewRow("PlannedNourishmentStartDate") = trdImport("PlannedNourishmentStartDate")
                                drNewRow("NourishmentTimeIncrement") = trdImport("NourishmentTimeIncrement")
                                drNewRow("MobilizationCost") = trdImport("MobilizationCost")
                                drNewRow("DefaultBorrowToPlacementRatio") = trdImport("DefaultBorrowToPlacementRatio")
                                drNewRow("NourishmentMobilizationThreshold") = trdImport("NourishmentMobilizationThreshold")
                                dtPondData.Rows.Add(drNewRow)
                                intRecordsImported = intRecordsImported + 1
                                alExistingAlternativeNames.Add(CStr(trdImport("PlannedNourishmentAlternativeName")).ToUpper)
                            Else
                                'This is a duplicate row in data, so add this to the duplicate error list and skip to next record
                                colCSVErrors.Add(CreateDuplicateRecordError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", CStr(trdImport("PlannedNourishmentAlternativeName")), intRowNumber))
                            End If
                    End Select
                End While
                trdImport.Close()
                trdImport = Nothing
                '******************************************************************************************************************
                'If we are overwritting the existing records with new tow data, then delete Planned Nourishment Altenatives table
                '******************************************************************************************************************
                If blnOverwrite Then
                    strSql = "DELETE * FROM tblPlannedNourishmentAlternative"
                    cmdPondDBExecute.Connection = cnPondDB
                    cmdPondDBExecute.CommandText = strSql
                    cmdPondDBExecute.ExecuteNonQuery()
                End If
                '**********************************************************************************************************
                'Update the PlannedNourishmentAlternative table with the data from the DataTable array dtPondData
                '**********************************************************************************************************
                daPondData.Update(dtPondData)
                '*********************************************************************************************************
                'Report out any errors encountered during import
                '*********************************************************************************************************
                blnErrorsOccurred = (colCSVErrors.Count > 0)
                If blnImportLog Then
                    ' The row count is passed so the log shows how many rows were imported
                    ' alongside any errors.
                    WriteImportErrorsToLog(swOutputFile, colCSVErrors, "Planned Nourishment Alternative", intRecordsImported)
                End If
            Else
                'Error connecting to the database, inform user and quit import, set error flags
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                ' Same -1 and error flag as the other abort paths, so callers handle a failed
                ' connection like any other failed import.
                intRecordsImported = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("PLANNED NOURISHMENT IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch ex As Exception
            'An unforeseen error has occurred, set error flags and report
            WriteUnhandledError("ImportPlannedNourishmentAlternativesFromCSV", "modImportTemplates", ex, "")
            ' An unexpected failure anywhere above ends here. Rows inserted before the failure are
            ' not reflected in the returned count.
            intRecordsImported = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("PLANNED NOURISHMENT IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            '****************************************************************************************
            'Clean-up
            '****************************************************************************************
            disconnectFromData(cnPondDB)
            disconnectFromData(objCSVConnection)
            cnPondDB = Nothing
            cmdPondDBExecute = Nothing
            drNewRow = Nothing
            dtPondData = Nothing
            cbPondData = Nothing
            daPondData = Nothing
            objCSVConnection = Nothing
            trdImport = Nothing
            cmdCSVExecute = Nothing
            ' Setting the return value in Finally makes it the value returned on every path.
            ImportPlannedNourishmentAlternativesFromCSV = intRecordsImported
        End Try
    End Function
End Module
