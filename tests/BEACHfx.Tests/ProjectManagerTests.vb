Imports BEACHfx

''' <summary>Project management (modProjectManager, frmProjectManager) and the upgrades run when a project opens (checkDatabase).</summary>
<Collection("Program")>
Public Class ProjectManagerTests

    ''' <summary>Creates a project from the templates in the governor's folder, answering No to opening it, and returns its ID.</summary>
    Private Shared Function NewProject(ByVal gov As TestGovernor, ByVal strName As String) As Integer
        ' Answering No to the offer to open the new project leaves it unopened, so strProjectName
        ' stays empty.
        Using answers As New MessageBoxAnswers("No")
            CreateNewProject(strName, gov.Folder)
        End Using
        ' The lookup is by name, so each call within one test uses a name no other project has.
        Return CInt(gov.Scalar("SELECT ProjectsID FROM tblProjects WHERE ProjectName = ?", strName))
    End Function

    ''' <summary>Runs SQL on another database file of the test through the program's OleDb.</summary>
    Private Shared Function FileScalar(ByVal gov As TestGovernor, ByVal strPath As String, ByVal strSQL As String) As Object
        ' gov.Scalar opens whatever file strDatabaseFilePath names, so swapping the path points
        ' one query at another database.
        Dim strGovernor As String = strDatabaseFilePath
        strDatabaseFilePath = strPath
        Try
            Return gov.Scalar(strSQL)
        Finally
            ' The path is restored in Finally even when the SQL throws; otherwise every later
            ' Scalar in the test would hit the wrong file.
            strDatabaseFilePath = strGovernor
        End Try
    End Function

    <Fact>
    Public Sub CreateNewProjectCopiesTheTemplatesAndAddsTheRow()
        Using gov As New TestGovernor(), answers As New MessageBoxAnswers("No")
            Dim blnCloseForm As Boolean = False
            ' blnCloseForm comes back False when opening the new project is declined, as checked
            ' below.
            CreateNewProject("North Beach", gov.Folder, blnCloseForm)

            For Each strExtension As String In New String() {".idb", ".odb", ".sdb"}
                ' The file names drop the space from the project name, so "North Beach" gives
                ' NorthBeach.idb.
                Assert.True(File.Exists(Path.Combine(gov.Folder, "NorthBeach" & strExtension)))
            Next
            Assert.Equal(1, CInt(gov.Scalar("SELECT COUNT(*) FROM tblProjects WHERE ProjectName = ? AND InputDatabasePath = ? AND SRDPath = ?",
                                            "North Beach", gov.Folder & "\NorthBeach.idb", gov.Folder & "\NorthBeach.sdb")))
            Assert.Contains(answers.Shown, Function(s) s.Contains("Would You Like To Open The New Project Now?"))
            Assert.False(blnCloseForm)
            Assert.Equal("", strProjectName)
        End Using
    End Sub

    <Fact>
    Public Sub CreateNewProjectOverExistingFilesAddsNothingWhenOverwriteIsRefused()
        Using gov As New TestGovernor()
            NewProject(gov, "North Beach")
            Using answers As New MessageBoxAnswers("No")
                ' "NorthBeach" maps to the same file names as the existing "North Beach", which
                ' triggers the overwrite question; answering No must add no second row.
                CreateNewProject("NorthBeach", gov.Folder)
                Assert.Contains(answers.Shown, Function(s) s.Contains("Do You Want To Overwrite This Project?"))
            End Using
            Assert.Equal(1, CInt(gov.Scalar("SELECT COUNT(*) FROM tblProjects")))
        End Using
    End Sub

    <Fact>
    Public Sub CloneProjectCopiesTheDatabasesAndAddsTheRow()
        Using gov As New TestGovernor()
            Dim intID As Integer = NewProject(gov, "South Beach")
            Dim strClones As String = Directory.CreateDirectory(Path.Combine(gov.Folder, "clones")).FullName
            ' The marker value lets the check below tell the cloned input database from a fresh
            ' template copy.
            FileScalar(gov, Path.Combine(gov.Folder, "SouthBeach.idb"), "UPDATE tblInputVersion SET ChangeHistory = 'source'")

            Using answers As New MessageBoxAnswers("No")
                Assert.True(CloneProject(intID, "South Beach Copy", strClones))
            End Using

            Assert.Equal(1, CInt(gov.Scalar("SELECT COUNT(*) FROM tblProjects WHERE ProjectName = ? AND OutputDatabasePath = ?",
                                            "South Beach Copy", strClones & "\SouthBeachCopy.odb")))
            Assert.True(File.Exists(Path.Combine(strClones, "SouthBeachCopy.sdb")))
            Assert.Equal("source", FileScalar(gov, Path.Combine(strClones, "SouthBeachCopy.idb"), "SELECT ChangeHistory FROM tblInputVersion"))
        End Using
    End Sub

    <Fact>
    Public Sub RenameProjectChangesTheName()
        Using gov As New TestGovernor()
            Dim intID As Integer = NewProject(gov, "North Beach")
            Assert.True(RenameProject(intID, "Outer Banks"))
            Assert.Equal("Outer Banks", gov.Scalar("SELECT ProjectName FROM tblProjects WHERE ProjectsID = ?", intID))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteProjectRemovesTheRowAndTheFiles()
        Using gov As New TestGovernor()
            Dim intID As Integer = NewProject(gov, "North Beach")
            NewProject(gov, "South Beach")
            ' With True the project's files are deleted along with its row; the other project's
            ' files stay, as the next checks show.
            Assert.True(DeleteProject(intID, True))
            Assert.Equal(1, CInt(gov.Scalar("SELECT COUNT(*) FROM tblProjects")))
            Assert.False(File.Exists(Path.Combine(gov.Folder, "NorthBeach.idb")))
            Assert.True(File.Exists(Path.Combine(gov.Folder, "SouthBeach.idb")))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteProjectRefusesTheOpenProject()
        Using gov As New TestGovernor()
            Dim intID As Integer = NewProject(gov, "North Beach")
            ' Only one project exists, so this marks it as the open one.
            gov.Scalar("UPDATE tblProjects SET CurrentProject = True")
            Using answers As New MessageBoxAnswers()
                Assert.False(DeleteProject(intID, True))
                Assert.Contains(answers.Shown, Function(s) s.Contains("You can not delete a project which is currently open."))
            End Using
            Assert.Equal(1, CInt(gov.Scalar("SELECT COUNT(*) FROM tblProjects")))
            Assert.True(File.Exists(Path.Combine(gov.Folder, "NorthBeach.idb")))
        End Using
    End Sub

    ' Also where a comma is the decimal separator: the version is written into the SQL all the same.
    <Theory>
    <InlineData("en-US")>
    <InlineData("de-DE")>
    Public Sub OpeningAnOlderInputDatabaseUpgradesItTo3_6(ByVal strCulture As String)
        Using gov As New TestGovernor()
            Dim intID As Integer = NewProject(gov, "North Beach")
            Dim strInput As String = Path.Combine(gov.Folder, "NorthBeach.idb")
            ' Dropping BatchRun and setting version 3.5 mimics an input database from before the
            ' 3.5 to 3.6 step.
            FileScalar(gov, strInput, "ALTER TABLE tblScenario DROP COLUMN BatchRun")
            FileScalar(gov, strInput, "UPDATE tblInputVersion SET DatabaseVersion = 3.5")

            Dim culPrevious As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            Using answers As New MessageBoxAnswers("Yes")
                ' Under de-DE a float would print as "3,6"; the test makes sure the upgrade SQL is
                ' still valid there.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(strCulture)
                Try
                    checkDatabase(intID)
                Finally
                    ' The culture is restored in Finally so later tests on this thread do not run
                    ' under de-DE.
                    Threading.Thread.CurrentThread.CurrentCulture = culPrevious
                End Try
                Assert.Contains(answers.Shown, Function(s) s.Contains("The IDB you are attempting to open is an older version"))
                Assert.DoesNotContain(answers.Shown, Function(s) s.Contains("BEACH-fx Error") OrElse s.Contains("Upgrade Failed"))
            End Using

            Assert.Equal("North Beach", strProjectName)
            ' CSng keeps the comparison with 3.6F from failing on double rounding.
            Assert.Equal(3.6F, CSng(FileScalar(gov, strInput, "SELECT MAX(DatabaseVersion) FROM tblInputVersion")))
            ' Read through the governor's link: the column the 3.5 to 3.6 step adds is there.
            Assert.Equal(0, CInt(gov.Scalar("SELECT COUNT(BatchRun) FROM tblScenario")))
            ' A successful upgrade leaves the project open and marked current.
            Assert.True(CBool(gov.Scalar("SELECT CurrentProject FROM tblProjects WHERE ProjectsID = ?", intID)))
        End Using
    End Sub

    <Fact>
    Public Sub AProjectWhoseInputFileLacksItsVersionTableLeavesTheGovernorInPlace()
        Using gov As New TestGovernor()
            Dim intID As Integer = NewProject(gov, "North Beach")
            FileScalar(gov, Path.Combine(gov.Folder, "NorthBeach.idb"), "DROP TABLE tblInputVersion")

            Using answers As New MessageBoxAnswers()
                ' checkDatabase reports False when the input file cannot be read as expected.
                Assert.False(checkDatabase(intID))
                Assert.Contains(answers.Shown, Function(s) s.Contains("There was a problem accessing the linked Project files."))
            End Using

            ' The governor is neither archived nor replaced, and the project is no longer the current one.
            Assert.Empty(Directory.GetFiles(gov.Folder, "Governor-corupt*"))
            Assert.False(CBool(gov.Scalar("SELECT CurrentProject FROM tblProjects WHERE ProjectsID = ?", intID)))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningWithAGovernorAt2_9UpgradesItTo3_4()
        Using gov As New TestGovernor()
            Dim intID As Integer = NewProject(gov, "North Beach")
            ' A 2.9 governor: its own tblConfigurationSettings, and no links to the input's settings tables.
            gov.Scalar("UPDATE ztblVersion SET Version = 2.9")
            gov.Scalar("DELETE FROM ztblLink_InputTables WHERE TableName IN ('tblOutputControl', 'tblConfigurationSettings')")
            gov.Scalar("CREATE TABLE tblConfigurationSettings (ConfigurationSettingID COUNTER, [Tag] TEXT(150), [Description] TEXT(225), [Value] DOUBLE)")
            gov.Scalar("INSERT INTO tblConfigurationSettings ([Tag], [Description], [Value]) VALUES ('TimeStep', 'governor', 7)")

            Using answers As New MessageBoxAnswers("Yes")
                checkDatabase(intID)
                Assert.Contains(answers.Shown, Function(s) s.Contains("Incorrect Governor Database Version"))
                Assert.DoesNotContain(answers.Shown, Function(s) s.Contains("BEACH-fx Error") OrElse s.Contains("Upgrade Failed"))
            End Using

            ' From 2.9 the upgrade runs step by step up to 3.4.
            Assert.Equal(3.4F, CSng(gov.Scalar("SELECT MAX(Version) FROM ztblVersion")))
            Assert.Equal(2, CInt(gov.Scalar("SELECT COUNT(*) FROM ztblLink_InputTables WHERE TableName IN ('tblOutputControl', 'tblConfigurationSettings')")))
            ' tblConfigurationSettings is now the input database's, reached through its link.
            Assert.Equal(0, CInt(gov.Scalar("SELECT COUNT(*) FROM tblConfigurationSettings WHERE [Description] = 'governor'")))
            Assert.True(CInt(gov.Scalar("SELECT COUNT(*) FROM tblOutputControl")) > 0)
        End Using
    End Sub

    <Fact>
    Public Sub ManagerRefusesAnEmptyOrTakenName()
        Using gov As New TestGovernor()
            NewProject(gov, "North Beach")
            Using frm As New frmProjectManager(), answers As New MessageBoxAnswers()
                frm.Show()
                frm.txtLocation.Text = gov.Folder
                ' A name of only a space is refused the same way as an empty one, which gives the
                ' first of the two prompts counted below.
                frm.txtNewProjectName.Text = " "
                frm.cmdCreate.PerformClick()
                ' The existing name differs only in case, so the check for a taken name ignores
                ' case.
                frm.txtNewProjectName.Text = "NORTH BEACH"
                frm.cmdCreate.PerformClick()
                frm.lvProjects.Items(0).Selected = True
                ' Renaming to an empty name gives the second "Please enter a project name."
                ' prompt.
                frm.txtProjectName.Text = ""
                frm.cmdRename.PerformClick()

                Assert.Equal(2, answers.Shown.Where(Function(s) s.Contains("Please enter a project name.")).Count())
                Assert.Contains(answers.Shown, Function(s) s.Contains("A project named 'NORTH BEACH' already exists."))
            End Using
            Assert.Equal("North Beach", gov.Scalar("SELECT ProjectName FROM tblProjects"))
            ' A refused name creates neither a row nor files.
            Assert.False(File.Exists(Path.Combine(gov.Folder, "NORTHBEACH.idb")))
        End Using
    End Sub

End Class
