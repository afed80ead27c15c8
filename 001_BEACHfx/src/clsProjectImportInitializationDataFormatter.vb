''' <summary>
''' Holds the folder and file name of each input data set used by a project import, and reads and
''' writes them as an INI-style key = value file. Parse splits the given path into FileName and
''' DirectoryPath, then reads the file line by line. Blank lines and lines starting with ";" or "["
''' are skipped, and each recognised key's trimmed value goes into the matching File or Path
''' property. ParseErrorsOccurred is set for malformed lines, unknown keys or exceptions. WriteFile
''' goes the other way: it writes section headers, then a Path line and a File line for each data
''' set whose two values are both set, to DirectoryPath\FileName. WriteFile writes "." for a path
''' equal to DirectoryPath, and Parse stores that "." back unchanged, because neither method
''' resolves relative paths.
''' </summary>
Public Class clsProjectImportInitializationDataFormatter

    ''' <summary>
    ''' Each data set keeps two strings: the ...File field holds a file name and the matching
    ''' ...Path field holds its folder. All start as "", and WriteFile writes a pair only when both
    ''' are non-empty, so an empty value on either side leaves that data set out of the written
    ''' file.
    ''' </summary>
    Private strArmorTypesFile As String = ""
    Private strArmorTypesPath As String = ""
    Private strConstructionTypesFile As String = ""
    Private strConstructionTypesPath As String = ""
    Private strDamageElementTypesFile As String = ""
    Private strDamageElementTypesPath As String = ""
    Private strFoundationTypesFile As String = ""
    Private strFoundationTypesPath As String = ""
    Private strEmergencyNourishmentAlternativesFile As String = ""
    Private strEmergencyNourishmentAlternativesPath As String = ""
    Private strPlannedNourishmentAlternativesFile As String = ""
    Private strPlannedNourishmentAlternativesPath As String = ""
    Private strCombinedDamageFunctionsFile As String = ""
    Private strCombinedDamageFunctionsPath As String = ""
    Private strStormSeasonsFile As String = ""
    Private strStormSeasonsPath As String = ""
    Private strOutputLevelFile As String = ""
    Private strOutputLevelPath As String = ""
    Private strConfigurationSettingsFile As String = ""
    Private strConfigurationSettingsPath As String = ""
    Private strDamageFunctionsFile As String = ""
    Private strDamageFunctionsPath As String = ""
    Private strDamageFunctionMatrixFile As String = ""
    Private strDamageFunctionMatrixPath As String = ""
    Private strSubmergedProfilesFile As String = ""
    Private strSubmergedProfilesPath As String = ""
    Private strProfilesFile As String = ""
    Private strProfilesPath As String = ""
    Private strReachesFile As String = ""
    Private strReachesPath As String = ""
    Private strLotsFile As String = ""
    Private strLotsPath As String = ""
    Private strScenariosFile As String = ""
    Private strScenariosPath As String = ""
    Private strDamageElementsFile As String = ""
    Private strDamageElementsPath As String = ""

    ''' <summary>
    ''' Filled from the Storms and SpecificStorms keys and written together under the single
    ''' [Storms] section.
    ''' </summary>
    Private strStormsFile As String = ""
    Private strStormsPath As String = ""
    Private strSpecificStormsFile As String = ""
    Private strSpecificStormsPath As String = ""

    ''' <summary>
    ''' Reach-level entries, kept apart from the project-wide nourishment alternatives above; all
    ''' three pairs are written under one [ReachNourishmentAlternatives] section.
    ''' </summary>
    Private strReachPlannedNourishmentAlternativesFile As String = ""
    Private strReachPlannedNourishmentAlternativesPath As String = ""
    Private strReachEmergencyNourishmentAlternativesFile As String = ""
    Private strReachEmergencyNourishmentAlternativesPath As String = ""
    Private strReachPlanformRateFile As String = ""
    Private strReachPlanformRatePath As String = ""
    ''' <summary>
    ''' Parse and WriteFile both use the key names NourishmentBlackoutWindows and
    ''' NourishmentBlackoutWindowsPath for this pair, not BlackoutWindows, so those are the names an
    ''' initialization file must carry.
    ''' </summary>
    Private strBlackoutWindowsFile As String = ""
    Private strBlackoutWindowsPath As String = ""


    ''' <summary>
    ''' Name part of the initialization file, without its folder; Parse sets it from the text after
    ''' the last separator, and FilePath joins it with DirectoryPath.
    ''' </summary>
    Private strFileName As String = ""
    ''' <summary>
    ''' Folder of the initialization file with no trailing separator; WriteFile compares each
    ''' data-set path against it to decide whether to write "." instead of the full path.
    ''' </summary>
    Private strDirectoryPath As String = ""
    ''' <summary>
    ''' True means at least one problem happened during the last Parse; it is reset to False only at
    ''' the start of Parse, so a value set by a caller stays until the next parse.
    ''' </summary>
    Private blnParseErrorsOccurred As Boolean = False

    ''' <summary>
    ''' Each File and Path property below is a plain pass-through to its backing field, with no
    ''' validation or trimming; only Parse trims the values it reads.
    ''' </summary>
    Public Property ArmorTypesFile() As String
        Get
            Return (strArmorTypesFile)
        End Get
        Set(value As String)
            strArmorTypesFile = value
        End Set
    End Property
    Public Property ArmorTypesPath() As String
        Get
            Return (strArmorTypesPath)
        End Get
        Set(value As String)
            strArmorTypesPath = value
        End Set
    End Property
    Public Property ConstructionTypesFile() As String
        Get
            Return (strConstructionTypesFile)
        End Get
        Set(value As String)
            strConstructionTypesFile = value
        End Set
    End Property
    Public Property ConstructionTypesPath() As String
        Get
            Return (strConstructionTypesPath)
        End Get
        Set(value As String)
            strConstructionTypesPath = value
        End Set
    End Property
    Public Property DamageElementTypesFile() As String
        Get
            Return (strDamageElementTypesFile)
        End Get
        Set(value As String)
            strDamageElementTypesFile = value
        End Set
    End Property
    Public Property DamageElementTypesPath() As String
        Get
            Return (strDamageElementTypesPath)
        End Get
        Set(value As String)
            strDamageElementTypesPath = value
        End Set
    End Property
    Public Property FoundationTypesFile() As String
        Get
            Return (strFoundationTypesFile)
        End Get
        Set(value As String)
            strFoundationTypesFile = value
        End Set
    End Property
    Public Property FoundationTypesPath() As String
        Get
            Return (strFoundationTypesPath)
        End Get
        Set(value As String)
            strFoundationTypesPath = value
        End Set
    End Property
    Public Property EmergencyNourishmentAlternativesFile() As String
        Get
            Return (strEmergencyNourishmentAlternativesFile)
        End Get
        Set(value As String)
            strEmergencyNourishmentAlternativesFile = value
        End Set
    End Property
    Public Property EmergencyNourishmentAlternativesPath() As String
        Get
            Return (strEmergencyNourishmentAlternativesPath)
        End Get
        Set(value As String)
            strEmergencyNourishmentAlternativesPath = value
        End Set
    End Property
    Public Property PlannedNourishmentAlternativesFile() As String
        Get
            Return (strPlannedNourishmentAlternativesFile)
        End Get
        Set(value As String)
            strPlannedNourishmentAlternativesFile = value
        End Set
    End Property
    Public Property PlannedNourishmentAlternativesPath() As String
        Get
            Return (strPlannedNourishmentAlternativesPath)
        End Get
        Set(value As String)
            strPlannedNourishmentAlternativesPath = value
        End Set
    End Property
    Public Property CombinedDamageFunctionsFile() As String
        Get
            Return (strCombinedDamageFunctionsFile)
        End Get
        Set(value As String)
            strCombinedDamageFunctionsFile = value
        End Set
    End Property
    Public Property CombinedDamageFunctionsPath() As String
        Get
            Return (strCombinedDamageFunctionsPath)
        End Get
        Set(value As String)
            strCombinedDamageFunctionsPath = value
        End Set
    End Property
    Public Property StormSeasonsFile() As String
        Get
            Return (strStormSeasonsFile)
        End Get
        Set(value As String)
            strStormSeasonsFile = value
        End Set
    End Property
    Public Property StormSeasonsPath() As String
        Get
            Return (strStormSeasonsPath)
        End Get
        Set(value As String)
            strStormSeasonsPath = value
        End Set
    End Property
    Public Property OutputLevelFile() As String
        Get
            Return (strOutputLevelFile)
        End Get
        Set(value As String)
            strOutputLevelFile = value
        End Set
    End Property
    Public Property OutputLevelPath() As String
        Get
            Return (strOutputLevelPath)
        End Get
        Set(value As String)
            strOutputLevelPath = value
        End Set
    End Property
    Public Property ConfigurationSettingsFile() As String
        Get
            Return (strConfigurationSettingsFile)
        End Get
        Set(value As String)
            strConfigurationSettingsFile = value
        End Set
    End Property
    Public Property ConfigurationSettingsPath() As String
        Get
            Return (strConfigurationSettingsPath)
        End Get
        Set(value As String)
            strConfigurationSettingsPath = value
        End Set
    End Property
    Public Property DamageFunctionsFile() As String
        Get
            Return (strDamageFunctionsFile)
        End Get
        Set(value As String)
            strDamageFunctionsFile = value
        End Set
    End Property
    Public Property DamageFunctionsPath() As String
        Get
            Return (strDamageFunctionsPath)
        End Get
        Set(value As String)
            strDamageFunctionsPath = value
        End Set
    End Property

    Public Property DamageFunctionMatrixFile() As String
        Get
            Return (strDamageFunctionMatrixFile)
        End Get
        Set(value As String)
            strDamageFunctionMatrixFile = value
        End Set
    End Property
    Public Property DamageFunctionMatrixPath() As String
        Get
            Return (strDamageFunctionMatrixPath)
        End Get
        Set(value As String)
            strDamageFunctionMatrixPath = value
        End Set
    End Property

    
    Public Property SubmergedProfilesFile() As String
        Get
            Return (strSubmergedProfilesFile)
        End Get
        Set(value As String)
            strSubmergedProfilesFile = value
        End Set
    End Property
    Public Property SubmergedProfilesPath() As String
        Get
            Return (strSubmergedProfilesPath)
        End Get
        Set(value As String)
            strSubmergedProfilesPath = value
        End Set
    End Property

    Public Property ProfilesFile() As String
        Get
            Return (strProfilesFile)
        End Get
        Set(value As String)
            strProfilesFile = value
        End Set
    End Property
    Public Property ProfilesPath() As String
        Get
            Return (strProfilesPath)
        End Get
        Set(value As String)
            strProfilesPath = value
        End Set
    End Property
    Public Property ReachesFile() As String
        Get
            Return (strReachesFile)
        End Get
        Set(value As String)
            strReachesFile = value
        End Set
    End Property
    Public Property ReachesPath() As String
        Get
            Return (strReachesPath)
        End Get
        Set(value As String)
            strReachesPath = value
        End Set
    End Property
    Public Property LotsFile() As String
        Get
            Return (strLotsFile)
        End Get
        Set(value As String)
            strLotsFile = value
        End Set
    End Property
    Public Property LotsPath() As String
        Get
            Return (strLotsPath)
        End Get
        Set(value As String)
            strLotsPath = value
        End Set
    End Property
    Public Property DamageElementsFile() As String
        Get
            Return (strDamageElementsFile)
        End Get
        Set(value As String)
            strDamageElementsFile = value
        End Set
    End Property
    Public Property DamageElementsPath() As String
        Get
            Return (strDamageElementsPath)
        End Get
        Set(value As String)
            strDamageElementsPath = value
        End Set
    End Property

    Public Property ScenariosFile() As String
        Get
            Return (strScenariosFile)
        End Get
        Set(value As String)
            strScenariosFile = value
        End Set
    End Property
    Public Property ScenariosPath() As String
        Get
            Return (strScenariosPath)
        End Get
        Set(value As String)
            strScenariosPath = value
        End Set
    End Property

    Public Property StormsFile() As String
        Get
            Return (strStormsFile)
        End Get
        Set(value As String)
            strStormsFile = value
        End Set
    End Property
    Public Property StormsPath() As String
        Get
            Return (strStormsPath)
        End Get
        Set(value As String)
            strStormsPath = value
        End Set
    End Property
    Public Property SpecificStormsFile() As String
        Get
            Return (strSpecificStormsFile)
        End Get
        Set(value As String)
            strSpecificStormsFile = value
        End Set
    End Property
    Public Property SpecificStormsPath() As String
        Get
            Return (strSpecificStormsPath)
        End Get
        Set(value As String)
            strSpecificStormsPath = value
        End Set
    End Property

    Public Property ReachPlannedNourishmentAlternativesFile() As String
        Get
            Return (strReachPlannedNourishmentAlternativesFile)
        End Get
        Set(value As String)
            strReachPlannedNourishmentAlternativesFile = value
        End Set
    End Property
    Public Property ReachPlannedNourishmentAlternativesPath() As String
        Get
            Return (strReachPlannedNourishmentAlternativesPath)
        End Get
        Set(value As String)
            strReachPlannedNourishmentAlternativesPath = value
        End Set
    End Property
    Public Property ReachEmergencyNourishmentAlternativesFile() As String
        Get
            Return (strReachEmergencyNourishmentAlternativesFile)
        End Get
        Set(value As String)
            strReachEmergencyNourishmentAlternativesFile = value
        End Set
    End Property
    Public Property ReachEmergencyNourishmentAlternativesPath() As String
        Get
            Return (strReachEmergencyNourishmentAlternativesPath)
        End Get
        Set(value As String)
            strReachEmergencyNourishmentAlternativesPath = value
        End Set
    End Property
    Public Property ReachPlanformRateFile() As String
        Get
            Return (strReachPlanformRateFile)
        End Get
        Set(value As String)
            strReachPlanformRateFile = value
        End Set
    End Property
    Public Property ReachPlanformRatePath() As String
        Get
            Return (strReachPlanformRatePath)
        End Get
        Set(value As String)
            strReachPlanformRatePath = value
        End Set
    End Property
    Public Property BlackoutWindowsFile() As String
        Get
            Return (strBlackoutWindowsFile)
        End Get
        Set(value As String)
            strBlackoutWindowsFile = value
        End Set
    End Property
    Public Property BlackoutWindowsPath() As String
        Get
            Return (strBlackoutWindowsPath)
        End Get
        Set(value As String)
            strBlackoutWindowsPath = value
        End Set
    End Property


    ''' <summary>
    ''' Set by Parse or by a caller; WriteFile writes nothing while it is empty.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return (strFileName)
        End Get
        Set(value As String)
            strFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Compared with each data-set path in WriteFile. Parse fills it without a trailing separator,
    ''' so a path of "C:\Study\" does not equal "C:\Study" and is written in full rather than as
    ''' ".".
    ''' </summary>
    Public Property DirectoryPath() As String
        Get
            Return (strDirectoryPath)
        End Get
        Set(value As String)
            strDirectoryPath = value
        End Set
    End Property

    ''' <summary>
    ''' Parse both sets this flag and returns it, so callers who use New(file), where the Parse
    ''' result is dropped, read the outcome here.
    ''' </summary>
    Public Property ParseErrorsOccurred() As Boolean
        Get
            Return (blnParseErrorsOccurred)
        End Get
        Set(value As Boolean)
            blnParseErrorsOccurred = value
        End Set
    End Property


    ''' <summary>
    ''' Joins with a backslash whichever separator Parse found. DirectoryPath "C:\Study" and
    ''' FileName "import.ini" give "C:\Study\import.ini", while an empty DirectoryPath gives
    ''' "\import.ini", which is why WriteFile requires both parts.
    ''' </summary>
    Public ReadOnly Property FilePath() As String
        Get
            Return (DirectoryPath + "\" + FileName)
        End Get
    End Property

    ''' <summary>
    ''' Makes the object show as just its file name, such as "import.ini", without the folder.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return FileName
    End Function

    ''' <summary>
    ''' Leaves every property at "" and ParseErrorsOccurred False, so a file can be built from
    ''' scratch with the setters and then written with WriteFile.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Parses at once; the Boolean result of Parse is dropped here, so check ParseErrorsOccurred
    ''' after construction.
    ''' </summary>
    Public Sub New(ByVal strINIFileName As String)
        Me.Parse(strINIFileName)
    End Sub
    ''' <summary>
    ''' Returns True when something went wrong, not on success: the result is ParseErrorsOccurred as
    ''' it stands in the Finally block. Only keys present in the file are assigned, so properties it
    ''' does not mention keep earlier values, and reusing an instance for a second file can carry
    ''' values over. Each line is handled on its own, so a bad line sets the flag but later lines
    ''' are still read.
    ''' </summary>
    Public Function Parse(ByVal strFile As String) As Boolean
        Dim iStreamReader As System.IO.StreamReader = Nothing
        Dim iIndex As Integer = 0
        ' Cleared first so the result reflects only this call; a malformed line, an unknown key or
        ' an exception below sets it again.
        Me.ParseErrorsOccurred = False
        Try
            ' The last backslash or forward slash is searched for, so "C:/Study/import.ini" splits
            ' the same way as "C:\Study\import.ini".
            iIndex = strFile.LastIndexOfAny(New Char() {"\"c, "/"c})

            ' The path is split before the file is opened, so FileName and DirectoryPath are set
            ' even if opening fails. For "C:\Study\import.ini" the last separator is at index 8,
            ' giving FileName "import.ini" and DirectoryPath "C:\Study". A Nothing argument throws
            ' at the search above and lands in the Catch.
            Me.FileName = strFile.Substring(iIndex + 1)
            ' With no separator in strFile, iIndex is -1. FileName then gets the whole string and
            ' DirectoryPath is left "".
            Me.DirectoryPath = If(iIndex >= 0, strFile.Substring(0, iIndex), "")


            ' Opening throws if the file is missing or unreadable. The exception is caught below,
            ' logged and turned into ParseErrorsOccurred = True, and the Finally block then has no
            ' reader to close.
            iStreamReader = New System.IO.StreamReader(strFile)

            Dim strArray() As String
            ' Only "=" separates key from value and there is no escaping, so a value that itself
            ' contains "=" cannot be stored.
            Dim iSplit() As Char = {"="}
            Dim strLine As String = ""
            Dim chrFirstChar As Char

            ' Each pass reads one line. ReadLine returns Nothing at end of file, which skips
            ' processing for that pass and ends the Loop Until test.
            Do


                ' An empty file gives Nothing on the first read, so Parse returns False with no
                ' property changed apart from FileName and DirectoryPath.
                strLine = iStreamReader.ReadLine()

                ' A Nothing line means end of file, and a whitespace-only line is ignored; neither
                ' counts as an error.
                If strLine Is Nothing Then
                    ' Just Clean Up Below
                ElseIf strLine.Trim = "" Then
                    ' Just Clean Up Below
                Else
                    'Break up the line into it's components

                    chrFirstChar = CChar(strLine.Trim.Substring(0, 1))
                    ' Commented Line or Heading
                    If chrFirstChar <> ";" And chrFirstChar <> "[" Then
                        ' The untrimmed line is split, and spaces around key and value are removed
                        ' afterwards. The first-character test above uses the trimmed line, so an
                        ' indented "  ; note" is still skipped. A marker after text is not treated
                        ' as a comment: "Lots = a.csv ; note" stores the value "a.csv ; note".
                        strArray = strLine.Split(iSplit)

                        ' "Lots = lots.csv" splits into 2 parts and is accepted. "Lots" with no
                        ' "=" gives 1 part and "Lots = a=b.csv" gives 3, and both only set the
                        ' error flag and are otherwise skipped.
                        If strArray.Length <> 2 Then
                            ' String doesn't have exactly one "=" sign in it
                            Me.ParseErrorsOccurred = True
                        Else
                            ' Trimming both parts makes "  Lots   =  lots.csv " yield key "Lots"
                            ' and value "lots.csv"; an empty value after "=" is accepted and
                            ' stored as "".
                            strArray(0) = strArray(0).Trim
                            strArray(1) = strArray(1).Trim
                            ' Keys match without regard to case because both sides are
                            ' upper-cased, so "lots", "LOTS" and "Lots" all select the same case.
                            ' Section headers were skipped earlier, so a key is recognised under
                            ' any section or none, and if a key appears twice the later line
                            ' overwrites the earlier value.
                            Select Case strArray(0).ToUpper
                                Case Is = "ArmorTypes".ToUpper
                                    Me.ArmorTypesFile = strArray(1)
                                Case Is = "ArmorTypesPath".ToUpper
                                    ' Path values are stored exactly as read, so a "." that
                                    ' WriteFile wrote for a path equal to the initialization
                                    ' file's folder comes back as "." and is not expanded here.
                                    Me.ArmorTypesPath = strArray(1)
                                Case Is = "ConstructionTypes".ToUpper
                                    Me.ConstructionTypesFile = strArray(1)
                                Case Is = "ConstructionTypesPath".ToUpper
                                    Me.ConstructionTypesPath = strArray(1)
                                Case Is = "DamageElementTypes".ToUpper
                                    Me.DamageElementTypesFile = strArray(1)
                                Case Is = "DamageElementTypesPath".ToUpper
                                    Me.DamageElementTypesPath = strArray(1)
                                Case Is = "FoundationTypes".ToUpper
                                    Me.FoundationTypesFile = strArray(1)
                                Case Is = "FoundationTypesPath".ToUpper
                                    Me.FoundationTypesPath = strArray(1)
                                Case Is = "EmergencyNourishmentAlternatives".ToUpper
                                    Me.EmergencyNourishmentAlternativesFile = strArray(1)
                                Case Is = "EmergencyNourishmentAlternativesPath".ToUpper
                                    Me.EmergencyNourishmentAlternativesPath = strArray(1)
                                Case Is = "PlannedNourishmentAlternatives".ToUpper
                                    Me.PlannedNourishmentAlternativesFile = strArray(1)
                                Case Is = "PlannedNourishmentAlternativesPath".ToUpper
                                    Me.PlannedNourishmentAlternativesPath = strArray(1)
                                Case Is = "NourishmentBlackoutWindows".ToUpper
                                    Me.BlackoutWindowsFile = strArray(1)
                                Case Is = "NourishmentBlackoutWindowsPath".ToUpper
                                    Me.BlackoutWindowsPath = strArray(1)
                                Case Is = "StormSeasons".ToUpper
                                    Me.StormSeasonsFile = strArray(1)
                                Case Is = "StormSeasonsPath".ToUpper
                                    Me.StormSeasonsPath = strArray(1)
                                Case Is = "OutputLevel".ToUpper
                                    Me.OutputLevelFile = strArray(1)
                                Case Is = "OutputLevelPath".ToUpper
                                    Me.OutputLevelPath = strArray(1)
                                Case Is = "ConfigurationSettings".ToUpper
                                    Me.ConfigurationSettingsFile = strArray(1)
                                Case Is = "ConfigurationSettingsPath".ToUpper
                                    Me.ConfigurationSettingsPath = strArray(1)
                                Case Is = "DamageFunctions".ToUpper
                                    Me.DamageFunctionsFile = strArray(1)
                                Case Is = "DamageFunctionsPath".ToUpper
                                    Me.DamageFunctionsPath = strArray(1)
                                Case Is = "DamageFunctionMatrix".ToUpper
                                    Me.DamageFunctionMatrixFile = strArray(1)
                                Case Is = "DamageFunctionMatrixPath".ToUpper
                                    Me.DamageFunctionMatrixPath = strArray(1)

                                Case Is = "SubmergedProfiles".ToUpper
                                    Me.SubmergedProfilesFile = strArray(1)
                                Case Is = "SubmergedProfilesPath".ToUpper
                                    Me.SubmergedProfilesPath = strArray(1)

                                ' Select Case compares the whole key, so "SubmergedProfiles" never
                                ' falls into the Profiles case, and the Reach... nourishment keys
                                ' further down never fall into the project-wide nourishment cases.
                                Case Is = "Profiles".ToUpper
                                    Me.ProfilesFile = strArray(1)
                                Case Is = "ProfilesPath".ToUpper
                                    Me.ProfilesPath = strArray(1)
                                Case Is = "Reaches".ToUpper
                                    Me.ReachesFile = strArray(1)
                                Case Is = "ReachesPath".ToUpper
                                    Me.ReachesPath = strArray(1)
                                Case Is = "Lots".ToUpper
                                    Me.LotsFile = strArray(1)
                                Case Is = "LotsPath".ToUpper
                                    Me.LotsPath = strArray(1)
                                Case Is = "DamageElements".ToUpper
                                    Me.DamageElementsFile = strArray(1)
                                Case Is = "DamageElementsPath".ToUpper
                                    Me.DamageElementsPath = strArray(1)
                                Case Is = "Scenarios".ToUpper
                                    Me.ScenariosFile = strArray(1)
                                Case Is = "ScenariosPath".ToUpper
                                    Me.ScenariosPath = strArray(1)

                                Case Is = "Storms".ToUpper
                                    Me.StormsFile = strArray(1)
                                Case Is = "StormsPath".ToUpper
                                    Me.StormsPath = strArray(1)

                                Case Is = "SpecificStorms".ToUpper
                                    Me.SpecificStormsFile = strArray(1)
                                Case Is = "SpecificStormsPath".ToUpper
                                    Me.SpecificStormsPath = strArray(1)

                                Case Is = "ReachPlannedNourishmentAlternatives".ToUpper
                                    Me.ReachPlannedNourishmentAlternativesFile = strArray(1)
                                Case Is = "ReachPlannedNourishmentAlternativesPath".ToUpper
                                    Me.ReachPlannedNourishmentAlternativesPath = strArray(1)
                                Case Is = "ReachEmergencyNourishmentAlternatives".ToUpper
                                    Me.ReachEmergencyNourishmentAlternativesFile = strArray(1)
                                Case Is = "ReachEmergencyNourishmentAlternativesPath".ToUpper
                                    Me.ReachEmergencyNourishmentAlternativesPath = strArray(1)

                                Case Is = "ReachPlanformRate".ToUpper
                                    Me.ReachPlanformRateFile = strArray(1)
                                Case Is = "ReachPlanformRatePath".ToUpper
                                    Me.ReachPlanformRatePath = strArray(1)
                                ' Any other key, whether misspelt or simply unknown, is ignored
                                ' apart from setting the error flag, and parsing goes on with the
                                ' next line.
                                Case Else
                                    Me.ParseErrorsOccurred = True
                            End Select
                        End If

                    End If


                End If

            Loop Until strLine Is Nothing
        Catch ex As Exception
            ' Any exception, such as a missing file or a read failure partway through, is logged
            ' with the method name and flagged. Values assigned before the failure stay in place.
            WriteUnhandledError("Parse", "clsProjectDataFormatter", ex, "")
            Me.ParseErrorsOccurred = True
        Finally
            ' The reader is closed on every path, including after an exception, so the file is not
            ' left open.
            If Not (iStreamReader Is Nothing) Then
                iStreamReader.Close()
            End If
            ' Setting the function's return value in Finally makes the result ParseErrorsOccurred
            ' on both the normal path and the exception path.
            Parse = ParseErrorsOccurred
        End Try
    End Function
    ''' <summary>
    ''' Writes the current properties to FilePath as an INI-style file whose keys Parse reads back.
    ''' Sections appear in a fixed order, and each header is written even when none of its entries
    ''' qualify, so an instance with no data sets still yields a file of empty sections. Errors are
    ''' logged rather than raised, so the caller gets no sign of failure.
    ''' </summary>
    Public Sub WriteFile()
        Dim iStreamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Both parts are required because FilePath would otherwise begin with "\" or lack a
            ' folder. When either is empty, the method returns without writing or reporting
            ' anything.
            If Me.FileName <> "" And Me.DirectoryPath <> "" Then

                ' This constructor creates the file or replaces an existing one completely; none
                ' of the earlier contents are kept.
                iStreamWriter = New System.IO.StreamWriter(Me.FilePath)

                ' Each section is written as a blank line, the bracketed header and another blank
                ' line. Parse skips all three kinds of line, so the headers only group entries for
                ' people reading the file.
                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[DamageElementTypeVariables]")
                iStreamWriter.WriteLine()

                ' An entry is written only when both its Path and File are non-empty; with either
                ' empty, the pair is left out. A later Parse of this file then leaves those
                ' properties unchanged rather than clearing them.
                If Me.ArmorTypesPath <> "" And Me.ArmorTypesFile <> "" Then
                    ' A path equal to DirectoryPath is written as ".": with DirectoryPath
                    ' "C:\Study", an ArmorTypesPath of "C:\Study" gives "ArmorTypesPath = .",
                    ' while "D:\Data" is written in full. The Path line always comes before its
                    ' File line.
                    If Me.ArmorTypesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ArmorTypesPath = .")
                    Else
                        iStreamWriter.WriteLine("ArmorTypesPath = " & Me.ArmorTypesPath)
                    End If
                    iStreamWriter.WriteLine("ArmorTypes = " & Me.ArmorTypesFile)
                End If

                If Me.ConstructionTypesPath <> "" And Me.ConstructionTypesFile <> "" Then
                    If Me.ConstructionTypesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ConstructionTypesPath = .")
                    Else
                        iStreamWriter.WriteLine("ConstructionTypesPath = " & Me.ConstructionTypesPath)
                    End If
                    iStreamWriter.WriteLine("ConstructionTypes = " & Me.ConstructionTypesFile)
                End If

                If Me.DamageElementTypesPath <> "" And Me.DamageElementTypesFile <> "" Then
                    If Me.DamageElementTypesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("DamageElementTypesPath = .")
                    Else
                        iStreamWriter.WriteLine("DamageElementTypesPath = " & Me.DamageElementTypesPath)
                    End If
                    iStreamWriter.WriteLine("DamageElementTypes = " & Me.DamageElementTypesFile)
                End If

                If Me.FoundationTypesPath <> "" And Me.FoundationTypesFile <> "" Then
                    If Me.FoundationTypesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("FoundationTypesPath = .")
                    Else
                        iStreamWriter.WriteLine("FoundationTypesPath = " & Me.FoundationTypesPath)
                    End If
                    iStreamWriter.WriteLine("FoundationTypes = " & Me.FoundationTypesFile)
                End If
                ' The two project-wide nourishment alternative pairs share this section; each is
                ' still written only when both of its values are set.
                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[NourishmentAlternatives]")
                iStreamWriter.WriteLine()
                If Me.EmergencyNourishmentAlternativesPath <> "" And Me.EmergencyNourishmentAlternativesFile <> "" Then
                    If Me.EmergencyNourishmentAlternativesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("EmergencyNourishmentAlternativesPath = .")
                    Else
                        iStreamWriter.WriteLine("EmergencyNourishmentAlternativesPath = " & Me.EmergencyNourishmentAlternativesPath)
                    End If
                    iStreamWriter.WriteLine("EmergencyNourishmentAlternatives = " & Me.EmergencyNourishmentAlternativesFile)
                End If

                If Me.PlannedNourishmentAlternativesPath <> "" And Me.PlannedNourishmentAlternativesFile <> "" Then
                    If Me.PlannedNourishmentAlternativesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("PlannedNourishmentAlternativesPath = .")
                    Else
                        iStreamWriter.WriteLine("PlannedNourishmentAlternativesPath = " & Me.PlannedNourishmentAlternativesPath)
                    End If
                    iStreamWriter.WriteLine("PlannedNourishmentAlternatives = " & Me.PlannedNourishmentAlternativesFile)
                End If


                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[NourishmentBlackoutWindows]")
                iStreamWriter.WriteLine()
                If Me.BlackoutWindowsPath <> "" And Me.BlackoutWindowsFile <> "" Then
                    If Me.BlackoutWindowsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("NourishmentBlackoutWindowsPath = .")
                    Else
                        iStreamWriter.WriteLine("NourishmentBlackoutWindowsPath = " & Me.BlackoutWindowsPath)
                    End If
                    iStreamWriter.WriteLine("NourishmentBlackoutWindows = " & Me.BlackoutWindowsFile)
                End If


                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[StormSeasons]")
                iStreamWriter.WriteLine()
                If Me.StormSeasonsPath <> "" And Me.StormSeasonsFile <> "" Then
                    If Me.StormSeasonsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("StormSeasonsPath = .")
                    Else
                        iStreamWriter.WriteLine("StormSeasonsPath = " & Me.StormSeasonsPath)
                    End If
                    iStreamWriter.WriteLine("StormSeasons = " & Me.StormSeasonsFile)
                End If


                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[OutputLevel]")
                iStreamWriter.WriteLine()
                If Me.OutputLevelPath <> "" And Me.OutputLevelFile <> "" Then
                    If Me.OutputLevelPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("OutputLevelPath = .")
                    Else
                        iStreamWriter.WriteLine("OutputLevelPath = " & Me.OutputLevelPath)
                    End If
                    iStreamWriter.WriteLine("OutputLevel = " & Me.OutputLevelFile)
                End If

                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[ConfigurationSettings]")
                iStreamWriter.WriteLine()
                If Me.ConfigurationSettingsPath <> "" And Me.ConfigurationSettingsFile <> "" Then
                    If Me.ConfigurationSettingsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ConfigurationSettingsPath = .")
                    Else
                        iStreamWriter.WriteLine("ConfigurationSettingsPath = " & Me.ConfigurationSettingsPath)
                    End If
                    iStreamWriter.WriteLine("ConfigurationSettings = " & Me.ConfigurationSettingsFile)
                End If


                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[DamageFunctions]")
                iStreamWriter.WriteLine()
                If Me.DamageFunctionsPath <> "" And Me.DamageFunctionsFile <> "" Then
                    If Me.DamageFunctionsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("DamageFunctionsPath = .")
                    Else
                        iStreamWriter.WriteLine("DamageFunctionsPath = " & Me.DamageFunctionsPath)
                    End If
                    iStreamWriter.WriteLine("DamageFunctions = " & Me.DamageFunctionsFile)
                End If

                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[DamageFunctionMatrix]")
                iStreamWriter.WriteLine()
                If Me.DamageFunctionMatrixPath <> "" And Me.DamageFunctionMatrixFile <> "" Then
                    If Me.DamageFunctionMatrixPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("DamageFunctionMatrixPath = .")
                    Else
                        iStreamWriter.WriteLine("DamageFunctionMatrixPath = " & Me.DamageFunctionMatrixPath)
                    End If
                    iStreamWriter.WriteLine("DamageFunctionMatrix = " & Me.DamageFunctionMatrixFile)
                End If


                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[SubmergedProfiles]")
                iStreamWriter.WriteLine()
                If Me.SubmergedProfilesPath <> "" And Me.SubmergedProfilesFile <> "" Then
                    If Me.SubmergedProfilesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("SubmergedProfilesPath = .")
                    Else
                        iStreamWriter.WriteLine("SubmergedProfilesPath = " & Me.SubmergedProfilesPath)
                    End If
                    iStreamWriter.WriteLine("SubmergedProfiles = " & Me.SubmergedProfilesFile)
                End If
                ' Profiles, reaches, lots and damage elements are grouped under one
                ' ShorelineStructures header, but each pair keeps its own key names, so Parse maps
                ' them one by one.
                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[ShorelineStructures]")
                iStreamWriter.WriteLine()
                If Me.ProfilesPath <> "" And Me.ProfilesFile <> "" Then
                    If Me.ProfilesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ProfilesPath = .")
                    Else
                        iStreamWriter.WriteLine("ProfilesPath = " & Me.ProfilesPath)
                    End If
                    iStreamWriter.WriteLine("Profiles = " & Me.ProfilesFile)
                End If
                If Me.ReachesPath <> "" And Me.ReachesFile <> "" Then
                    If Me.ReachesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ReachesPath = .")
                    Else
                        iStreamWriter.WriteLine("ReachesPath = " & Me.ReachesPath)
                    End If
                    iStreamWriter.WriteLine("Reaches = " & Me.ReachesFile)
                End If
                If Me.LotsPath <> "" And Me.LotsFile <> "" Then
                    If Me.LotsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("LotsPath = .")
                    Else
                        iStreamWriter.WriteLine("LotsPath = " & Me.LotsPath)
                    End If
                    iStreamWriter.WriteLine("Lots = " & Me.LotsFile)
                End If
                If Me.DamageElementsPath <> "" And Me.DamageElementsFile <> "" Then
                    If Me.DamageElementsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("DamageElementsPath = .")
                    Else
                        iStreamWriter.WriteLine("DamageElementsPath = " & Me.DamageElementsPath)
                    End If
                    iStreamWriter.WriteLine("DamageElements = " & Me.DamageElementsFile)
                End If

                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[Scenarios]")
                iStreamWriter.WriteLine()
                If Me.ScenariosPath <> "" And Me.ScenariosFile <> "" Then
                    If Me.ScenariosPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ScenariosPath = .")
                    Else
                        iStreamWriter.WriteLine("ScenariosPath = " & Me.ScenariosPath)
                    End If
                    iStreamWriter.WriteLine("Scenarios = " & Me.ScenariosFile)
                End If


                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[Storms]")
                iStreamWriter.WriteLine()
                If Me.StormsPath <> "" And Me.StormsFile <> "" Then
                    If Me.StormsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("StormsPath = .")
                    Else
                        iStreamWriter.WriteLine("StormsPath = " & Me.StormsPath)
                    End If
                    iStreamWriter.WriteLine("Storms = " & Me.StormsFile)
                End If
                If Me.SpecificStormsPath <> "" And Me.SpecificStormsFile <> "" Then
                    If Me.SpecificStormsPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("SpecificStormsPath = .")
                    Else
                        iStreamWriter.WriteLine("SpecificStormsPath = " & Me.SpecificStormsPath)
                    End If
                    iStreamWriter.WriteLine("SpecificStorms = " & Me.SpecificStormsFile)
                End If

                ' The reach-level planned, emergency and planform-rate pairs share this last
                ' section, and the file ends after it.
                iStreamWriter.WriteLine()
                iStreamWriter.WriteLine("[ReachNourishmentAlternatives]")
                iStreamWriter.WriteLine()
                If Me.ReachPlannedNourishmentAlternativesPath <> "" And Me.ReachPlannedNourishmentAlternativesFile <> "" Then
                    If Me.ReachPlannedNourishmentAlternativesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ReachPlannedNourishmentAlternativesPath = .")
                    Else
                        iStreamWriter.WriteLine("ReachPlannedNourishmentAlternativesPath = " & Me.ReachPlannedNourishmentAlternativesPath)
                    End If
                    iStreamWriter.WriteLine("ReachPlannedNourishmentAlternatives = " & Me.ReachPlannedNourishmentAlternativesFile)
                End If
                If Me.ReachEmergencyNourishmentAlternativesPath <> "" And Me.ReachEmergencyNourishmentAlternativesFile <> "" Then
                    If Me.ReachEmergencyNourishmentAlternativesPath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ReachEmergencyNourishmentAlternativesPath = .")
                    Else
                        iStreamWriter.WriteLine("ReachEmergencyNourishmentAlternativesPath = " & Me.ReachEmergencyNourishmentAlternativesPath)
                    End If
                    iStreamWriter.WriteLine("ReachEmergencyNourishmentAlternatives = " & Me.ReachEmergencyNourishmentAlternativesFile)
                End If
                If Me.ReachPlanformRatePath <> "" And Me.ReachPlanformRateFile <> "" Then
                    If Me.ReachPlanformRatePath = Me.DirectoryPath Then
                        iStreamWriter.WriteLine("ReachPlanformRatePath = .")
                    Else
                        iStreamWriter.WriteLine("ReachPlanformRatePath = " & Me.ReachPlanformRatePath)
                    End If
                    iStreamWriter.WriteLine("ReachPlanformRate = " & Me.ReachPlanformRateFile)
                End If

            End If

        Catch ex As Exception
            ' Failures, such as a folder that cannot be written to, are logged and not passed on;
            ' lines written before the failure may already be in the file.
            WriteUnhandledError("WriteFile", "clsProjectDataFormatter", ex, "")

        Finally
            ' Flushing and closing in Finally push buffered lines to disk and release the file
            ' even when writing stopped early.
            If Not (iStreamWriter Is Nothing) Then
                iStreamWriter.Flush()
                iStreamWriter.Close()
            End If
        End Try
    End Sub

End Class
