' Imports damage element type records from a CSV template into tblDamageElementType, either
' appending to or replacing the existing rows. The CSV is read through the Jet text driver on its
' own connection, while the database rows are loaded into a DataTable through a data adapter. Each
' CSV record is validated field by field; records that pass and whose number and code are both new
' become rows, and the rest become messages in a collection. The function returns how many rows
' were added, or -1 when the import fails, and reports validation problems through a log writer
' and a ByRef flag.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb

Partial Module modImportTemplates

    ''' <summary>
    ''' Returns the number of rows added, or -1 on failure; the value is assigned in the Finally
    ''' block so every exit path sets it. blnErrorsOccurred is an output that is true after any
    ''' validation or runtime error, and swOutputFile is written to only when blnImportLog is True.
    ''' </summary>
    Public Function ImportDamageElementTypesFromCSV(ByRef strCSVFilePath As String,
                                                    ByRef blnOverwrite As Boolean,
                                                    ByRef blnImportLog As Boolean,
                                                    ByRef swOutputFile As System.IO.StreamWriter,
                                                    ByRef blnErrorsOccurred As Boolean) As Integer

        ' strDir and strFile stay empty when the path ends in a backslash, because the split below
        ' is skipped.
        Dim strDir As String = ""
        Dim strFile As String = ""
        Dim red As OleDbDataReader = Nothing
        Dim lngRecCount As Integer = 0
        Dim strDEtCodes As String = ""
        Dim conn As OleDbConnection = Nothing
        Dim csv_cmd As OleDbCommand = Nothing
        Dim conData As OleDbConnection = Nothing 'connect to database
        Dim cmdData As OleDbCommand = Nothing
        Dim da As OleDbDataAdapter = Nothing
        Dim dbCB As OleDbCommandBuilder = Nothing
        Dim dt As DataTable = Nothing
        Dim r As DataRow = Nothing
        ' Two parallel lists of keys already taken: the numbers and the upper-cased codes, from
        ' the table and from records accepted in this run.
        Dim oDEtNums As ArrayList = Nothing
        Dim oDEtCodes As ArrayList = Nothing
        ' Stays Nothing in append mode, so the transaction assignments below hand Nothing to the
        ' commands and the adapter writes without a transaction.
        Dim trnData As OleDbTransaction = Nothing
        ' Reused for both the number lookup and the code lookup; -1 after both means the record is
        ' new.
        Dim intDamageElementTypeNumberIndex As Integer = 0 'key field index

        Try
            conData = New OleDbConnection
            cmdData = New OleDbCommand
            da = New OleDbDataAdapter
            dbCB = New OleDbCommandBuilder
            ' Holds one message per rejected record, and its Count feeds the record numbering in
            ' the loop.
            Dim c As New Collection 'collection used to hold validation error messages

            blnErrorsOccurred = False

            ' Defaults used when an optional numeric CSV field is empty; the condemnation ratio
            ' defaults to 0.5 and the others to 0.
            Dim dblLinearElementDivisionLength As Double = 0
            Dim dblElevationOffset As Double = 0
            Dim dblElevationVariability As Double = 0
            Dim dblCondemnationRatio As Double = 0.5

            'connect to database so we can append records to existing data
            If connectToData(conData, "") Then

                'derive path and file name from the CSV file path selected
                Dim intCurrentPos As Integer = strCSVFilePath.LastIndexOf("\")

                'make sure we got a file name, and not just a path...
                If intCurrentPos <> (Len(strCSVFilePath) - 1) Then
                    ' For "C:\t\de.csv", strDir is "C:\t" and strFile is "de.csv". With no
                    ' backslash, LastIndexOf gives -1 and Substring(0, -1) throws, so the outer
                    ' Catch reports a failure.
                    strDir = strCSVFilePath.Substring(0, intCurrentPos)
                    strFile = strCSVFilePath.Substring(intCurrentPos + 1)
                End If

                ' Called before the CSV is queried, with the folder and file that the text
                ' connection below reads.
                CreateCSVSchemaFile(strDir, strFile, ImportType.DamageElementTypes)

                ' For the Jet text driver the folder is the data source and each file is a table;
                ' HDR=YES makes the first line the column names, which is why fields are read by
                ' name below.
                Dim connectString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" &
                                                 "Data Source=" & strDir &
                   ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                'open a connection to a text driver using the standard connectionstring
                conn = New OleDbConnection(connectString.Trim)
                conn.Open()

                cmdData = New OleDbCommand
                cmdData.Connection = conData

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Damage Element Types")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()

                    If blnOverwrite = False Then
                        swOutputFile.WriteLine("Appending to existing Damage Element Types")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Damage Element Types")
                    End If
                End If

                oDEtNums = New ArrayList
                oDEtCodes = New ArrayList

                ' Keys are only loaded when appending. With overwrite both lists start empty,
                ' because the existing rows are deleted below.
                If blnOverwrite = False Then
                    'get existing data so we can validate unique key values...
                    strDEtCodes = "SELECT DISTINCT de.DamageElementTypeNumber, UCase(de.DamageElementTypeCode) FROM tblDamageElementType de " &
                                    "WHERE de.DamageElementTypeNumber IS NOT NULL AND de.DamageElementTypeCode IS NOT NULL;"

                    Dim dcmdData As New OleDbCommand(strDEtCodes, conData)

                    ' The query upper-cases codes in SQL so that they match the ToUpper codes from
                    ' the CSV, making the code check case-insensitive: "abc" in the CSV collides
                    ' with a stored "ABC".
                    Dim dr As OleDbDataReader = dcmdData.ExecuteReader
                    With dr
                        Do While .Read()
                            oDEtNums.Add(CInt(dr.GetValue(0)))
                            oDEtCodes.Add(CStr(dr.GetValue(1)))
                        Loop
                        .Close()
                    End With
                End If

                ' The file name, in brackets, is the table name for the text driver.
                strDEtCodes = "SELECT * FROM " & "[" & strFile & "]"

                'open recordset for the CSV file
                csv_cmd = New OleDbCommand
                csv_cmd.CommandText = strDEtCodes
                csv_cmd.Connection = conn
                Try
                    red = csv_cmd.ExecuteReader
                Catch ex As Exception
                    ' Opening the reader is where a wrong or malformed template shows up, so this
                    ' message points the user at the file choice.
                    Dim strMsg As String = "Error importing data: " & ex.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMsg, MsgBoxStyle.Critical, "Damage Element Type Import Aborted")
                    lngRecCount = -1
                    blnErrorsOccurred = True
                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("DAMAGE ELEMENT TYPE IMPORT FAILED")
                        swOutputFile.WriteLine(strMsg)
                    End If
                    ' Leaves both Try blocks, so the Finally still runs, closes the connections
                    ' and returns -1.
                    GoTo errExit
                End Try

                'if we are overwriting, delete records in data before beginning appending process...
                If blnOverwrite = True Then
                    ' Runs only after the CSV reader opened. Every later rejected record is simply
                    ' missing from the rebuilt table. The delete shares a transaction with da.Update
                    ' below, so if a later step throws, the existing records are kept.
                    strDEtCodes = "DELETE * FROM tblDamageElementType"

                    cmdData.Connection = conData
                    ' OleDb requires every command run on a connection with a pending local
                    ' transaction to carry that transaction, so the select, insert, update and
                    ' delete commands below are all given trnData.
                    trnData = conData.BeginTransaction()
                    cmdData.Transaction = trnData
                    cmdData.CommandText = strDEtCodes
                    cmdData.ExecuteNonQuery()
                End If

                'now append the records to the database from the CSV file
                strDEtCodes = "SELECT * FROM tblDamageElementType;"

                da = New OleDbDataAdapter(strDEtCodes, conData)
                da.SelectCommand.Transaction = trnData
                dt = New DataTable("tblDamageElementType")
                ' Fill gives dt the table's columns, which NewRow needs. In overwrite mode it runs
                ' inside the transaction after the delete, so it returns no existing rows.
                da.Fill(dt)

                'use this to build the update and insert commands on the data adapter
                'with the sql we just used to create the datatable...
                dbCB = New OleDbCommandBuilder(da)

                'must explicitly define these update,insert,delete commands for access when doing batch updates...
                da.InsertCommand = dbCB.GetInsertCommand
                ' Only inserts are produced by this import, but all three commands are set and
                ' tied to the transaction.
                da.DeleteCommand = dbCB.GetDeleteCommand
                da.UpdateCommand = dbCB.GetUpdateCommand
                da.InsertCommand.Transaction = trnData
                da.DeleteCommand.Transaction = trnData
                da.UpdateCommand.Transaction = trnData

                'loop through the recordset.  Check fields for valid data and append records to the data
                lngRecCount = 0
                ' Identifies the record in validation messages, counted as a line in the CSV file.
                Dim lngErrorRecNum As Integer = 0 'record number being checked - used for validation error messages
                With red
                    Do While .Read()
                        'the record number to be processed.  because of the odd way OleDbDataReader reads records we have to
                        'keep track of it this way
                        lngErrorRecNum = (lngRecCount + c.Count + 1) + 1
                        ' The first true case wins, so a record gets at most one message, for its
                        ' first failing check in the order listed, and is then skipped.
                        Select Case True
                                'All fields are required so check for missing values
                            Case IsDBNull(red("DamageElementTypeNumber"))
                                c.Add(CreateValueRequiredError("DamageElementTypeNumber", "Damage Element Type Number", lngErrorRecNum))
                                'test to make sure required values with numeric types are numeric
                            Case Not IsNumeric(red("DamageElementTypeNumber"))
                                c.Add(CreateValueNotNumericError("DamageElementTypeNumber", "Damage Element Type Number", red("DamageElementTypeNumber"), lngErrorRecNum))
                            Case IsDBNull(red("DamageElementTypeCode"))
                                c.Add(CreateValueRequiredError("DamageElementTypeCode", "Damage Element Type Code", lngErrorRecNum))
                            ' Codes longer than 10 characters are rejected; a code of exactly 10
                            ' passes.
                            Case CStr(red("DamageElementTypeCode")).Length > 10
                                c.Add(CreateValueTooLongError("DamageElementTypeCode", "Damage Element Type Code", red("DamageElementTypeCode"), 10, lngErrorRecNum))
                            Case IsDBNull(red("DamageElementTypeDescription"))
                                c.Add(CreateValueRequiredError("DamageElementTypeDescription", "Damage Element Type Description", lngErrorRecNum))
                            ' A missing flag is reported as not boolean with an empty value, so
                            ' the three flags are required.
                            Case IsDBNull(red("LinearElement"))
                                c.Add(CreateValueNotBooleanError("LinearElement", "Linear Element", "", lngErrorRecNum))
                            ' The previous case has already caught null, so the field has a value
                            ' here. Only "true" or "false", in any letter case, pass; "yes" or "1"
                            ' is rejected.
                            Case Not IsDBNull(red("LinearElement")) And CStr(red("LinearElement")).ToUpper <> "TRUE" And CStr(red("LinearElement")).ToUpper <> "FALSE"
                                c.Add(CreateValueNotBooleanError("LinearElement", "Linear Element", red("LinearElement"), lngErrorRecNum))
                            ' Optional numeric fields pass when empty and get the defaults later;
                            ' only a non-empty non-numeric value is an error.
                            Case Not IsDBNull(red("LinearElementDivisionLength")) And Not IsNumeric(red("LinearElementDivisionLength"))
                                c.Add(CreateValueNotNumericError("LinearElementDivisionLength", "Linear Element Division Length", red("LinearElementDivisionLength"), lngErrorRecNum))
                            Case IsDBNull(red("AutoLocateElevation"))
                                c.Add(CreateValueNotBooleanError("AutoLocateElevation", "Auto Locate Elevation", "", lngErrorRecNum))
                            Case Not IsDBNull(red("AutoLocateElevation")) And CStr(red("AutoLocateElevation")).ToUpper <> "TRUE" And CStr(red("AutoLocateElevation")).ToUpper <> "FALSE"
                                c.Add(CreateValueNotBooleanError("AutoLocateElevation", "Auto Locate Elevation", red("AutoLocateElevation"), lngErrorRecNum))
                            Case Not IsDBNull(red("ElevationOffset")) And Not IsNumeric(red("ElevationOffset"))
                                c.Add(CreateValueNotNumericError("ElevationOffset", "Elevation Offset", red("ElevationOffset"), lngErrorRecNum))
                            Case Not IsDBNull(red("ElevationVariability")) And Not IsNumeric(red("ElevationVariability"))
                                c.Add(CreateValueNotNumericError("ElevationVariability", "Elevation Variability", red("ElevationVariability"), lngErrorRecNum))
                            Case Not IsDBNull(red("CondemnationRatio")) And Not IsNumeric(red("CondemnationRatio"))
                                c.Add(CreateValueNotNumericError("CondemnationRatio", "Condemnation Ratio", red("CondemnationRatio"), lngErrorRecNum))
                            Case IsDBNull(red("CondemnableFlag"))
                                c.Add(CreateValueNotBooleanError("CondemnableFlag", "Condemnable Flag", "", lngErrorRecNum))
                            Case Not IsDBNull(red("CondemnableFlag")) And CStr(red("CondemnableFlag")).ToUpper <> "TRUE" And CStr(red("CondemnableFlag")).ToUpper <> "FALSE"
                                c.Add(CreateValueNotBooleanError("CondemnableFlag", "Condemnable Flag", red("CondemnableFlag"), lngErrorRecNum))
                            Case Else
                                'check for a duplicate based on intDamageElementTypeNumberIndex
                                intDamageElementTypeNumberIndex = oDEtNums.IndexOf(CInt(red("DamageElementTypeNumber")))
                                If intDamageElementTypeNumberIndex = -1 Then
                                    intDamageElementTypeNumberIndex = oDEtCodes.IndexOf(CStr(red("DamageElementTypeCode")).ToUpper)
                                    If intDamageElementTypeNumberIndex <> -1 Then
                                        c.Add(CreateDuplicateRecordError("DamageElementTypeCode", "Damage Element Type Code", red("DamageElementTypeCode"), lngErrorRecNum))
                                    End If
                                Else
                                    c.Add(CreateDuplicateRecordError("DamageElementTypeNumber", "Damage Element Type Number", red("DamageElementTypeNumber"), lngErrorRecNum))
                                End If
                                ' Reached with -1 only when neither key was found. A duplicate
                                ' leaves a non-negative index and skips the insert.
                                If intDamageElementTypeNumberIndex = -1 Then
                                    ' Empty optional fields take the defaults set above; for
                                    ' example, an empty CondemnationRatio is stored as 0.5.
                                    dblLinearElementDivisionLength = CDbl(IIf(IsDBNull(red("LinearElementDivisionLength")), 0, red("LinearElementDivisionLength")))
                                    dblElevationOffset = CDbl(IIf(IsDBNull(red("ElevationOffset")), 0, red("ElevationOffset")))
                                    dblElevationVariability = CDbl(IIf(IsDBNull(red("ElevationVariability")), 0, red("ElevationVariability")))
                                    dblCondemnationRatio = CDbl(IIf(IsDBNull(red("CondemnationRatio")), 0.5, red("CondemnationRatio")))
                                    r = dt.NewRow
                                    r("DamageElementTypeNumber") = red("DamageElementTypeNumber")
                                    r("DamageElementTypeCode") = red("DamageElementTypeCode")
                                    r("DamageElementTypeDescription") = red("DamageElementTypeDescription")
                                    ' The flags are stored as booleans. Validation allowed only
                                    ' TRUE or FALSE, so any value other than "TRUE" becomes False.
                                    r("LinearElement") = CStr(red("LinearElement")).ToUpper = "TRUE"
                                    r("LinearElementDivisionLength") = dblLinearElementDivisionLength
                                    r("AutoLocateElevation") = CStr(red("AutoLocateElevation")).ToUpper = "TRUE"
                                    r("ElevationOffset") = dblElevationOffset
                                    r("ElevationVariability") = dblElevationVariability
                                    r("CondemnationRatio") = dblCondemnationRatio
                                    r("CondemnableFlag") = CStr(red("CondemnableFlag")).ToUpper = "TRUE"
                                    dt.Rows.Add(r)
                                    ' Recording the accepted keys makes a later CSV record with
                                    ' the same number or code a duplicate, even though that record
                                    ' is not yet in the database.
                                    oDEtNums.Add(CInt(red("DamageElementTypeNumber")))
                                    oDEtCodes.Add(CStr(red("DamageElementTypeCode")).ToUpper)
                                    lngRecCount = lngRecCount + 1
                                End If
                        End Select
                    Loop
                    .Close()

                End With

                'append the data
                da.Update(dt)
                ' In overwrite mode this commit makes the delete and the inserts permanent
                ' together. Rows are saved even when some records were rejected; the error flag is
                ' raised afterwards for the caller.
                If trnData IsNot Nothing Then
                    trnData.Commit()
                    trnData = Nothing
                End If

                'write any validation errors to the log file and raise a flag that they occured so the process can be stopped
                blnErrorsOccurred = c.Count > 0

                If blnImportLog = True Then
                    ' Receives the messages and the count of added rows, so the log shows both
                    ' what was imported and what was skipped.
                    WriteImportErrorsToLog(swOutputFile, c, "Damage Element Type", lngRecCount)
                End If

            Else
                ' No CSV work is attempted without the database; the return value is -1 as on
                ' other failures.
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                lngRecCount = -1
                blnErrorsOccurred = True
                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("DAMAGE ELEMENT TYPE IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If

        Catch ex As Exception
            ' trnData is set to Nothing after a commit, so only an uncommitted overwrite
            ' transaction is rolled back.
            If trnData IsNot Nothing Then
                trnData.Rollback()
                trnData = Nothing
            End If
            ' Any runtime error in the import, including a bad path split, failed conversion or
            ' failed update, is reported here and ends with a return value of -1.
            Call WriteUnhandledError("ImportDamageElementTypesFromCSV", "modImportTemplates", ex, "")
            lngRecCount = -1
            blnErrorsOccurred = True
            If blnImportLog = True Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("DAMAGE ELEMENT TYPE IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If

        Finally

            ' Both the database and CSV connections are closed on every exit path, including the
            ' GoTo path and exceptions.
            disconnectFromData(conData)
            disconnectFromData(conn)

            conData = Nothing
            cmdData = Nothing
            r = Nothing
            dt = Nothing
            dbCB = Nothing
            da = Nothing
            conn = Nothing
            red = Nothing
            csv_cmd = Nothing

            'return the record count so we can react accordingly
            ImportDamageElementTypesFromCSV = lngRecCount
        End Try
' Target of the GoTo after a failed CSV read; the Finally block above has already set the return
' value to -1 by the time control reaches here.
errExit:
    End Function

End Module
