' Imports profile rows from a CSV file into tblProfile and returns how many rows were added, or -1
' when the import fails. It opens the CSV folder through the Jet text driver and reads the file as
' a table. Each row is checked column by column, and any accepted row is staged in a DataTable
' that an OleDbDataAdapter inserts in one Update call. In overwrite mode it first notes which
' profiles storm responses point to, then clears the profile and reach tables inside a
' transaction. After the insert it re-points those storm responses to the new profile with the
' same upper-cased description. Rejected rows are collected as error objects and written to the
' import log at the end.
Imports System.Data.OleDb
Imports System.IO

Partial Module modImportTemplates

    ''' <summary>
    ''' Whatever path the function takes, the return value comes from intRecordCount in the Finally
    ''' block, so an early Exit Function still returns -1. blnErrorsOccurred is an output: it is
    ''' True when the import failed or any CSV row was rejected, even if the count is positive.
    ''' </summary>
    Public Function ImportProfilesFromCSV(ByRef strCSVFilePath As String, ByRef blnOverWrite As Boolean, ByRef blnImportLog As Boolean, _
                                          ByRef swOutputFile As StreamWriter, ByRef blnErrorsOccurred As Boolean) As Integer

        ' Function to import Profiles from a specified csv file
        '
        ' Arguments
        ' strCSVFilePath - full path to the csv file
        ' blnOverWrite - overwrite all existing Profiles within the database
        ' blnImportLog - Boolean value indicating if the import log is active
        ' swOutputFile - file stream used to save the import log
        '
        ' Returns the number of records imported if the function completed successfully otherwise -1 is returned

        Dim strPathOnly As String = ""
        Dim strFileOnly As String = ""

        Dim odrDataReader As OleDb.OleDbDataReader = Nothing
        Dim intRecordCount As Integer = 0
        Dim strSQL As String = ""

        Dim cnxCSV As OleDbConnection = Nothing
        Dim cmmCSV As OleDbCommand = Nothing
        Dim cnxBEACH_fx As OleDbConnection = Nothing
        Dim cmmBEACH_fx As OleDbCommand = Nothing
        Dim adpAdapter As OleDbDataAdapter = Nothing
        Dim cmdCommandBuilder As OleDbCommandBuilder = Nothing
        Dim trnBEACH_fx As OleDbTransaction = Nothing
        Dim tblData As DataTable = Nothing
        Dim rowNewRecord As DataRow = Nothing

        ' Profile numbers already taken. In append mode this is seeded from the database, and each
        ' accepted row adds its number, so a repeated number is rejected whether it clashes with
        ' the database or with an earlier row in the same file.
        Dim listNumbers As ArrayList = Nothing
        Dim valErrors As Collection = Nothing
        ' These two lists are parallel: index i of listUpdatedProfileIDs is an old ProfileID, and
        ' index i of listProfileDescriptor is that profile's description in upper case. They are
        ' filled only in overwrite mode.
        Dim listUpdatedProfileIDs As New ArrayList
        Dim listProfileDescriptor As New ArrayList

        'Need to keep track of original profile ID's if they are included in the CSV file
        Dim intProfileNumber As Integer
        Dim intNewRecordNumber As Integer = 0
        Dim intDuplicateRecordNumber As Integer = 0
        Dim dblDefaultDuneHeight As Double = 0
        Dim dblDefaultDuneWidth As Double = 0
        Dim dblDefaultBermWidth As Double = 0
        Dim dblDefaultBermHeight As Double = 0
        Dim dblDuneSlope As Double = 0
        Dim dblForeSlope As Double = 0
        Dim dblUplandElevation As Double = 0
        Dim dblDepthOfClosure As Double = 0
        Dim dblSubmergedProfileParameter As Double = 0

        Try

            'Create the connection to BEACH_fx database
            cnxBEACH_fx = New OleDbConnection

            'Create the collection to hold erroneous import records.
            valErrors = New Collection
            ' Reset here so a caller reusing its variable never sees a stale True.
            blnErrorsOccurred = False

            'Connect to the database.
            If connectToData(cnxBEACH_fx, "") Then

                'Split the path and the filename.
                Dim intCharLoc As Integer = strCSVFilePath.LastIndexOf("\")
                If intCharLoc <> strCSVFilePath.Length - 1 Then
                    strPathOnly = strCSVFilePath.Substring(0, intCharLoc)
                    strFileOnly = strCSVFilePath.Substring(intCharLoc + 1)
                End If

                'Establish a connection to the csv file directory
                Call CreateCSVSchemaFile(strPathOnly, strFileOnly, ImportType.NotSpecified)
                Dim strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPathOnly & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
                cnxCSV = New OleDbConnection(strConnection.Trim)

                'Open the connection
                cnxCSV.Open()

                cmmBEACH_fx = New OleDbCommand
                cmmBEACH_fx.Connection = cnxBEACH_fx

                If blnImportLog Then

                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine("Import Profiles")
                    swOutputFile.WriteLine("*******************************************************")
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine()

                    If Not blnOverWrite Then
                        swOutputFile.WriteLine("Appending to existing Profiles")
                    Else
                        swOutputFile.WriteLine("Overwriting existing Profiles")
                    End If

                End If

                Dim cmmNonXCheck As New OleDbCommand
                cmmNonXCheck.Connection = cnxBEACH_fx

                'Need to get a list of the profile numbers
                listNumbers = New ArrayList

                Dim iDat As OleDb.OleDbDataReader

                ' In append mode, existing profile numbers are loaded so that CSV rows reusing one
                ' are logged as duplicates instead of inserted.
                If Not blnOverWrite Then
                    strSQL = "SELECT DISTINCT p.ProfileNumber FROM tblProfile p " & _
                             "WHERE p.ProfileNumber IS NOT NULL"
                    cmmNonXCheck.CommandText = strSQL
                    iDat = cmmNonXCheck.ExecuteReader

                    With iDat
                        While .Read

                            listNumbers.Add(iDat.GetInt32(0))

                        End While

                        .Close()
                    End With

                End If

                ' This runs before the deletes below. It captures the ProfileID and upper-cased
                ' description of every profile that a storm response refers to, so those storm
                ' responses can be matched to the new rows after the insert. listNumbers stays
                ' empty here, so only duplicates within the file itself are caught.
                If blnOverWrite Then
                    strSQL = "SELECT p.ProfileID, UCase(p.ProfileDescription) " & _
                             "FROM tblProfile p " & _
                             "WHERE p.ProfileDescription IS NOT NULL AND " & _
                             "p.ProfileID IN (SELECT DISTINCT sr.ProfileID from tblStormResponse sr);"

                    cmmNonXCheck.CommandText = strSQL
                    iDat = cmmNonXCheck.ExecuteReader

                    With iDat

                        While .Read

                            listUpdatedProfileIDs.Add(iDat.GetInt32(0))
                            listProfileDescriptor.Add(iDat.GetString(1))

                        End While

                        .Close()

                    End With

                End If

                'Define the SQL SELECT statement
                strSQL = "SELECT * " & _
                         "FROM [" & strFileOnly & "]"

                'Define the command object
                cmmCSV = New OleDbCommand()
                cmmCSV.CommandText = strSQL
                cmmCSV.Connection = cnxCSV

                'Execute the command
                Try
                    ' A failure to open the file as a table is reported to the user and the log,
                    ' and the function stops with -1. No transaction exists yet, so nothing has
                    ' changed.
                    odrDataReader = cmmCSV.ExecuteReader()
                Catch ex As Exception
                    Dim strMessage As String = "Error importing data: " & ex.Message & _
                                               "  Please ensure you have chosen the correct CSV template file."
                    MsgBox(strMessage, MsgBoxStyle.Critical, "Profile Import Aborted")
                    If blnImportLog Then
                        swOutputFile.WriteLine()
                        swOutputFile.WriteLine("PROFILE IMPORT FAILED")
                        swOutputFile.WriteLine(strMessage)
                    End If
                    intRecordCount = -1
                    blnErrorsOccurred = True
                    Exit Function
                End Try

                ' The deletes run only after the CSV reader has opened, so a wrong template file
                ' aborts the import before any existing data is removed.
                ' GetOrdinal throws for a missing column, so a file without every expected column
                ' also aborts here, through the outer Catch, before anything is deleted.
                For Each strColumn As String In New String() {"ProfileNumber", "ProfileDescription", "DefaultDuneHeight", _
                                                               "DefaultDuneWidth", "DefaultBermWidth", "DefaultBermHeight", _
                                                               "DuneSlope", "ForeSlope", "UplandElevation", "DepthOfClosure", _
                                                               "DetailedSubmergedProfileFlag", "SubmergedProfileParameter", "ProfileActive"}
                    odrDataReader.GetOrdinal(strColumn)
                Next
                If blnOverWrite Then

                    ' The deletes, the adapter update and the storm response relinking run in one
                    ' transaction, so if a later step throws, the existing data is kept.
                    trnBEACH_fx = cnxBEACH_fx.BeginTransaction()
                    cmmBEACH_fx.Transaction = trnBEACH_fx
                    strSQL = "DELETE * FROM tblSubmergedProfile"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblDamageElementInventory"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblLotInventory"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachEmergencyNourishmentAlternative"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachPlannedNourishmentAlternative"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReachPlanformRate"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblReach"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                    strSQL = "DELETE * FROM tblProfile"
                    cmmBEACH_fx.CommandText = strSQL
                    cmmBEACH_fx.ExecuteNonQuery()

                End If

                'Clear the adapter
                strSQL = "SELECT * FROM tblProfile"
                ' In append mode trnBEACH_fx is Nothing and the commands run without a
                ' transaction. In overwrite mode every command on cnxBEACH_fx must carry the
                ' pending transaction, or OleDb refuses to execute it.
                adpAdapter = New OleDbDataAdapter(strSQL, cnxBEACH_fx)
                adpAdapter.SelectCommand.Transaction = trnBEACH_fx
                tblData = New DataTable("tblProfile")
                ' After the overwrite deletes, this fill sees an empty table within the
                ' transaction. In append mode it loads every existing profile, but Update later
                ' sends only the rows added below.
                adpAdapter.Fill(tblData)

                ' The builder derives insert, update and delete statements from the SELECT. They
                ' are fetched explicitly here so the transaction can be set on each one before
                ' Update runs.
                cmdCommandBuilder = New OleDbCommandBuilder(adpAdapter)

                'Setup the data adapter 
                adpAdapter.InsertCommand = cmdCommandBuilder.GetInsertCommand()
                adpAdapter.DeleteCommand = cmdCommandBuilder.GetDeleteCommand()
                adpAdapter.UpdateCommand = cmdCommandBuilder.GetUpdateCommand()
                adpAdapter.InsertCommand.Transaction = trnBEACH_fx
                adpAdapter.DeleteCommand.Transaction = trnBEACH_fx
                adpAdapter.UpdateCommand.Transaction = trnBEACH_fx

                intRecordCount = 0
                intNewRecordNumber = 0
                intDuplicateRecordNumber = 0

                'Populate the database table from the datareader
                While odrDataReader.Read()

                    'Check to see if the data value for each column being imported is allowed

                    intNewRecordNumber = intRecordCount + valErrors.Count + 1 + 1

                    'Using the If block to avoid using a GOTO...make it easy to check through the ELSE conditions
                    Select Case True

                        ' ProfileNumber and ProfileDescription are the only value columns that
                        ' must be present. The numeric columns below may be blank and become 0.
                        Case IsDBNull(odrDataReader("ProfileNumber"))

                            valErrors.Add(CreateValueRequiredError("ProfileNumber", "Profile Number", intNewRecordNumber))

                        Case IsDBNull(odrDataReader("ProfileDescription"))

                            valErrors.Add(CreateValueRequiredError("ProfileDescription", "Profile Description", intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("ProfileNumber"))

                            valErrors.Add(CreateValueNotNumericError("ProfileNumber", "Profile Number", odrDataReader("ProfileNumber"), intNewRecordNumber))

                        ' IsNumeric of a blank (DBNull) field is False, so the extra DBNull test
                        ' keeps blank optional fields from being rejected as non-numeric.
                        Case Not IsNumeric(odrDataReader("DefaultDuneHeight")) And Not IsDBNull(odrDataReader("DefaultDuneHeight"))

                            valErrors.Add(CreateValueNotNumericError("DefaultDuneHeight", "Default Dune Height", odrDataReader("DefaultDuneHeight"), intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("DefaultDuneWidth")) And Not IsDBNull(odrDataReader("DefaultDuneWidth"))

                            valErrors.Add(CreateValueNotNumericError("DefaultDuneWidth", "Default Dune Width", odrDataReader("DefaultDuneWidth"), intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("DefaultBermWidth")) And Not IsDBNull(odrDataReader("DefaultBermWidth"))

                            valErrors.Add(CreateValueNotNumericError("DefaultBermWidth", "Default Berm Width", odrDataReader("DefaultBermWidth"), intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("DefaultBermHeight")) And Not IsDBNull(odrDataReader("DefaultBermHeight"))

                            valErrors.Add(CreateValueNotNumericError("DefaultBermHeight", "Default Berm Height", odrDataReader("DefaultBermHeight"), intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("DuneSlope")) And Not IsDBNull(odrDataReader("DuneSlope"))

                            valErrors.Add(CreateValueNotNumericError("DuneSlope", "Dune Slope", odrDataReader("DuneSlope"), intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("ForeSlope")) And Not IsDBNull(odrDataReader("ForeSlope"))

                            valErrors.Add(CreateValueNotNumericError("ForeSlope", "Fore Slope", odrDataReader("ForeSlope"), intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("UplandElevation")) And Not IsDBNull(odrDataReader("UplandElevation"))

                            valErrors.Add(CreateValueNotNumericError("UplandElevation", "Upland Elevation", odrDataReader("UplandElevation"), intNewRecordNumber))

                        Case Not IsNumeric(odrDataReader("DepthOfClosure")) And Not IsDBNull(odrDataReader("DepthOfClosure"))

                            valErrors.Add(CreateValueNotNumericError("DepthOfClosure", "Depth Of Closure", odrDataReader("DepthOfClosure"), intNewRecordNumber))

                        ' The flag is required. A blank field is reported as not Boolean with an
                        ' empty value shown.
                        Case IsDBNull(odrDataReader("DetailedSubmergedProfileFlag"))

                            valErrors.Add(CreateValueNotBooleanError("DetailedSubmergedProfileFlag", "Detailed Submerged Profile Flag", "", intNewRecordNumber))

                        ' VB's And evaluates both sides, so CStr would fail on DBNull. The
                        ' previous Case is what guarantees the field is not null here. Only "true"
                        ' and "false", in any letter case, pass.
                        Case Not IsDBNull(odrDataReader("DetailedSubmergedProfileFlag")) And _
                             CStr(odrDataReader("DetailedSubmergedProfileFlag")).ToUpper <> "TRUE" And _
                             CStr(odrDataReader("DetailedSubmergedProfileFlag")).ToUpper <> "FALSE"

                            valErrors.Add(CreateValueNotBooleanError("DetailedSubmergedProfileFlag", "Detailed Submerged Profile Flag", odrDataReader("DetailedSubmergedProfileFlag"), intNewRecordNumber))
                        Case Not IsNumeric(odrDataReader("SubmergedProfileParameter")) And Not IsDBNull(odrDataReader("SubmergedProfileParameter"))
                            valErrors.Add(CreateValueNotNumericError("SubmergedProfileParameter", "Submerged Profile Parameter", odrDataReader("SubmergedProfileParameter"), intNewRecordNumber))

                        ' Handled like the submerged profile flag: required, and only "true" or
                        ' "false" in any letter case.
                        Case IsDBNull(odrDataReader("ProfileActive"))
                            valErrors.Add(CreateValueNotBooleanError("ProfileActive", "Profile Active", "", intNewRecordNumber))

                        Case Not IsDBNull(odrDataReader("ProfileActive")) And _
                             CStr(odrDataReader("ProfileActive")).ToUpper <> "TRUE" And _
                             CStr(odrDataReader("ProfileActive")).ToUpper <> "FALSE"

                            valErrors.Add(CreateValueNotBooleanError("ProfileActive", "Profile Active", odrDataReader("ProfileActive"), intNewRecordNumber))

                        Case Else

                            'Variable set to convert data type of Profile Num for base class .Contains which is object based.
                            intProfileNumber = odrDataReader("ProfileNumber")

                            ' ArrayList.IndexOf compares with Equals on boxed values, so the
                            ' number must be an Integer to match the Integers stored in
                            ' listNumbers.
                            If listNumbers.IndexOf(intProfileNumber) = -1 Then

                                'Set default variable values
                                dblDefaultDuneHeight = IIf(IsDBNull(odrDataReader("DefaultDuneHeight")), 0, odrDataReader("DefaultDuneHeight"))
                                dblDefaultDuneWidth = IIf(IsDBNull(odrDataReader("DefaultDuneWidth")), 0, odrDataReader("DefaultDuneWidth"))
                                dblDefaultBermHeight = IIf(IsDBNull(odrDataReader("DefaultBermHeight")), 0, odrDataReader("DefaultBermHeight"))
                                dblDefaultBermWidth = IIf(IsDBNull(odrDataReader("DefaultBermWidth")), 0, odrDataReader("DefaultBermWidth"))
                                dblDuneSlope = IIf(IsDBNull(odrDataReader("DuneSlope")), 0, odrDataReader("DuneSlope"))
                                dblForeSlope = IIf(IsDBNull(odrDataReader("ForeSlope")), 0, odrDataReader("ForeSlope"))
                                dblUplandElevation = IIf(IsDBNull(odrDataReader("UplandElevation")), 0, odrDataReader("UplandElevation"))
                                dblDepthOfClosure = IIf(IsDBNull(odrDataReader("DepthOfClosure")), 0, odrDataReader("DepthOfClosure"))
                                dblSubmergedProfileParameter = IIf(IsDBNull(odrDataReader("SubmergedProfileParameter")), 0, odrDataReader("SubmergedProfileParameter"))

                                rowNewRecord = tblData.NewRow
                                rowNewRecord("ProfileNumber") = intProfileNumber
                                rowNewRecord("ProfileDescription") = odrDataReader("ProfileDescription")
                                rowNewRecord("DefaultDuneHeight") = dblDefaultDuneHeight
                                rowNewRecord("DefaultDuneWidth") = dblDefaultDuneWidth
                                rowNewRecord("DefaultBermWidth") = dblDefaultBermWidth
                                rowNewRecord("DefaultBermHeight") = dblDefaultBermHeight
                                rowNewRecord("DuneSlope") = dblDuneSlope
                                rowNewRecord("ForeSlope") = dblForeSlope
                                rowNewRecord("UplandElevation") = dblUplandElevation
                                rowNewRecord("DepthOfClosure") = dblDepthOfClosure
                                ' The flag columns were validated above, so any text other than
                                ' "TRUE" here can only be "FALSE" and becomes False.
                                rowNewRecord("DetailedSubmergedProfileFlag") = (CStr(odrDataReader("DetailedSubmergedProfileFlag")).ToUpper = "TRUE")
                                rowNewRecord("SubmergedProfileParameter") = dblSubmergedProfileParameter
                                rowNewRecord("ProfileActive") = (CStr(odrDataReader("ProfileActive")).ToUpper = "TRUE")
                                ' The row is only staged in memory. Nothing reaches tblProfile
                                ' until adpAdapter.Update runs after the loop.
                                tblData.Rows.Add(rowNewRecord)
                        
                                'Increment the record count
                                intRecordCount = intRecordCount + 1

                                'Keep track of the record numbers
                                listNumbers.Add(intProfileNumber)

                            Else

                                ' The duplicate may be an existing database profile (append mode)
                                ' or an earlier row of this file. The row is skipped, and the
                                ' import carries on.
                                valErrors.Add(CreateDuplicateRecordError("ProfileNumber", "Profile Number", odrDataReader("ProfileNumber"), intNewRecordNumber))

                            End If

                    End Select

                End While

                odrDataReader.Close()

                ' Update issues one INSERT for each row staged as Added. The database values
                ' assigned to the new rows are not read back into tblData, so the relinking below
                ' looks up the new ProfileID by description instead.
                adpAdapter.Update(tblData)

                ' The list is filled only in overwrite mode, so relinking happens only then,
                ' inside the same transaction.
                If listUpdatedProfileIDs.Count > 0 Then

                    'List containing updated/new ProfileIDs specified by user.

                    'Int variable to hold Profile ID value for .Value call.
                    Dim intUpdatedProfileID As Integer = 0

                    Dim intNewProfileID As Integer = 0

                    Dim i As Integer = 0


                    ' i walks listProfileDescriptor in step with this loop, so each old ProfileID
                    ' is paired with the description captured for it.
                    For Each intUpdatedProfileID In listUpdatedProfileIDs

                        'Loop through list of updated/inserted profileIDs

                        intNewProfileID = Integer.MinValue

                        ' Both sides are upper-cased, so the match ignores letter case. If several
                        ' new profiles share the description, the first row read wins. If none
                        ' matches, intNewProfileID stays at MinValue and the storm responses keep
                        ' the old, deleted ProfileID.
                        strSQL = "SELECT p.ProfileID " & _
                                 "FROM tblProfile p " & _
                                 "WHERE UCase(p.ProfileDescription) = ?;"

                        cmmNonXCheck.Connection = cnxBEACH_fx
                        ' This command was created outside the transaction, so it has to join it
                        ' before executing, for the same reason as the adapter commands.
                        cmmNonXCheck.Transaction = trnBEACH_fx
                        cmmNonXCheck.CommandText = strSQL
                        cmmNonXCheck.Parameters.Clear()
                        ' OleDb binds parameters by position to the ? marker, so the name given
                        ' here is not used in matching.
                        cmmNonXCheck.Parameters.AddWithValue("@ProfileDescription", listProfileDescriptor.Item(i))

                        iDat = cmmNonXCheck.ExecuteReader

                        If iDat.Read Then

                            intNewProfileID = iDat.GetInt32(0)

                        End If

                        iDat.Close()
                        cmmNonXCheck.Parameters.Clear()

                        If intNewProfileID <> Integer.MinValue Then

                            ' Both IDs are Integers, so the concatenated SQL contains only digits.
                            ' Example: old ID 12 whose description now belongs to new ID 57 turns
                            ' every storm response with ProfileID 12 into 57.
                            strSQL = "UPDATE tblStormResponse " & _
                                     "SET ProfileID = " & intNewProfileID & " " & _
                                     "WHERE ProfileID = " & intUpdatedProfileID

                            cmmNonXCheck.CommandText = strSQL
                            cmmNonXCheck.ExecuteNonQuery()

                        End If

                        i += 1
                    Next

                End If
                ' A transaction exists only in overwrite mode. Clearing the variable after Commit
                ' stops the Catch below from trying to roll back a committed transaction if log
                ' writing later throws.
                If trnBEACH_fx IsNot Nothing Then
                    trnBEACH_fx.Commit()
                    trnBEACH_fx = Nothing
                End If

                ' This is True when any row was rejected as a value, Boolean or duplicate error,
                ' although the count of imported rows is still returned.
                blnErrorsOccurred = valErrors.Count > 0

                ' The log gets both the rejected rows and the number imported.
                If blnImportLog Then WriteImportErrorsToLog(swOutputFile, valErrors, "Profile", intRecordCount)
            
            Else

                ' If no connection was made, nothing was read or changed, and the caller receives
                ' -1.
                MsgBox("Could not connect to the database.", MsgBoxStyle.Critical)

                intRecordCount = -1
                blnErrorsOccurred = True
                If blnImportLog Then
                    swOutputFile.WriteLine()
                    swOutputFile.WriteLine("PROFILE IMPORT FAILED")
                    swOutputFile.WriteLine("Could not connect to the database.")
                End If

            End If
        
        Catch ex As Exception

            ' Rollback restores every table cleared in overwrite mode. Append mode has no
            ' transaction, so any rows the adapter had already inserted stay in tblProfile.
            If trnBEACH_fx IsNot Nothing Then
                trnBEACH_fx.Rollback()
                trnBEACH_fx = Nothing
            End If
            WriteUnhandledError("ImportProfilesFromCSV", "modImportTemplates", ex, "")
            intRecordCount = -1
            blnErrorsOccurred = True
            If blnImportLog Then
                swOutputFile.WriteLine()
                swOutputFile.WriteLine("PROFILE IMPORT FAILED")
                swOutputFile.WriteLine("Error Message: " & ex.Message)
            End If

        Finally

            ' Finally also runs after the Exit Function in the inner Catch, so both connections
            ' are closed on every path.
            disconnectFromData(cnxBEACH_fx)
            disconnectFromData(cnxCSV)

            cnxBEACH_fx = Nothing
            cmmBEACH_fx = Nothing
            rowNewRecord = Nothing
            tblData = Nothing
            cmdCommandBuilder = Nothing
            adpAdapter = Nothing
            cnxCSV = Nothing
            odrDataReader = Nothing
            cmmCSV = Nothing
            ' This is the only place the return value is set, and it takes whatever intRecordCount
            ' holds at that point: the row count or -1.
            ImportProfilesFromCSV = intRecordCount

        End Try

    End Function

End Module
