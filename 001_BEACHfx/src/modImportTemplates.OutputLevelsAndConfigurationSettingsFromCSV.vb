' Imports two CSV templates into the main database: output level rows into tblOutputControl and
' configuration setting values into tblConfigurationSettings. Both functions follow the same path.
' They connect to the main database, split the CSV path into folder and file name, and open that
' folder as a Jet text data source. They then load the existing tags upper-cased, read each CSV
' row, validate it, and update only rows whose tag already exists, so no rows are inserted.
' Rejected rows become error objects that are logged at the end, and each function returns the
' number of rows applied, or -1 on failure.
Imports System.Data.OleDb
Imports System.IO

Partial Module modImportTemplates

#Region "Initialization"

    ''' <summary>
    ''' Returns how many CSV rows were applied to tblOutputControl, or -1 if the connection, the CSV
    ''' read or an unexpected exception fails; blnErrorsOccurred comes back true if any row was
    ''' rejected or the import failed. blnOverwrite only selects which header line is logged.
    ''' </summary>
    Public Function ImportOutputLevelsFromCSV(ByRef strCSVFilePath As String, _
                                              ByRef blnOverwrite As Boolean, _
                                              ByRef blnImportLog As Boolean, _
                                              ByRef swOutputFile As System.IO.StreamWriter, _
                                              ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strCSVPath As String = ""
        Dim strCSVFile As String = ""
        Dim excelDataReader As OleDbDataReader = Nothing

        Dim intRecordsUpdated As Integer = 0
        Dim strSQL As String = ""

        Dim excelConnection As OleDbConnection = Nothing
        Dim excelCommand As OleDbCommand = Nothing
        Dim connection As OleDbConnection = Nothing
        Dim ucfCommand As OleDbCommand = Nothing
        Dim da As OleDbDataAdapter
        Dim cb As OleDbCommandBuilder
        ' Holds one error object per rejected CSV row; its Count is used both for numbering rows
        ' and for the final error flag.
        Dim colImportErrors As Collection = Nothing
        ' Existing tags, trimmed and upper-cased, so that CSV tags can be matched regardless of
        ' case or surrounding spaces.
        Dim alOutputLevels As ArrayList = Nothing
        Dim intNumDelimiter As Integer = 0

        Try
            connection = New OleDbConnection
            ucfCommand = New OleDbCommand
            da = New OleDbDataAdapter
            cb = New OleDbCommandBuilder
            colImportErrors = New Collection

            ' Cleared before any work so that the caller only sees true when a row is rejected or
            ' a failure branch sets it.
            blnErrorsOccurred = False

            If connectToData(connection, "") Then   ' Main Database
                'Create schema file so that long text columns retrieve all text
                intNumDelimiter = strCSVFilePath.LastIndexOf("\")
                ' Splits at the last backslash, e.g. "C:\Data\Levels.csv" gives index 7, folder
                ' "C:\Data" and file "Levels.csv". A path ending in a backslash leaves both parts
                ' empty.
                If intNumDelimiter <> strCSVFilePath.Length - 1 Then
                    strCSVPath = strCSVFilePath.Substring(0, intNumDelimiter)
                    strCSVFile = strCSVFilePath.Substring(intNumDelimiter + 1)
                End If
                CreateCSVSchemaFile(strCSVPath, strCSVFile, ImportType.NotSpecified)

                ' The Jet text driver treats the folder as the database and each file in it as a
                ' table; HDR=YES makes the first CSV line supply the column names read below as
                ' "Tag", "OutputControlFlag" and "SortOrder".
                Dim strConnection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strCSVPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                excelConnection = New OleDbConnection(strConnection.Trim)
                excelConnection.Open()

                'get output level tags from database
                alOutputLevels = New ArrayList

                ' DISTINCT keeps each tag once; the NULL filter keeps GetString below from meeting
                ' DBNull.
                strSQL = "SELECT DISTINCT oc.Tag " & _
                         "FROM tblOutputControl oc " & _
                         "WHERE oc.Tag IS NOT NULL;"

                ucfCommand = New OleDbCommand(strSQL, connection)
                Dim reader As OleDbDataReader = ucfCommand.ExecuteReader
                While reader.Read
                    alOutputLevels.Add(reader.GetString(0).Trim.ToUpper())
                End While
                reader.Close()

                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import/Update Output Levels")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()

                    If Not blnOverwrite Then
                        swOutputFile.WriteLine("Appending to existing Output Levels")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Output Levels")
                    End If

                End If

                ' The file name is bracketed so that the dot in a name like "Levels.csv" is read
                ' as part of the table name.
                strSQL = "SELECT * FROM [" & strCSVFile & "]"
                excelCommand = New OleDbCommand
                excelCommand.CommandText = strSQL
                excelCommand.Connection = excelConnection
                ' A separate Try so that a wrong or unreadable template gets its own message; Exit
                ' Function still runs the outer Finally, which returns the -1 set here.
                Try
                    excelDataReader = excelCommand.ExecuteReader
                Catch ex As Exception
                    Dim strMsg As String = "Error updating data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMsg, MsgBoxStyle.Critical, "Output Level Update Aborted")
                    intRecordsUpdated = -1
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("OUTPUT LEVEL UPDATE FAILED")
                        swOutputFile.WriteLine(strMsg)
                    End If
                    Exit Function
                End Try

                Dim intCurrentRecord As Integer = 0
                With excelDataReader
                    While .Read
                        intCurrentRecord = intRecordsUpdated + colImportErrors.Count + 1 + 1
                        'check for required and missing values, errors
                        Select Case True
                            Case IsDBNull(excelDataReader.Item("Tag"))
                                colImportErrors.Add(CreateValueRequiredError("Tag", "Tag", intCurrentRecord))
                            Case IsDBNull(excelDataReader.Item("OutputControlFlag"))
                                colImportErrors.Add(CreateValueNotBooleanError("OutputControlFlag", "Output Control Flag", "", intCurrentRecord))
                            ' The DBNull case above has already been excluded, so CStr here only
                            ' sees text; any value other than TRUE or FALSE in any case, e.g.
                            ' "Yes", is rejected.
                            Case Not IsDBNull(excelDataReader.Item("OutputControlFlag")) And _
                            (CStr(excelDataReader.Item("OutputControlFlag")).ToUpper <> "TRUE" And CStr(excelDataReader.Item("OutputControlFlag")).ToUpper <> "FALSE")
                                colImportErrors.Add(CreateValueNotBooleanError("OutputControlFlag", "Output Control Flag", excelDataReader.Item("OutputControlFlag"), intCurrentRecord))
                            Case IsDBNull(excelDataReader.Item("SortOrder"))
                                colImportErrors.Add(CreateValueRequiredError("SortOrder", "Sort Order", intCurrentRecord))
                            Case Not IsNumeric(excelDataReader.Item("SortOrder"))
                                colImportErrors.Add(CreateValueNotNumericError("SortOrder", "Sort Order", excelDataReader.Item("SortOrder"), intCurrentRecord))
                            Case Else
                                ' intNumDelimiter is reused here as the index of the matching tag,
                                ' with -1 meaning the tag is not in the table.
                                intNumDelimiter = alOutputLevels.IndexOf(CStr(excelDataReader.Item("Tag")).Trim.ToUpper)
                                If intNumDelimiter <> -1 Then
                                    ' Jet OLE DB binds ? placeholders by position, so the
                                    ' parameters below must be added in this same order; their
                                    ' names are ignored. Comparing UCase(oc.Tag) with the
                                    ' upper-cased stored tag makes the match case-insensitive.
                                    strSQL = "update tblOutputControl oc set oc.OutputControlFlag = ?" & _
                                             ", oc.SortOrder = ?" & _
                                             " where UCase(oc.Tag) = ?"
                                    ucfCommand.CommandText = strSQL
                                    ucfCommand.Connection = connection
                                    ucfCommand.Parameters.Clear()
                                    ' Stored as a Boolean: true only for "TRUE" in any case, and
                                    ' false for "FALSE", which is the only other value that passes
                                    ' validation.
                                    ucfCommand.Parameters.AddWithValue("@OutputControlFlag", CStr(excelDataReader.Item("OutputControlFlag")).ToUpper = "TRUE")
                                    ucfCommand.Parameters.AddWithValue("@SortOrder", excelDataReader.Item("SortOrder"))
                                    ucfCommand.Parameters.AddWithValue("@Tag", alOutputLevels(intNumDelimiter))
                                    ucfCommand.ExecuteNonQuery()
                                    ' Counts CSV rows applied, not database rows changed; the
                                    ' ExecuteNonQuery result is not read.
                                    intRecordsUpdated = intRecordsUpdated + 1
                                Else
                                    colImportErrors.Add(CreateRecordToUpdateNotFoundError("Tag", "Tag", CStr(excelDataReader.Item("Tag")), intCurrentRecord))
                                End If
                        End Select  'check for missing values, incomplete specifications
                    End While    'has data to read
                    .Close()
                End With
                ' Errors only from row validation or unknown tags; failures before this point set
                ' the flag in their own branches.
                blnErrorsOccurred = colImportErrors.Count > 0
                If blnImportLog Then
                    ' The error list and the update count are passed on so the log can report both
                    ' the rejected rows and the total applied.
                    WriteImportErrorsToLog(swOutputFile, colImportErrors, "Output Level", intRecordsUpdated)
                End If
            Else
                ' Reached when connectToData reports no connection; nothing is read from the CSV.
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                intRecordsUpdated = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("OUTPUT LEVEL UPDATE FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch excepOLEDB As OleDbException When excepOLEDB.ErrorCode = -2147217865
            MessageBox.Show("tblOutputControl could not be found in the database.", "Error:  Missing data structure!")
            intRecordsUpdated = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("OUTPUT LEVEL UPDATE FAILED")
                swOutputFile.WriteLine("Error Message: " & excepOLEDB.Message)
            End If
        Catch ex As Exception
            ' The empty last argument means no SQL text is passed with the error, unlike the
            ' configuration import.
            WriteUnhandledError("ImportOutputLevelsFromCSV", "modImportTemplates", ex, "")
            intRecordsUpdated = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("OUTPUT LEVEL UPDATE FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' Finally runs on every path, including the early Exit Function, so both connections
            ' are released however the import ends.
            disconnectFromData(connection)  ' Main Database
            disconnectFromData(excelConnection)  ' Excel Import Template

            connection = Nothing
            ucfCommand = Nothing
            excelConnection = Nothing
            excelDataReader = Nothing
            excelCommand = Nothing

            ' The return value is assigned here, so the -1 set by any failure branch reaches the
            ' caller.
            ImportOutputLevelsFromCSV = intRecordsUpdated

        End Try

    End Function

    ''' <summary>
    ''' Updates the Value of existing configuration settings from a CSV with Tag and Value columns,
    ''' and returns the count applied or -1 on failure. It follows the same flow as the output level
    ''' import; blnOverwrite plays no part.
    ''' </summary>
    Public Function ImportConfigurationSettingsFromCSV(ByRef strCSVFilePath As String, _
                                                      ByRef blnOverwrite As Boolean, _
                                                      ByRef blnImportLog As Boolean, _
                                                      ByRef swOutputFile As System.IO.StreamWriter, _
                                                      ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strCSVPath As String = ""
        Dim strCSVFile As String = ""
        Dim excelDataReader As OleDbDataReader = Nothing

        Dim intRecordsUpdated As Integer = 0
        Dim strSQL As String = ""

        Dim excelConnection As OleDbConnection = Nothing
        Dim excelCommand As OleDbCommand = Nothing
        Dim connection As OleDbConnection = Nothing
        Dim ucfCommand As OleDbCommand = Nothing
        Dim da As OleDbDataAdapter
        Dim cb As OleDbCommandBuilder
        Dim colImportErrors As Collection = Nothing
        Dim intNumDelimiter As Integer = 0
        Dim alConfigSettingTags As ArrayList = Nothing

        Try
            connection = New OleDbConnection
            ucfCommand = New OleDbCommand
            da = New OleDbDataAdapter
            cb = New OleDbCommandBuilder
            colImportErrors = New Collection

            blnErrorsOccurred = False

            If connectToData(connection, "") Then   ' Main Database

                ' Same split as the output level import, e.g. "C:\Data\Settings.csv" gives folder
                ' "C:\Data" and file "Settings.csv".
                intNumDelimiter = strCSVFilePath.LastIndexOf("\")
                If intNumDelimiter <> strCSVFilePath.Length - 1 Then
                    strCSVPath = strCSVFilePath.Substring(0, intNumDelimiter)
                    strCSVFile = strCSVFilePath.Substring(intNumDelimiter + 1)
                End If

                ' No schema file is created here before opening, unlike the output level import.
                Dim strConnection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strCSVPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                excelConnection = New OleDbConnection(strConnection.Trim)
                excelConnection.Open()

                ' Existing tags, trimmed and upper-cased, used to reject CSV rows that name a
                ' setting not already in the table.
                alConfigSettingTags = New ArrayList

                strSQL = "SELECT DISTINCT cs.Tag " & _
                         "FROM tblConfigurationSettings cs " & _
                         "WHERE cs.Tag IS NOT NULL;"

                ucfCommand = New OleDbCommand(strSQL, connection)
                Dim reader As OleDbDataReader = ucfCommand.ExecuteReader
                While reader.Read
                    alConfigSettingTags.Add(reader.GetString(0).Trim.ToUpper())
                End While
                reader.Close()

                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Configuration Settings")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("Updating values for existing Configuration Settings")
                End If

                strSQL = "SELECT * FROM [" & strCSVFile & "]"

                excelCommand = New OleDbCommand
                excelCommand.CommandText = strSQL
                excelCommand.Connection = excelConnection
                ' A separate Try so that an unreadable template is reported on its own; the outer
                ' Finally still returns the -1 set here.
                Try
                    excelDataReader = excelCommand.ExecuteReader
                Catch ex As Exception
                    Dim strMsg As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMsg, MsgBoxStyle.Critical, "Configuration Setting Import Aborted")
                    intRecordsUpdated = -1
                    blnErrorsOccurred = True
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("CONFIGURATION SETTINGS VALUE IMPORT FAILED")
                        swOutputFile.WriteLine(strMsg)
                    End If
                    Exit Function
                End Try

                intRecordsUpdated = 0  ' reset counter for configuration settings updated
                Dim intCurrentRecord As Integer = 0

                With excelDataReader
                    While .Read
                        ' Position of the data row in the file: rows processed so far, plus one
                        ' for the header and one for this row.
                        intCurrentRecord = intRecordsUpdated + colImportErrors.Count + 1 + 1
                        'check for required and missing values, errors
                        Select Case True
                            Case IsDBNull(excelDataReader.Item("Tag"))
                                colImportErrors.Add(CreateValueRequiredError("Tag", "Tag", intCurrentRecord))
                            ' Checks run in order and stop at the first match, so a missing Tag is
                            ' reported rather than a missing or non-numeric Value.
                            Case IsDBNull(excelDataReader.Item("Value"))
                                colImportErrors.Add(CreateValueRequiredError("Value", "Value", intCurrentRecord))
                            ' Only numeric values are accepted, but the raw reader value is passed
                            ' to the update, not a converted number.
                            Case Not IsNumeric(excelDataReader.Item("Value"))
                                colImportErrors.Add(CreateValueNotNumericError("Value", "Value", excelDataReader.Item("Value"), intCurrentRecord))
                            Case Else
                                intNumDelimiter = alConfigSettingTags.IndexOf(CStr(excelDataReader.Item("Tag")).Trim.ToUpper)
                                If intNumDelimiter <> -1 Then
                                    ' The brackets keep the column name Value from being read as
                                    ' an SQL keyword; the two ? placeholders are filled by
                                    ' position.
                                    strSQL = "update tblConfigurationSettings cs set cs.[Value] = ?" & _
                                             " where UCase(cs.Tag) = ?"
                                    ucfCommand.CommandText = strSQL
                                    ucfCommand.Connection = connection
                                    ucfCommand.Parameters.Clear()
                                    ' Added before @Tag because binding is by position, matching
                                    ' the order of the placeholders.
                                    ucfCommand.Parameters.AddWithValue("@Value", excelDataReader.Item("Value"))
                                    ucfCommand.Parameters.AddWithValue("@Tag", alConfigSettingTags(intNumDelimiter))
                                    ucfCommand.ExecuteNonQuery()
                                    ' Counts rows applied to the table, which may differ from the
                                    ' number of CSV rows read.
                                    intRecordsUpdated = intRecordsUpdated + 1
                                Else
                                    ' A well-formed row whose tag is not in the table is rejected;
                                    ' no new setting is inserted.
                                    colImportErrors.Add(CreateRecordToUpdateNotFoundError("Tag", "Tag", CStr(excelDataReader.Item("Tag")), intCurrentRecord))
                                End If
                        End Select  'check for missing values, incomplete specifications
                    End While    'has data to read
                    .Close()
                End With
                ' Set from rejected rows only; the failure branches set the flag themselves.
                blnErrorsOccurred = colImportErrors.Count > 0
                If blnImportLog Then
                    WriteImportErrorsToLog(swOutputFile, colImportErrors, "Configuration Setting", intRecordsUpdated)
                End If
            Else
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                intRecordsUpdated = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("CONFIGURATION SETTING IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If
        Catch ex As Exception
            WriteUnhandledError("ImportConfigurationSettingsFromCSV", "modImportTemplates", ex, strSQL)
            intRecordsUpdated = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("CONFIGURATION SETTING IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally
            ' Runs on every path, including the early Exit Function, releasing both the database
            ' and CSV connections.
            disconnectFromData(connection)  ' Main Database
            disconnectFromData(excelConnection)  ' Excel Import Template

            connection = Nothing
            ucfCommand = Nothing
            excelConnection = Nothing
            excelDataReader = Nothing
            excelCommand = Nothing

            ' Assigned in Finally so that the -1 from any failure branch, or the update count, is
            ' what the caller receives.
            ImportConfigurationSettingsFromCSV = intRecordsUpdated

        End Try

    End Function

#End Region

End Module
