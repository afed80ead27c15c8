' Shared helper routines for string escaping, building the damage-function lookup matrix, sizing a
' map to reach coordinates, allocating next-number IDs and checking value uniqueness against the
' project database, and a few file and help utilities. Each database helper creates its own OleDb
' connection, opens it through connectToData, runs SQL assembled by string concatenation, and
' closes it through disconnectFromData in a Finally block, so no connection outlives a single
' call. Most failures are passed to WriteUnhandledError instead of being thrown, and the caller
' then gets whatever default or partial value the method held at that point. The only module-level
' state is MODULE_NAME; GetCurrentProjectDirectoryPath also reads modGlobals.strDatabaseFilePath
' as its fallback.
Option Strict Off

Imports BEACHfx.modReportVariables
Imports System.Security.Principal.WindowsIdentity
Imports BEACHfx.modGlobals
Imports System.IO
Imports BEACHfx.modFileControl
Imports MapWinGIS

Module modUtilities

#Region "Module Constants"
    ''' <summary>
    ''' Passed as the module argument to WriteUnhandledError so logged errors can be traced to this
    ''' module.
    ''' </summary>
    Private Const MODULE_NAME As String = "modUtilities"
#End Region


    ''' <summary>
    ''' Replaces the passed strValueToBeReplaced in strMasterString with the
    ''' strValueToInsert parameter.
    ''' </summary>
    ''' <param name="strMasterString"></param>
    ''' <param name="strValueToBeReplaced"></param>
    ''' <param name="strValueToInsert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function ReplaceValueInStringWithString(ByVal strMasterString As String, _
                                                   ByVal strValueToBeReplaced As String, _
                                                   ByVal strValueToInsert As String) As String
        ' The return value is taken in Finally, so after an error the caller receives the string
        ' with whatever replacements were already made.
        Dim varReturnValue As Object

        Try

            'mindex used to count number of replaces and adjust location within string
            Dim mindex As Long = 1
            ' An empty search value would make InStr match at the start position on every pass and
            ' never end, so the loop is skipped and the master string comes back unchanged.
            If Len(strValueToBeReplaced) = 0 Then mindex = 0
            Do While mindex > 0
                ' Each pass searches on from just after the last inserted text, and CompareMethod.Text ignores case.
                ' Replacing "a" with "b" in "Aaa" gives "bbb".
                mindex = InStr(CInt(mindex), strMasterString, strValueToBeReplaced, CompareMethod.Text)
                If mindex > 0 Then
                    ' Splices the insert into the string: for "xAbx" with "ab" replaced by "Q",
                    ' InStr returns 2, Left gives "x", and Mid from 4 gives "x", so the result is
                    ' "xQx".
                    strMasterString = Left$(strMasterString, mindex - 1) & strValueToInsert & Mid$(strMasterString, mindex + Len(strValueToBeReplaced))
                    ' Moves the search start past the inserted text so the new text is never
                    ' searched again; replacing "a" with "aa" therefore ends instead of growing
                    ' forever. In the "xQx" example the next search starts at 3.
                    mindex = mindex + Len(strValueToInsert)
                End If
            Loop

        Catch excep As Exception

            WriteUnhandledError("ReplaceValueInStringWithString", MODULE_NAME, excep)

        Finally

            varReturnValue = strMasterString

        End Try

        Return varReturnValue

    End Function 'ReplaceValueInStringWithString

#Region "format string"
    ''' <summary>
    ''' replaces the single apostrophe in a string with 2 single apostrophes in order to place
    ''' it in the access data base
    ''' </summary>
    ''' <param name="strTextString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getFormattedTextString(ByVal strTextString As String) As String
        ' The result is taken in Finally, so after an error the caller gets only the part escaped
        ' so far.
        Dim varReturnValue As Object
        Dim currentString As String = ""
        Dim tempString As String = ""
        Dim found As Long = 0

        Try
            tempString = ""
            currentString = strTextString
            ' Consumes the input one apostrophe at a time. A Nothing input compares equal to "" in
            ' VB, so the loop is skipped and an empty string is returned.
            While currentString <> ""
                'get the location of the single apostrophe
                found = InStr(1, currentString, Chr(39), CompareMethod.Text)
                If found <> 0 Then
                    If found <> 1 Then
                        ' Left(currentString, found) already includes the apostrophe, and
                        ' appending Chr(39) doubles it: for "O'Neil", found is 2, tempString
                        ' becomes "O''", and "Neil" remains for the next pass.
                        tempString = tempString & Left(currentString, found) & Chr(39)
                        currentString = Right(currentString, Len(currentString) - found)
                    Else
                        'added as a result of an error occuring on an empty quoted string in a description
                        tempString = tempString & "''"
                        currentString = Right(currentString, Len(currentString) - found)
                    End If
                Else
                    ' No apostrophe remains, so the rest is copied as is and emptying
                    ' currentString ends the loop.
                    tempString = tempString & currentString
                    currentString = ""
                End If
            End While
        Catch excep As Exception
            WriteUnhandledError("ReplaceValueInStringWithString", MODULE_NAME, excep)
        Finally
            varReturnValue = tempString
        End Try
        Return varReturnValue
    End Function
#End Region

    ''' <summary>
    ''' Builds a Damage Function Matrix Data Table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildDamageFunctionMatrix() As DataTable
        ' Builds a table with one row for every distinct combination of damage type, component,
        ' element type, foundation, construction and armor, then copies ID and
        ' FunctionDescriptionGroupID from each lookup row whose six keys match. Rows with no
        ' matching lookup row keep a null group and are counted for the user. It returns Nothing
        ' if the connection fails, and a partly filled table if an error occurs part way through.
        Dim varReturnValue As Object
        Dim strSQL As String = ""
        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBcmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim dt As DataTable = Nothing
        Dim da As System.Data.OleDb.OleDbDataAdapter = Nothing
        Dim dr As DataRow = Nothing
        Dim lookupGrouped As DataTable = Nothing
        Dim daLookupGrouped As System.Data.OleDb.OleDbDataAdapter = Nothing
        Dim thisRowMatch As String = ""
        Dim foundRows() As DataRow = Nothing

        Try

            DBConn = New System.Data.OleDb.OleDbConnection
            DBcmd = New System.Data.OleDb.OleDbCommand
            da = New System.Data.OleDb.OleDbDataAdapter
            daLookupGrouped = New System.Data.OleDb.OleDbDataAdapter
            lookupGrouped = New DataTable

            If connectToData(DBConn) = True Then

                'build the DamageFunctionMatrix data table with the required columns
                dt = New DataTable
                ' WHERE True=False returns no rows, so Fill only creates the columns and their
                ' types from tblDamageFunctionLookupGrouped, and the matrix starts empty with the
                ' same schema as the lookup table.
                strSQL = "SELECT dfg.ID, dfg.FunctionDescriptionGroupID, dfg.DamageTypeID, " & _
                        "dfg.DamageElementTypeID, dfg.DamageComponentCodeID, dfg.FoundationTypeID, " & _
                        "dfg.ConstructionTypeID, dfg.ArmorTypeID FROM tblDamageFunctionLookupGrouped " & _
                        "dfg WHERE True=False;"
                DBcmd.Connection = DBConn
                DBcmd.CommandText = strSQL
                da.SelectCommand = DBcmd
                da.Fill(dt)

                ' tblDamageType and tblDamageComponent have no join condition, so every type and
                ' every component is paired with each inventory combination, and GROUP BY reduces
                ' the result to distinct sets. For example, 2 damage types, 3 components and 4
                ' distinct element/armor/construction/foundation sets give 24 matrix rows.
                strSQL = "SELECT tblDamageType.DamageTypeID, tblDamageComponent.DamageComponentID, " & _
                         "tblDamageElementType.DamageElementTypeID, tblArmorType.ArmorTypeID, " & _
                         "tblConstructionType.ConstructionTypeID, tblFoundationType.FoundationTypeID " & _
                         "FROM tblDamageType, tblDamageComponent, (((tblDamageElementInventory INNER JOIN " & _
                         "tblArmorType ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) " & _
                         "INNER JOIN tblConstructionType ON tblDamageElementInventory.ConstructionTypeID = " & _
                         "tblConstructionType.ConstructionTypeID) INNER JOIN tblFoundationType ON " & _
                         "tblDamageElementInventory.FoundationTypeID = tblFoundationType.FoundationTypeID) " & _
                         "INNER JOIN tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = " & _
                         "tblDamageElementType.DamageElementTypeID GROUP BY tblDamageType.DamageTypeID, " & _
                         "tblDamageComponent.DamageComponentID, tblDamageElementType.DamageElementTypeID, " & _
                         "tblFoundationType.FoundationTypeID, tblConstructionType.ConstructionTypeID, " & _
                         "tblArmorType.ArmorTypeID;"
                ' Reuses the command, whose Connection was already set for the schema query.
                DBcmd.CommandText = strSQL

                'populate the data table.
                Dim drDamageRowSet As OleDb.OleDbDataReader = DBcmd.ExecuteReader
                While drDamageRowSet.Read
                    dr = dt.NewRow()
                    dr.Item("DamageTypeID") = drDamageRowSet("DamageTypeID")
                    dr.Item("DamageElementTypeID") = drDamageRowSet("DamageElementTypeID")
                    ' The reader column DamageComponentID fills the matrix column
                    ' DamageComponentCodeID. ID and FunctionDescriptionGroupID are left null here
                    ' and are filled in only by the matching pass below.
                    dr.Item("DamageComponentCodeID") = drDamageRowSet("DamageComponentID")
                    dr.Item("FoundationTypeID") = drDamageRowSet("FoundationTypeID")
                    dr.Item("ConstructionTypeID") = drDamageRowSet("ConstructionTypeID")
                    dr.Item("ArmorTypeID") = drDamageRowSet("ArmorTypeID")
                    dt.Rows.Add(dr)
                End While
                ' Closes the reader before the next query runs on the same connection, because an
                ' OleDb connection allows only one open data reader.
                drDamageRowSet.Close()
                drDamageRowSet = Nothing

                'now query the damage function lookup grouped table
                strSQL = "SELECT dfg.ID, dfg.FunctionDescriptionGroupID, dfg.DamageTypeID, " & _
                        "dfg.DamageElementTypeID, dfg.DamageComponentCodeID, dfg.FoundationTypeID, " & _
                        "dfg.ConstructionTypeID, dfg.ArmorTypeID FROM tblDamageFunctionLookupGrouped dfg;"
                DBcmd.CommandText = strSQL
                daLookupGrouped.SelectCommand = DBcmd
                ' Loads the whole lookup table into memory so each row can be matched with
                ' DataTable.Select without another database round trip.
                daLookupGrouped.Fill(lookupGrouped)

                'populate matrix row with data
                For Each dr In lookupGrouped.Rows
                    'build a SQL string to dynamically process the table
                    thisRowMatch = "DamageTypeID=" & dr("DamageTypeID") & " AND " & _
                                   "DamageElementTypeID=" & dr("DamageElementTypeID") & " AND " & _
                                   "DamageComponentCodeID=" & dr("DamageComponentCodeID") & " AND " & _
                                   "FoundationTypeID=" & dr("FoundationTypeID") & " AND " & _
                                   "ConstructionTypeID=" & dr("ConstructionTypeID") & " AND " & _
                                   "ArmorTypeID=" & dr("ArmorTypeID")

                    'execute the select to find rows in the matrix data
                    'table with this match
                    foundRows = dt.Select(thisRowMatch)

                    'loop on the found rows and set the functiondescription group
                    'to the value of the functiondescriptiongroup from the lookupgrouped table.
                    For Each matchedRow As DataRow In foundRows
                        matchedRow.Item("ID") = dr.Item("ID")
                        matchedRow.Item("FunctionDescriptionGroupID") = dr.Item("FunctionDescriptionGroupID")
                    Next

                Next

                'find all rows with null FunctionDescriptionGroupID
                thisRowMatch = "FunctionDescriptionGroupID is null"
                ' Any row still null here had no lookup row with all six keys equal.
                foundRows = dt.Select(thisRowMatch)
                If foundRows.Length > 0 Then
                    'report the number of nulls to the user.
                    MsgBox("Matrix contains " & foundRows.Length.ToString & " records with unassigned functions.", MsgBoxStyle.Information, "Unassigned Damage Function Lookup Records.")
                    ' The sort applies only to the DefaultView used by bound controls, not to the
                    ' order of dt.Rows, and it is set only when unassigned rows exist.
                    dt.DefaultView.Sort = "FunctionDescriptionGroupID, DamageElementTypeID ASC"
                End If

            End If

        Catch excep As Exception
            WriteUnhandledError("BuildDamageFunctionMatrix", MODULE_NAME, excep)

        Finally
            'close connection
            disconnectFromData(DBConn)
            DBConn = Nothing
            DBcmd = Nothing
            ' Runs on every path, so the connection is released even when the function returns a
            ' partial table.
            varReturnValue = dt
        End Try

        Return varReturnValue

    End Function 'BuildDamageFunctionMatrix

    ''' <summary>
    ''' Passed only a rich text box.
    ''' </summary>
    ''' <param name="rtbTextBox"></param>
    ''' <remarks></remarks>
    Public Sub SetTextColor(ByRef rtbTextBox As System.Windows.Forms.RichTextBox, ByRef strErrorToColor As String, ByRef clColor As System.Drawing.Color)
        ' Find with Reverse locates the last occurrence of the text and selects it, and its index
        ' becomes the selection start for SelectionColor. When the text is absent, Find returns
        ' -1, SelectionStart rejects it with an exception, and that exception ends up logged
        ' below.
        Try
            'select the error for coloring
            rtbTextBox.SelectionStart = rtbTextBox.Find(strErrorToColor, RichTextBoxFinds.Reverse)

            'now set the color
            rtbTextBox.SelectionColor = clColor

        Catch excep As System.Threading.ThreadAbortException
        Catch excep As Exception
            ' A ThreadAbortException is caught by the handler above and not logged; every other
            ' exception is logged here.
            WriteUnhandledError("SetTextColor", MODULE_NAME, excep)
        End Try
    End Sub

    ''' <summary>
    ''' just a list of colors that I'm using in the app.
    ''' </summary>
    ''' <param name="intColorArray"></param>
    ''' <remarks></remarks>
    Public Sub FillColorsArray(ByRef intColorArray() As Color)
        ' The array needs at least 41 elements, indices 0 to 40. A shorter array throws at the
        ' first missing index after the earlier entries are set, and the exception is logged.
        ' MediumVioletRed is used at 12 and 29 and PaleVioletRed at 14 and 39, so those index
        ' pairs draw in the same color.
        Try
            intColorArray(0) = Color.MidnightBlue
            intColorArray(1) = Color.Red
            intColorArray(2) = Color.Teal
            intColorArray(3) = Color.Magenta
            intColorArray(4) = Color.Gray
            intColorArray(5) = Color.LightGreen
            intColorArray(6) = Color.LightCyan
            intColorArray(7) = Color.Blue
            intColorArray(8) = Color.Green
            intColorArray(9) = Color.Yellow
            intColorArray(10) = Color.Cyan
            intColorArray(11) = Color.Maroon
            intColorArray(12) = Color.MediumVioletRed
            intColorArray(13) = Color.Navy
            intColorArray(14) = Color.PaleVioletRed
            intColorArray(15) = Color.RoyalBlue
            intColorArray(16) = Color.Black
            intColorArray(17) = Color.AliceBlue
            intColorArray(18) = Color.Bisque
            intColorArray(19) = Color.Coral
            intColorArray(20) = Color.DarkSlateGray
            intColorArray(21) = Color.Gainsboro
            intColorArray(22) = Color.HotPink
            intColorArray(23) = Color.MediumSeaGreen
            intColorArray(24) = Color.OrangeRed
            intColorArray(25) = Color.Tomato
            intColorArray(26) = Color.Thistle
            intColorArray(27) = Color.SeaShell
            intColorArray(28) = Color.Purple
            intColorArray(29) = Color.MediumVioletRed
            intColorArray(30) = Color.IndianRed
            intColorArray(31) = Color.DarkSalmon
            intColorArray(32) = Color.DarkSlateBlue
            intColorArray(33) = Color.Fuchsia
            intColorArray(34) = Color.Lavender
            intColorArray(35) = Color.LimeGreen
            intColorArray(36) = Color.DarkOrchid
            intColorArray(37) = Color.Gold
            intColorArray(38) = Color.LemonChiffon
            intColorArray(39) = Color.PaleVioletRed
            intColorArray(40) = Color.RosyBrown
        Catch excep As Exception
            WriteUnhandledError("FillColorsArray", MODULE_NAME, excep)
        End Try
    End Sub

    ''' <summary>
    ''' Draw the image view of the lot/profile.
    ''' </summary>
    ''' <param name="mapImage"></param>
    ''' <param name="intProfileID"></param>
    ''' <remarks></remarks>
    Public Sub DrawMapImage(ByRef mapImage As AxMapWinGIS.AxMap, Optional ByVal intProfileID As Integer = -1, Optional ByVal intReachID As Integer = -1)

        'map the points from the loaded data and set up the extents for the map
        'and planform controls
        Dim strSQL As String = ""
        ' Reads the shoreline and shoreward corner coordinates of the selected reaches, takes
        ' their combined bounding box as the map extents, and stores the reach IDs as a
        ' comma-separated list in the map's Tag. If no reach row is returned, the map is left
        ' untouched.
        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim dr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim dblReachStartPointEasting As Double = 0
        Dim dblReachStartPointNorthing As Double = 0
        Dim dblReachEndPointEasting As Double = 0
        Dim dblReachEndPointNorthing As Double = 0
        Dim dblReachShorewardStartPointEasting As Double = 0
        Dim dblReachShorewardStartPointNorthing As Double = 0
        Dim dblReachShorewardEndPointEasting As Double = 0
        Dim dblReachShorewardEndPointNorthing As Double = 0
        Dim dblMinEasting As Double = 0
        Dim dblMinNorthing As Double = 0
        Dim dblMaxEasting As Double = 0
        Dim dblMaxNorthing As Double = 0
        Dim strTag As String = ""
        Dim shpBox As MapWinGIS.Shape = Nothing
        Dim ptBox As MapWinGIS.Point = Nothing

        Try

            DBConn = New System.Data.OleDb.OleDbConnection
            DBCmd = New System.Data.OleDb.OleDbCommand
            shpBox = New MapWinGIS.Shape

            ' The empty second argument is passed to connectToData as its database-path argument.
            If connectToData(DBConn, "") Then

                ' Select Case True takes the first true case. Both IDs at -1 select all reaches; a
                ' profile with no reach selects that profile's reaches; any given reach ID selects
                ' only that reach, so profile 5 with reach 12 filters on ReachID 12 alone.
                Select Case True
                    Case intProfileID = -1 And intReachID = -1

                        strSQL = "SELECT tblReach.ReachID, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, tblReach.ReachShorewardStartPointEasting, tblReach.ReachShorewardStartPointNorthing, tblReach.ReachShorewardEndPointEasting, tblReach.ReachShorewardEndPointNorthing FROM tblReach "
                    Case Not intProfileID = -1 And intReachID = -1

                        strSQL = "SELECT tblReach.ReachID, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, " & _
                                        "tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, " & _
                                        "tblReach.ReachShorewardStartPointEasting, " & _
                                        "tblReach.ReachShorewardStartPointNorthing, " & _
                                        "tblReach.ReachShorewardEndPointEasting, " & _
                                        "tblReach.ReachShorewardEndPointNorthing " & _
                                        "FROM tblReach WHERE (((tblReach.ProfileID)=" & intProfileID & ")); "
                    Case Else
                        strSQL = "SELECT tblReach.ReachID, tblReach.ReachStartPointEasting, tblReach.ReachStartPointNorthing, " & _
                        "tblReach.ReachEndPointEasting, tblReach.ReachEndPointNorthing, " & _
                        "tblReach.ReachShorewardStartPointEasting, " & _
                        "tblReach.ReachShorewardStartPointNorthing, " & _
                        "tblReach.ReachShorewardEndPointEasting, " & _
                        "tblReach.ReachShorewardEndPointNorthing " & _
                        "FROM tblReach WHERE (((tblReach.ReachID)=" & intReachID & ")); "
                End Select

                DBCmd.Connection = DBConn
                DBCmd.CommandText = strSQL
                dr = DBCmd.ExecuteReader

                'set the min/max bounds to improbable values
                dblMaxEasting = Integer.MinValue
                dblMinEasting = Integer.MaxValue
                dblMaxNorthing = Integer.MinValue
                dblMinNorthing = Integer.MaxValue

                'read data from the reader
                While dr.Read

                    'add tags for each reach ID to the string
                    strTag = strTag & dr.Item("ReachID") & ","

                    ' A null coordinate is read as 0, which feeds the all-zero test used for the
                    ' minimums below.
                    dblReachStartPointEasting = IIf(Not IsDBNull(dr.Item("ReachStartPointEasting")), dr.Item("ReachStartPointEasting"), 0)
                    dblReachStartPointNorthing = IIf(Not IsDBNull(dr.Item("ReachStartPointNorthing")), dr.Item("ReachStartPointNorthing"), 0)
                    dblReachEndPointEasting = IIf(Not IsDBNull(dr.Item("ReachEndPointEasting")), dr.Item("ReachEndPointEasting"), 0)
                    dblReachEndPointNorthing = IIf(Not IsDBNull(dr.Item("ReachEndPointNorthing")), dr.Item("ReachEndPointNorthing"), 0)
                    dblReachShorewardStartPointEasting = IIf(Not IsDBNull(dr.Item("ReachShorewardStartPointEasting")), dr.Item("ReachShorewardStartPointEasting"), 0)
                    dblReachShorewardStartPointNorthing = IIf(Not IsDBNull(dr.Item("ReachShorewardStartPointNorthing")), dr.Item("ReachShorewardStartPointNorthing"), 0)
                    dblReachShorewardEndPointEasting = IIf(Not IsDBNull(dr.Item("ReachShorewardEndPointEasting")), dr.Item("ReachShorewardEndPointEasting"), 0)
                    dblReachShorewardEndPointNorthing = IIf(Not IsDBNull(dr.Item("ReachShorewardEndPointNorthing")), dr.Item("ReachShorewardEndPointNorthing"), 0)

                    'easting computations
                    dblMaxEasting = Math.Max(dblMaxEasting, dblReachStartPointEasting)
                    dblMaxEasting = Math.Max(dblMaxEasting, dblReachEndPointEasting)
                    dblMaxEasting = Math.Max(dblMaxEasting, dblReachShorewardEndPointEasting)
                    dblMaxEasting = Math.Max(dblMaxEasting, dblReachShorewardStartPointEasting)
                    If Not (dblReachEndPointEasting = 0 And dblReachStartPointEasting = 0 And dblReachShorewardEndPointEasting = 0 And dblReachShorewardStartPointEasting = 0) Then
                        dblMinEasting = Math.Min(dblMinEasting, dblReachEndPointEasting)
                        dblMinEasting = Math.Min(dblMinEasting, dblReachStartPointEasting)
                        dblMinEasting = Math.Min(dblMinEasting, dblReachShorewardEndPointEasting)
                        dblMinEasting = Math.Min(dblMinEasting, dblReachShorewardStartPointEasting)
                    End If

                    'northing computations
                    dblMaxNorthing = Math.Max(dblMaxNorthing, dblReachStartPointNorthing)
                    dblMaxNorthing = Math.Max(dblMaxNorthing, dblReachEndPointNorthing)
                    dblMaxNorthing = Math.Max(dblMaxNorthing, dblReachShorewardEndPointNorthing)
                    dblMaxNorthing = Math.Max(dblMaxNorthing, dblReachShorewardStartPointNorthing)
                    If Not (dblReachStartPointNorthing = 0 And dblReachEndPointNorthing = 0 And dblReachShorewardEndPointNorthing = 0 And dblReachShorewardStartPointNorthing = 0) Then
                        dblMinNorthing = Math.Min(dblMinNorthing, dblReachStartPointNorthing)
                        dblMinNorthing = Math.Min(dblMinNorthing, dblReachEndPointNorthing)
                        dblMinNorthing = Math.Min(dblMinNorthing, dblReachShorewardEndPointNorthing)
                        dblMinNorthing = Math.Min(dblMinNorthing, dblReachShorewardStartPointNorthing)
                    End If

                End While

                'exit if there is no extents
                If strTag Is Nothing OrElse strTag = "" Then
                    ' Leaves before the map is changed when no reach row was read. The Finally
                    ' block below still releases the connection.
                    Exit Sub
                End If

                'trim the last comma from the tag string
                strTag = strTag.Substring(0, strTag.Length - 1)

                'close the first reader
                dr.Close()

                'set the shape type to polygon
                shpBox.ShapeType = ShpfileType.SHP_POLYGON

                'west, north
                ptBox = New MapWinGIS.Point
                ptBox.x = dblMinEasting
                ptBox.y = dblMaxNorthing
                shpBox.InsertPoint(ptBox, 0)

                'east, north
                ptBox = New MapWinGIS.Point
                ptBox.x = dblMaxEasting
                ptBox.y = dblMaxNorthing
                shpBox.InsertPoint(ptBox, 1)

                'west, south
                ptBox = New MapWinGIS.Point
                ptBox.x = dblMinEasting
                ptBox.y = dblMinNorthing
                shpBox.InsertPoint(ptBox, 2)

                'east, south
                ptBox = New MapWinGIS.Point
                ptBox.x = dblMaxEasting
                ptBox.y = dblMinNorthing
                shpBox.InsertPoint(ptBox, 3)

                'for lotimage
                mapImage.Extents = shpBox.Extents
                mapImage.Refresh()
                mapImage.Tag = strTag

            End If

        Catch excep As Exception
            WriteUnhandledError("frmLotImage_Load", "frmLotImage", excep)
        Finally
            ' Runs on every path, including the early exit when no reaches were found.
            disconnectFromData(DBConn)
            DBConn = Nothing
            DBCmd = Nothing
            dr = Nothing
            shpBox = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' finds the max number in a field of a table and adds 1
    ''' </summary>
    ''' <param name="strColumn"></param>
    ''' <param name="strTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindMaxNumber(ByVal strColumn As String, ByVal strTable As String) As Integer
        ' Returns the column's MAX plus one, for example 42 when the largest value is 41. It
        ' returns 1 when the table is empty (MAX gives NULL) or when the connection fails, since 1
        ' is set before connecting.
        Dim varReturnValue As Object
        Dim strSQL As String = ""
        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim intMaxNumber As Integer = 0

        Try
            DBCmd = New System.Data.OleDb.OleDbCommand
            DBConn = New System.Data.OleDb.OleDbConnection
            intMaxNumber = 1

            If connectToData(DBConn, "") Then

                strSQL = "SELECT MAX(" & strColumn & ") AS MaxNumber FROM " & strTable

                DBCmd.CommandText = strSQL
                DBCmd.Connection = DBConn

                ' The query runs once for the null test and again to read the value that is used.
                If IsDBNull(DBCmd.ExecuteScalar()) Then
                    intMaxNumber = 1
                Else
                    ' Option Strict Off lets the Object scalar be added to 1 and converted to
                    ' Integer at run time.
                    intMaxNumber = DBCmd.ExecuteScalar() + 1
                End If


            End If

        Catch excep As Exception
            WriteUnhandledError("FindMaxNumber", MODULE_NAME, excep)
        Finally
            disconnectFromData(DBConn)
            DBConn.Dispose()
            DBCmd.Dispose()
            varReturnValue = intMaxNumber
        End Try
        Return varReturnValue
    End Function 'FindMaxNumber

    ''' <summary>
    ''' Removes all records with the reachID value in the nourishment alternative tables
    ''' </summary>
    ''' <param name="intReachID"></param>
    ''' <remarks></remarks>
    Public Sub RemoveNourishmentAltForReach(ByVal intReachID As Integer)

        'define variables
        Dim strSQL As String = ""
        ' Deletes every emergency and planned nourishment alternative row for the reach. The two
        ' deletes run as separate statements, so if the second fails, the first has already taken
        ' effect.
        Dim DBConn As OleDb.OleDbConnection = Nothing
        Dim DBCmd As OleDb.OleDbCommand = Nothing

        Try
            DBCmd = New OleDb.OleDbCommand
            DBConn = New OleDb.OleDbConnection

            'open the connection to the database
            If connectToData(DBConn) Then
                'build sql
                'delete the emergency nourishment alternatives for the reach
                strSQL = "DELETE * FROM tblReachEmergencyNourishmentAlternative Where ReachID=" & intReachID

                'set the command properties and execute the nonquery
                DBCmd.CommandText = strSQL
                DBCmd.Connection = DBConn
                DBCmd.ExecuteNonQuery()

                'delete the planned nourishment alternatives
                strSQL = "DELETE * FROM tblReachPlannedNourishmentAlternative Where ReachID=" & intReachID

                'set the command properties and execute the nonquery
                DBCmd.CommandText = strSQL
                DBCmd.Connection = DBConn
                DBCmd.ExecuteNonQuery()

            End If


        Catch excep As Exception
            WriteUnhandledError("RemoveNourishmentAltForReach", MODULE_NAME, excep)
        Finally
            disconnectFromData(DBConn)
            DBConn.Dispose()
            DBCmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Gets the path for the currently active project and sets the currently active database
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCurrentProjectDirectoryPath() As String
        ' Reads InputDatabasePath from the project flagged as current and returns its folder. If
        ' several rows are flagged, the last one read wins. If none is flagged or the path is
        ' empty, it warns and uses modGlobals.strDatabaseFilePath instead. It returns "" when the
        ' connection fails.
        Dim varReturnValue As Object
        Dim strDatabaseFilePath As String = ""
        Dim strSQLSelect As String = ""
        Dim DBConn As New OleDb.OleDbConnection
        Dim DBcmd As New OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing

        Try
            If connectToData(DBConn) = True Then

                strSQLSelect = "SELECT p.InputDatabasePath FROM tblProjects p WHERE p.CurrentProject = true;"
                Dim nextCmd As New OleDb.OleDbCommand(strSQLSelect, DBConn)
                dr = nextCmd.ExecuteReader

                With dr
                    While .Read()
                        strDatabaseFilePath = dr.GetString(0)
                    End While
                    .Close()
                End With

                If strDatabaseFilePath = "" Then
                    MsgBox("Attempt to get path of current project failed.", MsgBoxStyle.Exclamation, "Warning")
                    strDatabaseFilePath = modGlobals.strDatabaseFilePath
                End If

                'remove the file name from the end of the database file path
                strDatabaseFilePath = strDatabaseFilePath.Substring(0, strDatabaseFilePath.LastIndexOf("\"))

            Else
                MsgBox("Could not connect to the database", MsgBoxStyle.Exclamation, "Warning:")
            End If

        Catch excep As Exception
            WriteUnhandledError("GetCurrentProjectDirectoryPath", MODULE_NAME, excep, strSQLSelect)
        Finally
            disconnectFromData(DBConn)
            varReturnValue = strDatabaseFilePath
        End Try

        Return varReturnValue

    End Function 'GetCurrentProjectDirectoryPath

    ''' <summary>
    ''' The value is the signed distance from the land point to the foot of the perpendicular
    ''' dropped from (deX, deY) onto the land-to-sea line: positive toward the sea point and
    ''' negative behind the land point. With land (0,0), sea (10,0) and point (4,3) it returns 4;
    ''' with point (-2,5) it returns -2.
    ''' </summary>
    Public Function GetCrossShoreDistance(ByVal deX As Decimal, ByVal deY As Decimal, _
                                   ByVal SBeachLandX As Decimal, ByVal SBeachLandY As Decimal, _
                                   ByVal SBeachSeaX As Decimal, ByVal SBeachSeaY As Decimal) As Decimal

        'Via SBeach - functions GetCrossShoreDistance And ComputeU
        ' returns the cross-shore distance (positive landward of the shoreline);

        Dim varReturnValue As Decimal
        Dim deGamma As Decimal = Decimal.Zero
        Dim deLength As Decimal = Decimal.Zero
        Dim deTemp As Decimal = Decimal.Zero
        Dim deAx As Decimal = Decimal.Zero
        Dim deAy As Decimal = Decimal.Zero

        Try
            ' VB's ^ returns Double and Math.Sqrt works in Double, so squares and roots are
            ' computed in Double and converted back to Decimal on assignment.
            deLength = Math.Sqrt((SBeachLandX - SBeachSeaX) ^ 2 + (SBeachLandY - SBeachSeaY) ^ 2)
            ' Land and sea points that coincide give a zero length. The parameter is then 0, the
            ' foot equals the land point, and the function returns 0 for any input point.
            If deLength = 0 Then
                'Tester inserted this extra condition ... otherwise divide by zero errors
                deTemp = 0
            Else
                'Line to shoreline normal to the function
                deTemp = ((SBeachLandY - deY) _
                            * (SBeachLandY - SBeachSeaY) _
                            - (SBeachLandX - deX) _
                            * (SBeachSeaX - SBeachLandX)) / deLength ^ 2
            End If

            ' The foot of the perpendicular is land + t * (sea - land); with t = 0.4 that is
            ' (4,0).
            deAx = SBeachLandX + deTemp * (SBeachSeaX - SBeachLandX)
            deAy = SBeachLandY + deTemp * (SBeachSeaY - SBeachLandY)

            ' This distance is always non-negative and equals |t| times the line length, so the
            ' sign has to be restored from t below.
            deGamma = Math.Sqrt((SBeachLandX - deAx) ^ 2 + (SBeachLandY - deAy) ^ 2)

            If deTemp < 0 Then 'replacing scalar of -1 with right location (the dist of line to Land-Sea)
                deGamma = deGamma * -1
            End If
        Catch excep As Exception
            WriteUnhandledError("GetCrossShoreDistance", MODULE_NAME, excep)
        Finally
            varReturnValue = deGamma
        End Try

        Return varReturnValue

    End Function 'GetCrossShoreDistance

#Region "primary key updates and access to new ID's"

    ''' <summary>
    ''' updates the value in the primary key field for the table and column passed in args. Not for PK on
    ''' DamageElementInventory or LotInventory.
    ''' </summary>
    ''' <param name="strTableName"></param>
    ''' <param name="strColumnName"></param>
    ''' <param name="strPrimaryKey"></param>
    ''' <param name="intRecordID"></param>
    ''' <param name="strDBPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FindMaxNumberForNewRow(ByVal strTableName As String, _
                                   ByVal strColumnName As String, _
                                   ByVal strPrimaryKey As String, _
                                   Optional ByVal intRecordID As Integer = -1, _
                                   Optional ByVal strDBPath As String = "") As Integer
        ' Computes the next number for a column as MAX plus one and, when intRecordID is given,
        ' writes it into that column of the row whose strPrimaryKey equals intRecordID. If an
        ' exception occurs before the final assignment, varReturnValue stays Nothing, which
        ' converts to 0 on return; a failed connection returns 1.
        Dim varReturnValue As Object
        Dim strSQL As String = ""
        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim intMaxNumber As Integer = 1

        Try

            DBConn = New System.Data.OleDb.OleDbConnection
            DBCmd = New System.Data.OleDb.OleDbCommand

            ' strDBPath is passed on to connectToData, so the lookup can run against a chosen
            ' database file.
            If connectToData(DBConn, strDBPath) Then
                'the lotID and structureID PK's need special handling since
                'First Unit couldn't be numerically sorted
                If strTableName = "tblLotInventory" OrElse _
                    strTableName = "tblDamageElementInventory" Then

                    ' These two tables hold the column as text, so only values starting with 1 to
                    ' 9 are counted and CInt compares them as numbers. For "2", "10" and "A1", the
                    ' values 2 and 10 are counted, the max is 10, and 11 is returned. Values
                    ' starting with 0 or a letter are ignored.
                    strSQL = "SELECT Max(CInt([" & strColumnName & "])) as MaxNumber FROM " & _
                        strTableName & " WHERE [" & strColumnName & "] LIKE '1%' OR " & _
                        "[" & strColumnName & "] LIKE '2%' OR " & _
                        "[" & strColumnName & "] LIKE '3%' OR " & _
                        "[" & strColumnName & "] LIKE '4%' OR " & _
                        "[" & strColumnName & "] LIKE '5%' OR " & _
                        "[" & strColumnName & "] LIKE '6%' OR " & _
                        "[" & strColumnName & "] LIKE '7%' OR " & _
                        "[" & strColumnName & "] LIKE '8%' OR " & _
                        "[" & strColumnName & "] LIKE '9%';"

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn

                    If IsDBNull(DBCmd.ExecuteScalar()) Then
                        intMaxNumber = 1
                    Else
                        intMaxNumber = DBCmd.ExecuteScalar() + 1
                    End If

                    If Not intRecordID = -1 Then

                        ' The new number is quoted because the column is text in these two tables;
                        ' the numeric branch below writes it unquoted.
                        strSQL = "UPDATE " & strTableName & _
                                    " SET " & strTableName & "." & strColumnName & _
                                    " = '" & intMaxNumber & "'" & _
                                    " WHERE (((" & strTableName & "." & strPrimaryKey & ")=" & _
                                    intRecordID & "));"

                        DBCmd.CommandText = strSQL
                        DBCmd.Connection = DBConn
                        DBCmd.ExecuteNonQuery()

                    End If

                Else
                    'These number fields sort numerically according to the data type selected
                    'during the design of the tables
                    strSQL = "SELECT Max([" & strColumnName & "]) as MaxNumber" & _
                                      " FROM " & strTableName

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn

                    If IsDBNull(DBCmd.ExecuteScalar()) Then
                        intMaxNumber = 1
                    Else
                        intMaxNumber = DBCmd.ExecuteScalar() + 1
                    End If

                    'now if value was passed, update the row
                    If Not intRecordID = -1 Then

                        strSQL = "UPDATE " & strTableName & _
                                    " SET " & strTableName & "." & strColumnName & _
                                    " = " & intMaxNumber & _
                                    " WHERE (((" & strTableName & "." & strPrimaryKey & ")=" & _
                                    intRecordID & "));"

                        DBCmd.CommandText = strSQL
                        DBCmd.Connection = DBConn
                        DBCmd.ExecuteNonQuery()

                    End If

                End If


            End If
            ' Reached only when no exception occurred, so this is the one place a non-zero result
            ' is stored.
            varReturnValue = intMaxNumber

        Catch excep As Exception
            WriteUnhandledError("FindMaxNumberForNewRow", MODULE_NAME, excep, strSQL)
        Finally
            'close connection
            disconnectFromData(DBConn)
            DBConn.Dispose()
            DBCmd.Dispose()
        End Try
        Return varReturnValue

    End Function 'FindMaxNumberForNewRow

    Public Function FindMaxProcessingOrderForNewPlannedNourishmentAlternative( _
        ByVal intPlannedNourishmentAlternativeId As Integer, _
        Optional ByVal intRecordID As Integer = -1) As Integer

        ' Returns the next ProcessingOrder within one planned nourishment alternative: orders 1, 2
        ' and 5 give 6, and none gives 1. When intRecordID is given, it also writes that number
        ' into the row with that ReachPlannedNourishmentAlternativeID.
        Dim varReturnValue As Object
        Dim strSQL As String = ""

        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim intMaxNumber As Integer = 1

        Try
            DBConn = New System.Data.OleDb.OleDbConnection
            DBCmd = New System.Data.OleDb.OleDbCommand

            If connectToData(DBConn) Then

                'There can be more than one planned nourishment alternative
                'for each realistic nourishment alternative,
                'so find max processing order for the selected planned
                'nourishment alternative.
                strSQL = "SELECT Max([ProcessingOrder]) as MaxNumber" & _
                                  " FROM tblReachPlannedNourishmentAlternative " & _
                                  "WHERE PlannedNourishmentAlternativeID = " & _
                                  intPlannedNourishmentAlternativeId

                DBCmd.CommandText = strSQL
                DBCmd.Connection = DBConn

                If IsDBNull(DBCmd.ExecuteScalar()) Then
                    intMaxNumber = 1
                Else
                    intMaxNumber = DBCmd.ExecuteScalar() + 1
                End If

                'now if value was passed, update the row
                If Not intRecordID = -1 Then

                    strSQL = "UPDATE tblReachPlannedNourishmentAlternative " & _
                                " SET ProcessingOrder = " & intMaxNumber & _
                                " WHERE ReachPlannedNourishmentAlternativeID = " & _
                                intRecordID

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn
                    DBCmd.ExecuteNonQuery()

                End If

            End If

        Catch excep As Exception
            WriteUnhandledError("FindMaxProcessingOrderForNewPlannedNourishmentAlternative", _
                                MODULE_NAME, excep, strSQL)
        Finally
            disconnectFromData(DBConn)
            DBConn.Dispose()
            DBCmd.Dispose()
        End Try
        ' Set after the Try block, so the caller receives 1 or the computed number even if the
        ' update failed or the connection could not be opened.
        varReturnValue = intMaxNumber
        Return varReturnValue

    End Function 'FindMaxProcessingOrderForNewPlannedNourishmentAlternative

    ''' <summary>
    ''' Doesn't set the primary key of the created row
    ''' </summary>
    ''' <param name="strTableName"></param>
    ''' <param name="strColumnName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetNewExternalID(ByVal strTableName As String, _
                                   ByVal strColumnName As String) As Integer
        ' Uses the same next-number rule as FindMaxNumberForNewRow, including the digit-prefix
        ' handling for the two text-keyed tables, but only returns the number and updates no row.
        ' It returns 1 when the table is empty or the connection fails.
        Dim varReturnValue As Object
        Dim strSQL As String = ""
        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBCmd As System.Data.OleDb.OleDbCommand = Nothing
        Dim intMaxNumber As Integer = 1

        Try

            DBConn = New System.Data.OleDb.OleDbConnection
            DBCmd = New System.Data.OleDb.OleDbCommand

            If connectToData(DBConn) Then
                'the lotID and structureID PK's need special handling since
                'First Unit couldn't be numerically sorted
                If strTableName = "tblLotInventory" OrElse _
                    strTableName = "tblDamageElementInventory" Then

                    strSQL = "SELECT Max(CInt([" & strColumnName & "])) as MaxNumber FROM " & _
                        strTableName & " WHERE [" & strColumnName & "] LIKE '1%' OR " & _
                        "[" & strColumnName & "] LIKE '2%' OR " & _
                        "[" & strColumnName & "] LIKE '3%' OR " & _
                        "[" & strColumnName & "] LIKE '4%' OR " & _
                        "[" & strColumnName & "] LIKE '5%' OR " & _
                        "[" & strColumnName & "] LIKE '6%' OR " & _
                        "[" & strColumnName & "] LIKE '7%' OR " & _
                        "[" & strColumnName & "] LIKE '8%' OR " & _
                        "[" & strColumnName & "] LIKE '9%';"

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn

                    If IsDBNull(DBCmd.ExecuteScalar()) Then
                        intMaxNumber = 1
                    Else
                        intMaxNumber = DBCmd.ExecuteScalar() + 1
                    End If

                Else
                    'These number fields sort numerically according to the data type selected
                    'during the design of the tables
                    strSQL = "SELECT Max([" & strColumnName & "]) as MaxNumber" & _
                                      " FROM " & strTableName

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn

                    If IsDBNull(DBCmd.ExecuteScalar()) Then
                        intMaxNumber = 1
                    Else
                        intMaxNumber = DBCmd.ExecuteScalar() + 1
                    End If

                End If
            End If
        Catch excep As Exception
            WriteUnhandledError("GetNewExternalID", MODULE_NAME, excep, strSQL)

        Finally

            disconnectFromData(DBConn)
            DBConn.Dispose()
            DBCmd.Dispose()
            ' Set in Finally, so on an error the caller receives 1 or whatever number was computed
            ' before the failure.
            varReturnValue = intMaxNumber

        End Try
        Return varReturnValue
    End Function
#End Region


    Public Function NewValueIsUnique(ByVal strTableName As String, _
                                     ByVal strColumnName As String, _
                                     ByVal strNewValue As String, _
                                     ByVal type As Type) As Boolean

        ' Counts rows whose column equals the new value and returns True only when the count is 0.
        ' The value is sent as a positional OleDb parameter whose type follows the type argument:
        ' String, Date, or otherwise Double. Any failure, including a bad conversion, returns
        ' False, the same as a duplicate.
        Dim varReturnValue As Object
        Dim blnNewValueIsUnique As Boolean = False
        Dim strSQL As String = ""
        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBCmd As System.Data.OleDb.OleDbCommand = Nothing

        Try

            DBConn = New System.Data.OleDb.OleDbConnection
            DBCmd = New System.Data.OleDb.OleDbCommand

            If connectToData(DBConn) Then
                If type Is GetType(String) Then

                    strSQL = "SELECT COUNT(1) FROM " & _
                        strTableName & " WHERE " & _
                        strColumnName & " = ?;"

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn
                    ' A Nothing string is sent as "", so it is checked against empty text in the
                    ' column.
                    DBCmd.Parameters.AddWithValue("?", If(strNewValue, ""))
                ElseIf type Is GetType(Date) Then

                    strSQL = "SELECT COUNT(1) FROM " & _
                        strTableName & " WHERE " & _
                        strColumnName & " = ?;"

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn
                    ' CDate parses using the current culture, so the text must be in the user's
                    ' date format.
                    DBCmd.Parameters.Add("?", OleDb.OleDbType.Date).Value = CDate(strNewValue)
                Else
                    'is numeric

                    strSQL = "SELECT COUNT(1) FROM " & _
                        strTableName & " WHERE " & _
                        strColumnName & " = ?;"

                    DBCmd.CommandText = strSQL
                    DBCmd.Connection = DBConn
                    ' The invariant culture means "." is always the decimal separator, so "1.5"
                    ' parses whatever the user's locale. Float does not allow thousands
                    ' separators, so "2,500" throws and the method returns False.
                    DBCmd.Parameters.Add("?", OleDb.OleDbType.Double).Value = _
                        Double.Parse(strNewValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
                End If

                If IsDBNull(DBCmd.ExecuteScalar()) Then
                    blnNewValueIsUnique = False
                Else
                    If DBCmd.ExecuteScalar() > 0 Then
                        blnNewValueIsUnique = False
                    Else
                        blnNewValueIsUnique = True
                    End If

                End If
            End If

        Catch excep As Exception
            WriteUnhandledError("NewValueIsUnique", MODULE_NAME, excep, strSQL)
        Finally
            disconnectFromData(DBConn)
            DBConn.Dispose()
            DBCmd.Dispose()
            varReturnValue = blnNewValueIsUnique
        End Try

        Return varReturnValue

    End Function 'NewValueIsUnique

    Public Function NourishmentAlternativeProcessingOrderIsUnique(ByVal intPlannedNourishmentAltId As Integer, _
                                                                  ByVal intNewValue As Integer) As Boolean

        ' Returns True only when no reach row of that planned alternative already uses the
        ' processing order. Database or connection failures return False.
        Dim varReturnValue As Object
        Dim blnNewValueIsUnique As Boolean = False
        Dim strSQL As String = ""
        Dim DBConn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DBCmd As System.Data.OleDb.OleDbCommand = Nothing

        Try

            DBConn = New System.Data.OleDb.OleDbConnection
            DBCmd = New System.Data.OleDb.OleDbCommand

            If connectToData(DBConn) Then
                strSQL = "SELECT COUNT(1) FROM tblReachPlannedNourishmentAlternative WHERE " & _
                         "PlannedNourishmentAlternativeID = " & intPlannedNourishmentAltId & _
                         " AND ProcessingOrder = " & intNewValue

                DBCmd.CommandText = strSQL
                DBCmd.Connection = DBConn

                If IsDBNull(DBCmd.ExecuteScalar()) Then
                    blnNewValueIsUnique = False
                Else
                    If DBCmd.ExecuteScalar() > 0 Then
                        blnNewValueIsUnique = False
                    Else
                        blnNewValueIsUnique = True
                    End If

                End If

            End If

        Catch excep As Exception
            WriteUnhandledError("NourishmentAlternativeProcessingOrderIsUnique", MODULE_NAME, excep, strSQL)
        Finally
            disconnectFromData(DBConn)
            DBConn.Dispose()
            DBCmd.Dispose()
            varReturnValue = blnNewValueIsUnique
        End Try

        ' Assigning to the function name sets the value returned when the function ends, the same
        ' as Return.
        NourishmentAlternativeProcessingOrderIsUnique = varReturnValue

    End Function 'NourishmentAlternativeProcessingOrderIsUnique

    ''' <summary>
    ''' verifies if a file is open
    ''' </summary>
    ''' <param name="strFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FileIsOpen(ByVal strFilePath As String) As Boolean
        ' Opens the file with FileShare.None, which fails while any other handle to it is open.
        ' Any exception here, whether a sharing violation, denied access or an invalid path,
        ' reports True. A missing file or a Nothing path skips the test and reports False.
        Dim varReturnValue As Object
        Dim tstream As IO.FileStream = Nothing
        Dim varIsOpen As Boolean = False

        Try
            'test to see if the file is already open or exists
            If IO.File.Exists(strFilePath) Then
                tstream = IO.File.Open(strFilePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
                ' Closes the test handle straight away so the check itself does not leave the file
                ' locked.
                tstream.Close()
            End If
        Catch excep As Exception
            'file is open progress should stop
            varIsOpen = True
        End Try

        varReturnValue = varIsOpen
        Return varReturnValue

    End Function 'FileIsOpen


    ''' <summary>
    ''' Displays the help for beachfx
    ''' </summary>
    ''' <param name="p_strHelpTopic">string value to be displayed in the help file</param>
    ''' <remarks></remarks>
    Public Sub OpenHelpFile(ByRef parent As Control, ByVal p_strHelpTopic As String)

        ' The help file is looked for in a Help folder under the application's startup directory.
        Dim strHelpFilePath As String = Application.StartupPath & "\Help\BeachFx.chm"
        Dim hnsHelpViewer As HelpNavigator = Nothing

        ' A missing help file shows a message and returns. There is no Try block, so errors raised
        ' by ShowHelp reach the caller.
        If File.Exists(strHelpFilePath) Then
            hnsHelpViewer = HelpNavigator.TopicId
        Else
            MessageBox.Show("Unable to find the help document.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'open the help file
        Call Help.ShowHelp(parent, strHelpFilePath, hnsHelpViewer, p_strHelpTopic)

    End Sub

End Module
