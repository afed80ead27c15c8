' Supports data imports with lookups, CSV schema files and error messages. FindKeyID and
' FindTypeID each open a connection through connectToData and run one parameterized query chosen
' by IDType. They always disconnect in Finally and return a sentinel when nothing matches: 0 for
' FindKeyID, Integer.MinValue for FindTypeID. CreateCSVSchemaFile writes a schema.ini beside a CSV
' file so a text driver reads its columns with the intended names and types. The Create…Error
' functions each build an ImportError holding line, column and message; a Collection of these is
' what WriteImportErrorsToLog prints after an import.
Imports System.Data.OleDb
Imports System.IO

Module modImportTemplates
    'utility functions used for Import processing

    Private Enum ImportType
        NotSpecified = 0
        DamageFunctions = 1
        DetailedSubmergedProfiles = 2
        ArmorTypes = 3
        ConstructionTypes = 4
        DamageElementTypes = 5
        FoundationTypes = 6
    End Enum

    ''' <summary>
    ''' Picks the table and column a lookup searches. Each lookup function handles only the values
    ''' that appear in its own Select Case.
    ''' </summary>
    Private Enum IDType
        ProfileID = 0
        ReachID = 1
        LotTypeID = 2
        LotID = 3
        DamageElementTypeID = 4
        FoundationTypeID = 5
        ConstructionTypeID = 6
        ArmorTypeID = 7
        LocationPoint = 8
        DamageComponentType = 9
        StormResponseDamageParameterType = 10
    End Enum

    ''' <summary>
    ''' Matches the code exactly and returns the first column of the first matching row. Both
    ''' parameters are ByRef but are never assigned here. An empty code, a failed connection, no
    ''' matching row or any exception all give 0, so 0 cannot be told apart from a real key.
    ''' </summary>
    Private Function FindKeyID(ByRef strCode As String, ByRef enIDType As modImportTemplates.IDType) As Integer
        'accepts a code and a type of code to find, looks in the database, and returns the associated ID (key)
        'if not found, returns 0

        Const ThisProcedure As String = "FindKeyID"
        Dim strCommand As String = ""
        Dim OLEDBConn As OleDb.OleDbConnection = Nothing
        Dim OLEDBCmd As OleDb.OleDbCommand = Nothing
        Dim intReturnVal As Integer = 0

        Try

            OLEDBConn = New OleDb.OleDbConnection
            OLEDBCmd = New OleDb.OleDbCommand
            intReturnVal = 0

            ' Exit Function inside the Try still runs the Finally block, so the connection cleanup
            ' happens and 0 is assigned as the result there.
            If strCode = "" Then
                intReturnVal = 0
                Exit Function
            End If

            ' If the connection cannot be made, no query runs and the result stays 0.
            If connectToData(OLEDBConn, "") Then
                Select Case enIDType

                    Case IDType.ProfileID
                        strCommand = "SELECT ProfileID from tblProfile WHERE ProfileNumber=?"
                    Case IDType.ReachID
                        strCommand = "SELECT ReachID From tblReach WHERE ReachNumber=?"
                    Case IDType.LotID
                        strCommand = "SELECT LotID From tblLotInventory WHERE LotExternalID=?"
                    Case IDType.LotTypeID
                        ' This query selects two columns, but ExecuteScalar returns only the
                        ' first, so the result is still LotTypeID.
                        strCommand = "SELECT tblLotType.LotTypeID, tblLotType.LotTypeCode FROM(tblLotType) WHERE (((tblLotType.LotTypeCode)=?));"
                    Case IDType.DamageElementTypeID
                        strCommand = "SELECT tblDamageElementType.DamageElementTypeID  FROM(tblDamageElementType) WHERE (((tblDamageElementType.DamageElementTypeCode)=?));"
                    Case IDType.FoundationTypeID
                        strCommand = "SELECT tblFoundationType.FoundationTypeID FROM(tblFoundationType) WHERE (((tblFoundationType.FoundationTypeCode)=?));"
                    Case IDType.ConstructionTypeID
                        strCommand = "SELECT tblConstructionType.ConstructionTypeID FROM(tblConstructionType) WHERE (((tblConstructionType.ConstructionTypeCode)=?));"
                    Case IDType.ArmorTypeID
                        strCommand = "SELECT tblArmorType.ArmorTypeID FROM(tblArmorType) WHERE (((tblArmorType.ArmorTypeCode)=?));"
                    Case IDType.LocationPoint
                        ' LocationPoint is looked up by its description text, not by a code, and
                        ' returns the type value from that row.
                        strCommand = "SELECT tblRepresentativePointLocationType.RepresentativePointLocationType FROM(tblRepresentativePointLocationType) WHERE (((tblRepresentativePointLocationType.RepresentativePointLocationDescription)=?));"
                End Select

                OLEDBCmd.CommandText = strCommand
                OLEDBCmd.Connection = OLEDBConn

                ' Profile and reach numbers are compared as numbers. For example, "12" and "12.0"
                ' both become 12.0 and match ProfileNumber 12. A non-numeric code makes CDbl
                ' throw, which is caught, logged, and returns 0.
                Select Case enIDType
                    Case IDType.ProfileID, IDType.ReachID
                        OLEDBCmd.Parameters.AddWithValue("?", CDbl(strCode))
                    Case Else
                        OLEDBCmd.Parameters.AddWithValue("?", strCode)
                End Select

                ' With no matching row ExecuteScalar returns Nothing, and the implicit conversion
                ' to Integer turns that into 0.
                intReturnVal = OLEDBCmd.ExecuteScalar()
            End If
        Catch ex As Exception
            WriteUnhandledError(ThisProcedure, "modImportTemplates", ex, "")
            Exit Function
        Finally
            'clean up after ourselves
            disconnectFromData(OLEDBConn)
            OLEDBConn = Nothing
            OLEDBCmd = Nothing
            ' The return value is set in Finally, so every path, including the early exit and the
            ' Catch, returns whatever intReturnVal held at that point.
            FindKeyID = intReturnVal
        End Try

    End Function

    ''' <summary>
    ''' Case-insensitive lookup: the column is wrapped in the Access UCase function and the
    ''' parameter is uppercased with ToUpper. For example, "wood" becomes "WOOD" and matches a
    ''' stored "Wood". Integer.MinValue marks "not found", so 0 can be a valid ID. There is no
    ''' empty-code check, so an empty string is searched like any other code. Only the six IDType
    ''' values in the Select are handled. Any other leaves the command text empty, the execute call
    ''' then fails into the Catch, and Integer.MinValue is returned.
    ''' </summary>
    Private Function FindTypeID(ByRef strCode As String, ByRef enIDType As modImportTemplates.IDType) As Integer
        'accepts a Type Id and a type of code to find, looks in the database, and returns the associated Type ID
        'if not found, returns Integer.MinValue

        Dim strCommand As String = ""
        Dim OLEDBConn As OleDb.OleDbConnection = Nothing
        Dim OLEDBCmd As OleDb.OleDbCommand = Nothing
        Dim intReturnVal As Integer = 0
        Dim rsType As OleDb.OleDbDataReader = Nothing

        Try

            OLEDBConn = New OleDb.OleDbConnection
            OLEDBCmd = New OleDb.OleDbCommand
            ' The sentinel is set before connecting, so a failed connection also returns
            ' Integer.MinValue.
            intReturnVal = Integer.MinValue

            If connectToData(OLEDBConn, "") Then
                Select Case enIDType

                    Case IDType.DamageElementTypeID
                        strCommand = "SELECT det.DamageElementTypeID  FROM tblDamageElementType det WHERE UCase(det.DamageElementTypeCode)=?;"

                    Case IDType.FoundationTypeID
                        strCommand = "SELECT ft.FoundationTypeID FROM tblFoundationType ft WHERE UCase(ft.FoundationTypeCode)=?;"
                    Case IDType.ConstructionTypeID
                        strCommand = "SELECT ct.ConstructionTypeID FROM tblConstructionType ct WHERE UCase(ct.ConstructionTypeCode)=?;"
                    Case IDType.ArmorTypeID
                        strCommand = "SELECT armor.ArmorTypeID FROM tblArmorType armor WHERE UCase(armor.ArmorTypeCode)=?;"
                    Case IDType.DamageComponentType
                        strCommand = "SELECT dc.DamageComponentID FROM tblDamageComponent dc WHERE UCase(dc.DamageComponentCode)=?;"
                    Case IDType.LocationPoint
                        strCommand = "SELECT rpt.RepresentativePointLocationType FROM tblRepresentativePointLocationType rpt WHERE UCase(rpt.RepresentativePointLocationDescription)=?;"
                End Select

                OLEDBCmd.CommandText = strCommand
                OLEDBCmd.Connection = OLEDBConn
                ' A Nothing code throws at ToUpper. The exception is caught and the sentinel is
                ' kept.
                OLEDBCmd.Parameters.AddWithValue("?", strCode.ToUpper)

                rsType = OLEDBCmd.ExecuteReader

                ' Only the first matching row is read. GetInt32 requires the selected column to
                ' hold a 32-bit integer; any other type throws into the Catch.
                If rsType.HasRows Then
                    rsType.Read()
                    intReturnVal = rsType.GetInt32(0)
                Else
                    intReturnVal = Integer.MinValue
                End If

                ' The reader is closed before Finally disconnects the connection it uses.
                rsType.Close()
            End If
        Catch ex As Exception
            ' The SQL text is passed as the detail so the logged error shows which lookup failed.
            WriteUnhandledError("FindTypeID", "modImportTemplates", ex, strCommand)

        Finally
            'clean up after ourselves
            disconnectFromData(OLEDBConn)
            OLEDBConn = Nothing
            OLEDBCmd = Nothing
            FindTypeID = intReturnVal
        End Try
    End Function

    ''' <summary>
    ''' Appends an import summary to a writer the caller opened and still owns; the stream is not
    ''' closed here. For example, description "Reach" with 10 rows writes "Reach Import Complete"
    ''' and "10 Record(s) successfully imported". Then comes either a list of the errors or "No
    ''' errors found". Every item in colErrors must be an ImportError, because For Each casts each
    ''' item to that type.
    ''' </summary>
    Private Sub WriteImportErrorsToLog(ByRef swOutputFile As System.IO.StreamWriter,
                                 ByRef colErrors As Collection,
                                 ByVal strImportObjDescription As String, ByVal intRowsImported As Integer)

        'print the rows imported number
        swOutputFile.WriteLine()
        swOutputFile.WriteLine(strImportObjDescription & " Import Complete")
        swOutputFile.WriteLine(intRowsImported & " Record(s) successfully imported")

        'if there is at least one error, print the errors
        If colErrors.Count > 0 Then
            Dim objError As ImportError
            swOutputFile.WriteLine()
            swOutputFile.WriteLine("****************************************")
            swOutputFile.WriteLine(strImportObjDescription & " Import Errors")
            swOutputFile.WriteLine(colErrors.Count & " Errors Found")
            swOutputFile.WriteLine("****************************************")
            ' Each error takes three labelled lines followed by a blank line, in the order the
            ' errors were added to the collection.
            For Each objError In colErrors
                swOutputFile.WriteLine("Line Number: " & objError.LineNumber)
                swOutputFile.WriteLine("Column: " & objError.ColumnHeader)
                swOutputFile.WriteLine("Error Type: " & objError.ErrorMsg)
                swOutputFile.WriteLine()
            Next
        Else
            'otherwise, simply print that there were no errors
            swOutputFile.WriteLine()
            swOutputFile.WriteLine("****************************************")
            swOutputFile.WriteLine(strImportObjDescription & " Import Errors")
            swOutputFile.WriteLine("****************************************")
            swOutputFile.WriteLine("No errors found")
        End If
    End Sub

    ''' <summary>
    ''' FileMode.Create overwrites any existing schema.ini in that directory. The new file holds a
    ''' single section for this CSV, so sections for other files in the same folder are lost. On any
    ''' exception the user sees a message box and False is returned.
    ''' </summary>
    Private Function CreateCSVSchemaFile(ByVal strCSVFileDirPath As String,
                                          ByVal strCSVFileName As String, Optional enumImportType As ImportType = ImportType.NotSpecified) As Boolean

        'creates a custom schema.ini file, which defines the columns in the specified CSV file
        'returns TRUE if successful, FALSE if not
        'Call this sub before opening a Text/CSV recordset via DAO/ADO to insure all columns are recognized
        'schema.ini files must reside in the same dir as the CSV file

        Dim blnReturnVal As Boolean = False

        Try
            'open the file
            Dim fsOutputFile As New System.IO.FileStream(strCSVFileDirPath & "\schema.ini",
                                                   System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Dim swOutputFile As New System.IO.StreamWriter(fsOutputFile)

            'basic header
            swOutputFile.WriteLine("[" & strCSVFileName & "]")
            ' Comma-delimited, first row treated as column names, ANSI encoding.
            swOutputFile.WriteLine("Format=CSVDelimited")
            swOutputFile.WriteLine("ColNameHeader=True")
            swOutputFile.WriteLine("CharacterSet=ANSI")

            'determine which type of file to create, and write the columns accordingly

            Select Case True
                Case (enumImportType = ImportType.DamageFunctions)
                    ' The Col lines written next fix each column's name and type for this layout.
                    swOutputFile.WriteLine("MaxScanRows=0")
                    DefineDamageFunctionColumns(swOutputFile)
                Case (enumImportType = ImportType.DetailedSubmergedProfiles)
                    swOutputFile.WriteLine("MaxScanRows = 0")
                    DefineDetailedSubmergedProfileColumns(swOutputFile)
                Case (enumImportType = ImportType.NotSpecified)
                    ' With no Col lines, the driver infers the column types by scanning up to 200
                    ' rows.
                    swOutputFile.WriteLine("MaxScanRows=200")
            End Select

            'close the file
            swOutputFile.Close()
            fsOutputFile.Close()

            ' True is set only after every write and close has completed without throwing.
            blnReturnVal = True
        Catch ex As Exception
            MessageBox.Show("Error creating schema.ini file.  " & ex.Message)
        Finally
            CreateCSVSchemaFile = blnReturnVal
        End Try

    End Function

    ''' <summary>
    ''' Col numbers are positional, so the CSV must supply its columns in exactly this order. Column
    ''' 4 is X, and columns 5 to 7 give the minimum, most likely and maximum Y for that X, all read
    ''' as Double.
    ''' </summary>
    Private Sub DefineDamageFunctionColumns(ByRef sw As StreamWriter)

        'define the column "widths" of the lines in the CSV file
        sw.WriteLine("Col1 FunctionTypeName Text")
        sw.WriteLine("Col2 FunctionDescriptionGroupName Text")
        sw.WriteLine("Col3 FunctionDescriptionGroupDescription Text")
        sw.WriteLine("Col4 X Double")
        sw.WriteLine("Col5 YMin Double")
        sw.WriteLine("Col6 YMostLikely Double")
        sw.WriteLine("Col7 YMax Double")
    End Sub

    ''' <summary>
    ''' ProfileNumber is read as a Short integer, and X and Z as Double, in this column order.
    ''' </summary>
    Private Sub DefineDetailedSubmergedProfileColumns(ByRef sw As StreamWriter)

        'define the column "widths" of the lines in the CSV file
        sw.WriteLine("Col1 ProfileNumber Short")
        sw.WriteLine("Col2 ProfileDescription Text")
        sw.WriteLine("Col3 X Double")
        sw.WriteLine("Col4 Z Double")
    End Sub

    ''' <summary>
    ''' Each Create…Error function fills the same three fields. strColName appears as "Column:" in
    ''' the log, and strColDescription is the readable name used in the message. Messages ending in
    ''' "Record not imported" describe rows that are skipped.
    ''' </summary>
    Private Function CreateDuplicateRecordError(ByRef strColName As String,
                                 ByRef strColDescription As String,
                                 ByRef strValue As String,
                                 ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColName
        objImportError.ErrorMsg = "DUPLICATE FOUND: A record for " & strColDescription & " '" & strValue & "' already exists in the database table.  Record not imported."
        Return objImportError
    End Function

    Private Function CreateParentRecordNotFoundError(ByRef strColName As String,
                                     ByRef strColDescription As String,
                                     ByRef strValue As String,
                                     ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColName
        objImportError.ErrorMsg = "PARENT RECORD NOT FOUND: No record was found in the database with a " & strColDescription & " of '" & strValue & "'.  Record not imported."
        Return objImportError
    End Function

    Private Function CreateValueTooLongError(ByRef strColName As String,
                                     ByRef strColDescription As String,
                                     ByRef strValue As String,
                                     ByVal intMaxLength As Integer,
                                     ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColName
        objImportError.ErrorMsg = "MAX LENGTH EXCEEDED: " & strColDescription & " (" & strValue & ") exceeds the maximumn allowed length of " & intMaxLength.ToString() & ".  Record not imported."
        Return objImportError
    End Function

    Private Function CreateValueNotNumericError(ByRef strColName As String,
                                 ByRef strColDescription As String,
                                 ByRef strValue As String,
                                 ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColName
        objImportError.ErrorMsg = "NUMERIC VALUE EXPECTED: " & strColDescription & " of '" & strValue & "' is not numeric.  Record not imported."
        Return objImportError
    End Function

    ''' <summary>
    ''' Only builds the message; the date check itself happens wherever the caller tests the value.
    ''' </summary>
    Private Function CreateValueNotDateError(ByRef strColName As String,
                                     ByRef strColDescription As String,
                                     ByRef strValue As String,
                                     ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColName
        objImportError.ErrorMsg = "DATE VALUE EXPECTED: " & strColDescription & " of '" & strValue & "' is not a valid date format.  Record not imported."
        Return objImportError
    End Function

    ''' <summary>
    ''' An empty value gets a message that omits the quoted value and just asks for TRUE or FALSE.
    ''' </summary>
    Private Function CreateValueNotBooleanError(ByRef strColName As String,
                                     ByRef strColDescription As String,
                                     ByRef strValue As String,
                                     ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColName
        If strValue = String.Empty Then
            objImportError.ErrorMsg = "BOOLEAN VALUE EXPECTED: " & strColDescription & " must contain a value of TRUE or FALSE."
        Else
            objImportError.ErrorMsg = "BOOLEAN VALUE EXPECTED: " & strColDescription & " of '" & strValue & "' is not valid.  Value must be TRUE or FALSE."
        End If
        Return objImportError
    End Function

    ''' <summary>
    ''' Takes no value parameter, because a required field that triggers this error has no value to
    ''' show.
    ''' </summary>
    Private Function CreateValueRequiredError(ByRef strColName As String,
                                 ByRef strColDescription As String,
                                 ByVal intLineNumber As Integer) As ImportError
        Dim RequiredObjImportError As New ImportError
        RequiredObjImportError.LineNumber = intLineNumber
        RequiredObjImportError.ColumnHeader = strColName
        RequiredObjImportError.ErrorMsg = "FIELD REQUIRED: " & strColDescription & " must contain a value.  Record not imported."
        Return RequiredObjImportError
    End Function

    ''' <summary>
    ''' Builds a WARNING rather than a rejection, since the record is still inserted. There are
    ''' three forms. An empty value with an empty alternative says the field was left empty. An
    ''' empty value with an alternative names that alternative. A non-empty value says it was not
    ''' found and names the alternative, which shows as '' when the alternative is empty.
    ''' </summary>
    Private Function CreateAlternativeValueInsertedError(ByRef strColName As String,
                                 ByRef strColDescription As String,
                                 ByRef strValue As String,
                                 ByRef strAltValue As String,
                                 ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColName
        If strValue = String.Empty Then
            objImportError.ErrorMsg = "WARNING: " & strColDescription & " is empty.  "
            If strAltValue = String.Empty Then
                objImportError.ErrorMsg = objImportError.ErrorMsg & "Record inserted with an empty value for this field."
            Else
                objImportError.ErrorMsg = objImportError.ErrorMsg & "Record inserted with the alternative value of '" & strAltValue & "'."
            End If
        Else
            objImportError.ErrorMsg = "WARNING: " & strColDescription & " of '" & strValue & "' not found in the database.  Record inserted with the alternative value of '" & strAltValue & "'."
        End If
        Return objImportError
    End Function

    ''' <summary>
    ''' Besides building the warning, this overwrites the caller's three ByRef values with
    ''' dblAltValue. For example, P1=5, P2=3, P3=7 with alternative 0 gives a message listing 5, 3
    ''' and 7, and all three variables become 0. The column header joins the three column names with
    ''' ", ".
    ''' </summary>
    Private Function CreateBad3PointDistributionError(ByVal strColNameP1 As String,
                                 ByVal strColDescriptionP1 As String,
                                 ByVal strColNameP2 As String,
                                 ByVal strColDescriptionP2 As String,
                                 ByVal strColNameP3 As String,
                                 ByVal strColDescriptionP3 As String,
                                 ByRef dblValueP1 As Double,
                                 ByRef dblValueP2 As Double,
                                 ByRef dblValueP3 As Double,
                                 ByVal dblAltValue As Double,
                                 ByVal intLineNumber As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intLineNumber
        objImportError.ColumnHeader = strColNameP1 & ", " & strColNameP2 & ", " & strColNameP3
        ' The message is built before the assignments below, so it shows the original values
        ' rather than the replacement.
        objImportError.ErrorMsg = "WARNING: INVALID 3 POINT DISTRIBUTION!  " & strColDescriptionP1 & " (" & dblValueP1 & ") not less than or equal to " & strColDescriptionP2 & " (" & dblValueP2 & ") not less than or equal to " & strColDescriptionP3 & " (" & dblValueP3 & ").  Alternate value of " & dblAltValue & " inserted for all 3 fields."
        dblValueP1 = dblAltValue
        dblValueP2 = dblAltValue
        dblValueP3 = dblAltValue
        Return objImportError
    End Function

    ''' <summary>
    ''' Same wording as the parent-not-found error, but the message ends "Record not updated", for
    ''' rows that were meant to update an existing record.
    ''' </summary>
    Private Function CreateRecordToUpdateNotFoundError(ByRef strColName As String,
                                 ByRef strColDescription As String,
                                 ByRef strValue As String,
                                 ByVal intLineNumber As Integer) As ImportError
        Dim objError As New ImportError
        objError.LineNumber = intLineNumber
        objError.ColumnHeader = strColName
        objError.ErrorMsg = "RECORD NOT FOUND: No record was found in the database with a " & strColDescription & " of '" & strValue & "'.  Record not updated."
        Return objError
    End Function

    ''' <summary>
    ''' Range bounds arrive as strings and are only printed; no comparison is made here. Unlike the
    ''' other messages, the value is not quoted.
    ''' </summary>
    Private Function CreateValueOutsideRangeError(ByRef strColName As String,
                             ByRef strColDescription As String,
                             ByRef strValue As String,
                             ByVal strBeginRange As String,
                             ByVal strEndRange As String,
                             ByVal intLineNumber As Integer) As ImportError
        Dim objError As New ImportError
        objError.LineNumber = intLineNumber
        objError.ColumnHeader = strColName
        objError.ErrorMsg = "VALUE OUTSIDE RANGE: " & strColDescription & " of " & strValue & " is not between " & strBeginRange & " and " & strEndRange & ".  Record not imported."
        Return objError
    End Function

    ''' <summary>
    ''' LineNumber holds the shape index rather than a CSV line, and ColumnHeader is the fixed text
    ''' "&lt;Internal Shape Vertices&gt;". For example, 2 vertices, shape type "Polygon",
    ''' description "A" and number 7 give "2 vertices were found for Polygon A (Polygon Number 7)".
    ''' </summary>
    Private Function CreateInvalidNumberOfPointsError(ByVal intShapeNumber As Integer,
                                 ByVal strShapeDescription As String,
                                 ByVal intShapeIndex As Integer,
                                 ByVal strShapeType As String,
                                 ByVal intNumberOfVertices As Integer) As ImportError
        Dim objImportError As New ImportError
        objImportError.LineNumber = intShapeIndex
        objImportError.ColumnHeader = "<Internal Shape Vertices>"
        objImportError.ErrorMsg = "SHAPE CONTAINS AN INCORRECT NUMBER OF VERTICES:  " & intNumberOfVertices & " vertices were found for " & strShapeType & " " & strShapeDescription & " (" & strShapeType & " Number " & intShapeNumber & ").  Record not imported."
        Return objImportError
    End Function
End Module
