' Reads tables from the OleDb database and writes them out as dated CSV files, and writes reaches,
' lots and damage elements as MapWinGIS shapefiles. Each public exporter builds a SELECT, either
' inline or through GetProfileQuery, GetReachQuery, GetLotQuery, GetDamageElementQuery or
' GetScenarioQuery, and hands it to ExportData for a CSV or to one of the Create...ShapeFile
' functions for a shapefile. Exporters that take a tree node cast it to read IDs and a name,
' filter their queries by those IDs and put the name into each output file name. Multi-step
' exporters add up the record counts of their steps and return -1 as soon as one step fails,
' skipping the steps after it. ExportProject runs the section exporters in a fixed order with one
' shared INI writer: each section writes its header and an open "Key = " line, and ExportData
' finishes that line with the file name.
Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinTree
Imports MapWinGIS

''' <summary>
''' The module has no fields, so no state is kept between calls. ExportProject's INI writer is a
''' local that it passes down to each section. Each ExportData or Create...ShapeFile call opens and
''' closes its own connection through connectToData and disconnectFromData, and each exporter builds
''' its SQL in its own local StringBuilder.
''' </summary>
Module modExportTemplates
    ' Exports the project in a manner suitable to be imported to one of
    ' the available templates.
    ' If an INI file name is given, all exported files are recorded in it.
    Public Function ExportProject(ByRef strExportDirectoryPath As String, _
                Optional ByRef strINIFileName As String = Nothing) As Integer
        ' intNumberOfRecords collects the sum of every section's count. For example, a section
        ' returning 4 followed by one returning 2 leaves 6 before the third section runs. The
        ' first section that returns -1 sets the total to -1 and leaves the Try, so no later
        ' section is exported and none is added to the INI file.
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim blnWriteINIFile As Boolean = False
        Dim swINIFile As System.IO.StreamWriter = Nothing
        Try
            ' Both Nothing and an empty name mean that no INI file is written. Only a non-empty
            ' name turns INI writing on. That one flag is then handed to every section, so either
            ' all sections record their files or none do.
            If strINIFileName Is Nothing Then
                blnWriteINIFile = False
            ElseIf strINIFileName = "" Then
                blnWriteINIFile = False
            Else
                blnWriteINIFile = True
            End If
            If blnWriteINIFile Then
                ' The directory is created here only because the INI writer has to be opened
                ' inside it before any section runs. When there is no INI file, ExportData creates
                ' the directory itself on its first call.
                If Not System.IO.Directory.Exists(strExportDirectoryPath) Then
                    System.IO.Directory.CreateDirectory(strExportDirectoryPath)
                End If
                ' The INI file sits in the export directory. The file names that sections write
                ' into it carry no path, which fits the "XPath = ." keys pointing at that same
                ' directory. A StreamWriter opened on a path this way starts the file afresh, so
                ' an older INI file of the same name is replaced.
                swINIFile = New IO.StreamWriter(strExportDirectoryPath & "\" & strINIFileName)
            End If

            ' DamageElementTypes
            intRetVal = ExportDamageElementVariables(strExportDirectoryPath, True, True, True, True, blnWriteINIFile, swINIFile)
            ' Every section below follows this pattern. A result of -1 ends the whole export, and
            ' any other result is added to the total. The order of the calls is the order of the
            ' sections in the INI file, so moving a call moves its section.
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Nourishment Alternatives
            intRetVal = ExportNourishmentAlternatives(strExportDirectoryPath, True, True, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Nourishment Blackout Windows
            intRetVal = ExportNourishmentBlackoutWindows(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Storm Seasons
            intRetVal = ExportStormSeasons(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Output Level
            intRetVal = ExportOutputLevel(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Configuration Settings
            intRetVal = ExportConfigurationSettings(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Damage Functions
            intRetVal = ExportDamageFunctions(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Damage Function Matrix
            intRetVal = ExportDamageFunctionMatrix(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Submerged Profile
            intRetVal = ExportSubmergedProfiles(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Shoreline Structure
            intRetVal = ExportShorelineStructures(strExportDirectoryPath, True, True, True, True, blnWriteINIFile, swINIFile)
            ' The shoreline structure call above passes True for all four kinds. Profiles,
            ' reaches, lots and damage elements therefore each get their own CSV file, and all
            ' four are listed under one [Shoreline Structures] section.
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Scenario
            intRetVal = ExportAllScenarios(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Storms
            intRetVal = ExportStorms(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Specific Storms
            intRetVal = ExportSpecificStorms(strExportDirectoryPath, blnWriteINIFile, swINIFile)
            ' ExportSpecificStorms writes no section header of its own. In the INI file, its
            ' SpecificStormsPath and SpecificStorms keys therefore follow directly under the
            ' [Storms] section that the call before it wrote.
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

            ' Reach/Nourishment Project
            intRetVal = ExportNourishmentAlternativesForAllReaches(strExportDirectoryPath, True, True, True, blnWriteINIFile, swINIFile)
            ' The reach nourishment call above passes True for planned, emergency and
            ' planform-rate tables. It therefore adds three files under
            ' [ReachNourishmentAlternatives], and each one counts toward the total.
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal

        Catch excep As Exception
            ' Only exceptions raised in this method itself arrive here, for instance when the INI
            ' file cannot be created. The section exporters catch their own exceptions and report
            ' them as -1 through the checks above.
            WriteUnhandledError("ExportProject", "modExportTemplates", excep, "")
            intNumberOfRecords = -1
        Finally
            ' The total is copied in Finally, so the value returned is the -1 set by the Catch or
            ' by an Exit Try branch, or the full sum on success.
            intReturnValue = intNumberOfRecords
            ' The INI writer is flushed and closed whether the export succeeded or stopped early.
            ' When the export stops early, the file still holds the sections that ran, with the
            ' failing section's last key line as far as it got.
            If blnWriteINIFile AndAlso swINIFile IsNot Nothing Then
                swINIFile.Flush()
                swINIFile.Close()
            End If
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports up to four lookup tables, one CSV each, chosen by the four flags. A False flag skips
    ''' its table and adds nothing to the count, so passing all four as False returns 0. With INI
    ''' writing on, each exported table gets a Path key and a file-name key under
    ''' [DamageElementTypeVariables]. The result is the summed row count, or -1 after the first
    ''' table that fails.
    ''' </summary>
    Public Function ExportDamageElementVariables(ByRef strExportDirectoryPath As String, _
                blnArmorTypesChecked As Boolean, blnConstructionTypesChecked As Boolean, _
                blnDETypesChecked As Boolean, blnFoundationTypesChecked As Boolean, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            ' The header and its surrounding blank lines are written before any table is looked
            ' at. The section therefore appears in the INI file even when every flag is False.
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[DamageElementTypeVariables]")
                swINIFile.WriteLine()
            End If

            ' ArmorTypes
            If blnArmorTypesChecked Then
                ' Setting Length to 0 empties the one StringBuilder so it can be reused for each
                ' table. The builder keeps the last query it held, which is what the Catch logs.
                sbSql.Length = 0
                sbSql.Append("SELECT armor.ArmorTypeNumber, armor.ArmorTypeCode, armor.ArmorTypeDescription ")
                sbSql.Append("FROM tblArmorType armor ORDER BY armor.ArmorTypeNumber;")
                ' Write, not WriteLine, leaves the key line open. ExportData then writes the dated
                ' file name with WriteLine, which gives a complete line such as "ArmorTypes =
                ' ArmorTypes_<month>_<day>_<year>.csv".
                If blnWriteINIFile Then
                    swINIFile.WriteLine("ArmorTypesPath = .")
                    swINIFile.Write("ArmorTypes = ")
                End If
                strSql = sbSql.ToString
                ' The third argument is only the base file name. ExportData appends the date
                ' suffix and ".csv", and it returns the number of data rows written, not counting
                ' the header line.
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ArmorTypes", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' ConstructionTypes
            If blnConstructionTypesChecked Then
                sbSql.Length = 0
                ' The column order in each SELECT is the column order in the CSV, because
                ' ExportData writes the columns exactly as the query returns them. Sorting by the
                ' type number keeps the row order the same from one export to the next.
                sbSql.Append("select ct.ConstructionTypeNumber, ct.ConstructionTypeCode, ct.ConstructionTypeDescription ")
                sbSql.Append("from tblConstructionType ct order by ct.ConstructionTypeNumber")
                If blnWriteINIFile Then
                    swINIFile.WriteLine("ConstructionTypesPath = .")
                    swINIFile.Write("ConstructionTypes = ")
                End If
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ConstructionTypes", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' DamageElementTypes
            If blnDETypesChecked Then
                sbSql.Length = 0
                ' Besides code and description, the damage element type file carries the
                ' linear-element settings, elevation settings, condemnation ratio and condemnable
                ' flag. Its ten columns appear in the file in the order listed here.
                sbSql.Append("select det.DamageElementTypeNumber, det.DamageElementTypeCode, det.DamageElementTypeDescription, ")
                sbSql.Append("det.LinearElement, det.LinearElementDivisionLength, det.AutoLocateElevation, det.ElevationOffset, ")
                sbSql.Append("det.ElevationVariability, det.CondemnationRatio, det.CondemnableFlag ")
                sbSql.Append("from tblDamageElementType det order by det.DamageElementTypeNumber")
                If blnWriteINIFile Then
                    swINIFile.WriteLine("DamageElementTypesPath = .")
                    swINIFile.Write("DamageElementTypes = ")
                End If
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "DamageElementTypes", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' FoundationTypes
            If blnFoundationTypesChecked Then
                sbSql.Length = 0
                ' The foundation type file adds the critical erosion amount and the
                ' shallow-foundation flag to the usual number, code and description.
                sbSql.Append("select ft.FoundationTypeNumber, ft.FoundationTypeCode, ft.FoundationTypeDescription, ")
                sbSql.Append("ft.FoundationTypeCriticalErosionAmount, ft.ShallowFoundation ")
                sbSql.Append("from tblFoundationType ft order by ft.FoundationTypeNumber")
                If blnWriteINIFile Then
                    swINIFile.WriteLine("FoundationTypesPath = .")
                    swINIFile.Write("FoundationTypes = ")
                End If
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "FoundationTypes", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

        Catch excep As Exception
            ' sbSql still holds the query for the table being exported when the exception came, so
            ' the log entry names which table failed.
            WriteUnhandledError("ExportDamageElementVariables", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports emergency and planned nourishment alternatives as two CSV files, each chosen by its
    ''' own flag, under [NourishmentAlternatives]. The result is the summed row count, or -1 after
    ''' the first failure; the planned export is skipped when the emergency one fails.
    ''' </summary>
    Public Function ExportNourishmentAlternatives(ByRef strExportDirectoryPath As String, _
                blnEmergencyNourishmentChecked As Boolean, blnPlannedNourishmentChecked As Boolean, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[NourishmentAlternatives]")
                swINIFile.WriteLine()
            End If

            ' Emergency
            If blnEmergencyNourishmentChecked Then
                sbSql.Length = 0
                sbSql.Append("select ena.EmergencyNourishmentAlternativeName, ena.EmergencyNourishmentAlternativeDescription, ")
                sbSql.Append("ena.EmergencyNourishmentAlternativeMobilizationCost ")
                ' No ORDER BY is given for emergency alternatives, so their rows come out in
                ' whatever order the database returns them.
                sbSql.Append("from tblEmergencyNourishmentAlternative ena")
                If blnWriteINIFile Then
                    swINIFile.WriteLine("EmergencyNourishmentAlternativesPath = .")
                    swINIFile.Write("EmergencyNourishmentAlternatives = ")
                End If
                intRetVal = 0
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "EmergencyNourishmentAlternatives", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Planned
            If blnPlannedNourishmentChecked Then
                sbSql.Length = 0
                sbSql.Append("select pna.PlannedNourishmentAlternativeName, ")
                sbSql.Append("pna.PlannedNourishmentAlternativeDescription, pna.PlannedNourishmentStartDate, ")
                sbSql.Append("pna.NourishmentTimeIncrement, pna.MobilizationCost, pna.DefaultBorrowToPlacementRatio, ")
                sbSql.Append("pna.NourishmentMobilizationThreshold, pnt.PlannedNourishmentType ")
                ' The LEFT OUTER JOIN keeps planned alternatives whose type number matches no row
                ' in tblPlannedNourishmentType. For those rows the PlannedNourishmentType column
                ' is null, and ExportData writes it as an empty field.
                sbSql.Append("from tblPlannedNourishmentAlternative pna LEFT OUTER JOIN tblPlannedNourishmentType pnt ")
                sbSql.Append("ON (pna.PlannedNourishmentAlternativeType = pnt.PlannedNourishmentTypeNumber) ")
                If blnWriteINIFile Then
                    swINIFile.WriteLine("PlannedNourishmentAlternativesPath = .")
                    swINIFile.Write("PlannedNourishmentAlternatives = ")
                End If
                intRetVal = -1
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "PlannedNourishmentAlternatives", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

        Catch excep As Exception
            WriteUnhandledError("ExportNourishmentAlternatives", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the blackout windows to one CSV under [NourishmentBlackoutWindows] and returns the
    ''' row count or -1. Every window is a start month and day paired with an end month and day.
    ''' </summary>
    Public Function ExportNourishmentBlackoutWindows(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[NourishmentBlackoutWindows]")
                swINIFile.WriteLine()
            End If

            sbSql.Length = 0
            sbSql.Append("SELECT nbw.BlackoutWindowDescription, nbw.BlackoutWindowStartMonth, nbw.BlackoutWindowStartDay, ")
            sbSql.Append("nbw.BlackoutWindowEndMonth, nbw.BlackoutWindowEndDay ")
            ' Rows with a null description are left out, and the rest are sorted by description. A
            ' window therefore has to be named to appear in the export.
            sbSql.Append("FROM tblNourishmentBlackoutWindows nbw WHERE nbw.BlackoutWindowDescription IS NOT NULL ")
            sbSql.Append("ORDER BY nbw.BlackoutWindowDescription ")
            If blnWriteINIFile Then
                swINIFile.WriteLine("NourishmentBlackoutWindowsPath = .")
                swINIFile.Write("NourishmentBlackoutWindows = ")
            End If
            intRetVal = 0
            strSql = sbSql.ToString
            intRetVal = ExportData(strSql, strExportDirectoryPath, "NourishmentBlackoutWindows", blnWriteINIFile, swINIFile)
            If intRetVal = -1 Then
                intNumberOfRecords = -1
                Exit Try
            End If
            intNumberOfRecords = intNumberOfRecords + intRetVal
        Catch excep As Exception
            WriteUnhandledError("ExportNourishmentBlackoutWindows", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the storm season table to one CSV under [StormSeasons]. The value from ExportData is
    ''' returned as is, which is either the row count or -1.
    ''' </summary>
    Public Function ExportStormSeasons(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[StormSeasons]")
                swINIFile.WriteLine()
            End If

            sbSql.Length = 0
            sbSql.Append("select ss.StormSeasonNumber, ss.StormSeasonDescription, ss.StormSeasonStartMonth, ")
            sbSql.Append("ss.StormSeasonStartDay, ss.StormSeasonEndMonth, ss.StormSeasonEndDay, ss.ProbabilityOfExtraTropicalStorm, ")
            sbSql.Append("ss.ProbabilityOfTropicalStorm, ss.MinimumStormInterArrivalTime, ss.StormSeasonProbabilityActive, ")
            ' PreviousSeasonOverlapDays and NextSeasonOverlapDays are written without the ss
            ' alias. They still resolve because tblStormSeason is the only table in the FROM
            ' clause.
            sbSql.Append("ss.MaximumNumberOfExtraTropicalStormsInSeason, ss.MaximumNumberOfTropicalStormsInSeason, PreviousSeasonOverlapDays, NextSeasonOverlapDays ")
            sbSql.Append("from tblStormSeason ss")
            If blnWriteINIFile Then
                swINIFile.WriteLine("StormSeasonsPath = .")
                swINIFile.Write("StormSeasons = ")
            End If
            intNumberOfRecords = 0
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "StormSeasons", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportStormSeasons", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the output control table to one CSV under [OutputLevel] and returns the row count or
    ''' -1.
    ''' </summary>
    Public Function ExportOutputLevel(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[OutputLevel]")
                swINIFile.WriteLine()
            End If

            sbSql.Length = 0
            sbSql.Append("select oc.SortOrder, oc.Tag, oc.Description, oc.FileSuffix, oc.Generation, oc.OutputControlFlag ")
            ' Rows are sorted by SortOrder, and Tag breaks ties between rows with the same
            ' SortOrder.
            sbSql.Append("from tblOutputControl oc order by oc.SortOrder, oc.Tag")
            If blnWriteINIFile Then
                swINIFile.WriteLine("OutputLevelPath = .")
                swINIFile.Write("OutputLevel = ")
            End If
            intNumberOfRecords = 0
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "OutputLevel", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportOutputLevel", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports every configuration setting as a Tag, Description, Value row to one CSV under
    ''' [ConfigurationSettings]. No ORDER BY is given, so the row order is the database's.
    ''' </summary>
    Public Function ExportConfigurationSettings(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[ConfigurationSettings]")
                swINIFile.WriteLine()
            End If

            sbSql.Length = 0
            sbSql.Append("select cs.Tag, cs.Description, cs.Value from tblConfigurationSettings cs")
            If blnWriteINIFile Then
                swINIFile.WriteLine("ConfigurationSettingsPath = .")
                swINIFile.Write("ConfigurationSettings = ")
            End If
            intNumberOfRecords = -1
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "ConfigurationSettings", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportConfigurationSettings", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the points of every damage function curve to one CSV under [DamageFunctions]. Here
    ''' the header and the key prefix are written together before the query is built, whereas other
    ''' sections write the prefix after building it. The INI lines come out the same either way.
    ''' </summary>
    Public Function ExportDamageFunctions(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[DamageFunctions]")
                swINIFile.WriteLine()
                swINIFile.WriteLine("DamageFunctionsPath = .")
                swINIFile.Write("DamageFunctions = ")
            End If
            sbSql.Length = 0
            sbSql.Append("select ft.FunctionTypeName, fdg.FunctionDescriptionGroupName, fdg.FunctionDescriptionGroupDescription, ")
            sbSql.Append("fg.X, fg.YMin, fg.YMostLikely, fg.YMax ")
            ' The three tables are joined in the WHERE clause, which acts as an inner join. A
            ' point is exported only if its description group exists and that group's function
            ' type also exists.
            sbSql.Append("from tblFunctionGrouped fg, tblFunctionDescriptionGroup fdg, tblFunctionType ft ")
            sbSql.Append("where fg.FunctionDescriptionGroupID = fdg.FunctionDescriptionGroupID ")
            sbSql.Append("and fdg.FunctionTypeID = ft.FunctionTypeID ")
            ' Sorting by type name, group name and then X lists each curve's points in ascending
            ' X, one curve after another. For example, all points of group A under a type come out
            ' before any point of group B.
            sbSql.Append("order by ft.FunctionTypeName, fdg.FunctionDescriptionGroupName, fg.X")
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "DamageFunctions", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportDamageFunctions", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the points of every function group that belongs to the function type on the selected
    ''' tree node, into a file named after that type. No INI entry is written. A null node shows a
    ''' message box and returns 0, because the count starts at 0 and Exit Try skips the export.
    ''' </summary>
    Public Function ExportDamageFunctionsWithSelectedType(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim sbSql As System.Text.StringBuilder = Nothing
        Dim intFTID As Integer = 0
        Dim funcName As String = ""
        Try
            If tnSelectedNode Is Nothing Then
                MessageBox.Show("The selected node appears to be null.", _
                                "Null Reference", MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Exit Try
            Else
                ' CType throws InvalidCastException when the node is not a clsFunctionType, and
                ' the Catch turns that into -1. FTID filters the query, and FunctioneType becomes
                ' part of the file name.
                With CType(tnSelectedNode, clsFunctionType)
                    intFTID = .FTID
                    funcName = .FunctioneType
                End With
            End If

            sbSql = New System.Text.StringBuilder
            sbSql.Append("select ft.FunctionTypeName, fdg.FunctionDescriptionGroupName, fdg.FunctionDescriptionGroupDescription, ")
            sbSql.Append("fg.X, fg.YMin, fg.YMostLikely, fg.YMax ")
            sbSql.Append("from tblFunctionGrouped fg, tblFunctionDescriptionGroup fdg, tblFunctionType ft ")
            sbSql.Append("where fg.FunctionDescriptionGroupID = fdg.FunctionDescriptionGroupID ")
            ' The ID is concatenated into the SQL as a number. With an intFTID of 7, the clause
            ' reads "fdg.FunctionTypeID = 7 and fdg.FunctionTypeID = ft.FunctionTypeID", which
            ' keeps only groups of that type.
            sbSql.Append("and fdg.FunctionTypeID = " & intFTID & " and fdg.FunctionTypeID = ft.FunctionTypeID ")
            sbSql.Append("order by ft.FunctionTypeName, fdg.FunctionDescriptionGroupName, fg.X")
            intNumberOfRecords = 0
            ' The file name is "DamageFunctionsOfType_" followed by the type name and the date
            ' suffix. The type name therefore has to be usable in a file name, or creating the CSV
            ' throws and ExportData returns -1.
            intNumberOfRecords = ExportData(sbSql.ToString, strExportDirectoryPath, _
                                            "DamageFunctionsOfType_" & funcName, False)
        Catch excep As Exception
            ' Errors from this method are logged under the label ExportSelectedDamageFunctionType,
            ' not under the method's own name.
            WriteUnhandledError("ExportSelectedDamageFunctionType", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the points of the single function group on the selected node. Unlike the by-type
    ''' export, the count starts at -1, so a null node returns -1 after the message box.
    ''' </summary>
    Public Function ExportSelectedDamageFunction(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = -1
        Dim sbSql As System.Text.StringBuilder = Nothing
        Dim intDGID As Integer = 0
        Dim FunctionName As String = ""
        Try
            If tnSelectedNode Is Nothing Then
                MessageBox.Show("The selected node appears to be null.", _
                                "Null Reference", MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Exit Try
            Else
                ' The node must be castable to clsDamageFunctions. Its DFID selects the group, and
                ' its DamageFunction text names the file "DamageFunction_<name>_<date>.csv".
                With CType(tnSelectedNode, clsDamageFunctions)
                    intDGID = .DFID
                    FunctionName = .DamageFunction
                End With
            End If

            sbSql = New System.Text.StringBuilder
            sbSql.Append("select ft.FunctionTypeName, fdg.FunctionDescriptionGroupName, fdg.FunctionDescriptionGroupDescription, ")
            sbSql.Append("fg.X, fg.YMin, fg.YMostLikely, fg.YMax ")
            sbSql.Append("from tblFunctionGrouped fg, tblFunctionDescriptionGroup fdg, tblFunctionType ft ")
            ' Filtering fg by the group ID limits the rows to one curve. The two joins then add
            ' the curve's type name and group name to each point.
            sbSql.Append("where fg.FunctionDescriptionGroupID = " & intDGID & " and fg.FunctionDescriptionGroupID = fdg.FunctionDescriptionGroupID ")
            sbSql.Append("and fdg.FunctionTypeID = ft.FunctionTypeID ")
            sbSql.Append("order by ft.FunctionTypeName, fdg.FunctionDescriptionGroupName, fg.X")
            intNumberOfRecords = 0
            intNumberOfRecords = ExportData(sbSql.ToString, strExportDirectoryPath, _
                                            "DamageFunction_" & FunctionName, False)
        Catch excep As Exception
            WriteUnhandledError("ExportSelectedDamageFunction", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the damage function lookup rows to one CSV under [DamageFunctionMatrix]. Each row
    ''' lists a damage type description, the element type, component, foundation, construction and
    ''' armor codes, and a function group name.
    ''' </summary>
    Public Function ExportDamageFunctionMatrix(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[DamageFunctionMatrix]")
                swINIFile.WriteLine()
            End If

            sbSql.Length = 0
            sbSql.Append("SELECT dt.DamageTypeDescription, det.DamageElementTypeCode, dc.DamageComponentCode, ")
            sbSql.Append("ft.FoundationTypeCode, ct.ConstructionTypeCode, armor.ArmorTypeCode, fdg.FunctionDescriptionGroupName ")
            ' Access SQL needs the joins nested in parentheses when a FROM clause has more than
            ' one, which is why there are seven opening brackets for seven joins. Because all
            ' seven are inner joins, a lookup row whose ID matches nothing in any one of the seven
            ' tables is left out.
            sbSql.Append("FROM (((((((tblDamageFunctionLookupGrouped dflg ")
            sbSql.Append("INNER JOIN tblDamageElementType det ON dflg.DamageElementTypeID = det.DamageElementTypeID) ")
            sbSql.Append("INNER JOIN tblDamageType dt ON dflg.DamageTypeID = dt.DamageTypeID) ")
            sbSql.Append("INNER JOIN tblDamageComponent dc ON dflg.DamageComponentCodeID = dc.DamageComponentID) ")
            sbSql.Append("INNER JOIN tblFoundationType ft ON dflg.FoundationTypeID = ft.FoundationTypeID) ")
            sbSql.Append("INNER JOIN tblArmorType armor ON dflg.ArmorTypeID = armor.ArmorTypeID) ")
            sbSql.Append("INNER JOIN tblConstructionType ct ON dflg.ConstructionTypeID = ct.ConstructionTypeID) ")
            sbSql.Append("INNER JOIN tblFunctionDescriptionGroup fdg ON dflg.FunctionDescriptionGroupID = fdg.FunctionDescriptionGroupID) ")
            ' Rows are grouped by function group name first, so every combination that maps to one
            ' group is listed together. Within a group, rows are sorted by the six descriptions
            ' and codes in turn.
            sbSql.Append("ORDER BY fdg.FunctionDescriptionGroupName, dt.DamageTypeDescription, det.DamageElementTypeCode, ")
            sbSql.Append("dc.DamageComponentCode, ft.FoundationTypeCode, ct.ConstructionTypeCode, armor.ArmorTypeCode")
            If blnWriteINIFile Then
                swINIFile.WriteLine("DamageFunctionMatrixPath = .")
                swINIFile.Write("DamageFunctionMatrix = ")
            End If
            intNumberOfRecords = 0
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "DamageFunctionMatrix", blnWriteINIFile, swINIFile)

        Catch excep As Exception
            ' Errors from this method are logged under the label ExportDamageFunctionTypes.
            WriteUnhandledError("ExportDamageFunctionTypes", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports every submerged profile point to one CSV under [SubmergedProfiles]. Each point is an
    ''' X, Z pair tagged with its profile number and description.
    ''' </summary>
    Public Function ExportSubmergedProfiles(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim strSql As String = ""

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[SubmergedProfiles]")
                swINIFile.WriteLine()
            End If

            ' Sorting by profile number and then X lists each profile's points in ascending X. A
            ' point whose ProfileID has no profile row is dropped by the WHERE join.
            strSql = "select p.ProfileNumber, p.ProfileDescription, sp.X, sp.Z from tblSubmergedProfile sp, tblProfile p " & _
                        "where sp.ProfileID = p.ProfileID order by p.ProfileNumber, sp.X"
            If blnWriteINIFile Then
                swINIFile.WriteLine("SubmergedProfilesPath = .")
                swINIFile.Write("SubmergedProfiles = ")
            End If
            intNumberOfRecords = -1
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "SubmergedProfiles", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportSubmergedProfiles", "modExportTemplates", excep, strSql)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports one profile's submerged points to
    ''' "SubmergedProfileForProfile_&lt;name&gt;_&lt;date&gt;.csv". The selected node supplies the
    ''' profile ID and its parent supplies the name. The node must therefore be castable to
    ''' clsTreeNodeHeader and sit under a node castable to clsProfile; otherwise CType throws and -1
    ''' is returned.
    ''' </summary>
    Public Function ExportSelectedSubmergedProfile(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = -1
        Dim strSql As String = ""
        Dim intProfileID As Integer = 0
        Dim strProfileName As String = ""
        Try
            If tnSelectedNode Is Nothing Then
                MessageBox.Show("The selected node appears to be null.", _
                                "Null Reference", MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                intNumberOfRecords = -1
                Exit Try
            Else
                intProfileID = CType(tnSelectedNode, clsTreeNodeHeader).ProfileID
                strProfileName = CType(tnSelectedNode.Parent, clsProfile).ProfileName
            End If

            ' With an intProfileID of 4, the WHERE clause starts "sp.ProfileID = 4 and
            ' sp.ProfileID = p.ProfileID", so only that profile's points are returned, in
            ' ascending X.
            strSql = "select p.ProfileNumber, p.ProfileDescription, sp.X, sp.Z from tblSubmergedProfile sp, tblProfile p " & _
                        "where sp.ProfileID = " & intProfileID & " and sp.ProfileID = p.ProfileID order by p.ProfileNumber, sp.X"
            intNumberOfRecords = -1
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "SubmergedProfileForProfile_" & strProfileName, False)
        Catch excep As Exception
            WriteUnhandledError("ExportSelectedSubmergedProfile", "modExportTemplates", excep, strSql)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports every scenario to one CSV under [Scenarios] and returns the row count or -1.
    ''' </summary>
    Public Function ExportAllScenarios(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        ' The 30 is only the builder's starting capacity. It grows as GetScenarioQuery appends the
        ' full query.
        Dim sbSql As New System.Text.StringBuilder(30)
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[Scenarios]")
                swINIFile.WriteLine()
            End If
            sbSql.Length = 0
            ' GetScenarioQuery clears the builder and refills it. Called without an ID, it selects
            ' every scenario that has matching alternatives.
            GetScenarioQuery(sbSql)
            If blnWriteINIFile Then
                swINIFile.WriteLine("ScenariosPath = .")
                swINIFile.Write("Scenarios = ")
            End If
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "Scenarios", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportAllScenarios", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the scenario on the selected node to "Scenario_&lt;name&gt;_&lt;date&gt;.csv". This
    ''' method has no null check: a null node makes the property access throw, and the Catch returns
    ''' -1.
    ''' </summary>
    Public Function ExportSelectedScenario(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = -1
        Dim intScenarioID As Integer
        Dim strScenarioName As String
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            intScenarioID = CType(tnSelectedNode, clsScenario).ScenarioID
            strScenarioName = CType(tnSelectedNode, clsScenario).ScenarioName
            sbSql.Length = 0
            ' Passing the scenario ID switches GetScenarioQuery to its single-scenario WHERE
            ' clause. The joins and ordering are the same as in the full export.
            GetScenarioQuery(sbSql, intScenarioID)
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "Scenario_" & strScenarioName, False)
        Catch excep As Exception
            WriteUnhandledError("ExportSelectedScenario", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports every storm to one CSV under [Storms]. The INI key is named Storms but the file's
    ''' base name is AllStorms, so the key line reads "Storms =
    ''' AllStorms_&lt;month&gt;_&lt;day&gt;_&lt;year&gt;.csv".
    ''' </summary>
    Public Function ExportStorms(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[Storms]")
                swINIFile.WriteLine()
            End If

            sbSql.Length = 0
            sbSql.Append("select s.StormIdentifier, s.StormNumber, s.StormType, s.RelativeProbability, ")
            sbSql.Append("s.PeakSurgePlusTide, s.DateOfStorm ")
            ' No ORDER BY is given, so storms appear in the database's order.
            sbSql.Append("from tblStorm s")
            If blnWriteINIFile Then
                swINIFile.WriteLine("StormsPath = .")
                swINIFile.Write("Storms = ")
            End If
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "AllStorms", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportStorms", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the specific storm list, with each entry's storm identifier, date and active flag,
    ''' to one CSV. It returns the row count or -1.
    ''' </summary>
    Public Function ExportSpecificStorms(ByRef strExportDirectoryPath As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim strSql As String
        Dim sbSql As System.Text.StringBuilder = Nothing

        Try
            sbSql = New System.Text.StringBuilder
            sbSql.Append("select s.StormIdentifier, ss.DateOfStorm, ss.Active ")
            ' The WHERE join keeps only specific-storm rows whose StormID exists in tblStorm. Rows
            ' come out ordered by date, and then by identifier for entries on the same date.
            sbSql.Append("from tblSpecificStorms ss, tblStorm s where s.StormID = ss.StormID ")
            sbSql.Append("order by ss.DateOfStorm, s.StormIdentifier")
            If blnWriteINIFile Then
                swINIFile.WriteLine("SpecificStormsPath = .")
                swINIFile.Write("SpecificStorms = ")
            End If
            intNumberOfRecords = -1
            strSql = sbSql.ToString
            intNumberOfRecords = ExportData(strSql, strExportDirectoryPath, "SpecificStorms", blnWriteINIFile, swINIFile)
        Catch excep As Exception
            WriteUnhandledError("ExportSpecificStorms", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports up to four CSV files for the reach on the selected node: the reach row, its profile,
    ''' its lots and those lots' damage elements, in that order. Each flag selects one file, none is
    ''' recorded in an INI file, and the reach name appears in every file name. The result is the
    ''' summed row count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportDataForSelectedReach(ByRef strExportDirectoryPath As String, _
                ByRef tnSelectedNode As UltraTreeNode, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder(30)
        Dim strSql As String
        Dim intReachID As Integer
        Dim strReachName As String
        Dim intProfileID As Integer

        Try
            ' All three reads need the node to be castable to clsReach. Otherwise the first cast
            ' throws, and -1 is returned before any file is written.
            intReachID = CType(tnSelectedNode, clsReach).ReachID
            strReachName = CType(tnSelectedNode, clsReach).ReachName
            intProfileID = CType(tnSelectedNode, clsReach).ProfileID

            ' Reach Data for Selected
            If blnReachesChecked Then
                sbSql.Length = 0
                ' A -1 in the profile position means no profile filter. GetReachQuery therefore
                ' falls through to the reach-ID filter and returns this one reach.
                GetReachQuery(sbSql, -1, intReachID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ReachDataForReach_" & strReachName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Profile Data for selected reach
            If blnProfilesChecked Then
                sbSql.Length = 0
                ' The profile query uses the reach's ProfileID, so the profile file holds just the
                ' one profile this reach lies on.
                GetProfileQuery(sbSql, intProfileID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ProfileDataForReach_" & strReachName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Lot Data for selected reach
            If blnLotsChecked Then
                sbSql.Length = 0
                ' Only the reach argument is set, which gives every lot on this reach, ordered by
                ' LotID.
                GetLotQuery(sbSql, -1, intReachID, -1)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "LotDataForReach_" & strReachName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' DE Data for selected reach
            If blnDamageElementsChecked Then
                sbSql.Length = 0
                ' With only the reach ID set, GetDamageElementQuery returns the elements on every
                ' lot whose ReachID matches.
                GetDamageElementQuery(sbSql, -1, intReachID, -1, -1)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "DEDataForReach_" & strReachName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportDataForSelectedReach", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports up to four CSV files for the profile on the selected node: the profile row, its
    ''' reaches, its lots and its damage elements. The flags choose which files are written, and
    ''' every file name carries the profile name. The result is the summed row count, or -1 at the
    ''' first failure.
    ''' </summary>
    Public Function ExportDataForSelectedProfile(ByRef strExportDirectoryPath As String, _
                ByRef tnSelectedNode As UltraTreeNode, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder(30)
        Dim strSql As String
        Dim intProfileID As Integer
        Dim strProfileName As String

        Try
            ' The node must be castable to clsProfile. A cast failure throws before any file is
            ' written, and -1 is returned.
            intProfileID = CType(tnSelectedNode, clsProfile).ProfileID
            strProfileName = CType(tnSelectedNode, clsProfile).ProfileName

            ' Profile Data for Selected
            If blnProfilesChecked Then
                sbSql.Length = 0
                GetProfileQuery(sbSql, intProfileID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ProfileDataForProfile_" & strProfileName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Reach Data for Selected Profile
            If blnReachesChecked Then
                sbSql.Length = 0
                ' Passing the profile ID selects every reach on the profile, ordered by reach
                ' number. When a profile ID is given, GetReachQuery does not look at the reach-ID
                ' argument.
                GetReachQuery(sbSql, intProfileID, -1)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ReachDataForProfile_" & strProfileName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Lot Data for selected Profile
            If blnLotsChecked Then
                sbSql.Length = 0
                ' Lots are matched to the profile through their reach, so this file holds every
                ' lot on every reach of the profile.
                GetLotQuery(sbSql, intProfileID, -1, -1)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "LotDataForProfile_" & strProfileName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' DE Data for selected Profile
            If blnDamageElementsChecked Then
                sbSql.Length = 0
                ' The profile branch of GetDamageElementQuery joins lot and reach, so it returns
                ' every element on every lot of every reach on this profile.
                GetDamageElementQuery(sbSql, intProfileID, -1, -1, -1)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "DEDataForProfile_" & strProfileName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportDataForSelectedProfile", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports up to four CSV files for the lot on the selected node: the lot row, its profile, its
    ''' reach and its damage elements. The lot name goes into each file name. The result is the
    ''' summed row count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportDataForSelectedLot(ByRef strExportDirectoryPath As String, _
                ByRef tnSelectedNode As UltraTreeNode, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder(30)
        Dim strSql As String
        Dim intLotID As Integer
        Dim strLotName As String
        Dim intReachID As Integer
        Dim intProfileID As Integer

        Try
            ' The node must be castable to clsLot. Its ReachID and ProfileID select the reach and
            ' profile files for this lot.
            intLotID = CType(tnSelectedNode, clsLot).LotID
            strLotName = CType(tnSelectedNode, clsLot).LotName
            intReachID = CType(tnSelectedNode, clsLot).ReachID
            intProfileID = CType(tnSelectedNode, clsLot).ProfileID

            ' Lot Data for Selected
            If blnLotsChecked Then
                sbSql.Length = 0
                ' The lot ID goes in the third position. The two -1 values before it let
                ' GetLotQuery fall through to the lot filter, which returns one row.
                GetLotQuery(sbSql, -1, -1, intLotID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "LotDataForLot_" & strLotName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Profile Data for selected lot
            If blnProfilesChecked Then
                sbSql.Length = 0
                GetProfileQuery(sbSql, intProfileID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ProfileDataForLot_" & strLotName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Reach Data for Selected Lot
            If blnReachesChecked Then
                sbSql.Length = 0
                ' The profile argument is -1, so the reach filter applies and this file holds the
                ' single reach the lot lies on.
                GetReachQuery(sbSql, -1, intReachID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ReachDataForLot_" & strLotName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' DE Data for selected lot
            If blnDamageElementsChecked Then
                sbSql.Length = 0
                ' The damage element query is filtered by lot ID, giving every element on this
                ' lot.
                GetDamageElementQuery(sbSql, -1, -1, intLotID, -1)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "DEDataForLot_" & strLotName, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportDataForSelectedLot", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports up to four CSV files for the damage element on the selected node: the element
    ''' itself, then its profile, reach and lot. The element's DamageElement text goes into each
    ''' file name. The result is the summed row count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportDataForSelectedDamageElement(ByRef strExportDirectoryPath As String, _
                ByRef tnSelectedNode As UltraTreeNode, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim intDamageElementID As Integer
        Dim intLotID As Integer
        Dim intReachID As Integer
        Dim intProfileID As Integer
        Dim strDamageElement As String
        Dim sbSql As New System.Text.StringBuilder(30)
        Dim strSql As String

        Try
            ' The node must be castable to clsDamageElement. Its lot, reach and profile IDs point
            ' the other three files at the records that contain this element.
            intDamageElementID = CType(tnSelectedNode, clsDamageElement).DEID
            intLotID = CType(tnSelectedNode, clsDamageElement).LotID
            intReachID = CType(tnSelectedNode, clsDamageElement).ReachID
            intProfileID = CType(tnSelectedNode, clsDamageElement).ProfileID
            strDamageElement = CType(tnSelectedNode, clsDamageElement).DamageElement

            ' DE Data for Selected
            If blnDamageElementsChecked Then
                sbSql.Length = 0
                ' Only the fourth argument is set, so the query returns the one element with this
                ' DEID.
                GetDamageElementQuery(sbSql, -1, -1, -1, intDamageElementID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "DEDataForDE_" & strDamageElement, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Profile Data for selected De
            If blnProfilesChecked Then
                sbSql.Length = 0
                GetProfileQuery(sbSql, intProfileID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ProfileDataForDE_" & strDamageElement, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Reach Data for Selected De
            If blnReachesChecked Then
                sbSql.Length = 0
                GetReachQuery(sbSql, -1, intReachID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ReachDataForDE_" & strDamageElement, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            ' Lot data for selected DE
            If blnLotsChecked Then
                sbSql.Length = 0
                ' The lot ID is passed in the lot position, so the file holds the single lot this
                ' element sits on.
                GetLotQuery(sbSql, -1, -1, intLotID)
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "LotDataForDE_" & strDamageElement, False)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportDataForSelectedDamageElement", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    Public Function ExportAllReachesForSelectedProfile(ByRef strExportDirectoryPath As String, _
                ByRef tnSelectedNode As UltraTreeNode, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer

        ' Delegates to ExportDataForSelectedProfile with the same arguments, so the files written
        ' and their names are those of the profile export. Which files appear depends only on the
        ' flags.
        intReturnValue = ExportDataForSelectedProfile(strExportDirectoryPath, tnSelectedNode, _
                blnProfilesChecked, blnReachesChecked, _
                blnLotsChecked, blnDamageElementsChecked)
        Return intReturnValue
    End Function

    Public Function ExportAllLotsForSelectedReach(ByRef strExportDirectoryPath As String, _
                ByRef tnSelectedNode As UltraTreeNode, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer

        ' Delegates to ExportDataForSelectedReach unchanged. The lots file is written only when
        ' blnLotsChecked is True, just as in the reach export.
        intReturnValue = ExportDataForSelectedReach(strExportDirectoryPath, tnSelectedNode, _
            blnProfilesChecked, blnReachesChecked, _
            blnLotsChecked, blnDamageElementsChecked)
        Return intReturnValue
    End Function

    Public Function ExportAllDEsForSelectedLot(ByRef strExportDirectoryPath As String, _
                ByRef tnSelectedNode As UltraTreeNode, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        ' Delegates to ExportDataForSelectedLot unchanged. The damage element file is written only
        ' when blnDamageElementsChecked is True.
        intReturnValue = ExportDataForSelectedLot(strExportDirectoryPath, tnSelectedNode, _
            blnProfilesChecked, blnReachesChecked, _
            blnLotsChecked, blnDamageElementsChecked)
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports all profiles, reaches, lots and damage elements, each to one CSV chosen by its flag,
    ''' under a single [Shoreline Structures] section. No filter is applied, so every row of each
    ''' table goes out. The result is the summed row count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportShorelineStructures(ByRef strExportDirectoryPath As String, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder()
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[Shoreline Structures]")
                swINIFile.WriteLine()
            End If

            If blnProfilesChecked Then
                sbSql.Length = 0
                ' Called without an ID, each query builder takes its final branch and produces an
                ' unfiltered query.
                GetProfileQuery(sbSql)
                If blnWriteINIFile Then
                    swINIFile.WriteLine("ProfilesPath = .")
                    swINIFile.Write("Profiles = ")
                End If
                intRetVal = -1
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "AllProfileData", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnReachesChecked Then
                sbSql.Length = 0
                GetReachQuery(sbSql)
                If blnWriteINIFile Then
                    swINIFile.WriteLine("ReachesPath = .")
                    swINIFile.Write("Reaches = ")
                End If
                intRetVal = -1
                strSql = sbSql.ToString
                ' In the reach file, the HistoricErosionRate column appears under the header
                ' AppliedErosionRate, because ExportData renames that header.
                intRetVal = ExportData(strSql, strExportDirectoryPath, "AllReachData", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnLotsChecked Then
                sbSql.Length = 0
                GetLotQuery(sbSql)
                If blnWriteINIFile Then
                    swINIFile.WriteLine("LotsPath = .")
                    swINIFile.Write("Lots = ")
                End If
                intRetVal = -1
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "AllLotData", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnDamageElementsChecked Then
                sbSql.Length = 0
                GetDamageElementQuery(sbSql)
                If blnWriteINIFile Then
                    swINIFile.WriteLine("DamageElementsPath = .")
                    swINIFile.Write("DamageElements = ")
                End If
                intRetVal = -1
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "AllDEData", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

        Catch excep As Exception
            WriteUnhandledError("ExportShorelineStructures", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Exports the per-reach settings for planned alternatives, emergency alternatives and planform
    ''' rates, each to one CSV chosen by its flag, under [ReachNourishmentAlternatives]. The result
    ''' is the summed row count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportNourishmentAlternativesForAllReaches(ByRef strExportDirectoryPath As String, _
                ByVal blnExportPlanned As Boolean, _
                blnExportEmergency As Boolean, blnExportPlanformRate As Boolean, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder(30)
        Dim strSql As String

        Try
            If blnWriteINIFile Then
                swINIFile.WriteLine()
                swINIFile.WriteLine("[ReachNourishmentAlternatives]")
                swINIFile.WriteLine()
            End If
            If blnExportPlanned Then
                sbSql.Length = 0
                sbSql.Append("select r.ReachNumber, r.ReachDescription, pna.PlannedNourishmentAlternativeName, ")
                sbSql.Append("rpna.UnitPlacementCost, rpna.BorrowToPlacementRatio, rpna.ProductionRate, rpna.ProcessingOrder, ")
                sbSql.Append("rpna.TemplateDuneHeight, rpna.TemplateDuneWidth, rpna.TemplateBermWidth, rpna.BermWidthPlannedNourishmentTrigger, ")
                sbSql.Append("rpna.DuneWidthPlannedNourishmentTrigger, rpna.DuneHeightPlannedNourishmentTrigger, rpna.ReachPlannedNourishmentMobilizationCost ")
                ' Each row is inner-joined to tblReach, so it needs an existing reach. The
                ' alternative is left-joined, so a row whose alternative ID matches nothing is
                ' still exported, with an empty alternative name.
                sbSql.Append("from ((tblReachPlannedNourishmentAlternative rpna ")
                sbSql.Append("INNER JOIN tblReach r ON rpna.ReachID = r.ReachID) ")
                sbSql.Append("LEFT OUTER JOIN tblPlannedNourishmentAlternative pna ON rpna.PlannedNourishmentAlternativeID = pna.PlannedNourishmentAlternativeID) ")
                sbSql.Append("order by r.ReachNumber")
                intRetVal = 0
                If blnWriteINIFile Then
                    swINIFile.WriteLine("ReachPlannedNourishmentAlternativesPath = .")
                    swINIFile.Write("ReachPlannedNourishmentAlternatives = ")
                End If
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "PlannedNourishmentAlternativesAllReaches", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnExportEmergency Then
                sbSql.Length = 0
                ' The emergency file carries the placement cost, ratio, production rate, the three
                ' trigger values, the emergency template dimensions, mobilization cost and time,
                ' and the priority order of each reach's alternative.
                sbSql.Append("select r.ReachNumber, r.ReachDescription, ena.EmergencyNourishmentAlternativeName, ")
                sbSql.Append("rena.UnitPlacementCost, rena.BorrowToPlacementRatio, rena.ProductionRate, rena.DuneHeightEmergencyNourishmentTrigger, ")
                sbSql.Append("rena.DuneWidthEmergencyNourishmentTrigger, rena.BermWidthEmergencyNourishmentTrigger, rena.EmergencyTemplateDuneHeight, rena.EmergencyTemplateDuneWidth, ")
                sbSql.Append("rena.EmergencyTemplateBermWidth, rena.ReachEmergencyMobilizationCost, rena.ReachEmergencyMobilizationTime, rena.PriorityOrder ")
                sbSql.Append("from ((tblReachEmergencyNourishmentAlternative rena ")
                sbSql.Append("INNER JOIN tblReach r ON rena.ReachID = r.ReachID) ")
                sbSql.Append("LEFT OUTER JOIN tblEmergencyNourishmentAlternative ena ON rena.EmergencyNourishmentAlternativeID = ena.EmergencyNourishmentAlternativeID) ")
                sbSql.Append("order by r.ReachNumber")
                If blnWriteINIFile Then
                    swINIFile.WriteLine("ReachEmergencyNourishmentAlternativesPath = .")
                    swINIFile.Write("ReachEmergencyNourishmentAlternatives = ")
                End If
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "EmergencyNourishmentAlternativesAllReaches", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnExportPlanformRate Then
                sbSql.Length = 0
                ' The planform rate rows give each reach's nourishment cycle and berm width change
                ' rate, along with the planned alternative's name when one matches.
                sbSql.Append("select r.ReachNumber, r.ReachDescription, pna.PlannedNourishmentAlternativeName, ")
                sbSql.Append("rpr.NourishmentCycle, rpr.BermWidthChangeRate ")
                sbSql.Append("from ((tblReachPlanformRate rpr INNER JOIN tblReach r ON rpr.ReachID = r.ReachID) ")
                sbSql.Append("LEFT OUTER JOIN tblPlannedNourishmentAlternative pna ON rpr.PlannedNourishmentAlternativeID = pna.PlannedNourishmentAlternativeID) ")
                sbSql.Append("order by r.ReachNumber")
                If blnWriteINIFile Then
                    swINIFile.WriteLine("ReachPlanformRatePath = .")
                    swINIFile.Write("ReachPlanformRate = ")
                End If
                strSql = sbSql.ToString
                intRetVal = ExportData(strSql, strExportDirectoryPath, "ReachPlanformRate", blnWriteINIFile, swINIFile)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportNourishmentAlternativesForAllReaches", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Writes every reach and every lot as polygon shapefiles and every damage element as a point
    ''' shapefile, each chosen by its flag. The result is the summed shape count, or -1 at the first
    ''' failure. Shapefiles are not recorded in any INI file.
    ''' </summary>
    Public Function ExportShorelineStructuresToShapefile(ByRef strExportDirectoryPath As String, _
                blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim sbSql As New System.Text.StringBuilder()
        Try
            If blnReachesChecked Then
                sbSql.Length = 0
                ' This is the same unfiltered reach query the CSV export uses.
                ' CreateReachesShapeFile depends on its column order to fill the attributes by
                ' position.
                GetReachQuery(sbSql)
                intRetVal = CreateReachesShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "AllReaches")
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
            If blnLotsChecked Then
                sbSql.Length = 0
                GetLotQuery(sbSql)
                intRetVal = CreateLotsShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "AllLots")
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnDamageElementsChecked Then
                sbSql.Length = 0
                GetDamageElementQuery(sbSql)
                intRetVal = CreateDamageElementShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                   "AllDamageElements")
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

        Catch excep As Exception
            WriteUnhandledError("ExportShorelineStructuresToShapefile", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Writes the reach on the selected node as a polygon shapefile, along with that reach's lots
    ''' and damage elements. Each file is chosen by its flag and named after the reach. The result
    ''' is the summed shape count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportReachDataToShapefile(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode, _
                    blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                    blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim intReachID As Integer
        Dim strReachName As String
        Dim intProfileID As Integer
        Dim sbSql As New System.Text.StringBuilder()


        Try
            ' The node must be castable to clsReach. A failed cast throws before any file is
            ' written, so -1 is returned.
            intReachID = CType(tnSelectedNode, clsReach).ReachID
            strReachName = CType(tnSelectedNode, clsReach).ReachName
            intProfileID = CType(tnSelectedNode, clsReach).ProfileID

            If blnReachesChecked Then
                sbSql.Length = 0
                GetReachQuery(sbSql, -1, intReachID)
                intRetVal = CreateReachesShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "ReachDataForReach_" & strReachName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
            If blnLotsChecked Then
                sbSql.Length = 0
                ' The lot ID keeps its default of -1, so the reach filter applies and every lot on
                ' this reach becomes a polygon.
                GetLotQuery(sbSql, -1, intReachID)
                intRetVal = CreateLotsShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "LotDataForReach_" & strReachName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnDamageElementsChecked Then
                sbSql.Length = 0
                ' The lot and element IDs keep their defaults, so every element on this reach's
                ' lots becomes a point.
                GetDamageElementQuery(sbSql, -1, intReachID)
                intRetVal = CreateDamageElementShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                   "DEDataForReach_" & strReachName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

        Catch excep As Exception
            WriteUnhandledError("ExportReachDataToShapefile", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Writes the reaches, lots and damage elements of the profile on the selected node as
    ''' shapefiles named after the profile. The result is the summed shape count, or -1 at the first
    ''' failure.
    ''' </summary>
    Public Function ExportProfileDataToShapefile(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode, _
                    blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                    blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim intProfileID As Integer
        Dim strProfileName As String
        Dim sbSql As New System.Text.StringBuilder()


        Try
            intProfileID = CType(tnSelectedNode, clsProfile).ProfileID
            strProfileName = CType(tnSelectedNode, clsProfile).ProfileName

            If blnReachesChecked Then
                sbSql.Length = 0
                ' Only the profile ID is passed, which selects every reach on the profile.
                GetReachQuery(sbSql, intProfileID)
                intRetVal = CreateReachesShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "ReachDataForProfile_" & strProfileName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnLotsChecked Then
                sbSql.Length = 0
                GetLotQuery(sbSql, intProfileID)
                intRetVal = CreateLotsShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "LotDataForProfile_" & strProfileName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
            If blnDamageElementsChecked Then
                sbSql.Length = 0
                GetDamageElementQuery(sbSql, intProfileID)
                intRetVal = CreateDamageElementShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "DEDataForProfile_" & strProfileName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportProfileDataToShapefile", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Writes the selected lot's reach, the lot itself and its damage elements as shapefiles named
    ''' after the lot. The result is the summed shape count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportLotDataToShapefile(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode, _
                    blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                    blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim intLotID As Integer
        Dim strLotName As String
        Dim intReachID As Integer
        Dim intProfileID As Integer
        Dim sbSql As New System.Text.StringBuilder()


        Try
            intLotID = CType(tnSelectedNode, clsLot).LotID
            strLotName = CType(tnSelectedNode, clsLot).LotName
            intReachID = CType(tnSelectedNode, clsLot).ReachID
            intProfileID = CType(tnSelectedNode, clsLot).ProfileID

            If blnReachesChecked Then
                sbSql.Length = 0
                GetReachQuery(sbSql, -1, intReachID)
                intRetVal = CreateReachesShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "ReachDataForLot_" & strLotName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
            If blnLotsChecked Then
                sbSql.Length = 0
                ' The lot ID goes in the third position, so the lot shapefile holds the single
                ' polygon for this lot.
                GetLotQuery(sbSql, -1, -1, intLotID)
                intRetVal = CreateLotsShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "LotDataForLot_" & strLotName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnDamageElementsChecked Then
                sbSql.Length = 0
                GetDamageElementQuery(sbSql, -1, -1, intLotID)
                intRetVal = CreateDamageElementShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "DEDataForLot_" & strLotName)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportLotDataToShapefile", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Writes the selected damage element's reach, its lot and the element itself as shapefiles
    ''' named after the element. The result is the summed shape count, or -1 at the first failure.
    ''' </summary>
    Public Function ExportDamageElementDataToShapefile(ByRef strExportDirectoryPath As String, ByRef tnSelectedNode As UltraTreeNode, _
                    blnProfilesChecked As Boolean, blnReachesChecked As Boolean, _
                    blnLotsChecked As Boolean, blnDamageElementsChecked As Boolean) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim intRetVal As Integer = 0
        Dim intDamageElementID As Integer
        Dim intLotID As Integer
        Dim intReachID As Integer
        Dim intProfileID As Integer
        Dim strDamageElement As String
        Dim sbSql As New System.Text.StringBuilder()


        Try
            intDamageElementID = CType(tnSelectedNode, clsDamageElement).DEID
            intLotID = CType(tnSelectedNode, clsDamageElement).LotID
            intReachID = CType(tnSelectedNode, clsDamageElement).ReachID
            intProfileID = CType(tnSelectedNode, clsDamageElement).ProfileID
            strDamageElement = CType(tnSelectedNode, clsDamageElement).DamageElement

            If blnReachesChecked Then
                sbSql.Length = 0
                GetReachQuery(sbSql, -1, intReachID)
                intRetVal = CreateReachesShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "ReachDataForDE_" & strDamageElement)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
            If blnLotsChecked Then
                sbSql.Length = 0
                GetLotQuery(sbSql, -1, -1, intLotID)
                intRetVal = CreateLotsShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "LotDataForDE_" & strDamageElement)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If

            If blnDamageElementsChecked Then
                sbSql.Length = 0
                ' Only the fourth argument is set, so the point shapefile holds this one element.
                GetDamageElementQuery(sbSql, -1, -1, -1, intDamageElementID)
                intRetVal = CreateDamageElementShapeFile(sbSql.ToString, strExportDirectoryPath, _
                                    "DEDataForDE_" & strDamageElement)
                If intRetVal = -1 Then
                    intNumberOfRecords = -1
                    Exit Try
                End If
                intNumberOfRecords = intNumberOfRecords + intRetVal
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportDamageElementDataToShapefile", "modExportTemplates", excep, sbSql.ToString)
            intNumberOfRecords = -1
        Finally
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Runs the reach query and writes one polygon per row into a new dated shapefile, with 27
    ''' attribute fields filled by position from the row's columns. It returns the number of shapes
    ''' written, 0 when connectToData returns False, or -1 on any exception.
    ''' </summary>
    Private Function CreateReachesShapeFile(strSql As String, strExportDirectoryPath As String, _
                        strFileName As String) As Integer
        Dim intReturnValue As Integer
        Dim intRecordCount As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim strDate As String
        Dim cnDB As New System.Data.OleDb.OleDbConnection
        Dim sbSql As New System.Text.StringBuilder
        Dim myReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim CurrentField As MapWinGIS.Field
        Dim tmpName As String

        ' The date suffix builds the base name, so "AllReaches" becomes
        ' "AllReaches_<month>_<day>_<year>". tmpName keeps that base so the .dbf and .shx files
        ' next to the .shp can be found by name.
        strDate = "_" & Now.Month & "_" & Now.Day & "_" & Now.Year
        tmpName = strFileName & strDate
        strFileName = tmpName & ".shp"

        Dim shpfileReaches As MapWinGIS.Shapefile = Nothing
        Try
            ' Nothing at all is written when connectToData returns False, and the function returns
            ' 0.
            If connectToData(cnDB, "") Then
                If System.IO.Directory.Exists(strExportDirectoryPath) Then
                    'remove existing shape file
                    If IO.File.Exists(strExportDirectoryPath & "\" & strFileName) Then
                        IO.File.Delete(strExportDirectoryPath & "\" & strFileName)
                    End If
                    'remove the dbf table
                    If IO.File.Exists(strExportDirectoryPath & "\" & tmpName & ".dbf") Then
                        IO.File.Delete(strExportDirectoryPath & "\" & tmpName & ".dbf")
                    End If
                    'remove the shx table
                    If IO.File.Exists(strExportDirectoryPath & "\" & tmpName & ".shx") Then
                        IO.File.Delete(strExportDirectoryPath & "\" & tmpName & ".shx")
                    End If
                Else
                    System.IO.Directory.CreateDirectory(strExportDirectoryPath)
                End If

                shpfileReaches = New MapWinGIS.Shapefile()
                ' SHP_POLYGON matches the closed four-corner rings that GetQuadShape builds for
                ' each row.
                shpfileReaches.CreateNew(strExportDirectoryPath & "\" & strFileName, MapWinGIS.ShpfileType.SHP_POLYGON)

                Dim myCommand As New System.Data.OleDb.OleDbCommand(strSql, cnDB)
                ' CloseConnection ties the connection to the reader, so closing myReader at the
                ' end also closes cnDB. If an exception leaves the connection open, the Finally
                ' block disconnects it.
                myReader = myCommand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

                Dim reader As System.Data.OleDb.OleDbDataReader = myReader

                ' Passing True also opens the attribute table for editing. EditInsertField and
                ' EditCellValue below depend on that.
                shpfileReaches.StartEditingShapes(True)

                ' Fields are defined only when the query returns rows. With no rows, the loop
                ' below never runs and the shapefile is saved empty, giving a return of 0.
                If reader.HasRows Then
                    ' Create field definitions with attributes
                    intRecordCount = 27
                    ' intRecordCount, set to 27 just above, must equal both the number of fields
                    ' defined here and the number of columns GetReachQuery selects, because the
                    ' fill loop copies column i into field i. Adding a column to the query means
                    ' adding a field at the same position.
                    Dim iField As Integer = 0

                    ' Each field name is at most ten characters, the limit for a column name in
                    ' the dBase table that holds shapefile attributes.
                    CurrentField = GetNewField("ProfileNum", FieldType.INTEGER_FIELD, 10)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ProfileDes", FieldType.STRING_FIELD, 50)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ReachNum", FieldType.INTEGER_FIELD, 10)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ReachDesc", FieldType.STRING_FIELD, 50)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    ' ReachLen and ErosionRt receive the fifth and sixth columns, Length and
                    ' HistoricErosionRate.
                    CurrentField = GetNewField("ReachLen", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ErosionRt", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    ' LandStartE through SBeachSN take the six easting-and-northing pairs in the
                    ' query's order: start, end, shoreward start, shoreward end, SBeach landward
                    ' and SBeach seaward, with easting before northing in each pair.
                    CurrentField = GetNewField("LandStartE", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("LandStartN", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("LandEndE", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("LandEndN", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ShoreSE", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ShoreSN", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ShoreEE", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ShoreEN", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("SBeachLE", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("SBeachLN", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("SBeachSE", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("SBeachSN", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("BermWR", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    ' Flag columns such as BackBayFloodingFlag go into 10-character string fields.
                    ' Non-null values are converted with CStr before they are stored.
                    CurrentField = GetNewField("BackBayF", FieldType.STRING_FIELD, 10)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("UplandW", FieldType.DOUBLE_FIELD, 12)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("RActive", FieldType.STRING_FIELD, 10)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("PNourishF", FieldType.STRING_FIELD, 10)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ENourishF", FieldType.STRING_FIELD, 10)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("FloodingT", FieldType.DOUBLE_FIELD, 12)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("EconRNum", FieldType.INTEGER_FIELD, 10)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("CtrlLineOf", FieldType.DOUBLE_FIELD, 18)
                    shpfileReaches.EditInsertField(CurrentField, iField)
                End If

                ' These hold the four corners of the current row. They are reset from the reader
                ' on every pass, so no value carries over from the previous reach.
                Dim reachStartNorthing As Double = 0.0
                Dim reachStartEasting As Double = 0.0
                Dim reachEndNorthing As Double = 0.0
                Dim reachEndEasting As Double = 0.0
                Dim reachShRwdEndNorthing As Double = 0.0
                Dim reachShRwdEndEasting As Double = 0.0
                Dim reachShRwdStartNorthing As Double = 0.0
                Dim reachShRwdStartEasting As Double = 0.0
                Dim field As Integer = 0


                '' Fill the shape file
                Dim iShape As Integer = 0
                ' Corner coordinates are read by column name. The attribute values are read by
                ' column position in the field loop below.
                Do While reader.Read()
                    ' A null coordinate becomes 0, so that corner is placed at easting 0, northing
                    ' 0 instead of the row being skipped.
                    reachStartNorthing = IIf(IsDBNull(reader.Item("ReachStartPointNorthing")), 0, _
                                                reader.Item("ReachStartPointNorthing"))
                    reachStartEasting = IIf(IsDBNull(reader.Item("ReachStartPointEasting")), 0, _
                                                reader.Item("ReachStartPointEasting"))
                    reachEndNorthing = IIf(IsDBNull(reader.Item("ReachEndPointNorthing")), 0, _
                                                reader.Item("ReachEndPointNorthing"))
                    reachEndEasting = IIf(IsDBNull(reader.Item("ReachEndPointEasting")), 0, _
                                                reader.Item("ReachEndPointEasting"))
                    reachShRwdEndNorthing = IIf(IsDBNull(reader.Item("ReachShorewardEndPointNorthing")), 0, _
                                                reader.Item("ReachShorewardEndPointNorthing"))
                    reachShRwdEndEasting = IIf(IsDBNull(reader.Item("ReachShorewardEndPointEasting")), 0, _
                                                reader.Item("ReachShorewardEndPointEasting"))
                    reachShRwdStartNorthing = IIf(IsDBNull(reader.Item("ReachShorewardStartPointNorthing")), 0, _
                                                reader.Item("ReachShorewardStartPointNorthing"))
                    reachShRwdStartEasting = IIf(IsDBNull(reader.Item("ReachShorewardStartPointEasting")), 0, _
                                                reader.Item("ReachShorewardStartPointEasting"))

                    ' The corners are passed as start, end, shoreward end, shoreward start. The
                    ' ring therefore runs along one side from start to end and comes back along
                    ' the other from shoreward end to shoreward start. iShape equals the number of
                    ' shapes already inserted, so each new shape is appended.
                    shpfileReaches.EditInsertShape(GetQuadShape(reachStartNorthing, reachStartEasting, _
                                reachEndNorthing, reachEndEasting, _
                                reachShRwdEndNorthing, reachShRwdEndEasting, _
                                reachShRwdStartNorthing, reachShRwdStartEasting), iShape)

                    ' Fill the fields
                    For field = 0 To intRecordCount - 1
                        ' A non-null value for a string field is converted with CStr, and a null
                        ' for a numeric field is stored as 0. Every other case, including a null
                        ' in a string field, hands the reader's value to EditCellValue unchanged.
                        If Not reader.IsDBNull(field) AndAlso shpfileReaches.Field(field).Type = FieldType.STRING_FIELD Then
                            shpfileReaches.EditCellValue(field, iShape, CStr(reader.Item(field)))
                        ElseIf reader.IsDBNull(field) And (shpfileReaches.Field(field).Type = FieldType.DOUBLE_FIELD OrElse shpfileReaches.Field(field).Type = FieldType.INTEGER_FIELD) Then
                            shpfileReaches.EditCellValue(field, iShape, 0)
                        Else
                            shpfileReaches.EditCellValue(field, iShape, reader.Item(field))
                        End If
                    Next field

                    ' Increment the shape insertion point and record count
                    iShape = iShape + 1
                    ' The count goes up once per row after its shape and all 27 cells are written.
                    ' An exception partway through a row therefore leaves the count short, and the
                    ' Catch returns -1 anyway.
                    intNumberOfRecords = intNumberOfRecords + 1

                Loop
                ' StopEditingShapes(True, True) applies the edits and ends table editing, which
                ' writes the shapefile to disk. Close then releases the files.
                shpfileReaches.StopEditingShapes(True, True)

                shpfileReaches.Close()

                reader = Nothing
                ' Closing the reader also closes the connection through
                ' CommandBehavior.CloseConnection. The Finally check then finds the connection
                ' already closed.
                myReader.Close()
            End If

        Catch excep As Exception
            WriteUnhandledError("CreateReachesShapeFile", "modExportTemplates", excep, strSql)
            intNumberOfRecords = -1
        Finally
            ' The connection is still open here only when an exception came before myReader.Close.
            If cnDB.State = ConnectionState.Open Then
                disconnectFromData(cnDB)
            End If
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Follows the same steps as CreateReachesShapeFile, but for lots. It writes a dated polygon
    ''' shapefile with one four-corner ring per lot from corners P1 to P4, and fills 24 attribute
    ''' fields by position from GetLotQuery's columns.
    ''' </summary>
    Private Function CreateLotsShapeFile(strSql As String, strExportDirectoryPath As String, _
                    strFileName As String) As Integer
        Dim intReturnValue As Integer
        Dim intRecordCount As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim strDate As String
        Dim cnDB As New System.Data.OleDb.OleDbConnection
        Dim sbSql As New System.Text.StringBuilder
        Dim myReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim CurrentField As MapWinGIS.Field
        Dim tmpName As String

        strDate = "_" & Now.Month & "_" & Now.Day & "_" & Now.Year
        tmpName = strFileName & strDate
        strFileName = tmpName & ".shp"

        Dim shpfileLots As MapWinGIS.Shapefile = Nothing
        Try
            If connectToData(cnDB, "") Then
                If System.IO.Directory.Exists(strExportDirectoryPath) Then
                    'remove existing shape file
                    If IO.File.Exists(strExportDirectoryPath & "\" & strFileName) Then
                        IO.File.Delete(strExportDirectoryPath & "\" & strFileName)
                    End If
                    'remove the dbf table
                    If IO.File.Exists(strExportDirectoryPath & "\" & tmpName & ".dbf") Then
                        IO.File.Delete(strExportDirectoryPath & "\" & tmpName & ".dbf")
                    End If
                    'remove the shx table
                    If IO.File.Exists(strExportDirectoryPath & "\" & tmpName & ".shx") Then
                        IO.File.Delete(strExportDirectoryPath & "\" & tmpName & ".shx")
                    End If
                Else
                    System.IO.Directory.CreateDirectory(strExportDirectoryPath)
                End If

                shpfileLots = New MapWinGIS.Shapefile()
                shpfileLots.CreateNew(strExportDirectoryPath & "\" & strFileName, MapWinGIS.ShpfileType.SHP_POLYGON)

                Dim myCommand As New System.Data.OleDb.OleDbCommand(strSql, cnDB)
                myReader = myCommand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

                Dim reader As System.Data.OleDb.OleDbDataReader = myReader

                shpfileLots.StartEditingShapes(True)

                If reader.HasRows Then
                    ' Create field definitions with attributes
                    intRecordCount = 24
                    ' intRecordCount of 24 matches the 24 fields below and the 24 columns
                    ' GetLotQuery selects, in the same order. For example, the last column,
                    ' ArmorConstructionTimePerFoot, lands in ACTPF.
                    Dim iField As Integer = 0

                    CurrentField = GetNewField("ReachNum", FieldType.INTEGER_FIELD, 10)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ReachDesc", FieldType.STRING_FIELD, 50)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("LotExtID", FieldType.STRING_FIELD, 50)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("LotDesc", FieldType.STRING_FIELD, 50)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    ' The field named LotTypeID holds the LotTypeCode column, which is the fifth
                    ' in the query, stored as text.
                    CurrentField = GetNewField("LotTypeID", FieldType.STRING_FIELD, 10)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("LotActive", FieldType.STRING_FIELD, 10)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P1East", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P1North", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P2East", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P2North", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P3East", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P3North", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P4East", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("P4North", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    ' AStatus receives ArmoringStatus, and the nine fields after it take the armor
                    ' threshold, length, cost and time columns in query order.
                    CurrentField = GetNewField("AStatus", FieldType.INTEGER_FIELD, 6)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ACDT", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("EAFT", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("FAFT", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("WDAFT", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ACLength", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ACMC", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ACCPF", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ACMT", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ACTPF", FieldType.DOUBLE_FIELD, 18)
                    shpfileLots.EditInsertField(CurrentField, iField)
                End If

                Dim p1Northing As Double = 0.0
                Dim p1Easting As Double = 0.0
                Dim p2Northing As Double = 0.0
                Dim p2Easting As Double = 0.0
                Dim p3Northing As Double = 0.0
                Dim p3Easting As Double = 0.0
                Dim p4Northing As Double = 0.0
                Dim p4Easting As Double = 0.0
                Dim field As Integer = 0

                '' Fill the shape file
                Dim iShape As Integer = 0
                ' Corner coordinates are read by column name, and a null corner becomes 0.
                Do While reader.Read()
                    p1Northing = IIf(IsDBNull(reader.Item("P1Northing")), 0, _
                                                reader.Item("P1Northing"))
                    p1Easting = IIf(IsDBNull(reader.Item("P1Easting")), 0, _
                                                reader.Item("P1Easting"))
                    p2Northing = IIf(IsDBNull(reader.Item("P2Northing")), 0, _
                                                reader.Item("P2Northing"))
                    p2Easting = IIf(IsDBNull(reader.Item("P2Easting")), 0, _
                                                reader.Item("P2Easting"))
                    p3Northing = IIf(IsDBNull(reader.Item("P3Northing")), 0, _
                                                reader.Item("P3Northing"))
                    p3Easting = IIf(IsDBNull(reader.Item("P3Easting")), 0, _
                                                reader.Item("P3Easting"))
                    p4Northing = IIf(IsDBNull(reader.Item("P4Northing")), 0, _
                                                reader.Item("P4Northing"))
                    p4Easting = IIf(IsDBNull(reader.Item("P4Easting")), 0, _
                                                reader.Item("P4Easting"))

                    ' The corners go in P1 to P4 order, so a lot's stored points must run around
                    ' its outline for the ring to trace the lot's edge.
                    shpfileLots.EditInsertShape(GetQuadShape(p1Northing, p1Easting, _
                                p2Northing, p2Easting, _
                                p3Northing, p3Easting, _
                                p4Northing, p4Easting), iShape)

                    ' Fill the fields
                    For field = 0 To intRecordCount - 1
                        ' Non-null values for string fields are converted with CStr. Every other
                        ' value, null or not, is handed to EditCellValue exactly as the reader
                        ' returns it; this function has no 0 branch like the reach and damage
                        ' element writers.
                        If Not reader.IsDBNull(field) AndAlso shpfileLots.Field(field).Type = FieldType.STRING_FIELD Then
                            shpfileLots.EditCellValue(field, iShape, CStr(reader.Item(field)))
                        Else
                            shpfileLots.EditCellValue(field, iShape, reader.Item(field))
                        End If
                    Next field

                    ' Increment the shape insertion point and record count
                    iShape = iShape + 1
                    intNumberOfRecords = intNumberOfRecords + 1

                Loop
                shpfileLots.StopEditingShapes(True, True)

                shpfileLots.Close()

                reader = Nothing
                myReader.Close()
            End If

        Catch excep As Exception
            WriteUnhandledError("CreateLotsShapeFile", "modExportTemplates", excep, strSql)
            intNumberOfRecords = -1
        Finally
            If cnDB.State = ConnectionState.Open Then
                disconnectFromData(cnDB)
            End If
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Writes one point per damage element, at its representative point, into a dated SHP_POINT
    ''' shapefile with 27 attribute fields filled by position from GetDamageElementQuery's columns.
    ''' shape and fld are declared at method level so the Catch can report which row and field were
    ''' being written.
    ''' </summary>
    Private Function CreateDamageElementShapeFile(strSql As String, strExportDirectoryPath As String, _
                    strFileName As String) As Integer
        Dim intReturnValue As Integer
        Dim intRecordCount As Integer
        Dim intNumberOfRecords As Integer = 0
        Dim strDate As String
        Dim cnDB As New System.Data.OleDb.OleDbConnection
        Dim sbSql As New System.Text.StringBuilder
        Dim myReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim CurrentField As MapWinGIS.Field
        Dim tmpName As String
        Dim shape As Integer = 0
        Dim fld As Integer = 0

        strDate = "_" & Now.Month & "_" & Now.Day & "_" & Now.Year
        tmpName = strFileName & strDate
        strFileName = tmpName & ".shp"

        Dim shpfileDE As MapWinGIS.Shapefile = Nothing
        Try
            If connectToData(cnDB, "") Then
                If System.IO.Directory.Exists(strExportDirectoryPath) Then
                    'remove existing shape file
                    If IO.File.Exists(strExportDirectoryPath & "\" & strFileName) Then
                        IO.File.Delete(strExportDirectoryPath & "\" & strFileName)
                    End If
                    'remove the dbf table
                    If IO.File.Exists(strExportDirectoryPath & "\" & tmpName & ".dbf") Then
                        IO.File.Delete(strExportDirectoryPath & "\" & tmpName & ".dbf")
                    End If
                    'remove the shx table
                    If IO.File.Exists(strExportDirectoryPath & "\" & tmpName & ".shx") Then
                        IO.File.Delete(strExportDirectoryPath & "\" & tmpName & ".shx")
                    End If
                Else
                    System.IO.Directory.CreateDirectory(strExportDirectoryPath)
                End If

                shpfileDE = New MapWinGIS.Shapefile()
                shpfileDE.CreateNew(strExportDirectoryPath & "\" & strFileName, MapWinGIS.ShpfileType.SHP_POINT)

                Dim myCommand As New System.Data.OleDb.OleDbCommand(strSql, cnDB)
                myReader = myCommand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

                Dim reader As System.Data.OleDb.OleDbDataReader = myReader

                shpfileDE.StartEditingShapes(True)

                If reader.HasRows Then
                    ' Create field definitions with attributes
                    intRecordCount = 27
                    ' intRecordCount of 27 matches the fields below and GetDamageElementQuery's 27
                    ' columns. RepPtN and RepPtE, the last two, receive
                    ' RepresentativePointNorthing and RepresentativePointEasting in that order.
                    Dim iField As Integer = 0

                    CurrentField = GetNewField("LotExtID", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("LotDesc", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("DEExtID", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("DEDesc", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    ' DEType, FType, CType and AType hold the type codes that come from left
                    ' joins. They are null when an element has no matching type row, and the fill
                    ' loop then passes that null straight through for these string fields.
                    CurrentField = GetNewField("DEType", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("FType", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("CType", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("AType", FieldType.STRING_FIELD, 50)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    ' StructMin, StructML and StructMax take StructureValueP1, P2 and P3 in that
                    ' order. The content, first-floor elevation and rebuild-time fields take their
                    ' own P1 to P3 columns in the same way.
                    CurrentField = GetNewField("StructMin", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("StructML", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("StructMax", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ContentMin", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ContentML", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("ContentMax", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("DEWidth", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("DELength", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("FFEMin", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("FFEML", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("FFEMax", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("NumOfFloor", FieldType.INTEGER_FIELD, 9)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("TBuildMin", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("TBuildML", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("TBuildMax", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("BuildNum", FieldType.INTEGER_FIELD, 9)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("DEActive", FieldType.STRING_FIELD, 9)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("RepPtN", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                    iField = iField + 1
                    CurrentField = GetNewField("RepPtE", FieldType.DOUBLE_FIELD, 18)
                    shpfileDE.EditInsertField(CurrentField, iField)
                End If

                ' Unlike the polygon writers, this function needs only one coordinate pair per
                ' row, taken from the last two columns of the query.
                Dim repPtNorthing As Double = 0.0
                Dim repPtEasting As Double = 0.0

                '' Fill the shape file
                Do While reader.Read()
                    ' Fill the shape coordinates for shape file
                    If reader.IsDBNull(reader.GetOrdinal("RepresentativePointNorthing")) Then
                        repPtNorthing = 0.0
                    Else
                        repPtNorthing = CDbl(reader.Item("RepresentativePointNorthing"))
                    End If

                    If reader.IsDBNull(reader.GetOrdinal("RepresentativePointEasting")) Then
                        repPtEasting = 0.0
                    Else
                        repPtEasting = CDbl(reader.Item("RepresentativePointEasting"))
                    End If

                    ' GetPointShape takes northing first and sets x to easting and y to northing,
                    ' the same axis order the polygon writers use.
                    shpfileDE.EditInsertShape(GetPointShape(repPtNorthing, repPtEasting), shape)

                    ' Fill the fields
                    For fld = 0 To intRecordCount - 1
                        ' Null numeric attributes become 0, and non-null strings go through CStr.
                        ' Other values, including a null in a string field, pass through
                        ' unchanged.
                        If Not reader.IsDBNull(fld) AndAlso shpfileDE.Field(fld).Type = FieldType.STRING_FIELD Then
                            shpfileDE.EditCellValue(fld, shape, CStr(reader.Item(fld)))
                        ElseIf reader.IsDBNull(fld) AndAlso (shpfileDE.Field(fld).Type = FieldType.DOUBLE_FIELD OrElse shpfileDE.Field(fld).Type = FieldType.INTEGER_FIELD) Then
                            shpfileDE.EditCellValue(fld, shape, 0)
                        Else
                            shpfileDE.EditCellValue(fld, shape, reader.Item(fld))
                        End If
                    Next fld

                    ' Increment the shape insertion point and record count
                    shape = shape + 1
                    intNumberOfRecords = intNumberOfRecords + 1

                Loop
                shpfileDE.StopEditingShapes(True, True)

                shpfileDE.Close()

                reader = Nothing
                myReader.Close()
            End If

        Catch excep As Exception
            ' The log text carries the shape and field index that were being written, so a bad
            ' value can be traced to its row and column.
            WriteUnhandledError("CreateDamageElementShapeFile", "modExportTemplates", excep, "Shape: " & shape & " Field: " & fld & "\n" & strSql)
            intNumberOfRecords = -1
        Finally
            If cnDB.State = ConnectionState.Open Then
                disconnectFromData(cnDB)
            End If
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

    ''' <summary>
    ''' Builds a field definition for EditInsertField. The number passed as intPrecision is stored
    ''' in Precision, and only the name, type and precision are set.
    ''' </summary>
    Private Function GetNewField(ByVal strName As String, _
          ByVal fieldType As MapWinGIS.FieldType, _
          ByVal intPrecision As Integer) As MapWinGIS.Field

        Dim FieldNew As MapWinGIS.Field
        FieldNew = New MapWinGIS.Field
        FieldNew.Name = strName
        FieldNew.Type = fieldType
        FieldNew.Precision = intPrecision
        GetNewField = FieldNew
    End Function

    ''' <summary>
    ''' Builds a one-vertex SHP_POINT shape, putting easting in x and northing in y, the same axis
    ''' order as GetQuadShape.
    ''' </summary>
    Private Function GetPointShape(ByVal dblNorthing As Double, ByVal dblEasting As Double) As MapWinGIS.Shape
        Dim pt As MapWinGIS.Point
        Dim shp As MapWinGIS.Shape
        Dim retval As Integer

        shp = New MapWinGIS.Shape
        pt = New MapWinGIS.Point
        pt.x = dblEasting
        pt.y = dblNorthing

        shp.ShapeType = MapWinGIS.ShpfileType.SHP_POINT
        retval = shp.InsertPoint(pt, 0)
        GetPointShape = shp
    End Function

    ''' <summary>
    ''' Builds a four-vertex polygon in argument order, with x as easting and y as northing. The
    ''' first vertex is repeated at the end to close the ring.
    ''' </summary>
    Private Function GetQuadShape(ByVal dblP1Northing As Double, _
                        ByVal dblP1Easting As Double, _
                        ByVal dblP2Northing As Double, _
                        ByVal dblP2Easting As Double, _
                        ByVal dblP3Northing As Double, _
                        ByVal dblP3Easting As Double, _
                        ByVal dblP4Northing As Double, _
                        ByVal dblP4Easting As Double) As MapWinGIS.Shape
        Dim pt As MapWinGIS.Point
        Dim shp As MapWinGIS.Shape
        Dim retval As Integer

        shp = New MapWinGIS.Shape
        shp.ShapeType = MapWinGIS.ShpfileType.SHP_POLYGON

        ' Point #1
        pt = New MapWinGIS.Point
        pt.x = dblP1Easting
        pt.y = dblP1Northing
        retval = shp.InsertPoint(pt, 0)

        'Point #2
        pt = New MapWinGIS.Point
        pt.x = dblP2Easting
        pt.y = dblP2Northing
        retval = shp.InsertPoint(pt, 1)

        'Point #3
        pt = New MapWinGIS.Point
        pt.x = dblP3Easting
        pt.y = dblP3Northing
        retval = shp.InsertPoint(pt, 2)

        'Point #4
        pt = New MapWinGIS.Point
        pt.x = dblP4Easting
        pt.y = dblP4Northing
        retval = shp.InsertPoint(pt, 3)

        ' The ring is closed with the first vertex again, as a polygon in a shapefile must be.
        pt = New MapWinGIS.Point
        pt.x = dblP1Easting
        pt.y = dblP1Northing
        retval = shp.InsertPoint(pt, 4)

        GetQuadShape = shp
    End Function

    ''' <summary>
    ''' Clears the builder and writes the profile SELECT into it. ByRef lets it swap a Nothing
    ''' builder for a new one, which the caller then holds.
    ''' </summary>
    Private Sub GetProfileQuery(ByRef sbSql As System.Text.StringBuilder, _
                    Optional ByVal intProfileID As Integer = -1)
        If sbSql Is Nothing Then
            sbSql = New System.Text.StringBuilder
        End If
        sbSql.Length = 0

        sbSql.Append("SELECT p.ProfileNumber, p.ProfileDescription, p.DefaultDuneHeight, p.DefaultDuneWidth, ")
        sbSql.Append("p.DefaultBermHeight, p.DefaultBermWidth, p.DuneSlope, p.ForeSlope, p.UplandElevation, ")
        sbSql.Append("p.DepthOfClosure, p.DetailedSubmergedProfileFlag, p.SubmergedProfileParameter, p.ProfileActive ")
        ' The -1 default means all profiles, ordered by number. Any other value selects that
        ' single profile with no ORDER BY; an ID of 12, for instance, ends the query with "FROM
        ' tblProfile p WHERE p.ProfileID = 12".
        If intProfileID <> -1 Then
            sbSql.Append("FROM tblProfile p WHERE p.ProfileID = " & intProfileID)
        Else
            sbSql.Append("FROM tblProfile p ORDER BY p.ProfileNumber")
        End If
    End Sub

    ''' <summary>
    ''' Builds the reach SELECT joined to each reach's profile. A profile ID other than -1 takes
    ''' precedence and selects every reach on that profile. Otherwise a reach ID selects that single
    ''' reach, and with both at -1 every reach is selected. Rows are ordered by profile number and
    ''' then reach number in every case.
    ''' </summary>
    Private Sub GetReachQuery(ByRef sbSql As System.Text.StringBuilder, _
            Optional ByVal intProfileID As Integer = -1, _
            Optional ByVal intReachID As Integer = -1)
        If sbSql Is Nothing Then
            sbSql = New System.Text.StringBuilder
        End If
        sbSql.Length = 0

        ' These 27 columns, in this order, are what CreateReachesShapeFile maps by position onto
        ' its 27 fields and what the reach CSV header shows. Reorder them only together with that
        ' field list.
        sbSql.Append("SELECT p.ProfileNumber, p.ProfileDescription, r.ReachNumber, r.ReachDescription, ")
        sbSql.Append("r.Length, r.HistoricErosionRate, r.ReachStartPointEasting, r.ReachStartPointNorthing, ")
        sbSql.Append("r.ReachEndPointEasting, r.ReachEndPointNorthing, r.ReachShorewardStartPointEasting, ")
        sbSql.Append("r.ReachShorewardStartPointNorthing, r.ReachShorewardEndPointEasting, r.ReachShorewardEndPointNorthing, ")
        sbSql.Append("r.ReachSBeachLandwardBoundaryEasting, r.ReachSBeachLandwardBoundaryNorthing, ")
        sbSql.Append("r.ReachSBeachSeawardBoundaryEasting, r.ReachSBeachSeawardBoundaryNorthing, ")
        sbSql.Append("r.BermWidthRecoveryFactor, r.BackBayFloodingFlag, ")
        sbSql.Append("r.UplandWidth, r.ReachActive, r.PlannedNourishmentFlag, r.EmergencyNourishmentFlag, ")
        sbSql.Append("r.FloodingThreshold, r.EconomicReachNumber, r.ControlLineOffset ")
        sbSql.Append("FROM tblReach r, tblProfile p ")
        ' Each WHERE branch ends in a space so the ORDER BY appended below joins cleanly. For
        ' example, profile ID 3 with reach ID 8 gives "WHERE r.ProfileID = 3 and r.ProfileID =
        ' p.ProfileID ", and the reach ID is not used.
        If intProfileID <> -1 Then
            sbSql.Append("WHERE r.ProfileID = " & intProfileID & " and r.ProfileID = p.ProfileID ")
        ElseIf intReachID <> -1 Then
            sbSql.Append("WHERE r.ReachID = " & intReachID)
            sbSql.Append(" AND r.ProfileID = p.ProfileID ")
        Else
            sbSql.Append("WHERE r.ProfileID = p.ProfileID ")
        End If
        sbSql.Append("ORDER BY p.ProfileNumber, r.ReachNumber")
    End Sub

    ''' <summary>
    ''' Builds the lot SELECT with each lot's reach and lot type code. The filters take precedence
    ''' in the order profile, reach, lot; with all three at -1 every lot is selected. Rows are
    ''' ordered by reach number and then LotID.
    ''' </summary>
    Private Sub GetLotQuery(ByRef sbSql As System.Text.StringBuilder, _
                Optional ByVal intProfileID As Integer = -1, _
                Optional ByVal intReachID As Integer = -1, _
                Optional ByVal intLotID As Integer = -1)
        If sbSql Is Nothing Then
            sbSql = New System.Text.StringBuilder
        End If
        sbSql.Length = 0

        ' These 24 columns, in this order, match the 24 fields of CreateLotsShapeFile. The P1 to
        ' P4 corner columns must keep the exact names that function reads.
        sbSql.Append("SELECT r.ReachNumber, r.ReachDescription, li.LotExternalID, li.LotDescription, ")
        sbSql.Append("lt.LotTypeCode, li.LotActive, li.P1Easting, li.P1Northing, li.P2Easting, li.P2Northing, li.P3Easting, ")
        sbSql.Append("li.P3Northing, li.P4Easting, li.P4Northing, li.ArmoringStatus, ")
        sbSql.Append("li.DistanceTriggerForArmorConstruction, li.ErosionArmorFailureThreshold, ")
        sbSql.Append("li.FloodingArmorFailureThreshold, li.WaveDamageArmorFailureThreshold, li.ArmorConstructedLength, ")
        sbSql.Append("li.ArmorConstructionMobilizationCost, li.ArmorConstructionCostPerFoot, ")
        sbSql.Append("li.ArmorConstructionMobilizationTime, li.ArmorConstructionTimePerFoot ")
        sbSql.Append("FROM tblLotInventory li, tblLotType lt, tblReach r ")
        If intProfileID <> -1 Then
            ' A lot is tied to a profile through its reach's ProfileID, which is why tblReach is
            ' in the FROM clause of every branch.
            sbSql.Append("WHERE li.ReachID = r.ReachID AND r.ProfileID = " & intProfileID & " ")
            sbSql.Append("AND li.ReachID = r.ReachID AND li.LotTypeID = lt.LotTypeID ")
        ElseIf intReachID <> -1 Then
            sbSql.Append("WHERE li.ReachID = " & intReachID & " AND li.ReachID = r.ReachID AND li.LotTypeID = lt.LotTypeID ")
        ElseIf intLotID <> -1 Then
            sbSql.Append("WHERE li.LotID = " & intLotID & " AND li.ReachID = r.ReachID AND li.LotTypeID = lt.LotTypeID ")
        Else
            ' Because of the WHERE join on lot type, a lot whose LotTypeID matches no tblLotType
            ' row does not appear in any branch.
            sbSql.Append("WHERE li.ReachID = r.ReachID AND li.LotTypeID = lt.LotTypeID ")
        End If
        sbSql.Append("ORDER BY r.ReachNumber, li.LotID")
    End Sub

    ''' <summary>
    ''' Builds the damage element SELECT. The filters take precedence in the order profile, reach,
    ''' lot, element; with all four at -1 every element is selected. Only the first filter that is
    ''' not -1 is used.
    ''' </summary>
    Private Sub GetDamageElementQuery(ByRef sbSql As System.Text.StringBuilder, _
                Optional ByVal intProfileID As Integer = -1, _
                Optional ByVal intReachID As Integer = -1, _
                Optional ByVal intLotID As Integer = -1, _
                Optional ByVal intDamageElementID As Integer = -1)
        If sbSql Is Nothing Then
            sbSql = New System.Text.StringBuilder
        End If
        sbSql.Length = 0

        ' The 27 columns, in this order, match CreateDamageElementShapeFile's fields. The last two
        ' are the representative point's northing and easting, which that function also reads by
        ' name.
        sbSql.Append("SELECT li.LotExternalID, li.LotDescription, de.DamageElementExternalID, de.DEDescription, det.DamageElementTypeCode, ft.FoundationTypeCode, ")
        sbSql.Append("ct.ConstructionTypeCode, armor.ArmorTypeCode, de.StructureValueP1, ")
        sbSql.Append("de.StructureValueP2, de.StructureValueP3, de.ContentsValueP1, de.ContentsValueP2, de.ContentsValueP3, ")
        sbSql.Append("de.DEWidth, de.DELength, de.DEFirstFloorElevationP1, de.DEFirstFloorElevationP2, ")
        sbSql.Append("de.DEFirstFloorElevationP3, de.DENumberOfFloors, ")
        sbSql.Append("de.TimeToRebuildP1, de.TimeToRebuildP2, de.TimeToRebuildP3, de.NumberOfTimesRebuildingAllowed, ")
        sbSql.Append("de.DamageElementActive, de.RepresentativePointNorthing, de.RepresentativePointEasting ")
        ' Only the profile branch joins tblReach, because an element reaches its profile through
        ' its lot and then that lot's reach. The other branches stop at the lot, whose ReachID is
        ' enough for the reach filter.
        If intProfileID <> -1 Then
            sbSql.Append("FROM ((((((tblDamageElementInventory de ")
            sbSql.Append("INNER JOIN tblLotInventory li ON de.LotID = li.LotID) ")
            sbSql.Append("INNER JOIN tblReach r ON li.ReachID = r.ReachID) ")
            ' The type lookups are left joins, so an element whose type IDs match nothing is still
            ' exported with null codes. The inner joins to lot, and to reach in this branch, drop
            ' any element whose lot or reach is missing.
            sbSql.Append("LEFT JOIN tblDamageElementType det ON de.DamageElementTypeID = det.DamageElementTypeID) ")
            sbSql.Append("LEFT JOIN tblFoundationType ft ON de.FoundationTypeID = ft.FoundationTypeID) ")
            sbSql.Append("LEFT JOIN tblConstructionType ct ON de.ConstructionTypeID = ct.ConstructionTypeID) ")
            sbSql.Append("LEFT JOIN tblArmorType armor ON de.ArmorTypeID = armor.ArmorTypeID) ")
            sbSql.Append("WHERE r.ProfileID = " & intProfileID & " ")
        ElseIf intReachID <> -1 Then
            sbSql.Append("FROM (((((tblDamageElementInventory de INNER JOIN tblLotInventory li ON de.LotID = li.LotID) ")
            sbSql.Append("LEFT JOIN tblDamageElementType det ON de.DamageElementTypeID = det.DamageElementTypeID) ")
            sbSql.Append("LEFT JOIN tblFoundationType ft ON de.FoundationTypeID = ft.FoundationTypeID) ")
            sbSql.Append("LEFT JOIN tblConstructionType ct ON de.ConstructionTypeID = ct.ConstructionTypeID) ")
            sbSql.Append("LEFT JOIN tblArmorType armor ON de.ArmorTypeID = armor.ArmorTypeID) ")
            sbSql.Append("WHERE li.ReachID = " & intReachID & " ")
        ElseIf intLotID <> -1 Then
            sbSql.Append("FROM (((((tblDamageElementInventory de INNER JOIN tblLotInventory li ON de.LotID = li.LotID) ")
            sbSql.Append("LEFT OUTER JOIN tblDamageElementType det ON de.DamageElementTypeID = det.DamageElementTypeID) ")
            sbSql.Append("LEFT OUTER JOIN tblFoundationType ft ON de.FoundationTypeID = ft.FoundationTypeID) ")
            sbSql.Append("LEFT OUTER JOIN tblConstructionType ct ON de.ConstructionTypeID = ct.ConstructionTypeID) ")
            sbSql.Append("LEFT OUTER JOIN tblArmorType armor ON de.ArmorTypeID = armor.ArmorTypeID) ")
            ' The lot and element branches end without a trailing space, which is why the ORDER BY
            ' below starts with one.
            sbSql.Append("WHERE de.LotID = " & intLotID)
        ElseIf intDamageElementID <> -1 Then
            sbSql.Append("FROM (((((tblDamageElementInventory de INNER JOIN tblLotInventory li ON de.LotID = li.LotID) ")
            sbSql.Append("LEFT JOIN tblDamageElementType det ON de.DamageElementTypeID = det.DamageElementTypeID) ")
            sbSql.Append("LEFT JOIN tblFoundationType ft ON de.FoundationTypeID = ft.FoundationTypeID) ")
            sbSql.Append("LEFT JOIN tblConstructionType ct ON de.ConstructionTypeID = ct.ConstructionTypeID) ")
            sbSql.Append("LEFT JOIN tblArmorType armor ON de.ArmorTypeID = armor.ArmorTypeID) ")
            sbSql.Append("WHERE de.DamageElementID = " & intDamageElementID)
        Else
            sbSql.Append("FROM (((((tblDamageElementInventory de INNER JOIN tblLotInventory li ON de.LotID = li.LotID) ")
            sbSql.Append("LEFT JOIN tblDamageElementType det ON de.DamageElementTypeID = det.DamageElementTypeID) ")
            sbSql.Append("LEFT JOIN tblFoundationType ft ON de.FoundationTypeID = ft.FoundationTypeID) ")
            sbSql.Append("LEFT JOIN tblConstructionType ct ON de.ConstructionTypeID = ct.ConstructionTypeID) ")
            sbSql.Append("LEFT JOIN tblArmorType armor ON de.ArmorTypeID = armor.ArmorTypeID) ")
        End If
        ' IIF and IsNull are Access SQL functions. Null lot external IDs sort as the string "0",
        ' and elements on the same lot are then ordered by type code.
        sbSql.Append(" ORDER BY IIF(IsNull(li.LotExternalID), ""0"", li.LotExternalID), det.DamageElementTypeCode")
    End Sub

    ''' <summary>
    ''' Builds the scenario SELECT, either for one scenario ID or, with the default -1, for all
    ''' scenarios. Rows are ordered by scenario name in both cases.
    ''' </summary>
    Private Sub GetScenarioQuery(ByRef sbSql As System.Text.StringBuilder, _
                Optional ByVal intScenarioID As Integer = -1)
        If sbSql Is Nothing Then
            sbSql = New System.Text.StringBuilder
        End If
        sbSql.Length = 0

        sbSql.Append("SELECT s.ScenarioName, s.ScenarioDescription, s.StartYear, s.StartMonth, s.BaseYear, ")
        sbSql.Append("s.Iterations, s.Duration, s.Interest, s.Seed, ")
        sbSql.Append("s.EmergencyNourishmentFlag, pna.PlannedNourishmentAlternativeName, ")
        sbSql.Append("ena.EmergencyNourishmentAlternativeName, s.StepFlag, s.ScarpingFlag, s.CalibrationRun, s.BatchRun, s.SeaLevelChangeRate, ")
        sbSql.Append("s.LowSLCSelected, s.IntermediateSLCSelected, s.HighSLCSelected ")
        ' The joins in the WHERE clause are inner, so a scenario appears only if its planned
        ' alternative, emergency alternative and sea level change scenario IDs all match existing
        ' rows. tblSeaLevelChangeScenario supplies no column and serves only as this filter.
        sbSql.Append("FROM tblScenario s, tblEmergencyNourishmentAlternative ena, tblPlannedNourishmentAlternative pna, tblSeaLevelChangeScenario slcs ")
        If intScenarioID <> -1 Then
            sbSql.Append("WHERE s.ScenarioID = " & intScenarioID & " AND s.PlannedNourishmentAlternativeID = pna.PlannedNourishmentAlternativeID ")
            sbSql.Append("AND s.EmergencyNourishmentAlternativeID = ena.EmergencyNourishmentAlternativeID ")
            sbSql.Append("AND s.SeaLevelChangeScenarioID = slcs.SeaLevelChangeScenarioID ")
        Else
            sbSql.Append("WHERE s.PlannedNourishmentAlternativeID = pna.PlannedNourishmentAlternativeID ")
            sbSql.Append("AND s.EmergencyNourishmentAlternativeID = ena.EmergencyNourishmentAlternativeID ")
            sbSql.Append("AND s.SeaLevelChangeScenarioID = slcs.SeaLevelChangeScenarioID ")
        End If
        sbSql.Append("ORDER BY s.ScenarioName")
    End Sub

    ' Writes file to the apporiate folder.  Returns the 
    ' number of records written to the specified file.
    ' Returns -1 in the case of error
    Private Function ExportData(ByRef strSql As String, _
                ByRef strExportDirectoryPath As String, _
                ByVal strFileName As String, _
                Optional ByVal blnWriteINIFile As Boolean = False, _
                Optional ByRef swINIFile As System.IO.StreamWriter = Nothing) As Integer
        Dim intReturnValue As Integer
        Dim intNumberOfRecords As Integer = 0
        ' The suffix is the month, day and year without zero padding, joined by underscores. A
        ' file name therefore changes once a day, and a second export of the same name on the same
        ' day replaces the first.
        Dim strDate As String = "_" & Now.Month & "_" & Now.Day & "_" & Now.Year
        Dim swExport As System.IO.StreamWriter = Nothing
        Dim cnDB As New System.Data.OleDb.OleDbConnection
        Dim dtExport As System.Data.DataTable = Nothing
        Dim sbData As New System.Text.StringBuilder
        Try
            ' If we are writing an INI File, the file name is recorded
            ' without the directory path.
            If Not System.IO.Directory.Exists(strExportDirectoryPath) Then
                System.IO.Directory.CreateDirectory(strExportDirectoryPath)
            End If
            ' Create the filename
            strFileName = strFileName & strDate & ".csv"
            ' The name goes into the INI file before the CSV is opened, which completes the "Key =
            ' " line the caller started with Write. strFileName is ByVal, so the suffix added
            ' above does not reach the caller.
            If blnWriteINIFile Then
                swINIFile.WriteLine(strFileName)
            End If
            ' CreateText replaces any existing file of the same name. The file is created before
            ' the connection is made, so when connectToData returns False an empty CSV remains and
            ' 0 is returned.
            swExport = System.IO.File.CreateText(strExportDirectoryPath & "\" & strFileName)

            If connectToData(cnDB, "") Then
                Dim cmdData As New System.Data.OleDb.OleDbCommand
                cmdData.Connection = cnDB
                cmdData.CommandText = strSql
                Dim adData As New System.Data.OleDb.OleDbDataAdapter(strSql, cnDB)

                dtExport = New System.Data.DataTable("Temp")
                ' The adapter loads the whole result into the DataTable in memory before anything
                ' is written. The result's column names, in query order, become the CSV header.
                adData.Fill(dtExport)

                ' Write the column names, except for the last one
                Dim i As Integer = 0
                Dim s As String = ""
                ' Every column except the last is written with a trailing comma, and the last one
                ' without. For columns A, B and C the header line reads A,B,C.
                Do While i < dtExport.Columns.Count - 1
                    s = dtExport.Columns(i).ColumnName
                    ' Check to see if a special handle is necessary for this
                    ' column name
                    If s = "HistoricErosionRate" Then
                        s = "AppliedErosionRate"
                    End If
                    sbData.Append(s & ",")
                    i = i + 1
                Loop
                ' Write the last column name and move to the next line
                sbData.Append(dtExport.Columns(dtExport.Columns.Count - 1).ColumnName)
                swExport.WriteLine(sbData.ToString)
                sbData.Length = 0

                ' Write the data
                Dim myRow As System.Data.DataRow
                Dim s1 As String = ""
                For Each myRow In dtExport.Rows
                    i = 0
                    Do While i < dtExport.Columns.Count
                        ' Strings are trimmed and quoted, with inner quotes doubled, so the text
                        ' He said "hi" is written as "He said ""hi""". Booleans become TRUE or
                        ' FALSE, and Int32 and Double values their ToString text. Anything else,
                        ' dates included, is written as its trimmed ToString, and a database null
                        ' gives an empty field.
                        If TypeOf (myRow(i)) Is String Then
                            s1 = myRow(i).ToString.Trim
                            s1 = s1.Replace("""", """""")
                            sbData.Append("""" & s1 & """,")
                        ElseIf TypeOf (myRow(i)) Is Boolean Then
                            If myRow(i) = True Then
                                sbData.Append("TRUE,")
                            Else
                                sbData.Append("FALSE,")
                            End If
                        ElseIf TypeOf (myRow(i)) Is Integer Then
                            sbData.Append(System.Convert.ToInt32(myRow(i)).ToString.Trim & ",")
                        ElseIf TypeOf (myRow(i)) Is Double Then
                            sbData.Append(System.Convert.ToDouble(myRow(i)).ToString.Trim & ",")
                        Else
                            sbData.Append(myRow(i).ToString.Trim & ",")
                        End If
                        i = i + 1
                    Loop
                    ' The last column is written as the others are, without its trailing comma
                    sbData.Length -= 1
                    ' A row such as 3, "A", True is written as 3,"A",TRUE. Only data rows are
                    ' counted, not the header, so a table with 5 rows returns 5.
                    swExport.WriteLine(sbData.ToString)
                    sbData.Length = 0
                    intNumberOfRecords = intNumberOfRecords + 1
                Next myRow
                swExport.Flush()
            End If
        Catch excep As Exception
            WriteUnhandledError("ExportData", "modExportTemplates", excep, strSql)
            intNumberOfRecords = -1
        Finally
            ' This cleanup runs on success and on failure. The connection is closed if it is still
            ' open and the CSV writer is closed, so a failed export keeps whatever lines were
            ' written before the error.
            If cnDB.State = ConnectionState.Open Then
                disconnectFromData(cnDB)
            End If
            If Not (swExport Is Nothing) Then
                swExport.Close()
            End If
            cnDB = Nothing
            dtExport = Nothing
            intReturnValue = intNumberOfRecords
        End Try
        Return intReturnValue
    End Function

End Module
