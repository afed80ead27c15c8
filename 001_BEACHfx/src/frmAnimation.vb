Imports MapWinInterfaces
Imports AVITools
Imports System.IO
Imports System.IO.File
Imports System.Runtime.InteropServices
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums

Public Class frmAnimation

#Region "Member Variables"
    Private m_strScenarioName As String                        ' String variable to hold the name of the scenario that contains the Reach of interest
    Private m_strMorphologyTimelinePath As String              ' String variable to hold the path of the _MorphologyTimeline.csv file
    Private m_strMorphologyConstantsPath As String             ' String variable to hold the path of the _MorphologyConstants.csv file
    Private m_strReach As String                               ' String variable to hold the name of the selected Reach
    Private m_intIteration As Integer                          ' Integer variable to hold the value of the selected Iteration
    Private m_intTotalYears As Integer                         ' Integer variable to hold the total number of years in the simulation
    Private m_intCurrentYear As Integer                        ' Integer variable to hold the current year in the simulation
    Private m_blnScarping As Boolean                           ' Boolean variable to hold whether or not Scarping has occured
    Private m_strDirectoryPath As String
    Private m_arUplandWidth As List(Of Double)                 ' This will hold all of the Upland Width values by Year
    Private m_arBackOfDune As List(Of Double)                  ' This will hold all of the BackOfDune values by Year
    Private m_arDuneWidth As List(Of Double)                   ' This will hold all of the DuneWidth values by Year
    Private m_arFrontOfDune As List(Of Double)                 ' This will hold all of the FrontOfDune values by Year
    Private m_arScarping As List(Of Double)                    ' This will hold all of the Scarping values by Year
    Private m_arBermWidth As List(Of Double)                   ' This will hold all of the the BermWidth values by Year
    Private m_arTime As List(Of Double)                        ' This will hold all of the Time values
    Private m_arDuneHeight As List(Of Double)                  ' This will hold all of the Dune Height values
    Private m_arDuneSlope As List(Of Double)                   ' This will hold all of the Dune Slope values
    Private m_dblUplandElevation As Double                     ' This will hold the user-defined Upland Elevation
    Private m_dblDuneSlope As Double                           ' This will hold the user-defined Dune Slope
    Private m_dblBermElevation As Double                       ' This will hold the user-defined Berm Elevation
    Private m_dblForeshoreSlope As Double                      ' This will hold the user-defined Foreshore Slope
    Private m_strProfile As String                             ' This will hold the user-defined initial profile
    Private m_dblRealTimeCounter As Double = 0                 ' This variable will hold each event's time
    Private m_intTimeIndex As Integer = 0
    Private m_blnRecordAVI As Boolean = False
    Private m_AVIWriter As AviWriter                           ' The AVIWriter object
    Private m_intStep As Integer                               ' The step (in days) between animation frames
#End Region

#Region "Public Functions"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        '
        'find the resources in frmExplorer resx.
        Dim resources As New System.Resources.ResourceManager(GetType(frmExplorer))
        ' The placeholder image comes from frmExplorer's resources under "PictureBox1.Image".
        ' pbNoImage covers the chart area and is shown whenever no data is drawn.
        pbNoImage.Image = DirectCast(resources.GetObject("PictureBox1.Image"), Image)
        pbNoImage.SizeMode = PictureBoxSizeMode.CenterImage

    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Retrieves the profile constants (Profile, Upland Elevation, Dune Slope, Berm Elevation, and Foreshore Slope) for 
    ''' the selected Reach, so the plot data can be extrapolated
    ''' </summary>
    Private Function GetProfileConstants() As Boolean

        Dim strQueryString As String = ""               ' String variable to hold the open database query
        Dim objConn As Data.OleDb.OleDbConnection       ' OleDbConnection variable for the datasource
        Dim strBaseFileName As String = ""              ' String variable to host the "base" filename from the filepath (no directories in path)
        Dim strConnString As String
        Dim reader As Data.OleDb.OleDbDataReader        ' An OleDbDataRead object, used for reading the table data
        Dim blnSucceeded As Boolean = False
        Try
            ' Initialize the connection object with the data source.
            ' Indicate that the first row in the CSV file contains column lables
            ' Indicate that the format is comma-separated values (delineated)
            strConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_strDirectoryPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
            objConn = New Data.OleDb.OleDbConnection(strConnString.Trim())

            ' Open the connection to the datase.
            objConn.Open()

            Dim intLastSlash As Integer = m_strMorphologyConstantsPath.LastIndexOf("\")
            ' The Jet text driver treats the Data Source folder as the database and each file name
            ' as a table, so only the name after the last backslash goes in the brackets. If the
            ' path ends with a backslash, the name stays empty.
            If Not (intLastSlash = m_strMorphologyConstantsPath.Length - 1) Then
                strBaseFileName = m_strMorphologyConstantsPath.Substring(intLastSlash + 1)
            End If

            ' Define the query needed for accessing the information we need
            strQueryString = "SELECT * FROM [" & strBaseFileName & "] WHERE Cstr(Reach) = ?;"

            ' Define the command context and assign it to the viable OleDb connection
            Dim objComm As New Data.OleDb.OleDbCommand(strQueryString, objConn)
            objComm.Parameters.AddWithValue("Reach", m_strReach)

            ' Execute the DataReader and access the data.
            reader = objComm.ExecuteReader()
            ' Only the first matching row is read. If none matches, the previous reach's constants
            ' stay in place.
            If (reader.Read()) Then
                m_strProfile = IIf(IsDBNull(reader("Profile")), "", reader("Profile"))
                m_dblUplandElevation = IIf(IsDBNull(reader("UplandElevation")), 0, reader("UplandElevation"))
                m_dblDuneSlope = IIf(IsDBNull(reader("DuneSlope")), 0, reader("DuneSlope"))
                m_dblBermElevation = IIf(IsDBNull(reader("BermElevation")), 0, reader("BermElevation"))
                m_dblForeshoreSlope = IIf(IsDBNull(reader("ForeshoreSlope")), 0, reader("ForeshoreSlope"))
            End If

            ' Close the reader.
            reader.Close()

            blnSucceeded = True

        Catch oleex As Data.OleDb.OleDbException
            ' This error code is treated as the file being held open and is shown to the user;
            ' other OLE DB errors are logged. Either way the function returns False, and the
            ' caller's loop tries again.
            If oleex.ErrorCode = -2147467259 Then
                'Please make sure the file is closed, and then click 'OK' to try again.
                MessageBox.Show("Unable to open file " & m_strScenarioName & "_MorphologyContants.csv for reading.  Please make sure the file is closed, and then click 'OK' to try again.",
                                "Attention",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            Else
                WriteUnhandledError("GetProfileConstants", Me.Name, oleex, "")
            End If
        Catch ex As Exception
            WriteUnhandledError("GetProfileConstants", Me.Name, ex, "")
        Finally
            disconnectFromData(objConn)
            GetProfileConstants = blnSucceeded
        End Try

    End Function

    Private Sub frmAnimation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            clsFormInstances.AnimationViewer = Me
            m_strDirectoryPath = GetCurrentProjectDirectoryPath()
            LoadScenarioCombo(cboScenario)                           ' Load the Scenarios into the Scenario combo box

            ' Initialize the arrays of data (that ultimately get eventually graphed)
            m_arBackOfDune = New List(Of Double)
            m_arBermWidth = New List(Of Double)
            m_arDuneWidth = New List(Of Double)
            m_arDuneSlope = New List(Of Double)
            m_arFrontOfDune = New List(Of Double)
            m_arScarping = New List(Of Double)
            m_arTime = New List(Of Double)
            m_arUplandWidth = New List(Of Double)
            m_arDuneHeight = New List(Of Double)

            If cboScenario.Items.Count = 0 Then AddEmptyItemToComboBox(cboScenario)
            ' Days of simulated time per animation frame, used by both Timer1_Tick and CreateAVI.
            m_intStep = 30

        Catch ex As Exception
            WriteUnhandledError("frmAnimation_Load", Me.Name, ex, "")
        End Try

    End Sub
    Private Sub AddEmptyItemToComboBox(ByRef cboBox As ComboBox)

        Try
            ' Add an empty ("---EMPTY---") item to the list of items for the selected ComboBox
            cboBox.Items.Add(New clsListItemData("EMPTY", "-- EMPTY --"))
            ' Disabled before the placeholder is selected, so the SelectedIndexChanged raised by
            ' SelectedIndex = 0 takes the disabled branch of the scenario handler.
            cboBox.Enabled = False
            cboBox.SelectedIndex = 0

        Catch ex As Exception
            WriteUnhandledError("AddEmptyItemToComboBox", Me.Name, ex, "")
        End Try

    End Sub
    Private Function PopulateReachesCombo(ByVal strFilePath As String) As Boolean

        Dim strQueryString As String = ""               ' String variable to hold the open database query
        Dim objConn As Data.OleDb.OleDbConnection       ' OleDbConnection variable for the datasource
        Dim reader As Data.OleDb.OleDbDataReader        ' An OleDbDataRead object, used for reading the table data
        Dim strConnString As String                     ' String variable to hold the connection string for the filepath (directory)
        Dim strBaseReaches As String = ""               ' String to hold all of the "base" filenames from the filepath (no directories in path)
        Dim strReach As String                          ' String to hold a single Reach name
        Dim strComboSelectedValue As String = ""        ' String variable to hold the name of the selected item from the ComboBox
        Dim blnSucceeded As Boolean = False
        Try
            ' First check to see if an item is already selected in the combo box
            ' If so, assign the selected text to the variable.  Otherwise, assign an empty string.
            strComboSelectedValue = If(cboReach.SelectedIndex > -1, cboReach.Text, "")
            ' Clear the Variables and Timeline combo boxes
            cboReach.Items.Clear()
            cboReach.ResetText()
            cboReach.SelectedIndex = -1

            ' Initialize the connection object with the data source.
            ' Indicate that the first row in the CSV file contains column lables
            ' Indicate that the format is comma-separated values (delineated)
            strConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_strDirectoryPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
            objConn = New Data.OleDb.OleDbConnection(strConnString.Trim())

            ' Open the connection to the datase.
            objConn.Open()

            Dim intLastSlash As Integer = strFilePath.LastIndexOf("\")
            If Not (intLastSlash = strFilePath.Length - 1) Then
                strBaseReaches = strFilePath.Substring(intLastSlash + 1)
            End If

            ' Define the query needed to list all the distinct classifications to populate the classifications combobox
            ' NOTE: I am appending '' to the end of the select query to ensure it is returned as a string
            strQueryString = "SELECT DISTINCT(Cstr(Reach)) + '' FROM [" & strBaseReaches & "]"

            ' Define the command context and assign it to the viable OleDb connection
            Dim objComm As New Data.OleDb.OleDbCommand(strQueryString, objConn)

            ' Execute the DataReader and access the data.
            reader = objComm.ExecuteReader()

            ' Initialize the strFileName string variable
            strReach = ""

            ' While there is data (variables) to read, add that data into their respective ComboBoxes
            While reader.Read()

                ' Null and empty reach values are skipped.
                strReach = If(reader.IsDBNull(0), "", reader.GetString(0))
                If Not strReach = "" Then
                    ' Create a new instance of the clsListItemData class and pass it state info and key info
                    cboReach.Items.Add(New clsListItemData(strReach, strReach))
                End If
            End While
            ' Close the reader.
            reader.Close()

            If (cboReach.Items.Count > 0) Then
                cboReach.Enabled = True

                Dim intMatchingIndex = cboReach.FindStringExact(strComboSelectedValue)
                If intMatchingIndex > -1 Then
                    cboReach.SelectedIndex = intMatchingIndex
                Else
                    cboIteration.Items.Clear()
                    cboIteration.ResetText()
                    cboIteration.Enabled = False
                End If
            Else
                'No reaches were found in the CSV file
                MessageBox.Show("No reaches were found in the CSV file.",
                                "Attention",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                cboReach.Enabled = False
                cboIteration.Items.Clear()
                cboIteration.ResetText()
                cboIteration.Enabled = False
            End If

            blnSucceeded = True
        Catch oleex As Data.OleDb.OleDbException
            If oleex.ErrorCode = -2147467259 Then
                'Please make sure the file is closed, and then click 'OK' to try again.
                MessageBox.Show("Unable to open file " & m_strScenarioName & "_MorphologyTimeline.csv for reading.  Please make sure the file is closed, and then click 'OK' to try again.",
                                "Attention",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            Else
                WriteUnhandledError("PopulateReachesCombo", Me.Name, oleex, "")
            End If
        Catch ex As Exception
            WriteUnhandledError("PopulateReachesCombo", Me.Name, ex, strQueryString)
        Finally
            disconnectFromData(objConn)
            PopulateReachesCombo = blnSucceeded
        End Try

    End Function
    Private Sub PopulateIterationsCombo(ByVal strFilePath As String)

        Dim strQueryString As String = ""               ' String variable to hold the open database query
        Dim objConn As Data.OleDb.OleDbConnection       ' OleDbConnection variable for the datasource
        Dim reader As Data.OleDb.OleDbDataReader        ' An OleDbDataRead object, used for reading the table data
        Dim strConnString As String                     ' String variable to hold the connection string for the filepath (directory)
        Dim strBaseIterations As String = ""            ' String to hold all of the "base" filenames from the filepath (no directories in path)
        Dim intIteration As Integer
        Dim strComboSelectedValue As String = ""        ' String variable to hold the name of the selected item from the ComboBox

        Try

            ' First check to see if an item is already selected in the combo box
            ' If so, assign the selected text to the variable.  Otherwise, assign an empty string.
            strComboSelectedValue = If(cboIteration.SelectedIndex > -1, cboIteration.Text, "")
            ' Clear the Variables and Timeline combo boxes
            cboIteration.Items.Clear()
            cboIteration.ResetText()
            cboIteration.SelectedIndex = -1

            ' Initialize the connection object with the data source.
            ' Indicate that the first row in the CSV file contains column lables
            ' Indicate that the format is comma-separated values (delineated)
            strConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_strDirectoryPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
            objConn = New Data.OleDb.OleDbConnection(strConnString.Trim())

            ' Open the connection to the datase.
            objConn.Open()

            Dim intLastSlash As Integer = strFilePath.LastIndexOf("\")
            If Not (intLastSlash = strFilePath.Length - 1) Then
                strBaseIterations = strFilePath.Substring(intLastSlash + 1)
            End If

            ' Define the query needed to list all the distinct classifications to populate the classifications combobox
            strQueryString = "SELECT DISTINCT(Iteration) FROM [" & strBaseIterations & "] WHERE Cstr(Reach) = ?;"

            ' Define the command context and assign it to the viable OleDb connection
            Dim objComm As New Data.OleDb.OleDbCommand(strQueryString, objConn)
            objComm.Parameters.AddWithValue("Reach", m_strReach)

            ' Execute the DataReader and access the data.
            reader = objComm.ExecuteReader()

            ' While there is data (variables) to read, add that data into their respective ComboBoxes
            While reader.Read()

                ' Null iterations are read as -1 and skipped, as is a stored -1. GetInt32 needs
                ' Jet to have typed the column as an integer.
                intIteration = If(reader.IsDBNull(0), -1, reader.GetInt32(0))
                If Not intIteration = -1 Then
                    ' Create a new instance of the clsListItemData class and pass it state info and key info
                    cboIteration.Items.Add(New clsListItemData(intIteration.ToString, intIteration.ToString))
                End If
            End While
            ' Close the reader.
            reader.Close()

            If (cboIteration.Items.Count > 0) Then
                cboIteration.Enabled = True

                Dim intMatchingIndex = cboIteration.FindStringExact(strComboSelectedValue)
                ' With no match, no iteration is selected, so timeline data is not loaded until
                ' the user picks one.
                If Not intMatchingIndex = -1 Then cboIteration.SelectedIndex = intMatchingIndex
            Else
                MessageBox.Show("No iterations were found in the CSV file for selected Reach " & m_strReach & ".",
                                "Attention",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                cboIteration.Enabled = False
            End If

        Catch ex As Exception
            WriteUnhandledError("PopulateIterationsCombo", Me.Name, ex, strQueryString)
        Finally
            disconnectFromData(objConn)
        End Try

    End Sub
    Private Sub cboScenario_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScenario.SelectedIndexChanged

        Try
            ' Call the method to populate the Sea Level Change combo box for the selected Scenario
            If cboScenario.Enabled Then
                m_strScenarioName = CType(cboScenario.Items(cboScenario.SelectedIndex), clsItemData).DisplayValue
                PopulateSeaLevelChangeDropDownForScenario(CType(cboScenario.SelectedItem, clsItemData).IDValue, cboSLC)
            Else
                cboSLC.Enabled = False
                cboReach.Enabled = False
                cboIteration.Enabled = False
            End If

        Catch ex As Exception
            WriteUnhandledError("cboScenario_SelectedIndexChanged", Me.Name, ex, "")
        End Try

    End Sub
    Private Sub cboReach_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReach.SelectedIndexChanged
        Dim strMessage As String = ""                   ' Holds the message that will display the number of records affected
        Dim objConn As Data.OleDb.OleDbConnection       ' OleDbConnection variable for the datasource

        Try
            If (cboReach.SelectedIndex > -1) Then
                ResetControls()
                m_strReach = CType(cboReach.SelectedItem, clsListItemData).Key
                PopulateIterationsCombo(m_strMorphologyTimelinePath)
                If (cboIteration.Items.Count > 0) Then
                    Dim intCount As Integer = 0
                    ' And evaluates both sides, so GetProfileConstants runs once more on the pass
                    ' that ends the loop. Failure is reported from intCount alone. Each
                    ' locked-file attempt shows its own message.
                    While Not GetProfileConstants() And intCount < 10
                        intCount = intCount + 1
                    End While
                    If intCount >= 10 Then
                        MessageBox.Show("Profile constants were not retrieved!",
                                        "Attention",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
            Else
                ClearGraphs()
            End If

        Catch ex As Exception
            WriteUnhandledError("cboReach_SelectedIndexChanged", Me.Name, ex, strMessage)
        Finally
            disconnectFromData(objConn)
        End Try

    End Sub

    Private Sub cboIteration_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIteration.SelectedIndexChanged
        ' Getting the profile data and graphing
        Try
            ' ResetControls sets m_intIteration to 0, so it must run before the key is read below.
            ResetControls()
            If cboIteration.SelectedIndex > -1 Then m_intIteration = CInt(CType(cboIteration.SelectedItem, clsListItemData).Key)

            If cboIteration.Items.Count > 0 Then
                ToggleControls(True)

                Dim intCount As Integer = 0
                ' As with the constants loop, PopulateArrays runs once more on the final check,
                ' and the result depends on intCount alone.
                While Not PopulateArrays() And intCount < 10
                    intCount += 1
                End While
                If intCount >= 10 Then
                    MessageBox.Show("Timeline values could not be retrieved!",
                                    "Attention",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' The newly loaded data starts at time 0 with the forward search reset, and
                ' playback stays stopped until Run.
                m_intTimeIndex = 0
                m_dblRealTimeCounter = 0
                Timer1.Enabled = False
                pbNoImage.Visible = False
                ' GenerateTotalLifeCycle must run before Generate5Year, which copies subset count,
                ' points, data, colors and styles from pgLifeCycle.
                GenerateTotalLifeCycle()
                Generate5Year()
                GenerateProfile()
            Else
                ClearGraphs()
            End If

        Catch ex As Exception
            WriteUnhandledError("cboIteration_SelectedIndexChanged", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub ClearGraphs()

        pbNoImage.Visible = True
        Timer1.Enabled = False

        pg5Year.PeFunction.Reset()
        pg5Year.Refresh()
        pgLifeCycle.PeFunction.Reset()
        pgLifeCycle.Refresh()
        pgProfile.PeFunction.Reset()
        pgProfile.Refresh()

    End Sub
    Private Function PopulateArrays() As Boolean

        Dim strQueryString As String = ""               ' String variable to hold the open database query
        Dim objConn As Data.OleDb.OleDbConnection       ' OleDbConnection variable for the datasource
        Dim reader As Data.OleDb.OleDbDataReader        ' An OleDbDataRead object, used for reading the table data
        Dim strConnString As String                     ' String variable to hold the connection string for the filepath (directory)
        Dim strBaseSourceName As String = ""            ' String to hold the "base" filename from the filepath (no directories in path)
        Dim dblUplandWidth As Double = 0
        Dim dblDuneHeight As Double = 0
        Dim dblDuneSlope As Double = 0
        Dim dblDuneWidth As Double = 0
        Dim dblFrontOfDune As Double = 0
        Dim dblBermWidth As Double = 0
        Dim dblScarping As Double = 0
        Dim dblBackOfDune As Double = 0
        Dim dblTime As Double = 0
        Dim blnSucceeded As Boolean = False

        Try
            ' Clear all of the arrays, so they can be repopulated
            m_arBackOfDune.Clear()
            m_arBermWidth.Clear()
            m_arDuneSlope.Clear()
            m_arDuneWidth.Clear()
            m_arFrontOfDune.Clear()
            m_arScarping.Clear()
            m_arTime.Clear()
            m_arUplandWidth.Clear()
            m_arDuneHeight.Clear()

            ' Initialize the connection object with the data source.
            ' Indicate that the first row in the CSV file contains column lables
            ' Indicate that the format is comma-separated values (delineated)
            strConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_strDirectoryPath & ";Extended Properties=""text;HDR=YES;FMT=Delimited"""
            objConn = New Data.OleDb.OleDbConnection(strConnString.Trim())

            ' Open the connection to the datase.
            objConn.Open()

            Dim intLastSlash As Integer = m_strMorphologyTimelinePath.LastIndexOf("\")
            If Not (intLastSlash = m_strMorphologyTimelinePath.Length - 1) Then
                strBaseSourceName = m_strMorphologyTimelinePath.Substring(intLastSlash + 1)
            End If

            ' Define the query needed for accessing the information we need
            ' Added condition for EventType != RECS because RECS events can have time stamps with negative numbers
            ' Sort by Time, so we can get them into order of occurrence
            strQueryString = "SELECT * FROM [" & strBaseSourceName & "] WHERE Cstr(Reach) = ? AND Iteration = " & m_intIteration & "AND EventType <> 'RECS' ORDER BY Time;"

            ' Define the command context and assign it to the viable OleDb connection
            Dim objComm As New Data.OleDb.OleDbCommand(strQueryString, objConn)
            ' OLE DB binds ? placeholders by position, not by name, so parameters must be added in
            ' the order their placeholders appear.
            objComm.Parameters.AddWithValue("Reach", m_strReach)

            ' Execute the DataReader and access the data.
            reader = objComm.ExecuteReader()

            ' While there is data (variables) to read, add that data into their respective ComboBoxes
            While reader.Read()

                dblTime = IIf(IsDBNull(reader("Time")), 0, reader("Time"))
                ' A null or zero Time is stored as 0.001 days, so no stored time is zero.
                m_arTime.Add(IIf(dblTime = 0, 0.001, dblTime))

                dblUplandWidth = IIf(IsDBNull(reader("UplandWidth")), 0, reader("UplandWidth"))
                m_arUplandWidth.Add(dblUplandWidth)

                dblDuneSlope = IIf(IsDBNull(reader("DuneSlope")), 0, reader("DuneSlope"))
                m_arDuneSlope.Add(dblDuneSlope)

                dblDuneHeight = IIf(IsDBNull(reader("DuneHeight")), 0, reader("DuneHeight"))
                m_arDuneHeight.Add(dblDuneHeight)


                ' Back-of-dune run: the rise from upland to dune crest divided by the dune slope.
                ' Example: height 14, upland 10, slope 0.5 gives 8 ft. Double division by a zero
                ' slope gives Infinity or NaN rather than an exception.
                dblBackOfDune = (dblDuneHeight - m_dblUplandElevation) / dblDuneSlope
                m_arBackOfDune.Add(dblBackOfDune)


                dblDuneWidth = IIf(IsDBNull(reader("DuneWidth")), 0, reader("DuneWidth"))
                m_arDuneWidth.Add(dblDuneWidth)

                ' A negative berm width is read as scarping. The berm is stored as 0 wide and the
                ' deficit is cut from the dune front. Example: -12 gives berm 0 and scarping 12.
                dblBermWidth = IIf(IsDBNull(reader("BermWidth")), 0, reader("BermWidth"))
                ' Taking scarping into account
                If dblBermWidth < 0 Then
                    m_arBermWidth.Add(0)
                    dblScarping = -dblBermWidth
                Else
                    m_arBermWidth.Add(dblBermWidth)
                    dblScarping = 0
                End If

                ' Front-of-dune run from crest down to berm elevation. Scarping is capped at this
                ' run so the front never goes below 0. Example: height 14, berm 6, slope 0.5 gives
                ' 16. Scarping of 12 leaves 4; scarping of 20 is cut to 16 and leaves 0.
                dblFrontOfDune = (dblDuneHeight - m_dblBermElevation) / dblDuneSlope
                If (dblScarping > dblFrontOfDune) Then
                    dblScarping = dblFrontOfDune
                End If
                dblFrontOfDune = dblFrontOfDune - dblScarping
                m_arScarping.Add(dblScarping)
                m_arFrontOfDune.Add(dblFrontOfDune)
            End While

            ' Close the reader.
            reader.Close()

            blnSucceeded = True

        Catch oleex As Data.OleDb.OleDbException
            If oleex.ErrorCode = -2147467259 Then
                'Please make sure the file is closed, and then click 'OK' to try again.
                MessageBox.Show("Unable to open file " & m_strScenarioName & "_MorphologyTimeline.csv for reading.  Please make sure the file is closed, and then click 'OK' to try again.",
                                "Attention",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            Else
                WriteUnhandledError("PopulateArrays", Me.Name, oleex, "")
            End If
        Catch ex As Exception
            WriteUnhandledError("PopulateArrays", Me.Name, ex, strQueryString)
        Finally
            disconnectFromData(objConn)
            PopulateArrays = blnSucceeded
        End Try

    End Function
    ' Generate five year graph
    Private Sub Generate5Year()

        Dim intTimeLength As Integer = m_arTime.Count
        Dim intPointsIndex As Integer = 0
        Dim intSubsetsIndex As Integer = 0
        Dim intLegendIndex As Integer = 0

        Try
            pg5Year.PeFunction.Reset()
            pg5Year.PeConfigure.PrepareImages = True             ' Declare that images are being used for this 5year grapher.
            pg5Year.PeConfigure.CacheBmp = True                  ' Caching the Bmp ensures fast, simple redraw on screen.

            ' SET THE NUMBER OF SUBSETS for pg5Year data set equal to the number of subsets for pgLifeCyclr data set
            pg5Year.PeData.Subsets = pgLifeCycle.PeData.Subsets ' Declare number of subsets.
            ' Mirrors the life-cycle layout. With 12 subsets, 0 to 5 are lines and 6 to 11 are
            ' areas.
            For intSubsetsIndex = 0 To (pg5Year.PeData.Subsets / 2) - 1
                pg5Year.PePlot.Methods(intSubsetsIndex) = SGraphPlottingMethods.Line
                pg5Year.PePlot.SubsetLineTypes(intSubsetsIndex) = CType(12, LineType)
                pg5Year.PePlot.Methods(intSubsetsIndex + (pg5Year.PeData.Subsets / 2)) = SGraphPlottingMethods.Area
            Next

            pg5Year.PeData.Points = pgLifeCycle.PeData.Points         ' Declare the number of points per subset

            pg5Year.PeGrid.Configure.ManualScaleControlY = Enums.ManualScaleControl.MinMax
            pg5Year.PeGrid.Configure.ManualMinY = 0
            pg5Year.PeGrid.Configure.ManualMaxY = GetMaxValue(m_arUplandWidth) + GetMaxValue(m_arBackOfDune) + GetMaxValue(m_arBermWidth) + GetMaxValue(m_arDuneWidth) + GetMaxValue(m_arFrontOfDune) + GetMaxValue(m_arScarping)

            pg5Year.PeGrid.Configure.ManualScaleControlX = Enums.ManualScaleControl.MinMax
            ' The window spans 5 years, 2.5 either side of the current time. DrawGraphs moves it
            ' on each frame.
            pg5Year.PeGrid.Configure.ManualMinX = -2.5
            pg5Year.PeGrid.Configure.ManualMaxX = 2.5

            ' Set up temporary annotation lines - this will later be used to highlight the current time
            pg5Year.PeAnnotation.Show = True
            ' Populating the data arrays
            For intPointsIndex = 0 To (intTimeLength - 1)
                For intSubsetsIndex = 0 To pgLifeCycle.PeData.Subsets - 1
                    pg5Year.PeData.X(intSubsetsIndex, intPointsIndex) = pgLifeCycle.PeData.X(intSubsetsIndex, intPointsIndex)
                    pg5Year.PeData.Y(intSubsetsIndex, intPointsIndex) = pgLifeCycle.PeData.Y(intSubsetsIndex, intPointsIndex)
                Next
            Next
            pg5Year.PePlot.DataShadows = DataShadows.None

            ' Formatting colors

            For intPointsIndex = 0 To (pg5Year.PeData.Subsets - 1)
                pg5Year.PeColor.SubsetColors(intPointsIndex) = pgLifeCycle.PeColor.SubsetColors(intPointsIndex)
            Next

            ' Formatting headings
            pg5Year.PeString.SubsetLabels(11) = "Upland Width"
            pg5Year.PeString.SubsetLabels(10) = "Back of Dune"
            pg5Year.PeString.SubsetLabels(9) = "Dune Width"
            pg5Year.PeString.SubsetLabels(8) = "Front of Dune"
            pg5Year.PeString.SubsetLabels(7) = "Scarping"
            pg5Year.PeString.SubsetLabels(6) = "Berm Width"

            For intLegendIndex = 0 To ((pg5Year.PeData.Subsets / 2) - 1)
                pg5Year.PeLegend.SubsetsToLegend(intLegendIndex) = pg5Year.PeData.Subsets / 2 + intLegendIndex
            Next

            pg5Year.PeUserInterface.Cursor.PromptTracking = True
            pg5Year.PeUserInterface.Cursor.PromptStyle = CType(3, CursorPromptStyle)
            pg5Year.PeUserInterface.Cursor.PromptLocation = CType(0, CursorPromptLocation)

            ' Adding in titles and axis labels
            pg5Year.PeString.MainTitle = "5 Year Window (Plan View)"
            pg5Year.PeString.SubTitle = ""
            pg5Year.PeString.YAxisLabel = "Distance (ft)"
            pg5Year.PeString.XAxisLabel = "Time (yr)"
            pg5Year.PeString.TXAxisLabel = "Time (days)"
            pg5Year.PeGrid.LineControl = pgLifeCycle.PeGrid.LineControl
            pg5Year.PeUserInterface.Allow.Zooming = pgLifeCycle.PeUserInterface.Allow.Zooming
            ' Allowing user to pick out values by double clicking
            pg5Year.PeUserInterface.HotSpot.Data = pgLifeCycle.PeUserInterface.HotSpot.Data
            ' Formatting the bottom bar
            pg5Year.PeColor.BitmapGradientMode = pgLifeCycle.PeColor.BitmapGradientMode
            pg5Year.PeColor.QuickStyle = pgLifeCycle.PeColor.QuickStyle
            pg5Year.PeColor.GraphBackground = pgLifeCycle.PeColor.GraphBackground

            ' Adding in temporary annotation lines
            pg5Year.PeAnnotation.Line.XAxis(0) = 0.001
            pg5Year.PeAnnotation.Line.XAxisShow = True
            pg5Year.PeAnnotation.Line.XAxisType(0) = CType(10, LineAnnotationType)
            pg5Year.PeAnnotation.Line.XAxisColor(0) = Color.Red
            pg5Year.PeAnnotation.InFront = True          ' Better viewing

            ' Formatting the legend
            pg5Year.PeLegend.Style = CType(1, LegendStyle)
            pg5Year.PeLegend.Location = CType(3, LegendLocation)
            pg5Year.PeLegend.Show = True
            pg5Year.Visible = True

            ' Time to update the image
            pg5Year.Refresh()            ' Redraw
            pg5Year.PeFunction.ReinitializeResetImage()

        Catch ex As Exception
            WriteUnhandledError("Generate5Year", Me.Name, ex, "")
        End Try

    End Sub

    ' Generates large overview graph with every year (top left plot on screen)
    Private Sub GenerateTotalLifeCycle()

        Dim intTimeLength As Integer = m_arTime.Count
        Dim intPointsIndex As Integer = 0
        Dim intSubsetsIndex As Integer = 0
        Dim intLegendSubset As Integer = 0

        Try
            ' Setting up the graph
            pgLifeCycle.PeFunction.Reset()
            pgLifeCycle.PeConfigure.PrepareImages = True             ' Declare that images are being used for this cross-section window grapher.
            pgLifeCycle.PeConfigure.CacheBmp = True                  ' Caching the Bmp ensures fast, simple redraw on screen.

            pgLifeCycle.PeData.Subsets = 12

            ' Setting the graph so that layers are in tact
            For intSubsetsIndex = 0 To 5
                pgLifeCycle.PePlot.Methods(intSubsetsIndex) = SGraphPlottingMethods.Line
                pgLifeCycle.PePlot.SubsetLineTypes(intSubsetsIndex) = CType(12, LineType)
                pgLifeCycle.PePlot.Methods(intSubsetsIndex + 6) = SGraphPlottingMethods.Area
            Next

            pgLifeCycle.PeData.Points = intTimeLength         ' Declare the number of points per subset

            pgLifeCycle.PeGrid.Configure.ManualScaleControlY = Enums.ManualScaleControl.MinMax
            pgLifeCycle.PeGrid.Configure.ManualMinY = 0
            ' The Y maximum is the sum of each column's maximum, which is at least any stacked
            ' total, so the top of the stack never clips. Example: maxima 100, 8, 50, 16, 12, 40
            ' give 226.
            pgLifeCycle.PeGrid.Configure.ManualMaxY = GetMaxValue(m_arUplandWidth) + GetMaxValue(m_arBackOfDune) + GetMaxValue(m_arBermWidth) + GetMaxValue(m_arDuneWidth) + GetMaxValue(m_arFrontOfDune) + GetMaxValue(m_arScarping)

            pgLifeCycle.PeGrid.Configure.ManualScaleControlX = Enums.ManualScaleControl.MinMax
            pgLifeCycle.PeGrid.Configure.ManualMinX = 0
            ' Converting to years
            pgLifeCycle.PeGrid.Configure.ManualMaxX = System.Math.Round((CType(m_arTime(m_arTime.Count - 1), Double) / 365.25))
            ' Set up temporary annotation lines - this will later be used to highlight the current time
            pgLifeCycle.PeAnnotation.Show = True
            ' Populating the data arrays
            For intPointsIndex = 0 To (intTimeLength - 1)
                For intLegendSubset = 0 To (pgLifeCycle.PeData.Subsets - 1)
                    ' Every subset, line or area, shares the same X in years for a given point.
                    pgLifeCycle.PeData.X(intLegendSubset, intPointsIndex) = CType(m_arTime(intPointsIndex), Double) / 365.25
                Next

                ' Subsets 5 to 0 are cumulative tops, with upland at the bottom and berm on top.
                ' Example: widths 100, 8, 50, 4, 12, 30 (upland, back of dune, dune, front,
                ' scarping, berm) give tops 100, 108, 158, 162, 174, 204.
                pgLifeCycle.PeData.Y(5, intPointsIndex) = CType(m_arUplandWidth(intPointsIndex), Double)
                pgLifeCycle.PeData.Y(4, intPointsIndex) = CType(m_arBackOfDune(intPointsIndex), Double) + pgLifeCycle.PeData.Y(5, intPointsIndex)
                pgLifeCycle.PeData.Y(3, intPointsIndex) = CType(m_arDuneWidth(intPointsIndex), Double) + pgLifeCycle.PeData.Y(4, intPointsIndex)
                pgLifeCycle.PeData.Y(2, intPointsIndex) = CType(m_arFrontOfDune(intPointsIndex), Double) + pgLifeCycle.PeData.Y(3, intPointsIndex)
                pgLifeCycle.PeData.Y(1, intPointsIndex) = CType(m_arScarping(intPointsIndex), Double) + pgLifeCycle.PeData.Y(2, intPointsIndex)
                pgLifeCycle.PeData.Y(0, intPointsIndex) = CType(m_arBermWidth(intPointsIndex), Double) + pgLifeCycle.PeData.Y(1, intPointsIndex)

                pgLifeCycle.PeData.Y(11, intPointsIndex) = pgLifeCycle.PeData.Y(5, intPointsIndex)
                pgLifeCycle.PeData.Y(10, intPointsIndex) = pgLifeCycle.PeData.Y(4, intPointsIndex)
                pgLifeCycle.PeData.Y(9, intPointsIndex) = pgLifeCycle.PeData.Y(3, intPointsIndex)
                pgLifeCycle.PeData.Y(8, intPointsIndex) = pgLifeCycle.PeData.Y(2, intPointsIndex)
                pgLifeCycle.PeData.Y(7, intPointsIndex) = pgLifeCycle.PeData.Y(1, intPointsIndex)
                pgLifeCycle.PeData.Y(6, intPointsIndex) = pgLifeCycle.PeData.Y(0, intPointsIndex)
            Next

            pgLifeCycle.PePlot.DataShadows = DataShadows.None
            ' Formatting colors
            pgLifeCycle.PeColor.SubsetColors(0) = Color.Black
            pgLifeCycle.PeColor.SubsetColors(1) = Color.Black
            pgLifeCycle.PeColor.SubsetColors(2) = Color.Black
            pgLifeCycle.PeColor.SubsetColors(3) = Color.Black
            pgLifeCycle.PeColor.SubsetColors(4) = Color.Black
            pgLifeCycle.PeColor.SubsetColors(5) = Color.Black
            pgLifeCycle.PeColor.SubsetColors(11) = Color.Green
            pgLifeCycle.PeColor.SubsetColors(10) = Color.Tan
            pgLifeCycle.PeColor.SubsetColors(9) = Color.Wheat
            pgLifeCycle.PeColor.SubsetColors(8) = Color.Tan
            pgLifeCycle.PeColor.SubsetColors(7) = Color.Red
            pgLifeCycle.PeColor.SubsetColors(6) = Color.Cornsilk
            ' Formatting headings
            pgLifeCycle.PeString.SubsetLabels(11) = "Upland Width"
            pgLifeCycle.PeString.SubsetLabels(10) = "Back of Dune"
            pgLifeCycle.PeString.SubsetLabels(9) = "Dune Width"
            pgLifeCycle.PeString.SubsetLabels(8) = "Front of Dune"
            pgLifeCycle.PeString.SubsetLabels(7) = "Scarping"
            pgLifeCycle.PeString.SubsetLabels(6) = "Berm Width"

            ' The legend lists only the area subsets 6 to 11.
            For intSubsetsIndex = 0 To ((pgLifeCycle.PeData.Subsets / 2) - 1)
                pgLifeCycle.PeLegend.SubsetsToLegend(intSubsetsIndex) = pgLifeCycle.PeData.Subsets / 2 + intSubsetsIndex
            Next
            ' Allowing cursor to appear when hovering in plot
            pgLifeCycle.PeUserInterface.Cursor.PromptTracking = True
            pgLifeCycle.PeUserInterface.Cursor.PromptStyle = CType(3, CursorPromptStyle)
            pgLifeCycle.PeUserInterface.Cursor.PromptLocation = CType(0, CursorPromptLocation)

            ' Adding in titles and axis labels
            pgLifeCycle.PeString.MainTitle = "Total Life Cycle (Plan View)"
            pgLifeCycle.PeString.SubTitle = ""
            pgLifeCycle.PeString.YAxisLabel = "Distance (ft)"
            pgLifeCycle.PeString.XAxisLabel = "Time (yr)"
            pgLifeCycle.PeGrid.LineControl = CType(3, GridLineControl)
            ' Allowing user to zoom in
            pgLifeCycle.PeUserInterface.Allow.Zooming = CType(3, AllowZooming)
            ' Formatting the bottom bar
            pgLifeCycle.PeColor.BitmapGradientMode = False
            pgLifeCycle.PeColor.QuickStyle = CType(5, QuickStyle)
            pgLifeCycle.PeColor.GraphBackground = Color.SteelBlue

            ' Adding in temporary annotation lines
            pgLifeCycle.PeAnnotation.Line.XAxis(0) = 0.01
            pgLifeCycle.PeAnnotation.Line.XAxisShow = True
            pgLifeCycle.PeAnnotation.Line.XAxisType(0) = CType(10, LineAnnotationType)
            pgLifeCycle.PeAnnotation.Line.XAxisColor(0) = Color.Red
            pgLifeCycle.PeAnnotation.InFront = True          ' Better viewing

            ' Formatting the legend
            pgLifeCycle.PeLegend.Style = CType(1, LegendStyle)
            pgLifeCycle.PeLegend.Location = CType(3, LegendLocation)
            pgLifeCycle.PeLegend.Show = True
            pgLifeCycle.Visible = True


            ' Time to update the image
            pgLifeCycle.PeFunction.ReinitializeResetImage()
            pgLifeCycle.Refresh()            ' Redraw


        Catch ex As Exception
            WriteUnhandledError("GenerateTotalLifeCycle", Me.Name, ex, "")
        End Try
    End Sub

    ' The upper middle image's cross-sectional view
    Private Sub GenerateProfile(Optional ByVal dblTime As Double = 0)
        Dim intTimeIndex As Integer = 0
        Dim intSubsetsIndex As Integer = 0
        Dim intTimeArrayIndex As Integer = 0

        Try
            ' Setting the time index
            For intSubsetsIndex = m_intTimeIndex To m_arTime.Count - 1
                If (CType(m_arTime(intSubsetsIndex), Double) / 365.25 > dblTime) Then
                    If (intSubsetsIndex = 0) Then
                        m_intTimeIndex = 0
                    Else
                        m_intTimeIndex = intSubsetsIndex - 1
                    End If
                    Exit For
                End If
            Next
            ' Clamps the start so that index, index + 1 and index + 2 all exist for the current,
            ' next and second-next profiles. Example: with 10 events and an index of 8, the window
            ' starts at 7. With fewer than three events, the start is 0 and the missing later
            ' profiles are skipped below.
            If (m_intTimeIndex + 2 < m_arTime.Count) Then
                intTimeIndex = m_intTimeIndex
            Else
                intTimeIndex = Math.Max(m_arTime.Count - 3, 0)
            End If

            'Generating the graph
            pgProfile.PeFunction.Reset()
            pgProfile.PeConfigure.PrepareImages = True
            pgProfile.PeConfigure.CacheBmp = True

            pgProfile.PeData.Subsets = 4
            pgProfile.PePlot.Method = SGraphPlottingMethod.Line
            pgProfile.PePlot.Methods(0) = SGraphPlottingMethods.Line
            pgProfile.PePlot.Methods(1) = SGraphPlottingMethods.Line
            pgProfile.PePlot.Methods(2) = SGraphPlottingMethods.Line
            pgProfile.PePlot.Methods(3) = SGraphPlottingMethods.Line
            pgProfile.PeData.Points = 8


            For intSubsetsIndex = pgProfile.PeData.Subsets - 1 To 0 Step -1

                ' Subset 3 always draws the first event (index 0), whatever the current time.
                If intSubsetsIndex = pgProfile.PeData.Subsets - 1 Then
                    intTimeArrayIndex = 0
                    pgProfile.PeString.SubsetLabels(intSubsetsIndex) = "Initial Profile"
                Else
                    ' Subset 2 takes the window start, subset 1 the next event and subset 0 the
                    ' one after it. So index + 2 - subset maps 2 to +0, 1 to +1 and 0 to +2.
                    intTimeArrayIndex = intTimeIndex + 2 - intSubsetsIndex
                    If intTimeArrayIndex > m_arTime.Count - 1 Then
                        Exit For
                    End If
                    Select Case intSubsetsIndex
                        Case 2
                            pgProfile.PeString.SubsetLabels(intSubsetsIndex) = "Current Profile = "
                            ' This label shows the requested time in days, not the time of the
                            ' event being drawn.
                            pgProfile.PeString.SubsetLabels(intSubsetsIndex) = pgProfile.PeString.SubsetLabels(intSubsetsIndex) & (dblTime * 365.25).ToString
                        Case 1
                            pgProfile.PeString.SubsetLabels(intSubsetsIndex) = "Next Event = "
                            pgProfile.PeString.SubsetLabels(intSubsetsIndex) = pgProfile.PeString.SubsetLabels(intSubsetsIndex) & m_arTime(intTimeArrayIndex)
                        Case 0
                            pgProfile.PeString.SubsetLabels(intSubsetsIndex) = "Second Next Event = "
                            pgProfile.PeString.SubsetLabels(intSubsetsIndex) = pgProfile.PeString.SubsetLabels(intSubsetsIndex) & m_arTime(intTimeArrayIndex)
                    End Select
                End If

                pgProfile.PeData.X(intSubsetsIndex, 0) = 0.1
                pgProfile.PeData.Y(intSubsetsIndex, 0) = m_dblUplandElevation

                pgProfile.PeData.X(intSubsetsIndex, 1) = CType(m_arUplandWidth(intTimeArrayIndex), Double)
                pgProfile.PeData.Y(intSubsetsIndex, 1) = m_dblUplandElevation

                pgProfile.PeData.X(intSubsetsIndex, 2) = CType(m_arUplandWidth(intTimeArrayIndex), Double) + CType(m_arBackOfDune(intTimeArrayIndex), Double)
                pgProfile.PeData.Y(intSubsetsIndex, 2) = CType(m_arDuneHeight(intTimeArrayIndex), Double)

                pgProfile.PeData.X(intSubsetsIndex, 3) = pgProfile.PeData.X(intSubsetsIndex, 2) + CType(m_arDuneWidth(intTimeArrayIndex), Double)
                pgProfile.PeData.Y(intSubsetsIndex, 3) = CType(m_arDuneHeight(intTimeArrayIndex), Double)

                pgProfile.PeData.X(intSubsetsIndex, 4) = pgProfile.PeData.X(intSubsetsIndex, 3) + CType(m_arFrontOfDune(intTimeArrayIndex), Double)
                ' Top of the scarped face: berm elevation plus dune slope times scarped run.
                ' Example: berm 6, slope 0.5, scarping 12 gives 12. With no scarping this equals
                ' the berm elevation, and point 5 coincides with it.
                pgProfile.PeData.Y(intSubsetsIndex, 4) = m_dblBermElevation + m_arDuneSlope(intTimeArrayIndex) * m_arScarping(intTimeArrayIndex)

                ' Same X as point 4, so the scarp is drawn as a vertical drop to the berm.
                pgProfile.PeData.X(intSubsetsIndex, 5) = pgProfile.PeData.X(intSubsetsIndex, 4)
                pgProfile.PeData.Y(intSubsetsIndex, 5) = m_dblBermElevation

                pgProfile.PeData.X(intSubsetsIndex, 6) = pgProfile.PeData.X(intSubsetsIndex, 5) + CType(m_arBermWidth(intTimeArrayIndex), Double)
                pgProfile.PeData.Y(intSubsetsIndex, 6) = m_dblBermElevation

                ' Foreshore toe: berm elevation divided by foreshore slope, measured past the berm
                ' end. Example: 6 / 0.1 = 60 ft.
                pgProfile.PeData.X(intSubsetsIndex, 7) = pgProfile.PeData.X(intSubsetsIndex, 6) + m_dblBermElevation / m_dblForeshoreSlope
                pgProfile.PeData.Y(intSubsetsIndex, 7) = 0.1
            Next

            pgProfile.PeColor.SubsetColors(3) = Color.Black
            pgProfile.PeColor.SubsetColors(2) = Color.Blue
            pgProfile.PeColor.SubsetColors(1) = Color.Red
            pgProfile.PeColor.SubsetColors(0) = Color.Green

            For intSubsetsIndex = pgProfile.PeData.Subsets - 1 To 0 Step -1
                ' The legend lists subsets in reverse so "Initial Profile" (subset 3) comes first.
                ' It gets a different line type from the other three.
                pgProfile.PeLegend.SubsetsToLegend(pgProfile.PeData.Subsets - 1 - intSubsetsIndex) = intSubsetsIndex
                If intSubsetsIndex = pgProfile.PeData.Subsets - 1 Then
                    pgProfile.PeLegend.SubsetLineTypes(intSubsetsIndex) = CType(4, LineType)
                Else
                    pgProfile.PeLegend.SubsetLineTypes(intSubsetsIndex) = CType(9, LineType)
                End If
            Next

            ' Allow mouse over cursor
            pgProfile.PeUserInterface.Cursor.PromptTracking = True
            pgProfile.PeUserInterface.Cursor.PromptStyle = CType(3, CursorPromptStyle)
            pgProfile.PeUserInterface.Cursor.PromptLocation = CType(0, CursorPromptLocation)

            'Formatting texts
            pgProfile.PeString.MainTitle = "Profile View"
            pgProfile.PeString.SubTitle = ""
            pgProfile.PeString.YAxisLabel = "Elevation (ft)"
            pgProfile.PeString.XAxisLabel = "Cross Shore Distance (ft)"

            ' Formatting gridlines and allow zooming
            pgProfile.PeGrid.LineControl = CType(3, GridLineControl)
            pgProfile.PeUserInterface.Allow.Zooming = CType(3, AllowZooming)

            ' Formatting for bottom bar
            pgProfile.PeColor.BitmapGradientMode = False
            pgProfile.PeColor.QuickStyle = CType(5, QuickStyle)
            pgProfile.PeColor.GraphBackground = Color.White

            'Formatting the legend
            pgProfile.PeLegend.Location = CType(0, LegendLocation)
            pgProfile.PeLegend.Style = CType(1, LegendStyle)
            pgProfile.PeLegend.Show = True
            pgProfile.Visible = True

            ' Redraw
            pgProfile.PeFunction.ReinitializeResetImage()
            pgProfile.Refresh()

        Catch ex As Exception
            WriteUnhandledError("GenerateProfile", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub frmAnimation_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        Try
            ' Clears the shared reference in clsFormInstances when this form closes.
            clsFormInstances.AnimationViewer = Nothing

        Catch ex As Exception
            WriteUnhandledError("frmAnimation_Closed", Me.Name, ex, "")
        End Try

    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        ' The button text is the play state: "Run" means stopped.
        If (btnRun.Text = "Run") Then
            btnRun.Text = "Stop"
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
            btnRun.Text = "Run"
        End If

    End Sub

    ' Cleans up the GUI when a reset is necessary
    Private Sub ResetControls()

        m_dblRealTimeCounter = 0
        m_intIteration = 0
        m_blnRecordAVI = False
        btnRun.Text = "Run"
        ToggleControls(False)

    End Sub

    Private Sub ToggleControls(ByVal blnEnabled As Boolean)

        btnRun.Enabled = blnEnabled
        btnSeek.Enabled = blnEnabled
        txtSeekPosition.Enabled = blnEnabled
        btnStepNextEvent.Enabled = blnEnabled
        btnStepPrevEvent.Enabled = blnEnabled
        btnCreateAVI.Enabled = blnEnabled

    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim dblTime As Double = 0
        Try

            ' Timer1 fires every 40 ms and advances m_intStep (30) days per tick. That is about 25
            ' ticks a second, or 750 days (about 2.05 years) of simulated time per second. Past
            ' the life-cycle X maximum, playback wraps to 0. m_intTimeIndex is reset with it
            ' because the profile search only moves forward.
            dblTime = m_dblRealTimeCounter / 365.25
            If (dblTime > pgLifeCycle.PeGrid.Configure.ManualMaxX) Then
                m_dblRealTimeCounter = 0
                m_intTimeIndex = 0
                dblTime = 0
            End If

            DrawGraphs(dblTime)

            ' The counter advances after drawing, so the first frame drawn is time 0.
            m_dblRealTimeCounter += m_intStep

        Catch oOuterEx As Exception
            WriteUnhandledError("Timer1_Tick", Me.Name, oOuterEx, "")
        End Try

    End Sub

    Private Sub btnSeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeek.Click

        Dim strTextBoxValue As String = ""
        Dim dblYear As Double = 0

        Try

            strTextBoxValue = txtSeekPosition.Text.Trim() ' Trimming spaces from the input

            If (strTextBoxValue <> "") Then ' Checking if anything input
                Try
                    dblYear = Convert.ToDouble(strTextBoxValue) 'converting the string value to a double
                Catch ex As Exception
                    MessageBox.Show("Please enter an integer or decimal value representing the " & vbNewLine & "time (in years) you would like to move to.",
                                    "Attention",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End Try

                ' The range check uses the same rounded X maximum as playback.
                If (dblYear < 0) OrElse (dblYear > (pgLifeCycle.PeGrid.Configure.ManualMaxX)) Then
                    MessageBox.Show("You have entered a year outside of the selected life cycle range.",
                                    "Attention",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' PerformClick goes through btnRun_Click, so the button label returns to "Run" as
                ' the timer stops.
                If Timer1.Enabled = True Then btnRun.PerformClick() '"Stops" the function, if it is being currently run in the timer
                ' Set the time according to what the user input and then redraw 
                m_dblRealTimeCounter = dblYear * 365.25 ' Converting from years to days
                m_intTimeIndex = 0
                DrawGraphs(dblYear)
            End If

        Catch ex As Exception
            WriteUnhandledError("btnSeek_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub btnStepNextEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStepNextEvent.Click
        Dim dblYear As Double = 0

        Try

            If Timer1.Enabled = True Then btnRun.PerformClick() ' If animating, press "stop animation"
            ' After stepping, the profile search starts at the new index. When event times are
            ' distinct, it lands back on that index, so the current profile is the chosen event.
            ' Stepping past the last event wraps to the first.
            m_intTimeIndex += 1 ' Increment the time
            If (m_intTimeIndex > m_arTime.Count - 1) Then ' If moved to the end of the life cycle, return to the beginning
                m_dblRealTimeCounter = 0
                m_intTimeIndex = 0
                dblYear = 0
            End If
            m_dblRealTimeCounter = m_arTime(m_intTimeIndex) ' Set the time
            dblYear = m_dblRealTimeCounter / 365.25
            DrawGraphs(dblYear) ' Redraw the graphs
        Catch ex As Exception
            WriteUnhandledError("btnStepNextEvent_Click", Me.Name, ex, "")
        End Try

    End Sub

    Private Function CreateAVI(ByVal strAVIFileName As String) As Boolean

        Dim blnSucceeded As Boolean = False
        Dim intFPS As Integer
        Dim dblCurrentTime As Double = 0

        Try
            ' Toggle the controls
            ToggleControls(False)
            cboIteration.Enabled = False
            cboReach.Enabled = False
            cboScenario.Enabled = False
            pbNoImage.Visible = True

            ' Now let's set up what we do next (similar to btnRun_Click() function (basically clicking the "Run" button), but ultimately simpler)
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            m_blnRecordAVI = True

            ' Initialize the AVIWriter object and open the new animation filename for writing the images
            m_AVIWriter = New AviWriter

            ' Set the number of frames per second (with 1 second = 1000 milliseconds)
            intFPS = CType(1000 / Timer1.Interval, Integer)
            ' Frames are written at 15 per second, so each second of video covers 15 × 30 = 450
            ' days.
            m_AVIWriter.Open(strAVIFileName, 15)

            ' Initialize the timer counters and current time
            m_dblRealTimeCounter = 0
            m_intTimeIndex = 0
            dblCurrentTime = 0

            ' The AVI will be generated in much the same way the btnRun() button works (assume it is just the images)
            While dblCurrentTime <= pgLifeCycle.PeGrid.Configure.ManualMaxX

                dblCurrentTime = m_dblRealTimeCounter / 365.25

                DrawGraphs(dblCurrentTime)

                ' Exit Function still runs the Finally block, so the writer is closed and
                ' CreateAVI returns False.
                If (AddImage() = False) Then Exit Function

                m_dblRealTimeCounter += m_intStep

            End While

            blnSucceeded = True

        Catch ex As Exception
            WriteUnhandledError("CreateAVI", Me.Name, ex, "")
        Finally

            ' Close the AVIWriter object after we're done writing images
            m_AVIWriter.Close()

            ' Reset the time index and current time to the beginning
            m_intTimeIndex = 0
            m_dblRealTimeCounter = 0
            ' Leaves the charts showing time 0 after recording.
            DrawGraphs(0)

            Me.Enabled = True
            pbNoImage.Visible = False
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' Also re-enable other combos/buttons while not animating
            m_dblRealTimeCounter = 0
            m_intTimeIndex = 0
            ToggleControls(True)
            cboIteration.Enabled = True
            cboReach.Enabled = True
            cboScenario.Enabled = True
            m_blnRecordAVI = False

            CreateAVI = blnSucceeded

        End Try

    End Function
    Private Function AddImage() As Boolean

        Dim blnSucceeded As Boolean = False
        Dim bmpFrame As Bitmap
        Dim objGraphics As Drawing.Graphics
        Dim imgLifeCycle, img3Year, imgProfile, imgFiller As Drawing.Image
        Try
            ' The frame is as wide as the life-cycle chart (782) and as tall as the three charts
            ' stacked (232 + 200 + 200 = 632). The profile goes on top, the 5-year window in the
            ' middle and the life cycle at the bottom.
            bmpFrame = New Bitmap(pgLifeCycle.Width, pgLifeCycle.Height + pgProfile.Height + pg5Year.Height)
            ' Frames are built from each chart's PeFunction.Image rather than from a capture of
            ' the form.
            imgLifeCycle = pgLifeCycle.PeFunction.Image.BitmapToImage(pgLifeCycle.Width, pgLifeCycle.Height)
            img3Year = pg5Year.PeFunction.Image.BitmapToImage(pg5Year.Width, pg5Year.Height)
            imgProfile = pgProfile.PeFunction.Image.BitmapToImage(pgProfile.Width, pgProfile.Height)
            objGraphics = Graphics.FromImage(bmpFrame)

            ' The filler is read from the application folder on every frame. If it is missing,
            ' AddImage returns False and the AVI keeps only the frames already written.
            If File.Exists(Application.StartupPath & "\FormBackgroundFiller.bmp") Then
                imgFiller = Image.FromFile(Path.Combine(Application.StartupPath, "FormBackgroundFiller.bmp"))
            Else
                MessageBox.Show("Cannot find image 'FormBackgroundFiller.bmp'. Exiting Method.",
                                "File Missing",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Function
            End If

            ' Set the clip region so we can draw one image, directly (overwriting) the upper left portion of the one, and then the lower)
            objGraphics.SetClip(New RectangleF(0, 0, pgProfile.Width, pgProfile.Height))
            objGraphics.DrawImage(imgProfile, 0, 0, pgProfile.Width, pgProfile.Height)
            ' Adding the grey background/filler rectangle
            objGraphics.SetClip(New RectangleF(imgProfile.Width, 0, bmpFrame.Width - pgProfile.Width, pgProfile.Height))
            objGraphics.DrawImage(imgFiller, imgProfile.Width, 0, bmpFrame.Width - pgProfile.Width, pgProfile.Height)

            objGraphics.SetClip(New RectangleF(0, pgProfile.Height, bmpFrame.Width, pg5Year.Height))
            ' Both lower images are drawn at frame width. At designer sizes both are 782 px wide,
            ' so they are not scaled.
            objGraphics.DrawImage(img3Year, 0, pgProfile.Height, bmpFrame.Width, pg5Year.Height)

            objGraphics.SetClip(New RectangleF(0, pgProfile.Height + pg5Year.Height, bmpFrame.Width, pgLifeCycle.Height))
            objGraphics.DrawImage(imgLifeCycle, 0, pgProfile.Height + pg5Year.Height, bmpFrame.Width, pgLifeCycle.Height)

            ' Dispose the images to save space
            imgLifeCycle.Dispose()
            img3Year.Dispose()
            imgProfile.Dispose()
            imgFiller.Dispose()

            ' Add the composed frame to the AVI
            m_AVIWriter.AddFrame(bmpFrame)

            ' Release the picture objects from memory
            bmpFrame.Dispose()
            objGraphics.Dispose()

            blnSucceeded = True

        Catch ex As Exception
            WriteUnhandledError("AddImage", Me.Name, ex, "")
        Finally
            If imgLifeCycle IsNot Nothing Then imgLifeCycle.Dispose()
            If img3Year IsNot Nothing Then img3Year.Dispose()
            If imgProfile IsNot Nothing Then imgProfile.Dispose()
            If imgFiller IsNot Nothing Then imgFiller.Dispose()
            If objGraphics IsNot Nothing Then objGraphics.Dispose()
            If bmpFrame IsNot Nothing Then bmpFrame.Dispose()
        End Try

        AddImage = blnSucceeded

    End Function

    Private Sub DrawGraphs(ByVal dblCurrentTime As Double)
        Try
            'change the cursors in graphs
            pgLifeCycle.PeAnnotation.Line.XAxis(0) = dblCurrentTime
            ' Keeps the current time centered. Example: time 10 shows 7.5 to 12.5 years.
            pg5Year.PeGrid.Configure.ManualMaxX = dblCurrentTime + 2.5
            pg5Year.PeGrid.Configure.ManualMinX = dblCurrentTime - 2.5
            pg5Year.PeAnnotation.Line.XAxis(0) = IIf(dblCurrentTime = 0, 0.001, dblCurrentTime)

            GenerateProfile(dblCurrentTime)

            'update the graphs
            pgLifeCycle.PeFunction.ReinitializeResetImage()
            pgLifeCycle.Refresh()
            pg5Year.PeFunction.ReinitializeResetImage()
            pg5Year.Refresh()
            pgProfile.PeFunction.ReinitializeResetImage()
            pgProfile.Refresh()

        Catch ex As Exception
            WriteUnhandledError("DrawGraphs", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub btnStepPrevEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStepPrevEvent.Click
        Dim dblYear As Double = 0

        Try
            If Timer1.Enabled = True Then
                btnRun.PerformClick()
            End If
            ' Steps back from the time shown (the life-cycle cursor, in years), which after Seek or Run
            ' lies between events, to the last event before it. Events at the shown time are all
            ' stepped over: the profile search would move forward again to the last of them.
            ' After a load the cursor stands at 0.01 while the profile shows the counter's time 0; during
            ' Run the counter is a step ahead of the cursor. The earlier of the two is the time shown.
            Dim dblShownYear As Double = Math.Min(pgLifeCycle.PeAnnotation.Line.XAxis(0), m_dblRealTimeCounter / 365.25)
            m_intTimeIndex = m_arTime.Count - 1
            Do While m_intTimeIndex >= 0 AndAlso m_arTime(m_intTimeIndex) / 365.25 >= dblShownYear
                m_intTimeIndex -= 1
            Loop
            If (m_intTimeIndex < 0) Then
                ' Stepping before the first event wraps to the last.
                m_intTimeIndex = m_arTime.Count - 1
            End If
            m_dblRealTimeCounter = m_arTime(m_intTimeIndex)
            dblYear = m_dblRealTimeCounter / 365.25
            DrawGraphs(dblYear)
        Catch ex As Exception
            WriteUnhandledError("btnStepPrevEvent_Click", Me.Name, ex, "")
        End Try

    End Sub

    Private Sub btnCreateAVI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateAVI.Click

        Dim strFolder As String = ""

        Try
            ' Use the project directory if a database is open, otherwise the root of the C: drive
            If strDatabaseFilePath <> "" Then
                strFolder = GetCurrentProjectDirectoryPath()
            Else
                strFolder = "C:\"
            End If
            ' Now, save to the file
            With SaveFileDialog1
                .Title = "Save File As"
                ' To filter more filetypes, add these to the filter list:
                .Filter = "AVI (*.avi)|*.avi"
                .FilterIndex = 1
                .InitialDirectory = strFolder
                ' Default name, e.g. "Base_3_2.avi" for scenario Base, reach 3, iteration 2.
                .FileName = m_strScenarioName & "_" & m_strReach & "_" & m_intIteration.ToString & ".avi"
                ' Add the extension to the filename if it does not already exist
                .AddExtension = True

                ' Any dialog result other than Cancel proceeds.
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then

                    MessageBox.Show("Please be patient while an AVI is constructed.",
                                    "Information",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)

                    If Not CreateAVI(.FileName) Then
                        MessageBox.Show("A problem occurred and the AVI file was not generated.",
                                        "Attention",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        MessageBox.Show("File created successfully.",
                                        "Information",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    End If
                End If

            End With
        Catch ex As Exception
            WriteUnhandledError("btnCreateAVI_Click", Me.Name, ex, "")
        End Try

    End Sub

    Private Sub cboSLC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSLC.SelectedIndexChanged

        ' Ignores selection changes while the scenario combo holds only the placeholder.
        If cboScenario.Enabled Then
            Dim strScenarioShortName As String = CType(cboSLC.SelectedItem, clsItemData).DisplayValue
            Dim strConstant As String = ""
            If (strScenarioShortName = "Low") Then
                strConstant = "_L"
            ElseIf (strScenarioShortName = "Intermediate") Then
                strConstant = "_I"
            ElseIf (strScenarioShortName = "High") Then
                strConstant = "_H"
            End If

            ' Example: scenario "Base" with Intermediate gives "Base_I_MorphologyTimeLine.csv".
            ' Any other display value adds no suffix.
            m_strMorphologyTimelinePath = m_strDirectoryPath & "\" & m_strScenarioName & strConstant & "_MorphologyTimeLine.csv"
            m_strMorphologyConstantsPath = m_strDirectoryPath & "\" & m_strScenarioName & strConstant & "_MorphologyConstants.csv"

            ClearGraphs()
            ' Reset the controls
            ResetControls()

            ' Both files must exist before any query. Otherwise the reach and iteration combos are
            ' emptied and disabled.
            If Not File.Exists(m_strMorphologyTimelinePath) OrElse Not File.Exists(m_strMorphologyConstantsPath) Then
                cboIteration.Items.Clear()
                cboReach.Items.Clear()
                cboReach.ResetText()
                cboIteration.ResetText()
                cboIteration.Enabled = False
                cboReach.Enabled = False

                MessageBox.Show("One or both of the required files ( _MorphologyTimeline.csv or _MorphologyConstants.csv ) " & vbNewLine &
                                "do not exist for the selected scenario. Animation cannot be run.",
                                "Attention",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Populate the reaches combo for the selected scenario
            PopulateReachesCombo(m_strMorphologyTimelinePath)

            Dim intCount As Integer = 0
            ' PopulateReachesCombo has already run once just above. Each pass here calls it again
            ' before the count is tested, so a failing file is read up to eleven more times.
            While Not PopulateReachesCombo(m_strMorphologyTimelinePath) AndAlso intCount < 10
                intCount = intCount + 1
            End While
            If intCount >= 10 Then
                MessageBox.Show("Unable to retrieve available reaches!",
                                "Attention",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    Private Sub frmAnimation_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        OpenHelpFile(Me, "37")
    End Sub

#End Region

    ''' <summary>
    ''' Returns the largest value from a sorted copy, leaving the caller's list unchanged. An empty
    ''' list gives 0.
    ''' </summary>
    Private Function GetMaxValue(arrList As List(Of Double)) As Double

        Dim sortedArray As List(Of Double) = New List(Of Double)(arrList)
        sortedArray.Sort()
        sortedArray.Reverse()
        If sortedArray.Count > 0 Then
            GetMaxValue = CType(sortedArray(0), Double)
        Else
            GetMaxValue = 0
        End If

    End Function

End Class
