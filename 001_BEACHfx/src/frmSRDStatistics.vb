' Builds a plain-text statistics report from the storm response tables when the form loads, writes
' it into a rich text box, and lets the user save it as an RTF file, copy its text or print it.
' The load handler opens a connection through connectToData and reads the profile IDs that appear
' in tblStormResponse. For each profile it appends counts of distinct values, response totals and
' min/max ranges, then lists profiles with no responses and gives totals for the whole table.
' Printing shares the myReader field: cmdPrint_Click fills it with the report text before starting
' the print job. Each PrintPage call then consumes as many lines as fit on one page. Exceptions in
' each handler go to WriteUnhandledError and do not propagate.
Imports System.Drawing.Printing
Imports System.Data.OleDb

Public Class frmSRDStatistics

#Region " Form Elements"
    ''' <summary>
    ''' Holds the report text between cmdPrint_Click and the PrintPage handler; each page resumes
    ''' reading where the previous page stopped.
    ''' </summary>
    Dim myReader As System.IO.StringReader

#End Region


#Region " Form Events"
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch excpError As Exception
            WriteUnhandledError("cmdClose_Click", Me.Name, excpError, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a file name and writes the box contents there. RichTextBox.SaveFile with only a
    ''' path writes Rich Text Format, which matches the .rtf filter. Cancelling the dialog writes
    ''' nothing.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            Dim strFileName As String

            With sdlgSaveOutput
                .Title = "Save SRD Statistics"
                .Filter = "Rich Text Format .rtf File (*.rtf)|*.rtf"
                .FilterIndex = 1
                'use current directory on ShowDialog

                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    strFileName = .FileName
                    rtbSRDStatistics.SaveFile(strFileName)
                End If

            End With
        Catch excpError As Exception
            WriteUnhandledError("cmdSave_Click", Me.Name, excpError, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies only the plain Text of the report, so any formatting in the box does not reach the
    ''' clipboard.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Try
            Clipboard.SetDataObject(Me.rtbSRDStatistics.Text)
        Catch excpError As Exception
            WriteUnhandledError("cmdCopy_Click", Me.Name, excpError, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the whole report once, appending to whatever the box already holds. If connectToData
    ''' returns False nothing is written. An exception stops the report at that point and leaves the
    ''' lines already appended; the Finally block still closes the connection.
    ''' </summary>
    Private Sub frmSRDStatistics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'look for storm response table
        Dim strSQL As String = ""
        Dim cnData As System.Data.OleDb.OleDbConnection = Nothing
        Dim cmdDataCommand As System.Data.OleDb.OleDbCommand = Nothing
        Dim rdrData As System.Data.OleDb.OleDbDataReader = Nothing
        Dim intNumStormsPerProfile As Integer = 0
        Dim intCatastrophicEvents As Integer = 0
        Dim intTotalStormResponses As Integer = 0
        ' Profile IDs and descriptions are gathered into these lists first. The reader over the
        ' profile query is then closed before the same command runs the per-profile queries, since
        ' an OleDb connection allows only one open data reader at a time.
        Dim arlProfileIDs As New ArrayList
        Dim arlProfileDescriptions As New ArrayList

        Try

            cnData = New System.Data.OleDb.OleDbConnection
            cmdDataCommand = New System.Data.OleDb.OleDbCommand

            If connectToData(cnData, "") = True Then
                Me.rtbSRDStatistics.AppendText("*************************************************************************" & vbNewLine)
                Me.rtbSRDStatistics.AppendText("'SRD Statistics" & vbNewLine)
                Me.rtbSRDStatistics.AppendText("'" & Now.ToLongDateString & vbNewLine)
                Me.rtbSRDStatistics.AppendText("*************************************************************************" & vbNewLine & vbNewLine)
                cmdDataCommand.Connection = cnData
                'get the list of profiles modeled
                strSQL = "SELECT DISTINCT sr.ProfileID, p.ProfileDescription " & _
                            "FROM tblStormResponse sr LEFT OUTER JOIN " & _
                            "tblProfile p ON sr.ProfileID = p.ProfileID"

                ' The LEFT OUTER JOIN keeps every profile ID found in the storm responses, even
                ' one with no tblProfile row. Such a row gets a null description, which is
                ' replaced below by placeholder text.
                cmdDataCommand.CommandText = strSQL

                rdrData = cmdDataCommand.ExecuteReader

                Dim intProfileID As Integer
                Dim strProfileDescription As String
                Dim intProfile As Integer = 0

                With rdrData
                    While .Read()
                        ' IIf evaluates both branches, which does no harm here because Item
                        ' returns DBNull rather than throwing. A null ProfileID is stored as -1,
                        ' and the per-profile queries then filter on ProfileID = -1.
                        arlProfileIDs.Add(IIf(IsDBNull(rdrData.Item("ProfileID")), -1, rdrData.Item("ProfileID")))
                        arlProfileDescriptions.Add(IIf(IsDBNull(rdrData.Item("ProfileDescription")), "PROFILE NOT FOUND IN IDB", rdrData.Item("ProfileDescription")))
                    End While
                    .Close()
                End With

                'loop through ArrayList of Profile ID's
                For intProfile = 0 To arlProfileIDs.Count - 1
                    intProfileID = CInt(arlProfileIDs(intProfile))
                    strProfileDescription = CStr(arlProfileDescriptions(intProfile))

                    Me.rtbSRDStatistics.AppendText("Analysis of SRD Statistics for Profile ID: " & intProfileID & _
                                                    vbTab & " Profile Description: " & strProfileDescription & vbNewLine & vbNewLine)

                    'get distinct PreStorm Berm Width values
                    strSQL = "SELECT DISTINCT " & _
                                "tblStormResponse.PreStormBermWidth " & _
                                "FROM tblStormResponse  WHERE tblStormResponse.ProfileID = " & intProfileID

                    cmdDataCommand.CommandText = strSQL
                    rdrData = cmdDataCommand.ExecuteReader
                    ' Each distinct count is made by reading the rows one by one. For example,
                    ' berm widths 10, 10 and 20 for a profile give two distinct rows and a count
                    ' of 2. The same counter serves all four counts and is reset before each one.
                    intNumStormsPerProfile = 0
                    While rdrData.Read
                        intNumStormsPerProfile += 1
                    End While
                    rdrData.Close()
                    Me.rtbSRDStatistics.AppendText("Number of unique Pre-Storm Berm Widths found: " & intNumStormsPerProfile & vbNewLine)

                    'get distinct PreStorm Dune Width values
                    strSQL = "SELECT DISTINCT " & _
                                "tblStormResponse.PreStormDuneWidth " & _
                                "FROM tblStormResponse  WHERE tblStormResponse.ProfileID = " & intProfileID

                    cmdDataCommand.CommandText = strSQL
                    rdrData = cmdDataCommand.ExecuteReader
                    intNumStormsPerProfile = 0
                    While rdrData.Read
                        intNumStormsPerProfile += 1
                    End While
                    rdrData.Close()
                    Me.rtbSRDStatistics.AppendText("Number of unique Pre-Storm Dune Widths found: " & intNumStormsPerProfile & vbNewLine)

                    'get distinct PreStorm Dune Height values
                    strSQL = "SELECT DISTINCT " & _
                                "tblStormResponse.PreStormDuneHeight " & _
                                "FROM tblStormResponse  WHERE tblStormResponse.ProfileID = " & intProfileID

                    cmdDataCommand.CommandText = strSQL
                    rdrData = cmdDataCommand.ExecuteReader
                    intNumStormsPerProfile = 0
                    'Count number of records in sample result set rdrData
                    While rdrData.Read
                        intNumStormsPerProfile += 1
                    End While
                    rdrData.Close()
                    Me.rtbSRDStatistics.AppendText("Number of unique Pre-Storm Dune Heights found: " & intNumStormsPerProfile & vbNewLine & vbNewLine)

                    'get distinct storm ID values
                    strSQL = "SELECT DISTINCT " & _
                                "tblStormResponse.StormID " & _
                                "FROM tblStormResponse  WHERE tblStormResponse.ProfileID = " & intProfileID

                    ' Distinct StormID values give the number of different storms for this
                    ' profile, which can be lower than the total response count reported below.
                    cmdDataCommand.CommandText = strSQL
                    rdrData = cmdDataCommand.ExecuteReader
                    intNumStormsPerProfile = 0
                    While rdrData.Read
                        intNumStormsPerProfile += 1
                    End While
                    rdrData.Close()
                    Me.rtbSRDStatistics.AppendText("Number of unique Storms found: " & intNumStormsPerProfile & vbNewLine & vbNewLine)

                    'get the # of catastrophic events
                    strSQL = "SELECT DISTINCT " & _
                        "Count(tblStormResponse.StormResponseID) AS CountOfStormResponseID " & _
                        "FROM tblStormResponse " & _
                        "WHERE (((tblStormResponse.ResponseType)=1) AND tblStormResponse.ProfileID = " & intProfileID & ");"
                    ' Rows with ResponseType 1 are the ones reported as catastrophic events. Count
                    ' without GROUP BY returns a single row even when nothing matches, so a
                    ' profile with no such rows reports 0.
                    cmdDataCommand.CommandText = strSQL
                    If Not cmdDataCommand.ExecuteScalar() Is Nothing Then
                        intCatastrophicEvents = CInt(cmdDataCommand.ExecuteScalar())
                    Else
                        intCatastrophicEvents = 0
                    End If

                    strSQL = "SELECT DISTINCT " & _
                                "Count(tblStormResponse.StormResponseID) AS CountOfStormResponseID " & _
                                "FROM tblStormResponse " & _
                                "WHERE tblStormResponse.ProfileID = " & intProfileID & ";"
                    ' This is the same count as above without the ResponseType filter, giving
                    ' every response row for the profile.
                    cmdDataCommand.CommandText = strSQL
                    If Not cmdDataCommand.ExecuteScalar() Is Nothing Then
                        intTotalStormResponses = CInt(cmdDataCommand.ExecuteScalar())
                    Else
                        intTotalStormResponses = 0
                    End If

                    Me.rtbSRDStatistics.AppendText("Total Number of Storm Responses: " & intTotalStormResponses & vbNewLine)
                    Me.rtbSRDStatistics.AppendText("Number of Catastrophic Events: " & intCatastrophicEvents & vbNewLine & vbNewLine)

                    Me.rtbSRDStatistics.AppendText("Minimum and Maximum Values Pre Storm Berm Width " & vbNewLine)
                    ' One aggregate query returns the minimum and maximum of each measured field
                    ' for this profile as a single row. The If below therefore reads one row and
                    ' prints the values as Min/Max pairs.
                    strSQL = "SELECT DISTINCT " & _
                             "Min(tblStormResponse.PreStormBermWidth) AS MinOfPreStormBermWidth, " & _
                             "Max(tblStormResponse.PreStormBermWidth) AS MaxOfPreStormBermWidth, " & _
                             "Min(tblStormResponse.PreStormDuneWidth) AS MinOfPreStormDuneWidth, " & _
                             "Max(tblStormResponse.PreStormDuneWidth) AS MaxOfPreStormDuneWidth, " & _
                             "Min(tblStormResponse.PreStormDuneHeight) AS MinOfPreStormDuneHeight, " & _
                             "Max(tblStormResponse.PreStormDuneHeight) AS MaxOfPreStormDuneHeight, " & _
                             "Min(tblStormResponse.PostStormBermWidthChange) AS MinOfPostStormBermWidthChange, " & _
                             "Max(tblStormResponse.PostStormBermWidthChange) AS MaxOfPostStormBermWidthChange, " & _
                             "Min(tblStormResponse.PostStormDuneWidthChange) AS MinOfPostStormDuneWidthChange, " & _
                             "Max(tblStormResponse.PostStormDuneWidthChange) AS MaxOfPostStormDuneWidthChange, " & _
                             "Min(tblStormResponse.PostStormDuneHeightChange) AS MinOfPostStormDuneHeightChange, " & _
                             "Max(tblStormResponse.PostStormDuneHeightChange) AS MaxOfPostStormDuneHeightChange, " & _
                             "Min(tblStormResponse.PostStormUplandWidthChange) AS MinOfPostStormUplandWidthChange, " & _
                             "Max(tblStormResponse.PostStormUplandWidthChange) AS MaxOfPostStormUplandWidthChange, " & _
                             "Min(tblStormResponse.ErodedVolumeAboveBerm) AS MinOfErodedVolumeAboveBerm, " & _
                             "Max(tblStormResponse.ErodedVolumeAboveBerm) AS MaxOfErodedVolumeAboveBerm " & _
                             "FROM tblStormResponse WHERE ProfileID = " & intProfileID & ";"
                    cmdDataCommand.CommandText = strSQL
                    rdrData = cmdDataCommand.ExecuteReader
                    If rdrData.Read Then
                        Me.rtbSRDStatistics.AppendText(vbTab & "Pre Storm Berm Width" & vbNewLine)
                        ' Values are written exactly as the provider returns them, with no
                        ' rounding, units or number formatting.
                        Me.rtbSRDStatistics.AppendText(vbTab & vbTab & "Min=" & rdrData("MinOfPreStormBermWidth") & vbTab & "Max=" & rdrData("MaxOfPreStormBermWidth") & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & "Pre Storm Dune Width" & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & vbTab & "Min=" & rdrData("MinOfPreStormDuneWidth") & vbTab & "Max=" & rdrData("MaxOfPreStormDuneWidth") & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & "Pre Storm Dune Height" & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & vbTab & "Min=" & rdrData("MinOfPreStormDuneHeight") & vbTab & "Max=" & rdrData("MaxOfPreStormDuneHeight") & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & "Post Storm Berm Width Change" & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & vbTab & "Min=" & rdrData("MinOfPostStormBermWidthChange") & vbTab & "Max=" & rdrData("MaxOfPostStormBermWidthChange") & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & "Post Storm Dune Width Change" & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & vbTab & "Min=" & rdrData("MinOfPostStormDuneWidthChange") & vbTab & "Max=" & rdrData("MaxOfPostStormDuneWidthChange") & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & "Post Storm Dune Height Change" & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & vbTab & "Min=" & rdrData("MinOfPostStormDuneHeightChange") & vbTab & "Max=" & rdrData("MaxOfPostStormDuneHeightChange") & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & "Post Storm Upland Width Change" & vbNewLine)
                        Me.rtbSRDStatistics.AppendText(vbTab & vbTab & "Min=" & rdrData("MinOfPostStormUplandWidthChange") & vbTab & "Max=" & rdrData("MaxOfPostStormUplandWidthChange") & vbNewLine)
                    End If
                    rdrData.Close()
                    Me.rtbSRDStatistics.AppendText(vbNewLine)
                    ' The asterisk line closes each profile's block, matching the banner at the
                    ' top of the report.
                    Me.rtbSRDStatistics.AppendText("*************************************************************************" & vbNewLine & vbNewLine)

                Next

                'look for IDB files that don't have storm response data associated with them
                strSQL = "SELECT tblStormResponse.ProfileID, tblProfile.ProfileNumber, tblProfile.ProfileDescription " & _
                         "FROM tblStormResponse RIGHT JOIN tblProfile ON tblStormResponse.ProfileID = tblProfile.ProfileID " & _
                         "GROUP BY tblStormResponse.ProfileID, tblProfile.ProfileNumber, tblProfile.ProfileDescription " & _
                         "HAVING (((tblStormResponse.ProfileID) Is Null));"
                ' The RIGHT JOIN keeps every tblProfile row, and HAVING ProfileID Is Null keeps
                ' only profiles with no matching storm response row. GROUP BY lists each such
                ' profile once.
                cmdDataCommand.CommandText = strSQL
                rdrData = cmdDataCommand.ExecuteReader
                While rdrData.Read
                    Me.rtbSRDStatistics.AppendText("No Storm Response Information Found For Profile:" & rdrData("ProfileDescription") & vbNewLine)
                End While
                rdrData.Close()
                'get catastrophic # of catastrophic events
                Me.rtbSRDStatistics.AppendText(vbNewLine)
                ' These totals use the same count queries as the per-profile section but with no
                ' ProfileID filter, so they cover every row in tblStormResponse.
                strSQL = "SELECT DISTINCT " & _
                    "Count(tblStormResponse.StormResponseID) AS CountOfStormResponseID " & _
                    "FROM tblStormResponse " & _
                    "WHERE (((tblStormResponse.ResponseType)=1));"
                cmdDataCommand.CommandText = strSQL
                If Not cmdDataCommand.ExecuteScalar() Is Nothing Then
                    intCatastrophicEvents = CInt(cmdDataCommand.ExecuteScalar())
                Else
                    intCatastrophicEvents = 0
                End If

                'get total number of storm responses
                strSQL = "SELECT DISTINCT " & _
                    "Count(tblStormResponse.StormResponseID) AS CountOfStormResponseID " & _
                    "FROM tblStormResponse;"
                cmdDataCommand.CommandText = strSQL
                If Not cmdDataCommand.ExecuteScalar() Is Nothing Then
                    intTotalStormResponses = CInt(cmdDataCommand.ExecuteScalar())
                Else
                    intTotalStormResponses = 0
                End If
                Me.rtbSRDStatistics.AppendText("Total Number of Storm Responses: " & intTotalStormResponses & vbNewLine)
                Me.rtbSRDStatistics.AppendText("Number of Catastrophic Events: " & intCatastrophicEvents & vbNewLine)

            End If
        Catch excpError As Exception
            WriteUnhandledError("frmSRDStatistics_Load", Me.Name, excpError, "")
        Finally
            'make sure that the connection to the database is terminated
            disconnectFromData(cnData)
            ' disconnectFromData runs on every path, including when connectToData returned False
            ' or a query threw, and only then is the connection object disposed.
            cnData.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' A new reader over the current report text is created before Print, so each print job starts
    ''' from the first line even if an earlier job consumed the old reader.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        'code to print the richtextbox control
        Try
            Dim sPreview As New PrintPreviewDialog()
            Dim strText As String = rtbSRDStatistics.Text
            myReader = New System.IO.StringReader(strText)
            prDoc.Print()

        Catch excpError As Exception
            WriteUnhandledError("cmdPrint_Click", Me.Name, excpError, "")
        End Try
    End Sub

    ''' <summary>
    ''' Draws one page per call in 10-point black Arial, one report line per text row starting at
    ''' the margin's top-left corner.
    ''' </summary>
    Private Sub prDoc_PrintPage(ByVal sender As Object, _
                                ByVal e As PrintPageEventArgs) _
                                Handles prDoc.PrintPage
        'use the e.graphics to draw the page. 
        Dim myBrush As SolidBrush = Nothing
        Dim myPen As Pen
        Dim myFont As Font = Nothing
        Dim pageGraphics As Graphics
        Dim RectangleF As RectangleF
        Dim nMaxLinesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim lineNum As Integer = 0
        Dim leftMargin As Single = 0
        Dim topMargin As Single = 0
        Dim line As String = ""

        Try
            myBrush = New SolidBrush(Color.Black)
            myPen = New Pen(Color.Black, 3)
            myFont = New Font("Arial", 10)

            pageGraphics = e.Graphics

            'reference the instance-level object named myReader
            nMaxLinesPerPage = 0
            yPos = 0
            lineNum = 0
            leftMargin = e.MarginBounds.Left
            topMargin = e.MarginBounds.Top
            line = Nothing

            'calculate the number of lines per page
            nMaxLinesPerPage = e.MarginBounds.Height / myFont.GetHeight(e.Graphics)
            ' The first line is read before the loop. An empty report therefore draws nothing and
            ' ends the job with HasMorePages False.
            line = myReader.ReadLine()

            While lineNum < nMaxLinesPerPage And line IsNot Nothing
                ' Each line sits one font height below the previous one, measured from the top
                ' margin. DrawString at a point does not wrap, so a line wider than the page is
                ' cut off at the edge.
                yPos = topMargin + (lineNum * myFont.GetHeight(e.Graphics))
                e.Graphics.DrawString(line, myFont, myBrush, leftMargin, yPos, New StringFormat())
                lineNum += 1
                ' A full page leaves the next line in the reader for the next page.
                If lineNum < nMaxLinesPerPage Then line = myReader.ReadLine()
            End While

            ' Text left in the reader when the page filled means PrintPage is raised again for
            ' another page.
            If myReader.Peek() <> -1 Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If

        Catch excpError As Exception
            WriteUnhandledError("prDoc_PrintPage", Me.Name, excpError, "")
        Finally
            myBrush.Dispose()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens this form's help topic through OpenHelpFile when the title-bar help button is clicked.
    ''' </summary>
    Private Sub frmSRDStatistics_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        OpenHelpFile(Me, "41")
    End Sub
End Class
