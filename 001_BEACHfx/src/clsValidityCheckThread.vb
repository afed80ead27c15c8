' Runs a fixed series of consistency checks over the database and writes a text report into the
' RichTextBox given to the constructor. ValidateDatabase opens one OleDb connection and calls each
' Check method in turn with that connection, the report box and two ByRef tallies, so all checks
' add to one running error and warning count. Each check confirms the connection is open, queries
' one area of the data and appends one line per problem found. CheckDamageFunctionMatrix reads a
' class-level flag that GetNumberOfUnassignedMatrixRecords sets, so it must read it right after
' that call. The Finally block of ValidateDatabase writes both tallies even when the connection or
' a check fails.
Imports System.Data.OleDb

Public Class clsValidityCheckThread

    ''' <summary>
    ''' Report box shared by every check; ValidateDatabase copies it into a local and passes it to
    ''' each Check method, and they all append their lines to it.
    ''' </summary>
    Private m_rtValidityResults As RichTextBox
    ''' <summary>
    ''' GetNumberOfUnassignedMatrixRecords resets this to False at the start of each call and sets
    ''' it to True when its work throws. CheckDamageFunctionMatrix reads it right after that call,
    ''' to tell a failed lookup from a real count of zero.
    ''' </summary>
    Private m_bolMatrixCheckFailed As Boolean = False

    ''' <summary>
    ''' Only keeps the reference to the report box; nothing is written until ValidateDatabase runs.
    ''' </summary>
    Public Sub New(ByRef rtTextBox As RichTextBox)

        MyBase.New()

        '********************************************************************************************************
        '
        ' Object Name:  	clsValidityCheckThread
        ' Notes:            Object to allow validity checking to occur in a separate thread
        '
        '********************************************************************************************************

        m_rtValidityResults = rtTextBox

    End Sub

    ''' <summary>
    ''' Entry point of the validation. It opens a connection through connectToData and runs the
    ''' seven checks in a fixed order. Its Finally block appends the summary and calls
    ''' disconnectFromData. It returns nothing: the results exist only as text appended to the
    ''' report box.
    ''' </summary>
    Public Sub ValidateDatabase()

        ' Running tallies passed ByRef into every check, so each check adds to the totals that the
        ' Finally block prints. For example, two profile errors plus one lot error print as 3
        ' ERROR(s).
        Dim intNumberOfErrors As Integer = 0
        Dim intNumberOfWarnings As Integer = 0
        Dim msg As String = ""
        Dim strText As String = ""
        Dim rtbResults As RichTextBox = Nothing
        Dim connOLEDB As OleDbConnection = Nothing
        Dim cmdOLEDB As OleDbCommand = Nothing

        Try

            connOLEDB = New OleDbConnection
            cmdOLEDB = New OleDbCommand

            intNumberOfErrors = 0
            intNumberOfWarnings = 0

            rtbResults = m_rtValidityResults

            ' connectToData gets the new connection and an empty string and returns a Boolean.
            ' When it returns False no check runs, yet the Finally block still prints the summary
            ' with both tallies at 0.
            If connectToData(connOLEDB, "") Then

                cmdOLEDB.Connection = connOLEDB

                ' The report is appended to, not replaced, so this banner stamped with the current
                ' date and time marks where this run starts in the box.
                strText = "*************************************************************************************************" & vbCrLf
                strText = strText & "*************************************************************************************************" & vbCrLf
                strText = strText & Now().ToLongDateString & " " & Now.ToLongTimeString & vbCrLf
                strText = strText & vbCrLf
                strText = strText & "Beginning Data Check ....." & vbCrLf
                strText = strText & vbCrLf

                rtbResults.AppendText(strText)

                ' Checks run parent first: profiles, then reaches that point to profiles, then
                ' lots that point to reaches, then damage elements that point to lots. The storm
                ' response, nourishment order and matrix checks follow. Each check catches its own
                ' exceptions, so one failing check does not stop the later ones.
                CheckProfiles(connOLEDB, intNumberOfErrors, intNumberOfWarnings, rtbResults)
                CheckReaches(connOLEDB, intNumberOfErrors, intNumberOfWarnings, rtbResults)
                CheckLots(connOLEDB, intNumberOfErrors, intNumberOfWarnings, rtbResults)
                CheckDamageElements(connOLEDB, intNumberOfErrors, intNumberOfWarnings, rtbResults)
                CheckStormResponseDatabase(connOLEDB, intNumberOfErrors, intNumberOfWarnings, rtbResults)
                CheckPNAForAllReaches(connOLEDB, intNumberOfErrors, intNumberOfWarnings, rtbResults)
                CheckDamageFunctionMatrix(connOLEDB, intNumberOfErrors, intNumberOfWarnings, rtbResults)

            End If

        Catch ex As System.Threading.ThreadAbortException

            ' Thread.Abort on the thread running this method ends up here. The runtime raises the
            ' abort again after this block, but the Finally block still writes the tallies counted
            ' so far.
            MessageBox.Show("Validity check aborted.")

        Catch ex As Exception

            ' Catches exceptions raised outside the individual checks, such as from connectToData;
            ' the summary below is still written.
            WriteUnhandledError("ValidateDatabase", "modDataControl", ex, msg)

        Finally

            ' Runs on success, failure and abort alike, so the report ends with both tallies and
            ' the closing banner.
            strText = vbCrLf
            strText = strText & vbCrLf & vbCrLf
            strText = strText & intNumberOfErrors & " ERROR(s) were detected. " & vbCrLf
            strText = strText & vbCrLf & vbCrLf

            rtbResults.AppendText(strText)

            ' A nonzero tally is passed to SetTextColor with red, using the same text just
            ' appended but without the trailing space and line break.
            If intNumberOfErrors <> 0 Then
                SetTextColor(rtbResults, intNumberOfErrors & " ERROR(s) were detected.", _
                             Color.Red)
            End If

            strText = intNumberOfWarnings & " WARNING(s) were detected. " & vbCrLf
            strText = strText & vbCrLf & vbCrLf

            rtbResults.AppendText(strText)

            If intNumberOfWarnings <> 0 Then
                SetTextColor(rtbResults, intNumberOfWarnings & " WARNING(s) were detected.", _
                             Color.DarkOrange)
            End If

            strText = "End of Validity Check "
            strText = strText & vbCrLf
            strText = strText & "*************************************************************************************************" & vbCrLf
            strText = strText & "*************************************************************************************************" & vbCrLf

            rtbResults.AppendText(strText)

            ' The Finally block does not check which path was taken, so the connection reaches
            ' disconnectFromData even when connectToData returned False.
            disconnectFromData(connOLEDB)

            connOLEDB = Nothing
            cmdOLEDB = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Checks tblProfile in two passes: a count, where zero profiles is one error, then a
    ''' column-by-column scan of every profile row. ProfileDescription only labels the messages.
    ''' SubmergedProfileParameter may be zero, negative or missing only when
    ''' DetailedSubmergedProfileFlag is True; the other columns follow fixed zero and negative
    ''' rules.
    ''' </summary>
    Public Sub CheckProfiles(ByRef connOLEDB As OleDbConnection, _
                       ByRef intNumberOfErrors As Integer, _
                       ByRef intNumberOfWarnings As Integer, _
                       ByRef rtbValidityCheckResults As RichTextBox)

        Dim strSQL As String = ""
        Dim cmdOLEDB As OleDbCommand = Nothing
        Dim strMessage As String = ""
        Dim intCount As Integer = 0
        Dim readerOLEDB As OleDbDataReader = Nothing
        Dim i As Integer = 0
        Dim bolRecordsExist As Boolean = False

        Try

            ' Each check opens with this test. A closed connection produces a plain note that is
            ' not counted, and no query runs.
            If connOLEDB.State = ConnectionState.Open Then

                cmdOLEDB = New OleDbCommand

                rtbValidityCheckResults.AppendText("Checking Profiles in the system..." & vbCrLf)
                rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking for existing Profiles..." & vbCrLf & vbCrLf)
                ' An aggregate Count with no GROUP BY returns one row, so Read succeeds and
                ' intCount holds the number of profiles. For an empty table it is 0, and the else
                ' branch reports the error.
                strSQL = "SELECT Count(tblProfile.ProfileID) AS CountOfProfileID FROM tblProfile;"
                cmdOLEDB.CommandText = strSQL
                cmdOLEDB.Connection = connOLEDB

                readerOLEDB = cmdOLEDB.ExecuteReader

                If readerOLEDB.Read Then

                    intCount = CInt(readerOLEDB.Item("CountOfProfileID"))

                End If

                ' The reader is closed before the same command runs the next query, because an
                ' OleDb connection allows only one open reader at a time.
                readerOLEDB.Close()

                If intCount <> 0 Then

                    ' Any error found in the scan sets this to True, which suppresses the all-set
                    ' line at the end. The DefaultBermWidth warning does not set it.
                    bolRecordsExist = False

                    rtbValidityCheckResults.AppendText(vbTab & vbTab & intCount & " Profiles found..." & vbCrLf)

                    rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking that required data has been entered..." & vbCrLf & vbCrLf)

                    strSQL = "SELECT tblProfile.ProfileDescription, " & _
                                    "tblProfile.DefaultDuneHeight, " & _
                                    "tblProfile.DefaultDuneWidth, " & _
                                    "tblProfile.DefaultBermWidth, " & _
                                    "tblProfile.DefaultBermHeight, " & _
                                    "tblProfile.DuneSlope, " & _
                                    "tblProfile.ForeSlope, " & _
                                    "tblProfile.UplandElevation, " & _
                                    "tblProfile.DepthOfClosure, " & _
                                    "tblProfile.DetailedSubmergedProfileFlag, " & _
                                    "tblProfile.SubmergedProfileParameter " & _
                                    "FROM tblProfile;"

                    cmdOLEDB.CommandText = strSQL

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    With readerOLEDB

                        ' Each row is walked through the reader's field list. The rules below key
                        ' on the column name from GetName, not on position, so renaming a column
                        ' in the SELECT changes which rule applies to it.
                        Do While .Read()

                            For i = 0 To readerOLEDB.FieldCount - 1

                                If readerOLEDB.GetName(i) <> "ProfileDescription" Then

                                    ' Values are compared with late binding, so the Boolean flag
                                    ' column also goes through the numeric tests. False equals 0
                                    ' and True compares as -1. That is why the flag never produces
                                    ' a zero or negative message of its own.
                                    If Not IsDBNull(readerOLEDB.Item(i)) Then

                                        ' Zero is an error only for DuneSlope, for ForeSlope, and
                                        ' for SubmergedProfileParameter when the flag is off. A
                                        ' zero height, width, elevation or closure depth passes
                                        ' without a message.
                                        If readerOLEDB.Item(i) = 0 Then

                                            If readerOLEDB.GetName(i) = "SubmergedProfileParameter" Then

                                                ' The flag counts as off when it is null or False,
                                                ' and with the flag True a zero parameter is
                                                ' accepted. Example: flag False and parameter 0 give
                                                ' the "does not have the submerged profile flag
                                                ' checked" error.
                                                If IsDBNull(readerOLEDB.Item("DetailedSubmergedProfileFlag")) OrElse _
                                                    readerOLEDB.Item("DetailedSubmergedProfileFlag") = False Then

                                                    strMessage = "ERROR: Profile " & IIf(Not IsDBNull(readerOLEDB.Item("ProfileDescription")), readerOLEDB.Item("ProfileDescription"), "") & _
                                                        " does not have the submerged profile flag checked but has a value of " & _
                                                        readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                    intNumberOfErrors = intNumberOfErrors + 1
                                                    bolRecordsExist = True

                                                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                                                 Color.Red)

                                                Else
                                                    ' Valid
                                                End If

                                            ElseIf (readerOLEDB.GetName(i) = "DuneSlope") OrElse _
                                                (readerOLEDB.GetName(i) = "ForeSlope") Then
                                                strMessage = "ERROR: Profile " & IIf(Not IsDBNull(readerOLEDB.Item("ProfileDescription")), readerOLEDB.Item("ProfileDescription"), "") & _
                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            End If

                                        ElseIf readerOLEDB.Item(i) < 0 Then

                                            ' For negative values, DefaultBermWidth gives only a
                                            ' warning, counted in intNumberOfWarnings. The flag
                                            ' and the submerged parameter skip the next branch; a
                                            ' True flag arrives here as -1. Every other column is
                                            ' an error, for example a DuneSlope of -2.
                                            If (readerOLEDB.GetName(i) = "DefaultBermWidth") Then
                                                strMessage = "WARNING: Profile " & IIf(Not IsDBNull(readerOLEDB.Item("ProfileDescription")), readerOLEDB.Item("ProfileDescription"), "") & _
                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfWarnings = intNumberOfWarnings + 1

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.DarkOrange)

                                            ElseIf (readerOLEDB.GetName(i) <> "DetailedSubmergedProfileFlag") AndAlso _
                                                    (readerOLEDB.GetName(i) <> "SubmergedProfileParameter") Then
                                                strMessage = "ERROR: Profile " & IIf(Not IsDBNull(readerOLEDB.Item("ProfileDescription")), readerOLEDB.Item("ProfileDescription"), "") & _
                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            ElseIf readerOLEDB.GetName(i) = "SubmergedProfileParameter" Then

                                                ' A negative submerged parameter is an error only
                                                ' when the flag is null or False, the same rule as
                                                ' for zero.
                                                If IsDBNull(readerOLEDB.Item("DetailedSubmergedProfileFlag")) OrElse _
                                                    readerOLEDB.Item("DetailedSubmergedProfileFlag") = False Then

                                                    strMessage = "ERROR: Profile " & IIf(Not IsDBNull(readerOLEDB.Item("ProfileDescription")), readerOLEDB.Item("ProfileDescription"), "") & _
                                                        " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                    intNumberOfErrors = intNumberOfErrors + 1
                                                    bolRecordsExist = True

                                                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                                                 Color.Red)

                                                Else
                                                    ' Valid
                                                End If

                                            Else
                                                ' Valid
                                            End If

                                        Else

                                            ' Valid

                                        End If

                                    Else

                                        ' Null value. For SubmergedProfileParameter this is an
                                        ' error only when the flag is off; with the flag True a
                                        ' missing parameter is accepted.
                                        If readerOLEDB.GetName(i) = "SubmergedProfileParameter" Then

                                            If IsDBNull(readerOLEDB.Item("DetailedSubmergedProfileFlag")) OrElse _
                                                readerOLEDB.Item("DetailedSubmergedProfileFlag") = False Then

                                                strMessage = "ERROR: Profile " & IIf(Not IsDBNull(readerOLEDB.Item("ProfileDescription")), readerOLEDB.Item("ProfileDescription"), "") & _
                                                        " does not have the submerged profile flag checked but has no value set for " & _
                                                        readerOLEDB.GetName(i) & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            Else
                                                ' Valid
                                            End If

                                        End If

                                        ' Every other null column is reported as having no value
                                        ' set, including a null DetailedSubmergedProfileFlag.
                                        If readerOLEDB.GetName(i) <> "SubmergedProfileParameter" Then

                                            strMessage = "ERROR: Profile " & IIf(Not IsDBNull(readerOLEDB.Item("ProfileDescription")), readerOLEDB.Item("ProfileDescription"), "") & _
                                                " has no value set for " & readerOLEDB.GetName(i) & "."
                                            rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                            intNumberOfErrors = intNumberOfErrors + 1
                                            bolRecordsExist = True

                                            SetTextColor(rtbValidityCheckResults, strMessage, _
                                                         Color.Red)

                                        End If

                                    End If

                                End If

                            Next

                        Loop

                        .Close()

                    End With

                    If Not bolRecordsExist Then
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "All required values have been set." & vbCrLf & vbCrLf)
                    End If

                Else

                    ' An empty tblProfile counts as one error and skips the scan entirely.
                    strMessage = "ERROR: No Profiles Found."
                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                    intNumberOfErrors = intNumberOfErrors + 1

                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                 Color.Red)


                End If

            Else

                strMessage = "Database connection not open . . . ."
                rtbValidityCheckResults.AppendText(strMessage)

            End If

        Catch ex As Exception

            ' Exceptions are logged through WriteUnhandledError and the method returns. The
            ' tallies keep whatever was added before the failure, and the later checks still run.
            WriteUnhandledError("CheckProfiles", "clsValidityCheckThread", ex, "")

        Finally

            cmdOLEDB = Nothing

            ' If an exception interrupted a loop, the reader may still be open; it is closed here
            ' so the shared connection is free for the next check.
            If readerOLEDB IsNot Nothing AndAlso Not readerOLEDB.IsClosed Then
                readerOLEDB.Close()
            End If

            readerOLEDB = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Checks tblReach in three passes: a count, a search for reaches whose ProfileID has no row in
    ''' tblProfile, and a column-by-column scan of required values. Each orphan is listed with its
    ''' ReachID and the ProfileID it points to.
    ''' </summary>
    Public Sub CheckReaches(ByRef connOLEDB As OleDbConnection, _
                          ByRef intNumberOfErrors As Integer, _
                          ByRef intNumberOfWarnings As Integer, _
                          ByRef rtbValidityCheckResults As RichTextBox)

        Dim strSQL As String = ""
        Dim cmdOLEDB As OleDbCommand = Nothing
        Dim strMessage As String = ""
        Dim intCount As Integer = 0
        Dim readerOLEDB As OleDbDataReader = Nothing
        Dim i As Integer = 0
        Dim bolRecordsExist As Boolean = False

        Try

            If connOLEDB.State = ConnectionState.Open Then

                cmdOLEDB = New OleDbCommand

                rtbValidityCheckResults.AppendText("Checking Reaches in the system..." & vbCrLf)
                rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking for existing Reaches..." & vbCrLf & vbCrLf)

                strSQL = "SELECT Count(tblReach.ReachID) AS CountOfReachID " & _
                        "FROM tblReach;"

                cmdOLEDB.Connection = connOLEDB
                cmdOLEDB.CommandText = strSQL

                readerOLEDB = cmdOLEDB.ExecuteReader

                If readerOLEDB.Read Then

                    intCount = CInt(readerOLEDB.Item("CountOfReachID"))

                End If

                readerOLEDB.Close()

                ' With no reaches, the orphan search and the scan are skipped and a single error
                ' is counted.
                If intCount <> 0 Then

                    bolRecordsExist = False

                    rtbValidityCheckResults.AppendText(vbTab & vbTab & intCount & " Reaches found..." & vbCrLf)

                    rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking parent Profiles are valid..." & vbCrLf & vbCrLf)

                    ' NOT IN against the profile IDs returns only reaches that point to a missing
                    ' profile. Each such row adds one error.
                    strSQL = "SELECT r.ReachID, r.ReachDescription, r.ProfileID " & _
                        "FROM tblReach r " & _
                        "WHERE r.ProfileID NOT IN (SELECT p.ProfileID " & _
                                                    "FROM tblProfile p);"

                    cmdOLEDB.CommandText = strSQL

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    With readerOLEDB

                        Do While .Read()

                            strMessage = "ERROR: Reach " & IIf(Not IsDBNull(.Item("ReachDescription")), .Item("ReachDescription"), "") & _
                                " (ReachID " & .Item("ReachID") & ") belongs to a Profile that does not exist in tblProfile (ProfileID " & _
                                                    .Item("ProfileID") & ")."
                            rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                            intNumberOfErrors = intNumberOfErrors + 1
                            bolRecordsExist = True

                            SetTextColor(rtbValidityCheckResults, strMessage, _
                                         Color.Red)

                        Loop

                        .Close()

                    End With

                    ' Printed only when the orphan query returned no rows.
                    If Not bolRecordsExist Then
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "All Reaches belong to a valid Profile." & vbCrLf)
                    End If

                    rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking that required data has been entered..." & vbCrLf & vbCrLf)

                    ' The coordinates, Length and EconomicReachNumber fail on both zero and
                    ' negative values, so they must be positive. The other columns get looser
                    ' rules through the exclusion lists below.
                    strSQL = "SELECT r.ReachDescription, " & _
                            "r.Length, " & _
                            "r.HistoricErosionRate, " & _
                            "r.ReachStartPointEasting, " & _
                            "r.ReachStartPointNorthing, " & _
                            "r.ReachEndPointEasting, " & _
                            "r.ReachEndPointNorthing, " & _
                            "r.ReachShorewardStartPointEasting, " & _
                            "r.ReachShorewardStartPointNorthing, " & _
                            "r.ReachShorewardEndPointEasting, " & _
                            "r.ReachShorewardEndPointNorthing, " & _
                            "r.ReachSBeachLandwardBoundaryEasting, " & _
                            "r.ReachSBeachLandwardBoundaryNorthing, " & _
                            "r.ReachSBeachSeawardBoundaryEasting, " & _
                            "r.ReachSBeachSeawardBoundaryNorthing, " & _
                            "r.BermWidthRecoveryFactor, " & _
                            "r.UplandWidth, " & _
                            "r.BackBayFloodingFlag, " & _
                            "r.FloodingThreshold, " & _
                            "r.EconomicReachNumber, " & _
                            "r.ControlLineOffset " & _
                            "FROM tblReach r; "

                    cmdOLEDB.CommandText = strSQL

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    With readerOLEDB

                        Do While .Read()

                            For i = 0 To readerOLEDB.FieldCount - 1

                                ' ReachDescription is not checked and only labels the messages; a
                                ' null description prints as an empty name.
                                If readerOLEDB.GetName(i) <> "ReachDescription" Then

                                    If Not IsDBNull(readerOLEDB.Item(i)) Then

                                        ' Zero is accepted for HistoricErosionRate,
                                        ' BermWidthRecoveryFactor, UplandWidth, FloodingThreshold,
                                        ' ControlLineOffset and the flag, since False equals 0.
                                        ' Any other column at zero is an error.
                                        If readerOLEDB.Item(i) = 0 Then

                                            If (readerOLEDB.GetName(i) <> "HistoricErosionRate") AndAlso _
                                                (readerOLEDB.GetName(i) <> "BermWidthRecoveryFactor") AndAlso _
                                                (readerOLEDB.GetName(i) <> "UplandWidth") AndAlso _
                                                (readerOLEDB.GetName(i) <> "FloodingThreshold") AndAlso _
                                                (readerOLEDB.GetName(i) <> "ControlLineOffset") AndAlso _
                                                (readerOLEDB.GetName(i) <> "BackBayFloodingFlag") Then

                                                strMessage = "ERROR: Reach " & IIf(Not IsDBNull(readerOLEDB.Item("ReachDescription")), readerOLEDB.Item("ReachDescription"), "") & _
                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            Else
                                                ' Valid
                                            End If

                                        ElseIf readerOLEDB.Item(i) < 0 Then

                                            ' Negative is accepted for HistoricErosionRate,
                                            ' FloodingThreshold, ControlLineOffset and the flag,
                                            ' since True compares as -1. BermWidthRecoveryFactor
                                            ' and UplandWidth are not in this list, so they may be
                                            ' zero but not negative: an UplandWidth of -5 is an
                                            ' error.
                                            If (readerOLEDB.GetName(i) <> "HistoricErosionRate") AndAlso _
                                                (readerOLEDB.GetName(i) <> "BackBayFloodingFlag") AndAlso _
                                                (readerOLEDB.GetName(i) <> "FloodingThreshold") AndAlso _
                                                (readerOLEDB.GetName(i) <> "ControlLineOffset") Then

                                                strMessage = "ERROR: Reach " & IIf(Not IsDBNull(readerOLEDB.Item("ReachDescription")), readerOLEDB.Item("ReachDescription"), "") & _
                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            Else
                                                ' Valid
                                            End If

                                        Else

                                            ' Valid

                                        End If

                                    Else
                                        ' Check for Historical Erosion Rate and BackBay Flooding Flag and their dependencies
                                        '  Floodine Threshold, Control line offset
                                        If (readerOLEDB.GetName(i) <> "BackBayFloodingFlag") Then

                                            Dim strFieldName As String = ""

                                            ' Null value, reached only for columns other than
                                            ' BackBayFloodingFlag, which may be null.
                                            ' FloodingThreshold is required only when
                                            ' BackBayFloodingFlag is True: with the flag False a
                                            ' missing threshold passes, with the flag True it is
                                            ' an error. Every other null column is an error.
                                            If (readerOLEDB.GetName(i) <> "FloodingThreshold") OrElse _
                                                                (readerOLEDB.GetName(i) = "FloodingThreshold" AndAlso _
                                                                Not IsDBNull(readerOLEDB.Item("BackBayFloodingFlag")) AndAlso _
                                                                readerOLEDB.Item("BackBayFloodingFlag") = True) Then

                                                strFieldName = readerOLEDB.GetName(i)

                                                ' A missing HistoricErosionRate is reported under
                                                ' the name AppliedErosionRate, so the message
                                                ' differs from the column name.
                                                If (strFieldName = "HistoricErosionRate") Then strFieldName = "AppliedErosionRate"

                                                strMessage = "ERROR: Reach " & IIf(Not IsDBNull(readerOLEDB.Item("ReachDescription")), readerOLEDB.Item("ReachDescription"), "") & _
                                                    " has no value set for " & strFieldName & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            End If
                                        End If

                                    End If

                                End If

                            Next

                        Loop

                        .Close()

                    End With

                    If Not bolRecordsExist Then
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "All required values have been set." & vbCrLf & vbCrLf)
                    End If

                Else

                    ' An empty tblReach counts as one error and skips both later passes.
                    strMessage = "ERROR: No Reaches Found."
                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                    intNumberOfErrors = intNumberOfErrors + 1

                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                 Color.Red)

                End If

            Else

                strMessage = "Database connection not open . . . ."
                rtbValidityCheckResults.AppendText(strMessage)

            End If

        Catch ex As Exception

            WriteUnhandledError("CheckReaches", "clsValidityCheckThread", ex, "")

        Finally

            cmdOLEDB = Nothing

            If readerOLEDB IsNot Nothing AndAlso Not readerOLEDB.IsClosed Then
                readerOLEDB.Close()
            End If

            readerOLEDB = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Checks tblLotInventory in three passes: a count, lots whose ReachID has no row in tblReach,
    ''' then a scan of required values. The scan joins tblLotType, so a lot whose LotTypeID has no
    ''' match in that table does not appear in the scan.
    ''' </summary>
    Public Sub CheckLots(ByRef connOLEDB As OleDbConnection, _
                       ByRef intNumberOfErrors As Integer, _
                       ByRef intNumberOfWarnings As Integer, _
                       ByRef rtbValidityCheckResults As RichTextBox)

        Dim strSQL As String = ""
        Dim cmdOLEDB As OleDbCommand = Nothing
        Dim strMessage As String = ""
        Dim intCount As Integer = 0
        Dim readerOLEDB As OleDbDataReader = Nothing
        Dim i As Integer = 0
        Dim bolRecordsExist As Boolean = False

        Try

            If connOLEDB.State = ConnectionState.Open Then

                cmdOLEDB = New OleDbCommand

                rtbValidityCheckResults.AppendText("Checking Lots in the system..." & vbCrLf)
                rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking for existing Lots..." & vbCrLf & vbCrLf)

                strSQL = "SELECT Count(tblLotInventory.LotID) AS CountOfLotID " & _
                        "FROM tblLotInventory;"
                cmdOLEDB.CommandText = strSQL
                cmdOLEDB.Connection = connOLEDB

                readerOLEDB = cmdOLEDB.ExecuteReader

                If readerOLEDB.Read Then

                    intCount = CInt(readerOLEDB.Item("CountOfLotID"))

                End If

                readerOLEDB.Close()

                If intCount <> 0 Then

                    bolRecordsExist = False

                    rtbValidityCheckResults.AppendText(vbTab & vbTab & intCount & " Lots found..." & vbCrLf)

                    rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking parent Reaches are valid..." & vbCrLf & vbCrLf)

                    ' Each lot returned here points to a missing reach and adds one error, quoting
                    ' its LotID and the ReachID it points to.
                    strSQL = "SELECT li.LotID, li.LotDescription, li.ReachID " & _
                       "FROM tblLotInventory li " & _
                       "WHERE li.ReachID NOT IN (SELECT r.ReachID " & _
                                                 "FROM tblReach r);"

                    cmdOLEDB.CommandText = strSQL

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    With readerOLEDB

                        Do While .Read()

                            strMessage = "ERROR: Lot " & IIf(Not IsDBNull(readerOLEDB.Item("LotDescription")), readerOLEDB.Item("LotDescription"), "") & _
                                " (LotID " & _
                                                .Item("LotID") & ") belongs to a Reach that does not exist in tblReach (ReachID " & _
                                                .Item("ReachID") & ")."
                            rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                            intNumberOfErrors = intNumberOfErrors + 1
                            bolRecordsExist = True

                            SetTextColor(rtbValidityCheckResults, strMessage, _
                                         Color.Red)

                        Loop

                        .Close()

                    End With

                    If Not bolRecordsExist Then
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "All Lots belong to a valid Reach." & vbCrLf)
                    End If

                    rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking that required data has been entered..." & vbCrLf & vbCrLf)

                    ' LotTypeCode comes from tblLotType through the join; LotDescription only
                    ' labels the messages.
                    strSQL = "SELECT lt.LotTypeCode, " & _
                            "li.LotDescription, " & _
                            "li.P1Northing, " & _
                            "li.P1Easting, " & _
                            "li.P2Easting, " & _
                            "li.P2Northing, " & _
                            "li.P3Easting, " & _
                            "li.P3Northing, " & _
                            "li.P4Easting, " & _
                            "li.P4Northing, " & _
                            "li.LotArea, " & _
                            "li.ArmoringStatus " & _
                            "FROM tblLotInventory li, tblLotType lt " & _
                            "WHERE lt.LotTypeID = li.LotTypeID;"

                    cmdOLEDB.CommandText = strSQL
                    cmdOLEDB.Connection = connOLEDB

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    With readerOLEDB

                        Do While .Read()

                            For i = 0 To readerOLEDB.FieldCount - 1

                                If readerOLEDB.GetName(i) <> "LotDescription" Then

                                    If Not IsDBNull(readerOLEDB.Item(i)) Then

                                        ' LotTypeCode is matched by name first, so its text value
                                        ' never reaches the numeric comparisons below. Only the
                                        ' codes V and R pass: a code of X is an error.
                                        If readerOLEDB.GetName(i) = "LotTypeCode" Then

                                            If (readerOLEDB.Item(i) <> "V" AndAlso readerOLEDB.Item(i) <> "R") Then
                                                strMessage = "ERROR: Lot " & IIf(Not IsDBNull(readerOLEDB.Item("LotDescription")), readerOLEDB.Item("LotDescription"), "") & _
                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & ". Valid values are V or R."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            Else
                                                ' Valid
                                            End If

                                        ElseIf readerOLEDB.Item(i) = 0 Then

                                            ' Among the selected columns, only ArmoringStatus may
                                            ' be zero; a zero coordinate or LotArea is an error.
                                            If (readerOLEDB.GetName(i) <> "ArmoringStatus") AndAlso _
                                                (readerOLEDB.GetName(i) <> "DistanceTriggerForArmorConstruction") AndAlso _
                                                (readerOLEDB.GetName(i) <> "ArmorConstructionMobilizationCost") AndAlso _
                                                (readerOLEDB.GetName(i) <> "ArmorConstructionMobilizationTime") Then
                                                strMessage = "ERROR: Lot " & IIf(Not IsDBNull(readerOLEDB.Item("LotDescription")), readerOLEDB.Item("LotDescription"), "") & _
                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                intNumberOfErrors = intNumberOfErrors + 1
                                                bolRecordsExist = True

                                                SetTextColor(rtbValidityCheckResults, strMessage, _
                                                             Color.Red)

                                            Else
                                                ' Valid
                                            End If

                                        ElseIf readerOLEDB.Item(i) < 0 Then

                                            ' Any negative value in the scanned columns is an
                                            ' error.
                                            strMessage = "ERROR: Lot " & IIf(Not IsDBNull(readerOLEDB.Item("LotDescription")), readerOLEDB.Item("LotDescription"), "") & _
                                                " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                            rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                            intNumberOfErrors = intNumberOfErrors + 1
                                            bolRecordsExist = True

                                            SetTextColor(rtbValidityCheckResults, strMessage, _
                                                         Color.Red)

                                        Else

                                            ' Valid

                                        End If

                                    Else

                                        ' Every null column is an error, including a null
                                        ' LotTypeCode.
                                        strMessage = "ERROR: Lot " & IIf(Not IsDBNull(readerOLEDB.Item("LotDescription")), readerOLEDB.Item("LotDescription"), "") & _
                                                " has no value set for " & readerOLEDB.GetName(i) & "."
                                        rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                        intNumberOfErrors = intNumberOfErrors + 1
                                        bolRecordsExist = True

                                        SetTextColor(rtbValidityCheckResults, strMessage, _
                                                     Color.Red)

                                    End If

                                End If

                            Next

                        Loop

                        .Close()

                    End With

                    If Not bolRecordsExist Then
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "All required values have been set." & vbCrLf & vbCrLf)
                    End If

                Else

                    strMessage = "ERROR: No Lots Found."
                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                    intNumberOfErrors = intNumberOfErrors + 1

                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                 Color.Red)

                End If

            Else

                strMessage = "Database connection not open . . . ."
                rtbValidityCheckResults.AppendText(strMessage)

            End If

        Catch ex As Exception

            WriteUnhandledError("CheckLots", "clsValidityCheckThread", ex, "")

        Finally

            cmdOLEDB = Nothing

            If readerOLEDB IsNot Nothing AndAlso Not readerOLEDB.IsClosed Then
                readerOLEDB.Close()
            End If

            readerOLEDB = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Checks tblDamageElementInventory in three passes: a count, elements whose LotID has no row
    ''' in tblLotInventory, then a scan of required values. The scan joins tblDamageElementType to
    ''' read LinearElement, which decides whether a first floor elevation is required.
    ''' </summary>
    Public Sub CheckDamageElements(ByRef connOLEDB As OleDbConnection, _
                      ByRef intNumberOfErrors As Integer, _
                      ByRef intNumberOfWarnings As Integer, _
                      ByRef rtbValidityCheckResults As RichTextBox)

        Dim strSQL As String = ""
        Dim cmdOLEDB As OleDbCommand = Nothing
        Dim strMessage As String = ""
        Dim intCount As Integer = 0
        Dim readerOLEDB As OleDbDataReader = Nothing
        Dim i As Integer = 0
        Dim bolRecordsExist As Boolean = False

        Try

            If connOLEDB.State = ConnectionState.Open Then

                cmdOLEDB = New OleDbCommand

                rtbValidityCheckResults.AppendText("Checking Damage Elements in the system..." & vbCrLf)
                rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking for existing Damage Elements..." & vbCrLf & vbCrLf)

                strSQL = "SELECT Count(tblDamageElementInventory.DamageElementID) AS CountOfDEID " & _
                    "FROM tblDamageElementInventory;"
                cmdOLEDB.CommandText = strSQL
                cmdOLEDB.Connection = connOLEDB

                readerOLEDB = cmdOLEDB.ExecuteReader

                If readerOLEDB.Read Then

                    intCount = CInt(readerOLEDB.Item("CountOfDEID"))

                End If

                readerOLEDB.Close()

                If intCount <> 0 Then

                    bolRecordsExist = False

                    rtbValidityCheckResults.AppendText(vbTab & vbTab & intCount & " Damage Elements found..." & vbCrLf)

                    rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking parent Lots are valid..." & vbCrLf & vbCrLf)

                    ' Each element returned points to a missing lot and adds one error, quoting
                    ' its DamageElementID and LotID.
                    strSQL = "SELECT de.DamageElementID, de.DEDescription, de.LotID " & _
                        "FROM tblDamageElementInventory de " & _
                        "WHERE de.LotID NOT IN (SELECT li.LotID " & _
                                                    "FROM tblLotInventory li);"

                    cmdOLEDB.CommandText = strSQL

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    With readerOLEDB

                        Do While .Read()

                            strMessage = "ERROR: DE " & IIf(Not IsDBNull(readerOLEDB.Item("DEDescription")), readerOLEDB.Item("DEDescription"), "") & _
                                " (DamageElementID " & .Item("DamageElementID") & ") belongs to a Lot that does not exist in tblLotInventory (LotID " & _
                                                    .Item("LotID") & ")."
                            rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                            intNumberOfErrors = intNumberOfErrors + 1
                            bolRecordsExist = True

                            SetTextColor(rtbValidityCheckResults, strMessage, _
                                         Color.Red)

                        Loop

                        .Close()

                    End With

                    If Not bolRecordsExist Then
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "All Damage Elements belong to a valid Lot." & vbCrLf)
                    End If

                    rtbValidityCheckResults.AppendText(vbCrLf & vbTab & "Checking that required data has been entered..." & vbCrLf & vbCrLf)

                    ' The join on DamageElementTypeID leaves out of this scan any element whose
                    ' type has no row in tblDamageElementType.
                    strSQL = "SELECT de.DamageElementTypeID, " & _
                            "det.LinearElement, " & _
                            "de.FoundationTypeID, " & _
                            "de.ConstructionTypeID, " & _
                            "de.ArmorTypeID, " & _
                            "de.DEDescription, " & _
                            "de.StructureValueP1, " & _
                            "de.ContentsValueP1, " & _
                            "de.RepresentativePointNorthing, " & _
                            "de.RepresentativePointEasting, " & _
                            "de.DEWidth, " & _
                            "de.DELength, " & _
                            "de.DEFirstFloorElevationP1 " & _
                            "FROM tblDamageElementInventory de, tblDamageElementType det " & _
                            "WHERE de.DamageElementTypeID = det.DamageElementTypeID;"

                    cmdOLEDB.CommandText = strSQL

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    With readerOLEDB

                        Do While .Read()

                            For i = 0 To readerOLEDB.FieldCount - 1

                                If readerOLEDB.GetName(i) <> "DEDescription" Then

                                    If Not IsDBNull(readerOLEDB.Item(i)) Then

                                        ' For zero values, LinearElement is skipped (False equals
                                        ' 0) and ContentsValueP1 gives only a warning.
                                        ' DEFirstFloorElevationP1 is an error only for elements
                                        ' that are not linear. Any other column at zero, such as
                                        ' an ID or StructureValueP1, is an error.
                                        If readerOLEDB.Item(i) = 0 Then

                                            If readerOLEDB.GetName(i) <> "LinearElement" Then

                                                If (readerOLEDB.GetName(i) = "ContentsValueP1") Then
                                                    strMessage = "WARNING: Damage Element " & _
                                                                    IIf(Not IsDBNull(readerOLEDB.Item("DEDescription")), readerOLEDB.Item("DEDescription"), "") & _
                                                                    " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                    intNumberOfWarnings = intNumberOfWarnings + 1
                                                    ' Unlike the profile check, this warning also sets
                                                    ' bolRecordsExist, so a zero contents value alone
                                                    ' still suppresses the all-set line.
                                                    bolRecordsExist = True

                                                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                                                 Color.DarkOrange)

                                                ElseIf readerOLEDB.GetName(i) <> "DEFirstFloorElevationP1" OrElse (readerOLEDB.GetName(i) = "DEFirstFloorElevationP1" AndAlso (IsDBNull(readerOLEDB.Item("LinearElement")) OrElse readerOLEDB.Item("LinearElement") = False)) Then
                                                    ' For a linear element (LinearElement True) the
                                                    ' first floor elevation is not required, so a 0
                                                    ' there passes.
                                                    strMessage = "ERROR: Damage Element " & _
                                                        IIf(Not IsDBNull(readerOLEDB.Item("DEDescription")), readerOLEDB.Item("DEDescription"), "") & _
                                                        " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                    intNumberOfErrors = intNumberOfErrors + 1
                                                    bolRecordsExist = True

                                                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                                                 Color.Red)

                                                End If

                                            Else
                                                ' Valid
                                            End If

                                        ElseIf readerOLEDB.Item(i) < 0 Then

                                                ' Every negative value is an error except
                                                ' LinearElement, which compares as -1 when True.
                                                If readerOLEDB.GetName(i) <> "LinearElement" Then
                                                    strMessage = "ERROR: Damage Element " & _
                                                        IIf(Not IsDBNull(readerOLEDB.Item("DEDescription")), readerOLEDB.Item("DEDescription"), "") & _
                                                        " has a value of " & readerOLEDB.Item(i) & " for " & readerOLEDB.GetName(i) & "."
                                                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                                    intNumberOfErrors = intNumberOfErrors + 1
                                                    bolRecordsExist = True

                                                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                                                 Color.Red)

                                                End If


                                        Else

                                            ' Valid

                                        End If

                                    Else

                                        ' A null DEFirstFloorElevationP1 passes for linear
                                        ' elements. Any other null is an error, including a null
                                        ' LinearElement.
                                        If readerOLEDB.GetName(i) <> "DEFirstFloorElevationP1" OrElse (readerOLEDB.GetName(i) = "DEFirstFloorElevationP1" AndAlso (IsDBNull(readerOLEDB.Item("LinearElement")) OrElse readerOLEDB.Item("LinearElement") = False)) Then

                                            strMessage = "ERROR: Damage Element " & _
                                                IIf(Not IsDBNull(readerOLEDB.Item("DEDescription")), readerOLEDB.Item("DEDescription"), "") & _
                                                " has no value set for " & readerOLEDB.GetName(i) & "."
                                            rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                                            intNumberOfErrors = intNumberOfErrors + 1
                                            bolRecordsExist = True

                                            SetTextColor(rtbValidityCheckResults, strMessage, _
                                                         Color.Red)

                                        End If

                                    End If

                                End If

                            Next

                        Loop

                        .Close()

                    End With

                    ' Printed only when the scan found neither an error nor a contents warning.
                    If Not bolRecordsExist Then
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "All required values have been set." & vbCrLf & vbCrLf)
                    End If

                Else

                    strMessage = "ERROR: No Damage Elements Found."
                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                    intNumberOfErrors = intNumberOfErrors + 1

                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                 Color.Red)

                End If

            Else

                strMessage = "Database connection not open . . . ."
                rtbValidityCheckResults.AppendText(strMessage)

            End If

        Catch ex As Exception

            WriteUnhandledError("CheckDamageElements", "clsValidityCheckThread", ex, "")

        Finally

            cmdOLEDB = Nothing

            If readerOLEDB IsNot Nothing AndAlso Not readerOLEDB.IsClosed Then
                readerOLEDB.Close()
            End If

            readerOLEDB = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Confirms that tblStormResponse has rows and that every profile in tblProfile appears in it
    ''' at least once. An empty storm response table is one error; otherwise each profile that is
    ''' not found there adds one error.
    ''' </summary>
    Public Sub CheckStormResponseDatabase(ByRef connOLEDB As OleDbConnection, _
                          ByRef intNumberOfErrors As Integer, _
                          ByRef intNumberOfWarnings As Integer, _
                          ByRef rtbValidityCheckResults As RichTextBox)

        Dim strSQL As String = ""
        Dim cmdOLEDB As OleDbCommand = Nothing
        Dim strMessage As String = ""
        Dim strProfileList As String = ""
        Dim readerOLEDB As OleDbDataReader = Nothing

        Try

            If connOLEDB.State = ConnectionState.Open Then

                cmdOLEDB = New OleDbCommand

                rtbValidityCheckResults.AppendText("Checking Storm Response Database to insure data exist for each Profile in the study...." & vbCrLf & vbCrLf)

                ' Get a list of the ProfileIDs used in the Scenario Database

                strSQL = "SELECT tblStormResponse.ProfileID " & _
                    "FROM tblStormResponse " & _
                    "GROUP BY tblStormResponse.ProfileID;"
                cmdOLEDB.CommandText = strSQL
                cmdOLEDB.Connection = connOLEDB

                readerOLEDB = cmdOLEDB.ExecuteReader

                strProfileList = ""

                ' GROUP BY yields distinct ProfileIDs, which are joined into a comma list. Only
                ' the list's length is used, to tell an empty table from a populated one.
                Do While readerOLEDB.Read()
                    strProfileList = strProfileList & readerOLEDB.Item("ProfileID") & ","
                Loop

                readerOLEDB.Close()

                If Len(strProfileList) <> 0 Then

                    ' Find the unmatching Profiles

                    strSQL = "SELECT tblProfile.ProfileID, tblProfile.ProfileDescription " & _
                             "FROM(tblProfile) " & _
                             "WHERE (((tblProfile.ProfileID) Not In (SELECT tblStormResponse.ProfileID FROM tblStormResponse)));"
                    ' NOT IN against the storm response ProfileIDs returns the profiles with no
                    ' storm data. HasRows then chooses between listing them and writing the line
                    ' saying data exists for each profile.
                    cmdOLEDB.CommandText = strSQL

                    readerOLEDB = cmdOLEDB.ExecuteReader

                    If readerOLEDB.HasRows Then

                        Do While readerOLEDB.Read()

                            strMessage = "ERROR: Profile " & _
                                readerOLEDB.Item("ProfileDescription") & _
                                " was not found in the Storm Response Database."
                            rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                            intNumberOfErrors = intNumberOfErrors + 1

                            SetTextColor(rtbValidityCheckResults, strMessage, _
                                         Color.Red)

                        Loop

                    Else

                        rtbValidityCheckResults.AppendText(vbTab & vbTab & "Storm Response Database contains data for each Profile." & vbCrLf & vbCrLf)

                    End If

                    readerOLEDB.Close()

                Else
                    ' Reached when the distinct ProfileID query returned no rows; the per-profile
                    ' comparison is skipped.
                    strMessage = "ERROR: There are no records in the Storm Response Database."
                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                    intNumberOfErrors = intNumberOfErrors + 1

                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                 Color.Red)

                End If

            Else

                strMessage = "Database connection not open . . . ."
                rtbValidityCheckResults.AppendText(strMessage)

            End If

        Catch ex As Exception

            WriteUnhandledError("CheckStormResponseDatabase", "clsValidityCheckThread", ex, "")

        Finally

            cmdOLEDB = Nothing

            If readerOLEDB IsNot Nothing AndAlso Not readerOLEDB.IsClosed Then
                readerOLEDB.Close()
            End If

            readerOLEDB = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Finds processing orders used by more than one row of tblReachPlannedNourishmentAlternative
    ''' and writes one warning per row that uses such an order. Duplicates are counted across the
    ''' whole table, not per reach: rows with orders 1, 1 and 2 in two different reaches give two
    ''' warnings for order 1. Only the warning tally changes.
    ''' </summary>
    Public Sub CheckPNAForAllReaches(ByRef connOLEDB As OleDbConnection, _
                           ByRef intNumberOfErrors As Integer, _
                           ByRef intNumberOfWarnings As Integer, _
                           ByRef rtbValidityCheckResults As RichTextBox)

        Dim strSQL As String = ""
        Dim strMessage As String = ""
        Dim readerOLEDB As OleDbDataReader = Nothing

        Try

            If connOLEDB.State = ConnectionState.Open Then

                Dim cmdOLEDB As OleDbCommand = New OleDbCommand

                rtbValidityCheckResults.AppendText("Checking reach planned nourishment alternatives for duplicate processing orders...." & vbCrLf & vbCrLf)

                ' The subquery counts every row of the table. The inner joins to tblReach,
                ' tblProfile and tblPlannedNourishmentAlternative show a duplicate only when its
                ' reach, that reach's profile and its alternative all exist.
                strSQL = "SELECT p.ProfileDescription, r.ReachDescription, " & _
                                " pna.ProcessingOrder, pn.PlannedNourishmentAlternativeName " & _
                                "FROM tblProfile p, tblReach r, tblReachPlannedNourishmentAlternative pna, " & _
                                "tblPlannedNourishmentAlternative pn " & _
                                "WHERE pna.ReachID = r.ReachID AND r.ProfileID = p.ProfileID " & _
                                "AND pn.PlannedNourishmentAlternativeID = pna.PlannedNourishmentAlternativeID " & _
                                "AND pna.ProcessingOrder IN " & _
                                "(SELECT pna2.ProcessingOrder FROM tblReachPlannedNourishmentAlternative pna2 " & _
                                    "GROUP BY pna2.ProcessingOrder HAVING COUNT(pna2.ProcessingOrder) > 1);"

                cmdOLEDB.CommandText = strSQL
                cmdOLEDB.Connection = connOLEDB

                readerOLEDB = cmdOLEDB.ExecuteReader

                ' HasRows chooses between the warning lines and the single line saying the orders
                ' are unique.
                If readerOLEDB.HasRows Then

                    Do While readerOLEDB.Read()

                        strMessage = "WARNING: Reach " & readerOLEDB.Item("ReachDescription") & _
                            " (PNA " & readerOLEDB.Item("PlannedNourishmentAlternativeName") & _
                            ")" & " has non-unique processing order of " & _
                            readerOLEDB.Item("ProcessingOrder") & "."
                        rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                        intNumberOfWarnings = intNumberOfWarnings + 1

                        SetTextColor(rtbValidityCheckResults, strMessage, _
                                     Color.DarkOrange)

                    Loop

                Else

                    rtbValidityCheckResults.AppendText(vbTab & vbTab & "Planned Nourishment Alternatives have unique processing orders." & vbCrLf & vbCrLf)

                End If

                readerOLEDB.Close()

            Else

                strMessage = "Database connection not open . . . ."
                rtbValidityCheckResults.AppendText(strMessage)

            End If

        Catch ex As Exception

            WriteUnhandledError("CheckPNAForAllReaches", "clsValidityCheckThread", ex, "")

        Finally

            If readerOLEDB IsNot Nothing AndAlso Not readerOLEDB.IsClosed Then
                readerOLEDB.Close()
            End If

            readerOLEDB = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Reports the damage function matrix as one line: an error if the lookup failed, an error
    ''' quoting the number of unassigned combinations if any, and otherwise a fully assigned line. A
    ''' nonzero count adds one error in total, not one per record.
    ''' </summary>
    Public Sub CheckDamageFunctionMatrix(ByRef connOLEDB As OleDbConnection, _
                          ByRef intNumberOfErrors As Integer, _
                          ByRef intNumberOfWarnings As Integer, _
                          ByRef rtbValidityCheckResults As RichTextBox)

        Dim strMessage As String = String.Empty

        Try

            If connOLEDB.State = ConnectionState.Open Then

                rtbValidityCheckResults.AppendText("Checking damage function matrix for unassigned records...." & vbCrLf & vbCrLf)

                ' If the lookup fails, it logs the error and returns 0; that failure is then
                ' reported below as an error.
                Dim intCount As Integer = Me.GetNumberOfUnassignedMatrixRecords(connOLEDB)

                ' The flag is tested before the count because a failed lookup also returns 0,
                ' which would otherwise be reported as fully assigned.
                If m_bolMatrixCheckFailed Then

                    strMessage = "ERROR: The damage function matrix could not be checked."
                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                    intNumberOfErrors = intNumberOfErrors + 1

                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                 Color.Red)

                ElseIf intCount > 0 Then

                    strMessage = "ERROR: " & intCount.ToString & " matrix records are not assigned."
                    rtbValidityCheckResults.AppendText(vbTab & vbTab & strMessage & vbCrLf & vbCrLf)
                    intNumberOfErrors = intNumberOfErrors + 1

                    SetTextColor(rtbValidityCheckResults, strMessage, _
                                 Color.Red)

                Else

                    rtbValidityCheckResults.AppendText(vbTab & vbTab & "The damage function matrix is fully assigned." & vbCrLf & vbCrLf)

                End If

            Else

                strMessage = "Database connection not open . . . ."
                rtbValidityCheckResults.AppendText(strMessage)

            End If

        Catch ex As Exception

            WriteUnhandledError("CheckDamageFunctionMatrix", "clsValidityCheckThread", ex, "")

        End Try

    End Sub

    ''' <summary>
    ''' Counts the damage combinations present in the inventory that have no matching row in
    ''' tblDamageFunctionLookupGrouped. It pairs every damage type and damage component with each
    ''' distinct element, foundation, construction and armor type combination in
    ''' tblDamageElementInventory. It then copies the lookup's ID and FunctionDescriptionGroupID
    ''' onto matching combinations in memory and counts those still without a group. Nothing is
    ''' written back to the database.
    ''' </summary>
    Public Function GetNumberOfUnassignedMatrixRecords(ByRef connOLEDB As OleDbConnection) As Integer

        Dim cmdOLEDB As OleDbCommand = Nothing
        Dim strSQL As String = ""
        Dim daMatrixValues As OleDbDataAdapter
        Dim daMatrixColumn As OleDbDataAdapter
        Dim dtMatrixValues As DataTable = Nothing
        Dim dtMatrixColumn As DataTable
        Dim drRowValue As DataRow
        Dim intCount As Integer = 0

        Try

            ' Cleared on each call so that a failure from an earlier call is not reported again.
            m_bolMatrixCheckFailed = False
            cmdOLEDB = New OleDbCommand
            daMatrixValues = New OleDbDataAdapter
            daMatrixColumn = New OleDbDataAdapter
            dtMatrixColumn = New DataTable
            intCount = 0

            If connOLEDB.State = ConnectionState.Open Then

                dtMatrixValues = New DataTable

                ' WHERE True=False returns no rows, so the Fill below only gives dtMatrixValues
                ' the lookup table's columns. The combinations added later fill those columns,
                ' leaving ID and FunctionDescriptionGroupID null.
                strSQL = "SELECT dfg.ID, " & _
                        "dfg.FunctionDescriptionGroupID, " & _
                        "dfg.DamageTypeID, " & _
                        "dfg.DamageElementTypeID, " & _
                        "dfg.DamageComponentCodeID, " & _
                        "dfg.FoundationTypeID, " & _
                        "dfg.ConstructionTypeID, " & _
                        "dfg.ArmorTypeID " & _
                    "FROM tblDamageFunctionLookupGrouped dfg " & _
                    "WHERE True=False;"


                cmdOLEDB.Connection = connOLEDB
                cmdOLEDB.CommandText = strSQL

                ' Get all the combinations that exist ofr DE ids

                daMatrixValues.SelectCommand = cmdOLEDB

                daMatrixValues.Fill(dtMatrixValues)

                ' Tables listed with commas and no join condition form a cross product, and GROUP
                ' BY collapses repeats. Example: 2 damage types, 3 components and 4 distinct
                ' inventory combinations give 24 rows. Inventory rows whose armor, construction,
                ' foundation or element type has no match drop out through the inner joins.
                strSQL = "SELECT tblDamageType.DamageTypeID, tblDamageComponent.DamageComponentID, " & _
                        "tblDamageElementType.DamageElementTypeID, " & _
                        "tblArmorType.ArmorTypeID, " & _
                        "tblConstructionType.ConstructionTypeID, " & _
                        "tblFoundationType.FoundationTypeID " & _
                    "FROM tblDamageType, tblDamageComponent, " & _
                        "(((tblDamageElementInventory INNER JOIN tblArmorType ON tblDamageElementInventory.ArmorTypeID = tblArmorType.ArmorTypeID) " & _
                            "INNER JOIN tblConstructionType ON tblDamageElementInventory.ConstructionTypeID = tblConstructionType.ConstructionTypeID) " & _
                        "INNER JOIN tblFoundationType ON tblDamageElementInventory.FoundationTypeID = tblFoundationType.FoundationTypeID) " & _
                            "INNER JOIN tblDamageElementType ON tblDamageElementInventory.DamageElementTypeID = tblDamageElementType.DamageElementTypeID " & _
                    "GROUP BY tblDamageType.DamageTypeID, tblDamageComponent.DamageComponentID, " & _
                        "tblDamageElementType.DamageElementTypeID, " & _
                        "tblFoundationType.FoundationTypeID, " & _
                        "tblConstructionType.ConstructionTypeID, " & _
                        "tblArmorType.ArmorTypeID;"

                cmdOLEDB.CommandText = strSQL

                Dim dr As OleDbDataReader = cmdOLEDB.ExecuteReader

                Do While dr.Read()

                    ' NewRow takes its columns from the schema-only Fill, so ID and
                    ' FunctionDescriptionGroupID stay null until a lookup row matches this
                    ' combination.
                    drRowValue = dtMatrixValues.NewRow()

                    drRowValue.Item("DamageTypeID") = dr.Item("DamageTypeID")
                    drRowValue.Item("DamageElementTypeID") = dr.Item("DamageElementTypeID")
                    ' The inventory query names this column DamageComponentID while the lookup
                    ' table calls it DamageComponentCodeID; this line maps one to the other.
                    drRowValue.Item("DamageComponentCodeID") = dr.Item("DamageComponentID")
                    drRowValue.Item("FoundationTypeID") = dr.Item("FoundationTypeID")
                    drRowValue.Item("ConstructionTypeID") = dr.Item("ConstructionTypeID")
                    drRowValue.Item("ArmorTypeID") = dr.Item("ArmorTypeID")

                    dtMatrixValues.Rows.Add(drRowValue)

                Loop

                ' Closed before the command is reused for the Fill below, since the connection
                ' cannot hold two open readers.
                dr.Close()
                dr = Nothing

                ' Now populate values
                strSQL = "SELECT dfg.ID, " & _
                        "dfg.FunctionDescriptionGroupID, " & _
                        "dfg.DamageTypeID, " & _
                        "dfg.DamageElementTypeID, " & _
                        "dfg.DamageComponentCodeID, " & _
                        "dfg.FoundationTypeID, " & _
                        "dfg.ConstructionTypeID, " & _
                        "dfg.ArmorTypeID " & _
                    "FROM tblDamageFunctionLookupGrouped dfg;"

                cmdOLEDB.CommandText = strSQL

                daMatrixColumn.SelectCommand = cmdOLEDB

                ' Loads the whole lookup table, whose rows drive the matching loop that follows.
                daMatrixColumn.Fill(dtMatrixColumn)

                ' Cycle thru each record setting the function type
                For Each drRowValue In dtMatrixColumn.Rows

                    ' The filter requires all six key columns of the lookup row to be equal in a
                    ' combination row; the values are written into the filter as plain numbers.
                    Dim strFilter As String = "DamageTypeID=" & drRowValue.Item("DamageTypeID") & " AND " & _
                                            "DamageElementTypeID=" & drRowValue.Item("DamageElementTypeID") & " AND " & _
                                            "DamageComponentCodeID=" & drRowValue.Item("DamageComponentCodeID") & " AND " & _
                                            "FoundationTypeID=" & drRowValue.Item("FoundationTypeID") & " AND " & _
                                            "ConstructionTypeID=" & drRowValue.Item("ConstructionTypeID") & " AND " & _
                                            "ArmorTypeID=" & drRowValue.Item("ArmorTypeID")

                    ' Every generated combination that matches receives the lookup row's ID and
                    ' group. If several lookup rows share the same keys, the last one read wins.
                    For Each drValue As DataRow In dtMatrixValues.Select(strFilter)
                        drValue.Item("ID") = drRowValue.Item("ID")
                        drValue.Item("FunctionDescriptionGroupID") = drRowValue.Item("FunctionDescriptionGroupID")
                    Next

                Next

                ' Combinations that no lookup row matched keep a null group and are counted here.
                ' So is a combination whose matching lookup row has a null
                ' FunctionDescriptionGroupID. Example: of 24 combinations with 20 matched, the
                ' result is 4.
                Dim strExp As String = "FunctionDescriptionGroupID is null"

                intCount = dtMatrixValues.Select(strExp).Length

            End If

        Catch ex As Exception

            WriteUnhandledError("GetNumberOfUnassignedMatrixRecords", "clsValidityCheckThread", ex, "")
            ' Lets CheckDamageFunctionMatrix report this case apart from a real count of 0.
            m_bolMatrixCheckFailed = True

        Finally

            cmdOLEDB = Nothing
            dtMatrixValues = Nothing

            ' Because the result is set in Finally, the function returns the final count on
            ' success. It returns 0 when an exception happens before the count or the connection
            ' was not open.
            GetNumberOfUnassignedMatrixRecords = intCount

        End Try

    End Function

End Class
