' Loads and saves four persisted values between application settings and the shared globals: the
' database path, the two pane-pinned flags held as integers, and the last selected node. Read and
' write routines come in pairs. One pair goes through the appSettings section of the executable's
' config file, and the other goes through My.Settings. Each pair writes back the same globals it
' reads. Catch blocks here and in the form-control routines pass the exception to
' WriteUnhandledError, which appends an entry to a daily log file and then opens a modal error
' form.
Imports System.IO
Imports System.Xml

Module modFileControl
    Sub ReadSettingsOLD()
        Try
            ' The steps run in order, so if a pinned value is not a number, CInt throws. The
            ' values after it then keep their previous contents while the error is logged.
            strDatabaseFilePath = System.Configuration.ConfigurationManager.AppSettings("DatabasePath")
            intGraphicsPanePinned = CInt(System.Configuration.ConfigurationManager.AppSettings("GraphicsPanePinned"))
            intNavigationPanePinned = CInt(System.Configuration.ConfigurationManager.AppSettings("NavigationPanePinned"))
            strLastSelectedNode = System.Configuration.ConfigurationManager.AppSettings("LastSelectedNode")
        Catch ex As Exception
            'Handle errors
            WriteUnhandledError("ReadSettings", "modFileControl", ex, "")
        End Try
    End Sub

    Sub ReadSettings()
        Try
            'Read databasepath from configuration file (BEACHfx.exe.config) to be used through the application
            strDatabaseFilePath = My.Settings.DatabasePath
            ' Pinned states are stored as text, since WriteSettings saves them with ToString, and
            ' are turned back into integers here. Text that is not a whole number throws, leaving
            ' strLastSelectedNode unread.
            intGraphicsPanePinned = CInt(My.Settings.GraphicsPanePinned)
            intNavigationPanePinned = CInt(My.Settings.NavigationPanePinned)
            strLastSelectedNode = My.Settings.LastSelectedNode
        Catch ex As Exception
            'Handle errors
            WriteUnhandledError("ReadSettings", "modFileControl", ex, "")
        End Try
    End Sub

    Sub WriteSettingsOLD()
        Try
            'Change databasepath in configuration file (BEACHfx.exe.config) due to changes in the database location
            Dim doc As New XmlDocument()
            ' With no resolver, Load does not fetch external resources referenced by the file.
            doc.XmlResolver = Nothing
            ' The config file sits beside the executable and is named after it with ".config"
            ' appended.
            Dim strPath As String = Application.ExecutablePath() & ".config"
            doc.Load(strPath)

            'configuration path
            Dim xlNodes As XmlNodeList
            Dim xlNode As XmlElement
            Dim xmlAttribute1 As XmlAttribute
            Dim xmlAttribute2 As XmlAttribute
            Dim strNodePath As String = "configuration/appSettings"
            Dim parentNode As XmlElement = doc.SelectSingleNode(strNodePath)

            ' Without an appSettings section there is nowhere to add keys, so nothing is written
            ' and the file on disk is left unchanged.
            If parentNode Is Nothing Then
                Exit Sub
            End If

            '***********************************************
            'DatabasePath child node
            '***********************************************
            strNodePath = "configuration/appSettings/add[@key='DatabasePath']"

            ' Each of the four keys follows the same pattern: reuse the first add element whose
            ' key matches, or build one with a key attribute and an empty value attribute and
            ' append it, then set the value. Only the first element with a duplicate key is
            ' updated.
            xlNodes = doc.SelectNodes(strNodePath)
            If xlNodes.Count > 0 Then
                xlNode = xlNodes(0)
            Else
                xlNode = doc.CreateElement("add")
                xmlAttribute1 = doc.CreateAttribute("key")
                xmlAttribute1.Value = "DatabasePath"
                xlNode.Attributes.SetNamedItem(xmlAttribute1)
                xmlAttribute2 = doc.CreateAttribute("value")
                xlNode.Attributes.SetNamedItem(xmlAttribute2)
                parentNode.AppendChild(xlNode)
            End If

            xlNode.Attributes.Item("value").Value = strDatabaseFilePath

            '***********************************************
            'GraphicsPanePinned child node
            '***********************************************
            strNodePath = "configuration/appSettings/add[@key='GraphicsPanePinned']"

            xlNodes = doc.SelectNodes(strNodePath)
            If xlNodes.Count > 0 Then
                xlNode = xlNodes(0)
            Else
                xlNode = doc.CreateElement("add")
                xmlAttribute1 = doc.CreateAttribute("key")
                xmlAttribute1.Value = "GraphicsPanePinned"
                xlNode.Attributes.SetNamedItem(xmlAttribute1)
                xmlAttribute2 = doc.CreateAttribute("value")
                xlNode.Attributes.SetNamedItem(xmlAttribute2)
                parentNode.AppendChild(xlNode)
            End If

            ' The integer is turned into its text form on assignment, e.g. 1 becomes "1".
            xlNode.Attributes.Item("value").Value = intGraphicsPanePinned

            '***********************************************
            'NavigationPanePinned child node
            '***********************************************
            strNodePath = "configuration/appSettings/add[@key='NavigationPanePinned']"

            xlNodes = doc.SelectNodes(strNodePath)
            If xlNodes.Count > 0 Then
                xlNode = xlNodes(0)
            Else
                xlNode = doc.CreateElement("add")
                xmlAttribute1 = doc.CreateAttribute("key")
                xmlAttribute1.Value = "NavigationPanePinned"
                xlNode.Attributes.SetNamedItem(xmlAttribute1)
                xmlAttribute2 = doc.CreateAttribute("value")
                xlNode.Attributes.SetNamedItem(xmlAttribute2)
                parentNode.AppendChild(xlNode)
            End If

            xlNode.Attributes.Item("value").Value = intNavigationPanePinned

            '***********************************************
            'LastSelectedNode child node
            '***********************************************
            strNodePath = "configuration/appSettings/add[@key='LastSelectedNode']"

            xlNodes = doc.SelectNodes(strNodePath)
            If xlNodes.Count > 0 Then
                xlNode = xlNodes(0)
            Else
                xlNode = doc.CreateElement("add")
                xmlAttribute1 = doc.CreateAttribute("key")
                xmlAttribute1.Value = "LastSelectedNode"
                xlNode.Attributes.SetNamedItem(xmlAttribute1)
                xmlAttribute2 = doc.CreateAttribute("value")
                xlNode.Attributes.SetNamedItem(xmlAttribute2)
                parentNode.AppendChild(xlNode)
            End If

            xlNode.Attributes.Item("value").Value = strLastSelectedNode

            ' Saving happens once, after all four keys are set, so an exception midway leaves the
            ' file on disk as it was.
            doc.Save(strPath)
        Catch ex As Exception
            'Handle errors
            WriteUnhandledError("WriteSettings", "modFileControl", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other routines this has no handler, so a failure to save reaches the caller.
    ''' Assignments to My.Settings stay in memory until Save persists them.
    ''' </summary>
    Sub WriteSettings()
        My.Settings.DatabasePath = strDatabaseFilePath
        My.Settings.GraphicsPanePinned = intGraphicsPanePinned.ToString
        My.Settings.NavigationPanePinned = intNavigationPanePinned.ToString
        My.Settings.LastSelectedNode = strLastSelectedNode
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' strObject and strProcedure name where the error was caught and appear on the form as
    ''' "Object.Procedure". A Nothing strDetails is treated as empty.
    ''' </summary>
    Sub WriteUnhandledError(ByVal strProcedure As String, ByVal strObject As String, ByRef errExceptionObject As Exception, Optional ByVal strDetails As String = "")
        Dim objLogFile As FileStream = Nothing
        Dim objWriter As StreamWriter = Nothing
        Dim strDateString As String = ""
        Dim strLine() As String = Nothing
        Dim strMsgText As String = ""
        Dim strSource As String = ""
        Dim strStackDump As String = ""
        Dim strVersion As String = ""
        Dim strTargetSite As String = ""
        ' Logs go under the machine-wide application data folder, in Beachfx\Logs\Error.
        Dim strLogFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Beachfx\Logs\" & "Error"
        Try
            If strDetails Is Nothing Then
                strDetails = ""
            End If
            'create a string for the date that is used in the names given to the log files
            strDateString = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")

            'if the application log file folder does not exist, create it
            If Directory.Exists(strLogFolder) = False Then
                ' The log file opened next is named Error plus a zero-padded year, month and day
                ' stamp, e.g. month 3 and day 7 end the name in 0307.log. Each day therefore gets
                ' its own file, and later errors that day are appended to it.
                Directory.CreateDirectory(strLogFolder)
            End If

            'create the file stream for the log file. Log file is named based on the current date
            objLogFile = New FileStream(strLogFolder & "\Error" & strDateString & ".log", FileMode.Append, FileAccess.Write)

            'create a stream writer
            objWriter = New StreamWriter(objLogFile)

            'pull line number from stack dump info
            strLine = errExceptionObject.ToString().Split(" ")

            With errExceptionObject
                strMsgText = .Message
                strSource = .Source
                strStackDump = .StackTrace
                strVersion = Application.ProductVersion
            End With
            ' TargetSite is the method that threw; it is shown on the form but not written to the
            ' log.
            strTargetSite = errExceptionObject.TargetSite.Name

            'write errors to the log file
            objWriter.WriteLine()
            ' Each entry starts with one blank line and ends with two, separating entries that
            ' accumulate in the same daily file.
            objWriter.WriteLine(Now.ToShortDateString & " " & Now.ToLongTimeString)
            objWriter.WriteLine(vbTab & "Application Version: " & strVersion)
            objWriter.WriteLine(vbTab & "Object: " & strObject)
            objWriter.WriteLine(vbTab & "Procedure: " & strProcedure)
            objWriter.WriteLine(vbTab & "Details: " & strDetails)
            objWriter.WriteLine(vbTab & "Line: " & IIf(IsNumeric(strLine(strLine.GetUpperBound(0))), strLine(strLine.GetUpperBound(0)), ""))
            objWriter.WriteLine(vbTab & "Error Source: " & strSource)
            objWriter.WriteLine(vbTab & "Error Msg: " & strMsgText)
            objWriter.WriteLine()
            objWriter.WriteLine()

            'Create new error message box
            Dim oMessageBox As New frmErrorMessage()
            'Show error message on screen
            oMessageBox.txtError.Text = strMsgText
            oMessageBox.txtProcedure.Text = strObject & "." & strProcedure
            oMessageBox.txtDetails.Text = strDetails
            oMessageBox.txtSource.Text = strSource
            oMessageBox.txtStackDump.Text = strStackDump
            oMessageBox.txtTarget.Text = strTargetSite
            oMessageBox.txtVersion.Text = strVersion

            ' ShowDialog blocks the caller until the form is closed. The log file stays open until
            ' then, because it is closed only in Finally.
            oMessageBox.ShowDialog()

        Catch ex As Exception
            ' A failure inside the handler, such as a log folder that cannot be created, shows
            ' only this message and is not logged.
            MessageBox.Show("Error occured in the exception handler")
        Finally
            'close writer and filestream
            If objWriter IsNot Nothing Then
                ' Closing the writer flushes its buffered lines into the stream. The stream is
                ' closed on its own so it is released even when the writer was never created.
                objWriter.Close()
            End If
            objWriter = Nothing

            If objLogFile IsNot Nothing Then
                objLogFile.Close()
            End If
            objLogFile = Nothing
        End Try
    End Sub

End Module
