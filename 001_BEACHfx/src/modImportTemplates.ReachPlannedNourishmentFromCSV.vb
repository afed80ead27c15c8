Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Partial Module modImportTemplates

    ''' <summary>
    ''' Reads every row of the file into tblReachPlannedNourishmentAlternative and returns the
    ''' number of rows added, or -1 on failure. The log is written only when blnImportLog is True.
    ''' </summary>
    Public Function ImportReachPlannedNourishmentAlternativesFromCSV(ByRef strCSVFilePath As String, ByRef blnOverwrite As Boolean, ByRef blnImportLog As Boolean, ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        Dim strFolder As String = "", strFileName As String = ""

        Dim drData As OleDbDataReader = Nothing


        Dim lRecordsInserted As Int32 = 0
     
        Dim strSQL As String = ""
  
        'need these to loop through the file and get the values we need
    
        Dim cn As OleDbConnection = Nothing 'used to read the data from the assumed CSV file
        Dim cmd As OleDbCommand = Nothing
  

        Dim cnAccess As OleDbConnection = Nothing 'used for inserting the records
        Dim cmdAccess As OleDbCommand = Nothing

        Dim daAccess As OleDbDataAdapter = Nothing
        Dim cbAccess As OleDbCommandBuilder = Nothing
 
        Dim drAccess As DataRow = Nothing
        Dim dtAccess As DataTable = Nothing
        Dim trAccess As OleDbTransaction = Nothing

        Dim strErrorMessage As String = ""

        Dim lCurrentRow As Integer = 0

        Dim cError As Collection = Nothing
 
        Dim alReachIDs As ArrayList = Nothing
        Dim alPlannedNourishmentAlternativeIDs As ArrayList = Nothing
        Dim alReachNumbers As ArrayList = Nothing
        Dim alPlannedNourishmentAlternativeNames As ArrayList = Nothing
        Dim lSpecifiedPNAIndex As Int32 = Nothing
        Dim lReachID As Integer = Nothing
        Try

            cnAccess = New OleDbConnection
            cmdAccess = New OleDbCommand
            daAccess = New OleDbDataAdapter
            cbAccess = New OleDbCommandBuilder

            cError = New Collection

            blnErrorsOccurred = False

            If connectToData(cnAccess, "") Then

                'open a query into our CSV file

                'the path to the folder is everything preceding the last \ in the file path'
                Dim intLastSlash As Integer = strCSVFilePath.LastIndexOf("\")

                ' A path ending in a backslash leaves the folder and file name empty. A path with
                ' no backslash makes Substring throw, which ends in the outer Catch.
                If intLastSlash <> strCSVFilePath.Length - 1 Then
                    strFolder = strCSVFilePath.Substring(0, intLastSlash)
                    strFileName = strCSVFilePath.Substring(intLastSlash + 1) 'the file name is everything after the last slash
                End If
                'add a schema.ini file that will specify the format for the columns that we export to this CSV file. 
                CreateCSVSchemaFile(strFolder, strFileName, ImportType.NotSpecified)

                ' The Jet text driver treats the folder as the database and each file in it as a
                ' table. HDR=YES takes column names from the first row.
                Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFolder & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                cn = New OleDbConnection(strConn.Trim)
                cn.Open()


                ''get the command reader ready to fill our Beach datastructures
                cmdAccess = New OleDbCommand
                cmdAccess.Connection = cnAccess

                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Planned Nourishment Alternatives For All Reaches")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()
                    If blnOverwrite = False Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Appending to existing Planned Nourishment Alternatives For All Reaches")
                    Else
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("Overwriting existing Planned Nourishment Alternatives For All Reaches")
                    End If

                End If


                alPlannedNourishmentAlternativeNames = New ArrayList
                alPlannedNourishmentAlternativeIDs = New ArrayList
                alReachNumbers = New ArrayList
                alReachIDs = New ArrayList

                'select all the reaches
                strSQL = "SELECT r.ReachID, r.ReachNumber FROM tblReach r;"

                Dim cmdReaches As New OleDbCommand(strSQL, cnAccess)
                ' The first reader is closed before the same command runs the second query.
                Dim drReaches As OleDbDataReader = cmdReaches.ExecuteReader
                With drReaches
                    Do While .Read = True
                        ' ReachIDs and ReachNumbers are added in pairs, so an index found in one
                        ' list gives the matching entry in the other.
                        alReachIDs.Add(drReaches.GetInt32(0))
                        alReachNumbers.Add(drReaches.GetInt32(1))
                    Loop
                    .Close()
                End With


                'get all the planned nourishment alternatives
                strSQL = "SELECT pna.PlannedNourishmentAlternativeID, UCase(pna.PlannedNourishmentAlternativeName) " & _
                " FROM tblPlannedNourishmentAlternative pna" & _
                " WHERE pna.PlannedNourishmentAlternativeName IS NOT NULL;"

                cmdReaches.CommandText = strSQL
                drReaches = cmdReaches.ExecuteReader

                'select all the planned nourishment alternatives.  Note that we are selecting even the null (global value), which is important for allowing imports of records containing this value.
                With drReaches
                    Do While .Read = True
                        alPlannedNourishmentAlternativeIDs.Add(drReaches.GetInt32(0))
                        alPlannedNourishmentAlternativeNames.Add(drReaches.GetString(1))
                    Loop
                    .Close()
                End With


                'open a query into our CSV file
                'open our dataset for the CSV file
                strSQL = "select * from [" & strFileName & "]"

                cmd = New OleDbCommand
                cmd.CommandText = strSQL
                cmd.Connection = cn

                Try
                    ' A missing file or missing columns fail here, before anything is deleted.
                    drData = cmd.ExecuteReader
                Catch exData As Exception
                    Dim strMessage As String = "Error importing data: " & exData.Message & "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMessage, MsgBoxStyle.Critical, "Reach Planned Nourishment Alternative Import Aborted")

                    ' -1 tells the caller the import failed. Exit Function still runs Finally,
                    ' which closes both connections and returns this value.
                    lRecordsInserted = -1
                    blnErrorsOccurred = True

                    If blnImportLog = True Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("IMPORT OF PLANNED NOURISHMENT ALTERNATIVES FOR ALL REACHES FAILED")
                        swOutputFile.WriteLine(strMessage)
                    End If

                    Exit Function
                End Try

                ''if we were to overwrite the existing data, then that data must first be deleted
                If blnOverwrite = True Then

                    ' The delete runs before any row is checked, inside a transaction that is
                    ' committed only after Update. If a later step fails, it is rolled back and the
                    ' existing records stay. It must stay before the
                    ' Fill below so that the table holds no old rows in overwrite mode.
                    trAccess = cnAccess.BeginTransaction
                    strSQL = "DELETE * FROM tblReachPlannedNourishmentAlternative"
                    cmdAccess.Connection = cnAccess
                    cmdAccess.CommandText = strSQL
                    cmdAccess.Transaction = trAccess
                    cmdAccess.ExecuteNonQuery()

                End If

                'get a list of the existing templates that we can use to test 

                strSQL = "SELECT * FROM tblReachPlannedNourishmentAlternative;"
                daAccess = New OleDbDataAdapter(strSQL, cnAccess)
                daAccess.SelectCommand.Transaction = trAccess
                dtAccess = New DataTable("tblReachPlannedNourishmentAlternative")
                daAccess.Fill(dtAccess)

                ' The command builder needs a primary key on the table to build update and delete
                ' commands. Without one, these calls throw and the import fails.
                cbAccess = New OleDbCommandBuilder(daAccess)

                daAccess.InsertCommand = cbAccess.GetInsertCommand
                daAccess.DeleteCommand = cbAccess.GetDeleteCommand
                daAccess.UpdateCommand = cbAccess.GetUpdateCommand
                daAccess.InsertCommand.Transaction = trAccess
                daAccess.DeleteCommand.Transaction = trAccess
                daAccess.UpdateCommand.Transaction = trAccess

                lCurrentRow = 1

                lRecordsInserted = 0
           
                Dim lLastReachID As Int32 = 0 'used to cache the last reachID inserted, so that we only look these up as needed
                Dim lCurrentReachNumber As Int32 = 0

                With drData

                    ' We use lCurrentRow to display the record number if any errors are encountered while inserting
                    ' values into the Access record.

                    Do While .Read = True


                        ' Worked number: the first data row gives 1 + 1 = 2, its row in
                        ' the spreadsheet, since lCurrentRow starts at 1 for the header row and
                        ' one is added for each data row read, whatever that row added.
                        lCurrentRow = lCurrentRow + 1


                        ' Select Case True stops at the first matching Case. Each row reports only
                        ' its first failing field, and later fields of that row go unchecked.
                        Select Case True

                            ' IsNumeric returns False for DBNull, so this Case matches exactly the
                            ' blank reach numbers.
                            Case IsDBNull(drData("ReachNumber")) And Not IsNumeric(drData("ReachNumber"))

                                cError.Add(CreateValueRequiredError("ReachNumber", "Reach Number", lCurrentRow))

                            Case Not IsNumeric(drData("ReachNumber"))
                                cError.Add(CreateValueNotNumericError("ReachNumber", "Reach Number", CType(drData("ReachNumber"), String), lCurrentRow))

                            ' Reach Description must be present, but it is never copied into the
                            ' record.
                            Case IsDBNull(drData("ReachDescription"))

                                cError.Add(CreateValueRequiredError("ReachDescription", "Reach Description", lCurrentRow))

                            ' Blank numeric fields are allowed and are stored as DBNull. Only text
                            ' that is present but not numeric is rejected.
                            Case IsNumeric(drData("UnitPlacementCost")) = False And Not IsDBNull(drData("UnitPlacementCost"))
                                cError.Add(CreateValueNotNumericError("UnitPlacementCost", "Unit Placement Cost", CType(drData("UnitPlacementCost"), String), lCurrentRow))

                            Case IsNumeric(drData("BorrowToPlacementRatio")) = False And Not IsDBNull(drData("BorrowToPlacementRatio"))
                                cError.Add(CreateValueNotNumericError("BorrowToPlacementRatio", "Borrow To Placement Ratio", CType(drData("BorrowToPlacementRatio"), String), lCurrentRow))

                            Case IsNumeric(drData("ProductionRate")) = False And Not IsDBNull(drData("ProductionRate"))
                                cError.Add(CreateValueNotNumericError("ProductionRate", "Production Rate", CType(drData("ProductionRate"), String), lCurrentRow))

                            Case IsNumeric(drData("ProcessingOrder")) = False And Not IsDBNull(drData("ProcessingOrder"))
                                cError.Add(CreateValueNotNumericError("ProcessingOrder", "Processing Order", CType(drData("ProcessingOrder"), String), lCurrentRow))

                            Case IsNumeric(drData("TemplateDuneHeight")) = False And Not IsDBNull(drData("TemplateDuneHeight"))
                                cError.Add(CreateValueNotNumericError("TemplateDuneHeight", "Template Dune Height", CType(drData("TemplateDuneHeight"), String), lCurrentRow))

                            Case IsNumeric(drData("TemplateDuneWidth")) = False And Not IsDBNull(drData("TemplateDuneWidth"))
                                cError.Add(CreateValueNotNumericError("TemplateDuneWidth", "Template Dune Width", CType(drData("TemplateDuneWidth"), String), lCurrentRow))

                            Case IsNumeric(drData("TemplateBermWidth")) = False And Not IsDBNull(drData("TemplateBermWidth"))
                                cError.Add(CreateValueNotNumericError("TemplateBermWidth", "Template Berm Width", CType(drData("TemplateBermWidth"), String), lCurrentRow))

                            Case IsNumeric(drData("BermWidthPlannedNourishmentTrigger")) = False And Not IsDBNull(drData("BermWidthPlannedNourishmentTrigger"))
                                cError.Add(CreateValueNotNumericError("BermWidthPlannedNourishmentTrigger", "Berm Width Planned Nourishment Trigger", CType(drData("BermWidthPlannedNourishmentTrigger"), String), lCurrentRow))

                            Case IsNumeric(drData("DuneWidthPlannedNourishmentTrigger")) = False And Not IsDBNull(drData("DuneWidthPlannedNourishmentTrigger"))
                                cError.Add(CreateValueNotNumericError("DuneWidthPlannedNourishmentTrigger", "Dune Width Planned Nourishment Trigger", CType(drData("DuneWidthPlannedNourishmentTrigger"), String), lCurrentRow))

                            Case IsNumeric(drData("DuneHeightPlannedNourishmentTrigger")) = False And Not IsDBNull(drData("DuneHeightPlannedNourishmentTrigger"))
                                cError.Add(CreateValueNotNumericError("DuneHeightPlannedNourishmentTrigger", "Dune Height Planned Nourishment Trigger", CType(drData("DuneHeightPlannedNourishmentTrigger"), String), lCurrentRow))

                            Case IsNumeric(drData("ReachPlannedNourishmentMobilizationCost")) = False And Not IsDBNull(drData("ReachPlannedNourishmentMobilizationCost"))
                                cError.Add(CreateValueNotNumericError("ReachPlannedNourishmentMobilizationCost", "Mobilization Cost", CType(drData("ReachPlannedNourishmentMobilizationCost"), String), lCurrentRow))

                            Case Else  'this record does not contain any obvious errors, so we will add it


                                'Here we are confirming that there is a reach number in the file which matches one in the database. 
                                lSpecifiedPNAIndex = alReachNumbers.IndexOf(CInt(drData("ReachNumber")))

                                If lSpecifiedPNAIndex <> -1 Then 'then some match for this reach number was found
                                    lReachID = alReachIDs.Item(lSpecifiedPNAIndex)

                                    drAccess = dtAccess.NewRow

                                    'lookup this value's PlannedNourishmentAlternative ID, (it is always required when importing a reach planned nourishment alternative)
                                    If IsDBNull(drData("PlannedNourishmentAlternativeName")) = False Then 'if not null
                                        lSpecifiedPNAIndex = alPlannedNourishmentAlternativeNames.IndexOf(CType(drData("PlannedNourishmentAlternativeName"), String).ToUpper)
                                        'default value is already the id of the null planned nourishment alternative, but use the same process as with enums.
                                        If lSpecifiedPNAIndex = -1 Then 'if it is not found
                                            'then we have to use the null planned nourishment.
                                            lSpecifiedPNAIndex = alPlannedNourishmentAlternativeNames.IndexOf("NULL")
                                            If lSpecifiedPNAIndex = -1 Then 'if null isn't found, then give an error in the numeric.errors collection
                                                ' Neither the name nor "NULL" was found. The row is
                                                ' not added below, since
                                                ' PlannedNourishmentAlternativeID is left unset.
                                                cError.Add(CreateParentRecordNotFoundError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", CType(drData("PlannedNourishmentAlternativeName"), String), lCurrentRow))
                                            Else 'note we don't use the default null value otherwise the validator discriminant model can go out of sync.
                                                ' A substituted name is still logged in cError, so
                                                ' blnErrorsOccurred becomes True even though the row
                                                ' is added.
                                                cError.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", CType(drData("PlannedNourishmentAlternativeName"), String), "NULL", lCurrentRow))
                                                drAccess("PlannedNourishmentAlternativeID") = alPlannedNourishmentAlternativeIDs.Item(lSpecifiedPNAIndex)
                                            End If
                                        Else
                                            drAccess("PlannedNourishmentAlternativeID") = alPlannedNourishmentAlternativeIDs.Item(lSpecifiedPNAIndex)
                                        End If
                                    Else    'identify that the null planned nourishment alternative has been used if it is specified in the database with a null name in our CSV.
                                        lSpecifiedPNAIndex = alPlannedNourishmentAlternativeNames.IndexOf("NULL")
                                        If lSpecifiedPNAIndex = -1 Then 'if the null planned nourishment alternative couldn't be found, then generate an error
                                            cError.Add(CreateParentRecordNotFoundError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", "", lCurrentRow))

                                            ' The ID stays unset, so the row is not added below.
                                            drAccess("PlannedNourishmentAlternativeID") = drData("PlannedNourishmentAlternativeName")

                                        Else
                                            cError.Add(CreateAlternativeValueInsertedError("PlannedNourishmentAlternativeName", "Planned Nourishment Alternative Name", "", "NULL", lCurrentRow))
                                            drAccess("PlannedNourishmentAlternativeID") = alPlannedNourishmentAlternativeIDs.Item(lSpecifiedPNAIndex)
                                        End If

                                    End If


                                    drAccess("ReachID") = lReachID
                                    ' Values are copied as the driver read them, typed by
                                    ' schema.ini.
                                    drAccess("UnitPlacementCost") = drData("UnitPlacementCost")
                                    drAccess("BorrowToPlacementRatio") = drData("BorrowToPlacementRatio")
                                    drAccess("ProductionRate") = drData("ProductionRate")
                                    drAccess("ProcessingOrder") = drData("ProcessingOrder")
                                    drAccess("TemplateDuneHeight") = drData("TemplateDuneHeight")
                                    drAccess("TemplateDuneWidth") = drData("TemplateDuneWidth")
                                    drAccess("TemplateBermWidth") = drData("TemplateBermWidth")
                                    drAccess("BermWidthPlannedNourishmentTrigger") = drData("BermWidthPlannedNourishmentTrigger")
                                    drAccess("DuneWidthPlannedNourishmentTrigger") = drData("DuneWidthPlannedNourishmentTrigger")
                                    drAccess("DuneHeightPlannedNourishmentTrigger") = drData("DuneHeightPlannedNourishmentTrigger")
                                    drAccess("ReachPlannedNourishmentMobilizationCost") = drData("ReachPlannedNourishmentMobilizationCost")

                                    If Not IsDBNull(drAccess("PlannedNourishmentAlternativeID")) Then
                                        dtAccess.Rows.Add(drAccess)

                                        lRecordsInserted = lRecordsInserted + 1
                                    End If
                                Else
                                    'the file contains a reach that doesn't exist in our database, so we will reject this record.
                                    cError.Add(CreateParentRecordNotFoundError("ReachNumber", "Reach Number", CType(drData("ReachNumber"), String), lCurrentRow))

                                End If
                        End Select

                    Loop
                    .Close()
                End With


                ' Rows are only staged in dtAccess until this point. No new record reaches the
                ' database before Update, so a failure here leaves none of the rows written.
                daAccess.Update(dtAccess)

                If trAccess IsNot Nothing Then
                    trAccess.Commit()
                    trAccess = Nothing
                End If

                ' Row-level errors do not stop the import. The rows that passed are saved, and the
                ' errors only set this flag and go to the log.
                If cError.Count > 0 Then
                    blnErrorsOccurred = True
                Else
                    blnErrorsOccurred = False
                End If

                If blnImportLog = True Then WriteImportErrorsToLog(swOutputFile, cError, "Planned Nourishment Alternatives For All Reaches", lRecordsInserted)

            Else

                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)
                lRecordsInserted = -1
                blnErrorsOccurred = True

                If blnImportLog = True Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("IMPORT OF PLANNED NOURISHMENT ALTERNATIVES FOR ALL REACHES FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If
            End If

        Catch ex As Exception


            If trAccess IsNot Nothing Then
                trAccess.Rollback()
                trAccess = Nothing
            End If

            WriteUnhandledError("ImportReachPlannedNourishmentAlternativesFromCSV", "modImportTemplates", ex, "")

            lRecordsInserted = -1
            blnErrorsOccurred = True


            If blnImportLog = True Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("IMPORT OF PLANNED NOURISHMENT ALTERNATIVES FOR ALL REACHES FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If
        Finally

            disconnectFromData(cnAccess)
            disconnectFromData(cn)

            cnAccess = Nothing
            cmdAccess = Nothing
            drAccess = Nothing
            dtAccess = Nothing
            cbAccess = Nothing
            daAccess = Nothing
            cn = Nothing
            drData = Nothing
            cmd = Nothing


            ' Setting the function name inside Finally makes every path return lRecordsInserted,
            ' including Exit Function and the outer Catch. It is -1 on failure and otherwise the
            ' count of rows added.
            ImportReachPlannedNourishmentAlternativesFromCSV = lRecordsInserted

        End Try
    End Function


  
End Module
