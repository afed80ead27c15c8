Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Infragistics.Win

Public Class frmExportObject

    Public Enum Types
        AllDamageFunctions = 0
        SelectedFunctionType = 1
        SelectedFunction = 2
        AllSubmergedProfiles = 3
        SelectedSubmergedProfile = 4
        AllScenarios = 5
        SelectedScenario = 6
        Storms = 7
        DamageFunctionMatrix = 8
        SpecificStorms = 9
        Project = 10
    End Enum

    Private m_intObjectType As Integer          'The type of object to be exported
    Private m_strDefaultPath As String          'The default export directory
    Private m_tnSelectedNode As UltraWinTree.UltraTreeNode  'The selected node

#Region " Class Constructor "

    ''' <summary>
    ''' Class Constructor
    ''' </summary>
    ''' <param name="intObjectType">The type of object to be exported</param>
    ''' <param name="tnSelectedNode">The current reference node</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal intObjectType As Integer, Optional ByRef tnSelectedNode As UltraWinTree.UltraTreeNode = Nothing)
        MyBase.New()
        InitializeComponent()

        'Declare variables
        Dim strCurrentProjectPath As String
        Dim strExportDirectory As String
        Dim strSubFolder As String
        Dim rm As Resources.ResourceManager
        'Initialize variables
        strSubFolder = Now.Month & "_" & Now.Day & "_" & Now.Year
        rm = New Resources.ResourceManager(GetType(frmExportObject))            'Initialize the resource manager
        Me.ObjectType = intObjectType

        'Set the default export path
        If Not (strDatabaseFilePath = "") Then
            strCurrentProjectPath = GetCurrentProjectDirectoryPath()
            Me.DefaultPath = strCurrentProjectPath & "\ObjectExports_" & strSubFolder                   'Set the default export path
        Else
            Me.DefaultPath = "C:\ObjectExports_" & strSubFolder                   'Set the default export path
        End If

        'Set the form text and icon
        Select Case True
            Case intObjectType = Types.AllDamageFunctions
                Me.Text = "Export Damage Functions"                                                  'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.SelectedFunctionType
                Me.Text = "Export Damage Functions With Selected Type"                                                  'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.SelectedFunction
                Me.Text = "Export Selected Damage Function"                                                  'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.AllSubmergedProfiles
                Me.Text = "Export Detailed Submerged Profiles"                                      'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.SelectedSubmergedProfile
                Me.Text = "Export Selected Detailed Submerged Profile"                                      'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.AllScenarios
                Me.Text = "Export All Scenarios"                                                       'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.SelectedScenario
                Me.Text = "Export Selected Scenario"                                                       'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.Storms
                Me.Text = "Export Storms"                                                       'Set the form text
                ' Both storm export types use the storm icon, while every other type uses the
                ' generic object icon.
                Me.Icon = DirectCast(rm.GetObject("apStorm.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.SpecificStorms
                Me.Text = "Export Specific Storms"                                                       'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apStorm.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.DamageFunctionMatrix
                Me.Text = "Export Damage Function Matrix"                                           'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
            Case intObjectType = Types.Project
                Dim strProjectName As String                                                        'Project name
                strProjectName = RemoveWhiteSpaces(GetCurrentProjectName())                         'Get the current project name
                Me.Text = "Export Project"                                           'Set the form text
                Me.Icon = DirectCast(rm.GetObject("apObject.Image"), System.Drawing.Icon)             'Set the form icon
                ' A project export goes into its own subfolder named after the project with spaces
                ' removed. This is "Unknown" when no current project is found.
                Me.DefaultPath = Me.DefaultPath & "\" & strProjectName

            ' The type is compared as a plain Integer, so any value outside 0 to 10 lands here.
            ' Exit Sub leaves the directory box empty and the Export button disabled, as set in
            ' the designer.
            Case Else
                MessageBox.Show("Unexpected Error: Unable to determine type of object to be exported.", "Warning", _
                                MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)                      'Tell the user
                Me.Close()                                                                          'Quit trying
                Exit Sub
        End Select

        ' The node passed ByRef is only stored. The Selected* and SelectedFunctionType exports
        ' read it, so callers must supply it for those types.
        Me.SelectedNode = tnSelectedNode
        ' Setting the text raises TextChanged, which already enables Export for a non-empty path
        ' and sets the tooltip to the full path.
        txtExportDirectory.Text = Me.DefaultPath
        Me.cmdExport.Enabled = True
    End Sub

    Public Property ObjectType() As Integer
        Get
            Return m_intObjectType
        End Get
        Set(ByVal value As Integer)
            m_intObjectType = value
        End Set
    End Property

    Public Property DefaultPath() As String
        Get
            Return m_strDefaultPath
        End Get
        Set(ByVal value As String)
            m_strDefaultPath = value
        End Set
    End Property

    Public Property SelectedNode() As UltraWinTree.UltraTreeNode
        Get
            Return m_tnSelectedNode
        End Get
        Set(ByVal value As UltraWinTree.UltraTreeNode)
            m_tnSelectedNode = value
        End Set
    End Property

#End Region

#Region " Private Control Procedures "

    ''' <summary>
    ''' Locates the export directory
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The calling object's arguments</param>
    ''' <remarks></remarks>
    Private Sub cmdLocateExportDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateExportDirectory.Click

        Try
            Dim dlg As New OpenDirectoryDialog("Please select an export directory below:")

            If dlg.ShowBrowser() = Windows.Forms.DialogResult.OK Then
                txtExportDirectory.Text = dlg.Path
            End If
            ' Export is re-enabled even when the browser is cancelled. In that case the previous
            ' path stays in the box.
            Me.cmdExport.Enabled = True
            dlg = Nothing
        Catch ex As Exception
            WriteUnhandledError("cmdLocateTemplate_Click", Me.Name, ex, "")
        End Try


    End Sub

    ''' <summary>
    ''' Exports the selected object(s) to the selected directory
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The calling object's arguments</param>
    ''' <remarks></remarks>
    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click

        Dim intRecordCount As Integer = 0           'Holds the total number of records exported
        ' -1 is a sentinel meaning "not a damage-function export". Only the three damage-function
        ' cases overwrite it, and that choice selects which success message is shown below.
        Dim intFunctionCount As Integer = -1        'Holds the total number of damage functions exported

        Try
            Me.Cursor = Cursors.WaitCursor
            Me.cmdExport.Enabled = False
            Select Case True
                Case Me.ObjectType = Types.AllDamageFunctions
                    intRecordCount = ExportDamageFunctions(Me.txtExportDirectory.Text, False, Nothing)
                    intFunctionCount = 0
                    ' The function count is taken from the navigation tree, not from the export
                    ' result. Each child of the "DamageFunctionType" node is a type, and its
                    ' children are the functions. For example, 3 types holding 4, 2 and 5
                    ' functions give 11.
                    For Each mynode As UltraWinTree.UltraTreeNode In clsFormInstances.Explorer.tvNavigationTree.GetNodeByKey("DamageFunctionType").Nodes
                        intFunctionCount = intFunctionCount + mynode.Nodes.Count
                    Next
                Case Me.ObjectType = Types.SelectedFunctionType
                    intRecordCount = ExportDamageFunctionsWithSelectedType(Me.txtExportDirectory.Text, Me.SelectedNode)
                    ' SelectedNode must be a function-type node here. A Nothing node throws, the
                    ' Catch logs it and the form closes without a message.
                    intFunctionCount = Me.SelectedNode.Nodes.Count
                Case Me.ObjectType = Types.SelectedFunction
                    intRecordCount = ExportSelectedDamageFunction(Me.txtExportDirectory.Text, Me.SelectedNode)
                    intFunctionCount = 1
                Case Me.ObjectType = Types.AllSubmergedProfiles
                    intRecordCount = ExportSubmergedProfiles(Me.txtExportDirectory.Text, False, Nothing)
                Case Me.ObjectType = Types.SelectedSubmergedProfile
                    intRecordCount = ExportSelectedSubmergedProfile(Me.txtExportDirectory.Text, Me.SelectedNode)
                Case Me.ObjectType = Types.AllScenarios
                    intRecordCount = ExportAllScenarios(Me.txtExportDirectory.Text, False, Nothing)
                Case Me.ObjectType = Types.SelectedScenario
                    intRecordCount = ExportSelectedScenario(Me.txtExportDirectory.Text, Me.SelectedNode)
                Case Me.ObjectType = Types.Storms
                    intRecordCount = ExportStorms(Me.txtExportDirectory.Text, False, Nothing)
                Case Me.ObjectType = Types.SpecificStorms
                    intRecordCount = ExportSpecificStorms(Me.txtExportDirectory.Text, False, Nothing)
                Case Me.ObjectType = Types.DamageFunctionMatrix
                    intRecordCount = ExportDamageFunctionMatrix(Me.txtExportDirectory.Text, False, Nothing)
                Case Me.ObjectType = Types.Project
                    Dim strProjectFileName As String
                    strProjectFileName = GetCurrentProjectName()                           'Get the current project name
                    ' GetCurrentProjectName returns "Unknown" rather than an empty string when no
                    ' current project row is found. In that case the file becomes
                    ' ProjectImport_Unknown.ini. A project named "Bay Shore" gives
                    ' ProjectImport_BayShore.ini.
                    If strProjectFileName Is Nothing = False Then               'Make sure it's not nothing
                        If strProjectFileName <> "" Then                        'Make sure it's not an empty string
                            strProjectFileName = "ProjectImport_" & RemoveWhiteSpaces(strProjectFileName) & ".ini"
                        Else                                                    'The string is empty
                            strProjectFileName = Nothing                        'Set the string to nothing
                        End If
                    End If
                    intRecordCount = ExportProject(Me.txtExportDirectory.Text, strProjectFileName)
            End Select

            ' A record count of exactly -1 suppresses any message. Every other value, including 0,
            ' is reported as a successful export.
            If intRecordCount <> -1 Then
                If intFunctionCount <> -1 Then
                    MsgBox("Exported " & intFunctionCount & " Damage Functions" & vbCrLf & _
                           "Total Records: " & intRecordCount, MsgBoxStyle.OkOnly Or MsgBoxStyle.DefaultButton1, "Export Successful")
                Else
                    MsgBox("Successfully Exported " & intRecordCount & " Records.", MsgBoxStyle.OkOnly Or MsgBoxStyle.DefaultButton1, "Export Successful")
                End If
            End If

        Catch ex As Exception
            WriteUnhandledError("cmdExport_Click", Me.Name, ex, "")
        Finally
            Me.Cursor = Cursors.Default
            Me.cmdExport.Enabled = True
            ' The Finally block always closes the dialog after an export attempt, whether it
            ' succeeded or threw, so each dialog instance runs at most one export.
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Closes the form
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The calling object's arguments</param>
    ''' <remarks></remarks>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", Me.Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ensures that an export directory has been selected
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The calling object's arguments</param>
    ''' <remarks></remarks>
    Private Sub txtExportDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExportDirectory.TextChanged
        Try
            ToolTip1.SetToolTip(txtExportDirectory, txtExportDirectory.Text)
            ' The box is read-only, so its text changes only from code. An empty path keeps Export
            ' disabled.
            If txtExportDirectory.Text = "" Then
                Me.cmdExport.Enabled = False
            Else
                Me.cmdExport.Enabled = True
            End If
        Catch ex As Exception
            WriteUnhandledError("txtExportDirectory_TextChanged", Me.Name, ex, "")
        End Try
    End Sub

#End Region

#Region " Private Support Procedures "

    ''' <summary>
    ''' Returns the current project name
    ''' </summary>
    ''' <returns>A string containing the current project name on successful execution. "Unknown" on failure</returns>
    ''' <remarks></remarks>
    Private Function GetCurrentProjectName() As String

        'Declare variables
        Dim cnnData As OleDbConnection
        Dim oleReader As OleDbDataReader
        Dim cmdData As OleDbCommand
        Dim strSQL As String        'Holds a SQL string
        Dim strCurrentProject As String

        'Initialize Variables
        cnnData = New OleDbConnection
        cmdData = New OleDbCommand()
        strCurrentProject = ""

        Try
            If connectToData(cnnData, "") Then                                                      'Connect to the project database
                strSQL = "SELECT tblProjects.ProjectName FROM tblProjects where tblProjects.CurrentProject = TRUE;"    'Compose the SQL string
                cmdData.Connection = cnnData                                                        'Connect to the database
                cmdData.CommandText = strSQL                                                        'Set the command string
                oleReader = cmdData.ExecuteReader                                                   'Execute the SQL statement
                ' Only the first row flagged CurrentProject = TRUE is used, and any further rows
                ' are ignored.
                If (oleReader.Read()) Then strCurrentProject = oleReader.GetString(0)               'Get the name of the current project
                oleReader.Close()                                                                   'Close the reader
            End If
        Catch ex As Exception
            WriteUnhandledError("GetCurrentProjectName", Me.Name, ex, "")
        Finally
            disconnectFromData(cnnData)                                                             'Close the database connection
            cnnData = Nothing                                                                       'Remove the connection object
            cmdData = Nothing                                                                       'Remove the command object
            oleReader = Nothing                                                                     'Remove the reader object
            ' This runs in Finally, so a failed query and an empty name both yield "Unknown"
            ' instead of an empty string.
            If strCurrentProject = "" Then                                                          'Default the name when none was found
                GetCurrentProjectName = "Unknown"
            Else
                GetCurrentProjectName = strCurrentProject
            End If
        End Try

    End Function

    ''' <summary>
    ''' Removes all white spaces from the string
    ''' </summary>
    ''' <param name="strString">The string to be modified</param>
    ''' <returns>A string minus any whitespaces on successful execution. An empty string on failure</returns>
    ''' <remarks></remarks>
    Private Function RemoveWhiteSpaces(ByVal strString As String) As String

        'Declare variables
        Dim sBuild As StringBuilder
        ' Both entries are character 32. Only plain spaces are removed, while tabs and line breaks
        ' stay in the result.
        Dim strChars() As Char = {ChrW(32), ChrW(Keys.Space)}
        Dim strParts() As String
        'Initialize variables
        sBuild = Nothing
        Dim i As Integer = 0

        Try
            If strString Is Nothing = False Then
                ' Splitting on spaces and re-joining the parts drops every space, including
                ' repeated ones. For example, "My  Project 1" becomes "MyProject1".
                strParts = strString.Split(strChars)
                sBuild = New StringBuilder()
                i = 0
                Do While i < strParts.Length
                    sBuild.Append(strParts(i))
                    i = i + 1
                Loop
            End If
        Catch ex As Exception
            WriteUnhandledError("RemoveWhiteSpace", Me.Name, ex, "")
        Finally
            RemoveWhiteSpaces = sBuild.ToString
        End Try

    End Function


#End Region

    Private Sub frmExportObject_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Project exports open a different help topic from all other export types.
        If Me.ObjectType = Types.Project Then
            OpenHelpFile(Me, "43")
        Else
            OpenHelpFile(Me, "42")
        End If
    End Sub
End Class
